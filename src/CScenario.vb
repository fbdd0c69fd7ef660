' Holds one scenario's stored data and exposes it through properties, plus a load-time check of
' loss and valve IDs. The fields keep junction and pipe data strings and their totals, and for
' each settings category a parent copy, a scenario copy and name/line string arrays. They also
' keep archived result tables, indexed by item pointer and archive number. Output file name
' setters derive full paths through BuildFilePath, and the archive readers check both indexes
' before reading. CheckCustomFittingsLosses scans the global PipeObj and JctObj collections, lists
' undefined entries in an InfoForm dialog, and on Yes removes or converts them.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports DevExpress.XtraCharts
Imports C1.C1Excel
Imports System.Drawing
Imports PipeNetAdjustments.AdjustmentDefinitions

Partial Class CScenario
    Public Name As String
    Public Parent As String
    Public FullPath As String
    Public Notes As String
    ''' <summary>
    ''' Backing field for DisconnectedFlag; that property's setter can only clear it, never set it.
    ''' </summary>
    Private mvarDisconnectedFlag As Boolean

    'the following properties apply only to the transient model
    Public IncludeInBatchFile As Boolean

    Public ReadOnlyScenarioFlag As Integer
    Public ScenarioTypeFlag As Integer 'scenario type
    Public OutputDisplayOrder As Integer
    Public OutputDisplayColor As System.Drawing.Color


    ''' <summary>
    ''' Upper bound used by ScenarioJctData when the full data string is not requested; valid
    ''' indexes run from 1 to this count.
    ''' </summary>
    Public NumScenarioJcts As Integer
    Private mvarScenarioJctTags() As Integer
    ''' <summary>
    ''' Read by ScenarioJctData for indexes 1..NumScenarioJcts.
    ''' </summary>
    Private mvarScenarioJctData() As String
    Private mvarScenarioJctDone() As Integer
    Private mvarNumScenarioJctsSaved As Integer
    Private mvarScenarioJctDataSave() As String
    ''' <summary>
    ''' Upper bound used by ScenarioPipeData when the full data string is not requested; indexes are
    ''' 1-based.
    ''' </summary>
    Public NumScenarioPipes As Integer
    Private mvarScenarioPipeTags() As Integer
    Private mvarScenarioPipeData() As String
    Private mvarScenarioPipeDone() As Integer
    Private mvarNumScenarioPipesSaved As Integer
    Private mvarScenarioPipeDataSave() As String

    ''' <summary>
    ''' Upper bound for mvarScenarioJctDataTotal, checked by ScenarioJctData only when
    ''' GetFullDataString is True.
    ''' </summary>
    Public NumScenarioJctsTotal As Integer
    Private mvarScenarioJctTagsTotal() As Integer
    Private mvarScenarioJctNameTotal() As String
    Private mvarScenarioJctTypeTotal() As Integer
    ''' <summary>
    ''' Read by ScenarioJctData when GetFullDataString is True and the index is within
    ''' NumScenarioJctsTotal.
    ''' </summary>
    Private mvarScenarioJctDataTotal() As String
    Public NumScenarioPipesTotal As Integer
    Private mvarScenarioPipeTagsTotal() As Integer
    Private mvarScenarioPipeNameTotal() As String
    ''' <summary>
    ''' Read by ScenarioPipeData when GetFullDataString is True and the index is within
    ''' NumScenarioPipesTotal.
    ''' </summary>
    Private mvarScenarioPipeDataTotal() As String

    Private mvarNumSysPropLines As Integer
    Private mvarSysPropDataName() As String
    Private mvarSysPropDataLine() As String

    ''' <summary>
    ''' Returned by FluidGroupApplied when UseParentData is True; ScenarioFluidGroupApplied is
    ''' returned otherwise.
    ''' </summary>
    Private mvarParentFluidGroupApplied As CDynArray
    Private ScenarioFluidGroupApplied As CDynArray

    ''' <summary>
    ''' Each settings category from here down follows the same pattern: a parent copy, a scenario
    ''' copy, and a line count with parallel name and line string arrays.
    ''' </summary>
    Private mvarParentSolutionCtrl As SolutionInfo
    Private mvarScenarioSolutionCtrl As SolutionInfo
    Private mvarNumSettingsLines As Integer
    Private mvarSettingsDataName() As String
    Private mvarSettingsDataLine() As String

    Private mvarParentOutputData As OutputStyle
    Private ScenarioOutputData As OutputStyle
    Private mvarNumOutputLines As Integer
    Private mvarOutputDataName() As String
    Private mvarOutputDataLine() As String

    Private mvarParentTransientControlData As TransientControlStyle
    Private ScenarioTransientControlData As TransientControlStyle
    Private mvarNumTransientControlLines As Integer
    Private mvarTransientControlDataName() As String
    Private mvarTransientControlDataLine() As String

    Private mvarNumSectioningLines As Integer
    Private mvarSectioningDataName() As String
    Private mvarSectioningDataLine() As String

    Private mvarNumForceSetDataLines As Integer
    Private mvarForceSetDataName() As String
    Private mvarForceSetDataLine() As String

    Private mvarParentForceSets As CDynArray
    Private ScenarioForceSets As CDynArray

    Private mvarParentCostSettings As Optimization.CostInfoType
    Private ScenarioCostSettings As Optimization.CostInfoType
    Private mvarNumCostSettingsLines As Integer
    Private mvarCostSettingsDataName() As String
    Private mvarCostSettingsDataLine() As String

    Private mvarParentOptCtrl As Optimization.OptimizationInfo
    Private ScenarioOptCtrl As Optimization.OptimizationInfo
    Private mvarNumOptCtrlLines As Integer
    Private mvarOptCtrlDataName() As String
    Private mvarOptCtrlDataLine() As String

    Private mvarParentGSCCtrl As Optimization.OptimizationInfo
    Private ScenarioGSCCtrl As Optimization.OptimizationInfo
    ''' <summary>
    ''' ScenarioGSCVariables and ScenarioGSCGoals are the objects returned by GSCVaraiblesApplied
    ''' and GSCGoalsApplied; those properties offer no parent variant.
    ''' </summary>
    Private mvarParentGSCVariables As CDynArray
    Private mvarParentGSCGoals As CDynArray
    Private ScenarioGSCVariables As CDynArray
    Private ScenarioGSCGoals As CDynArray
    Private mvarNumGSCCtrlLines As Integer
    Private mvarGSCCtrlDataName() As String
    Private mvarGSCCtrlDataLine() As String

    Private NumParentJctDeltas As Integer
    Private ParentJctDeltas() As JctDeltaType
    Private NumScenarioJctDeltas As Integer
    Private ScenarioJctDeltas() As JctDeltaType

    Private mvarParentVRData As VisualPrefInfo
    Private ScenarioVRData As VisualPrefInfo
    Private mvarNumVRLines As Integer
    Private mvarVRDataName() As String
    Private mvarVRDataLine() As String

    Private mvarNumParentDBConnects As Integer
    Private mvarParentDBObjs() As CDatabaseObject
    Private mvarNumScenarioDBConnects As Integer
    Private ScenarioDBObjs() As CDatabaseObject
    Private mvarNumDBConnectionLines As Integer
    Private mvarDBConnectionName() As String
    Private mvarDBConnectionLine() As String

    Private ScenarioLastWorkspaceXValue As Single
    Private ScenarioLastWorkspaceYValue As Single
    Private ScenarioLastZoom As Single

    Private ScenarioBackgroundPicturePath As String
    Private mvarParentBackgroundPicturePath As String

    Private mvarScenarioOutputFileName As String '11/20/03 new field
    Private ScenarioAnalysisType As Integer
    Private ScenarioGscAccess As Integer
    Private ScenarioSSLModel As Integer
    Private ScenarioSizingDesignType As Integer
    Private ScenarioCostCalcMode As Integer
    Private ScenarioNFPAMode As Integer
    Private ScenarioPFAAccess As Integer

    ''' <summary>
    ''' Setting TransientOutputFileName recomputes mvarTransientOutputFileNameFullPath, so the two
    ''' stay in step only when this field is written through that property.
    ''' </summary>
    Private mvarTransientOutputFileName As String '12/8/03 file name without the path
    Private mvarTransientOutputFileNameFullPath As String '12/8/03 file name with path

    ''' <summary>
    ''' Setting KBaseOutputFileName recomputes mvarKBaseOutputFileNameFullPath from this name.
    ''' </summary>
    Private mvarKBaseOutputFileName As String '8/24/04 file name without the path
    Private mvarKBaseOutputFileNameFullPath As String '11/20/03 file name with path

    ''' <summary>
    ''' Upper bound for every ArchiveNum argument below; a 1-D archive array is indexed by archive
    ''' number alone, and 2-D tables take the archive number as their second index.
    ''' </summary>
    Private mvarNumArchiveSets As Integer
    Private mvarNumArchiveJcts As Integer
    ''' <summary>
    ''' Indexed (junction pointer, archive number), both 1-based and checked against
    ''' mvarNumArchiveJcts and mvarNumArchiveSets by JctArchiveData.
    ''' </summary>
    Private mvarJctArchiveData(,) As String
    Private mvarNumArchivePipes As Integer
    Private mvarPipeArchiveData(,) As String
    Private mvarGeneralDataArchive() As String
    Private mvarSpecialValveChange() As String
    Private mvarGenOptDataArchive() As String
    Private mvarTransientMessageArchiveNumber() As Integer
    ''' <summary>
    ''' The transient message tables put the archive number first, (ArchiveNum, EventIndex), which
    ''' is the reverse of the junction and pipe tables.
    ''' </summary>
    Private mvarTransientMessageArchive(,) As String
    Private mvarTransientMessageArchiveJctTag(,) As Integer
    Private mvarArtificialTransientArchive() As String
    Private mvarTransientJctExtrapolation() As String
    Private mvarNumArchiveOptJcts As Integer
    Private mvarOptJctArchiveData(,) As String
    Private mvarNumArchiveOptPipes As Integer
    Private mvarOptPipeArchiveData(,) As String
    Private mvarNumArchiveCostJcts As Integer
    Private mvarCostJctArchiveData(,) As String
    Private mvarNumArchiveCostPipes As Integer
    Private mvarCostPipeArchiveData(,) As String
    Private mvarNumArchiveGSCVariables As Integer
    ''' <summary>
    ''' Indexed (variable pointer, archive number) and bounded by mvarNumArchiveGSCVariables in
    ''' GSCVariableArchiveData.
    ''' </summary>
    Private mvarGSCVariableArchiveData(,) As String
    Private mvarNumArchiveGSCGoals As Integer
    ''' <summary>
    ''' Indexed (goal pointer, archive number) and bounded by mvarNumArchiveGSCGoals in
    ''' GSCGoalArchiveData.
    ''' </summary>
    Private mvarGSCGoalArchiveData(,) As String

    Public DoneFlag As Integer
    Public TreeNodeIndex As Integer
    Public PrunedScenarioIndex As Integer
    Public ScenarioDataSavedFlag As Boolean

    ''' <summary>
    ''' Keeps the bare K-base output file name and, in the setter, derives the full path that
    ''' KBaseOutputFileNameFullPath returns.
    ''' </summary>
    Public Property KBaseOutputFileName() As String
        '8/24/04
        Get
            KBaseOutputFileName = mvarKBaseOutputFileName
        End Get
        Set(ByVal Value As String)
            ' Under Option Compare Text this equality ignores case, so assigning a value that
            ' differs only in letter case exits here and keeps both the old name and the old full
            ' path.
            If Value = mvarKBaseOutputFileName Then Exit Property
            mvarKBaseOutputFileName = Value
            ' An empty name clears the full path, so KBaseOutputFileNameFullPath is never left
            ' pointing at a path built from a previous name.
            If EmptyString(mvarKBaseOutputFileName) Then
                mvarKBaseOutputFileNameFullPath = ""
            Else
                ' The full path is computed once here, when the name changes, and not again on
                ' each read of KBaseOutputFileNameFullPath.
                mvarKBaseOutputFileNameFullPath = BuildFilePath(mvarKBaseOutputFileName, 7, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Has no setter of its own; its value comes from the KBaseOutputFileName setter.
    ''' </summary>
    Public ReadOnly Property KBaseOutputFileNameFullPath() As String
        '11/20/03
        Get
            KBaseOutputFileNameFullPath = mvarKBaseOutputFileNameFullPath
        End Get
    End Property

    ''' <summary>
    ''' A plain pass-through: unlike the transient and K-base names, no full path is derived when
    ''' this name is set.
    ''' </summary>
    Public Property ScenarioOutputFileName() As String
        '11/20/03
        Get
            ScenarioOutputFileName = mvarScenarioOutputFileName
        End Get
        Set(ByVal Value As String)
            mvarScenarioOutputFileName = Value
        End Set
    End Property

    '************************************************************************
    'History: Added 5/31/12

    Public Property DisconnectedFlag() As Boolean
        Get
            DisconnectedFlag = mvarDisconnectedFlag
        End Get
        Set(ByVal Value As Boolean)
            Dim TagIndex As Integer
            Dim NewName As String
            Dim TestScenarioIndex As Integer
            '

            If EXE_Mode Then On Error Resume Next

            ' No change means no work, so repeated assignments of the same value do not trigger a
            ' rename.
            If Value = mvarDisconnectedFlag Then Exit Property

            ' Assigning True is ignored and the stored flag is not updated, so this property can
            ' only clear the flag.
            If Value = True Then
                Exit Property
            Else
                ' The flag is cleared before the rename, so it stays cleared even if the rename
                ' below fails while errors are being skipped.
                mvarDisconnectedFlag = Value

                'test whether there is a notice that this is a disconnection result scenario
                TagIndex = ScenarioMgr.FindDisconnectTagInName(Name)

                ' FindDisconnectTagInName returns the 1-based position of the tag, with a value
                ' above 0 when one is found; with the tag at position 9, Left(Name, 8) keeps the
                ' first eight characters as the new name.
                If TagIndex > 0 Then
                    'there is a disconnection tag
                    'if there is a DisConnectTagName then get rid of it
                    NewName = Left(Name, TagIndex - 1)

                    ' The scenario index is looked up by FullPath because RenameScenario works on
                    ' an index, not on this object.
                    TestScenarioIndex = ScenarioMgr.GetScenarioIndex(FullPath)

                    TagIndex = ScenarioMgr.RenameScenario(TestScenarioIndex, NewName, False, True, True)
                    'display the name change
                    FORMMDI.displayStatus(GetTrimmedScenarioName(FullPath, "Scenario: "))
                End If
            End If
        End Set
    End Property
    '************************************************************************

    '******************************************************************************
    Default Public ReadOnly Property JctArchiveData(ByVal JctPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get

            ' Default property, so an instance can be indexed directly as (junction pointer,
            ' archive number). Both indexes are 1-based; with 10 archived junctions and 3 sets,
            ' (10, 3) reads the table while (11, 1) or (1, 0) leaves the result unassigned, so
            ' Nothing is returned.
            If JctPointer > 0 And JctPointer <= mvarNumArchiveJcts _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                JctArchiveData = mvarJctArchiveData(JctPointer, ArchiveNum)
            Else
            End If

        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property PipeArchiveData(ByVal PipePointer As Integer, ByVal ArchiveNum As Integer) As String
        Get

            ' Same bounds rule as JctArchiveData but against mvarNumArchivePipes; out-of-range
            ' arguments return Nothing.
            If PipePointer > 0 And PipePointer <= mvarNumArchivePipes _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                PipeArchiveData = mvarPipeArchiveData(PipePointer, ArchiveNum)
            Else
            End If

        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property GeneralDataArchive(ByVal ArchiveNum As Integer) As String
        Get

            ' Indexed by archive number only; numbers outside 1..mvarNumArchiveSets return
            ' Nothing.
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                GeneralDataArchive = mvarGeneralDataArchive(ArchiveNum)
            Else
            End If

        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property TransientMessageArchive(ByVal ArchiveNum As Integer, ByVal EventIndex As Integer) As String
        Get
            ' There are three outcomes: a stored message for a valid archive and positive event
            ' index, "" for an event index of 0 or less, and Nothing for an archive number outside
            ' 1..mvarNumArchiveSets.
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                If EventIndex > 0 Then
                    ' Only the lower bound of EventIndex is checked here; the upper bound depends
                    ' on how the table was dimensioned.
                    Return mvarTransientMessageArchive(ArchiveNum, EventIndex)
                Else
                    Return ""
                End If
            Else
                Return Nothing
            End If
        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property TransientMessageArchiveJctTag(ByVal ArchiveNum As Integer, ByVal EventIndex As Integer) As Integer
        Get
            ' Mirrors TransientMessageArchive for junction tags, so both failure paths give 0.
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                If EventIndex > 0 Then
                    Return mvarTransientMessageArchiveJctTag(ArchiveNum, EventIndex)
                Else
                    Return 0
                End If
            Else
                ' Nothing converted to the Integer return type is 0, so a bad archive number reads
                ' the same as a non-positive event index.
                Return Nothing
            End If
        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property SpecialValveChange(ByVal ArchiveNum As Integer) As String
        Get

            ' Indexed by archive number only; numbers outside 1..mvarNumArchiveSets return
            ' Nothing.
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                SpecialValveChange = mvarSpecialValveChange(ArchiveNum)
            Else
            End If

        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property NumArchiveSets() As Integer
        Get
            ' Count of stored archive sets; every ArchiveNum argument is checked against it.
            NumArchiveSets = mvarNumArchiveSets
        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property NumArchiveJcts() As Integer
        Get
            NumArchiveJcts = mvarNumArchiveJcts
        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property NumArchivePipes() As Integer
        Get
            NumArchivePipes = mvarNumArchivePipes
        End Get

    End Property
    '*****************************************************************************
    Private Function CheckCustomFittingsLosses() As Integer

        'This procedure checks that the custom fittings and losses stored in the
        '   model are still valid. This is a verification of the situation handled
        '   by the code changes on 12/17/08 in LoadModel and CScenario.LoadScenarioDataStream
        '   This procedure handles older scenarios that were saved before the changes
        '   on 12/17/08. Those changes report when the fitting or loss is custom but not
        '   in the valid list. However, custom fittings and losses can also become invalid
        '   for CATDB fittings & losses. These occur when the dropdown list is changed on a
        '   subsequent version of the database in a subsequent release
        '
        'Written 7/20/12

        Dim iPipe As Integer
        Dim iLoss As Integer
        Dim LossIndex As Integer
        Dim LossString As String
        Dim Response As Integer
        Dim IsValid As Boolean
        Dim ErrorString() As String
        Dim ErrorTag() As Integer
        Dim Info() As String
        Dim NumErrors As Integer
        Dim NumInfo As Integer
        ' One InfoForm instance serves both the pipe dialog and the valve dialog; it is disposed
        ' on each cancel path and at the end.
        Dim Msg As InfoForm = New InfoForm
        Dim PreviousCursor As Cursor
        ' Records whether FormGlobalMesssage was hidden for a dialog, so it can be shown again
        ' afterwards.
        Dim AFormWasVisible As Boolean
        Dim JctIndex As Integer
        Dim ValveIndex As Integer

        AFormWasVisible = False
        ' 0 means loading may go on, and -1 means the user pressed Cancel in one of the dialogs.
        CheckCustomFittingsLosses = 0

        ' In EXE mode a runtime error moves on to the next statement instead of stopping the
        ' check, so a partial scan still returns a result.
        If EXE_Mode Then On Error Resume Next 'minimize problems where CheckCustomFittingsLosses is used in CheckVersionNumbers

        '11/28/12 added pipeLoss checks
        NumErrors = 0
        ' First pass: collect every pipe loss whose LossIndex is 0, unless it is a forced loss
        ' with Id 0.
        For iPipe = 1 To MaxPipeIndex
            If PipeObj(iPipe).AddLossObj.NumAddLosses > 0 Then
                With PipeObj(iPipe).AddLossObj
                    For iLoss = 1 To .NumAddLosses

                        'check if the LossIndex is zero or not
                        If .LossIndex(iLoss) = 0 Then
                            ' Reset for each loss; it becomes True only for an Id of 0 paired with
                            ' one of the five forced LossID types, the same set IsForcedPipeLoss
                            ' accepts.
                            IsValid = False
                            'if the LossIndex is zero then check if the ID is also zero

                            'if the ID is 0 then assume it is a forced loss. Need to verify that it is not
                            If .Id(iLoss) = 0 Then
                                'this means the fitting is user defined.
                                '11/2/11 add that if the loss is a forced loss then we are OK
                                Select Case .LossID(iLoss)
                                    Case AddLossPipeTypeEnum.pipeForced_DH, AddLossPipeTypeEnum.pipeForceHeadGain, AddLossPipeTypeEnum.pipeForceFlowRate, AddLossPipeTypeEnum.pipeForceHeadGainTransient, AddLossPipeTypeEnum.pipeForceHeadGainKappaTrans
                                        IsValid = True
                                End Select
                            End If

                            If Not IsValid Then
                                'This loss is an invalid custom loss
                                NumErrors = NumErrors + 1
                                ' The message arrays grow by one per error and are 1-based,
                                ' leaving element 0 unused.
                                ReDim Preserve ErrorTag(NumErrors)
                                ReDim Preserve ErrorString(NumErrors)

                                ErrorTag(NumErrors) = iPipe
                                ' The message line gives the pipe number and name, the loss
                                ' category text for the Id, the LossID and the quantity.
                                ErrorString(NumErrors) = "Pipe " & PipeObj(iPipe).NumberAndName(True, 1, True) & " - " &
                                    "Loss Type= " & COMPDATA.AddLossMgr.GetAddLossCatText(CType(.Id(iLoss), CAddLoss.addlossCatEnum), 0) &
                                    ", ID=" & ToSTR(.LossID(iLoss)) & ", Quantity=" &
                                    ToSTR(.Quantity(iLoss))
                            End If
                        End If
                    Next iLoss
                End With
            End If
        Next iPipe

        If NumErrors > 0 Then
                ' The first 25 slots of Info are fixed explanatory text, and the error lines
                ' follow them.
                NumInfo = 25 'It is confirmed that 25 is enough to accommodate all the message lines at present time
                ' With 3 errors Info is sized 0..28, the errors go into Info(26) to Info(28), and
                ' NumInfo then becomes 28.
                ReDim Info(NumErrors + NumInfo)
                Info(1) = "These pipes have user-specified, custom fittings and losses which are not defined."
                Info(2) = " "
                Info(3) = "This can occur for one of two reasons:"
                Info(4) = ""
                Info(5) = "   been redefined. These losses are no longer supported in this format and need"
                Info(6) = "   to be reentered using the Fittings & Losses Database."
                Info(7) = "2) A custom Fitting & Loss Database item is no longer available. This may be because"
                Info(8) = "   the database is no longer connected. Use the Database Manager to reconnect the"
                Info(9) = "   database."
                Info(10) = " "
                Info(11) = "Recommendation:"
                Info(12) = ""
                Info(13) = "   choose 'Yes' to remove the old IDs from the model. Then reenter the loss"
                Info(14) = "   definition in the Fittings & Losses Database and reapply them to the pipes. If"
                Info(15) = "   you click 'No' the IDs will be kept but they will not have any effect on the model"
                Info(16) = "   when it is run and you will get this message each time you open the scenario."
                Info(17) = ""
                Info(18) = "   not connected to the model then choose 'No' to keep the IDs in the model. Then"
                Info(19) = "   reconnect the database using the Database Manager. If you click 'Yes' the IDs will"
                Info(20) = "   be erased and the losses will have to be reapplied to the pipes."
                Info(21) = "3) If you are not sure then click 'No' to keep the IDs. Then examine the model to"
                Info(22) = "   confirm the situation."
                Info(23) = " "
                Info(24) = "Do you want to remove the Fitting & Loss IDs?"
                Info(25) = " "
                For LossIndex = 1 To NumErrors
                    Info(LossIndex + NumInfo) = ErrorString(LossIndex)
                Next LossIndex
                NumInfo = NumInfo + NumErrors

                ' The wait cursor is swapped for the default one while the modal dialog is up, and
                ' restored once it closes.
                PreviousCursor = Cursor.Current
                Cursor.Current = Cursors.Default

                ' The global message form is hidden while the dialog is shown, and AFormWasVisible
                ' records that it must be shown again.
                If FormGlobalMesssage.Visible Then
                    FormGlobalMesssage.Visible = False
                    AFormWasVisible = True
                End If

                With Msg
                    .Text = "Undefined Custom Fittings & Losses"
                    .LBL_Header.Text = "The following pipes have undefinded custom fittings and losses:"
                    .LBL_Question.Text = "Do you want to remove the Fitting && Loss IDs?" & ControlChars.NewLine & "(Yes=remove, No=keep, Cancel=stop loading model/scenario)"
                    If NumInfo < Integer.MaxValue Then
                        .ShowYesNoCancelWithArray(Info, NumInfo, True)
                    Else
                        .ShowYesNoCancelWithArray(Info, Integer.MaxValue, True)
                    End If
                End With

                ' The dialog is modal, so nothing below runs until the user answers;
                ' ResponseYesorNo then holds the choice.
                Msg.ShowDialog()
                Response = Msg.ResponseYesorNo

                Cursor.Current = PreviousCursor

                ' A response of 0 is treated as Cancel: return -1 and skip the valve check
                ' entirely.
                If Response = 0 Then
                    CheckCustomFittingsLosses = -1
                    If AFormWasVisible Then FormGlobalMesssage.Visible = True
                    Msg.Dispose()
                    Exit Function
                ElseIf Response = MsgBoxResult.Yes Then
                    ' On Yes, every pipe is scanned again and the same entries the first pass
                    ' reported are removed.
                    For iPipe = 1 To MaxPipeIndex
                    If PipeObj(iPipe).AddLossObj.NumAddLosses > 0 Then

                        'this loop traps that another lossString was created in this procedure
                        LossString = PipeObj(iPipe).PipeLossString
                        With PipeObj(iPipe).AddLossObj

                            ' RemoveLoss shifts later entries down and lowers NumAddLosses, so the
                            ' For loop is left after each removal and restarted. For losses 1..3
                            ' with 1 and 3 invalid: pass one removes 1 (old 3 becomes 2), pass two
                            ' removes the new 2, and pass three removes nothing, which ends the
                            ' loop.
                            Do
                                ' Here IsValid means a loss was removed in this pass, which asks
                                ' for another pass.
                                IsValid = False
                                For iLoss = 1 To .NumAddLosses

                                    If .LossIndex(iLoss) = 0 Then
                                        ' Entries with a zero LossIndex are removed here unless
                                        ' they have Id 0 and a forced type, as in the scan above.
                                        If Not .Id(iLoss) = 0 OrElse Not IsForcedPipeLoss(.LossID(iLoss)) Then
                                            'this is a invalid custom loss - remove it
                                            .RemoveLoss(iLoss)
                                            'it is not possible to leave an old PipeLossString because TransferPipeAddLossQuantityData
                                            '         only does a TransferLine if RemoveLoss has not been called
                                            'Thus if there are not new losses we will still have an old pipeLossString
                                            IsValid = True
                                            ' Clearing the snapshot marks the pipe's loss string
                                            ' for a rebuild after the loop.
                                            LossString = ""
                                            Exit For 'have removed a loss, restart loop
                                        End If
                                    End If
                                Next iLoss
                            Loop While IsValid

                            ' The string is rebuilt from the remaining losses when something was
                            ' removed, and also when the pipe's loss string was empty to begin
                            ' with.
                            If Len(LossString) = 0 Then
                                PipeObj(iPipe).PipeLossString = .BuildLossString()
                            End If

                        End With
                    End If
                Next iPipe
                End If

                ' Reached on Yes or No; the hidden global message form is shown again and
                ' refreshed.
                If AFormWasVisible Then
                    FormGlobalMesssage.Visible = True
                    FormGlobalMesssage.Refresh()
                    AFormWasVisible = False
                End If
        End If

        ' Second pass, for valve junctions. Resetting NumErrors makes the ReDim Preserve calls
        ' below shrink the reused arrays and overwrite the pipe entries.
        NumErrors = 0
        For JctIndex = 1 To MaxJctIndex
            ' Only valve junctions whose valve source is the handbook are checked.
            If JctObj(JctIndex).JctType = JunctionTypeEnum.VALVEJUNCTION Then

                With JctObj(JctIndex).JValve
                    If .ValveSource = GlobalMod.valveSourceEnum.valveSourceHandbook Then
                        ' A returned index of 0 means the valve's AddLossID is not found in the
                        ' loss manager, so the valve counts as undefined.
                        LossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(.AddLossID)
                        If LossIndex = 0 Then
                            NumErrors = NumErrors + 1
                            ReDim Preserve ErrorTag(NumErrors)
                            ReDim Preserve ErrorString(NumErrors)

                            ErrorTag(NumErrors) = JctIndex
                            ErrorString(NumErrors) = "Junction " & JctObj(JctIndex).NumberAndName(True, 1, True) &
                                " - ID=" & ToSTR(.AddLossID)
                        End If
                    End If

                End With
            End If
        Next JctIndex

        If NumErrors > 0 Then
            ' The valve message has 29 fixed lines, so the first valve error goes into Info(30).
            NumInfo = 29
            ReDim Info(NumErrors + NumInfo)
            Info(1) = "These valve are user-specified handbook valves which are not defined."
            Info(2) = " "
            Info(3) = "This can occur for one of two reasons:"
            Info(4) = ""
            Info(5) = "   redefined. These valves are no longer supported in this format and need to"
            Info(6) = "   be reentered using the Fittings & Losses Database."
            Info(7) = "2) A custom Fitting & Loss Database item for this valve is no longer available."
            Info(8) = "   This may be because the database is no longer connected. Use the Database"
            Info(9) = "   Manager to reconnect the database."
            Info(10) = " "
            Info(11) = "Recommendation:"
            Info(12) = ""
            Info(13) = "   then choose 'Yes' to remove the old IDs from the model. Then reenter the loss"
            Info(14) = "   definition in the Fittings & Losses Database and reapply them to the valves. If"
            Info(15) = "   you click 'No' the IDs will be kept and you will get this message each time you"
            Info(16) = "   open the scenario. If possible, the loss value will be maintained when the model"
            Info(17) = "   is run."
            Info(18) = ""
            Info(19) = "   not connected to the model then choose 'No' to keep the IDs in the model. Then"
            Info(20) = "   reconnect the database using the Database Manager. If you click 'Yes' the IDs will"
            Info(21) = "   be erased and the handbook valves will have to be reapplied for each junction."
            Info(22) = "3) If you are not sure then click 'No' to keep the IDs. Then examine the model to"
            Info(23) = "   confirm the situation."
            Info(24) = " "
            Info(25) = "Note: If the Valve Specification Window is opened when the valve ID is undefined the"
            Info(26) = "      ID will be erased but the loss value will be maintained, if possible."
            Info(27) = ""
            Info(28) = "Do you want to remove the valve IDs?"
            Info(29) = " "
            For ValveIndex = 1 To NumErrors
                Info(ValveIndex + NumInfo) = ErrorString(ValveIndex)
            Next ValveIndex
            ' NumInfo becomes the total line count, fixed text plus errors, which is passed to the
            ' dialog.
            NumInfo = NumInfo + NumErrors

            PreviousCursor = Cursor.Current
            Cursor.Current = Cursors.Default

            If FormGlobalMesssage.Visible Then
                FormGlobalMesssage.Visible = False
                AFormWasVisible = True
            End If

            With Msg
                .Text = "Undefined Handbook Valves"
                .LBL_Header.Text = "The following valves have undefinded handbook IDs."
                .LBL_Question.Text = "Do you want to remove the valve IDs?" & ControlChars.NewLine & "(Yes=remove, No=keep, Cancel=stop loading model/scenario)"
                If NumInfo < Integer.MaxValue Then
                    .ShowYesNoCancelWithArray(Info, NumInfo, True)
                Else
                    .ShowYesNoCancelWithArray(Info, Integer.MaxValue, True)
                End If
            End With

            Msg.ShowDialog()
            Response = Msg.ResponseYesorNo

            Cursor.Current = PreviousCursor

            ' Cancel returns -1 with the global message form restored; on No the IDs stay as they
            ' are.
            If Response = 0 Then
                CheckCustomFittingsLosses = -1
                If AFormWasVisible Then FormGlobalMesssage.Visible = True
                Msg.Dispose()
                Exit Function
            ElseIf Response = MsgBoxResult.Yes Then

            ' On Yes, undefined handbook valves are switched to a user valve source with LossType
            ' 1 instead of being removed.
            For JctIndex = 1 To MaxJctIndex
                If JctObj(JctIndex).JctType = JunctionTypeEnum.VALVEJUNCTION Then

                    With JctObj(JctIndex).JValve
                        If .ValveSource = GlobalMod.valveSourceEnum.valveSourceHandbook Then
                            LossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(.AddLossID)
                            If LossIndex = 0 Then
                                .ValveSource = GlobalMod.valveSourceEnum.valveSourceUser
                                .LossType = 1
                            End If
                        End If

                    End With
                End If
            Next JctIndex
            End If

            If AFormWasVisible Then
                FormGlobalMesssage.Visible = True
                FormGlobalMesssage.Refresh()
                AFormWasVisible = False
            End If

        End If

        ' Normal exit, reached when there are no errors or after a Yes or No answer; the result
        ' stays 0.
        Msg.Dispose()
    End Function

    Private Function IsForcedPipeLoss(ByVal LossID As Integer) As Boolean
        ' True for the same five forced pipe loss types that the first scan in
        ' CheckCustomFittingsLosses accepts when Id is 0.
        Select Case LossID
            Case AddLossPipeTypeEnum.pipeForced_DH, AddLossPipeTypeEnum.pipeForceHeadGain, AddLossPipeTypeEnum.pipeForceFlowRate, AddLossPipeTypeEnum.pipeForceHeadGainTransient, AddLossPipeTypeEnum.pipeForceHeadGainKappaTrans
                Return True
        End Select
        Return False
    End Function

    '*****************************************************************************
    Public ReadOnly Property ScenarioFluidName() As String
        Get
            ' Reads the alias of the first project fluid in ScenarioSysProps. In EXE mode a
            ' failing read skips the assignment, and the property returns Nothing.
            If EXE_Mode Then On Error Resume Next
            ScenarioFluidName = ScenarioSysProps.ProjectFluid(1).FluidNameAlias
        End Get
    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioFluidTempAndUnits() As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' The value is formatted by ToSTR and joined to its units with one space; the other
            ' fluid property readers below follow the same pattern.
            ScenarioFluidTempAndUnits = ToSTR(ScenarioSysProps.Temperature) & " " & ScenarioSysProps.TemperatureUnits
        End Get
    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioFluidDensityAndUnits() As String
        Get
            If EXE_Mode Then On Error Resume Next
            ScenarioFluidDensityAndUnits = ToSTR(ScenarioSysProps.Density) & " " & ScenarioSysProps.DensityUnits
        End Get
    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioFluidChempakPhase() As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' No units are appended here, only the ToSTR text of the phase value.
            ScenarioFluidChempakPhase = ToSTR(ScenarioSysProps.ChempakPhase)
        End Get
    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioFluidViscAndUnits() As String
        Get
            If EXE_Mode Then On Error Resume Next
            ScenarioFluidViscAndUnits = ToSTR(ScenarioSysProps.Viscosity) & " " & ScenarioSysProps.ViscosityUnits
        End Get
    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioPropVariation() As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Returns the ToSTR text of VariableProperties, with no units.
            ScenarioPropVariation = ToSTR(ScenarioSysProps.VariableProperties)
        End Get
    End Property
    '****************************************************************************

    Public ReadOnly Property ScenarioJctData(ByVal Index As Integer, Optional ByVal GetFullDataString As Boolean = False) As String
        Get
            If EXE_Mode Then On Error Resume Next

            ' The full data string is chosen only when requested and the index fits
            ' NumScenarioJctsTotal. Otherwise the shorter array is tried, so with
            ' GetFullDataString True, Index 6, a total of 5 and 7 entries, mvarScenarioJctData(6)
            ' is returned.
            If GetFullDataString And Index > 0 And Index <= NumScenarioJctsTotal Then
                ScenarioJctData = mvarScenarioJctDataTotal(Index)

            ElseIf Index > 0 And Index <= NumScenarioJcts Then
                ScenarioJctData = mvarScenarioJctData(Index)
            Else
                ' Any index outside both ranges gives "".
                ScenarioJctData = ""
            End If

        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property ScenarioPipeData(ByVal Index As Integer, Optional ByVal GetFullDataString As Boolean = False) As String
        Get
            If EXE_Mode Then On Error Resume Next

            ' Same selection as ScenarioJctData, using the pipe arrays and the counts
            ' NumScenarioPipesTotal and NumScenarioPipes.
            If GetFullDataString And Index > 0 And Index <= NumScenarioPipesTotal Then
                ScenarioPipeData = mvarScenarioPipeDataTotal(Index)

            ElseIf Index > 0 And Index <= NumScenarioPipes Then
                ScenarioPipeData = mvarScenarioPipeData(Index)
            Else
                ScenarioPipeData = ""
            End If

        End Get

    End Property
    '*************************************************************************
    Public Property TransientOutputFileName() As String

        Get
            Return mvarTransientOutputFileName
        End Get
        Set(value As String)

            ' A text comparison under Option Compare Text, so a change in letter case alone exits
            ' without updating the name or its full path.
            If value = mvarTransientOutputFileName Then Exit Property
            mvarTransientOutputFileName = value

            ' Len of an empty or Nothing string is 0, so either value clears the full path.
            If Len(mvarTransientOutputFileName) = 0 Then
                mvarTransientOutputFileNameFullPath = ""
            Else
                ' The folder argument passed to BuildFilePath depends on DemoType: 1 when DemoType
                ' is 1, and 7 otherwise, as for the K-base name.
                If DemoType = 1 Then
                    mvarTransientOutputFileNameFullPath = BuildFilePath(mvarTransientOutputFileName, 1, 0)
                Else
                    mvarTransientOutputFileNameFullPath = BuildFilePath(mvarTransientOutputFileName, 7, 0)
                End If
            End If

        End Set
    End Property
    '****************************************************************************************
    Public ReadOnly Property TransientOutputFileNameFullPath() As String
        Get
            'this is the full path of the  file name
            Return mvarTransientOutputFileNameFullPath
        End Get

    End Property
    '*****************************************************************************
    Public ReadOnly Property TransientMessageArchiveNumber(ByVal ArchiveNum As Integer) As Integer
        Get

            ' Indexed by archive number only; numbers outside 1..mvarNumArchiveSets give the
            ' Integer default of 0.
            If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                TransientMessageArchiveNumber = mvarTransientMessageArchiveNumber(ArchiveNum)
            Else
            End If

        End Get

    End Property
    '****************************************************************************************
    Public ReadOnly Property CostJctArchiveData(ByVal JctPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get

            ' Bounded by mvarNumArchiveCostJcts and mvarNumArchiveSets; out-of-range arguments
            ' return Nothing.
            If JctPointer > 0 And JctPointer <= mvarNumArchiveCostJcts _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                CostJctArchiveData = mvarCostJctArchiveData(JctPointer, ArchiveNum)
            Else

            End If

        End Get

    End Property
    '****************************************************************************************
    Public ReadOnly Property CostPipeArchiveData(ByVal PipePointer As Integer, ByVal ArchiveNum As Integer) As String
        Get

            ' Bounded by mvarNumArchiveCostPipes and mvarNumArchiveSets; out-of-range arguments
            ' return Nothing.
            If PipePointer > 0 And PipePointer <= mvarNumArchiveCostPipes _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                CostPipeArchiveData = mvarCostPipeArchiveData(PipePointer, ArchiveNum)
            Else
            End If

        End Get

    End Property
    '************************************************************************
    Public ReadOnly Property GSCVariableArchiveData(ByVal VarPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get

            ' Bounded by mvarNumArchiveGSCVariables and mvarNumArchiveSets; out-of-range arguments
            ' return Nothing.
            If VarPointer > 0 And VarPointer <= mvarNumArchiveGSCVariables _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                GSCVariableArchiveData = mvarGSCVariableArchiveData(VarPointer, ArchiveNum)
            Else
            End If

        End Get

    End Property
    '************************************************************************
    Public ReadOnly Property FluidGroupApplied(Optional ByVal UseParentData As Boolean = False) As CDynArray
        Get

            ' Hands back the stored CDynArray object itself rather than a copy, so callers see the
            ' parent or the scenario fluid groups.
            If UseParentData Then
                Return mvarParentFluidGroupApplied
            Else
                Return ScenarioFluidGroupApplied
            End If
        End Get
    End Property
    '************************************************************************
    Public ReadOnly Property GSCVaraiblesApplied() As CDynArray
        Get
            ' Returns only the scenario's GSC variables; the parent set held in
            ' mvarParentGSCVariables is not reachable here.
            Return ScenarioGSCVariables
        End Get
    End Property
    '************************************************************************
    Public ReadOnly Property NumArchiveGSCVariables() As Integer
        Get
            Return mvarNumArchiveGSCVariables
        End Get
    End Property
    '************************************************************************
    Public ReadOnly Property NumArchiveGSCGoals() As Integer
        Get
            Return mvarNumArchiveGSCGoals
        End Get
    End Property
    '************************************************************************
    Public ReadOnly Property GSCGoalArchiveData(ByVal GoalPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get
            ' Both indexes are 1-based and checked against the goal count and the archive set
            ' count; Nothing is returned explicitly when either one is out of range.
            If GoalPointer > 0 And GoalPointer <= mvarNumArchiveGSCGoals _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                Return mvarGSCGoalArchiveData(GoalPointer, ArchiveNum)
            Else
                Return Nothing
            End If
        End Get

    End Property
    '************************************************************************
    Public ReadOnly Property GSCGoalsApplied() As CDynArray
        Get
            ' Returns the scenario's GSC goal collection; the parent goals are not reachable
            ' through this property.
            Return ScenarioGSCGoals
        End Get
    End Property
    '*******************************************************************************
    Public ReadOnly Property OptJctArchiveData(ByVal JctPointer As Integer, ByVal ArchiveNum As Integer) As String
        Get
            ' Same bounds rule against mvarNumArchiveOptJcts, with an explicit Nothing when out of
            ' range.
            If JctPointer > 0 And JctPointer <= mvarNumArchiveOptJcts _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                Return mvarOptJctArchiveData(JctPointer, ArchiveNum)
            Else
                Return Nothing
            End If
        End Get

    End Property
    '*******************************************************************************
    Public ReadOnly Property OptPipeArchiveData(ByVal PipePointer As Integer, ByVal ArchiveNum As Integer) As String
        Get
            ' Same bounds rule against mvarNumArchiveOptPipes, with an explicit Nothing when out
            ' of range.
            If PipePointer > 0 And PipePointer <= mvarNumArchiveOptPipes _
          And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then
                Return mvarOptPipeArchiveData(PipePointer, ArchiveNum)
            Else
                Return Nothing
            End If
        End Get

    End Property
    '*******************************************************************************
    Public ReadOnly Property NumArchiveOptJcts() As Integer
        Get
            ' Upper bound for the junction pointer accepted by OptJctArchiveData.
            Return mvarNumArchiveOptJcts
        End Get
    End Property
    '*******************************************************************************
End Class
