' Rebuilds a pump junction's settings from a delimited save string by reading fields in one fixed
' order, with each Get*Data call consuming the next field and advancing the shared IPos cursor.
' Fields added in later formats are read only when DataStringVersion is high enough, and
' pump-list, cost, transient and event fields are skipped when CustomJctDataOnly is set. After
' parsing, the code repairs or defaults inconsistent combinations of control, transient, density
' and thermal settings. It then recomputes derived state through UpdateBEP, UpdateControlSettings
' and InitializeSolverVariables. Option Compare Text makes any string comparison in this class
' part case-insensitive.
Option Compare Text
Partial Friend Class CJctPump

    ''' <summary>
    ''' IPos is the shared read cursor, so the caller's position moves past everything consumed
    ''' here, including the nested config, table and transient parses. The order of reads must
    ''' exactly mirror how the string was written: adding, removing or reordering a single read
    ''' shifts every later field into the wrong property. ErrFlag is passed to every reader, so it
    ''' reflects failures from any field, not just the last one.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0!)
        'ErrFlag = True if any error occurs

        '   OrigFileAppNum   - Is passed so that future revisions to the program that depend on
        '                       older versions of the output file will know what program version number
        '                       to account for

        Dim N, I, JTemp, J As Integer
        Dim VarSingle As Single
        Dim VarString As String

        ' With On Error Resume Next, a runtime error in any statement (a bad cast, an index out of
        ' range) skips to the next statement instead of aborting the load, so a partly bad string
        ' still yields a partly filled pump.
        On Error Resume Next

        'Turn off changes while loading
        Dim SaveLoadFlag As Boolean
        ' The incoming LoadFlag is saved so it can be restored at the end; holding it True during
        ' parsing keeps property setters from treating each assignment as a user change.
        SaveLoadFlag = LoadFlag
        LoadFlag = True
        '---------------------------Added 2.0.1100.77 
        Dim TVarInteger As Integer
        ' The pump type is the first field of the record.
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        PumpType = TVarInteger
        '-----------------------------------------------------

        'Basics
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), VarSingle, ErrFlag)
        DesignFlowHead = VarSingle

        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
        DesignFlowHeadUnits = VarString

        'Pressure mode

        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), Stagnation, ErrFlag)
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), PressureType, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), PressureUnits, ErrFlag, True)

        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), FlowType, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), FlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), PowerType, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), PowerUnits, ErrFlag, True)


        'Configs
        Call ClearConfigs()
        'Get pump states
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), CurrentConfig, ErrFlag)

        ' JTemp holds the number of stored configurations; a count of zero or less adds none.
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), JTemp, ErrFlag)

        For N = 1 To JTemp
            'Add a new config
            Call AddPumpConfig()
            ' Configs are cleared just before this loop and one is added per pass, so indexing by
            ' N relies on the Nth added config sitting at index N; DataStringVersion is forwarded
            ' so each config can apply its own version gates.
            mvarPumpConfig(N).ParseData(DataString, IPos, SepType, DataStringVersion, ErrFlag)
        Next N

        'Speed
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), Speed, ErrFlag)
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), PumpState, ErrFlag)

        'Seal Drags
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), CurrentSealDrag, ErrFlag)

        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), NumSealDrags, ErrFlag)

        ' The arrays are sized to NumSealDrags and filled from index 1, leaving index 0 unused;
        ' when the count is zero or negative they keep their previous size and the loop does not
        ' run.
        If (NumSealDrags > 0) Then
            ReDim mvarSealDragName(NumSealDrags) 'includes init to ""
            ReDim mvarSealDrag(NumSealDrags)
            ReDim mvarSealDragUnits(NumSealDrags)
        End If
        For N = 1 To NumSealDrags
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
            ' Names read from the string go through CommonStrings.AddFluidComma before they are
            ' stored, the same as the pump list name, constraint names and cost description below.
            mvarSealDragName(N) = CommonStrings.AddFluidComma(VarString, True)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), mvarSealDrag(N), ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), mvarSealDragUnits(N), ErrFlag, True)
        Next N


        'Shaft Size & Maximum & second value is the minimum
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), ShaftSize, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), ShaftSizeUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), MaxImpellerDia, ErrFlag)
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), MinImpellerDia, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), MaxMinImpellerDiaUnits, ErrFlag, True) 'optional set to true for backwards compatibility

        'Parse the data for the 3 different options
        'Backwards compatibility: 0 = no control, 1 = speed, 2 = imp dia
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        ' JTemp now keeps the legacy control-variable code (0 none, 1 speed, 2 impeller diameter),
        ' which the version 1 and earlier mapping below combines with ControlType.
        JTemp = TVarInteger
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        ControlType = TVarInteger

        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), ControlValue, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), ControlUnits, ErrFlag, True) 'optional set to true for backwards compatibility
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        ControlIfExceeded = TVarInteger
        ' A stored -1, which is True as a VB integer, is normalised to 1.
        If ControlIfExceeded = -1 Then ControlIfExceeded = 1

        'Only needed for backwards compatibility
        If DataStringVersion <= 1 Then
            ' Legacy records stored the control as two codes; e.g. JTemp = 2 with ControlType = 1
            ' becomes ImpDiaFixed, and JTemp = 0 leaves no control. ControlIfExceeded is then
            ' reduced to 0 or 1.
            If JTemp >= 1 Then
                If JTemp = 1 And ControlType = 0 Then
                    ControlType = ControlTypeEnum.SpeedLicense
                ElseIf JTemp = 1 And ControlType = 1 Then
                    ControlType = ControlTypeEnum.SpeedFixed
                ElseIf JTemp = 2 And ControlType = 0 Then
                    ControlType = ControlTypeEnum.ImpDiaLicense
                ElseIf JTemp = 2 And ControlType = 1 Then
                    ControlType = ControlTypeEnum.ImpDiaFixed
                End If
                If ControlIfExceeded <> 0 Then ControlIfExceeded = 1
            Else
                ControlType = 0
            End If
        End If
        ' Whatever the version, a control whose units are not recognised by UnitsExist is turned
        ' off.
        If UnitsExist(ControlUnits) = False Then ControlType = ControlTypeEnum.None

        'Remote Junction data
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), RemoteJct, ErrFlag)
        'Backwards compatibility: Direction into instead of out of junction in new versions
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), RemoteJctInOut, ErrFlag)

        'Viscosity correction
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), ViscosityCorrection, ErrFlag)

        'Max Efficiency Point
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), MaxEfficiencyType, ErrFlag)
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), MaxEfficiencyFlow, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), MaxEfficiencyFlowUnits, ErrFlag, True) 'optional set to true for backwards compatibility
        'Thermal efficiency
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), ThermalEffType, ErrFlag)
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), ThermalPercentage, ErrFlag)
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
        ' A negative reference density type falls back to LiquidOnlyForHead.
        If TVarInteger < 0 Then TVarInteger = refdensityEnum.LiquidOnlyForHead
        RefDensityType = TVarInteger
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), RefDensityUserValue, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), RefDensityUserUnits, ErrFlag, True) 'optional set to true for backwards compatibility

        'Pump List
        If CustomJctDataOnly = False Then
            ' This block reads only when CustomJctDataOnly is False, so strings written for custom
            ' junction data must omit these fields or every later read misaligns.
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarOptimizeFlag, ErrFlag)
            ' Negative optimize flags are clamped to 0.
            If mvarOptimizeFlag < 0 Then mvarOptimizeFlag = 0
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
            PumpListName = CommonStrings.AddFluidComma(VarString, True)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), LinkData, ErrFlag)
            ' N is the count of constraint names that follow; each one is added through
            ' AddConstraint.
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), N, ErrFlag)

            For J = 1 To N
                GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
                VarString = CommonStrings.AddFluidComma(VarString, True)
                Call AddConstraint(VarString)
            Next J
        End If 'CustomJctDataOnly = False Then

        'NPSHr Stuff
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), VarSingle, ErrFlag)
        NPSHRefElevation = VarSingle
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), VarSingle, ErrFlag)
        NominalEfficiency = VarSingle
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
        NominalEfficiencyUnits = VarString
        GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), NominalNPSH, ErrFlag)
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), NominalNPSHUnits, ErrFlag, True)

        'Pump Cost DB
        If CustomJctDataOnly = False Then

            ' The cost database description is present only in full junction records.
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), VarString, ErrFlag, True)
            JctCostDBDesc = CommonStrings.AddFluidComma(VarString, True)

            'NOTEasDB: Backwards compatibility
            If DataStringVersion <= 1 Then
            End If
        End If

        'Control pressure
        GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), ControlPressureStagnation, ErrFlag)

        'Motor Efficiency Tables
        ClearAllMotorAndVFDEffData(False)
        ' Both efficiency tables are cleared first, so when the string has no characters left at
        ' IPos, or only custom data is loaded, the pump ends up with empty motor and VFD tables
        ' instead of stale ones.
        If IPos < Len(DataString) And CustomJctDataOnly = False Then
            mvarMotorEfficiency.ParseDataSetData(DataString, IPos, True)
            'VFD Efficiency Tables
            mvarVFDEfficiency.ParseDataSetData(DataString, IPos, True)
        End If

        'Parse KBase Component ... but don;t do anything with it here because it won;t be valid yet for components not yet laoded.
        If DataStringVersion = 0 Then       'old data has Kbase information, new doesn;t
            ' Only version 0 strings carry this integer, and it must be consumed to keep IPos
            ' aligned. With no parent junction (ParentJctIndex = 0) the value is dropped;
            ' otherwise the parent gets it when ErrFlag is still 0 at this point, or -1 when any
            ' earlier read has flagged an error.
            If CustomJctDataOnly = False Then
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), JTemp, ErrFlag)
                If ParentJctIndex = 0 Then
                ElseIf ErrFlag = 0 Then
                    JctObj(ParentJctIndex).KbaseComponentType = JTemp
                Else
                    JctObj(ParentJctIndex).KbaseComponentType = -1
                End If
                JTemp = 0
            End If
        End If


        'Pump & pump list specific stuff - used to be in solver variables, but no longer
        If CustomJctDataOnly = False Then
            'Read inputs
            TVarInteger = 0
            ' TVarInteger is zeroed first so that, if the read leaves it unassigned, the pump
            ' count becomes 0 rather than a leftover value.
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
            NumPumps = TVarInteger
            'get impeller size
            VarSingle = 1001
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), VarSingle, ErrFlag)
            ImpellerData = VarSingle
        End If


        If CustomJctDataOnly = False Then
            'New Transient and variable speed data
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), PctDependentValues, ErrFlag)
            ' The current TransientSpecialCondition and AbsoluteTime values seed the temporary
            ' before each read, so an unassigned read keeps the existing setting.
            TVarInteger = TransientSpecialCondition
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
            TransientSpecialCondition = TVarInteger

            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarRepeatTransient(1), ErrFlag)

            TVarInteger = AbsoluteTime
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
            AbsoluteTime = TVarInteger

            ' Two start/stop events, indices 0 and 1, each take eight fields in this order:
            ' parameter, operator, value, units, then the first and second location/object pairs.
            For I = 0 To 1
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventParameter(I), ErrFlag)
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventOperator(I), ErrFlag)
                GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventValue(I), ErrFlag)
                GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventValueUnits(I), ErrFlag, True) 'optional set to true for backwards compatibility
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventFirstLocation(I), ErrFlag)
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventFirstObject(I), ErrFlag)
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventSecondLocation(I), ErrFlag)
                GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), mvarEventSecondObject(I), ErrFlag)
            Next I

            ' Each transient table is cleared before it is parsed so rows from a previous load
            ' cannot survive alongside the new rows.
            Call ClearAllTransientData(0, False)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            Call ClearAllTransientData(1, False)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)

        End If

        'Integral Check Valve
        If CustomJctDataOnly = False Then
            ' The integral check valve flag is read only for full junction records.
            GetBooleanData(DataString, IPos, CType(SepType, sepTypeEnum), IntegralCheckValve, ErrFlag)
        End If


        ' The units default to "None" before the read. If thermal efficiency is enabled but its
        ' units are unknown, the whole setting is reset to none, 0 and "Percent".
        ThermalPercentageUnits = "None"
        GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), ThermalPercentageUnits, ErrFlag, True) 'optional set to true for backwards compatibility
        If ThermalEffType > 0 And UnitsExist(ThermalPercentageUnits) = False Then
            'Bad data - clear thermal efficiency.
            ThermalEffType = thermaleffEnum.None
            ThermalPercentage = 0.0
            ThermalPercentageUnits = "Percent"
        End If

        ' From here on, each block exists only in strings at or above its version number; lower
        ' versions leave these properties at whatever values they already held.
        If DataStringVersion >= 2 Then
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), RatedPumpSpeedRPM, ErrFlag)
        End If

        'Slurry mode
        If DataStringVersion >= 3 Then
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryFlowType, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryDerateMethod, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryDerateImpellerLink, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryDerateImpellerSize, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryDerateImpellerSizeUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryDeratePercentFines, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryEffDeratingType, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SlurryEffDeratingValue, ErrFlag)
        End If

        If DataStringVersion >= 4 Then
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPump, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPumpPressureType, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPumpPressure, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPumpPressureUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), Periodic, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), ChoppedSine, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), Frequency, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), Amplitude, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), AmplitudeUnits, ErrFlag, True) 'optional set to true for backwards compatibility

            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TransientModel, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), Inertia, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SynchronousSpeed, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
            FourQuadSource = TVarInteger
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), TVarInteger, ErrFlag)
            NumAngleIncr = TVarInteger
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), FourQuadDataAngleType, ErrFlag)
            ' Any angle type outside 0..1, e.g. 5, is forced to 0.
            If FourQuadDataAngleType < 0 Or FourQuadDataAngleType > 1 Then FourQuadDataAngleType = 0
            FourQuadData.ClearAllXYData()
            ' The four-quadrant table is emptied and set to two Y groups before parsing, so the
            ' stored data is read into that layout.
            FourQuadData.ResetNumYGroups(2)
            FourQuadData.ParseDataSetData(DataString, IPos, True)
            If FourQuadSource > 0 Then
                TVarInteger = FourQuadSource
                FourQuadSource = -1 'Set to default number to force an update & force solver to read data out of Flow -4Quad curve
                FourQuadSource = TVarInteger
            End If
            'Close pump transient = rotating element
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), CloseVelocity, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), CloseVelocityUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            'backards rotation after trip
            GetBooleanData(DataString, IPos, CType(SepType, sepTypeEnum), BackwardsRotationAllowed, ErrFlag)
            ' DeltaPressureType is seeded from ParameterData.PressureType, with a zero value and
            ' preferred units, before the three reads that follow replace them from the string.
            DeltaPressureType = ParameterData.PressureType
            If DeltaPressureType = 0 Then
                DeltaPressure = 0
                DeltaPressureUnits = ParameterData.PreferredUnits(unitsystem.ugpm)
            ElseIf DeltaPressureType = 1 Then
                DeltaPressure = 0
                DeltaPressureUnits = ParameterData.PreferredUnits(unitsystem.upsi)
            End If
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), DeltaPressureType, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), DeltaPressure, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), DeltaPressureUnits, ErrFlag, True) 'optional set to true for backwards compatibility


        Else 'Type not important TransientModel parsed


            ' Strings older than version 4 have no transient model fields, so the model is set to
            ' RotatingElement and CheckAndClearTransientModel is run on that setting.
            TransientModel = TransientEnum.RotatingElement
            CheckAndClearTransientModel()

        End If

        If DataStringVersion >= 5 Then
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), UserPumpCH, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), UserPumpCQ, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), UserPumpCE, ErrFlag)
        End If

        If DataStringVersion >= 6 Then
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedSpeed, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedHead, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedHeadUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedFlow, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedFlowUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedEff, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_RatedEffUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_FluidDensity, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_FluidDensityUnits, ErrFlag, True) 'optional set to true for backwards compatibility
            GetBooleanData(DataString, IPos, CType(SepType, sepTypeEnum), InertiaEstimate_UseSystemProperties, ErrFlag)
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), FourQuadRatedConditions, ErrFlag)
        End If

        If DataStringVersion >= 7 Then
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPumpTemperature, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), SubmergedPumpTemperatureUnits, ErrFlag, True) 'optional set to true for backwards compatibility
        End If


        If DataStringVersion >= 9 Then
            GetIntegerData(DataString, IPos, CType(SepType, sepTypeEnum), PORSourceType, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), PORUpper, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), PORLower, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), AORLowFlowFullSpeed, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), AORLowFlowMinSpeed, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), AORHighFlowFullSpeed, ErrFlag)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), AORHighFlowMinSpeed, ErrFlag)
            GetStringData(DataString, IPos, CType(SepType, sepTypeEnum), AORFlowUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, CType(SepType, sepTypeEnum), MinPumpSpeed, ErrFlag)
        End If

        'Rotating tranient is old way and only uses speed - remove other parameters
        'and reset special condition
        If TransientModel = TransientEnum.None Then
            ' A None transient model drops the special condition and both transient tables and
            ' sets AbsoluteTime to CInt(False), which is 0.
            mvarTransientSpecialCondition = StartEventTransientSpecialCondition.None
            Call ClearAllTransientData(0, False)
            Call ClearAllTransientData(1, False)
            AbsoluteTime = CInt(False) 'allow movement between 'None and rotating element
        End If

        ' For models at or below RotatingElement in enum order, including None, the inertia units,
        ' synchronous speed and four-quadrant settings are reset to their off values.
        If TransientModel <= TransientEnum.RotatingElement Then
            InertiaUnits = "None"
            SynchronousSpeed = -1
            FourQuadSource = 0
            NumAngleIncr = 0
        End If

        ' Percent-dependent values are switched off when pump type and control type are both 0 and
        ' the model is RotatingElement.
        If PumpType = 0 And mvarControlType = 0 And TransientModel = TransientEnum.RotatingElement Then
            PctDependentValues = 0
        End If

        ' Pump start and load rejection models need an absolute-time trigger; when none was
        ' loaded, event 0 is set to "time greater than" the start time and time units from
        ' COMPDATA.TransientControl.
        If TransientModel = TransientEnum.PumpStart Or TransientModel = TransientEnum.LoadRejection Then
            If AbsoluteTime = CInt(False) Then
                AbsoluteTime = 1
                EventParameter(0) = StartEventParameter.Time
                EventOperator(0) = startEventOperator.Greater
                EventValue(0) = COMPDATA.TransientControl.StartTime
                EventValueUnits(0) = COMPDATA.TransientControl.TimeUnits
            End If
        End If


        ' A user-specified reference density is kept only with a positive value and known units;
        ' e.g. a stored value of 0 switches the density to NoCorrection with value 0 and units
        ' "None".
        If RefDensityType = refdensityEnum.UserSpecified And (RefDensityUserValue <= 0 Or UnitsExist(RefDensityUserUnits) = False) Then
            RefDensityType = refdensityEnum.NoCorrection
            RefDensityUserValue = 0
            RefDensityUserUnits = "None"
        End If

        'Remove submerged pump from analysis if not appropriate
        If SubmergedPump <> CInt(VarConfigEnum.No) Then
            SubmergedPump = CInt(VarConfigEnum.No)
            SubmergedPumpPressureUnits = "None"
        End If

        ' The best efficiency point is recomputed for the configuration that was loaded as
        ' current.
        Call UpdateBEP(CurrentConfig, 0, -1, 0)

        ' LoadFlag is set False while control settings and solver variables are rebuilt, and only
        ' then is the caller's saved value restored, so these two calls run as normal updates
        ' rather than as load-time assignments.
        LoadFlag = False
        Call UpdateControlSettings()

        Call InitializeSolverVariables(True)
        'Reset load condition
        LoadFlag = SaveLoadFlag

        'Make sure made from other data is updated so it can be saved
        If SlurryMode() <> slurrymodeEnum.slurrymodeSettling Then SlurryFlowType = SlurryFlowTypeEnum.Homogeneous

    End Sub
End Class
