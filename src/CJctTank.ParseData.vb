' Reads a tank junction's settings from a separator-delimited data string and turns them into
' working values in feet and lbm/ft3. The parse consumes fields in a fixed order, each read moving
' the shared position IPos forward, so the write order must match it exactly. After reading, it
' derives the liquid elevation and height, the tank density, and each pipe's depth and hydrostatic
' pressure. The helper routines reset the transient and tank-volume datasets, and
' InitializeJctType must run first because it sizes the per-pipe arrays and creates those dataset
' objects. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Partial Friend Class CJctTank



    'These variables do not need to be saved in the data file


    '=============================================================
    'Parse data string containing data for this tank type
    '=============================================================
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer,
                                ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer,
                                Optional ByRef OrigFileAppNum As GlobalMod.appNumbers = GlobalMod.appNumbers.appNumberCurrent,
                                Optional ByRef ConvertFromVer As Single = 0.0!)
        ' In EXE_Mode a runtime error skips to the next statement, so one bad field does not stop
        ' the parse; ErrFlag is what the code checks afterwards.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim temp As Integer
        Dim temp1 As String
        Dim i As Integer
        Dim tempSng As Single
        ' This flag stays False, so every block guarded by Not RetrieveJunctionRefPresMode always
        ' runs and all of its fields are always read.
        Dim RetrieveJunctionRefPresMode As Boolean = False

        'Always using elevations now - don't RetrieveJunctionRefPresMode

        If Not CustomJctDataOnly Then 'only import custom junction-specific data here
            ' The per-pipe arrays are 1-based here and must already be sized for NumJctTypePipes.
            ' When CustomJctDataOnly is True the string carries no per-pipe block, and reading it
            ' anyway would shift every later field.
            For i = 1 To NumJctTypePipes
                GetSingleData(DataString, IPos, SepType, mvarK_In(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarK_Out(i), ErrFlag)
                If Not (RetrieveJunctionRefPresMode) Then
                    GetIntegerData(DataString, IPos, SepType, mvarLossType(i), ErrFlag)
                    GetSingleData(DataString, IPos, SepType, mvarR_D(i), ErrFlag)
                    GetSingleData(DataString, IPos, SepType, mvarPipeDepthElev(i), ErrFlag)
                End If
            Next i

        End If

        If Not (RetrieveJunctionRefPresMode) Then
            ' The value read into tempSng is never used; it is read only so that IPos moves past
            ' that field.
            GetSingleData(DataString, IPos, SepType, tempSng, ErrFlag)
            GetStringData(DataString, IPos, SepType, DepthUnits, ErrFlag, True)
        End If

        GetSingleData(DataString, IPos, SepType, SurfacePressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, SurfacePressureUnits, ErrFlag, True)

        If Not (RetrieveJunctionRefPresMode) Then
            GetSingleData(DataString, IPos, SepType, Density, ErrFlag)
            GetStringData(DataString, IPos, SepType, DensityUnits, ErrFlag, True)
        End If

        GetSingleData(DataString, IPos, SepType, Temperature, ErrFlag)
        GetStringData(DataString, IPos, SepType, TemperatureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, BalanceEnergy, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, BalanceConcentration, ErrFlag)

        If Not (RetrieveJunctionRefPresMode) Then
            GetIntegerData(DataString, IPos, SepType, UsePipeElevation, ErrFlag)
        End If

        If Not CustomJctDataOnly And Not (RetrieveJunctionRefPresMode) Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            ' The cost description and the fluid name below both go through AddFluidComma before
            ' they are stored.
            GetStringData(DataString, IPos, SepType, temp1, ErrFlag, True)
            JctCostDBDesc = CommonStrings.AddFluidComma(temp1, True)
        End If

        GetStringData(DataString, IPos, SepType, temp1, ErrFlag, True)

        FluidName = CommonStrings.AddFluidComma(temp1, True)

        ' Only version-0 strings hold this extra integer for the parent junction's
        ' KbaseComponentType. If ErrFlag is nonzero after the read, the type is set to -1 instead.
        If (DataStringVersion = 0) Then
            If Not CustomJctDataOnly Then
                GetIntegerData(DataString, IPos, SepType, temp, ErrFlag)
                If ErrFlag = 0 Then
                    JctObj(ParentJctIndex).KbaseComponentType = temp
                Else
                    JctObj(ParentJctIndex).KbaseComponentType = -1
                End If
                temp = 0
            End If
        End If

        GetIntegerData(DataString, IPos, SepType, TankType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, LiquidSurfaceType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, LiquidElevation, ErrFlag)
        GetStringData(DataString, IPos, SepType, LiquidElevationUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, KnownParametersInitially, ErrFlag)
        GetSingleData(DataString, IPos, SepType, TankElevationBottom, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankElevationBottomUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, TankHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankHeightUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, UseTankVolumeData, ErrFlag)
        GetSingleData(DataString, IPos, SepType, TankArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankAreaUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, PolytropicConstant, ErrFlag)

        'Clear tank volume data before reading it
        ClearAllTankVolumeData()

        'Tank volume data
        mvarTankVolumeData.ParseDataSetData(DataString, IPos, True)

        ' The transient settings, event settings, transient datasets and pressure limits are
        ' present only in full records, not in custom-only ones.
        If Not (CustomJctDataOnly) Then 'import results and input data

            GetIntegerData(DataString, IPos, SepType, TransientModel, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)

            ' Event slots 0 and 1 each hold eight fields in this exact order, matching the two
            ' transient datasets.
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i

            ' Each transient dataset is reset before it is parsed, so points left from an earlier
            ' state cannot mix with the parsed ones.
            ClearAllTransientData(0)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            ClearAllTransientData(1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)

            GetSingleData(DataString, IPos, SepType, PressureMax, ErrFlag)
            GetStringData(DataString, IPos, SepType, PressureMaxUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, PressureMin, ErrFlag)
            GetStringData(DataString, IPos, SepType, PressureMinUnits, ErrFlag, True)

            ' For absolute transient values (PctDependentValues = 0), the Y units of each
            ' non-empty transient dataset are overwritten with the units of the quantity it
            ' varies. Atmospheric tanks use liquid elevation units for model 1 and surface
            ' pressure units for model 2, and model 3 only logs. Pressurized tanks use surface
            ' pressure units, and discharge vessels use PressureMax units. Any other type or model
            ' leaves the units as parsed.
            If PctDependentValues = 0 Then
                Select Case TankType
                    Case 0 'Atmospheric
                        If (TransientModel = 1) Then
                            If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = LiquidElevationUnits
                            If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = LiquidElevationUnits
                        ElseIf (TransientModel = 2) Then
                            If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = SurfacePressureUnits
                            If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = SurfacePressureUnits
                        ElseIf (TransientModel = 3) Then
                            WriteLog()
                        End If
                    Case 1 'Pressurized
                        If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = SurfacePressureUnits
                        If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = SurfacePressureUnits
                    Case 2 'Discharge Vessel
                        If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = PressureMaxUnits
                        If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = PressureMaxUnits
                End Select
            End If

        End If

        ' When the record's origin app number is appNumberFathom and the running app number is not
        ' 1, the parsed tank type is replaced with atmospheric.
        If OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom AndAlso (GetAppNumber() <> 1) Then
            'reverse Fathom-like tank changes
            TankType = 0 'Atmospheric
        End If

        ' Strings of version 0 or 1 predate the tank fields. For them the parsed type and liquid
        ' elevation are overridden: the tank becomes atmospheric and takes its elevation and units
        ' from the parent junction.
        If Not DataStringVersion > 1 Then
            TankType = 0 'Atmospheric
            LiquidElevationUnits = JctObj(ParentJctIndex).ElevationUnits
            LiquidElevation = JctObj(ParentJctIndex).Elevation
        End If

        ' This must run last because it reads the tank type, units, density and pipe data set
        ' above.
        SetInitialElevationData() 'calculate current elevations

    End Sub

    ''' <summary>
    ''' All three feet values start at zero, so missing liquid elevation units,
    ''' KnownParametersInitially = 1, or an unmatched case leave zeros. For a pressurized tank with
    ''' LiquidSurfaceType 0, LiquidElevation 50 ft and a 10 ft bottom, the height is 50 - 10 = 40.
    ''' With LiquidSurfaceType 1, the entry 40 is a height, and the elevation is 40 + 10 = 50.
    ''' </summary>
    Private Sub SetInitialElevationData()
        Dim i As Integer
        mvarLiquidElevationFt = 0.0!
        BottomTankElevationFt = 0.0!
        mvarLiquidHeightFt = 0.0!
        If UnitsExist(LiquidElevationUnits) Then
            'Determine appropriate elevation and height based on data entry for LiquidElevation value
            Select Case TankType
                ' Atmospheric tanks measure from a zero bottom, so the liquid elevation and the
                ' liquid height are equal.
                Case 0 'Atmospheric
                    mvarLiquidElevationFt = LiquidElevation * Convert_To_Feet(LiquidElevationUnits)
                    BottomTankElevationFt = 0.0!
                    mvarLiquidHeightFt = mvarLiquidElevationFt

                Case 1, 2 'Pressurized, Discharge Vessel
                    Select Case KnownParametersInitially
                        Case 0, 2
                            Select Case LiquidSurfaceType
                                Case 0
                                    mvarLiquidElevationFt = LiquidElevation * Convert_To_Feet(LiquidElevationUnits)
                                    ' If the bottom elevation has no units, the bottom is taken as
                                    ' zero, and the height then equals the elevation.
                                    If UnitsExist(TankElevationBottomUnits) Then
                                        BottomTankElevationFt = TankElevationBottom * Convert_To_Feet(TankElevationBottomUnits)
                                    Else
                                        BottomTankElevationFt = 0.0!
                                    End If
                                    mvarLiquidHeightFt = mvarLiquidElevationFt - BottomTankElevationFt
                                Case 1
                                    mvarLiquidHeightFt = LiquidElevation * Convert_To_Feet(LiquidElevationUnits)
                                    If UnitsExist(TankElevationBottomUnits) Then
                                        BottomTankElevationFt = TankElevationBottom * Convert_To_Feet(TankElevationBottomUnits)
                                    Else
                                        BottomTankElevationFt = 0.0!
                                    End If
                                    mvarLiquidElevationFt = mvarLiquidHeightFt + BottomTankElevationFt
                            End Select
                        Case 1
                            mvarLiquidHeightFt = 0.0!
                            mvarLiquidElevationFt = 0.0!
                    End Select
            End Select
        End If

        ' The previous-time and steady values start as copies of the initial state, so the first
        ' time step begins from it.
        mvarLiquidElevationPreviousTimeFt = mvarLiquidElevationFt
        mvarLiquidHeightPreviousTimeFt = mvarLiquidHeightFt

        LiquidHeightSteady = mvarLiquidHeightFt
        LiquidElevationSteady = mvarLiquidElevationFt

        ' Density is set only when it is not already positive. The system density is used when
        ' properties are not variable or density is constant; otherwise the tank's own Density is
        ' used. Without valid units it stays 0, and every pipe pressure below then comes out 0.
        If TankDensity <= 0.0! Then
            TankDensity = 0.0!
            If SystemData.VariableProperties = False Or SystemData.ConstantDensity = True Then
                If UnitsExist(SystemData.DensityUnits) Then
                    TankDensity = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
                End If
            Else
                If UnitsExist(DensityUnits) Then
                    TankDensity = Density * Convert_To_lbm_ft3(DensityUnits)
                End If
            End If
        End If

        ' Pipes are processed only for a real parent junction with depth units, looping to that
        ' junction's NumberOfPipes, so the arrays must be at least that long. When
        ' UsePipeElevation is -1 the stored per-pipe value is an elevation: with a liquid
        ' elevation of 50 and a pipe at 20, the depth is 30. Otherwise the value is a depth: a
        ' depth of 30 gives an elevation of 50 - 30 = 20.
        If ParentJctIndex > 0 And UnitsExist(DepthUnits) Then
            For i = 1 To JctObj(ParentJctIndex).NumberOfPipes
                If UsePipeElevation = -1 Then
                    mvarPipeElevFt(i) = Convert_To_Feet(DepthUnits) * mvarPipeDepthElev(i)
                    mvarPipeDepthFt(i) = LiquidElevationSteady - mvarPipeElevFt(i)
                    mvarPipeDepthFtSteady(i) = mvarPipeDepthFt(i)
                    ' Pressure grows with density times depth times G, scaled by fixed constants.
                    ' It is clamped at zero so a pipe above the surface gets no pressure, while
                    ' its depth may stay negative.
                    mvarPipeHydroPressurePsid(i) = (TankDensity * mvarPipeDepthFt(i) * G * 0.0069444438888889#) / 32.17404
                    If mvarPipeHydroPressurePsid(i) < 0.0! Then mvarPipeHydroPressurePsid(i) = 0.0!
                Else
                    mvarPipeDepthFt(i) = Convert_To_Feet(DepthUnits) * mvarPipeDepthElev(i)
                    mvarPipeDepthFtSteady(i) = mvarPipeDepthFt(i)
                    mvarPipeHydroPressurePsid(i) = (TankDensity * mvarPipeDepthFt(i) * G * 0.0069444438888889#) / 32.17404
                    If mvarPipeHydroPressurePsid(i) < 0.0! Then mvarPipeHydroPressurePsid(i) = 0.0!
                    mvarPipeElevFt(i) = LiquidElevationSteady - mvarPipeDepthFt(i)
                End If
            Next i
        End If
    End Sub

    '=============================================================
    'Clear all transient data to a newly created state
    '=============================================================
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        ' With TerminateObject the slot is set to Nothing. A later reset or parse of that index
        ' then needs a new CRawDataSet placed there first.
        If TerminateObject Then
            'delete active transient data stream if this is a carrier defined transient data object
            mvarTransientData(Index) = Nothing
        Else
            ' This restores the same state InitializeJctType sets up: no points, one Y group,
            ' preferred units entry 24 on X and "None" on Y.
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = COMPDATA.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    Public Sub ClearAllTankVolumeData(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            'delete active tank volume data stream if this is a carrier defined transient data object
            mvarTankVolumeData = Nothing
        Else
            ' The tank volume dataset always returns to X in feet with one Y group whose units are
            ' "None".
            With mvarTankVolumeData
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    '=============================================================
    'Add single xy data point to transient data stream defined by index number
    '=============================================================
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim retval As Integer

        With mvarTransientData(Index)
            ' The point is added to Y group 1 of the selected dataset, and the result is kept only
            ' in retval.
            retval = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub

    '=============================================================
    'Set the default values for all variables that allows the carrier
    'to enter or retrieve values without compilicated code or checks for
    'unititialized variables - used by many applications (note whether variable
    'are initially appropriate or not should be set outside this call
    '=============================================================
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        ' InitializeJctType sets defaults so that other code can read or set any field without
        ' checking whether it exists. It must come before ParseJctTypeData, which relies on the
        ' arrays and datasets created here.
        Dim i As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The ByRef parameters report the type name, the pipe limit and a special condition of -1
        ' back to the caller. Assigning MaxNumPipes and then copying it back leaves
        ' mvarMaxNumPipes unchanged.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1

        mvarMaxNumPipes = MaxNumPipes

        ' ReDim without Preserve discards earlier per-pipe values and sizes each array
        ' 0..mvarMaxNumPipes, which fits the 1-based pipe loops up to the limit.
        ReDim mvarK_In(mvarMaxNumPipes), mvarK_Out(mvarMaxNumPipes),
            mvarLossType(mvarMaxNumPipes), mvarR_D(mvarMaxNumPipes),
            mvarPipeDepthElev(mvarMaxNumPipes), mvarPipeDepthFt(mvarMaxNumPipes),
            mvarPipeElevFt(mvarMaxNumPipes), mvarPipeDepthFtSteady(mvarMaxNumPipes),
            mvarPipeHydroPressurePsid(mvarMaxNumPipes)

        DepthUnits = "None"
        SurfacePressure = 1.0!
        SurfacePressureUnits = "None"
        DensityUnits = "None"
        TemperatureUnits = "None"
        BalanceEnergy = 0
        BalanceConcentration = 0
        UsePipeElevation = COMPDATA.ParameterData.TankDefaultUseElevation
        UseTankVolumeData = 0
        ' A fresh CRawDataSet is created here; the clear and parse routines assume this object
        ' exists.
        mvarTankVolumeData = New CRawDataSet()
        With mvarTankVolumeData
            .ResetNumYGroups(1)
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        TankType = 0 'Atmospheric
        KnownParametersInitially = 0
        IsReferencePressure = True
        TankElevationBottom = 0.0!
        TankElevationBottomUnits = "None"
        TankHeight = 0.0!
        TankHeightUnits = "None"
        PolytropicConstant = 1.0!
        LiquidSurfaceType = 0
        TankArea = 0.0!
        TankAreaUnits = "None"
        PressureMax = 0.0!
        PressureMaxUnits = "None"
        PressureMin = 0.0!
        PressureMinUnits = "None"
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        FluidName = "None"
        ' Both transient datasets and both event slots get the same defaults, with -1 marking an
        ' event selection as unset.
        For i = 0 To 1
            mvarTransientData(i) = New CRawDataSet
            With mvarTransientData(i)
                .ResetNumYGroups(1)
                .XUnits = COMPDATA.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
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
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = False
        TransientModel = 0
        ' These capability flags declare what this junction type offers to the rest of the
        ' program, such as pipe values, events, cost data and scenario transient data.
        JctHasPipeValues = True
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = True ''for scenario setup
        JctSupportsTransientDataInOutfile = False ''for solution
        JctSupportsReferencePressure = False
        JctDirectionalType = False ''set to true, meaning all junctions must have a connection with a positive direction
        NumTransientOutput = 0
        NumTransientDataTypes = 0
    End Sub


End Class
