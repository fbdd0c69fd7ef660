' Resets a pump junction's settings to defaults, refreshes the solver control point during
' transient runs, and writes the pump's settings out as one comma-delimited record.
' InitializeJctType must run before BuildJctTypeData, because it creates the data-set objects that
' BuildJctTypeData serializes: motor efficiency, VFD efficiency, four-quadrant data and the two
' transient sets. ClearAllTransientData works on one of the two transient slots that
' InitializeJctType fills. TransientUpdate calls UpdateSolverControlPoint, which copies one solver
' result into a stored control target. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text

Partial Friend Class CJctPump

    ''' <summary>
    ''' Index selects transient slot 0 or 1, the only two slots InitializeJctType fills; it is
    ''' passed ByRef but never changed. With TerminateObject False the slot keeps its object and
    ''' gets back the same empty shape InitializeJctType gives it.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        With mvarTransientData(Index)
            ' When the slot is set to Nothing, it must be recreated before BuildJctTypeData runs
            ' with CustomJctDataOnly False. That method calls BuildDataSetData on both slots, and
            ' a missing object would end in its Catch with no string returned.
            If TerminateObject Then
                'UPGRADE_NOTE: Object mvarTransientData() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                mvarTransientData(Index) = Nothing
            Else
                ' Clearing the XY points alone would leave the previous group count and units.
                ' Resetting to one Y group with X in preferred-units index 24 and Y "None" matches
                ' the state set in InitializeJctType.
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)            'Hour
                .YUnits(1) = "None"
            End If
        End With
    End Sub

    '**************************************************************************
    'Subroutine Name:   InitializeJctType
    'Purpose:           Initialize base unit properties
    'Remarks:           Initializes all base properties
    'Inputs:            JctName, as String
    'Actions:           Set value of JctName
    'Returns:           Updated value of jctname
    '**************************************************************************
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        ' Index is used only as the counter for the two transient slots further down.
        Dim Index As Integer
        ' In EXE_Mode, any assignment that raises an error is skipped and the remaining defaults
        ' are still applied. Outside that mode, errors go back to the caller.
        If EXE_Mode Then On Error Resume Next
        ' JctName, MaxNumPipes and SpcCond are ByRef outputs, so the caller receives the type
        ' name, pipe limit and a zero special condition through its own variables.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        ''Done initializing base link, now initialize additional node-specific properties
        SpcCond = 0
        'Initialize variables that are not link-specific
        PumpState = 0                           'Running
        PumpType = 0                            'From base pump curve
        DesignFlowHeadUnits = "None"              'Enter manually
        Stagnation = 0                          '0-static
        SlurryFlowType = 0                      '0-regular
        SlurryFlowMultiplier = 1                '1-for non-slurry flow
        SlurryDerateMethod = 0                  '0-derate value, 1-derate fines, 2-impeller status
        SlurryDeratePercentFines = 0            '% fines
        SlurryDerateImpellerSizeUnits = "None"
        SlurryDerateImpellerSize = 0            'impeller size of derate
        SlurryDerateImpellerLink = 1            '0-same base speed, 1-same adjusted speed as par curve
        SlurryEffDeratingType = 0           '0-no eff derating, 1-eff derating fixed amount,
        SlurryEffDeratingValue = 1             '2-eff derating by percentage (1-full eff), default to 1 for no derating
        UserPumpCH = -1
        UserPumpCQ = -1
        UserPumpCE = -1
        SubmergedPump = 0
        SubmergedPumpPressureType = 0
        SubmergedPumpPressureUnits = "None"
        SubmergedPumpTemperatureUnits = "None"
        PressureType = 0
        ' Pressure units come from PressureType, so PressureType must be assigned first. Flow
        ' units below depend on FlowType in the same way.
        PressureUnits = GetPreferredPressureUnits(PressureType, True)
        FlowType = 0
        FlowUnits = GetPreferredFlowUnits(FlowType)
        PowerType = 0
        PowerUnits = "None"
        CurrentConfig = 0
        ' With the config count at zero, the config loop in BuildJctTypeData writes nothing after
        ' the count field. ReDim leaves slots 0 and 1 empty; configs are read from index 1 upward.
        mvarNumConfigs = 0
        ReDim mvarPumpConfig(1)
        RefDensityType = refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"
        Speed = 1
        ' 1001 is a default ImpellerData value; the trailing comment ties it to the impeller not
        ' yet being set as an entry. It is written out unchanged by BuildJctTypeData.
        ImpellerData = 1001                     'Impeller didn't set as an entry before
        CurrentSealDrag = -1
        NumSealDrags = 0
        ShaftSizeUnits = "None"
        MaxMinImpellerDiaUnits = "None"
        ControlType = 0                         'PID control not active
        ControlValue = 0
        ControlUnits = "None"
        ControlPressureStagnation = 1           'stagnation
        ControlIfExceeded = 0
        RemoteJct = 0
        RemoteJctInOut = 1
        ThermalEffType = 0
        ThermalPercentage = 0
        ThermalPercentageUnits = "Percent"
        NumPumps = 0
        ' The default is continuous optimization, code 2. BuildJctTypeData writes this flag only
        ' when the full record is built.
        mvarOptimizeFlag = 2                    '0-No optimization, 1-Discrete optimization, 2-Continuous optimization
        PumpListName = "None"
        LinkData = 0
        ClearConstraints()
        NominalEfficiencyUnits = "None"
        NominalNPSHUnits = "None"
        JctCostDBDesc = "NA"
        ' These objects are created here and serialized by BuildJctTypeData in the full record, so
        ' that method needs this initializer to have run first.
        mvarMotorEfficiency = New CRawDataSet
        With mvarMotorEfficiency
            .XUnits = "None"
            .YUnits(1) = "None"
        End With
        mvarVFDEfficiency = New CRawDataSet
        With mvarVFDEfficiency
            .XUnits = "None"
            .YUnits(1) = "None"
        End With
        FourQuadSource = 0
        NumAngleIncr = 0
        FourQuadDataAngleType = 0
        ' Four-quadrant data gets two Y groups, each with units "None", while the other data sets
        ' here keep a single Y group.
        FourQuadData = New CRawDataSet
        With FourQuadData
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        PumpCQ = 1
        PumpCH = 1
        PumpCE = 1
        PumpState = 0
        RatedPumpSpeedRPM = 0                   'Not used
        HeatRateFixed = 0
        TransientModel = 0                      'Rigid column
        Inertia = 0
        InertiaUnits = "None"
        ' Many rated and estimate values use -1 rather than 0 as their unset marker. The -1 is
        ' written to the record as is.
        SynchronousSpeed = -1
        'Data used to calculate inertia by the equation
        InertiaEstimate_RatedSpeed = -1
        InertiaEstimate_RatedHead = -1
        InertiaEstimate_RatedHeadUnits = "None"
        InertiaEstimate_RatedFlow = -1
        InertiaEstimate_RatedFlowUnits = "None"
        InertiaEstimate_RatedEff = -1
        InertiaEstimate_RatedEffUnits = "None"
        InertiaEstimate_FluidDensity = -1
        InertiaEstimate_FluidDensityUnits = "None"
        InertiaEstimate_UseSystemProperties = True
        IntegralCheckValve = False              'Not yet used
        CloseVelocity = 0
        CloseVelocityUnits = "None"
        ' This default is copied from the global ParameterData.PressureType, not set to a fixed
        ' code, so it follows the project's current setting.
        DeltaPressureType = ParameterData.PressureType
        DeltaPressure = 0
        DeltaPressureUnits = "None"
        BackwardsRotationAllowed = True
        ' Exactly two transient slots and two event slots are set up. BuildJctTypeData writes both
        ' through its own fixed 0 To 1 loop. A -1 event parameter, operator, location or object
        ' marks the event as unset.
        For Index = 0 To 1
            mvarTransientData(Index) = New CRawDataSet
            With mvarTransientData(Index)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)            'Hour
                .YUnits(1) = "None"
            End With
            mvarEventParameter(Index) = -1
            mvarEventOperator(Index) = -1
            mvarEventValueUnits(Index) = "None"
            mvarEventFirstLocation(Index) = -1
            mvarEventFirstObject(Index) = -1
            mvarEventSecondLocation(Index) = -1
            mvarEventSecondObject(Index) = -1
        Next Index
        PctDependentValues = 0                  'Absolute value
        TransientSpecialCondition = 0               '0-Normal transient
        mvarRepeatTransient(0) = 0              'Off
        mvarRepeatTransient(1) = 0              'Off
        AbsoluteTime = 0                        'Off
        Periodic = 0                            'Not periodic
        ChoppedSine = 0                         '0-Sine function
        Frequency = -1
        AmplitudeUnits = "None"
        FourQuadRatedConditions = 0
        'Initialize other variables
        'New variables for EPS4
        PORSourceType = -1
        PORUpper = -1
        PORLower = -1
        AORLowFlowFullSpeed = -1
        AORLowFlowMinSpeed = -1
        AORHighFlowFullSpeed = -1
        AORHighFlowMinSpeed = -1
        AORFlowUnits = "None"
        MinPumpSpeed = -1
        'Logic flags that are carried for each pipe type
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = True
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 0
        NumTransientDataTypes = 0
    End Sub
    '**************************************************************************
    'Subroutine Name:   TransientUpdate
    'Purpose:           Update junction data at the beginning of each solution step
    'Remarks:
    'Inputs:
    'Actions:           N/A
    'Returns:           N/A
    '**************************************************************************
    Public Sub TransientUpdate()
        ' The control point is refreshed only in a transient run with an active control.
        ' UpdateSolverControlPoint checks ControlType itself, so it can also be called directly.
        If TransientExists And ControlType > 0 Then
            UpdateSolverControlPoint()
        End If
    End Sub
    '**************************************************************************
    'Subroutine Name:   UpdateSolverControlPoint
    'Purpose:           Set solver control point to be returned to the calling function
    'Remarks:           This is the control value for the particular junction type
    'Inputs:
    'Actions:           This value is updated to the next solve time step solution
    'Returns:           A value for a pressure or flow
    '**************************************************************************
    Public Sub UpdateSolverControlPoint()
        If ControlType > 0 Then
            ' Control codes come in pairs. 1 and 2 take the solver pump flow, 3 and 4 the
            ' discharge pressure, and 5 and 6 the suction pressure; for example, ControlType 4
            ' copies DischargePressureSolver into mvarPumpControlPressure. Both pressure pairs
            ' write the same field. Any other value leaves the stored targets unchanged.
            Select Case ControlType
                Case 1, 2                           'Flow control
                    mvarPumpControlFlow = PumpFlowSolver
                Case 3, 4                           'Discharge pressure control
                    mvarPumpControlPressure = DischargePressureSolver
                Case 5, 6       'Suction pressure control
                    mvarPumpControlPressure = SuctionPressureSolver
                Case Else
                    'Do nothing
            End Select
        End If
    End Sub
    '**************************************************************************
    'Function Name:     BuildJctTypeData
    'Purpose:           Perpare an output string for data that needs to be written
    '                   to the EPA input file.  Includes link type, base node data,
    '                   and node-specific properties
    'Remarks:           N/A
    'Inputs:            CustomJctDataOnly - write only the custom junction data
    'Actions:           Returns the built string
    'Returns:           The output string
    '**************************************************************************
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        ' The record is positional: each field is appended as a comma followed by its value, so
        ' the result begins with a comma and the name and type fields are added elsewhere. Adding,
        ' removing or reordering a field shifts every later position and must be matched by
        ' whatever reads the record.
        Dim TempString As String
        Dim Index As Integer
        Dim FourQuadSourceSaved As Integer
        'Print Data
        'Field 0-1 Node name and type entered by the user
        'NOTE THAT THESE ARE LOCATED IN THE FORMATTING PROCEDURE AND ENTER SEPARATELY

        'Field 2 Node data, applies to all pipes
        Try
            'modification made to use these variables instead of the FORTRAN
            'equivalent variables because not defined in structure ever
            TempString = ""
            TempString = TempString & "," & CDecimalWrite(ToSTR(PumpType))
            ' A literal "0" always fills the second slot, so that position holds a constant value.
            TempString = TempString & "," & "0"
            TempString = TempString & "," & CDecimalWrite(ToSTR(DesignFlowHead))
            TempString = TempString & "," & Trim(DesignFlowHeadUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(Stagnation))
            TempString = TempString & "," & CDecimalWrite(ToSTR(PressureType))
            TempString = TempString & "," & Trim(PressureUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(FlowType))
            TempString = TempString & "," & Trim(FlowUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(PowerType))
            TempString = TempString & "," & Trim(PowerUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(CurrentConfig))
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarNumConfigs))
            ' Each config's BuildData(9999) output is appended with no separator added here, so
            ' that output must supply its own leading commas. The count written just before tells
            ' the reader how many config blocks follow; with a count of zero, none are written.
            For Index = 1 To mvarNumConfigs
                TempString = TempString & mvarPumpConfig(Index).BuildData(9999)
            Next Index
            TempString = TempString & "," & CDecimalWrite(ToSTR(Speed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(PumpState))
            TempString = TempString & "," & CDecimalWrite(ToSTR(CurrentSealDrag))
            TempString = TempString & "," & CDecimalWrite(ToSTR(NumSealDrags))

            ' Each seal drag adds three fields after its count: name, value and units. For
            ' example, NumSealDrags = 2 adds six fields. Names pass through RemoveFluidComma
            ' because they sit inside a comma-delimited record.
            For Index = 1 To NumSealDrags
                TempString = TempString & "," & RemoveFluidComma(mvarSealDragName(Index), "", True)
                TempString = TempString & "," & CDecimalWrite(ToSTR(mvarSealDrag(Index)))
                TempString = TempString & "," & Trim(mvarSealDragUnits(Index))
            Next Index
            TempString = TempString & "," & CDecimalWrite(ToSTR(ShaftSize))
            TempString = TempString & "," & Trim(ShaftSizeUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(MaxImpellerDia))
            TempString = TempString & "," & CDecimalWrite(ToSTR(MinImpellerDia))
            TempString = TempString & "," & Trim(MaxMinImpellerDiaUnits)
            'Add transient reservoir variable
            TempString = TempString & ","
            TempString = TempString & "," & CDecimalWrite(ToSTR(ControlType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(ControlValue))
            TempString = TempString & "," & Trim(ControlUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarControlIfExceeded))
            TempString = TempString & "," & CDecimalWrite(ToSTR(RemoteJct))
            TempString = TempString & "," & CDecimalWrite(ToSTR(RemoteJctInOut))
            TempString = TempString & "," & CDecimalWrite(ToSTR(ViscosityCorrection))
            TempString = TempString & "," & CDecimalWrite(ToSTR(MaxEfficiencyType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(MaxEfficiencyFlow))
            TempString = TempString & "," & Trim(MaxEfficiencyFlowUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(ThermalEffType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(ThermalPercentage))
            TempString = TempString & "," & CDecimalWrite(ToSTR(RefDensityType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(RefDensityUserValue))
            TempString = TempString & "," & Trim(RefDensityUserUnits)
            ' With CustomJctDataOnly True, this group and the later guarded groups are left out.
            ' The two forms of the record therefore differ in length and field positions, and a
            ' reader must know which form it has.
            If CustomJctDataOnly = False Then
                TempString = TempString & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
                TempString = TempString & "," & RemoveFluidComma(PumpListName, "", True)
                TempString = TempString & "," & CDecimalWrite(ToSTR(LinkData))
                ' The constraint count comes before the names, so the reader knows how many name
                ' fields follow; for example, 3 constraints add four fields in total.
                TempString = TempString & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
                For Index = 1 To mvarNumConstraints
                    TempString = TempString & "," & RemoveFluidComma(mvarConstraintName(Index), "", True)
                Next Index
            End If
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarNPSHRefElevation))
            TempString = TempString & "," & CDecimalWrite(ToSTR(NominalEfficiency))
            TempString = TempString & "," & Trim(NominalEfficiencyUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(NominalNPSH))
            TempString = TempString & "," & Trim(NominalNPSHUnits)
            If CustomJctDataOnly = False Then
                TempString = TempString & "," & RemoveFluidComma(JctCostDBDesc, "", True)
            End If
            TempString = TempString & "," & CDecimalWrite(ToSTR(ControlPressureStagnation))
            If CustomJctDataOnly = False Then
                ' Nested data sets are serialized in place by BuildDataSetData(True). Their fields
                ' are part of the same comma-delimited record, so their length varies with the
                ' stored points.
                TempString = TempString & "," & mvarMotorEfficiency.BuildDataSetData(True)
                TempString = TempString & "," & mvarVFDEfficiency.BuildDataSetData(True)
            End If
            If CustomJctDataOnly = False Then
                TempString = TempString & "," & CDecimalWrite(ToSTR(NumPumps))
                TempString = TempString & "," & CDecimalWrite(ToSTR(ImpellerData))
            End If
            If CustomJctDataOnly = False Then
                TempString = TempString & "," & CDecimalWrite(ToSTR(PctDependentValues))
                TempString = TempString & "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
                'New variables
                TempString = TempString & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
                TempString = TempString & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
                TempString = TempString & "," & CDecimalWrite(ToSTR(AbsoluteTime))
                ' Two event blocks of eight fields each are always written, whatever events are in
                ' use, so this part of the record has a fixed size.
                For Index = 0 To 1                  'NumEvents - 1
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventParameter(Index)))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventOperator(Index)))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventValue(Index)))
                    TempString = TempString & "," & Trim(mvarEventValueUnits(Index))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(Index)))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventFirstObject(Index)))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(Index)))
                    TempString = TempString & "," & CDecimalWrite(ToSTR(mvarEventSecondObject(Index)))
                Next Index
                ' Both transient slots must hold objects at this point; see ClearAllTransientData.
                TempString = TempString & "," & mvarTransientData(0).BuildDataSetData(True)
                TempString = TempString & "," & mvarTransientData(1).BuildDataSetData(True)
            End If
            If CustomJctDataOnly = False Then
                ' Boolean values are written through CBooleanWrite, while numeric values go
                ' through ToSTR and CDecimalWrite.
                TempString = TempString & "," & CBooleanWrite(IntegralCheckValve)
            End If
            TempString = TempString & "," & Trim(ThermalPercentageUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(RatedPumpSpeedRPM))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryFlowType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryDerateMethod))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryDerateImpellerLink))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryDerateImpellerSize))
            TempString = TempString & "," & Trim(SlurryDerateImpellerSizeUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryDeratePercentFines))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryEffDeratingType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SlurryEffDeratingValue))

            ' The submerged-pump fields follow the slurry block in a fixed order: flag, pressure
            ' type, pressure and units.
            TempString = TempString & "," & CDecimalWrite(ToSTR(SubmergedPump))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SubmergedPumpPressureType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(SubmergedPumpPressure))
            TempString = TempString & "," & Trim(SubmergedPumpPressureUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(Periodic))
            TempString = TempString & "," & CDecimalWrite(ToSTR(ChoppedSine))
            TempString = TempString & "," & CDecimalWrite(ToSTR(Frequency))
            TempString = TempString & "," & CDecimalWrite(ToSTR(Amplitude))
            TempString = TempString & "," & Trim(AmplitudeUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(TransientModel))
            TempString = TempString & "," & CDecimalWrite(ToSTR(Inertia))
            TempString = TempString & "," & Trim(InertiaUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(SynchronousSpeed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(FourQuadSource))
            TempString = TempString & "," & CDecimalWrite(ToSTR(NumAngleIncr))
            TempString = TempString & "," & CDecimalWrite(ToSTR(FourQuadDataAngleType))
            ' When FourQuadSource is above zero, the stored four-quadrant points are cleared and
            ' reset to two Y groups before writing, so only an empty set is written. This also
            ' discards the points held in memory. With a source of 0, the entered data is written
            ' unchanged.
            If FourQuadSource > 0 Then
                FourQuadData.ClearAllXYData()
                FourQuadData.ResetNumYGroups(2)
            End If
            TempString = TempString & "," & FourQuadData.BuildDataSetData(True)
            ' FourQuadSource is set to -1 and at once restored, so after this block it holds the
            ' same value as before.
            If FourQuadSource > 0 Then
                FourQuadSourceSaved = FourQuadSource
                FourQuadSource = -1
                FourQuadSource = FourQuadSourceSaved
            End If
            TempString = TempString & "," & CDecimalWrite(ToSTR(CloseVelocity))
            TempString = TempString & "," & Trim(CloseVelocityUnits)
            TempString = TempString & "," & CBooleanWrite(BackwardsRotationAllowed)
            TempString = TempString & "," & CDecimalWrite(ToSTR(DeltaPressureType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(DeltaPressure))
            TempString = TempString & "," & Trim(DeltaPressureUnits)
            ' The user-entered head, flow and efficiency coefficients keep their -1 default when
            ' unset and are written as is.
            TempString = TempString & "," & CDecimalWrite(ToSTR(UserPumpCH))
            TempString = TempString & "," & CDecimalWrite(ToSTR(UserPumpCQ))
            TempString = TempString & "," & CDecimalWrite(ToSTR(UserPumpCE))
            TempString = TempString & "," & CDecimalWrite(ToSTR(InertiaEstimate_RatedSpeed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(InertiaEstimate_RatedHead))
            TempString = TempString & "," & Trim(InertiaEstimate_RatedHeadUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(InertiaEstimate_RatedFlow))
            TempString = TempString & "," & Trim(InertiaEstimate_RatedFlowUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(InertiaEstimate_RatedEff))
            TempString = TempString & "," & Trim(InertiaEstimate_RatedEffUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(InertiaEstimate_FluidDensity))
            TempString = TempString & "," & Trim(InertiaEstimate_FluidDensityUnits)
            TempString = TempString & "," & CBooleanWrite(InertiaEstimate_UseSystemProperties)
            TempString = TempString & "," & CDecimalWrite(ToSTR(FourQuadRatedConditions))
            ' The temperature field comes after FourQuadRatedConditions rather than beside the
            ' submerged pressure fields. Its position is fixed by this order, not by topic.
            TempString = TempString & "," & CDecimalWrite(ToSTR(SubmergedPumpTemperature))
            TempString = TempString & "," & Trim(SubmergedPumpTemperatureUnits)
            ' The operating-range fields close the record, with one units field for all four AOR
            ' flow values and the minimum speed last.
            TempString = TempString & "," & CDecimalWrite(ToSTR(PORSourceType))
            TempString = TempString & "," & CDecimalWrite(ToSTR(PORUpper))
            TempString = TempString & "," & CDecimalWrite(ToSTR(PORLower))
            TempString = TempString & "," & CDecimalWrite(ToSTR(AORLowFlowFullSpeed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(AORLowFlowMinSpeed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(AORHighFlowFullSpeed))
            TempString = TempString & "," & CDecimalWrite(ToSTR(AORHighFlowMinSpeed))
            TempString = TempString & "," & Trim(AORFlowUnits)
            TempString = TempString & "," & CDecimalWrite(ToSTR(MinPumpSpeed))
            ' The function returns a value only when the whole record is built. If any step
            ' throws, the Catch logs the error and the function returns Nothing, not a partial
            ' string.
            BuildJctTypeData = TempString
        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Function
End Class
