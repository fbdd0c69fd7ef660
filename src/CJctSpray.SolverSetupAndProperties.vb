' Converts a spray discharge junction's steady and transient loss inputs into solver values,
' reports those values back in user units, checks steady and transient inputs against each other,
' and writes the transient tables as text. SetupInitialSolverData fills SteadyCdA, SteadyKFire,
' KFireFactor, TransientExists and the CdASolver, KFireSolver and SpargerHolesSolver fields that
' GetSolverValueInUserUnits later divides and converts, so it has to run before those values are
' read. Transient data sits in two sets indexed 0 and 1, and the event arrays are indexed the same
' way; only the dual event modes (AbsoluteTime 2 or 3) use the second set. Most of the remaining
' members are property accessors over these fields, several with bounds checks. Option Compare
' Text makes string equality case-insensitive, which affects the unit and constraint name
' comparisons.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class CJctSpray

    'loss coefficient variables

    '--------------------------------------------------------------------
    'Begin Transient Data
    '--------------------------------------------------------------------


    Public Function GetTransientTextData() As String

        'Returns all of the junction transient data in text for use in distilled input file

        Dim NumSaveSets As Integer
        ' Builds a tab-indented report for set 0 and, in dual event modes, set 1. Each set gets a
        ' heading, the event parameter, location and criteria, a column header whose units depend
        ' on LossType and PctDependentValues, and then one time/value row per data point.
        Dim ISet, IRow As Integer
        Dim result As String

        'check for any transients and get out if none
        result = ""
        ' Only column 1 of each set is tested. When neither set varies, the caller gets an empty
        ' string instead of a header with no rows.
        If (mvarTransientData(0).YDataVaries(1) = False And mvarTransientData(1).YDataVaries(1) = False) Then Return result

        result = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"

        If TransientSpecialCondition = 1 Then
            result = result & vbNewLine & vbTab & "Transient Special Condition set - transient data will be ignored"
        End If

        If PctDependentValues = 1 Then
            result = result & vbNewLine & vbTab & "Dependent values are a percent of steady-state values"
        End If

        'Transient data and events
        If AbsoluteTime = 0 Then
            result = result & vbNewLine & vbTab & "Time Data"
        ElseIf AbsoluteTime = 1 Then
            result = result & vbNewLine & vbTab & "Single Event Transient Data"
        ElseIf AbsoluteTime = 2 Then
            result = result & vbNewLine & vbTab & "First Event of Cyclic Dual Event Transient Data"
            NumSaveSets = 1
        ElseIf AbsoluteTime = 3 Then
            result = result & vbNewLine & vbTab & "First Event of Sequential Dual Event Transient Data"
            NumSaveSets = 1
        End If

        ' NumSaveSets keeps its default of 0 for time data and single events, so only set 0 is
        ' written. The dual event modes set it to 1, which adds the second set.
        For ISet = 0 To NumSaveSets
            If mvarTransientData(ISet).YDataVaries(1) Then
                If ISet = 1 Then ' If we are saving set two then
                    result = result & vbNewLine
                    If AbsoluteTime = 2 Then
                        result = result & vbNewLine & vbTab & "Second Event of Cyclic Dual Event Transient Data"
                    ElseIf AbsoluteTime = 3 Then
                        result = result & vbNewLine & vbTab & "Second Event of Sequential Dual Event Transient Data"
                    End If
                End If

                ' Time-based data (AbsoluteTime 0) has no triggering event, so event lines are
                ' written only for the event modes.
                If AbsoluteTime >= 1 Then
                    result = result & vbNewLine & vbTab & "Event Parameter: " & GetEventText(mvarEventParameter(ISet), False)
                    ' EventParameterType groups the chosen parameter: -1 means one pipe end, -2
                    ' means two pipe ends, and 1 to 3 mean a junction. Any other value writes no
                    ' location line.
                    Select Case EventParameterType(mvarEventParameter(ISet))
                        Case -1
                            result = result & vbNewLine & vbTab & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(ISet))
                            If mvarEventFirstLocation(ISet) = 1 Then
                                result = result & " inlet"
                            Else
                                result = result & " outlet"
                            End If
                        Case -2
                            result = result & vbNewLine & vbTab & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(ISet))
                            If mvarEventFirstLocation(ISet) = 1 Then
                                result = result & " inlet"
                            Else
                                result = result & " outlet"
                            End If
                            result = result & vbNewLine & vbTab & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(ISet))
                            If mvarEventSecondLocation(ISet) = 0 Then
                                result = result & " inlet"
                            Else
                                result = result & " outlet"
                            End If
                        Case 1, 2, 3 'spray discharge 'pump
                            result = result & vbNewLine & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(ISet))
                    End Select

                    result = result & vbNewLine & vbTab & "Event Criteria: "
                    ' Numeric parameters print the operator, threshold and units. Parameters 8, 9
                    ' and 10 print a valve-state text instead, and the second GetValveStateText
                    ' argument is True only for 10.
                    Select Case mvarEventParameter(ISet)
                        Case 0, 1, 2, 3, 4, 5, 6, 7, 11, 12, 13, 14, 15, 16, 17 To 30
                            result = result & _
                                GetOperatorText(mvarEventOperator(ISet)) & " " & ToSTR(mvarEventValue(ISet)) & " " & mvarEventValueUnits(ISet)

                        Case 8, 9 'steady, last
                            result = result & GetValveStateText(mvarEventOperator(ISet), False)

                        Case 10 'flow reversal
                            result = result & GetValveStateText(mvarEventOperator(ISet), True)

                    End Select

                End If 'If AbsoluteTime >= 1 Then
                ' The column header follows the loss model. LossType 0 tabulates CdA and any other
                ' value tabulates a sprinkler K; units are shown only when the values are absolute
                ' rather than percentages.
                If LossType = 0 Then 'area based
                    result = result & vbNewLine & vbTab & "Time" & vbTab & " CdA "
                Else
                    result = result & vbNewLine & vbTab & "Time" & vbTab & " K Sprinkler "
                End If

                If PctDependentValues = 0 Then
                    If LossType = 0 Then
                        result = result & AddParen(FlowAreaUnits, False)
                    Else
                        result = result & AddParen(FlowUnits & " per square root of " & PressureUnits, False)
                    End If
                Else
                    result = result & AddParen("Percent of Steady Value", False)
                End If

                ' Rows are 1-based, from 1 to NumDataPoints. A set with zero points still gets its
                ' header but no rows.
                For IRow = 1 To mvarTransientData(ISet).NumDataPoints
                    result = result & vbNewLine & vbTab & ToSTR(mvarTransientData(ISet).XValue(IRow)) &
                    vbTab & ToSTR(mvarTransientData(ISet).YValue(IRow, 1))
                Next IRow

                ' -1 is the numeric value of True, which matches a True stored through the
                ' RepeatTransient setter.
                If mvarRepeatTransient(ISet) = -1 Then
                    result = result & vbNewLine & vbTab & "Repeat data at end"
                End If
            End If
        Next ISet

        Return result
    End Function


    ''' <summary>
    ''' Converts one of the solver's internal values back into user terms. SolverValue and
    ''' ReturnUnits are ByRef outputs. The function returns 0 when no branch assigns it, for example
    ''' for an unknown GSCParameter, or for a transient request while TransientExists is False.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ReturnUnits = ""

        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS 'for transient
                If TransientExists Then
                    Select Case LossType
                        Case 0 'area based
                            SolverValue = CdASolver
                            ' Gives a dimensionless per-hole coefficient. For example, CdASolver
                            ' 0.02 with 4 holes and a flow area of 0.01 after
                            ' Convert_To_Feet_Squared gives 0.02 / 4 / 0.01 = 0.5.
                            GetSolverValueInUserUnits = CdASolver / SpargerHolesSolver / (FlowArea * Convert_To_Feet_Squared(FlowAreaUnits))
                            ReturnUnits = "None"
                        Case 1
                            SolverValue = KFireSolver
                            GetSolverValueInUserUnits = KFireSolver / KFireFactor / SpargerHolesSolver
                            ' Removes the KFireFactor unit factor applied in
                            ' SetupInitialSolverData and then splits the total over the holes.
                            ' SpargerHolesSolver is at least 1 after that setup.
                            ReturnUnits = PressureUnits & " per " & FlowUnits & "^0.5"
                    End Select
                End If

            Case solverValueTypeEnum.solverValueTypeGSC 'for GSC
                Select Case GSCParameter
                    Case 0
                        ' For LossType 0, SteadyCdA is the area in square feet times LossValue, so
                        ' dividing by LossValue recovers the area. The area is then converted to
                        ' FlowAreaUnits.
                        SolverValue = CdASolver / LossValue
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet_Squared(FlowAreaUnits)
                        ReturnUnits = FlowAreaUnits
                    Case 1 'CdA for type KS or FS junction or KFire for type FF or GC junction
                        ' When KFireSolver is 0, as for area-based junctions or a closed special
                        ' condition in a transient run, the return value stays 0 while ReturnUnits
                        ' is still set.
                        If KFireSolver > 0 Then
                            SolverValue = KFireSolver
                            GetSolverValueInUserUnits = SolverValue / KFireFactor
                            GetSolverValueInUserUnits = GetSolverValueInUserUnits * Sqrt(Convert_From_psid(PressureUnits)) / Convert_From_CFS(FlowUnits)
                        End If
                        ReturnUnits = PressureUnits & " per " & FlowUnits & "^0.5"
                    Case 2, 3
                        SolverValue = SpargerHolesSolver
                        GetSolverValueInUserUnits = SolverValue
                        ReturnUnits = "None"
                    Case 4
                        ' Reads the parent junction's first elevation, which is held in feet, and
                        ' converts it to that junction's ElevationUnits.
                        SolverValue = JctObj(ParentJctIndex).JctElevation(1)
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(JctObj(ParentJctIndex).ElevationUnits)
                        ReturnUnits = JctObj(ParentJctIndex).ElevationUnits
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Runs these steps in order: sets the reference density on the parent junction, computes the
    ''' exit pressure, computes the steady CdA and K values and KFireFactor, sets the transient
    ''' flags, and finally copies the results into the Solver fields read by
    ''' GetSolverValueInUserUnits.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

        Dim i As Integer
        Dim recJunction As CJctCommon

        '----------------------------------------------------------------------------------------
        'These are the solver floating point values - they define reference density correction
        '----------------------------------------------------------------------------------------
        'Reference density used for the curve fit
        If ParentJctIndex > 0 Then
            recJunction = JctObj(ParentJctIndex)
            Select Case RefDensityType
                Case refdensityEnum.NoCorrection
                    ' -1 marks that no density correction applies. The user-specified branch also
                    ' falls back to -1 when its units are not recognised.
                    recJunction.CurveRefDensitySolver = -1
                Case refdensityEnum.WaterAtSTP
                    recJunction.CurveRefDensitySolver = 62.375 'lbm/ft3
                Case refdensityEnum.UserSpecified
                    If UnitsExist(RefDensityUserUnits) Then
                        recJunction.CurveRefDensitySolver = RefDensityUserValue * Convert_To_lbm_ft3(RefDensityUserUnits)
                    Else
                        recJunction.CurveRefDensitySolver = -1
                    End If
            End Select
            recJunction = Nothing
        End If

        recJunction = JctObj(ParentJctIndex)

        'Pressure
        If ExitPressureType = 0 Then 'pressure is elevation based, need absolute pressure
            i = recJunction.PipeIndex(1)
            'update solver values of static heads
            ExitPressureSolver = ExitPressure * Convert_To_Feet(ExitPressureUnits)
            ' A head measured from the datum is made relative to the junction elevation and
            ' multiplied by the junction density, G and the fixed constant to give a pressure. The
            ' ambient pressure at that elevation is then added to make the value absolute.
            ExitPressureSolver = (ExitPressureSolver - recJunction.JctElevation(1)) * recJunction.rho * G * 0.0002158399718807119 +
                GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
        Else
            ' All other exit pressure types go directly through ConvertPressure.
            ExitPressureSolver = ConvertPressure(ExitPressure, ExitPressureUnits, "", -1)
        End If
        recJunction = Nothing

        'default the fire suppression value to zero
        SteadyKFire = 0

        'set Cd*A
        Select Case LossType
            Case 0 'area based (D, G)
                ' Area-based: CdA is the flow area in square feet times LossValue. For example,
                ' 0.01 ft² with LossValue 0.6 gives 0.006.
                SteadyCdA = FlowArea * GetConversionFactor(1, FlowAreaUnits, "feet2") * LossValue
            Case 1 '(KS, FS)
                ' Sprinkler-based: CdA comes from SprinklerCdA, and LossValue is kept as the
                ' sprinkler K in user units.
                SteadyCdA = SprinklerCdA
                SteadyKFire = LossValue
        End Select

        KFireFactor = 1
        Select Case LossType
            Case 1 '(KS, FS)
                If UnitsExist(PressureUnits) And UnitsExist(FlowUnits) Then
                    ' This factor turns a K given in user flow per square root of user pressure
                    ' into CFS per square root of psid. When the pressure units are already psid
                    ' it reduces to Convert_To_CFS(FlowUnits). It stays 1 for area-based junctions
                    ' or unrecognised units.
                    KFireFactor = ConvertPressure(1, PressureUnits, "psid", -1) ^ -0.5 * Convert_To_CFS(FlowUnits)
                End If
        End Select

        'set parameters for the solver - for transient
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' A non-zero junction special condition starts the transient with both loss values at
            ' 0, before they are copied into the solver fields.
            If JctObj(ParentJctIndex).SpecialCondition <> 0 Then
                SteadyCdA = 0
                SteadyKFire = 0
            End If

            ' TransientExists follows only set 0. Any special condition of 1 or more suppresses
            ' the table even if the table varies.
            If TransientSpecialCondition >= 1 Then 'no transient will be read
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
            ' LastCdA starts equal to the steady value, after any special-condition zeroing, and
            ' is set only for transient runs.
            LastCdA = SteadyCdA

        End If

        CdASolver = SteadyCdA
        KFireSolver = SteadyKFire
        SpargerHolesSolver = SpargerHoles
        ' A hole count below 1 is treated as one hole, so the per-hole divisions in
        ' GetSolverValueInUserUnits always divide by at least 1.
        If SpargerHolesSolver < 1 Then SpargerHolesSolver = 1

    End Sub

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

    End Sub

    ''' <summary>
    ''' Returns True unless one of three checks fails: the table's starting value disagrees with the
    ''' steady input, a repeating table does not end where it starts, or a closed junction uses
    ''' percent values. ErrorMessage receives the reason; the early exits leave it untouched.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean

        'For the parent object, make sure that if the transient is enabled, the steady and
        'transient values (at start of transient) are consistent

        Dim Result As Boolean
        Dim TransientStartValue, SteadyValue, TransientCdA As Single
        Dim StartTime As Single

        SteadyTransientConsistent = True
        Result = True

        ' A negative LossValue or an empty set 0 skips all checks and returns True.
        If LossValue < 0 Or mvarTransientData(0).NumDataPoints = 0 Then Exit Function

        'first do a check on consistency of X or Base Valve K flow
        If Not COMPDATA.ShowTransientFeatures() Then Exit Function
        'if we are steady state then return as before
        'otherwise we have a transient analysis and need to check
        'if everything is consistent prior to running the solver
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function

        ErrorMessage = ""
        ' Only TransientSpecialCondition 0 is checked. Any other value returns True with an empty
        ' ErrorMessage.
        Select Case TransientSpecialCondition
            Case 0
                ' The steady reference that the table's start must match is 0 when closed,
                ' LossValue times FlowArea (CdA) or LossValue (K) for absolute values, and 100 for
                ' percent values. For example, LossValue 0.6 and FlowArea 0.5 give 0.3 in
                ' FlowAreaUnits.
                If ParentObj.SpecialCondition = 1 Then
                    SteadyValue = 0
                ElseIf PctDependentValues = 0 Then
                    If LossType = 0 Then
                        SteadyValue = LossValue * FlowArea

                        ' The CdA comparison ignores units, so the table must use the same area
                        ' units as the steady input. Under Option Compare Text, this test ignores
                        ' letter case.
                        If Not (FlowAreaUnits = mvarTransientData(0).YUnits(1)) Then
                            SteadyTransientConsistent = False
                            ErrorMessage = "The units for spray area differ for the steady-state " & AddParen(FlowAreaUnits, False)
                            ErrorMessage = ErrorMessage & " and transient data " & AddParen(mvarTransientData(0).YUnits(1), False)
                            ErrorMessage = ErrorMessage & " for this spray discharge. Review the input in spray discharge junction window."
                            Exit Function
                        End If
                    ElseIf LossType = 1 Then
                        SteadyValue = LossValue
                    End If
                Else
                    SteadyValue = 100
                End If

                'get transient start value
                StartTime = 0
                Select Case AbsoluteTime
                    Case 0 'time provided for transient
                        ' The table is read at the simulation start time, converted from seconds
                        ' into the preferred units of parameter 24.
                        StartTime = COMPDATA.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", COMPDATA.ParameterData.PreferredUnits(24)) 'TransientStartTime
                        TransientStartValue = mvarTransientData(0).GetInterpolatedValue(StartTime, 1, True, False, 0)
                        If Not NearRealNumbers(SteadyValue, TransientStartValue, 0.999) Then Result = False

                    ' Event-based tables are read at their own time 0.
                    Case Is >= 1 'absolute time, time 0
                        StartTime = 0
                        TransientStartValue = mvarTransientData(0).GetInterpolatedValue(StartTime, 1, True, False, 0)
                        If Not NearRealNumbers(SteadyValue, TransientStartValue, 0.999) Then Result = False

                End Select

                ' The message text depends on whether values are absolute or percentages and on
                ' whether the junction is closed.
                If Not Result Then
                    If PctDependentValues = 0 Then
                        If ParentObj.SpecialCondition = 1 Then
                            ErrorMessage = "Steady-state valve state is closed."
                        ElseIf LossType = 0 Then
                            ErrorMessage = "Steady-state CdA is " & FormatStandard(SteadyValue, True) & " " & FlowAreaUnits & "."
                        ElseIf LossType = 1 Then
                            ErrorMessage = "Steady-state Sprinkler K is " & FormatStandard(SteadyValue, True) & " " & FlowUnits & " per square root of " & PressureUnits & "."
                        End If

                        If LossType = 0 Then
                            ErrorMessage = ErrorMessage & vbNewLine & "Initial transient CdA is " & FormatStandard(TransientStartValue, True) & "."
                        ElseIf LossType = 1 Then
                            ErrorMessage = ErrorMessage & vbNewLine & "Initial transient Sprinkler K is " & FormatStandard(TransientStartValue, True) & "."
                        End If
                    ElseIf ParentObj.SpecialCondition = 1 Then
                        ErrorMessage = "Steady-state valve state is closed."
                        If LossType = 0 Then
                            ErrorMessage = ErrorMessage & vbNewLine & "Initial transient CdA percentage should be 0%."
                        ElseIf LossType = 1 Then
                            ErrorMessage = ErrorMessage & vbNewLine & "Initial transient Sprinkler K percentage should be 0%."
                        End If
                    Else
                        If LossType = 0 Then
                            ErrorMessage = "Initial transient CdA percentage should be 100%, but is specified as " & FormatStandard(TransientStartValue, True) & "%."
                        ElseIf LossType = 1 Then
                            ErrorMessage = "Initial transient Sprinkler K percentage should be 100%, but is specified as " & FormatStandard(TransientStartValue, True) & "%."
                        End If
                    End If

                    ErrorMessage = "Inconsistent input." & vbNewLine & vbNewLine & ErrorMessage

                    If AbsoluteTime = 0 Then
                        StartTime = COMPDATA.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", COMPDATA.ParameterData.PreferredUnits(24))
                        ' The note is added only when the simulation starts at a non-zero time
                        ' that differs from the table's first X value.
                        If StartTime <> mvarTransientData(0).XValue(1) And StartTime <> 0 Then
                            ErrorMessage = ErrorMessage & vbNewLine & "Note: The junction transient start time (" &
                                mvarTransientData(0).XValue(1).ToString & " " & COMPDATA.ParameterData.PreferredUnits(24) &
                                ") is different than simulation start time (" & StartTime.ToString & " " & COMPDATA.ParameterData.PreferredUnits(24) & ")."
                        End If
                    End If

                    'check for repeat transient
                ElseIf RepeatTransient(0) And Not (RepeatTransient(1) And AbsoluteTime >= 2 And NearRealNumbers(mvarTransientData(0).YValue(1, 1), mvarTransientData(0).YValue(mvarTransientData(0).NumDataPoints, 1), 0.99999)) Then
                    ' A repeating table must end where it begins, so that each repeat continues
                    ' without a jump. When both tables repeat and the first passes, the second is
                    ' checked below.
                    TransientStartValue = mvarTransientData(0).YValue(1, 1)
                    ' TransientCdA here holds the table's last Y value, whatever the loss type.
                    TransientCdA = mvarTransientData(0).YValue(mvarTransientData(0).NumDataPoints, 1)
                    If Not NearRealNumbers(TransientStartValue, TransientCdA, 0.99999) Then
                        Result = False
                        ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbNewLine
                        ErrorMessage = ErrorMessage & vbNewLine & "The first data point is " & FormatStandard(TransientStartValue, True) & "."
                        ErrorMessage = ErrorMessage & vbNewLine & "The last data point is " & FormatStandard(TransientCdA, True) & "."
                    End If
                ElseIf RepeatTransient(1) And AbsoluteTime >= 2 Then
                    TransientStartValue = mvarTransientData(1).YValue(1, 1)
                    TransientCdA = mvarTransientData(1).YValue(mvarTransientData(1).NumDataPoints, 1)
                    If Not NearRealNumbers(TransientStartValue, TransientCdA, 0.99999) Then
                        Result = False
                        ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbNewLine
                        ErrorMessage = ErrorMessage & vbNewLine & "The first data point is " & FormatStandard(TransientStartValue, True) & "."
                        ErrorMessage = ErrorMessage & vbNewLine & "The last data point is " & FormatStandard(TransientCdA, True) & "."
                    End If
                    'Disallow Percent for Special Condition
                ElseIf PctDependentValues = 1 And ParentObj.SpecialCondition = 1 Then
                    Result = False
                    ErrorMessage = "The spray is closed (using a Special Condition) and the transient is specified"
                    ErrorMessage = ErrorMessage & " as a percentage of steady-state. Since the steady-state condition is closed"
                    ErrorMessage = ErrorMessage & " the steady-state is undefined. This operation is not allowed."
                    ErrorMessage = ErrorMessage & vbNewLine & vbNewLine
                    ErrorMessage = ErrorMessage & "It is recommended that you change the transient to use Absolute Values."
                End If
        End Select
        SteadyTransientConsistent = Result

    End Function

    ''' <summary>
    ''' Default indexed property, so the object can be indexed directly to reach transient set 0 or
    ''' 1.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            Return mvarTransientData(Index)
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            Return mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' Setting the value also copies it to the parent junction when one is assigned
            ' (ParentJctIndex above 0).
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public Property RestrictedArea() As Single
        Get
            Return mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            mvarRestrictedArea = Value
        End Set
    End Property

    Public Property RestrictedAreaUnits() As String
        Get
            Return mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
        End Set
    End Property

    Public ReadOnly Property CdAMultiplier() As Single
        Get
            Return 1
        End Get
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            Return mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            ' When EXE_Mode is set, an error during the assignment is skipped and execution
            ' continues.
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            Return mvarNumConstraints
        End Get
    End Property

    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Indices are 1-based. Anything outside 1 to mvarNumConstraints returns an empty
            ' string.
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property

    Public Property LossType() As Integer
        Get
            Return mvarLossType
        End Get
        Set(ByVal Value As Integer)
            mvarLossType = Value
        End Set
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property

    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            ' An out-of-range index leaves the return value at its default of 0.
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    Public Property ElevationDelta(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' Valid indices run from 1 to NumJctTypePipes. An out-of-range get returns 0, and an
            ' out-of-range set is ignored.
            If Index >= 1 And Index <= NumJctTypePipes Then
                ElevationDelta = mvarElevationDelta(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarElevationDelta(Index) = Value
            End If
        End Set
    End Property

    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' Unlike the pipe-indexed properties, curve fit constants are 0-based, valid from 0 to
            ' NumCurveFitConsts - 1.
            If Index >= 0 And Index < NumCurveFitConsts Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumCurveFitConsts Then
                mvarCurveFitConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property K_In(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' Uses the same 1-based pipe range and out-of-range behaviour as ElevationDelta.
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_In = mvarK_In(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_In(Index) = Value
            End If
        End Set
    End Property

    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' Uses the same 1-based pipe range as K_In; an out-of-range get returns 0.
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_Out = mvarK_Out(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_Out(Index) = Value
            End If
        End Set
    End Property

    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            Dim i As Integer
            GetConstraintIndexForJunction = 0
            ' A linear search that returns the first 1-based index whose name matches, ignoring
            ' letter case under Option Compare Text, or 0 when no name matches.
            For i = 1 To mvarNumConstraints
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForJunction = i
                    Exit For
                End If
            Next i
        End Get
    End Property

    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            ' Event arrays are indexed by transient set, 0 or 1, with no bounds check here.
            Return mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            Return mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            Return mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            Return mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            Return mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' Converts the stored value to Boolean. GetTransientTextData tests the same field
            ' against -1, the numeric form of True.
            Return CBool(mvarRepeatTransient(Index))
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property

End Class
