' Sets up a junction's type-specific behaviour and its list of connected pipes, and records its
' cost databases and event messages. Each junction holds one shared object per junction type. A
' numeric type code chooses which of those objects serves as the current internal type, and the
' methods here dispatch calls to it. The pipe list is kept in mvarPipeNumber and mvarPipeIndex,
' which SetInteralToJctType sizes, AddPipe and ReversePipeTag change, and mvarNumberOfPipes
' counts. When EXE_Mode is set, most methods continue past runtime errors, and Option Compare Text
' makes their string comparisons case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports Microsoft.VisualBasic.Compatibility
Imports System.Linq

Partial Class CJctCommon

    ''' <summary>
    ''' Returns -1 when LocalJctType maps to a known type object and 0 otherwise. It points
    ''' mvarInternalType at the matching object, or leaves it Nothing for an unknown code.
    ''' </summary>
    Public Function SetInteralToJctType(ByRef LocalJctType As Integer, ByRef InitJctType As Boolean) As Integer

        If EXE_Mode Then On Error Resume Next
        Dim tempString As String
        Dim tempInteger As Integer
        Dim ReturnValue As Integer

        ' -1 is also the value of True, so the bitwise And below treats a recognised code as true.
        ReturnValue = -1
        mvarInternalType = Nothing
        ' Several codes have no case, for example 10, 11 and 13, so they fall to Case Else.
        Select Case LocalJctType
            Case 5
                mvarInternalType = mvarAreaChange
            Case 1
                mvarInternalType = mvarBranch
            Case 9
                mvarInternalType = mvarControlValve
            Case 6
                mvarInternalType = mvarElbow
            Case 3
                mvarInternalType = mvarFlowKnown
            Case 20
                mvarInternalType = mvarGenComp
            Case 15
                mvarInternalType = mvarHeatExch
            Case 12
                mvarInternalType = mvarOrifice
            Case 4
                mvarInternalType = mvarPressureKnown
            Case 17
                mvarInternalType = mvarPump
            Case 2
                mvarInternalType = mvarTank
            Case 16
                mvarInternalType = mvarSpray
            Case 7
                mvarInternalType = mvarTeeWye
            Case 27
                mvarInternalType = mvarThreeWayValve
            Case 8
                mvarInternalType = mvarValve

            Case Else
                ReturnValue = 0
        End Select
        ' Both operands become integers, so the test is True only when InitJctType is True (-1)
        ' and the code was recognised (-1). For example, code 99 gives -1 And 0 = 0, and nothing
        ' is reinitialised.
        If InitJctType And ReturnValue Then 'InitJctType forces reinitialization for delete, etc
            JctType = LocalJctType
            ' The type object reports its pipe capacity through mvarMaxNumPipes, which the pipe
            ' arrays are sized from next.
            mvarInternalType.InitializeJctType(tempString, mvarMaxNumPipes, tempInteger)
            JctDataVersion = mvarInternalType.JctTypeVerNum
            ' Reinitialising discards every pipe connection, so AddPipe starts from an empty list
            ' with slots 1 to mvarMaxNumPipes.
            ReDim mvarPipeNumber(mvarMaxNumPipes)
            ReDim mvarPipeIndex(mvarMaxNumPipes)
            mvarNumberOfPipes = 0
            ' Code 17 selects the pump object, which takes the pump design factor in place of the
            ' junction default set at construction.
            If LocalJctType = 17 Then
                DesignFactor = COMPDATA.ParameterData.DesignFactorPump
            End If
        End If
        SetInteralToJctType = ReturnValue

    End Function

    ''' <summary>
    ''' Gives every known type object the same list of default codes, in ascending code order.
    ''' </summary>
    Public Sub SetMDDefaults()
        ' Slots 1 to 5 hold type codes 2, 9, 5, 16 and 6, which the Select in SetInteralToJctType
        ' maps to tank, control valve, area change, spray and elbow. Slot 0 is unused.
        Dim default_jcttype(6) As Integer
        Dim max_defaults As Integer
        Dim KnownIndex As Integer
        Dim JctTypeNum As Integer

        If EXE_Mode Then On Error Resume Next
        max_defaults = 5
        default_jcttype(1) = 2
        default_jcttype(2) = 9
        default_jcttype(3) = 5
        default_jcttype(4) = 16
        default_jcttype(5) = 6
        KnownIndex = 0
        ' Codes from 1 to 29 without a case are skipped. KnownIndex is passed to each call, so any
        ' change one type makes to it is seen by the next.
        For JctTypeNum = 1 To 29
            Select Case JctTypeNum
                Case 5
                    mvarAreaChange.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 1
                    mvarBranch.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 9
                    mvarControlValve.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 6
                    mvarElbow.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 3
                    mvarFlowKnown.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 20
                    mvarGenComp.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 15
                    mvarHeatExch.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 12
                    mvarOrifice.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 4
                    mvarPressureKnown.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 17
                    mvarPump.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 2
                    mvarTank.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 16
                    mvarSpray.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 7
                    mvarTeeWye.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 27
                    mvarThreeWayValve.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
                Case 8
                    mvarValve.SetMDDefaults(default_jcttype, max_defaults, KnownIndex)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Forwards a parameter selection to the type object for LocalJctType, whether or not that type
    ''' is the current one. Codes with no case are ignored.
    ''' </summary>
    Public Sub SetMDParam(ByRef LocalJctType As Integer, ByRef Param As Integer, ByRef Selected As Boolean, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0)

        If EXE_Mode Then On Error Resume Next

        Select Case LocalJctType
            Case 5
                mvarAreaChange.SetJctTypeMDParam(Param, Selected)
            Case 1
                mvarBranch.SetJctTypeMDParam(Param, Selected)
            Case 9
                mvarControlValve.SetJctTypeMDParam(Param, Selected)
            Case 6
                mvarElbow.SetJctTypeMDParam(Param, Selected)
            Case 3
                mvarFlowKnown.SetJctTypeMDParam(Param, Selected)
            Case 20
                mvarGenComp.SetJctTypeMDParam(Param, Selected)
            Case 15
                mvarHeatExch.SetJctTypeMDParam(Param, Selected)
            Case 12
                mvarOrifice.SetJctTypeMDParam(Param, Selected)
            Case 4
                mvarPressureKnown.SetJctTypeMDParam(Param, Selected)
            Case 17
                mvarPump.SetJctTypeMDParam(Param, Selected)
            Case 2
                mvarTank.SetJctTypeMDParam(Param, Selected)
            Case 16
                mvarSpray.SetJctTypeMDParam(Param, Selected)
            Case 7
                mvarTeeWye.SetJctTypeMDParam(Param, Selected)
            Case 27
                mvarThreeWayValve.SetJctTypeMDParam(Param, Selected)
            Case 8
                mvarValve.SetJctTypeMDParam(Param, Selected)
        End Select


    End Sub

    ''' <summary>
    ''' Relies on mvarInternalType having been set by SetInteralToJctType. When it is Nothing, the
    ''' call can only be skipped under EXE_Mode error handling.
    ''' </summary>
    Public Sub UpdateRawDataRefs()

        If EXE_Mode Then On Error Resume Next

        mvarInternalType.UpdateRawDataRefs(RawDataFileName, Number)

    End Sub

    ''' <summary>
    ''' Flips the sign of a connected pipe's tag and returns True, or returns False when the pipe is
    ''' not connected here. The tag's sign marks which way the pipe is connected.
    ''' </summary>
    Public Function ReversePipeTag(ByRef PipeTag As Integer) As Boolean

        If EXE_Mode Then On Error Resume Next
        Dim CheckPipePosition As Integer
        Dim I As Integer

        ReversePipeTag = False
        ' A position of 0 means the tag is not in mvarPipeNumber.
        CheckPipePosition = PipeConnectedAt(PipeTag)
        If CheckPipePosition = 0 Then Exit Function
        mvarPipeNumber(CheckPipePosition) = -mvarPipeNumber(CheckPipePosition)
        ReversePipeTag = True
        ' On a two-pipe junction the positive tag is kept in slot 1. For example, [-3, 5] after a
        ' reversal becomes [5, -3], and the pipe indexes are swapped with them.
        If mvarNumberOfPipes = 2 Then
            If mvarPipeNumber(1) < 0 And mvarPipeNumber(2) > 0 Then
                Call SwapIntegers(mvarPipeNumber(1), mvarPipeNumber(2))
                Call SwapIntegers(mvarPipeIndex(1), mvarPipeIndex(2))
            End If
        End If
        ' Reruns the definition check after the change. Its result is not used here.
        I = IsJctDefined(False, True)

    End Function

    ''' <summary>
    ''' Connects a pipe tag to the junction and returns a status. 1 means the pipe is already
    ''' connected or the junction is full, and 2 means a two-pipe junction already has a pipe with
    ''' the same sign. Otherwise the result is whatever UpdateJctTag reports, or 0 when no tag
    ''' update runs.
    ''' </summary>
    Public Function AddPipe(ByRef PipeTag As Integer, ByRef UpdatePipeTags As Integer, Optional ByRef ForcePipeAdd As Boolean = False) As Integer

        If EXE_Mode Then On Error Resume Next
        Dim I As Integer
        Dim NewPipePosition As Integer
        Dim PipeLimit As Integer
        Dim ReturnMsg As Integer
        Dim tempPipeIndex As Integer
        Dim tempReturnMsg As Integer
        Dim tempUID1 As Integer
        Dim tempUID2 As Integer

        AddPipe = False
        tempReturnMsg = 0
        ' The forced path appends or clears the tag list without duplicate checks, ordering, pipe
        ' indexes or tag updates.
        If ForcePipeAdd Then
            ' A tag of 0 empties the list.
            If PipeTag = 0 Then
                mvarNumberOfPipes = 0
                ReDim mvarPipeNumber(0)
            Else
                mvarNumberOfPipes = mvarNumberOfPipes + 1
                ReDim Preserve mvarPipeNumber(mvarNumberOfPipes)
                mvarPipeNumber(mvarNumberOfPipes) = PipeTag
            End If
            Exit Function
        End If
        ' Tee/wye (7) and three-way valve (27) use fixed slots that can hold 0, so all three slots
        ' are searched rather than only the first mvarNumberOfPipes.
        If JctType = 7 Or JctType = 27 Then
            PipeLimit = 3
        Else
            PipeLimit = mvarNumberOfPipes
        End If
        ' Duplicates are matched on absolute value, so a pipe already connected with the opposite
        ' sign still counts as present.
        For I = 1 To PipeLimit
            If System.Math.Abs(mvarPipeNumber(I)) = System.Math.Abs(PipeTag) Then
                AddPipe = 1
                If UpdatePipeTags Then
                    tempPipeIndex = PipeIndexFromTag(PipeTag)
                    If tempPipeIndex > 0 Then
                        With PipeObj(tempPipeIndex)
                            tempUID1 = System.Math.Sign(PipeTag)
                            tempUID2 = JctIndex
                            tempReturnMsg = .UpdateJctTag(tempUID1, mvarNumber, tempUID2, False)
                            ' Copied back so that any change UpdateJctTag makes through its
                            ' argument reaches JctIndex.
                            JctIndex = tempUID2
                            AddPipe = tempReturnMsg
                        End With
                    End If
                End If
                Exit Function
            End If
        Next
        ' This check also guarantees room for the shift into slot I + 1 below, because the arrays
        ' have mvarMaxNumPipes + 1 elements.
        If mvarNumberOfPipes = mvarMaxNumPipes Then
            AddPipe = 1
            Exit Function
        End If
        ' A two-pipe junction needs one positive and one negative tag. A second pipe with the same
        ' sign is refused.
        If mvarMaxNumPipes = 2 And mvarNumberOfPipes = 1 Then
            If System.Math.Sign(mvarPipeNumber(1)) = System.Math.Sign(PipeTag) Then
                AddPipe = 2  'Notice different from above
                Exit Function
            End If
        End If
        ' Fixed-slot types take the first empty slot, so each pipe keeps its position.
        If JctType = 7 Or JctType = 27 Then
            For I = 1 To mvarMaxNumPipes
                If mvarPipeNumber(I) = 0 Then
                    mvarPipeNumber(I) = PipeTag
                    mvarPipeIndex(I) = PipeIndexFromTag(PipeTag)
                    mvarNumberOfPipes = mvarNumberOfPipes + 1
                    AddPipe = True
                    Exit For
                End If
            Next
        Else
            ' Insertion sort by absolute tag. For example, with [2, 7] and tag 5, 7 moves to slot
            ' 3, the loop stops at 2, and 5 goes into slot 2, giving [2, 5, 7].
            NewPipePosition = 1
            ' When no smaller tag exists, every entry shifts up and the new pipe lands in slot 1.
            For I = mvarNumberOfPipes To 1 Step -1
                If System.Math.Abs(mvarPipeNumber(I)) > System.Math.Abs(PipeTag) Then
                    mvarPipeNumber(I + 1) = mvarPipeNumber(I)
                    mvarPipeIndex(I + 1) = mvarPipeIndex(I)
                    If mvarInternalType.JctHasPipeValues Then mvarInternalType.ShiftPipeValues(I, I + 1)
                ElseIf System.Math.Abs(mvarPipeNumber(I)) < System.Math.Abs(PipeTag) Then
                    NewPipePosition = I + 1
                    Exit For
                End If
            Next
            mvarPipeNumber(NewPipePosition) = PipeTag
            mvarPipeIndex(NewPipePosition) = PipeIndexFromTag(PipeTag)
            ' Source 0 tells the type object to set up values for the new slot after the existing
            ' values have moved up.
            If mvarInternalType.JctHasPipeValues Then mvarInternalType.ShiftPipeValues(0, NewPipePosition)
            mvarNumberOfPipes = mvarNumberOfPipes + 1
            ' This applies the same positive-first order as ReversePipeTag. Two tags with the same
            ' sign are only logged, not rejected.
            If mvarMaxNumPipes = 2 And mvarNumberOfPipes = 2 Then
                If mvarPipeNumber(1) < 0 And mvarPipeNumber(2) > 0 Then
                    Call SwapIntegers(mvarPipeNumber(1), mvarPipeNumber(2))
                    Call SwapIntegers(mvarPipeIndex(1), mvarPipeIndex(2))
                ElseIf System.Math.Sign(mvarPipeNumber(1)) = System.Math.Sign(mvarPipeNumber(2)) Then
                    WriteLog()
                End If
            End If
            AddPipe = True
        End If
        ' As an Integer, True here is -1, so any insertion with UpdatePipeTags set asks the pipe
        ' to record this junction.
        If AddPipe And UpdatePipeTags Then
            tempPipeIndex = PipeIndexFromTag(PipeTag)
            If tempPipeIndex > 0 Then
                With PipeObj(tempPipeIndex)
                    tempUID1 = System.Math.Sign(PipeTag)
                    tempUID2 = JctIndex
                    tempReturnMsg = .UpdateJctTag(tempUID1, mvarNumber, tempUID2, False)
                    JctIndex = tempUID2
                End With
            End If
        End If
        ' This overwrites the True set during insertion, so a successful insertion without a tag
        ' update returns 0.
        ReturnMsg = tempReturnMsg
        AddPipe = ReturnMsg

    End Function

    ''' <summary>
    ''' Appends the text at the next index of mvarErrorArray, which is grown by one. Index 0 is
    ''' never filled.
    ''' </summary>
    Public Function AddStringToErrorArray(ByRef NewErrorString As Object) As String

        mvarNumErrorArray = mvarNumErrorArray + 1
        ReDim Preserve mvarErrorArray(mvarNumErrorArray)
        mvarErrorArray(mvarNumErrorArray) = CStr(NewErrorString)

    End Function

    ''' <summary>
    ''' Adds a message to both the junction's list and the global time-ordered lists, together with
    ''' the junction number and the time. A cap of -1 means no limit.
    ''' </summary>
    Public Sub AddTransientMessage(ByRef NewMessage As String, ByRef CurrentTime As Single)

        ' all changes relating to a capping the messages per junction is purely global

        If Len(NewMessage) = 0 Then Exit Sub

        ' With a cap of 3, messages 1 to 3 are stored, the 4th call stores the overflow notice
        ' instead, and from then on the count exceeds the cap and neither branch runs.
        If NumTransientMessages < COMPDATA.OutputData.MaxMesagesPerJct Or COMPDATA.OutputData.MaxMesagesPerJct = -1 Then
            NumTransientMessages = NumTransientMessages + 1
            ReDim Preserve mvarTransientMessages(NumTransientMessages)
            ReDim Preserve mvarTransientMessageTime(NumTransientMessages)
            mvarTransientMessages(NumTransientMessages) = NewMessage
            mvarTransientMessageTime(NumTransientMessages) = CurrentTime
            NumEventMessagesAllJcts = NumEventMessagesAllJcts + 1
            ReDim Preserve EventMessagesByTime(NumEventMessagesAllJcts)
            ReDim Preserve EventJctNumberByTime(NumEventMessagesAllJcts)
            ReDim Preserve EventMessagesActualTime(NumEventMessagesAllJcts)
            EventMessagesByTime(NumEventMessagesAllJcts) = NewMessage
            EventJctNumberByTime(NumEventMessagesAllJcts) = Number
            EventMessagesActualTime(NumEventMessagesAllJcts) = CurrentTime


            'store message that is the last allowed for this jct #3
        ElseIf NumTransientMessages = COMPDATA.OutputData.MaxMesagesPerJct Then

            ' The notice takes the slot after the cap, so the junction list holds at most cap + 1
            ' entries.
            NumTransientMessages = NumTransientMessages + 1
            ReDim Preserve mvarTransientMessages(NumTransientMessages)
            ReDim Preserve mvarTransientMessageTime(NumTransientMessages)


            ' The placeholders in the notice are filled with the junction type text, the number
            ' and name, and the time.
            mvarTransientMessages(NumTransientMessages) = LanguageObj.GetLangString(LangGroupEnum.langgroupEVENT_MESSAGES, "xxxx Junction yyyy  - messages have exceeded maximum - additional messages will not be shown at/after Time: zzzz seconds", COMPDATA.JunctionTypeText(JctType), Me.NumberAndName(False, 1, True), ToSTR(CurrentTime), "")
            mvarTransientMessageTime(NumTransientMessages) = CurrentTime
            NumEventMessagesAllJcts = NumEventMessagesAllJcts + 1
            ReDim Preserve EventMessagesByTime(NumEventMessagesAllJcts)
            ReDim Preserve EventJctNumberByTime(NumEventMessagesAllJcts)
            ReDim Preserve EventMessagesActualTime(NumEventMessagesAllJcts)
            EventMessagesByTime(NumEventMessagesAllJcts) = LanguageObj.GetLangString(LangGroupEnum.langgroupEVENT_MESSAGES, "xxxx Junction yyyy  - messages have exceeded maximum - additional messages will not be shown at/after Time: zzzz seconds", COMPDATA.JunctionTypeText(JctType), Me.NumberAndName(False, 1, True), ToSTR(CurrentTime), "")
            EventJctNumberByTime(NumEventMessagesAllJcts) = Number
            EventMessagesActualTime(NumEventMessagesAllJcts) = CurrentTime

        End If

    End Sub
    ''' <summary>
    ''' Gives each field its starting value. It runs once from New, after the arrays it does not
    ''' size have been created there.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        If EXE_Mode Then On Error Resume Next

        JctType = 0
        JctDataAppNum = GetAppNumber("")
        JctDataVersion = -1
        mvarJctIndex = 0
        ThisIsATempObj = False
        mvarNumberOfPipes = 0
        mvarImageSize = -1
        IconIndex = -1
        Defined = False
        SecondElevationUsed = 0
        ' The default elevation is used only when its units are recognised and the parameter data
        ' marks it as specified. Otherwise the elevation is 0 with units "None".
        If UnitsExist(COMPDATA.ParameterData.DefaultElevationUnits) And COMPDATA.ParameterData.ElevationSpecified = 1 Then
            Elevation = COMPDATA.ParameterData.DefaultElevation
            ElevationOut = COMPDATA.ParameterData.DefaultElevation
            ElevationUnits = COMPDATA.ParameterData.DefaultElevationUnits
        Else
            Elevation = 0
            ElevationOut = 0
            ElevationUnits = "None"
        End If
        ' ElevationOut ends at 0 whichever branch ran above.
        ElevationOut = 0
        ActualXYZUnits = "None"
        Locked = False
        DesignFactor = COMPDATA.ParameterData.DesignFactorJct
        InitialPressureUnits = "None"
        InitialTemperatureUnits = "None"
        NumInitialConcentrations = 0
        CurveRefDensitySolver = 62.375
        CustomName = "None"
        IconRotation = -1
        RawDataFileName = "None"
        SystemCurveIsFixedFlow = False
        SystemCurvePipeIndexWithFlow = 0
        VRLabelX = -999999.0#
        VRLabelY = -999999.0#
        ModelStatus = optobjModelStatusEnum.optobjModelStatusDefined
        mvarSpecialCondition = -1
        JctClosedBy = ""
        WorkspaceID = 1
        ShowNameNum = COMPDATA.WorkspacePref.ShowNameNum
        ShowOnWorkspace = optobjShowJctOnWorkspaceEnum.optobjShowJctOnWorkspace
        ShowInModelData = -1
        ShowInOutput = -1
        SetShowOnVRDefault()
        mvarNotes = ""
        JctEqnNumber = 0  'zero denotes no equation number
        WSLabelDefaultLocation = True
        ' Every junction starts with the "%ALL%" cost database in its non-energy list.
        Call AddCostDB("%ALL%", False)
        mvarNumCostMults = 3
        mvarCostMultUnits = COMPDATA.ParameterData.PreferredUnits(22)
        ReDim mvarCostMultType(mvarNumCostMults)
        ReDim mvarCostMultValue(mvarNumCostMults)
        mvarCostMultType(1) = optobjCostTypeEnum.optobjCostTypeMaterial
        mvarCostMultType(2) = optobjCostTypeEnum.optobjCostTypeInstallation
        mvarCostMultType(3) = optobjCostTypeEnum.optobjCostTypeMaintenance
        ' Three multipliers are kept, for material, installation and maintenance. Each starts at
        ' its neutral value: 100 when the units are percent, otherwise 1.
        If mvarCostMultUnits = "Percent" Then
            mvarCostMultValue(1) = 100
            mvarCostMultValue(2) = 100
            mvarCostMultValue(3) = 100
        Else
            mvarCostMultValue(1) = 1
            mvarCostMultValue(2) = 1
            mvarCostMultValue(3) = 1
        End If
        mvarNumMaxCostGps = 0
        NumService = 2
        ServiceUnits = COMPDATA.ParameterData.PreferredUnits(35)
        ServiceStart = -9999
        ServiceEnd = -9999
        mvarNumCostTypeAmounts = 0
        mvarMaxNumConstParams = 0
        mvarNumCostItems = 0
        NumDesignAlerts = 0
        CostNeeded = False
        CostDataAvailable = False
        KbaseComponentType = -1
        IsKBaseJct = False
        FluidIndex = 1
        FluidGroup = 0
        FluidPipeIndex = 0

    End Sub
    ''' <summary>
    ''' Creates the diagram junction and the fixed-size result and event arrays, then runs the field
    ''' defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mGoJunction = New AFTDiagramJunction()
        WSLabelColor = System.Drawing.Color.Empty
        WSLabelFontItalic = -1
        WSLabelFontBold = -1
        WSLabelFontSize = -1
        WSLabelFontname = ""
        ' Each of these arrays has indexes 0 to 4.
        ReDim X1_Pressure(4)
        ReDim X2_Pressure(4)
        ReDim X3_Pressure(4)
        ReDim X1_Flow(4)
        ReDim X2_Flow(4)
        ReDim X3_Flow(4)
        ReDim mvarRepeatTransient(1)
        ReDim mvarEventParameter(1)
        ReDim mvarEventOperator(1)
        ReDim mvarEventValueSolver(1)
        ReDim mvarEventFirstLocation(1)
        ReDim mvarEventFirstObject(1)
        ReDim mvarEventSecondLocation(1)
        ReDim mvarEventSecondObject(1)
        ReDim mvarEventFirstObjectIndex(1)
        ReDim mvarEventSecondObjectIndex(1)
        ReDim mvarDataOrigin(101)
        ReDim mvarDataOriginDisplay(101)
        ' An exception thrown while setting defaults is logged, and construction still completes.
        Try
            Class_Initialize_Renamed()
        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a description to the cost or energy-cost database list unless it is already there.
    ''' Under Option Compare Text the match ignores case, so "%all%" and "%ALL%" count as the same.
    ''' </summary>
    Public Sub AddCostDB(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False)

        Dim DBi As Integer
        Dim DBIndex As Integer

        ' The two lists are separate, so the same description can appear once in each.
        If IsEnergyCost = False Then
            DBIndex = 0
            For DBi = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(DBi) = DBDesc Then
                    DBIndex = DBi
                    Exit For
                End If
            Next
            If DBIndex = 0 Then
                mvarNumCostDBsUsed = mvarNumCostDBsUsed + 1
                ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
                mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
            End If
        Else
            DBIndex = 0
            For DBi = 1 To mvarNumEnergyCostDBsUsed
                If mvarEnergyCostDBDesc(DBi) = DBDesc Then
                    DBIndex = DBi
                    Exit For
                End If
            Next
            If DBIndex = 0 Then
                mvarNumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed + 1
                ReDim Preserve mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
                mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed) = DBDesc
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns rho divided by the solver reference density. For example, a reference of 50 and a
    ''' rho of 40 give 0.8.
    ''' </summary>
    Public Function RefDensityRatio(ByVal rho As Single) As Single

        ' A zero or negative value on either side gives a ratio of 1, which avoids dividing by
        ' zero.
        If CurveRefDensitySolver <= 0 Or rho <= 0 Then
            RefDensityRatio = 1
        Else
            RefDensityRatio = rho / CurveRefDensitySolver
        End If

    End Function

End Class
