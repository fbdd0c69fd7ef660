Option Compare Text
Option Strict Off
Option Explicit On

Imports AFT

Partial Class CJctTank

    '===============================================================================================
    'Input Data
    '=================================================================================
    Public DepthUnits As String

    Public SurfacePressure As Single
    Public SurfacePressureUnits As String

    Public Density As Single
    Public DensityUnits As String

    Public Temperature As Single
    Public TemperatureUnits As String

    Public BalanceEnergy As Integer 'will modify pressure for slow surface elevation change
    Public BalanceConcentration As Integer

    Public UsePipeElevation As Integer

    Public TankType As Integer 'Tank type: 0=either; 1=open-top; 2=closed-top.

    Public LiquidSurfaceType As Integer 'First stage liquid surface type: 0=elevation; 1=height

    Public LiquidElevation As Single 'First stage initial height of liquid surface above datum
    Public LiquidElevationUnits As String 'First stage liquid height units

    Public KnownParametersInitially As Integer 'What to do if pipe flow, gas surface pressure, and liquid surface height are known.

    '=================================================================================
    'First Stage Specific Data
    '=================================================================================
    Public TankElevationBottom As Single 'First stage height of bottom of tank above datum
    Public TankElevationBottomUnits As String 'First stage bottom of tank height units

    Public TankHeight As Single 'First stage height of inside of tank from bottom to top
    Public TankHeightUnits As String 'First stage tank height units

    Public UseTankVolumeData As Integer
    Private mvarTankVolumeData As CRawDataSet 'First stage

    Public PolytropicConstant As Single 'First stage polytropic expansion constant

    Public PressureMax As Single 'Relief Pressure 'First stage.  Holds user input
    Public PressureMaxUnits As String

    Public PressureMin As Single 'First stage.  Holds user input
    Public PressureMinUnits As String

    Public TankArea As Single 'First stage cross sectional area of tank
    Public TankAreaUnits As String 'First stage cross sectional area units 

    'First stage optimization status
    'Use optimization constants.
    Private mvarOptimizeFlag As Integer
    Public JctCostDBDesc As String

    '=================================================================================
    'First Stage Transient Data
    '=================================================================================

    Public PctDependentValues As Integer 'Include or do not include initial values.

    Private mvarTransientSpecialCondition As Integer 'Remain constant
    Public AbsoluteTime As Integer 'Absolute or relative time

    Public TransientModel As Integer 'Defines which value is used for transient
    Public FluidName As String

    '=================================================================================
    'Miscellaneous Data
    '=================================================================================
    'Mass transport data
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As CDynArray 'Dynamic array holding mass transport data

    '=================================================================================================
    'For now, constant density
    'NOTE: For true multidensity solver, make TankDensity into an array
    Public TankDensity As Single
    '===================================================================================================================================
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasCostData As Boolean
    Public JctHasConstraints As Boolean
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public JctSupportsSpecialCondition As Boolean
    Public JctHasEvents As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctDirectionalType As Boolean
    '===================================================================================================================================
    'Support for XTS
    Public JctSupportsReferencePressure As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public NumTransientOutput As Integer
    Public NumTransientDataTypes As Integer 'TransientModelNotTransient, Pressure, Level
    'These values are used with events.  Storing these two numbers makes it easy
    'to locate the specified object numbers in the object lists.
    '===================================================================================================================================
    Public NumJctTypePopUpLines As Integer

    ''' <summary>
    ''' These hold the user's input while a solver value is shown in its place, for restoring on
    ''' reset.
    ''' </summary>
    Private mvarStoredLiquidElevation As Single
    Private mvarStoredSurfacePressure As Single
    Private mvarStoredTemperature As Single

    '===================================================================================================================================
    'Transient solver support
    'NOTE: This will be automatically constant density for vapor pressure.
    'Allocate and redim this number to (MaxDepthsInTableD,MaxNumberNodes) when multidensity applied.
    '===================================================================================================================================
    Public SurfacePressureSteady As Single 'Gauge pressure, in Pa.  Solver units.
    ''' <summary>
    ''' Set during transient setup. It stays False when a special condition holds or the transient
    ''' data does not vary.
    ''' </summary>
    Public TransientExists As Boolean
    Public BottomTankElevationFt As Single
    Public TankHeightFt As Single
    Public LiquidHeightSteady As Single 'Liquid height above bottom of tank
    Public LiquidElevationSteady As Single 'Elevation above datum of liquid surface
    '===================================================================================================================================
    'These variables are to hold pipe values of types PIPE, JCT_IN_PIPE, and JCT_OUT_PIPE.
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean 'True if data has been stored ever.
    Public ParentJctIndex As Integer 'Index into tank array, NOT object array.
    Public NumJctTypePipes As Integer
    '===================================================================================================================================
    Private mvarMaxNumPipes As Integer
    Private mvarK_In() As Single
    Private mvarK_Out() As Single
    Private mvarLossType() As Integer
    Private mvarR_D() As Single

    Private mvarPipeDepthElev() As Single
    Private mvarPipeDepthFt() As Single
    Private mvarPipeElevFt() As Single

    'NOTE: This is a temporary holding array.  All slots could be the same.
    'Transient steady solutions may contain different depths.
    Private mvarPipeDepthFtSteady() As Single
    Private mvarPipeHydroPressurePsid() As Single

    Private mvarLiquidHeightFt As Single
    Private mvarLiquidHeightPreviousTimeFt As Single

    Private mvarLiquidElevationFt As Single
    Private mvarLiquidElevationPreviousTimeFt As Single

    ''' <summary>
    ''' These seed the backward difference method. At setup both equal the initial elevation.
    ''' </summary>
    Public LiquidElevationNewFt As Single 'Previous time step, if converged.
    Public LiquidElevationOldFt As Single '2 time steps ago, if converged.

    Public LastGasVolumeFt3 As Single
    Public LastLiquidVolumeFt3 As Single
    Public LastLiquidOverflowed As Boolean 'True if liquid overflowed last time step.

    Public LevelChangeNew As Single
    Public LevelChangeOld As Single

    '=================================================================================
    Public SurfacePressureSolver As Single 'In solver units
    Public SurfacePressureSolverPreviousTime As Single 'In solver units

    Public TemperatureSolver As Single 'In solver units

    Public TankAreaFt2 As Single 'Cross sectional area of tank in ft^2

    Public IsReferencePressure As Boolean 'True if the gauge pressure is zero.  The pressure at surface is ambient.

    ''' <summary>
    ''' Solver-unit relief and minimum gas pressures. -1 means no limit.
    ''' </summary>
    Public PressureMaxSolver As Single
    Public PressureMinSolver As Single

    Public LastElevation As Single 'For horiozontal tank transient with level output.

    Public StartIndex As Integer
    '=================================================================================

    'Miscellaneous/Menu Added variables
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer 'Holds UNDEFINED and HAS_DEFAULT.
    Private mvarDataOrigin() As String
    Private mvarDataOriginDisplay() As String
    ''' <summary>
    ''' Swaps solver results into the user-facing fields and back. A call with ResetFlag False saves
    ''' the current user value in the matching mvarStored field before overwriting it, and a later
    ''' call with ResetFlag True restores it. Call them in that order, because a restore with
    ''' nothing saved writes back whatever the stored field last held.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum,
                                          Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        'Here, either set the parameter value in the class with the solver value (put in 
        'temporary variable), or set the solver value with a class value

        'There are two possibilities.  Either must set the same thing or restore the old value
        Dim storedElevation As Boolean = False, storedPressure As Boolean = False

        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeXTS Then
            If TransientExists Then
                'Transfer solver value to user value
                If TransientModel = 1 Then
                    If ResetFlag = False Then
                        mvarStoredLiquidElevation = LiquidElevation
                        storedElevation = True
                        LiquidElevation = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeXTS)
                    Else
                        LiquidElevation = mvarStoredLiquidElevation
                    End If

                ElseIf TransientModel = 2 Then
                    If ResetFlag = False Then
                        mvarStoredSurfacePressure = SurfacePressure
                        storedPressure = True
                        SurfacePressure = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeXTS)
                    Else
                        SurfacePressure = mvarStoredSurfacePressure
                    End If
                End If
            Else
                ' Without a transient, the steady liquid level is written back. Elevation mode
                ' uses the elevation above datum and height mode uses the height above the tank
                ' bottom, both in LiquidElevationUnits. TankType 0 leaves LiquidElevation
                ' untouched.
                Select Case TankType
                    Case 1, 2
                        If LiquidSurfaceType = 0 Then
                            If ResetFlag = False Then
                                mvarStoredLiquidElevation = LiquidElevation
                                storedElevation = True
                                LiquidElevation = mvarLiquidElevationFt * Convert_From_Feet(LiquidElevationUnits)
                            Else
                                LiquidElevation = mvarStoredLiquidElevation
                            End If
                        ElseIf LiquidSurfaceType = 1 Then
                            If ResetFlag = False Then
                                mvarStoredLiquidElevation = LiquidElevation
                                storedElevation = True
                                LiquidElevation = mvarLiquidHeightFt * Convert_From_Feet(LiquidElevationUnits)
                            Else
                                LiquidElevation = mvarStoredLiquidElevation
                            End If
                        End If
                End Select
            End If
        End If

        ' This block also runs for solverValueTypeAll, after the transient block above. Both
        ' blocks save into the same stored fields, so a field the block above already saved is
        ' not saved again, and a later reset brings back the user's value.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0
                    If ResetFlag = False Then
                        If Not storedElevation Then mvarStoredLiquidElevation = LiquidElevation
                        LiquidElevation = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        LiquidElevation = mvarStoredLiquidElevation
                    End If
                Case 1
                    If ResetFlag = False Then
                        If Not storedPressure Then mvarStoredSurfacePressure = SurfacePressure
                        SurfacePressure = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        SurfacePressure = mvarStoredSurfacePressure
                    End If

                Case 2
                    If ResetFlag = False Then
                        mvarStoredTemperature = Temperature
                        Temperature = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        Temperature = mvarStoredTemperature
                    End If

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Returns the current solver value converted to the user's units. The raw solver value is
    ''' passed back through SolverValue and the units through ReturnUnits. When no branch matches,
    ''' the result is 0 and ReturnUnits stays empty, so callers can use the empty units to tell that
    ''' no value was produced.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum,
                                              Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "",
                                              Optional ByRef SolverValue As Single = 0) As Single

        ReturnUnits = ""

        If solverValueType = solverValueTypeEnum.solverValueTypeXTS Then
            If TransientExists Then
                'Transfer solver value to user value
                'Liquid elevation present from last time step was calculated and past into the horizontal tank module.
                'At other locations, it is based on the present liquid level calculation of the previous time step.
                If TransientModel = 1 Then
                    SolverValue = mvarLiquidElevationFt
                    GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(LiquidElevationUnits)
                    ReturnUnits = LiquidElevationUnits

                ElseIf TransientModel = 2 Then
                    SolverValue = SurfacePressureSolver
                    ' Solver pressure is converted against the ambient pressure at the junction
                    ' elevation, so gauge and absolute user units both come out right.
                    Dim pressureAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", SurfacePressureUnits, pressureAmbient)
                    ReturnUnits = SurfacePressureUnits
                End If
            End If
        ElseIf solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0
                    If LiquidSurfaceType = 0 Then
                        SolverValue = mvarLiquidElevationFt
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(LiquidElevationUnits)
                    ElseIf LiquidSurfaceType = 1 Then
                        SolverValue = mvarLiquidHeightFt
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(LiquidElevationUnits)
                    End If
                    ReturnUnits = LiquidElevationUnits
                Case 1
                    SolverValue = SurfacePressureSolver
                    Dim pressureAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", SurfacePressureUnits, pressureAmbient)
                    ReturnUnits = SurfacePressureUnits
                Case 2
                    SolverValue = TemperatureSolver
                    GetSolverValueInUserUnits = ConvertTemperature(SolverValue, "", TemperatureUnits)
                    ReturnUnits = TemperatureUnits
            End Select
        End If
    End Function

    ''' <summary>
    ''' Prepares solver-unit pressures, levels, volumes and limits before a run. The steady values
    ''' are always set. Tank geometry, relief limits and transient state are set only for an XTS
    ''' transient analysis.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

        ' Only KnownParametersInitially 0 makes the surface the reference (ambient) pressure.
        ' Value 2 fixes the surface at one atmosphere without using the input pressure.
        If KnownParametersInitially = 0 Then
            IsReferencePressure = True
        Else
            IsReferencePressure = False
        End If

        If KnownParametersInitially = 2 Then 'set to atmospheric
            SurfacePressureSteady = ConvertPressure(1, "atm", "", -1)
            SurfacePressureSolver = SurfacePressureSteady
        Else 'Do *NOT* use the elevation (an expensive call) unless necessary
            ' When reading input, ambient is taken at the initial liquid surface elevation, not at
            ' the junction elevation used when converting back to user units.
            Dim pressureAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0,
                                                          JctObj(ParentJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)
            SurfacePressureSteady = ConvertPressure(SurfacePressure, SurfacePressureUnits, "", pressureAmbient)
            SurfacePressureSolver = SurfacePressureSteady
        End If

        SetInitialElevationData()
        ' -1 marks "no limit". Only a closed-top tank with relief or minimum pressure units
        ' overwrites these below.
        PressureMaxSolver = -1.0#
        PressureMinSolver = -1.0#

        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then

            'Convert these values only if the solution is transient.  Otherwise if zero or not defined, will crash at initial solution.
            'Note: Can set initial values of liquid elevation to -1 if steady solution noncoverged.

            'Make calculations While area data present--------------------------------
            Select Case TankType
                Case 1, 2
                    TankHeightFt = TankHeight * Convert_To_Feet(TankHeightUnits)

                    If UseTankVolumeData = 0 Then
                        TankAreaFt2 = TankArea * Convert_To_Feet_Squared(TankAreaUnits)
                        ' Prismatic tank, for example area 10 ft2 with 4 ft of liquid, gives 40
                        ' ft3 of liquid.
                        LastLiquidVolumeFt3 = TankAreaFt2 * mvarLiquidHeightFt
                    Else
                        ' With a volume table the area is meaningless, so it is zeroed. Volumes
                        ' and height come from the table instead.
                        TankAreaFt2 = 0

                        TankVolumeData.SetupArraysInSolverUnits(-1, -1, -1)
                        LastLiquidVolumeFt3 = TankVolumeData.GetInterpolatedValueSolverUnits(mvarLiquidHeightFt, 1, True, 0, False, False, False)

                        ' This overwrites the user's TankHeight with the largest depth in the
                        ' volume table, so the table, not the input height, sets the tank top.
                        TankHeight = CSng(TankVolumeData.GetMaxXValue()) 'In height units.
                        TankHeightFt = TankHeight * Convert_To_Feet(TankHeightUnits)
                    End If

                    If TankType = 2 Then
                        'Enter initial liquid and gas fractions into the table for debugging, transient tables, etc.------------------
                        If UseTankVolumeData = 0 Then
                            ' Closed-top gas volume is the space above the liquid, for example
                            ' area 10 ft2, height 12 ft and liquid 4 ft give 80 ft3.
                            LastGasVolumeFt3 = TankAreaFt2 * (TankHeightFt - mvarLiquidHeightFt)
                        Else
                            LastGasVolumeFt3 = TankVolumeData.GetVolumeAboveTotal(mvarLiquidHeightFt, 1)
                        End If

                        Dim pressureAmbientCompare As Single
                        pressureAmbientCompare = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0,
                                                          JctObj(ParentJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)
                        If UnitsExist(PressureMaxUnits) Then
                            PressureMaxSolver = ConvertPressure(PressureMax, PressureMaxUnits, "", [pressureAmbientCompare])
                            ' A relief pressure that converts to exactly 0 is treated as no limit
                            ' rather than as a limit at zero gauge. The minimum pressure has no
                            ' such rule.
                            If PressureMaxSolver = 0 Then PressureMaxSolver = -1
                        End If

                        If UnitsExist(PressureMinUnits) Then
                            PressureMinSolver = ConvertPressure(PressureMin, PressureMinUnits, "", [pressureAmbientCompare])
                        End If
                    End If
            End Select

            StartIndex = 0

            ' A special condition (remain constant) disables the transient even if data is
            ' present. Otherwise the transient exists only when the first data set's Y values
            ' vary.
            If TransientSpecialCondition >= 1 Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If

            ' Seeding the previous steps with the present elevation makes the first backward
            ' difference see no level change, as if the flow had been steady before the start.
            If COMPDATA.TransientControl.DifferenceMethod = 1 Then
                'Start a stored backwards difference method with previous time steps equal to the present time step
                'NOTE: This is stored in solver units or else just rewrite the input values converted to solver units
                'The assumption is that the initial data was steady since not otherwise specified.
                mvarLiquidElevationPreviousTimeFt = mvarLiquidElevationFt
                LiquidElevationNewFt = mvarLiquidElevationFt
                LiquidElevationOldFt = LiquidElevationNewFt
            End If

            LastLiquidOverflowed = False
        End If

        ' Without temperature units, TemperatureSolver keeps whatever value it already had.
        If UnitsExist(TemperatureUnits) Then
            TemperatureSolver = ConvertTemperature(Temperature, TemperatureUnits, "")
        End If

        ' Same reason for pressure: the first time step starts with no pressure change.
        SurfacePressureSolverPreviousTime = SurfacePressureSolver
    End Sub

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
    End Sub
    ''' <summary>
    ''' Checks that the first transient value matches the steady-state input and that repeating
    ''' transients start and end on the same value. It returns False with a readable ErrorMessage
    ''' when they do not.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean

        Dim inconsistentInput As Boolean = False
        SteadyTransientConsistent = True

        ' A bad initial liquid level fails at once, leaving ErrorMessage as InitialLiquidLevelOK
        ' set it.
        If Not InitialLiquidLevelOK(ErrorMessage) = True Then
            SteadyTransientConsistent = False
        Else

            ' Each of these cases has nothing to compare and counts as consistent. ErrorMessage is
            ' not cleared on these paths.
            If mvarTransientData(0).NumDataPoints = 0 Then Return True

            If TransientModel = 0 Then Return True
            If TransientModel = 1 And UnitsExist(LiquidElevationUnits) = False Then Return True
            If TransientModel = 2 And UnitsExist(SurfacePressureUnits) = False Then Return True
            If TransientModel = 3 And UnitsExist(PressureMaxUnits) = False Then Return True
            If XTSEnabled = False Then Return True
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return True
            'Any other circumstance

            ErrorMessage = ""
            If TransientSpecialCondition = 0 Then

                Dim startTimeTransientSeconds As Single, valueInitialTransient As Single
                Dim returnTransientValue As Single

                ' The steady value to compare depends on the tank type. An open-top tank always
                ' compares SurfacePressure and a closed-top tank compares PressureMax, whatever
                ' TransientModel says. In percent mode, the first transient value must be 100.
                Select Case TankType
                    Case 0
                        Select Case TransientModel
                            Case 1
                                If PctDependentValues = 0 Then
                                    valueInitialTransient = LiquidElevation
                                Else
                                    valueInitialTransient = 100
                                End If
                            Case 2
                                If PctDependentValues = 0 Then
                                    valueInitialTransient = SurfacePressure
                                Else
                                    valueInitialTransient = 100
                                End If
                        End Select
                    Case 1
                        If PctDependentValues = 0 Then
                            valueInitialTransient = SurfacePressure
                        Else
                            valueInitialTransient = 100
                        End If
                    Case 2
                        If PctDependentValues = 0 Then
                            valueInitialTransient = PressureMax
                        Else
                            valueInitialTransient = 100
                        End If
                End Select

                startTimeTransientSeconds = 0
                Select Case AbsoluteTime

                    Case 0
                        ' The start time is multiplied into the preferred time units, the same
                        ' units the note message below prints it in.
                        startTimeTransientSeconds = COMPDATA.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", COMPDATA.ParameterData.PreferredUnits(24))
                        'The transient argument is set up as absolute time
                        returnTransientValue = Me(0).GetInterpolatedValue(startTimeTransientSeconds, 1, True, False, 0)

                        ' Values are compared with NearRealNumbers using the tolerance given, not
                        ' for exact equality.
                        If NearRealNumbers(valueInitialTransient, returnTransientValue, 0.999) = False Then
                            'Find out which transient time is theta = 0.
                            inconsistentInput = True
                        End If
                    ' In relative time the table is read at zero, so its first point must match
                    ' the steady value.
                    Case Is >= 1 'Absolute should not be more than one data point.
                        startTimeTransientSeconds = 0
                        'The particular transient argument is set up as relative time.  Therefore, should start time step at zero.
                        'The last time should be the start time on the first time a transient is needed.
                        returnTransientValue = Me(0).GetInterpolatedValue(startTimeTransientSeconds, 1, True, False, 0)

                        If NearRealNumbers(valueInitialTransient, returnTransientValue, 0.999) = False Then

                            'Find out which transient time is theta = 0.
                            inconsistentInput = True
                        End If
                End Select

                If inconsistentInput = True Then

                    If PctDependentValues = 0 Then
                        Select Case TransientModel
                            Case 1
                                ErrorMessage = "Steady-state surface elevation is " & FormatStandard(valueInitialTransient, True) & "."
                                ErrorMessage = ErrorMessage & vbNewLine & "Initial transient surface elevation is " & FormatStandard(returnTransientValue, True) & "."
                            Case 2
                                ErrorMessage = "Steady-state surface pressure is " & FormatStandard(valueInitialTransient, True) & "."
                                ErrorMessage = ErrorMessage & vbNewLine & "Initial transient surface pressure is " & FormatStandard(returnTransientValue, True) & "."
                            Case 3
                                ErrorMessage = "Steady-state relief pressure is " & FormatStandard(valueInitialTransient, True) & "."
                                ErrorMessage = ErrorMessage & vbNewLine & "Initial transient relief pressure is " & FormatStandard(returnTransientValue, True) & "."
                        End Select
                    Else
                        'In all cases it should be 100%.
                        ErrorMessage = "Initial transient surface elevation percentage should be 100%, but is specified as " & FormatStandard(returnTransientValue, True) & "%."
                    End If

                    ' The header is prepended last so that the detail lines built above stay
                    ' together under it.
                    ErrorMessage = "Inconsistent input." & vbNewLine & vbNewLine & ErrorMessage

                    If AbsoluteTime = 0 Then
                        startTimeTransientSeconds = COMPDATA.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", COMPDATA.ParameterData.PreferredUnits(24))

                        ' The note is added only when the simulation start is non-zero and differs
                        ' from the table's first time. This points to a start-time mismatch as a
                        ' likely cause of the difference.
                        If startTimeTransientSeconds <> Me(0).XValue(1) And startTimeTransientSeconds <> 0 Then

                            ErrorMessage = ErrorMessage & vbNewLine & "Note: The junction transient start time (" & Me(0).XValue(1).ToString & " " & COMPDATA.ParameterData.PreferredUnits(24) & ") is different than simulation start time (" & startTimeTransientSeconds.ToString & " " & COMPDATA.ParameterData.PreferredUnits(24) & ")."

                        End If
                    End If
                ElseIf RepeatTransient(0) Then
                    ' A repeating transient must end where it starts, or each cycle would jump.
                    ' The first and last Y values of the table are compared, indexed from 1.
                    startTimeTransientSeconds = Me(0).YValue(1, 1)
                    Dim EndTimeTransientSeconds As Single
                    EndTimeTransientSeconds = Me(0).YValue(Me(0).NumDataPoints, 1)

                    If NearRealNumbers(startTimeTransientSeconds,
                                       EndTimeTransientSeconds, 0.99999) = False Then

                        inconsistentInput = True
                        ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbNewLine
                        ErrorMessage = ErrorMessage & vbNewLine & "The first data point is " & FormatStandard(startTimeTransientSeconds, True) & "."
                        ErrorMessage = ErrorMessage & vbNewLine & "The last data point is " & FormatStandard(EndTimeTransientSeconds, True) & "."
                    End If
                End If
                If Not inconsistentInput And RepeatTransient(1) And AbsoluteTime >= 2 Then
                    startTimeTransientSeconds = Me(1).YValue(1, 1)
                    Dim EndTimeTransientSeconds As Single
                    EndTimeTransientSeconds = Me(1).YValue(Me(1).NumDataPoints, 1)

                    If NearRealNumbers(startTimeTransientSeconds,
                                       EndTimeTransientSeconds, 0.99999) = False Then

                        inconsistentInput = True
                        ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                        ErrorMessage = ErrorMessage & vbNewLine
                        ErrorMessage = ErrorMessage & vbNewLine & "The first data point is " & FormatStandard(startTimeTransientSeconds, True) & "."
                        ErrorMessage = ErrorMessage & vbNewLine & "The last data point is " & FormatStandard(EndTimeTransientSeconds, True) & "."
                    End If
                End If
                ' Any inconsistency found above makes the result False. Otherwise it stays True.
                SteadyTransientConsistent = Not inconsistentInput
            End If
        End If
    End Function
End Class
