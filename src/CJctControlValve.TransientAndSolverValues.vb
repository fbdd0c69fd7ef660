' Prepares a control valve junction for a transient run and converts its control setpoint between
' user units and solver units. SetupTransientData reads the connected pipes' steady results
' through JctObj and PipeObj. From them it sets TransientState, LastCv, the junction flow, the
' failure positions and StaticMultiplier. SteadyTransientConsistent checks that the steady
' setpoint and override match the transient table at its start time.
' TransferXTSAndGSCValuesToSolver writes a user value into FlowControlSolver or
' PressureControlSolver, GetSolverValueInUserUnits converts it back, and
' TransferSolverValuesToUser saves ControlValue so that a later reset call can restore it. Option
' Compare Text makes every string "=" here case-insensitive, including the unit and
' constraint-name comparisons.
Option Compare Text
#Region " Imports "


Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1Chart
Imports System.Math

Imports AFT.RegionalTools.RegionalTools
#End Region

Partial Friend Class CJctControlValve

    ' ControlType
    '     0 - water depth (ft or same units)
    '     1 - pressure (psi or same units)

    ' Transient data fields used when running model

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        ' Set the state and control based upon the state
        Dim diameter As Single, Cv As Single, PipeIndex As Int32
        Dim UpstreamPressureStag As Single, DownstreamPressureStag As Single
        Dim DifferentialPressureFromAFTFx As Single

        ' The first connected pipe is read at its end 2 and the second at its end 1. The
        ' differential pressure is the first minus the second, plus the junction's hydrostatic
        ' term.
        With JctObj(ParentJctIndex)
            PipeIndex = .PipeIndex(1)
            With PipeObj(PipeIndex)
                ' Despite its name, diameter holds the first pipe's output flow divided by its
                ' density and a fixed constant. It is used only as the numerator of the LastCv
                ' ratio below.
                diameter = .OutputFlowPipe / .rho / 0.0022280100000000003
                UpstreamPressureStag = .OutputPressureStag(2)
            End With
            PipeIndex = .PipeIndex(2)
            With PipeObj(PipeIndex)
                DownstreamPressureStag = .OutputPressureStag(1)
            End With
            DifferentialPressureFromAFTFx = UpstreamPressureStag - DownstreamPressureStag
            ' Add the "hydrostatic" portion to the differential pressure
            DifferentialPressureFromAFTFx += DP_JctHydro(ParentJctIndex)
            ' -1 marks LastCv as not computed. It stays -1 for the open and transient statuses
            ' when the differential pressure is not positive, and for statuses 7 to 11 or any
            ' status not listed.
            LastCv = -1
            Select Case .ModelStatus
                Case 0  ' open
                    TransientState = 0
                    ' The guard keeps Sqrt off zero and negative values. For example, diameter 10,
                    ' differential 4 and rho 62.375 give Sqrt(4) = 2, so LastCv = 5.
                    If DifferentialPressureFromAFTFx > 0 Then
                        LastCv = diameter / Sqrt(DifferentialPressureFromAFTFx * 62.375 / .rho)
                    End If
                ' Statuses 1 and 5 set TransientState 2 and a zero LastCv and leave FlowJct as it
                ' was.
                Case 1, 5
                    TransientState = 2
                    LastCv = 0
                ' Closed statuses give TransientState 0 and LastCv 0. FlowJct is seeded from the
                ' setpoint only for ValveType 2 when control units exist; other valve types with
                ' units leave FlowJct unchanged.
                Case 3, 4  ' closed
                    TransientState = 0
                    LastCv = 0
                    ' If there is a flow control defined in the input data, then use the
                    '    specified flow control.
                    If UnitsExist(ControlUnits) Then
                        Select Case ValveType
                            Case 2
                                ' In the code, ControlType 0 is a volumetric setpoint: it is
                                ' converted to cfs and multiplied by the junction's average
                                ' density. ControlType 1 is taken as a mass rate through
                                ' Convert_To_lbm_s.
                                If ControlType = 0 Then
                                    .FlowJct = AvgRhoAtJct(ParentJctIndex) * ControlValue * Convert_To_CFS(ControlUnits)
                                Else
                                    .FlowJct = ControlValue * Convert_To_lbm_s(ControlUnits)
                                End If
                        End Select
                    Else
                        .FlowJct = 0
                    End If
                ' Transient statuses set TransientState 1 and compute LastCv the same way as the
                ' open case. The flow seeding follows the closed case.
                Case 2, 6  ' transient
                    TransientState = 1
                    If DifferentialPressureFromAFTFx > 0 Then
                        LastCv = diameter / Sqrt(DifferentialPressureFromAFTFx * 62.375 / .rho)
                    End If
                    ' If there is a flow control defined in the input data, then use the
                    '    specified flow control.
                    If UnitsExist(ControlUnits) Then
                        Select Case ValveType
                            Case 2
                                If ControlType = 0 Then
                                    .FlowJct = AvgRhoAtJct(ParentJctIndex) * ControlValue * Convert_To_CFS(ControlUnits)
                                Else
                                    .FlowJct = ControlValue * Convert_To_lbm_s(ControlUnits)
                                End If
                        End Select
                    Else
                        .FlowJct = 0
                    End If
                ' These statuses change nothing, so TransientState keeps whatever value it held
                ' before this call.
                Case 7, 8, 9, 10, 11
            End Select

        End With

        ' Check the special conditions to set the initial state of the valve.
        '  Special condition fail closed during a transient check is only valid if there
        '                 is already transient data defined.  We will assume that if the transient data
        '                 was input in the transient control window instead of the altered window, that 
        '                 the transient data was not legitimately ever entered for this transient item.
        TransientStartTime = 0 ' this is an output variable
        ' This second pass can override the state chosen above. Status 1 becomes 9 and status 2
        ' becomes 8 when a transient special condition is set or the first transient table has no
        ' points. mvarTransientData(0) must therefore exist here.
        With JctObj(ParentJctIndex)
            Select Case .ModelStatus
                Case 1
                    If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then
                        TransientState = 9 ' transient always open
                    End If
                Case 2
                    If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then
                        TransientState = 8 ' transient always controlled 
                    End If
            End Select
        End With

        ' Fail action should always cause closure......not account for check valves...priority.
        Select Case ValveType
            ' Valve types outside 0, 1 and 2 leave both failure action fields at their previous
            ' values.
            Case 0
                ' 0 = inlet location, 1 = outlet location 
                FailureActionInletSolver = 0
                FailureActionOutletSolver = 1
            Case 1
                ' 0 = inlet location, 1 = outlet location 
                FailureActionInletSolver = 1
                FailureActionOutletSolver = 0
            Case 2 ' bi-directional 
                FailureActionInletSolver = 0
                FailureActionOutletSolver = 0
        End Select

        ' Setup the static multiplier
        If Stagnation = 0 Then
            ' With Stagnation off, the multiplier is zero, so any term it scales drops out.
            StaticMultiplier = 0
        Else
            ' ValveType 0 takes the area and density from the second pipe. Every other type,
            ' including 2 and 3, takes them from the first.
            If ValveType = 0 Then
                ' 0 = inlet location, 1 = outlet location 
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
            Else
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
            End If

            ' The multiplier is a fixed constant over 2·rho·A², using the solver-reduced area. For
            ' example, rho 2 and area 0.5 give 2·2·0.25 = 1, so the multiplier equals the constant
            ' itself.
            StaticMultiplier = ((1#) / (2 * PipeObj(PipeIndex).rho * Math.Pow(PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 2))) * 0.0002158399718807119
        End If
        ' The start indices are zeroed on every setup so values from an earlier run do not carry
        ' into this one.
        StartIndexOpening = 0
        StartIndexClosing = 0
        StartIndex = 0
    End Sub
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean

        ' Set up variables
        Dim ss_status_single As Single, ss_temp_single As Single
        Dim ss_error As Boolean
        Dim TypeString As String
        Dim temp As Single
        Dim ss_repeat As Boolean
        Dim DefaultTransientStartTime As Single

        ' The result defaults to True and becomes False only when an inconsistency is found. The
        ' two early exits below return before ErrorMessage is cleared, so the caller's text is
        ' left as it was.
        SteadyTransientConsistent = True
        If Not (ShowTransientFeatures) Then Exit Function

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function
        ErrorMessage = ""
        
        ' This special condition is rejected outright for transient analyses, before any table is
        ' examined.
        If AlwaysControl Then

            SteadyTransientConsistent = False
            ErrorMessage = "The special condition 'Always Control - Never Fail' is not relevant for transient" & _
                " models and cannot be used."
            Exit Function

        End If
        Select Case ParentObj.SpecialCondition
            Case 1, 2   ' 1 = never open \ always closed, 2 = always open \ never closed 
                'State is correct because of the special condition always closed or always open.  There is no need to inform the user of an
                '   inconsistent steady state/transient condition because the special condition overrides the steady state.
                Exit Function
        End Select

        ' VB Or evaluates both sides, so mvarTransientData(0) must be non-null even when the
        ' control units are missing.
        If Not (UnitsExist(ControlUnits)) Or mvarTransientData(0).NumDataPoints = 0 Then

            ' No data exists for this component.
            Exit Function

        End If

        ' Do not check transient data when a  special condition such as a trip transient is checked
        If TransientSpecialCondition = 0 Then

            ' Get the setpoint value from the transient data

            Select Case ValveType
                ' Valve types other than 0 to 3 leave TypeString as Nothing, and it then appears
                ' as empty text in the messages.
                Case 0, 1
                    TypeString = "pressure/head"
                Case 2
                    TypeString = "flow rate"
                Case 3
                    TypeString = "pressure/head drop"
            End Select

            ' first check the consistency of the pressure/head/flow value
            If PctDependentValues = 0 Then
                ' In absolute mode the steady ControlValue is compared, and the table's first Y
                ' group must use the same units. With Option Compare Text, a difference only in
                ' letter case still counts as a match.
                ss_status_single = ControlValue
                If Not (ControlUnits = TransientData(0).YUnits(1)) Then
                    SteadyTransientConsistent = False
                    ErrorMessage = "The units for setpoint differ for the steady-state " & AddParen(ControlUnits, False) & " and transient data " & AddParen(TransientData(0).YUnits(1), False) & " for this control valve. Review the input in control valve junction window."
                    Exit Function
                End If
            Else
                ' In percentage mode the table must start at 100, whatever the steady setpoint is.
                ss_status_single = 100 'Default transient start value is 100%
            End If
            DefaultTransientStartTime = 0

            ' Relative time samples the table at the simulation start time, converted from seconds
            ' into the preferred time unit. Absolute time samples it at time 0. A negative
            ' AbsoluteTime matches neither case, so no error is raised.
            Select Case AbsoluteTime
                Case 0
                    'Relative Time
                    DefaultTransientStartTime = TransientControl.StartTimeSeconds * _
                        GetConversionFactor(ParameterEnum.parameterTime, "seconds", ParameterData.PreferredUnits(ParameterEnum.parameterTime))
                    temp = TransientData(0).GetInterpolatedValue(DefaultTransientStartTime, 1, True, False, 0) 'Get the Valve-control-value at the transient start time.
                    ' The comparison uses tolerance argument 0.999; the repeat check further down
                    ' passes 0.99999.
                    If Not (NearRealNumbers(ss_status_single, temp, 0.999)) Then ss_error = True
                Case Is >= 1
                    'Absolute Time
                    DefaultTransientStartTime = 0
                    temp = TransientData(0).GetInterpolatedValue(DefaultTransientStartTime, 1, True, False, 0)
                    If Not (NearRealNumbers(ss_status_single, temp, 0.999)) Then ss_error = True
            End Select

            If ss_error Then
                If PctDependentValues = 0 Then
                    ErrorMessage = "Steady-state " & TypeString & " is " & FormatStandard(ss_status_single, True) & "."
                    ErrorMessage = ErrorMessage & vbCrLf & "Initial transient " & TypeString & " is " & FormatStandard(temp, True) & "."
                Else
                    ErrorMessage = "Initial transient " & TypeString & " percentage should be 100%, but is specified as " & FormatStandard(temp, True) & "%."
                End If
                ' The header is prepended only after the detail lines are built, so it always
                ' leads the message.
                ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage

                ' The start-time note is added only in relative mode, and only when the start time
                ' is nonzero and differs from the table's first X value.
                If AbsoluteTime = 0 Then
                    DefaultTransientStartTime = COMPDATA.TransientControl.StartTimeSeconds * _
                        GetConversionFactor(ParameterEnum.parameterTime, "seconds", COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime))
                    If Not (DefaultTransientStartTime = TransientData(0).XValue(1)) And _
                        Not (DefaultTransientStartTime = 0) Then

                        ErrorMessage &= vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(1).ToString & " " & COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime) & ") is different than simulation start time (" & DefaultTransientStartTime.ToString & " " & COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime) & ")."
                    End If
                End If
            Else
                ' Transient values are OK, now check that a repeating transient has the same first and last point.
                ss_repeat = RepeatTransient(0)
                ' A repeating table must end on the same group 1 value it starts with. Otherwise
                ' the wrap back to the first point would jump.
                If ss_repeat Then

                    ss_temp_single = TransientData(0).YValue(1, 1)
                    ss_status_single = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
                    If Not NearRealNumbers(ss_temp_single, ss_status_single, 0.99999) Then
                        ss_error = True
                        ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbCrLf
                        ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(ss_temp_single, True) & "."
                        ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(ss_status_single, True) & "."
                    End If
                End If
            End If

            ' This is reached only when no transient special condition is set. Otherwise the
            ' result keeps its default and the override check below still runs.
            SteadyTransientConsistent = Not (ss_error)

        End If

        ' Second, check the consistency of the override value.
        If Not ss_error And UseControlValveOverrides And TransientData(0).NumYGroups = 2 Then
            ' 0 = No special condition
            If ParentObj.TransientSpecialCondition = 0 And mvarTransientData(0).YDataVaries(2) And ParentObj.SpecialCondition = 0 Then

                ' first check the consistency of the override flow/pressure value
                If PctDependentValues = 0 Then
                    ' This mirrors the setpoint check but reads Y group 2 against OverrideValue.
                    ' No units comparison is made for the override.
                    ss_status_single = OverrideValue
                Else
                    ss_status_single = 100 'Default transient start value is 100%
                End If
                Select Case AbsoluteTime
                    Case 0
                        'Relative Time
                        DefaultTransientStartTime = TransientControl.StartTimeSeconds * _
                            GetConversionFactor(ParameterEnum.parameterTime, "seconds", ParameterData.PreferredUnits(ParameterEnum.parameterTime))
                        temp = TransientData(0).GetInterpolatedValue(DefaultTransientStartTime, 2, True, False, 0) 'Get the Valve-control-value at the transient start time.
                        If Not (NearRealNumbers(ss_status_single, temp, 0.999)) Then ss_error = True
                    Case Is >= 1
                        'Absolute Time
                        DefaultTransientStartTime = 0
                        temp = TransientData(0).GetInterpolatedValue(DefaultTransientStartTime, 2, True, False, 0)
                        If Not (NearRealNumbers(ss_status_single, temp, 0.999)) Then ss_error = True
                End Select

                If ss_error Then
                    If PctDependentValues = 0 Then
                        ErrorMessage = "Steady-state override value is " & FormatStandard(ss_status_single, True) & "."
                        ErrorMessage = ErrorMessage & vbCrLf & "Initial override transient is " & FormatStandard(temp, True) & "."
                    Else
                        ErrorMessage = "Initial override transient percentage should be 100%, but is specified as " & FormatStandard(temp, True) & "%."
                    End If
                    ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage

                    If AbsoluteTime = 0 Then
                        DefaultTransientStartTime = COMPDATA.TransientControl.StartTimeSeconds * _
                            GetConversionFactor(ParameterEnum.parameterTime, "seconds", COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime))
                        If Not (DefaultTransientStartTime = TransientData(0).XValue(1)) And _
                            Not (DefaultTransientStartTime = 0) Then

                            ErrorMessage &= vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(1).ToString & " " & COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime) & ") is different than simulation start time (" & DefaultTransientStartTime.ToString & " " & COMPDATA.ParameterData.PreferredUnits(ParameterEnum.parameterTime) & ")."
                        End If
                    End If
                Else
                    ' Transient values are OK, now check that a repeating transient has the same first and last point.
                    ss_repeat = RepeatTransient(0)
                    ' The same first and last point rule applies to the override column when the
                    ' table repeats.
                    If ss_repeat Then

                        ss_temp_single = TransientData(0).YValue(1, 2)
                        ss_status_single = TransientData(0).YValue(TransientData(0).NumDataPoints, 2)
                        If Not NearRealNumbers(ss_temp_single, ss_status_single, 0.99999) Then
                            ss_error = True
                            ErrorMessage = "The override transient is specified to repeat, but the first and last data points are different."
                            ErrorMessage = ErrorMessage & vbCrLf
                            ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(ss_temp_single, True) & "."
                            ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(ss_status_single, True) & "."
                        End If
                    End If
                End If

                SteadyTransientConsistent = Not (ss_error)

            End If
        End If

    End Function

    ''' <summary>
    ''' Only the All and GSC value types are handled, and only GSCParameter 0, which is the control
    ''' value. Any other ControlType leaves the solver fields unchanged.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Int32 = 0, Optional ByRef ValueToSet As Single = 0)


        If Not (solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC) Then Exit Sub

        Select Case GSCParameter
            Case 0
                ' Control Value
                Select Case ValveType
                    Case 2
                        ' Flow Control
                        If ControlType = 0 Then
                            ' A volumetric setpoint becomes a mass rate by multiplying by the
                            ' junction density. GetSolverValueInUserUnits reverses this with the
                            ' first pipe's density from getDensity.
                            FlowControlSolver = ValueToSet * JctObj(ParentJctIndex).rho
                        ElseIf ControlType = 1 Then
                            FlowControlSolver = ValueToSet
                        End If
                    ' A head setpoint becomes an absolute pressure. The elevation is removed, the
                    ' result is scaled by GetHtoP, and the ambient pressure at that elevation is
                    ' added. For example, head 110, elevation 10 and HtoP 0.5 give 50 plus
                    ' ambient. ValveType 0 uses the junction's elevation at end 2 and type 1 uses
                    ' end 1.
                    Case 0, 1
                        ' Pressure/Head Control
                        If ControlType = 0 Then
                            'Multiply coefficient to go from feet to pressure units
                            PressureControlSolver = (ValueToSet - JctObj(ParentJctIndex).JctElevation(If(ValveType = 0, 2, 1))) * GetHtoP()
                            PressureControlSolver = PressureControlSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(If(ValveType = 0, 2, 1)), 0)
                        ElseIf ControlType = 1 Then
                            PressureControlSolver = ValueToSet
                        End If
                    ' A drop is a difference, so the head is only scaled and no elevation or
                    ' ambient term is applied.
                    Case 3
                        ' Pressure/Head drop Control
                        If ControlType = 0 Then
                            'Multiply coefficient to go from feet to pressure units
                            PressureControlSolver = ValueToSet * GetHtoP()
                        ElseIf ControlType = 1 Then
                            PressureControlSolver = ValueToSet
                        End If
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' On a normal call, ControlValue is saved before being overwritten with the solver value, and
    ''' a call with ResetFlag restores the saved copy. Two normal calls in a row replace the saved
    ''' copy with the already-converted value, so the original is lost.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Int32 = 0, Optional ByRef ResetFlag As Boolean = False)

        If Not (solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC) Then Exit Sub

        Select Case GSCParameter
            Case 0
                If Not (ResetFlag) Then
                    mvarStoredControlValue = ControlValue
                    ControlValue = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                Else
                    ControlValue = mvarStoredControlValue
                End If
        End Select

    End Sub
    ''' <summary>
    ''' The value is returned in ControlUnits, which is also written to ReturnUnits. SolverValue
    ''' receives the intermediate value: a mass rate, a volume rate, absolute pressure or head in
    ''' feet. An unhandled value type, GSCParameter or ValveType returns 0, and an unhandled type
    ''' also leaves ReturnUnits empty.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Int32 = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ReturnUnits = ""
        Dim PLocal As Single

        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0
                        ReturnUnits = ControlUnits
                        Select Case ValveType
                            Case 2
                                ' Flow Control
                                If ControlType = 1 Then
                                    SolverValue = FlowControlSolver
                                    GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(ControlUnits)
                                ElseIf ControlType = 0 Then
                                    ' The volume rate is recovered by dividing by the first pipe's
                                    ' density and then converting from cfs. If getDensity returns
                                    ' 0, the Single division gives infinity or NaN rather than
                                    ' raising an error.
                                    SolverValue = FlowControlSolver / getDensity()
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(ControlUnits)
                                End If
                            Case 0
                                ' Pressure/Head Control
                                If ControlType = 1 Then
                                    SolverValue = PressureControlSolver
                                    PLocal = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                    ' ConvertPressure is given the local ambient pressure so it
                                    ' can produce gauge or absolute user units.
                                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, PLocal)
                                ElseIf ControlType = 0 Then
                                    'Calculate whether ControlValue exceeds the boundary elevation by subtracting the ambient pressure from the transient value. 
                                    SolverValue = PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                    SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(2)
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                                End If
                            Case 1
                                ' Pressure/Head Control
                                If ControlType = 1 Then
                                    SolverValue = PressureControlSolver
                                    PLocal = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, PLocal)
                                ElseIf ControlType = 0 Then
                                    'Calculate whether ControlValue exceeds the boundary elevation by subtracting the ambient pressure from the transient value.
                                    SolverValue = PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                    SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(1)
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                                End If
                            Case 3
                                ' Pressure/Head Drop Control
                                If ControlType = 1 Then
                                    SolverValue = PressureControlSolver
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_psid(ControlUnits)
                                ElseIf ControlType = 0 Then
                                    SolverValue = PressureControlSolver / GetHtoP()
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                                End If
                        End Select
                End Select

            ' The XTS branch repeats the GSC conversions but only when TransientExists. Otherwise
            ' it returns 0 with empty ReturnUnits.
            Case solverValueTypeEnum.solverValueTypeXTS

                If TransientExists Then
                    ReturnUnits = ControlUnits
                    Select Case ValveType
                        Case 2
                            ' Flow Control
                            If ControlType = 1 Then
                                SolverValue = FlowControlSolver
                                GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(ControlUnits)
                            ElseIf ControlType = 0 Then
                                SolverValue = FlowControlSolver / getDensity()
                                GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(ControlUnits)
                            End If
                        Case 0
                            ' Pressure/Head Control
                            If ControlType = 1 Then
                                SolverValue = PressureControlSolver
                                PLocal = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, PLocal)
                            ElseIf ControlType = 0 Then
                                'Calculate whether ControlValue exceeds the boundary elevation by subtracting the ambient pressure from the transient value.
                                SolverValue = PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(2)
                                GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                            End If
                        Case 1
                            ' Pressure/Head Control
                            If ControlType = 1 Then
                                SolverValue = PressureControlSolver
                                PLocal = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, PLocal)
                            ElseIf ControlType = 0 Then
                                'Calculate whether ControlValue exceeds the boundary elevation by subtracting the ambient pressure from the transient value.
                                SolverValue = PressureControlSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
                                GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                            End If
                        Case 3
                            ' Pressure/Head Drop Control
                            If ControlType = 1 Then
                                SolverValue = PressureControlSolver
                                GetSolverValueInUserUnits = SolverValue * Convert_From_psid(ControlUnits)
                            ElseIf ControlType = 0 Then
                                SolverValue = PressureControlSolver / GetHtoP()
                                GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(ControlUnits)
                            End If
                    End Select
                End If

        End Select

    End Function

    ''' <summary>
    ''' The head-to-pressure factor comes from the pipe whose tag is stored as the junction's first
    ''' pipe number. The result is 0 when there is no parent junction, the tag does not resolve, or
    ''' the index is outside 1 to MaxPipeIndex.
    ''' </summary>
    Private Function GetHtoP() As Single
        Dim PipeIndex As Int32  'Phase II
        'Copied and pasted from GetPAmbientAt Function is similar to GetDensity function

        GetHtoP = 0

        If ParentJctIndex Then
            PipeIndex = PipeIndexFromTag(JctObj(ParentJctIndex).PipeNumber(1))

            If PipeIndex Then
                ' The outer check accepts any nonzero index, including negatives, so this range
                ' test is what keeps negatives from reaching PipeObj.
                If PipeIndex > 0 And MaxPipeIndex >= PipeIndex Then
                    GetHtoP = PipeObj(PipeIndex).HToP 'This value depends on the conversion of feet to pressure.
                Else
                    GetHtoP = 0
                End If
            End If
        End If


    End Function
    ''' <summary>
    ''' The density lookup follows the same path as GetHtoP, through the first pipe's tag. It
    ''' returns 0 under the same conditions.
    ''' </summary>
    Public Function getDensity(Optional ByRef Location As Int32 = 0) As Single

        Dim PipeIndex As Int32  'Phase II

        getDensity = 0

        If ParentJctIndex Then
            PipeIndex = PipeIndexFromTag(JctObj(ParentJctIndex).PipeNumber(1))

            If PipeIndex Then
                If PipeIndex > 0 And MaxPipeIndex >= PipeIndex Then
                    getDensity = PipeObj(PipeIndex).rho 'This value depends on the density in the connected pipe.
                Else
                    getDensity = 0
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' As the default property, this lets an instance be indexed directly. Index must already lie
    ''' within mvarTransientData's bounds, or the array access throws.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Int32) As CRawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarTransientData(Index) = Value
            ' Do not need to worry about resizing the array
        End Set
    End Property

    ''' <summary>
    ''' The setter copies the value to the parent junction when one is assigned.
    ''' SteadyTransientConsistent reads the junction's copy through ParentObj, so the two stay in
    ''' step.
    ''' </summary>
    Public Property TransientSpecialCondition() As Int32
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Int32)
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public Property OpenPctInfo() As CRawDataSet
        Get
            OpenPctInfo = mvarOpenPctInfo
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarOpenPctInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' This is a linear, 1-based search that returns the first matching name, or 0 when none
    ''' matches. Names are compared without regard to case. When EXE_Mode is set, runtime errors are
    ''' skipped and the last value assigned is returned.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Int32
        Get
            If EXE_Mode Then On Error Resume Next

            Dim i As Int32

            GetConstraintIndexForJunction = 0
            For i = 1 To mvarNumConstraints
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForJunction = i
                    Exit For
                End If
            Next i
        End Get
    End Property

    Public Property ID() As Single
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Single)
            mvarID = Value
        End Set
    End Property

    Public Property IDUnits() As String
        Get
            IDUnits = mvarIDUnits
        End Get
        Set(ByVal Value As String)
            mvarIDUnits = Value
        End Set
    End Property

    Public ReadOnly Property NumMDParams() As Int32
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Indices are 1-based. Anything outside 1 to mvarNumMDParameters returns the Int32 default of
    ''' 0.
    ''' </summary>
    Public ReadOnly Property MDParam(Index As Int32) As Int32
        Get
            If EXE_Mode Then On Error Resume Next
            If (Index > 0) And (Index <= mvarNumMDParameters) Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The setter uses VB's implicit Value parameter. In EXE_Mode, errors during assignment are
    ''' skipped.
    ''' </summary>
    Public Property OptimizeFlag() As Int32
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' These event accessors index their backing arrays directly with no bounds check. Callers must
    ''' keep Index within each array's size.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Int32) As Int32
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Int32) As Int32
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Int32) As Int32
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Int32) As Int32
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Int32) As Int32
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarEventParameter(Index) = Value
        End Set
    End Property

End Class
