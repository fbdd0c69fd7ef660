' Exposes a control valve's per-event transient settings and constraint names, checks and applies
' parameter changes, and derives quantities from its open-percent table and full-open loss. The
' open-percent table (mvarOpenPctInfo) is shared state. AddOpenPct_FathomImpulse fills it with Cv
' in Y column 1 and area in Y column 2, GetOpenPctFromCV and GetAreaFromCV read it back by
' interpolation, GetFullOpenDP reads Cv or Kv at 100 percent from it, and RemoveNonCustomData uses
' its serialized length to locate later fields. GetFullOpenDP turns a loss coefficient, fluid
' density and flow into a pressure drop, using the first pipe attached to the parent junction.
' ReviewValveCondition latches failure or added-pressure status, and GetTransientTextData renders
' the transient tables as tab-indented text.
Option Compare Text

Partial Friend Class CJctControlValve

    '--------------------------------------------------------------------------------
    ' File Name:   CJuncControlValve.cls
    ' Description: Control Valve Class
    '--------------------------------------------------------------------------------

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            ' Index selects the event slot; GetTransientTextData reads these arrays at 0 and 1,
            ' one per event of a dual-event transient. Unlike ConstraintName, no range check is
            ' made here, so an index outside the array raises.
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Pipe number of the second location for a two-location event; it is printed as 'Event Second
    ''' Location: Pipe n' when the event parameter type is -2.
    ''' </summary>
    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Threshold used with the event operator; it is printed with EventValueUnits in the criteria
    ''' text for event parameters 0-7 and 11-30.
    ''' </summary>
    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer: CInt(True) is -1 and CInt(False) is 0, which is why
    ''' GetTransientTextData tests the raw array against -1 for the repeat flag.
    ''' </summary>
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = CBool(mvarRepeatTransient(Index))
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = CInt(Value)
        End Set
    End Property

    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            ' With EXE_Mode on, an error in the read below is skipped and the property returns its
            ' default instead of raising.
            If EXE_Mode Then On Error Resume Next

            ' Names are 1-based up to NumConstraints; 0, negatives and larger indexes return an
            ' empty string, e.g. Index 3 with 2 constraints gives "".
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    ''' <summary>
    ''' Checks one junction-specific parameter change, applies it to the valve when it is accepted,
    ''' and returns a ChangeObjErrorEnum code. A rejected change leaves the stored property as it
    ''' was, and an unknown parameter ID returns chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams( _
                           ByRef PrameterID As ChangeParamsEnum, _
                           ByRef ChangeCode As ChangeCodeEnum, _
                           ByRef NewSingleParam As Single, _
                           ByRef NewIntParam As Integer, _
                           ByRef NewStringParam As String) As ChangeObjErrorEnum
        If EXE_Mode Then On Error Resume Next

        Dim TestValue As Single
        Dim Test_Int_Value As Integer
        Dim TestPressure As Single
        '---------------------------------------------------------------------------------------
        ' Be sure to update the IsThisParameterUsed function if this function is changed
        '---------------------------------------------------------------------------------------

        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            ' Special-condition values 0, 1 and 2 are only checked here; this branch stores
            ' nothing on the valve.
            Case ChangeParamsEnum.prmPipeSpecialCond
                Test_Int_Value = NewIntParam
                Select Case Test_Int_Value
                    Case 0, 1, 2
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select
            Case ChangeParamsEnum.prmPipeOptLevel
                ' An OptimizeFlag of -1 makes the optimization level unchangeable, so any request
                ' is rejected as invalid.
                If Me.OptimizeFlag <> -1 Then
                    Test_Int_Value = Me.OptimizeFlag
                    ' ChangeIntegerValue combines NewIntParam with the current flag according to
                    ' ChangeCode; its outcome is read back from Test_Int_Value and the function
                    ' result on the next lines.
                    ChangeIntegerValue(ChangeCode, NewIntParam, Test_Int_Value, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case Test_Int_Value
                            ' Only 0, 2 and 3 are accepted; 1 or any other result is rejected and
                            ' OptimizeFlag is not touched.
                            Case 0, 2, 3
                                Me.OptimizeFlag = Test_Int_Value
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case ChangeParamsEnum.prmJctCtrlValveSetting
                TestValue = Me.ControlValue
                ChangeSingleValue(ChangeCode, NewSingleParam, TestValue, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' Any positive setting is accepted as it is.
                    If TestValue > 0 Then
                        Me.ControlValue = TestValue
                    Else
                        ' changing to negative values in special circumstances
                        If Me.ValveType = 0 Or Me.ValveType = 1 Then
                            ' A zero or negative setting is allowed only for valve types 0 and 1,
                            ' and only when the value converted from ControlUnits to psia is still
                            ' above zero, such as a negative gauge pressure that lies above
                            ' absolute zero.
                            TestPressure = UNITS.ConvertPressure(TestValue, Me.ControlUnits, "psia", -1)
                            If TestPressure > 0 Then
                                Me.ControlValue = TestValue
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If
            Case ChangeParamsEnum.prmJctCtrlValveFullOpenLoss
                Select Case Me.LossType
                    Case 0, 1, 7 ' CV_BY_FULLOPEN_LOSS, CV_BY_KL, CV_BY_TABLE
                        TestValue = Me.FullOpenLoss
                        ChangeSingleValue(ChangeCode, NewSingleParam, TestValue, ChangeJctSpecificParams)
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            ' The full-open loss must be strictly positive after the change; zero
                            ' or a negative value is rejected.
                            If TestValue > 0 Then
                                Me.FullOpenLoss = TestValue
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    Case Else
                        ' For any other LossType the request is reported as a conflict rather than
                        ' as an invalid value.
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End Select
            Case Else
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

    End Function

    ''' <summary>
    ''' Latches ValveFailed or ValveAddedPressure at most once. After either is set, later calls
    ''' change nothing, and ValveFailureTime keeps the time of that first event. CurrentTime
    ''' defaults to 0 when omitted.
    ''' </summary>
    Public Sub ReviewValveCondition(Optional ByRef CurrentTime As Single = 0)
        '---------------------------------------------------------------------------------------
        ' Checks valve to see if it should have failed, or produced a change in the model
        ' If it should have, it sets the failure or added pressure status
        ' To be called after transient conditions are all determined
        '---------------------------------------------------------------------------------------

        If (Me.ValveFailed) Or (Me.ValveAddedPressure) Then
            ' once failed or added pressure, remains failed or added
        Else
            ' A junction with a nonzero special condition is skipped, so neither flag can be set
            ' while that condition holds.
            If (JctObj(ParentJctIndex).SpecialCondition <> 0) Then
                ' Junction has a special condition, do not need to check the control valve
            Else
                ' Any junction state other than open counts as a valve failure.
                If JctObj(ParentJctIndex).GetJctState() <> jctstatusEnum.jctstatusOpen Then
                    Me.ValveFailed = True
                    Me.ValveFailureTime = CurrentTime
                ElseIf JctObj(ParentJctIndex).JControlValve.AlwaysControl And JctObj(ParentJctIndex).ModelStatus = 11 Then
                    Me.ValveAddedPressure = True
                    Me.ValveFailureTime = CurrentTime
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty body; calling it changes nothing.
    ''' </summary>
    Public Sub TransientUpdate()

    End Sub

    ''' <summary>
    ''' Builds a multi-line report of the valve's transient tables and returns an empty string when
    ''' none of transient data sets 0-2 has varying Y data. Sets 1 and 2 on their own only produce
    ''' the header line; the body is built only when set 0 varies.
    ''' </summary>
    Public Function GetTransientTextData() As String

        Dim ReturnString As String
        Dim PipeString As String
        Dim DataIndex As Integer
        Dim FinalDataIndex As Integer
        Dim y As Integer

        ReturnString = ""

        If Me.mvarTransientData(0).YDataVaries(1) Or Me.mvarTransientData(1).YDataVaries(1) _
                Or Me.mvarTransientData(2).YDataVaries(1) Then
            'Header
            ReturnString = JctObj(Me.ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"
        End If

        If Me.mvarTransientData(0).YDataVaries(1) Then
            If Me.TransientSpecialCondition = 1 Then
                ReturnString = ReturnString & vbNewLine & vbTab & _
                               "Transient Special Condition set - transient data will be ignored"
            End If

            If Me.PctDependentValues = 1 Then
                ReturnString = ReturnString & vbNewLine & vbTab & _
                               "Dependent values are a percent of steady-state values"
            End If

            ' FinalDataIndex stays 0 for time data (AbsoluteTime 0) and single events (1); the
            ' dual-event modes 2 and 3 raise it to 1, so the loop below also prints set 1.
            DataIndex = 0
            FinalDataIndex = 0
            Select Case Me.AbsoluteTime
                Case 0
                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                   "Time Data"
                Case 1
                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                   "Single Event Transient Data"
                Case 2
                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                   "First Event of Cyclic Dual Event Transient Data"
                    FinalDataIndex = 1
                Case 3
                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                   "First Event of Sequential Dual Event Transient Data"
                    FinalDataIndex = 1
            End Select

            ' Each pass prints one event's block. A data set whose Y data does not vary is skipped
            ' entirely, even in dual-event mode.
            For DataIndex = 0 To FinalDataIndex
                If Me.mvarTransientData(DataIndex).YDataVaries(1) Then

                    ' The second event gets a blank line and its own title before its event
                    ' details.
                    If DataIndex = 1 Then
                        ReturnString = ReturnString & vbNewLine
                        Select Case Me.AbsoluteTime
                            Case 2
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Second Event of Cyclic Dual Event Transient Data"
                            Case 3
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Second Event of Sequential Dual Event Transient Data"
                        End Select
                    End If

                    ' Event details appear only for the event-driven modes (AbsoluteTime 1-3);
                    ' plain time data goes straight to the table.
                    If Me.AbsoluteTime >= 1 Then
                        ReturnString = ReturnString & vbNewLine & vbTab & _
                            "Event Parameter: " & JUNCTION.GetEventText(Me.mvarEventParameter(DataIndex), False)

                        ' The parameter type picks the location wording: -1 is one pipe end, -2 is
                        ' two pipe ends, and 1-3 name a junction. Any other type prints no
                        ' location line.
                        Select Case PIPEMod.EventParameterType(Me.mvarEventParameter(DataIndex))
                            Case -1
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Event Location: Pipe " & ToSTR(Me.mvarEventFirstObject(DataIndex))
                                ' For the first location, a value of 1 prints inlet and anything
                                ' else prints outlet.
                                If Me.mvarEventFirstLocation(DataIndex) = 1 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                            Case -2
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Event First Location: Pipe " & ToSTR(Me.mvarEventFirstObject(DataIndex))
                                If Me.mvarEventFirstLocation(DataIndex) = 1 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Event Second Location: Pipe " & ToSTR(Me.mvarEventSecondObject(DataIndex))
                                ' For the second location the test is against 0: 0 prints inlet
                                ' and any other value prints outlet.
                                If Me.mvarEventSecondLocation(DataIndex) = 0 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                            Case 1, 2, 3
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Event Location: Junction " & ToSTR(Me.mvarEventFirstObject(DataIndex))
                        End Select

                        ReturnString = ReturnString & vbNewLine & vbTab & _
                            "Event Criteria: "

                        ' Parameters 0-7 and 11-30 print operator, value and units; 8 and 9 print
                        ' a valve-state phrase, and 10 prints it with the True flag. Any other
                        ' parameter leaves 'Event Criteria:' with nothing after it.
                        Select Case Me.mvarEventParameter(DataIndex)
                            Case 0 To 7, _
                                 11 To 30
                                ReturnString = ReturnString & _
                                               JUNCTION.GetOperatorText(Me.mvarEventOperator(DataIndex)) & _
                                               " " & _
                                               ToSTR(Me.mvarEventValue(DataIndex)) & _
                                               " " & _
                                               Me.mvarEventValueUnits(DataIndex)
                            Case 8, 9
                                ReturnString = ReturnString & _
                                               JUNCTION.GetValveStateText(Me.mvarEventOperator(DataIndex), False)
                            Case 10
                                ReturnString = ReturnString & _
                                               JUNCTION.GetValveStateText(Me.mvarEventOperator(DataIndex), True)
                        End Select
                    End If

                    ' Add initial data

                    Select Case Me.ValveType
                        ' Column headings depend on ValveType and ControlType. ControlType 0
                        ' selects head or volume wording and 1 selects pressure or mass wording;
                        ' any other ControlType adds no heading line.
                        Case 2
                            If ControlType = 0 Then
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                   "Time" & vbTab & "Vol. Flow Rate "
                            ElseIf ControlType = 1 Then
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                    "Time" & vbTab & "Mass Flow Rate "
                            End If
                        Case 0, 1
                            If Me.ValveType = 0 Then
                                PipeString = "Downstream"
                            Else
                                PipeString = "Upstream"
                            End If
                            ' Stagnation 0 selects total-head wording (EGL, stagnation pressure);
                            ' any other value selects static wording (HGL, static pressure).
                            If Me.Stagnation = 0 Then
                                If ControlType = 0 Then
                                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                       "Time" & vbTab & PipeString & " EGL "
                                ElseIf ControlType = 1 Then
                                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                        "Time" & vbTab & PipeString & " Stagnation Pressure "
                                End If
                            Else
                                If ControlType = 0 Then
                                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                       "Time" & vbTab & PipeString & " HGL "
                                ElseIf ControlType = 1 Then
                                    ReturnString = ReturnString & vbNewLine & vbTab & _
                                        "Time" & vbTab & PipeString & " Static Pressure "
                                End If
                            End If
                        Case 3
                            If ControlType = 0 Then
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                               "Time" & vbTab & "Head Loss "
                            ElseIf ControlType = 1 Then
                                ReturnString = ReturnString & vbNewLine & vbTab & _
                                    "Time" & vbTab & "Pressure Loss "
                            End If
                    End Select

                    ' PctDependentValues 0 labels the Y column in ControlUnits; any other value
                    ' labels it as a percent of the steady value.
                    If Me.PctDependentValues = 0 Then
                        ReturnString = ReturnString & AddParen(Me.ControlUnits, False)
                    Else
                        ReturnString = ReturnString & AddParen("Percent of Steady Value", False)
                    End If

                    ' Rows are 1-based; each one prints the time (X) and the first Y column,
                    ' separated by a tab.
                    For y = 1 To Me.mvarTransientData(DataIndex).NumDataPoints
                        ' Time    Pressure
                        ReturnString = ReturnString & vbNewLine & vbTab & _
                                       ToSTR(Me.mvarTransientData(DataIndex).XValue(y)) & _
                                       vbTab & _
                                       ToSTR(Me.mvarTransientData(DataIndex).YValue(y, 1))
                    Next y

                    ' -1 is the stored form of True from RepeatTransient.
                    If Me.mvarRepeatTransient(DataIndex) = -1 Then
                        ReturnString = ReturnString & vbNewLine & vbTab & _
                                        "Repeat data at end"
                    End If

                End If
            Next DataIndex
        End If

        GetTransientTextData = ReturnString

    End Function

    ''' <summary>
    ''' Returns the valve's full-open pressure drop. ValveType 3 returns its stored loss directly.
    ''' Other types build a loss coefficient K, scale it by KCorrection, and compute K * density / 2
    ''' * velocity^2 times a fixed factor. mdot serves as the flow only when ValveType is not 2.
    ''' Missing units, no pipe, zero density or zero flow each lead to 0.
    ''' </summary>
    Public Function GetFullOpenDP(Optional ByRef mdot As Double = 0.0#, Optional ByVal KCorrection As Single = 1.0#) As Double
        Dim ValveK As Double
        Dim ControlCV As Single
        Dim ControlKv As Single
        Dim ControlXt As Single
        Dim VelocityAt100 As Double
        Dim Velocity As Double
        Dim ControlDensity As Double
        Dim LocalPipeIndex As Integer
        Dim TempPres As Single

        ' Make assumption 1 pipeline per control valve
        LocalPipeIndex = 0
        ' Only the first attached pipe is used. LocalPipeIndex stays 0 when the junction has no
        ' pipes, and the K conversions, per-pipe density and area steps are then skipped.
        If JctObj(Me.ParentJctIndex).NumberOfPipes > 0 Then
            LocalPipeIndex = JctObj(Me.ParentJctIndex).PipeIndex(1)
        End If

        If Me.ValveType = 3 Then
            ' only one parameter, pressure or head
            TempPres = 0.0#
            ' With unknown ControlUnits the result is 0.
            If UnitsExist(Me.ControlUnits) Then
                If Me.ControlType = 1 Then
                    ' ControlType 1 holds a pressure, which is converted straight to psid.
                    ' ControlType 0 holds a head, which is converted to feet and then to pressure
                    ' through the pipe's HToP factor, so that case needs a pipe.
                    TempPres = ConvertPressure(Me.ControlValue, Me.ControlUnits, "psid", -1)
                ElseIf Me.ControlType = 0 And LocalPipeIndex > 0 Then
                    TempPres = Convert_To_Feet(Me.ControlUnits) * Me.ControlValue
                    TempPres = TempPres * PipeObj(LocalPipeIndex).HToP
                End If
            End If

            GetFullOpenDP = TempPres

            Exit Function
        Else
            ' LossType picks how ValveK is built: 1 takes FullOpenLoss as K directly, while 0
            ' takes a Cv and 7 takes a Kv, each converted to K for the pipe.
            Select Case Me.LossType
                Case -1
                    GetFullOpenDP = 0.0#
                    Exit Function
                Case 1
                    ' K Loss set
                    If Me.FullOpenLoss = 0 Then
                        GetFullOpenDP = 0.0#
                        Exit Function
                    Else
                        ValveK = Me.FullOpenLoss
                    End If
                Case 0
                    ' Given a value of Cv, convert to useful form
                    If Me.CvKvFromTable = 0 Then
                        ' Constant Cv value for all percent open
                        ControlCV = Me.FullOpenLoss
                        ControlXt = Me.FullOpenXt
                    Else
                        ' Ask for Cv corresponding to Percent open of 100
                        If Me.OpenPctInfo.NumDataPoints > 0 Then
                            ' The first Y column of the open-percent table is read at 100 percent;
                            ' an empty table gives -1, which the test below treats as having no
                            ' Cv.
                            ControlCV = Me.OpenPctInfo.GetInterpolatedValue( _
                                100.0!, 1, True, False, 0)
                        Else
                            ControlCV = -1
                        End If
                    End If
                    ' ValveK stays 0 when Cv is not positive or there is no pipe, which makes the
                    ' final drop 0.
                    If ControlCV > 0 Then
                        If LocalPipeIndex > 0 Then
                            ValveK = K_From_Cv_Fathom(LocalPipeIndex, ControlCV)
                        End If
                    End If ' ControlCV > 0
                Case 7
                    ' Kv available given percent open
                    If Me.CvKvFromTable = 0 Then
                        ' Constant Kv value for all percent open
                        ControlKv = Me.FullOpenLoss
                        ControlXt = Me.FullOpenXt
                    Else
                        ' Ask for Kv corresponding to Percent open of 100
                        If Me.OpenPctInfo.NumDataPoints > 0 Then
                            ControlKv = Me.OpenPctInfo.GetInterpolatedValue( _
                                100.0!, 1, True, False, 0)
                        Else
                            ControlKv = -1
                        End If
                    End If
                    ' Same pattern as the Cv branch, but the value is a Kv and is converted with
                    ' K_From_Kv_Fathom.
                    If ControlKv > 0 Then
                        If LocalPipeIndex > 0 Then
                            ValveK = K_From_Kv_Fathom(LocalPipeIndex, ControlKv)
                        End If
                    End If
            End Select
            ' For a LossType outside -1, 0, 1 and 7, ValveK is still 0 here, so the result is 0. A
            ' KCorrection of 1 leaves K unchanged; 0.5 halves the drop.
            ValveK = ValveK * KCorrection
            ' Determines velocity and velocity head from the full open velocity and the non-full open velocity

            ControlDensity = 0

            ' Density starts from the system value in lbm/ft3 and is 0 when its units are unknown.
            If UnitsExist(SystemData.DensityUnits) Then
                ControlDensity = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            End If

            ' VariableProperties 1 takes density from the first pipe's own fluid data. Any other
            ' nonzero value, without ConstantDensity, takes the pipe's solver density only when
            ' output exists; otherwise the system value stays.
            If SystemData.VariableProperties = 0 Or SystemData.ConstantDensity = True Then
                ' use system properties calculated earlier
            ElseIf SystemData.VariableProperties = 1 Then
                ' there are individual pipes
                If LocalPipeIndex > 0 Then
                    With PipeObj(LocalPipeIndex)
                        If UnitsExist(.FluidDensityUnits) Then
                            ControlDensity = .FluidDensity * Convert_To_lbm_ft3(.FluidDensityUnits)
                        End If
                    End With
                End If
            Else
                If OutputData.IsThereOutput Then
                    ' use output system density values (+ during a run, or during file reopen)
                    ControlDensity = PipeObj(LocalPipeIndex).rho
                End If
            End If

            ' Get Velocity
            ' Should be in terms of selected flow units, by user selection convert to lbm/sec
            ' divide by lbm/ft3 to obtain CFS
            Select Case Me.ValveType
                Case 2
                    ' For ValveType 2 the set point is the flow itself. ControlType 0 is a
                    ' volumetric flow converted to ft3/s, and ControlType 1 is a mass flow in
                    ' lbm/s divided by density. Either way VelocityAt100 holds a volumetric flow
                    ' until step 2 divides it by the area.
                    If Me.ControlType = 0 Then
                        ' Step 1 - Get velocity at full open, full load (knowing HL we get vol. flow rate)
                        If UnitsExist(Me.ControlUnits) Then
                            VelocityAt100 = Me.ControlValue * Convert_To_CFS(Me.ControlUnits)
                        End If
                    ElseIf Me.ControlType = 1 Then
                        ' Step 1 - Get velocity at full open, full load (knowing PL we have mass flow rate)
                        ' and divide by density to get volume flowrate
                        If UnitsExist(Me.ControlUnits) And ControlDensity > 0 Then
                            VelocityAt100 = Me.ControlValue * Convert_To_lbm_s(Me.ControlUnits) / ControlDensity
                        End If
                    End If
                Case Else
                    ' Assume user does not know or have a value
                    If ControlDensity > 0 Then
                        ' Other valve types use the caller's mdot; with the default mdot of 0 the
                        ' velocity stays 0 and the result is 0.
                        VelocityAt100 = mdot / ControlDensity
                    End If
            End Select

            ' Step 2 - Get velocity from the volume flow rate and the pipe area
            If VelocityAt100 > 0 And LocalPipeIndex > 0 Then
                ' The area is taken at the solver diameter; e.g. a flow of 2 through an area of
                ' 0.5 gives a velocity of 4, and the drop then scales with 4^2 = 16.
                Velocity = VelocityAt100 / PipeObj(LocalPipeIndex).Area(diaChangeEnum.diaSolver)
            End If

            ' Step 3 - Calculate head or pressure drop based on velocity squared * density at same percent open
            If Velocity > 0 And ControlDensity > 0 Then
                ' get K depending on the style of discharge coefficient at full open
                GetFullOpenDP = ValveK * ControlDensity / 2.0# * Velocity ^ 2.0# * 0.0002158399718807119
            Else
                GetFullOpenDP = 0.0#
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns InString with selected comma-separated fields blanked by
    ''' CommonStrings.NullFieldInString, leaving all other fields intact. The later field positions
    ''' shift with the length of the serialized open-percent table, so that table must match the one
    ''' InString was built with.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next

        Dim NullField As Integer
        Dim TempField As Integer
        Dim SepType As sepTypeEnum
        Dim RemStringPos As Integer
        Dim DataSetString As String

        RemoveNonCustomData = InString

        ' Field 4 is blanked only when ValveType is 1 or below; fields 5, 6 and 9 are blanked for
        ' every type.
        If Me.ValveType <= 1 Then
            TempField = 4
            SepType = sepTypeEnum.SepTypeComma
            RemoveNonCustomData = CommonStrings.NullFieldInString( _
                      RemoveNonCustomData, TempField, SepType)
        End If

        NullField = 5
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, NullField, SepType)

        NullField = 6
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, NullField, SepType)

        NullField = 9
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, NullField, SepType)

        ' The comma count of the serialized table gives how many extra fields the table occupies,
        ' and every later field moves by that amount.
        DataSetString = Me.mvarOpenPctInfo.BuildDataSetData(True)
        RemStringPos = CInt(CommonStrings.CountCharacterOccurence(DataSetString, ","))

        ' These two lines reduce to commas + 14; e.g. a table string with 3 commas blanks field 17
        ' here, then fields 18, 19 and 20 below.
        NullField = 26 + RemStringPos + 1
        NullField = NullField - 6 - 7

        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, NullField, SepType)

        ' Point to the start of the full open Xt value
        NullField = 27 + RemStringPos + 1
        NullField = NullField - 6 - 7
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, NullField, SepType)


        'remove PCT Loss Flags from Control Valve
        TempField = NullField + 1
        ' The two flag fields right after the Xt field are found as offsets from NullField, so
        ' NullField must still hold the Xt position at this point.
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, TempField, SepType)
        'remove PCT Xt Loss Flags from Control Valve
        TempField = NullField + 2
        SepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = CommonStrings.NullFieldInString( _
                  RemoveNonCustomData, TempField, SepType)

    End Function

    ''' <summary>
    ''' Steps through the property-definition list mvarPropDefString/mvarPropDefStatus, driven by
    ''' PrevLineNumber. -2 resets the list; any other negative value counts matching entries and
    ''' returns the count in PrevLineNumber; 0 or a positive value returns the next match after that
    ''' line and sets PrevLineNumber to it. When no further match exists, PrevLineNumber comes back
    ''' as 0 with an empty string.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, _
                      ByRef ReturnStatus As Integer, _
                      ByRef DefinitionOnly As Boolean, _
                      ByRef DefinedString As String)
        If EXE_Mode Then On Error Resume Next

        ' ReturnStatus Values used for determining which properties
        '  are wanted to be reported.

        ' 0 - Not Defined
        ' 1 - Defined - Either user input or has been called
        ' 2 - All parameters

        Dim NewLineNumber As Integer
        Dim LineIndex As Integer
        Dim i As Integer

        ' A reset sets the count to 0 but keeps room for indexes 0-10; lookups read entries
        ' starting at index 1.
        If PrevLineNumber = -2 Then
            ' Initialize string arrays to current count
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        ' Get new starting place
        If PrevLineNumber < 0 Then
            NewLineNumber = 1
        Else
            NewLineNumber = PrevLineNumber + 1
        End If

        ' Starting past the last entry ends the iteration at once.
        If NewLineNumber > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        ' Begin Search
        i = 0
        For LineIndex = NewLineNumber To mvarNumPropDefs

            ' ReturnStatus 2 matches every entry; 0 or 1 matches only entries with that status.
            If (mvarPropDefStatus(LineIndex) = ReturnStatus) _
                Or (ReturnStatus = 2) Then
                ' Found a match.
                If PrevLineNumber < 0 Then
                    ' getting total number
                    i = i + 1
                Else
                    ' return this string
                    If DefinitionOnly Then
                        ' DefinitionOnly returns the bare string; otherwise ' = Undefined' is
                        ' added for status 0 and ' = Defined' for any other status.
                        DefinedString = mvarPropDefString(LineIndex)
                    Else
                        If mvarPropDefStatus(LineIndex) = 0 Then
                            DefinedString = mvarPropDefString(LineIndex) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(LineIndex) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = LineIndex
                    Exit For
                End If

            ElseIf LineIndex = mvarNumPropDefs And PrevLineNumber >= 0 Then
                ' reached the end - return 0 and exit
                PrevLineNumber = 0
                ' Reaching the last entry without a match also resets PrevLineNumber to 0.
                DefinedString = ""
            End If

        Next LineIndex

        ' Count mode never returns a string; e.g. passing -1 and asking for status 1 over three
        ' entries of status 1 sets PrevLineNumber to 3.
        If PrevLineNumber < 0 Then
            PrevLineNumber = i
            DefinedString = ""
        End If

    End Sub

    ''' <summary>
    ''' Reads the open-percent table in reverse: finds the open percent whose Cv (first Y column)
    ''' matches LocalCV by interpolating between bracketing rows, and extrapolates from the end
    ''' segments outside the table. Returns special output flag 3 when fewer than two usable rows
    ''' exist, LocalCV is below flag 0, or no bracket is found.
    ''' </summary>
    Public Function GetOpenPctFromCV(ByRef LocalCV As Single) As Single
        If EXE_Mode Then On Error Resume Next
        '---------------------------------------------------------------------------------------
        ' Procedure to calculate the open percent of an activated control valve given
        '   a Cv coefficient.
        '---------------------------------------------------------------------------------------

        Dim NumPairs As Integer
        Dim IntegerIndex As Integer
        Dim LowerBound As Integer
        Dim UpperBound As Integer
        Dim CvList() As Single
        Dim PctList() As Single

        If Me.mvarOpenPctInfo.NumValidYDataPoints(1) < 2 Then
            GetOpenPctFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        If LocalCV < COMMON.GetSpecialOutputFlags(0, True) Then
            GetOpenPctFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        ' Determine Valid Pairs and Order
        NumPairs = 0
        ' A row is kept only when both its Cv and its percent exceed flag 0; kept rows are packed
        ' 1-based in table order.
        With Me.mvarOpenPctInfo
            ReDim CvList(.NumDataPoints)
            ReDim PctList(.NumDataPoints)
            For IntegerIndex = 1 To .NumDataPoints
                If .YValue(IntegerIndex, 1) > COMMON.GetSpecialOutputFlags(0, True) _
                        And .XValue(IntegerIndex) > COMMON.GetSpecialOutputFlags(0, True) Then
                    NumPairs = NumPairs + 1
                    CvList(NumPairs) = .YValue(IntegerIndex, 1)
                    PctList(NumPairs) = .XValue(IntegerIndex)
                End If
            Next IntegerIndex
        End With

        ' Two usable rows are needed to form a segment. A LocalCV within NearRealNumbers tolerance
        ' 0.99999 of either end Cv then returns that end's percent directly.
        If NumPairs < 2 Then
            GetOpenPctFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        ' Check table bounds
        If NearRealNumbers(LocalCV, CvList(1), 0.99999) Then
            ' Really close to the small end of the table
            GetOpenPctFromCV = PctList(1)
            Exit Function
        ElseIf NearRealNumbers(LocalCV, CvList(NumPairs), 0.99999) Then
            ' Really close to the large end of the table
            GetOpenPctFromCV = PctList(NumPairs)
            Exit Function
        ElseIf LocalCV < CvList(1) Then
            ' Below the first Cv the first two rows extrapolate; above the last Cv the final two
            ' rows do.
            LowerBound = 1
            UpperBound = 2
        ElseIf LocalCV > CvList(NumPairs) Then
            LowerBound = NumPairs - 1
            UpperBound = NumPairs
        Else
            LowerBound = -1
            ' The loop picks the first row whose Cv exceeds LocalCV, which brackets correctly when
            ' Cv rises down the table; e.g. Cv rows 10, 20, 40 with LocalCV 30 select rows 2 and
            ' 3.
            For IntegerIndex = 2 To NumPairs
                If LocalCV < CvList(IntegerIndex) Then
                    LowerBound = IntegerIndex - 1
                    UpperBound = IntegerIndex
                    Exit For
                End If
            Next IntegerIndex
        End If

        ' LowerBound stays -1 only when the search finds no row whose Cv exceeds LocalCV.
        If LowerBound < 1 Then
            GetOpenPctFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        ' Interpolate to find the Open Percent
        GetOpenPctFromCV = Interpolate_Y( _
                    LocalCV, _
                    CvList(LowerBound), CvList(UpperBound), _
                    PctList(LowerBound), PctList(UpperBound))

    End Function

    ''' <summary>
    ''' Same lookup as GetOpenPctFromCV, but it maps Cv (first Y column) to the area (second Y
    ''' column) of the same rows; the percent values play no part.
    ''' </summary>
    Public Function GetAreaFromCV(ByRef LocalCV As Single) As Single
        If EXE_Mode Then On Error Resume Next
        '---------------------------------------------------------------------------------------
        ' Procedure to calculate the open area of an activated control valve given
        '   a Cv coefficient.
        '---------------------------------------------------------------------------------------

        Dim NumPairs As Integer
        Dim IntegerIndex As Integer
        Dim LowerBound As Integer
        Dim UpperBound As Integer
        Dim CvList() As Single
        Dim AreaList() As Single

        If Me.mvarOpenPctInfo.NumValidYDataPoints(1) < 2 Then
            GetAreaFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        If LocalCV < COMMON.GetSpecialOutputFlags(0, True) Then
            GetAreaFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        ' Determine Valid Pairs and Order
        NumPairs = 0
        With Me.mvarOpenPctInfo
            ReDim CvList(.NumDataPoints)
            ReDim AreaList(.NumDataPoints)
            For IntegerIndex = 1 To .NumDataPoints
                ' A row counts only when both its Cv and its area exceed flag 0, so the usable
                ' rows here can differ from those GetOpenPctFromCV uses.
                If .YValue(IntegerIndex, 1) > COMMON.GetSpecialOutputFlags(0, True) _
                        And .YValue(IntegerIndex, 2) > COMMON.GetSpecialOutputFlags(0, True) Then
                    NumPairs = NumPairs + 1
                    CvList(NumPairs) = .YValue(IntegerIndex, 1)
                    AreaList(NumPairs) = .YValue(IntegerIndex, 2)
                End If
            Next IntegerIndex
        End With

        If NumPairs < 2 Then
            GetAreaFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        ' Check table bounds
        If NearRealNumbers(LocalCV, CvList(1), 0.99999) Then
            ' Really close to the small end of the table
            GetAreaFromCV = AreaList(1)
            Exit Function
        ElseIf NearRealNumbers(LocalCV, CvList(NumPairs), 0.99999) Then
            ' Really close to the large end of the table
            GetAreaFromCV = AreaList(NumPairs)
            Exit Function
        ElseIf LocalCV < CvList(1) Then
            ' Outside the table the end segments extrapolate, as in GetOpenPctFromCV.
            LowerBound = 1
            UpperBound = 2
        ElseIf LocalCV > CvList(NumPairs) Then
            LowerBound = NumPairs - 1
            UpperBound = NumPairs
        Else
            LowerBound = -1
            For IntegerIndex = 2 To NumPairs
                If LocalCV < CvList(IntegerIndex) Then
                    LowerBound = IntegerIndex - 1
                    UpperBound = IntegerIndex
                    Exit For
                End If
            Next IntegerIndex
        End If

        If LowerBound < 1 Then
            GetAreaFromCV = COMMON.GetSpecialOutputFlags(3, False)
            Exit Function
        End If

        GetAreaFromCV = Interpolate_Y( _
                    LocalCV, _
                    CvList(LowerBound), CvList(UpperBound), _
                    AreaList(LowerBound), AreaList(UpperBound))

    End Function

    ''' <summary>
    ''' Empty body; the arguments are not used.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next

    End Sub

    ''' <summary>
    ''' Stores one table row at X = Pct, with Cv in Y column 1 and Area in Y column 2, the columns
    ''' GetOpenPctFromCV and GetAreaFromCV read. The value returned by the first AddXYData call is
    ''' passed into the second call.
    ''' </summary>
    Public Sub AddOpenPct_FathomImpulse(ByRef Pct As Single, ByRef Cv As Single, ByRef Area As Single)
        If EXE_Mode Then On Error Resume Next

        Dim Result As Integer

        With Me.mvarOpenPctInfo
            Result = .AddXYData(Pct, Cv, 1, -2, False)
            Result = .AddXYData(Pct, Area, 2, Result, False)
        End With

    End Sub

End Class
