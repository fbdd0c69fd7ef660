' Keeps a pump's transient settings consistent with its steady-state settings and the solver,
' through three separate paths. TransferSolverValuesToUser copies one solver value (speed, design
' flow/head, impeller data or control value) into the pump's user-facing property and saves the
' old value in an mvarStored field. A later call with ResetFlag set puts the saved value back, so
' each reset call must follow a non-reset call for the same parameter. GetTransientTextData turns
' the stored transient tables and event settings into a tab-separated text report.
' SteadyTransientConsistent works out the value the transient data should start from, given pump
' type, control type and the parent junction's Special Condition, compares it with the data, and
' returns a message on mismatch.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Partial Friend Class CJctPump

    ' 0 = Time Data Provided
    ' 1 = Single Event
    ' 2 = Dual Event, Cyclic Logic
    ' 3 = Dual Event, Sequential Logic

    '-SPECIAL DC DCCV CONTROL VALUES

    '-LOAD FLAG USED IN LOADING SAVED FILE TO PREVENT
    '-SERVICE DC DCCV MODULE CALL IF CALLED BY FORM_CLICK

    'Stored values when user switches modes.


    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        ' Any nonzero argument sets LoadFlag to True and zero sets it to False; the ByRef argument
        ' is only read, never changed.
        LoadFlag = (LoadFlagValue <> 0)

    End Sub
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ValueToSet As Single = Nothing)

    End Sub
    ''' <summary>
    ''' Only the solverValueTypeAll and solverValueTypeGSC types do anything; other types return
    ''' without changes. GSCParameter defaults to Nothing, which becomes 0 for an Integer, so
    ''' leaving it out selects the speed case.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ResetFlag As Boolean = False)
        'ResetFlag used to revert back to original solver values.
        'Possibly not the best approach, but better than others.

        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then

            ' GSCParameter picks the property: 0 is speed, 1 and 2 are design flow/head, 3 is
            ' impeller data and 4 is control value. Any other number changes nothing.
            Select Case GSCParameter

                Case 0
                    If ResetFlag = False Then
                        ' The current value is saved before it is overwritten. Two non-reset calls
                        ' in a row would overwrite the saved value with the first solver value,
                        ' and a later reset would then restore that value instead of the user's.
                        mvarStoredSpeed = Speed
                        ' The solver gives speed as a percent and Speed holds a fraction, so a
                        ' solver value of 85 makes Speed 0.85. SteadyTransientConsistent
                        ' multiplies by 100 again to get back to a percent.
                        Speed = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) / 100.0!

                    Else
                        Speed = mvarStoredSpeed
                    End If

                ' Parameters 1 and 2 both write DesignFlowHead and share one stored slot, so a
                ' reset restores whichever value was saved last.
                Case 1, 2
                    If ResetFlag = False Then
                        mvarStoredDesignFlowHead = DesignFlowHead
                        DesignFlowHead = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        DesignFlowHead = mvarStoredDesignFlowHead
                    End If

                Case 3
                    ' Impeller data is only swapped for variation types 1 and 2; for any other
                    ' type nothing is saved or changed.
                    If ImpellerVariationType = 1 Then
                        If ResetFlag = False Then
                            mvarStoredImpellerData = ImpellerData
                            ' Type 1 divides a percent by 100, so a solver value of 90 gives 0.9.
                            ImpellerData = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) / 100.0!
                        Else
                            ImpellerData = mvarStoredImpellerData
                        End If

                    ElseIf ImpellerVariationType = 2 Then
                        If ResetFlag = False Then
                            mvarStoredImpellerData = ImpellerData
                            ' Type 2 stores the solver value negated, so a solver value of 12
                            ' gives ImpellerData of -12.
                            ImpellerData = -GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                        Else
                            ImpellerData = mvarStoredImpellerData
                        End If
                    End If
                Case 4
                    If ResetFlag = False Then
                        mvarStoredControlValue = ControlValue
                        ' Unlike speed, the control value is copied without scaling.
                        ControlValue = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        ControlValue = mvarStoredControlValue
                    End If

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Returns an empty string when neither of the two transient data sets has varying Y data.
    ''' Otherwise it returns a header line followed by tab-indented lines for each data set that
    ''' varies.
    ''' </summary>
    Public Function GetTransientTextData() As String

        Dim Junc As Integer
        Dim Txt As String
        Dim N As Integer
        Dim PressStagStr As String
        Dim endEventJunc As Integer

        Txt = ""
        ' Index 0 is the first event, or the only data set, and index 1 is the second event.
        ' Either one varying is enough to produce the report.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            Txt = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"
            If TransientSpecialCondition = STOutOfService Then
                Txt = Txt & vbCrLf & vbTab & "Transient Special Condition set - transient data will be ignored"
            End If
            If PctDependentValues = YES Then
                Txt = Txt & vbCrLf & vbTab & "Dependent values are a percent of steady-state values"
            End If
            'For double event transient, need to look at both data sets (or just event 1 if cyclic)
            endEventJunc = 0
            ' The dual-event modes raise endEventJunc to 1 so the loop below also reports the
            ' second data set. Time-data and single-event modes report only set 0.
            If AbsoluteTime = transientAbsolute Then
                Txt = Txt & vbCrLf & vbTab & "Time Data"
            ElseIf AbsoluteTime = transientSingleEvent Then
                Txt = Txt & vbCrLf & vbTab & "Single Event Transient Data"
            ElseIf AbsoluteTime = transientCyclicDoubleEvent Then
                Txt = Txt & vbCrLf & vbTab & "First Event of Cyclic Dual Event Transient Data"
                endEventJunc = 1
            ElseIf AbsoluteTime = transientSequentialDoubleEvent Then
                Txt = Txt & vbCrLf & vbTab & "First Event of Sequential Dual Event Transient Data"
                endEventJunc = 1
            End If

            ' A data set whose Y data does not vary is skipped entirely, including its event and
            ' table lines.
            For Junc = 0 To endEventJunc
                If mvarTransientData(Junc).YDataVaries(1) Then
                    ' Before the second event's own header, an extra line break leaves a blank
                    ' line between the two events.
                    If Junc = 1 Then
                        Txt = Txt & vbCrLf
                        If AbsoluteTime = transientCyclicDoubleEvent Then
                            Txt = Txt & vbCrLf & vbTab & "Second Event of Cyclic Dual Event Transient Data"
                        ElseIf AbsoluteTime = transientSequentialDoubleEvent Then
                            Txt = Txt & vbCrLf & vbTab & "Second Event of Sequential Dual Event Transient Data"
                        End If
                    End If

                    ' This relies on the mode numbers in the class header: single event is 1 and
                    ' both dual modes are higher, so event details are written for every mode
                    ' except plain time data.
                    If AbsoluteTime >= transientSingleEvent Then
                        Txt = Txt & vbCrLf & vbTab & "Event Parameter: " & GetEventText(mvarEventParameter(Junc), False)
                        ' EventParameterType decides how the location is described: 1 to 3 name a
                        ' junction, -2 names two pipe ends and -1 names one pipe end. Any other
                        ' type writes no location line.
                        Select Case EventParameterType(mvarEventParameter(Junc))
                            Case 1, 2, 3
                                Txt = Txt & vbCrLf & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(Junc))
                            Case -2
                                Txt = Txt & vbCrLf & vbTab & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(Junc))
                                If mvarEventFirstLocation(Junc) = 1 Then
                                    Txt = Txt & " inlet"
                                Else
                                    Txt = Txt & " outlet"
                                End If
                                Txt = Txt & vbCrLf & vbTab & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(Junc))
                                If mvarEventSecondLocation(Junc) = 0 Then
                                    Txt = Txt & " inlet"
                                Else
                                    Txt = Txt & " outlet"
                                End If
                            Case -1
                                ' A location flag of 1 writes inlet and any other value writes
                                ' outlet.
                                Txt = Txt & vbCrLf & vbTab & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(Junc))
                                If mvarEventFirstLocation(Junc) = 1 Then
                                    Txt = Txt & " inlet"
                                Else
                                    Txt = Txt & " outlet"
                                End If
                        End Select
                        Txt = Txt & vbCrLf & vbTab & "Event Criteria: "
                        ' Event parameters 0 to 7 and 11 to 30 are written as operator, value and
                        ' units. Parameters 8 and 9 are written as a valve state with False, and
                        ' 10 with True. Any other number leaves "Event Criteria: " with nothing
                        ' after it.
                        Select Case mvarEventParameter(Junc)
                            Case 0 To 7, 11 To 30
                                Txt = Txt & GetOperatorText(mvarEventOperator(Junc)) & " " & ToSTR(mvarEventValue(Junc)) & " " & mvarEventValueUnits(Junc)
                            Case 8, 9
                                Txt = Txt & GetValveStateText(mvarEventOperator(Junc), False)
                            Case 10
                                Txt = Txt & GetValveStateText(mvarEventOperator(Junc), True)

                        End Select
                    End If

                    ' The column heading names the dependent quantity. Curve pumps take it from
                    ' ControlType, with EGL or stagnation chosen when ControlPressureStagnation is
                    ' ptpEGL, and HGL or static otherwise. Analytic pumps take it from the pump
                    ' type alone.
                    Select Case PumpType
                        Case ptCurve
                            Select Case ControlType
                                Case conNone
                                    Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Speed "
                                Case conFlow
                                    Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Vol. Flow Rate "
                                Case conMassFlow
                                    Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Mass Flow Rate "
                                Case conHead
                                    PressStagStr = "Discharge"
                                    If ControlPressureStagnation = ptpEGL Then
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " EGL "
                                    Else
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " HGL "
                                    End If
                                Case conPressure
                                    PressStagStr = "Discharge"
                                    If ControlPressureStagnation = ptpEGL Then
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " Stagnation Pressure "
                                    Else
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " Static Pressure "
                                    End If
                                Case conSuctionHead
                                    PressStagStr = "Suction"
                                    If ControlPressureStagnation = ptpEGL Then
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " EGL "
                                    Else
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " HGL "
                                    End If
                                Case conSuctionPressure
                                    PressStagStr = "Suction"
                                    If ControlPressureStagnation = ptpEGL Then
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " Stagnation Pressure "
                                    Else
                                        Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & PressStagStr & " Static Pressure "
                                    End If
                            End Select
                        Case ptAnalFlow
                            Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Vol. Flow Rate "
                        Case ptAnalMassFlow
                            Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Mass Flow Rate "
                        Case ptAnalHeadRise
                            Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Head Rise "
                        Case ptAnalPress
                            Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Pressure Rise "
                        Case ptAnalPressRatio
                            Txt = Txt & vbCrLf & vbTab & "Time" & vbTab & "Compression Ratio "
                    End Select
                    ' In percent mode the Y units are replaced by the percent label, to match the
                    ' header note written earlier.
                    If PctDependentValues = NO Then
                        Txt = Txt & vbCrLf & vbTab & mvarTransientData(Junc).XUnits & vbTab & mvarTransientData(Junc).YUnits(1)
                    Else
                        Txt = Txt & vbCrLf & vbTab & mvarTransientData(Junc).XUnits & vbTab & "Percent of Steady Value"
                    End If
                    ' Data points are 1-based. With zero points the loop writes nothing and only
                    ' the heading lines appear.
                    For N = 1 To mvarTransientData(Junc).NumDataPoints
                        Txt = Txt & vbCrLf & vbTab & ToSTR(mvarTransientData(Junc).XValue(N)) & vbTab & ToSTR(mvarTransientData(Junc).YValue(N, 1))
                    Next
                    ' The repeat note is written per data set, so each event can show its own.
                    If mvarRepeatTransient(Junc) = True Then
                        Txt = Txt & vbCrLf & vbTab & "Repeat data at end"
                    End If
                End If
            Next
        End If
        Return Txt
    End Function

    ''' <summary>
    ''' Returns True when no check applies or every check passes; otherwise it returns False and
    ''' ErrorMessage holds the explanation. The checks run only when the needed units exist, the
    ''' analysis is not steady-only and the pump has no transient Special Condition.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean

        Dim SteadyUseValue As String
        Dim SteadyCheckVal As Single
        Dim TransCheckVal As Single
        Dim SteadyTime As Single
        Dim InitialTransVal As Single

        Dim Consistent As Boolean
        Dim ErrorFound As Boolean

        ' The outputs start out as consistent with an empty message, so every skip path below
        ' returns True and "".
        ErrorFound = False
        Consistent = True
        ErrorMessage = ""

        ' These two empty branches skip all checks when a controlled curve pump lacks control
        ' units, or an analytic pump lacks design units, and return True.
        If PumpType = ptCurve And ControlType > conNone And Not UnitsExist(ControlUnits) Then
        ElseIf PumpType > ptCurve And Not UnitsExist(DesignFlowHeadUnits) Then
        Else
            If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                If TransientSpecialCondition = STNone Then
                    ' SteadyUseValue only supplies wording for the messages below; an uncontrolled
                    ' pump gets an empty phrase.
                    Select Case ControlType
                        Case conHead : SteadyUseValue = "discharge head"
                        Case conPressure : SteadyUseValue = "discharge pressure"
                        Case conFlow : SteadyUseValue = "volumetric flow rate"
                        Case conMassFlow : SteadyUseValue = "mass flow rate"
                        Case conSuctionHead : SteadyUseValue = "suction head"
                        Case conSuctionPressure : SteadyUseValue = "suction pressure"
                        Case Else : SteadyUseValue = ""
                    End Select
                    ' SteadyCheckVal becomes the value the first transient point must match. For
                    ' example, with Speed 0.85 and absolute values it is 85. In percent mode it is
                    ' 100, and an off-no-through pump must start at 0%.
                    If PumpType = ptCurve And ControlType = conNone Then
                        If ParentObj.SpecialCondition = STOutOfService Then
                            Consistent = False
                            ErrorMessage = "This Pump has a Special Condition to allow no flow, which is not consistent with transient pump curve usage."
                            ErrorMessage = ErrorMessage & " The proper Special Condition for a pump curve is 'Off With Flow Through'"
                            ' Exit Function skips the Return at the end, so the function's
                            ' implicit result, False for Boolean, reaches the caller along with
                            ' the message.
                            Exit Function
                        ElseIf ParentObj.SpecialCondition = STOutOfServiceNoThru Then
                            SteadyCheckVal = 0.0! 'Returns expected Value for Speed PCT.
                        ElseIf PctDependentValues = NO Then
                            SteadyCheckVal = Speed * 100.0! 'Returns actual value for speed PCT
                        Else
                            SteadyCheckVal = 100.0! '100 for no control percent dependent values.
                        End If

                    ElseIf (PumpType = ptAnalHeadRise Or PumpType = ptAnalPress Or PumpType = ptAnalPressRatio) And ControlType = conNone Then
                        ' Fixed head, pressure and ratio pumps reject both Special Conditions
                        ' outright.
                        If ParentObj.SpecialCondition = STOutOfServiceNoThru Or ParentObj.SpecialCondition = STOutOfService Then
                            Consistent = False
                            ErrorMessage = "Pumps which use fixed pressure or head rise cannot have a special condition."
                            Exit Function
                        ElseIf PctDependentValues = NO Then
                            SteadyCheckVal = DesignFlowHead
                        Else
                            SteadyCheckVal = 100.0!
                        End If
                    ElseIf PumpType = ptCurve And ControlType > conNone Then
                        ' For controlled curve pumps, the no-through condition is always rejected.
                        ' The out-of-service condition is accepted only for flow or mass-flow
                        ' control, where the transient is expected to start at 0.
                        If ParentObj.SpecialCondition = STOutOfServiceNoThru Then
                            Select Case ControlType
                                Case conFlow, conMassFlow
                                    ErrorMessage = "This Pump has a Special Condition to allow uncontrolled through flow, which is not consistent with transient controlled " & SteadyUseValue & " usage."
                                    ErrorMessage = ErrorMessage & " The proper Special Condition for a Pump with controlled " & SteadyUseValue & " is 'Off With No Flow'"
                                Case Else
                                    ErrorMessage = "This Pump has a Special Condition to allow uncontrolled through flow, which is not consistent with transient controlled " & SteadyUseValue & " usage."
                                    ErrorMessage = ErrorMessage & " Special Conditions should not be used for a Pump with controlled " & SteadyUseValue & "."
                            End Select
                            Consistent = False
                            Exit Function
                        ElseIf ParentObj.SpecialCondition = STOutOfService Then
                            Select Case ControlType
                                Case conFlow, conMassFlow
                                    SteadyCheckVal = 0.0
                                Case Else
                                    ErrorMessage = "This Pump has a Special Condition to allow no through flow, which is not consistent with transient controlled " & SteadyUseValue & " usage."
                                    ErrorMessage = ErrorMessage & " Special Conditions should not be used for a Pump with controlled " & SteadyUseValue & "."
                                    Consistent = False
                                    Exit Function
                            End Select
                        ElseIf PctDependentValues = NO Then
                            SteadyCheckVal = ControlValue
                        Else
                            SteadyCheckVal = 100.0!
                        End If
                    ElseIf PumpType = ptAnalFlow Or PumpType = ptAnalMassFlow Then
                        ' Fixed-flow pumps reverse the curve-pump rules: no-through is rejected,
                        ' and out-of-service means the flow should start at 0.
                        If ParentObj.SpecialCondition = STOutOfServiceNoThru Then
                            Consistent = False
                            ErrorMessage = "This Pump has a Special Condition to allow uncontrolled through flow, which is not consistent with transient flow specification usage."
                            Exit Function
                        ElseIf ParentObj.SpecialCondition = STOutOfService Then
                            SteadyCheckVal = 0.0
                        ElseIf PctDependentValues = NO Then
                            SteadyCheckVal = DesignFlowHead
                        Else
                            SteadyCheckVal = 100.0
                        End If
                    End If
                    'Check initial values.
                    SteadyTime = 0.0!
                    ' A pump type and control type pair that matches none of the branches above
                    ' leaves SteadyCheckVal at 0. Time-data mode reads data set 0 at the
                    ' simulation start time; event modes read it at time 0. The result is compared
                    ' using NearRealNumbers with a tolerance argument of 0.999.
                    Select Case AbsoluteTime
                        Case transientAbsolute
                            ' StartTimeSeconds is converted into the user's preferred time units
                            ' so that it lines up with the X values of the data table.
                            SteadyTime = TransientControl.StartTimeSeconds * GetConversionFactor(ptSeconds, "seconds", ParameterData.PreferredUnits(ptSeconds))
                            InitialTransVal = TransientData(0).GetInterpolatedValue(SteadyTime, 1, True, False, 0)
                            If Not NearRealNumbers(SteadyCheckVal, InitialTransVal, 0.999) Then
                                ErrorFound = True
                            End If
                        ' Case Is >= covers single-event and both dual-event modes. Only the first
                        ' data set's starting value is checked here.
                        Case Is >= transientSingleEvent
                            SteadyTime = 0.0!
                            InitialTransVal = TransientData(0).GetInterpolatedValue(SteadyTime, 1, True, False, 0)
                            If Not NearRealNumbers(SteadyCheckVal, InitialTransVal, 0.999) Then
                                ErrorFound = True
                            End If
                    End Select
                    ' The message is built for the same pump and control type as the branch that
                    ' set SteadyCheckVal, so the wording matches the value that was compared.
                    If ErrorFound Then
                        If PumpType = ptCurve And ControlType = conNone Then
                            If ParentObj.SpecialCondition = STOutOfServiceNoThru Then
                                ErrorMessage = "Steady-state speed is 0% because of Special Condition."
                            Else
                                ErrorMessage = "Steady-state speed is " & FormatStandard(SteadyCheckVal, True) & "%."
                            End If
                            ErrorMessage = ErrorMessage & " Initial transient speed is " & FormatStandard(InitialTransVal, True) & "%."

                        ElseIf PumpType = ptCurve And ControlType > conNone Then
                            If PctDependentValues = NO Then
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state Pump is off with no flow."
                                Else
                                    ErrorMessage = "Steady-state " & SteadyUseValue & " is " & FormatStandard(SteadyCheckVal, True) & "."
                                End If
                                ErrorMessage = ErrorMessage & " Initial transient " & SteadyUseValue & " is " & FormatStandard(InitialTransVal, True) & "."
                            Else
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state Pump is off with no flow."
                                    ErrorMessage = ErrorMessage & " Initial transient " & SteadyUseValue & " percentage should be 0%."
                                Else
                                    ErrorMessage = "Initial transient " & SteadyUseValue & " percentage should be 100%, but is specified as " & FormatStandard(InitialTransVal, True) & "%."
                                End If
                            End If
                        ElseIf PumpType = ptAnalHeadRise Or PumpType = ptAnalPress Or PumpType = ptAnalPressRatio Then
                            If PctDependentValues = NO Then
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state flow is off with no flow.."
                                Else
                                    ErrorMessage = "Steady-state pressure/head rise is " & FormatStandard(SteadyCheckVal, True) & "."
                                End If
                                ErrorMessage = ErrorMessage & vbCrLf & "Initial transient pressure/head rise is " & FormatStandard(InitialTransVal, True) & "."
                            Else
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state Pump is off with no flow."
                                    ErrorMessage = ErrorMessage & vbCrLf & "Initial transient pressure/head rise percentage should be 0%."
                                Else
                                    ErrorMessage = "Initial transient pressure/head rise percentage should be 100%, but is specified as " & FormatStandard(InitialTransVal, True) & "%."
                                End If
                            End If
                        ElseIf PumpType = ptAnalFlow Or PumpType = ptAnalMassFlow Then
                            If PctDependentValues = NO Then
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state flow is off with no flow.."
                                Else
                                    ErrorMessage = "Steady-state flow is " & FormatStandard(SteadyCheckVal, True) & "."
                                End If
                                ErrorMessage = ErrorMessage & vbCrLf & "Initial transient flow is " & FormatStandard(InitialTransVal, True) & "."
                            Else
                                If ParentObj.SpecialCondition = STOutOfService Then
                                    ErrorMessage = "Steady-state Pump is off with no flow."
                                    ErrorMessage = ErrorMessage & vbCrLf & "Initial transient flow percentage should be 0%."
                                Else
                                    ErrorMessage = "Initial transient flow percentage should be 100%, but is specified as " & FormatStandard(InitialTransVal, True) & "%."
                                End If
                            End If
                        End If
                        ' The header is put in front of the branch message after it is built, so
                        ' each branch can set ErrorMessage freely.
                        ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage
                        'Time compare
                        If AbsoluteTime = transientAbsolute Then
                            ' In time-data mode, the message also points out a start-time mismatch
                            ' between the first data point and the simulation start. A simulation
                            ' start of 0 suppresses this note.
                            SteadyTime = TransientControl.StartTimeSeconds * GetConversionFactor(ptSeconds, "seconds", ParameterData.PreferredUnits(ptSeconds))
                            'Compare start times. These should be equal.
                            If SteadyTime <> TransientData(0).XValue(1) And SteadyTime <> 0 Then
                                ErrorMessage = ErrorMessage & vbCrLf & "Note: The pump transient start time (" & TransientData(0).XValue(1).ToString & " " & ParameterData.PreferredUnits(ptSeconds) & ") is different than simulation start time (" & SteadyTime.ToString & " " & ParameterData.PreferredUnits(ptSeconds) & ")."
                            End If
                        End If
                    Else
                        ' Only the first branch of this chain that applies runs. When both data
                        ' sets repeat and the first passes, the second set's branch checks it, and
                        ' the percent-of-closed check runs only when neither repeat branch applies.
                        If SteadyCheckVal = 0 And ParentObj.SpecialCondition = STNone Then
                            ' This is reached only after the initial-value check passed, so the
                            ' transient also starts at about 0 while the pump has no Special
                            ' Condition.
                            ErrorMessage = "Steady-state Pump has zero speed. If the speed is zero, the Pump should have a Special Condition set."
                            Consistent = False
                            Exit Function
                        ElseIf RepeatTransient(0) And Not (RepeatTransient(1) And AbsoluteTime >= transientCyclicDoubleEvent And NearRealNumbers(TransientData(0).YValue(1, 1), TransientData(0).YValue(TransientData(0).NumDataPoints, 1), 0.99999)) Then
                            ' Repeat checks compare a table's first and last Y values with the
                            ' tighter tolerance argument 0.99999, because the data loops back to
                            ' its start when it repeats.
                            TransCheckVal = TransientData(0).YValue(1, 1)
                            InitialTransVal = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
                            If Not NearRealNumbers(TransCheckVal, InitialTransVal, 0.99999) Then
                                ErrorFound = True
                                ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                                ErrorMessage = ErrorMessage & vbCrLf
                                ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(TransCheckVal, True) & "."
                                ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(InitialTransVal, True) & "."
                            End If
                        ElseIf RepeatTransient(1) And AbsoluteTime >= transientCyclicDoubleEvent Then
                            ' The second data set is checked only in dual-event modes; in the
                            ' other modes its repeat flag is ignored.
                            TransCheckVal = TransientData(1).YValue(1, 1)
                            InitialTransVal = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)
                            If Not NearRealNumbers(TransCheckVal, InitialTransVal, 0.99999) Then
                                ErrorFound = True
                                ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                                ErrorMessage = ErrorMessage & vbCrLf
                                ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(TransCheckVal, True) & "."
                                ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(InitialTransVal, True) & "."
                            End If
                            'Check for Time-Dependent* or Percent*
                        ElseIf PctDependentValues = YES And ParentObj.SpecialCondition = STOutOfService Then
                            ' A percent of steady-state has no base when the steady state is
                            ' closed, so this combination is flagged even though the initial value
                            ' matched.
                            ErrorFound = True
                            ErrorMessage = "The Pump is closed (using a Special Condition) and the transient is specified"
                            ErrorMessage = ErrorMessage & " as a percentage of steady-state. Since the steady-state condition is closed"
                            ErrorMessage = ErrorMessage & " the steady-state is undefined. This operation is not allowed."
                            ErrorMessage = ErrorMessage & vbCrLf & vbCrLf & "It is recommended that you change the transient to use Absolute Values."
                        End If
                    End If
                    ' The result comes only from ErrorFound here, since every earlier path that
                    ' sets Consistent to False leaves through Exit Function.
                    Consistent = Not ErrorFound
                End If
            End If
        End If

        ' Paths skipped by the units, analysis-type or Special Condition tests arrive here with
        ' Consistent still True.
        Return Consistent

    End Function

End Class
