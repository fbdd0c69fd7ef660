Option Compare Text
Imports RENVEVIA
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports Northwoods.Go.RENVEVIADiagramCommon
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Report
Imports C1.Win.C1SuperTooltip
Imports System.Math
Imports System.Drawing.Drawing2D
Partial Module WORKMOD
    'save current selected items
    Private NumSavedSelectedPipes As Integer
    Private NumSavedSelectedJunctions As Integer
    Private NumSavedSelectedAnnotations As Integer
    ''' <summary>
    ''' Saved arrays are 1-based. Each index is paired with a tag array holding the object's Number
    ''' at save time, so a restore can tell when an index now points at a different object.
    ''' </summary>
    Private SavedSelectPipeArray() As Integer
    Private SavedSelectJctArray() As Integer
    Private SavedSelectAnnotationArray() As Integer
    Private SavedSelectPipeTagArray() As Integer
    Private SavedSelectJctTagArray() As Integer
    Public JunctionImages As New AFTJunctionImages 'images for junctions
    Public LastJunctionIndex As Integer = 0 'used to set initial icon name for junctions   
    Public DragBitmap As Bitmap  'the drag bitmap global to be transparent
    Public DragBitMapTop As Integer
    Public DragBitMapLeft As Integer
    Public LastCopySelectionBounds As New AFTBounds
    Public ClipStringBounds As New RENVEVIABounds
    Public DisableMouseWheel As Boolean = False
    Public IconFormXpand As Boolean
    Public MoveCounter As Integer = 0
    Private DoingProcessClipStr As Boolean = False
    'Added 8.0j x64 issue
    Public WorkspacePrePasteObject As WorkspacePrePaste

    'Defining this as a global will sain some memory usage
    Private dummyPref As COMPDATA.WorkspaceInfo
    Public globalToolTip As New C1SuperTooltip()

    ''' <summary>gets the pipe rotation for junction</summary>      
    Public Function GetRotation(ByVal rotation As Integer) As Integer
        GetRotation = rotation
    End Function
    'returns rotation for junction
    Public Function SetRotation(ByVal rotation As Integer) As Integer
        SetRotation = rotation
    End Function

    ' added to fix the problem with Defined status
    Public Function CheckAllDefined(Optional ByRef SetCheckList As Boolean = False) As Boolean

        'this function checks the status of all pipes and junctions
        'and returns whether they are all defined
        'if all are defined, it returns true
        'if any are not defined, it returns false
        'sets the pipe and junction status
        'this function also sets the model defined status
        Dim AllDefined, OldVal As Boolean
        Dim pi, ji, ErrFlag As Integer
        Dim AtLeastOneObjectExists, ModelPrevDefined As Boolean
        Dim DummyBool, itemdefined As Boolean
        'for the Juction DefinedComp()
        Dim DefinedFlag As Boolean
        Dim DefinedError As Boolean

        'always turn check mode status off
        OldVal = FORMMenus.tb_View_ShowObjectStatus.Pressed
        FORMMenus.tb_View_ShowObjectStatus.Pressed = False

        ' The result starts True only when at least one pipe or junction exists, so an empty model
        ' is never reported as defined. Any undefined item then clears it.
        If MaxPipeIndex + MaxJctIndex > 0 Then
            AtLeastOneObjectExists = True
        Else
            AtLeastOneObjectExists = False 'na5
        End If

        ModelPrevDefined = FORMMDI(3)

        For pi = 1 To MaxPipeIndex
            With PipeObj(pi)
                'this function checks the status of pipe and sets it
                DummyBool = False
                itemdefined = .IsPipeDefined(DummyBool)
                If itemdefined = False Then AtLeastOneObjectExists = False
            End With
        Next pi

        For ji = 1 To MaxJctIndex
            DefinedFlag = False
            DefinedError = False

            itemdefined = JctObj(ji).IsJctDefined(DefinedFlag, DefinedError)
            If itemdefined = False Then AtLeastOneObjectExists = False
        Next ji

        'restore check mode
        FORMMenus.tb_View_ShowObjectStatus.Pressed = OldVal
        If SetCheckList = True Then
            ' The stored model status is written only when the caller passes SetCheckList as True
            ' and the result differs from the previous status. Otherwise this call changes no
            ' model status.
            If ModelPrevDefined <> AtLeastOneObjectExists Then COMPDATA.SetModelDefinedStatus(0, AtLeastOneObjectExists)
        End If
        CheckAllDefined = AtLeastOneObjectExists

        Exit Function
    End Function

    'this function returns an integer that indicates whether
    'the junction can be morphed or not
    '  returns 0 if junction can not be morphed
    '  returns 1 if junction can be morphed with no warning
    '  returns 2 if warning is given and junction can be morphed after warning
    'junction can be morphed under the following conditions:
    '  A.  junction has no data at all within the ancestor scenario
    '  B.  junctiono has data but it has no dependent scenario data,
    '      in this case a warning is given before the morphing process
    '  Morphing a junction with data in ancestor acenarios makes that junction
    '  a base junction, and all data going into this junction is deleted.
    Public Function CanJctBeMorphed(ByRef JctIndex As Integer) As Integer
        ' With EXE_Mode on, runtime errors are skipped and the result comes from whichever flags
        ' were set before the error.
        If EXE_Mode Then On Error Resume Next
        Dim NumTokens, LineNumber, JctNumber, DataJctIndex, DataScenarioNumber As Integer
        Dim DataScenarioFullPath, s, dummy, DataLine, DataParentPath As String
        Dim ErrFlag As Integer
        Dim Scenario As CScenario
        Dim CBaseParent As Boolean
        Dim CDependent As Boolean
        Dim CDependentData As Boolean
        Dim KnobAnswer As Integer
        Dim sepType As sepTypeEnum


        'get number of junction within ancestor scenario and current scenario
        JctNumber = JctObj(JctIndex).Number
        CBaseParent = False
        CDependentData = False
        CDependent = False
        NumTokens = 1
        sepType = sepTypeEnum.septypeForwardSlash

        DataParentPath = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).Parent

        GetStringData(DataParentPath, NumTokens, sepType, DataLine, ErrFlag, True)
        s = DataLine 'start with highest ancestor

        'Added ending condition for blank scenario path because scenarios w/ 
        'data but no parent entry were causing crashes
        'Modified 08/04/2013 8.0j
        While ErrFlag = 0
            DataScenarioNumber = ScenarioMgr.GetScenarioIndex(s)
            If DataScenarioNumber = 0 Then Exit While
            Scenario = ScenarioMgr.Scenario(DataScenarioNumber)
            With Scenario
                DataJctIndex = .FindScenarioArrayIndex(1, JctNumber, 0)
                ' Only whether a data line exists matters here; a positive index means this
                ' ancestor holds data for the junction number.
                If DataJctIndex > 0 Then
                    CBaseParent = True
                    Exit While
                End If
            End With

            Scenario = Nothing
            GetStringData(DataParentPath, NumTokens, sepType, DataLine, ErrFlag, True)
            ' Each pass appends the next segment to s, so for a parent path of three segments s
            ' names the first ancestor, then the first two segments joined by
            ' ScenarioPathSeparator, then all three.
            s = s & ScenarioMgr.ScenarioPathSeparator & DataLine
        End While


        With ScenarioMgr
            For DataScenarioNumber = 1 To .NumScenarios
                ' CDependent is set by any descendant of the current scenario, with or without
                ' data for this junction. CDependentData needs such a descendant to actually hold
                ' a line for JctNumber.
                If .IsScenarioADescendantOf(.Scenario(DataScenarioNumber).FullPath, .CurrentPathName) Then
                    CDependent = True

                    LineNumber = .Scenario(DataScenarioNumber).FindScenarioArrayIndex(1, JctNumber, 0)

                    If LineNumber > 0 Then
                        CDependentData = True
                        Exit For
                    End If
                End If
            Next
        End With
        ' ErrFlag was last used as the end-of-path signal from GetStringData, so it is reset here
        ' and then carries only the morph decision.
        ErrFlag = 0
        ' No data in any ancestor and none in any descendant returns 1, even when descendant
        ' scenarios exist. Ancestor data with no descendant scenario at all returns 2 if the user
        ' picks OK. Every other case returns 0 after a message: a descendant holding data for this
        ' junction, or ancestor data while descendants exist.
        If CBaseParent = False And CDependentData = False Then
            ErrFlag = 1
        ElseIf CBaseParent = True And CDependent = False Then
            ErrFlag = 2
            s = "This junction has data in an ancestor scenario. If you continue with the morphing this junction will be permanently disconnected from any ancestor."
            s = s & ControlChars.CrLf & ControlChars.CrLf & "Do you want to continue with the morph?"
            KnobAnswer = MsgBox(s, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, AFTAppName)
            ' MsgBox returns 2 for Cancel, so Cancel turns the 2 back into 0. DefaultButton2 makes
            ' Cancel the default button, so pressing Enter does not morph.
            If KnobAnswer = 2 Then
                ErrFlag = 0
            End If
        Else
            s = "This junction cannot be morphed because dependent child scenarios exist."

            ShowMessage(s, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)
        End If

        'Return value '  ErrFlag = 0, Do not Morph, Some error occured 
        '             = 1, Morph, No Data exists in Ancestor and Current Scenario
        '             = 2   Morph, Data exists in Ancestor Currnet Scenario but no Dependent, Ask User
        CanJctBeMorphed = ErrFlag
        Exit Function
    End Function
    'this function copy currently selected items to the work clipboard string
    Private Sub BuildClipString(ByRef ClipString As String, ByRef ErrorFlag As Integer)
        Dim JctListIndex, JctIndex, i, PipeListIndex, PipeIndex As Integer
        Dim ClipStrNumSelected As Integer
        Dim ClipStrNumRawDataSets As Integer
        Dim ClipStrTotalRawDataSets As String
        Dim RawDataSetIndex As Integer
        Dim TestDataFileName As String
        Dim pump As CJctPump

        'build selected junction string
        ClipStrNumSelected = NumberSelectedJunctions
        ClipString = "NumberOfJunctions=" & Str(ClipStrNumSelected) & ControlChars.CrLf
        For JctListIndex = 1 To NumberSelectedJunctions
            JctIndex = SelectJctArray(JctListIndex)
            ClipString = ClipString & JctObj(JctIndex).BuildData(False) & ControlChars.CrLf
        Next JctListIndex

        'build selected pipe string
        ClipStrNumSelected = NumberSelectedPipes
        ClipString = ClipString & "NumberOfPipes=" & Str(ClipStrNumSelected) & ControlChars.CrLf
        For PipeListIndex = 1 To NumberSelectedPipes
            PipeIndex = SelectPipeArray(PipeListIndex)
            ClipString = ClipString & PipeObj(PipeIndex).BuildData() & ControlChars.CrLf
        Next PipeListIndex

        'if any objects have raw data associated with it add to clipboard text
        'and that data is not previously included in this data set save it here
        ClipString = ClipString & "NumberOfAnnotations=" & Str(NumberSelectedAnnotations) & ControlChars.CrLf
        ClipStrNumRawDataSets = 0
        ClipStrTotalRawDataSets = ""
        For JctListIndex = 1 To NumberSelectedJunctions
            JctIndex = SelectJctArray(JctListIndex)
            With JctObj(JctIndex)
                ' A pump can carry a raw data file per configuration, so every configuration is
                ' checked; other junctions have a single RawDataFileName.
                If .JctType = 17 Then 'pump
                    pump = JctObj(JctIndex).JPump
                    For i = 1 To pump.NumConfigs
                        ' A configuration with no file name is skipped. A file name not found in
                        ' RawDataManager (index 0) is skipped as well, so the count matches the
                        ' sets actually written.
                        If EmptyString(pump.PumpConfig(i).RawDataFileName) Then GoTo NextConfig
                        TestDataFileName = pump.PumpConfig(i).RawDataFileName
                        RawDataSetIndex = RawDataManager.GetDataSetIndex(TestDataFileName)
                        If RawDataSetIndex > 0 Then
                            ClipStrNumRawDataSets = ClipStrNumRawDataSets + 1
                            ' The first set is assigned and later ones are joined with CrLf, so
                            ' the block has no leading blank line.
                            If ClipStrNumRawDataSets = 1 Then
                                ClipStrTotalRawDataSets = RawDataManager.RawDataSet(RawDataSetIndex).BuildDataSetData(True)
                            Else
                                ClipStrTotalRawDataSets = ClipStrTotalRawDataSets & ControlChars.CrLf & _
                                RawDataManager.RawDataSet(RawDataSetIndex).BuildDataSetData(True)
                            End If
                        End If
NextConfig:
                    Next i
                Else
                    If Not EmptyString(.RawDataFileName) Then
                        RawDataSetIndex = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If RawDataSetIndex > 0 Then
                            ClipStrNumRawDataSets = ClipStrNumRawDataSets + 1
                            If ClipStrNumRawDataSets = 1 Then
                                ClipStrTotalRawDataSets = RawDataManager.RawDataSet(RawDataSetIndex).BuildDataSetData(True)
                            Else
                                ClipStrTotalRawDataSets = ClipStrTotalRawDataSets & ControlChars.CrLf & _
                                RawDataManager.RawDataSet(RawDataSetIndex).BuildDataSetData(True)
                            End If
                        End If
                    End If
                End If
            End With 'end of junction selection
        Next JctListIndex
        ClipString = ClipString & "NumberOfRawDataSets=" & Str(ClipStrNumRawDataSets) & ControlChars.CrLf
        If ClipStrNumRawDataSets > 0 Then
            ClipString = ClipString & ClipStrTotalRawDataSets & ControlChars.CrLf
        End If
        ' ErrorFlag is always 0 on return.
        ErrorFlag = 0
        Exit Sub
    End Sub

    Public Sub CheckSmallAnnotations(ByRef AnnotIndex As Integer)
        ' Removed 4/23/2020 as small or large annotations don't make much sense now
    End Sub
    'sets saved selected item counters to zero
    Public Sub ClearAllSavedSelectedItems()
        NumSavedSelectedPipes = 0
        NumSavedSelectedJunctions = 0
        NumSavedSelectedAnnotations = 0
    End Sub

    Public Function IsThereSavedSelections() As Boolean
        If NumSavedSelectedPipes + NumSavedSelectedJunctions + NumSavedSelectedAnnotations > 0 _
            Then Return True Else Return False
    End Function

    'this function re-selects all items previously selected before the most recent
    'selection function
    Public Sub ReloadPreviousSelection()
        ' Passing True swaps the current and saved selections, so calling this twice switches back
        ' and forth between the same two selections.
        RestoreSavedSelectedItems(True)
    End Sub

    'if item selection mode is active this Function restores all saved selected items
    'as selected items
    Private Sub RestoreSavedSelectedItems(Optional ByRef SwapSettings As Boolean = False)
        If EXE_Mode Then On Error Resume Next
        Dim SavePipeIndex, SaveJctIndex, SaveAnnotIndex As Integer
        Dim PListIndex, PipeIndex, PipeTagIndex As Integer
        Dim JListIndex, JctIndex, JctTagIndex As Integer
        Dim AListIndex, AnnotIndex As Integer
        Dim SaveAnnotTagIndex As Integer
        Dim AnnotDepth As Single
        Dim NumSavedPipes, NumSavedJunctions, NumSavedAnnotations As Integer
        Dim SavedPipesNumber(), SavedJuncNumber() As Integer

        ' With nothing saved, the current selection is left exactly as it is.
        If NumSavedSelectedPipes + NumSavedSelectedJunctions + NumSavedSelectedAnnotations = 0 Then Exit Sub

        For PListIndex = 1 To NumberSelectedPipes
            PipeIndex = SelectPipeArray(PListIndex)
            PipeObj(PipeIndex).Selected = False
        Next PListIndex
        For JListIndex = 1 To NumberSelectedJunctions
            JctIndex = SelectJctArray(JListIndex)
            JctObj(JctIndex).Selected = False
        Next JListIndex

        'Swap Pipe and Node Selections
        If SwapSettings = True Then
            ' The current selection must be copied before SelectPipeArray and SelectJctArray are
            ' rebuilt below. Copying it afterwards would capture the restored selection instead.
            If NumberSelectedPipes + NumberSelectedJunctions + NumberSelectedAnnotations > 0 Then
                NumSavedPipes = NumberSelectedPipes
                ReDim SavedPipesNumber(NumSavedPipes)
                For PListIndex = 1 To NumSavedPipes
                    SavedPipesNumber(PListIndex) = SelectPipeArray(PListIndex)
                Next PListIndex
                NumSavedJunctions = NumberSelectedJunctions
                ReDim SavedJuncNumber(NumSavedJunctions)
                For JListIndex = 1 To NumSavedJunctions
                    SavedJuncNumber(JListIndex) = SelectJctArray(JListIndex)
                Next JListIndex
            End If
        End If

        NumberSelectedPipes = 0
        ' The array always gets at least indexes 0..1, so it exists even when nothing was saved.
        If NumSavedSelectedPipes > 0 Then ReDim SelectPipeArray(NumSavedSelectedPipes) Else ReDim SelectPipeArray(1)
        For PListIndex = 1 To NumSavedSelectedPipes
            ' Indexes outside 1..MaxPipeIndex are dropped. An index whose pipe Number no longer
            ' matches the saved tag is looked up again by tag, and a result of 0 drops it.
            ' NumberSelectedPipes can therefore end lower than the saved count.
            If SavedSelectPipeArray(PListIndex) > 0 And SavedSelectPipeArray(PListIndex) <= MaxPipeIndex Then
                If PipeObj(SavedSelectPipeArray(PListIndex)).Number <> SavedSelectPipeTagArray(PListIndex) Then
                    'this picked up a bug but with b5.1D fixed
                    '11/21/1996
                    SavedSelectPipeArray(PListIndex) = PipeIndexFromTag(SavedSelectPipeTagArray(PListIndex))
                End If
                If SavedSelectPipeArray(PListIndex) > 0 Then
                    NumberSelectedPipes = NumberSelectedPipes + 1
                    SelectPipeArray(NumberSelectedPipes) = SavedSelectPipeArray(PListIndex)
                End If
            End If
        Next PListIndex

        NumberSelectedJunctions = 0
        If NumSavedSelectedJunctions > 0 Then ReDim SelectJctArray(NumSavedSelectedJunctions) Else ReDim SelectJctArray(1)
        For JListIndex = 1 To NumSavedSelectedJunctions
            If SavedSelectJctArray(JListIndex) > 0 And SavedSelectJctArray(JListIndex) <= MaxJctIndex Then
                If JctObj(SavedSelectJctArray(JListIndex)).Number <> SavedSelectJctTagArray(JListIndex) Then
                    'this picked up a bug but with b5.1D fixed
                    '11/21/1996
                    SavedSelectJctArray(JListIndex) = JctIndexFromTag(SavedSelectJctTagArray(JListIndex))
                End If
                If SavedSelectJctArray(JListIndex) > 0 Then
                    NumberSelectedJunctions = NumberSelectedJunctions + 1
                    SelectJctArray(NumberSelectedJunctions) = SavedSelectJctArray(JListIndex)
                End If
            End If
        Next JListIndex

        'Restore Saved Nodes and Pipes - Swap Settings
        If SwapSettings = True Then
            ' NumSavedAnnotations is never set in this routine, so it stays 0. Only pipes and
            ' junctions are carried into the swapped saved set, and annotations are never
            ' reselected here.
            If NumSavedPipes + NumSavedJunctions + NumSavedAnnotations > 0 Then
                NumSavedSelectedPipes = NumSavedPipes
                ReDim SavedSelectPipeArray(NumSavedSelectedPipes)
                ReDim SavedSelectPipeTagArray(NumSavedSelectedPipes)
                For PListIndex = 1 To NumSavedSelectedPipes
                    SavedSelectPipeArray(PListIndex) = SavedPipesNumber(PListIndex)
                    ' Tags are taken from the objects as they are now, so the next restore
                    ' compares against current numbers.
                    SavedSelectPipeTagArray(PListIndex) = PipeObj(SavedPipesNumber(PListIndex)).Number
                Next PListIndex
                NumSavedSelectedJunctions = NumSavedJunctions
                ReDim SavedSelectJctArray(NumSavedSelectedJunctions)
                ReDim SavedSelectJctTagArray(NumSavedSelectedJunctions)
                For JListIndex = 1 To NumSavedSelectedJunctions
                    SavedSelectJctArray(JListIndex) = SavedJuncNumber(JListIndex)
                    SavedSelectJctTagArray(JListIndex) = JctObj(SavedJuncNumber(JListIndex)).Number
                Next JListIndex
            Else
                NumSavedSelectedPipes = 0
                NumSavedSelectedJunctions = 0
                NumSavedSelectedAnnotations = 0
            End If
        Else
            ' Without a swap, restoring uses up the saved selection and leaves nothing saved.
            NumSavedSelectedPipes = 0
            NumSavedSelectedJunctions = 0
            NumSavedSelectedAnnotations = 0
        End If

        ' The diagram selection is cleared and rebuilt from the arrays so it matches the Selected
        ' flags. Junctions are added through their Image object, pipes through GoPipe.
        FORMWorkspace.DiagramWS.Selection.Clear()
        For PListIndex = 1 To NumberSelectedPipes
            PipeObj(SelectPipeArray(PListIndex)).Selected = True

            FORMWorkspace.DiagramWS.Selection.Add(PipeObj(SelectPipeArray(PListIndex)).GoPipe)

        Next PListIndex
        For JListIndex = 1 To NumberSelectedJunctions
            JctObj(SelectJctArray(JListIndex)).Selected = True
            'changed 3/12/1999 from JctObj(SelectJctArray(JListIndex)).GoJunction to JctObj(SelectJctArray(JListIndex)).GoJunction.Image
            FORMWorkspace.DiagramWS.Selection.Add(JctObj(SelectJctArray(JListIndex)).GoJunction.Image)
        Next JListIndex
        FORMWorkspace.UpdateSelectionCount()

    End Sub

    Private Sub SaveSelectedItems()
        Try
            ' An empty current selection leaves the previous saved set untouched rather than
            ' clearing it.
            If NumberSelectedPipes + NumberSelectedJunctions + NumberSelectedAnnotations = 0 Then Exit Sub
            Dim JctTagIndex As Integer
            Dim PipeIndex, PipeTagIndex As Integer
            Dim JctIndex As Integer
            Dim AnnotIndex, AnnotTagIndex As Integer
            Dim PListIndex, JListIndex, AListIndex As Integer

            NumSavedSelectedPipes = 0
            ReDim SavedSelectPipeArray(NumberSelectedPipes)
            ReDim SavedSelectPipeTagArray(NumberSelectedPipes)
            For PListIndex = 1 To NumberSelectedPipes
                ' Out-of-range indexes are skipped, so the saved count can be smaller than the
                ' arrays were sized for.
                If SelectPipeArray(PListIndex) > 0 And SelectPipeArray(PListIndex) <= MaxPipeIndex Then
                    NumSavedSelectedPipes += 1
                    SavedSelectPipeArray(NumSavedSelectedPipes) = SelectPipeArray(PListIndex)
                    SavedSelectPipeTagArray(NumSavedSelectedPipes) = PipeObj(SelectPipeArray(PListIndex)).Number
                End If
            Next PListIndex

            NumSavedSelectedJunctions = 0
            ReDim SavedSelectJctArray(NumberSelectedJunctions)
            ReDim SavedSelectJctTagArray(NumberSelectedJunctions)
            For JListIndex = 1 To NumberSelectedJunctions
                If SelectJctArray(JListIndex) > 0 And SelectJctArray(JListIndex) <= MaxJctIndex Then
                    NumSavedSelectedJunctions += 1
                    SavedSelectJctArray(NumSavedSelectedJunctions) = SelectJctArray(JListIndex)
                    SavedSelectJctTagArray(NumSavedSelectedJunctions) = JctObj(SelectJctArray(JListIndex)).Number
                End If
            Next JListIndex
        Catch EX As Exception

        End Try


    End Sub

    'this function shows link pipes in color
    Public Sub ShowLinkPipesInColor(ByRef ModeFlag As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim PipeIndex As Integer
        Dim PipeTagIndex As Integer
        Dim PIndex As Integer
        Dim NextColor As System.Drawing.Color
        Dim NumLinkPipes, NumberLinkPipes As Integer

        ' Asking for the mode already in effect does nothing and skips the repaint.
        If WorkspacePipeLinkColorMode = ModeFlag Then Exit Sub

        If ModeFlag = 0 Then
            WorkspacePipeLinkColorMode = 0
            'this function uses the color property for the
            'specified pipe as the color of the control pipe
            For PIndex = 1 To MaxPipeIndex
                With PipeObj(PIndex)
                    .WkspLinkPipeColor = Color.Empty
                End With
            Next PIndex
        Else
            WorkspacePipeLinkColorMode = 1
            NumLinkPipes = 0
            For PIndex = 1 To MaxPipeIndex
                With PipeObj(PIndex)
                    ' Pipes with negative LinkData each get a colour of their own. Pipes with
                    ' positive LinkData copy the colour of the pipe whose tag is LinkData. Pipes
                    ' with zero get none.
                    If .LinkData < 0 Then NumLinkPipes = NumLinkPipes + 1
                End With
            Next PIndex
            ' With six or fewer link pipes GetNextColor is passed 0, otherwise the real count. For
            ' example 4 link pipes pass 0 and 9 pass 9.
            If NumLinkPipes <= 6 Then NumberLinkPipes = 0 Else NumberLinkPipes = NumLinkPipes
            NextColor = Color.Black
            For PIndex = 1 To MaxPipeIndex
                With PipeObj(PIndex)
                    If .LinkData < 0 Then
                        NextColor = GetNextColor(NextColor, NumberLinkPipes)
                        ' A colour equal to the default pipe colour or the workspace colour is
                        ' stepped past. After stepping past the workspace colour, the pipe-colour
                        ' test is repeated, because the new colour may now match it.
                        If NextColor = COMPDATA.WorkspacePref.PipeColor Then
                            NextColor = GetNextColor(NextColor, NumberLinkPipes)
                        End If
                        If NextColor = GetWorkspaceColor() Then
                            NextColor = GetNextColor(NextColor, NumberLinkPipes)

                            If NextColor = COMPDATA.WorkspacePref.PipeColor Then
                                NextColor = GetNextColor(NextColor, NumberLinkPipes)
                            End If
                        End If
                        .WkspLinkPipeColor = NextColor
                    End If
                End With
            Next PIndex

            ' This pass runs only after every negative-LinkData pipe has its colour, so each
            ' copied colour is already final.
            For PIndex = 1 To MaxPipeIndex
                With PipeObj(PIndex)
                    If .LinkData >= 0 Then .WkspLinkPipeColor = Color.Empty
                    If .LinkData > 0 Then
                        PipeTagIndex = .LinkData
                        If PipeTagIndex > 0 Then
                            PipeIndex = PipeIndexFromTag(PipeTagIndex)
                            If PipeIndex > 0 Then .WkspLinkPipeColor = PipeObj(PipeIndex).WkspLinkPipeColor
                        End If
                    End If
                End With
            Next PIndex
        End If
        FORMWorkspace.DiagramWS.Invalidate()
        Exit Sub
    End Sub

    'returns the active slurry mode
    Public Function SlurryMode() As slurrymodeEnum
        '7.0f slurry props
        Return slurrymodeEnum.slurrymodeNone
    End Function
    Public Sub TestColors()
        Dim c As Integer
        Dim r As Single
        Dim g As Single
        Dim b As Single
        Dim n As Integer
        Dim m As Single
        n = 100
        m = 100.0
        Dim p As Integer
        Dim q As Integer
        Dim dd As Single
        Dim delta As Single
        Dim jj As Integer
        Dim cmult As Single
        dd = 100.0
        delta = 5000.0
        cmult = 200.0
        jj = -1
    End Sub
    Public Sub ZoomVisualReport(ByRef OldSize As Integer, ByRef NewSize As Integer)
        Dim VFrom As VisualForm = FORMVisual
        ' NewSize is a percentage, so 150 gives a Zoom of 1.5.
        VFrom.Zoom = NewSize / 100.0
        Dim scale As Single
        scale = NewSize / OldSize
        If VFrom.ContentExists Then
            Call ChangeVisualReportLabelVisibility(False)
            Call LocateOtherVRText()
        End If
        VFrom = Nothing
    End Sub
    Public Sub UpdateWorkspaceZoomMenu()
    End Sub
    Public Sub UpdateVisualReportZoomMenu()
    End Sub

    'this procedure adjusts a pipe that is already on the diagram such that its endpoint lies directly
    'on the edge of the junction.
    Public Sub AdjustSinglePipe(ByRef PipeIndex As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim JctIndex As Integer
        Dim JctTag As Integer
        Dim JctX1, JctY1, JctX2, JctY2 As Single
        Dim JctSize As Integer
        Dim JctFullSize As Integer
        Dim OldX, OldY As Single
        Dim RubberbandX1, RubberbandY1 As Single

        With WorkspacePref
            ' With AutoAdjust off no pipe is ever moved by this routine.
            If Not .AutoAdjust Then Exit Sub 'na5
        End With

        With PipeObj(PipeIndex)
            If .Locked Then Exit Sub   'locked pipes do not snap

            'check to see if pipe has an upstream junction
            If .UpstreamJctLabel > 0 Then
                ' The stored label is a junction tag and is turned into a JctObj index before use.
                JctIndex = JctIndexFromTag(.UpstreamJctLabel)
                ' The box is 32 pixels square, with CenterX and CenterY as its top-left corner,
                ' and the end snaps to its middle. For example CenterX 100 and CenterY 200 give a
                ' box of 100..132 by 200..232, and the pipe end moves to (116, 216).
                JctFullSize = 32 'pixels
                With JctObj(JctIndex)
                    JctX1 = .CenterX
                    JctY1 = .CenterY
                    JctX2 = JctX1 + JctFullSize
                    JctY2 = JctY1 + JctFullSize
                End With
                'see if the start of the pipe lies on the junction
                If .Xwksp(1) >= JctX1 And .Xwksp(1) <= JctX2 And _
                    .Ywksp(1) >= JctY1 And .Ywksp(1) <= JctY2 Then
                    'this pipe needs to be adjusted
                    RubberbandX1 = .Xwksp(1)
                    RubberbandY1 = .Ywksp(1)
                    .Xwksp(1) = JctX1 + JctFullSize / 2.0
                    .Ywksp(1) = JctY1 + JctFullSize / 2.0
                    'if this junction is an orthogonal junction then adjust the end of
                    'the pipe that is attached to it also
                    If COMPDATA.WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal Then
                        ' Moving the end can break the right angle of its first segment. The
                        ' neighbouring vertex that shared the old X, or failing that the old Y,
                        ' follows the end so that segment stays straight. X is tested first, and
                        ' only one coordinate is corrected.
                        If .IsPipeOrthogonal() = False Then
                            'restore adjacent end of pipe back
                            If .Xwksp(2) = RubberbandX1 Then
                                .Xwksp(2) = .Xwksp(1)
                            ElseIf .Ywksp(2) = RubberbandY1 Then
                                .Ywksp(2) = .Ywksp(1)
                            End If
                        End If
                    End If
                    .UpdateLabel(True)
                End If
            End If

            'check to see if pipe has a downstream junction
            If .DownstreamJctLabel > 0 Then
                JctIndex = JctIndexFromTag(.DownstreamJctLabel)
                JctFullSize = 32 'pixels
                With JctObj(JctIndex)
                    JctX1 = .CenterX
                    JctY1 = .CenterY
                    JctX2 = JctX1 + JctFullSize
                    JctY2 = JctY1 + JctFullSize
                End With
                'see if the end of the pipe lies on the junction
                If PipeObj(PipeIndex).PointEnd.X >= JctX1 And PipeObj(PipeIndex).PointEnd.X <= JctX2 And _
                    PipeObj(PipeIndex).PointEnd.Y >= JctY1 And PipeObj(PipeIndex).PointEnd.Y <= JctY2 Then
                    'this pipe needs to be adjusted
                    RubberbandX1 = .Xwksp(.NumVerticies)
                    RubberbandY1 = .Ywksp(.NumVerticies)
                    .Xwksp(.NumVerticies) = JctX1 + JctFullSize / 2.0
                    .Ywksp(.NumVerticies) = JctY1 + JctFullSize / 2.0
                    'if this junction is an orthogonal junction then adjust the end of
                    'the pipe that is attached to it also
                    If COMPDATA.WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal Then
                        If .IsPipeOrthogonal() = False Then
                            'restore adjacent end of pipe back
                            If .Xwksp(.NumVerticies - 1) = RubberbandX1 Then
                                .Xwksp(.NumVerticies - 1) = .Xwksp(.NumVerticies)
                            ElseIf .Ywksp(.NumVerticies - 1) = RubberbandY1 Then
                                .Ywksp(.NumVerticies - 1) = .Ywksp(.NumVerticies)
                            End If
                        End If
                    End If
                    .UpdateLabel(True)
                End If
            End If
        End With
        Exit Sub
    End Sub

    'added 06/30/2010 for base shift
    Public Function doMove(ByVal v As RENVEVIADiagram, ByVal o As GoObject, ByVal p As PointF)
        ' A moved pipe is also snapped to the grid; other objects are only moved.
        If TypeOf o Is AFTDiagramPipe Then
            o.DoMove(v, o.Location, p)
            'self is not the object on diagram that i am trying to move but the object below turns things dirty
            CType(o, AFTDiagramPipe).RENVEVIASnapToGrid(v)
        Else
            o.DoMove(v, o.Location, p)
        End If
    End Function

    Public Class RENVEVIABounds 'used for storing boundary size information for pipes
        Public Width As Single
        Public Height As Single
        Public CenterX As Single
        Public CenterY As Single
        Public Sub New(Optional ByVal InWidth As Single = 0, Optional ByVal InHeight As Single = 0, _
            Optional ByVal InCenterX As Single = 0, Optional ByVal InCenterY As Single = 0)

        End Sub

    End Class

End Module
