' Holds the valve junction's type-specific behaviour: resetting its inputs to library defaults,
' checking that transient loss data agrees with the steady-state loss value, producing a
' tab-formatted text listing of the transient data, renaming constraints, writing the
' type-specific fields as one comma-delimited record, and keeping raw data file references in step
' with the loss type. InitializeJctType creates the loss multiplier, open-percent and two
' transient data sets that later methods read. The transient slots 0 and 1 hold the first and
' second event, and their data sets and event arrays are shared by the consistency check, the text
' listing and the record writer. LossType, PctDependentValues, AbsoluteTime and
' TransientSpecialCondition decide which branches each of those methods takes.
Option Compare Text
Option Strict Off
Option Explicit On


Partial Friend Class CJctValve

    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'Purpose: fill params with default values, when Junction library is selected.
        If EXE_Mode Then On Error Resume Next

        LoadFlag = False
        ' JctName, MaxNumPipes and SpcCond are ByRef, so these three values are handed back to the
        ' caller as well as setting this object's own state.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        ExitType = 0
        LossType = 0
        ' The pressure and flow types come from the model's global parameter data, so a newly
        ' selected valve follows the current model settings rather than a fixed default.
        PressureType = COMPDATA.ParameterData.PressureType
        PressureUnits = "None"
        FlowType = COMPDATA.ParameterData.FlowType
        FlowUnits = "None"
        MaxGraphX = -1
        CurveFitType = 1
        NumCurveFitConsts = 5
        ' The constant array is sized to exactly NumCurveFitConsts entries, indices 0 to 4.
        ' BuildJctTypeData writes that count followed by that many constants, so the array size
        ' and the count must stay equal.
        ReDim mvarCurveFitConstant(NumCurveFitConsts - 1)
        Dim i As Integer
        For i = 0 To NumCurveFitConsts - 1
            mvarCurveFitConstant(i) = 0
        Next i
        BackPressureType = COMPDATA.ParameterData.PressureType
        BackPressure = 0
        BackPressureUnits = "None"
        BackTemperature = 0
        BackTemperatureUnits = "None"
        RestrictedArea = 0
        RestrictedAreaUnits = "None"
        ' These loss-type selectors and user loss values start at -1 rather than 0.
        ' SteadyTransientConsistent returns early whenever mvarUserLossValue is negative.
        Darby3KLossType = -1
        EquivLengthLossType = -1
        LossValueUser = -1
        LossValueUser2 = -1
        LossValueUser3 = -1
        mvarBaseAreaType = 0
        mvarBaseAreaValue = 0
        mvarBaseAreaUnits = "None"
        mvarBaseAreaSqFt = 0
        SpecialLossType = 0
        CvKvFromTable = 0
        ValveSource = valveSourceEnum.valveSourceUser
        AddLossID = 0
        AddLossIndex = 0
        IDUnits = "None"
        FD = 0
        FL = 0
        ID = 0
        RedPortType = 15
        PortDia = 0
        InletAngle = 0
        OutletAngle = 0
        RedPortUnits = "None"
        AngleSame = True
        UseRedPortLoss = False
        ' Each new CRawDataSet gets two Y groups with unitless axes; BuildJctTypeData later
        ' serializes this set and mvarOpenPctInfo whole.
        mvarLossMultipliers = New CRawDataSet
        With mvarLossMultipliers
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        mvarLossMultiplierValue = 1.0#
        mvarOpenPctInfo = New CRawDataSet
        With mvarOpenPctInfo
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        mvarOptimizeFlag = optOptimizeVariableEnum.optOptimizeVariableNone
        ' Constraints are cleared here, so BuildJctTypeData writes a zero constraint count until
        ' new constraints are added.
        ClearConstraints()
        JctCostDBDesc = "NA"
        RefDensityType = refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"
        ' Both transient slots are reset because the text listing, the consistency check and the
        ' record writer all index slots 0 and 1.
        For i = 0 To 1
            mvarTransientData(i) = New CRawDataSet
            With mvarTransientData(i)
                .ResetNumYGroups(1)
                ' Transient X values are kept in the preferred time unit, so
                ' SteadyTransientConsistent converts the simulation start time into this same unit
                ' before interpolating.
                .XUnits = COMPDATA.ParameterData.PreferredUnits(UNITS.UnitTypeEnum.unitTypeTime)
                .YUnits(1) = "None"
            End With
            ' A value of -1 marks an event slot with no parameter, operator, location or object
            ' chosen yet; each slot's eight event fields are written to the record even when
            ' unset.
            mvarEventParameter(i) = -1
            mvarEventOperator(i) = -1
            mvarEventValueUnits(i) = "None"
            mvarEventFirstLocation(i) = -1
            mvarEventFirstObject(i) = -1
            mvarEventSecondLocation(i) = -1
            mvarEventSecondObject(i) = -1
        Next i
        PctDependentValues = 0
        TransientSpecialCondition = 0
        ' Neither event repeats by default, so the repeat checks in SteadyTransientConsistent stay
        ' inactive for a fresh valve.
        mvarRepeatTransient(0) = transientRepeatEnum.transientRepeatNone
        mvarRepeatTransient(1) = transientRepeatEnum.transientRepeatNone
        AbsoluteTime = 0
        ' These flags describe which features this junction type offers, such as restricted area,
        ' constraints, events, cost data, special conditions and transient data, but not pipe
        ' values or reference pressure.
        GroveFlexflowUsed = False
        JctHasPipeValues = False
        JctHasRestrictedArea = True
        JctHasConstraints = True
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = True

        'Junction Y Outputs
        NumTransientOutput = 0
        'Junction Y Types
        NumTransientDataTypes = 0
    End Sub
    Public Sub TransientUpdate()
    End Sub
    ''' <summary>
    ''' Returns True when the check does not apply or passes. Returns False only after ErrorMessage
    ''' has been filled with a user-facing explanation of the mismatch.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean
        'Inputs are what is currently on the screen
        '1. Check steady relation to first value of transient
        Dim SteadyValue As Single
        Dim InterpValue As Single
        Dim InitialValue2 As Single
        Dim LastValue As Single

        Dim WasValue As Boolean
        Dim Success As Boolean = True
        WasValue = False
        ' A negative user loss value or an empty first transient means there is nothing to
        ' compare. The method returns before ErrorMessage is cleared, so the caller's string is
        ' left untouched.
        If mvarUserLossValue < 0 Or (mvarTransientData(0).NumDataPoints = 0) Then Return True
        ' Transient consistency matters only when transient features are shown and the analysis is
        ' not steady-state.
        If COMPDATA.ShowTransientFeatures = False OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            Return True
        End If

        ' From here on a True result always comes with an empty message. A nonzero
        ' TransientSpecialCondition skips every check below and returns True.
        ErrorMessage = ""
        'Check that there is no inconsistency between first data point and steady value.
        If TransientSpecialCondition = 0 Then
            'If the junction has the Special Condition = 1, then set the steady-state value to be -1, which
            'represents the junction closed condition.
            'Status codes: neg is closed
            If ParentObj.SpecialCondition = 1 Then
                ' When the valve is closed by its special condition, the expected initial
                ' transient value depends only on LossType. Cv and Kv (0 and 7) are closed at 0
                ' and K factor (1) at -1, in both absolute and percent mode. Other loss types
                ' leave SteadyValue at 0.
                If PctDependentValues = 0 Then
                    Select Case LossType
                        Case 0, 7
                            SteadyValue = 0
                        Case 1
                            SteadyValue = -1
                        Case Else
                    End Select
                Else
                    Select Case LossType
                        Case 0, 7
                            SteadyValue = 0
                        Case 1
                            SteadyValue = -1
                        Case Else
                    End Select
                End If
            Else 'Else the steady-state gets gotten here
                ' For an open valve, absolute data must start at the user loss value, while
                ' percent-of-steady data must start at 100.
                If PctDependentValues = 0 Then
                    SteadyValue = mvarUserLossValue
                Else
                    SteadyValue = 100
                End If
            End If
            Dim InitialTime As Single = 0
            Select Case AbsoluteTime
                Case transientOptionEnum.transientOptionUseTime
                    ' The start time is converted from seconds to the preferred unit that the
                    ' transient X data uses. For example, with a seconds-to-preferred factor of
                    ' 1/60, a 120 s start becomes 2 before the interpolation.
                    InitialTime = COMPDATA.TransientControl.StartTimeSeconds * UNITS.GetConversionFactor(UNITS.UnitTypeEnum.unitTypeTime, "seconds", COMPDATA.ParameterData.PreferredUnits(UNITS.UnitTypeEnum.unitTypeTime))
                    ' The first transient's Y group 1 is interpolated at the start time and
                    ' compared with the expected steady value through NearRealNumbers with 0.999.
                    InterpValue = TransientData(0).GetInterpolatedValue(InitialTime, 1, True, False, 0)
                    If Not NearRealNumbers(SteadyValue, InterpValue, 0.999) Then
                        WasValue = True
                    End If
                ' Event-driven options measure transient time from the event, so the initial value
                ' is read at time 0. An AbsoluteTime below the first event option that is not
                ' UseTime matches neither case, and no mismatch is flagged.
                Case Is >= transientOptionEnum.transientOptionUseFirstEvent
                    InitialTime = 0
                    InterpValue = TransientData(0).GetInterpolatedValue(InitialTime, 1, True, False, 0)
                    If Not NearRealNumbers(SteadyValue, InterpValue, 0.999) Then
                        WasValue = True
                    End If
            End Select

            If WasValue Then
                ' In absolute mode the message names the steady value and then the initial
                ' transient value, using the label for Cv, Kv or K factor. A loss type other than
                ' 0, 7 or 1 adds no text here.
                If PctDependentValues = 0 Then
                    If ParentObj.SpecialCondition = 1 Then
                        ErrorMessage = "Steady-state valve state is closed."
                    Else
                        If LossType = 0 Then
                            ErrorMessage = "Steady-state Cv is " & CommonStrings.FormatStandard(SteadyValue, True) & "."
                        ElseIf LossType = 7 Then
                            ErrorMessage = "Steady-state Kv is " & CommonStrings.FormatStandard(SteadyValue, True) & "."
                        ElseIf LossType = 1 Then
                            ErrorMessage = "Steady-state K Factor is " & CommonStrings.FormatStandard(SteadyValue, True) & "."
                        End If
                    End If
                    If LossType = 0 Then
                        ErrorMessage = ErrorMessage & vbCrLf & "Initial transient Cv is " & CommonStrings.FormatStandard(InterpValue, True) & "."
                    ElseIf LossType = 7 Then
                        ErrorMessage = ErrorMessage & vbCrLf & "Initial transient Kv is " & CommonStrings.FormatStandard(InterpValue, True) & "."
                    ElseIf LossType = 1 Then
                        ErrorMessage = ErrorMessage & vbCrLf & "Initial transient K Factor is " & CommonStrings.FormatStandard(InterpValue, True) & "."
                    End If
                Else
                    ' In percent mode with a closed valve, the message states the expected start:
                    ' 0% for Cv and Kv, and -1 for K factor, matching the closed steady values
                    ' chosen above.
                    If ParentObj.SpecialCondition = 1 Then
                        ErrorMessage = "Steady-state valve state is closed."
                        If LossType = 0 Then
                            ErrorMessage = ErrorMessage & vbCrLf & "Initial transient Cv percentage should be 0%."
                        ElseIf LossType = 7 Then
                            ErrorMessage = ErrorMessage & vbCrLf & "Initial transient Kv percentage should be 0%."
                        ElseIf LossType = 1 Then
                            ErrorMessage = ErrorMessage & vbCrLf & "Initial transient K Factor percentage should be set to -1 to represent a closed valve."
                        End If
                    Else
                        ' In percent mode with an open valve, the expected start is 100%, and the
                        ' message quotes the percentage actually found.
                        If LossType = 0 Then
                            ErrorMessage = "Initial transient Cv percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(InterpValue, True) & "%."
                        ElseIf LossType = 7 Then
                            ErrorMessage = "Initial transient Kv percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(InterpValue, True) & "%."
                        ElseIf LossType = 1 Then
                            ErrorMessage = "Initial transient K Factor percentage should be 100%, but is specified as " & CommonStrings.FormatStandard(InterpValue, True) & "%."
                        End If
                    End If
                End If

                ' The header is prefixed after the details are built, so every mismatch message
                ' starts with "Inconsistent input." and a blank line.
                ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage

                If AbsoluteTime = transientOptionEnum.transientOptionUseTime Then
                    'Here, we are using time, so the condition is that the start time is identical to DataSet(0 or 1).NumDataPoints = Initial Condition
                    InitialTime = COMPDATA.TransientControl.StartTimeSeconds * UNITS.GetConversionFactor(UNITS.UnitTypeEnum.unitTypeTime, "seconds", COMPDATA.ParameterData.PreferredUnits(UNITS.UnitTypeEnum.unitTypeTime))
                    ' A note about the start time is added only when the first data point's time
                    ' differs from a nonzero simulation start. A start of 0 never produces the
                    ' note, even if the data begins at 5.
                    If InitialTime <> TransientData(0).XValue(1) And InitialTime <> 0 Then

                        ErrorMessage = ErrorMessage & vbCrLf & "Note: The junction transient start time (" & TransientData(0).XValue(1).ToString & " " & COMPDATA.ParameterData.PreferredUnits(UNITS.UnitTypeEnum.unitTypeTime) & ") is different than simulation start time (" & InitialTime.ToString & " " & COMPDATA.ParameterData.PreferredUnits(UNITS.UnitTypeEnum.unitTypeTime) & ")."
                    End If
                End If
            Else
                'If repeat was chosen, the first and last values must be identical. When both sets
                ' repeat and the first passes, the second is checked below.
                If RepeatTransient(0) And Not (RepeatTransient(1) And AbsoluteTime >= 2 And NearRealNumbers(TransientData(0).YValue(1, 1), TransientData(0).YValue(TransientData(0).NumDataPoints, 1), 0.999)) Then
                    ' This branch is skipped only when the second set also repeats, AbsoluteTime
                    ' is at least 2 and the first set's end points already match. In every other
                    ' case where the first set repeats, only the first set is checked and the
                    ' branches below do not run.
                    InitialValue2 = Me.TransientData(0).YValue(1, 1)
                    ' Data points are indexed from 1, so index NumDataPoints is the last point of
                    ' the first set.
                    LastValue = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
                    If Not NearRealNumbers(InitialValue2, LastValue, 0.999) Then
                        WasValue = True
                        ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbCrLf
                        ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & CommonStrings.FormatStandard(InitialValue2, True) & "."
                        ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & CommonStrings.FormatStandard(LastValue, True) & "."
                    End If
                ElseIf RepeatTransient(1) And AbsoluteTime >= 2 Then
                    ' Reached when the second set repeats under an event option of 2 or above and
                    ' the first set either does not repeat or has already passed. The second set's
                    ' first and last points get the same comparison.
                    InitialValue2 = TransientData(1).YValue(1, 1)
                    LastValue = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)
                    If Not NearRealNumbers(InitialValue2, LastValue, 0.999) Then
                        WasValue = True
                        ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbCrLf
                        ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & CommonStrings.FormatStandard(InitialValue2, True) & "."
                        ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & CommonStrings.FormatStandard(LastValue, True) & "."
                    End If
                ElseIf PctDependentValues = 1 And ParentObj.SpecialCondition = 1 Then
                    ' Reached only when neither repeat check ran. Percent-of-steady data on a
                    ' closed valve is always rejected because it has no steady value to be a
                    ' percentage of.
                    WasValue = True
                    'Special condition with percent of steady-state.
                    ErrorMessage = "The valve is closed (using a Special Condition) and the transient is specified"
                    ErrorMessage = ErrorMessage & " as a percentage of steady-state. Since the steady-state condition is closed"
                    ErrorMessage = ErrorMessage & " the steady-state is undefined. This operation is not allowed."
                    ErrorMessage = ErrorMessage & vbCrLf & vbCrLf
                    ErrorMessage = ErrorMessage & "It is recommended that you change the transient to use Absolute Values."
                End If
            End If
            ' Success is False exactly when one of the checks above set WasValue.
            Success = Not WasValue
        End If

        Return Success
    End Function
    ''' <summary>
    ''' Returns an empty string unless the first Y group of at least one transient set varies.
    ''' Otherwise it returns a header line for the parent junction followed by one block per varying
    ''' set.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim i, j, Start, Stop_Renamed As Integer
        Dim TempStr As String

        TempStr = ""
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            ' The header uses the parent junction's number and name, found through
            ' JctObj(ParentJctIndex).
            TempStr = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"
            If TransientSpecialCondition = transientSpecCondEnum.transientSpecCondTransientActive Then
                TempStr = TempStr & vbCrLf & vbTab & "Transient Special Condition set - transient data will be ignored"
            End If
            If PctDependentValues = transientPercentSteadyEnum.transientPercentSteady Then
                TempStr = TempStr & vbCrLf & vbTab & "Dependent values are a percent of steady-state values"
            End If
            ' Start and Stop_Renamed select the slots to list. Time data and single-event data
            ' list only slot 0, while both dual-event options also list slot 1.
            Start = 0
            Stop_Renamed = 0
            Select Case AbsoluteTime
                Case transientOptionEnum.transientOptionUseTime
                    TempStr = TempStr & vbCrLf & vbTab & "Time Data"
                Case transientOptionEnum.transientOptionSingleEvent
                    TempStr = TempStr & vbCrLf & vbTab & "Single Event Transient Data"
                Case transientOptionEnum.transientOptionDualEventCyclic
                    TempStr = TempStr & vbCrLf & vbTab & "First Event of Cyclic Dual Event Transient Data"
                    Stop_Renamed = 1
                Case transientOptionEnum.transientOptionDualEventSequential
                    TempStr = TempStr & vbCrLf & vbTab & "First Event of Sequential Dual Event Transient Data"
                    Stop_Renamed = 1
            End Select
            For i = Start To Stop_Renamed
                ' A slot whose first Y group does not vary is skipped entirely, including its
                ' event details and headings.
                If mvarTransientData(i).YDataVaries(1) Then
                    ' The second slot is separated from the first by a blank line and gets its own
                    ' heading. Other AbsoluteTime values add only the blank line.
                    If i = 1 Then
                        TempStr = TempStr & vbCrLf
                        Select Case AbsoluteTime
                            Case transientOptionEnum.transientOptionDualEventCyclic
                                TempStr = TempStr & vbCrLf & vbTab & "Second Event of Cyclic Dual Event Transient Data"
                            Case transientOptionEnum.transientOptionDualEventSequential
                                TempStr = TempStr & vbCrLf & vbTab & "Second Event of Sequential Dual Event Transient Data"
                            Case Else
                        End Select
                    End If
                    ' Event parameter, location and criteria lines appear only for event-driven
                    ' options; time-based data goes straight to the table.
                    If AbsoluteTime >= transientOptionEnum.transientOptionUseFirstEvent Then
                        TempStr = TempStr & vbCrLf & vbTab & "Event Parameter: " & GetEventText(mvarEventParameter(i), False)
                        ' EventParameterType groups parameters by location. -1 is a single pipe
                        ' end, -2 is two pipe ends, and 1 to 3 are a junction given by the first
                        ' object. Any other category writes no location line.
                        Select Case EventParameterType(mvarEventParameter(i))
                            'Any pipe events
                            Case -1
                                TempStr = TempStr & vbCrLf & vbTab & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                If mvarEventFirstLocation(i) = 1 Then
                                    TempStr = TempStr & " inlet"
                                Else
                                    TempStr = TempStr & " outlet"
                                End If
                            Case -2
                                TempStr = TempStr & vbCrLf & vbTab & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                '2-pipe parameters
                                If mvarEventFirstLocation(i) = 1 Then
                                    TempStr = TempStr & " inlet"
                                Else
                                    TempStr = TempStr & " outlet"
                                End If
                                TempStr = TempStr & vbCrLf & vbTab & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(i))
                                If mvarEventSecondLocation(i) = 0 Then
                                    TempStr = TempStr & " inlet"
                                Else
                                    TempStr = TempStr & " outlet"
                                End If
                            Case 1
                                TempStr = TempStr & vbCrLf & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(i))
                            Case 2
                                TempStr = TempStr & vbCrLf & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(i))
                            Case 3
                                TempStr = TempStr & vbCrLf & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(i))
                        End Select
                        TempStr = TempStr & vbCrLf & vbTab & "Event Criteria: "
                        't mvarEventParameter values are: 0 = time, 1 = step number, 2 = density, 3 = temperature, 4 = quality
                        'Part of the If...then tree is 8 = special condition == 0, 9 = Special Condition =1
                        Select Case mvarEventParameter(i)
                            ' For these parameters the criterion is shown as operator, value and
                            ' units. Parameters 8 to 10 show a valve state instead, and any
                            ' unlisted parameter leaves "Event Criteria: " with nothing after it.
                            Case 0, 1, 2, 3, 4, 5, 6, 7, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
                                TempStr = TempStr & GetOperatorText(mvarEventOperator(i)) & " " & ToSTR(mvarEventValue(i)) & " " & mvarEventValueUnits(i)
                            Case 8, 9
                                TempStr = TempStr & GetValveStateText(mvarEventOperator(i), False)
                            Case 10
                                TempStr = TempStr & GetValveStateText(mvarEventOperator(i), True)
                        End Select
                    End If
                    ' The column header names Cv, Kv or K according to LossType. Other loss types
                    ' get no header line, although the data rows are still written.
                    If LossType = 0 Then
                        TempStr = TempStr & vbCrLf & vbTab & "Time" & vbTab & "Cv"
                    ElseIf LossType = 7 Then
                        TempStr = TempStr & vbCrLf & vbTab & "Time" & vbTab & "Kv"
                    ElseIf LossType = 1 Then
                        TempStr = TempStr & vbCrLf & vbTab & "Time" & vbTab & "K"
                    End If
                    If PctDependentValues = transientPercentSteadyEnum.transientPercentSteady Then
                        TempStr = TempStr & " " & AddParen("Percent of Steady Value", False)
                    End If
                    ' Each data row is written as a time and the value from Y group 1, separated
                    ' by a tab, for points 1 to NumDataPoints.
                    For j = 1 To mvarTransientData(i).NumDataPoints
                        TempStr = TempStr & vbCrLf & vbTab & ToSTR(mvarTransientData(i).XValue(j)) & vbTab & ToSTR(mvarTransientData(i).YValue(j, 1))
                    Next j
                    If mvarRepeatTransient(i) = transientRepeatEnum.transientRepeatEnd Then
                        TempStr = TempStr & vbCrLf & vbTab & "Repeat data at end"
                    End If
                End If
            Next i
        End If
        Return TempStr
    End Function
    ''' <summary>
    ''' Constraint indices are 1-based. An index outside 1 to mvarNumConstraints is ignored without
    ''' any error.
    ''' </summary>
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub
    ''' <summary>
    ''' Returns the type-specific fields as one string in which every field, including the first, is
    ''' preceded by a comma. The field order is the record layout, so adding, removing or moving a
    ''' field shifts every field after it.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        'Purpose: build storage string specific to jct type (not common to all jcts)

        Dim i, j As Integer
        Dim TempStr As String

        ' When EXE_Mode is set, a field that fails to convert is skipped and writing continues
        ' with the next field.
        If EXE_Mode Then On Error Resume Next

        TempStr = ""
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(ExitType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(LossType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(PressureType))
        TempStr = TempStr & "," & Trim(PressureUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(FlowType))
        TempStr = TempStr & "," & Trim(FlowUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(MaxGraphX))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(CurveFitType))
        ' The constant count is written before the constants, so this part of the record has a
        ' variable length that is announced before it.
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(NumCurveFitConsts))
        For i = 0 To NumCurveFitConsts - 1
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarCurveFitConstant(i)))
        Next i
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(BackPressureType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(BackPressure))
        TempStr = TempStr & "," & Trim(BackPressureUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(BackTemperature))
        TempStr = TempStr & "," & Trim(BackTemperatureUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(RestrictedArea))
        TempStr = TempStr & "," & Trim(RestrictedAreaUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarUserLossValue))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarBaseAreaType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarBaseAreaValue))
        TempStr = TempStr & "," & Trim(mvarBaseAreaUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(SpecialLossType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(ValveSource))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(AddLossID)) 'FOR DIVERTER
        ' Whole data sets are embedded inline through BuildDataSetData, so each set's own contents
        ' sit between the surrounding scalar fields.
        TempStr = TempStr & "," & mvarLossMultipliers.BuildDataSetData(True)

        ' When CustomJctDataOnly is True, the optimization, constraint and cost fields and the
        ' whole transient block are left out. The fields before and after them are still written
        ' in the same order.
        If Not CustomJctDataOnly Then
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
            ' One name is written per constraint, from 1 to the count written just before. Each
            ' name and the cost description go through RemoveFluidComma first.
            For j = 1 To mvarNumConstraints
                TempStr = TempStr & "," & RemoveFluidComma(mvarConstraintName(j), "", True)
            Next j
            TempStr = TempStr & "," & RemoveFluidComma(JctCostDBDesc, "", True)
        End If
        If Not CustomJctDataOnly Then
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(PctDependentValues))
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
            TempStr = TempStr & "," & CDecimalWrite(ToSTR(AbsoluteTime))
            ' Each of the two event slots always contributes eight fields, in this order, whether
            ' or not the slot is used.
            For i = 0 To 1
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventParameter(i)))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventOperator(i)))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventValue(i)))
                TempStr = TempStr & "," & Trim(mvarEventValueUnits(i))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(i)))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventFirstObject(i)))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(i)))
                TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarEventSecondObject(i)))
            Next i
            ' Both transient data sets are always written, slot 0 first, even when only one event
            ' is in use.
            TempStr = TempStr & "," & mvarTransientData(0).BuildDataSetData(True)
            TempStr = TempStr & "," & mvarTransientData(1).BuildDataSetData(True)
        End If
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(CvKvFromTable))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(PctOpen))
        TempStr = TempStr & "," & mvarOpenPctInfo.BuildDataSetData(True)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(FD))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(FL))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(ID))
        TempStr = TempStr & "," & Trim(IDUnits)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarXTUser))
        ' Boolean flags go through CBooleanWrite, while numeric fields go through ToSTR and
        ' CDecimalWrite.
        TempStr = TempStr & "," & CBooleanWrite(GroveFlexflowUsed)
        TempStr = TempStr & "," & CBooleanWrite(UseRedPortLoss)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(RedPortType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(PortDia))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(InletAngle))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(OutletAngle))
        TempStr = TempStr & "," & Trim(RedPortUnits)
        TempStr = TempStr & "," & CBooleanWrite(AngleSame)
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(RefDensityType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(RefDensityUserValue))
        TempStr = TempStr & "," & Trim(RefDensityUserUnits)
        ' These final loss-type and user-value fields are the last ones in the record.
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(Darby3KLossType))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarUserLossValue2))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(mvarUserLossValue3))
        TempStr = TempStr & "," & CDecimalWrite(ToSTR(EquivLengthLossType))
        Return TempStr
    End Function
    ''' <summary>
    ''' RawDataKey is ByRef, so the caller's key is changed to "None" whenever the reference is
    ''' dropped or could not be added. An empty key does nothing.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim ReturnCode As Integer

        If Not EmptyString(RawDataKey) Then
            Select Case LossType
                Case 2, 3
                    ' Loss types 2 and 3 use raw data, so a reference is registered for this
                    ' junction number in the current scenario. A return code of 0 clears the key.
                    ReturnCode = COMPDATA.RawDataManager.AddRawDataReference(RawDataKey, JctNumber, COMPDATA.ScenarioMgr.CurrentNumber, 1)
                    If (ReturnCode = 0) Then
                        RawDataKey = "None"
                    End If
                ' Every other loss type gives up any reference it held for the current scenario
                ' and clears the key.
                Case Else
                    'We need to remove the raw data reference if no longer needed
                    COMPDATA.RawDataManager.RemoveRawDataReference(RawDataKey, JctNumber, COMPDATA.ScenarioMgr.CurrentNumber)
                    'Clear the key since this object no longer references the raw data file data
                    RawDataKey = "None"
            End Select
        End If

    End Sub

End Class
