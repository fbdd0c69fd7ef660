Option Compare Text
Option Strict Off
Option Explicit On

Imports System

Partial Friend Class CJctPump

#Region "CJctPump variables"

    'this item describes which format the pressure and flow rate are displayed in
    'the user-selected pressure output units
    'the user-selected format that flow output values are displayed in
    'this item describes which format the BHP/HP is displayed in
    'User-specified pressure of submerged pump
    'User-specified temperature of submerged pump
    'User-specified temperature units of submerged pump

    'this property is for the CALCS program only to get the current configuration selected by the user
    'current pump starting speed
    ''' <summary>
    ''' Index 0 and index 1 give two entries. The event arrays below also hold at most two
    ''' variables.
    ''' </summary>
    Private mvarTransientData(1) As CRawDataSet
    Private mvarRepeatTransient(1) As Integer
    'these items hold event parameter data (max 2 variables)
    '   they only apply to the TRANSIENT module
    Private mvarEventParameter(1) As Integer       'what program variable identifier
    Private mvarEventOperator(1) As Integer        'what operator symbol
    Private mvarEventValue(1) As Single            'besides On or Off
    Private mvarEventValueUnits(1) As String       'what are the user units of the control value
    Private mvarEventFirstLocation(1) As Integer   'what is the program identifier of the 1st location (if applicable)
    Private mvarEventFirstObject(1) As Integer     'what is the type of the 1st location (pipe/jct ID)
    Private mvarEventSecondLocation(1) As Integer  'what is the program identifier of the 2nd location (if applicable)
    Private mvarEventSecondObject(1) As Integer    'what is the type of the 2nd location (pipe/jct ID)
    'this item describes wheter to control the pressure or flow rate or head rise
    'this item describes the control value (if Q is 100, it means control at 100gpm)
    'this item describes whether the efficiency is calculated or input by the user
    'this item describes the value of the flow at which the efficiency is calculated or displayed
    'this item desribes the units in which the above flow is calculated or displayed



    ''''''''''''''SOLVER RELATED VARIABLES'''''''''''''''''''

    'secondary status flags
    'this flag is used to signal the transient solver that the integral check valve is closed
    'we need to have the last speed for computing the pump power used in the pump energy calculations
    'we need to have the last power for computing the pump energy (for event control)
    'this item describes whether the pump is controlled by the transient solver
    '   to achieve an event control objective
    'this item contains the current value of the control value

    'hold the multiplier value for slurry applications

    'this item holds the maximum efficiency flow as given by the curve (used as reference for other calcs)

    'this is the string of the pump type
    'this is the version number of the Junction type

    'this item holds the index of the parent junction class (these classes need to know each other's ID values)
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Holds 61 entries, 0..60.
    ''' </summary>
    Private mvarDataOrigin(60) As String
    Private mvarDataOriginDisplay(60) As String

#End Region

    ''' <summary>
    ''' Builds a 1-based list of parameter IDs: NumBefore common IDs, then the 8 pump IDs, then
    ''' NumAfter common IDs. Index 0 is never filled. For example, NumBefore 3 and NumAfter 2 give
    ''' 13 entries, with pump IDs at 4..11 and CommonArray(4..5) at 12..13.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        If GlobalMod.EXE_Mode Then
            ' In EXE mode any error moves on to the next statement, so a short CommonArray leaves
            ' the remaining entries at zero instead of stopping.
            On Error Resume Next
        End If
        Dim i As Integer
        Dim NumPumpParameters As Integer = 8

        mvarNumMDParameters = NumBefore + NumPumpParameters + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)

        'copy the common parameters that come first
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i

        'the pump specific parameters
        mvarMDParameters(NumBefore + 1) = 101
        mvarMDParameters(NumBefore + 2) = 102
        mvarMDParameters(NumBefore + 3) = 105
        mvarMDParameters(NumBefore + 4) = 118
        mvarMDParameters(NumBefore + 5) = 119
        mvarMDParameters(NumBefore + 6) = 123
        mvarMDParameters(NumBefore + 7) = 106
        mvarMDParameters(NumBefore + 8) = 107

        'copy the common parameters that come after
        For i = 1 To NumAfter
            ' The trailing common IDs are read from CommonArray right after the NumBefore leading
            ' ones, so CommonArray must hold NumBefore + NumAfter entries starting at 1.
            mvarMDParameters(NumBefore + NumPumpParameters + i) = CommonArray(NumBefore + i)
        Next i
    End Sub

    Private Sub Class_Initialize_Renamed()
        JctTypeName = COMPDATA.JunctionTypeText(17)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 9
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Returns 0 when LocalConfig is outside 1..mvarNumConfigs, when the fit type is not 1 or 2, or
    ''' when the raw data set is missing or has fewer than 2 points.
    ''' </summary>
    Public Function CalcHeadRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 62.375, Optional ByRef LocalG As Single = 1) As Double
        Dim LocalFlow As Single
        ' Sums are kept as Single, so the Double result carries only Single precision.
        Dim HeadRise As Single = 0
        Dim PressureRise As Single = 0

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            Dim i, DataSetIndex As Integer
            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case 1 'polynomial curve fit
                        For i = 0 To .NumCurveFitConsts - 1
                            ' The polynomial is c0 + c1*Q + c2*Q^2 and so on. For example,
                            ' constants {100, 0, -0.01} at Q = 50 give 100 - 25 = 75.
                            HeadRise = HeadRise + .CurveFitConstant(i) * Flowrate ^ i
                        Next i
                    Case 2 'interpolated from the raw data
                        LocalFlow = Flowrate
                        DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If DataSetIndex > 0 AndAlso COMPDATA.RawDataManager(DataSetIndex).NumDataPoints > 1 Then
                            HeadRise = COMPDATA.RawDataManager(DataSetIndex).GetInterpolatedValue(LocalFlow, 1, True, False, 0)
                        End If
                End Select

                Select Case PressureType
                    Case 1 'the curve is given as pressure; convert it to head
                        PressureRise = UNITS.ConvertPressure(HeadRise, PressureUnits, "psid", -1)
                        ' The two constants multiply to 1/144, so the divisor is Density * LocalG
                        ' / 144 (psi per foot). For example, 43.316 psid at 62.375 lbm/ft3 and
                        ' LocalG 1 gives 100 ft.
                        HeadRise = PressureRise / (Density * LocalG * 0.0002158399718807119 * 32.17404)
                End Select
            End With
        End If

        CalcHeadRise = HeadRise
    End Function

    ''' <summary>
    ''' Returns 0 under the same conditions as CalcHeadRise. Its default Density differs from the
    ''' one in CalcHeadRise.
    ''' </summary>
    Public Function CalcPressureRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 0.07, Optional ByRef LocalG As Single = 1) As Double
        Dim LocalFlow As Single
        Dim PressureRise As Single = 0

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            Dim i, DataSetIndex As Integer
            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case 1 'polynomial curve fit
                        For i = 0 To .NumCurveFitConsts - 1
                            PressureRise = PressureRise + .CurveFitConstant(i) * Flowrate ^ i
                        Next i
                    Case 2 'interpolated from the raw data
                        LocalFlow = Flowrate
                        DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If DataSetIndex > 0 AndAlso COMPDATA.RawDataManager(DataSetIndex).NumDataPoints > 1 Then
                            PressureRise = COMPDATA.RawDataManager(DataSetIndex).GetInterpolatedValue(LocalFlow, 1, True, False, 0)
                        End If
                End Select

                Select Case PressureType
                    Case 0 'the curve is given as head; convert it to pressure
                        PressureRise = PressureRise * (Density * LocalG * 0.0069444438888889)
                End Select
            End With
        End If

        CalcPressureRise = PressureRise
    End Function

    ''' <summary>
    ''' The control pressure and flow are reset first, so every early exit below leaves them at
    ''' zero.
    ''' </summary>
    Public Sub UpdateDensityDependentValues()
        'reset the control pressure and flow rate variables
        mvarPumpControlPressure = 0
        mvarPumpControlFlow = 0

        If mvarControlType = 0 Then Exit Sub 'no control value?  OK no need to bother

        'need to check that the parent junction is set correctly
        If ParentJctIndex <= 0 Then Exit Sub 'No parent junction yet defined.
        If Not CommonStrings.UnitsExist(ControlUnits) Then Exit Sub 'can`t tell where the control value resides then!

        Dim Density, Pelevation As Single
        Dim i As Integer
        Dim DeltaElevation As Single

        'if we got here...then we`re OK
        Density = getDensity(0)

        ' Control types are 1 volumetric flow, 2 mass flow, 3 downstream head, 4 downstream
        ' pressure, 5 upstream head and 6 upstream pressure. Element 1 of JctElevation is the
        ' upstream side and element 2 is the downstream side.
        Select Case mvarControlType
            Case 6 'US pressure
                Pelevation = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                mvarPumpControlPressure = UNITS.ConvertPressure(ControlValue, ControlUnits, "", Pelevation)

            Case 4 'DS pressure
                Pelevation = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(2), 0)
                mvarPumpControlPressure = UNITS.ConvertPressure(ControlValue, ControlUnits, "", Pelevation)

            Case 1 'volumetric flow
                If Density <= 0 Then Exit Sub 'Use this subroutine for speed calcs only when the density is != 0

                ' The flow is converted to lbm/s and multiplied by the parallel pump count, so it
                ' is the total through the junction. For example, 1 cfs at 62.375 lbm/ft3 with 2
                ' pumps gives 124.75 lbm/s.
                mvarPumpControlFlow = ControlValue * UNITS.Convert_To_CFS(ControlUnits) * Density * NumberParallelPumps

            Case 2 'mass flow
                ' Unlike the volumetric and head cases, mass flow needs no density, so it is not
                ' guarded by the density check.
                mvarPumpControlFlow = ControlValue * UNITS.Convert_To_lbm_s(ControlUnits) * NumberParallelPumps

            Case 3 'head control DS of the junction
                If Density <= 0 Then Exit Sub 'Use this subroutine for speed calcs only when the density is != 0

                ' The head setpoint minus the junction elevation gives the fluid column, which is
                ' turned into pressure and offset by the ambient pressure at that elevation.
                DeltaElevation = ControlValue * UNITS.Convert_To_Feet(ControlUnits) - GlobalMod.JctObj(ParentJctIndex).JctElevation(2)
                Pelevation = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(2), 0)
                If COMPDATA.SystemData.Gravity = 0 Then
                    mvarPumpControlPressure = DeltaElevation * Density * 0.0002158399718807119 + Pelevation
                Else
                    mvarPumpControlPressure = DeltaElevation * Density * COMPDATA.SystemData.Gravity * 32.17404 * 0.0002158399718807119 + Pelevation
                End If

            Case 5 'head control US of the junction
                If Density <= 0 Then Exit Sub 'Use this subroutine for speed calcs only when the density is != 0

                DeltaElevation = ControlValue * UNITS.Convert_To_Feet(ControlUnits) - GlobalMod.JctObj(ParentJctIndex).JctElevation(1)
                Pelevation = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                If COMPDATA.SystemData.Gravity = 0 Then
                    mvarPumpControlPressure = DeltaElevation * Density * 0.0002158399718807119 + Pelevation
                Else
                    mvarPumpControlPressure = DeltaElevation * Density * COMPDATA.SystemData.Gravity * 32.17404 * 0.0002158399718807119 + Pelevation
                End If
        End Select

        If PumpType = 0 Then
            'this subroutine sets/calculates the data points for the fit
            Try
                ' A failure in the curve setup is logged and swallowed, so the BEP update below
                ' still runs.
                SetupPumpCurveData()
            Catch ex As Exception
                CommonFiles.WriteLog(ex)
            End Try

            If Density > 0 And PowerType = 1 Then
                'the power rating curve is input as BHP vs. flow. we have to convert this
                '   to HP (based on BEP rating)
                If ImpellerVariationType <= 1 Then
                    ' BEP data is reprocessed only when the density has moved from the last one
                    ' used, and that density is stored to skip repeat work. Only the current
                    ' configuration is updated unless ImpellerVariationType is above 1.
                    If CommonNumbers.NearRealNumbers(Density, PumpConfig(CurrentConfig).LastBEPDensity, 0.99999) = False Then
                        'if so, then we`ll need to reprocess the data
                        Call UpdateBEP(CurrentConfig, 0, Density, 0)
                        PumpConfig(CurrentConfig).LastBEPDensity = Density
                    End If
                Else
                    For i = 1 To NumConfigs
                        If CommonNumbers.NearRealNumbers(Density, PumpConfig(i).LastBEPDensity, 0.99999) = False Then
                            'if so, then we`ll need to reprocess the data for BEP calcs
                            Call UpdateBEP(i, 0, Density, 0)
                            PumpConfig(i).LastBEPDensity = Density
                        End If
                    Next i
                End If
            End If
        End If
    End Sub

    'this subroutine handles the data that changes at every time step/lineup change
    'this is here so that we store all the variables that might change at every transient variables or upon restart
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim PAmbient As Single
        Dim TempPipeIndex As Integer

        'set all the data necessary for the transient solver calculations
        TempPipeIndex = GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)

        ' The flow is read from the upstream pipe and shared evenly among parallel pumps, so
        ' NumberParallelPumps must be nonzero. For example, 300 total with 3 pumps gives 100 each.
        SteadyFlowCombinedPump = GlobalMod.PipeObj(TempPipeIndex).OutputFlowPipe
        SteadyFlowOnePump = SteadyFlowCombinedPump / NumberParallelPumps

        ' A value of 0 selects stagnation pressures and any other value selects static pressures.
        ' For a submerged pump both values come from the single upstream-index pipe and the
        ' submerged pressure.
        If ControlPressureStagnation = 0 Then
            If Not SubmergedPump Then
                SteadyPressureUpstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStag(2)
                SteadyPressureDownstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(2)).OutputPressureStag(1)
            Else
                SteadyPressureUpstream = SubmergedPressureSolver
                SteadyPressureDownstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStag(1)
            End If
        Else
            If Not SubmergedPump Then
                SteadyPressureUpstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStatic(2)
                SteadyPressureDownstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(2)).OutputPressureStatic(1)
            Else
                SteadyPressureUpstream = SubmergedPressureSolver
                SteadyPressureDownstream = GlobalMod.PipeObj(GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStatic(1)
            End If
        End If

        SubmergedPressureSolver = 0
        If SubmergedPump <> 0 Then
            SubmergedPressureSolver = SubmergedPumpPressure

            If SubmergedPumpPressureType = 0 Then
                'ok, this means that the pump pressure is gauge.  Need to convert the gauge to
                '   absolute static pressure
                TempPipeIndex = GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)
                SubmergedPressureSolver = SubmergedPumpPressure * UNITS.Convert_To_Feet(SubmergedPumpPressureUnits)
                If Not COMPDATA.SystemData.VariableGExists Then
                    PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                    SubmergedPressureSolver = (SubmergedPressureSolver - GlobalMod.JctObj(ParentJctIndex).JctElevation(1)) * GlobalMod.PipeObj(TempPipeIndex).HToP + PAmbient
                End If
            Else
                'the submerged pump pressure is absolute static pressure
                PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                SubmergedPressureSolver = UNITS.ConvertPressure(SubmergedPumpPressure, SubmergedPumpPressureUnits, "", PAmbient)
            End If

            ' The pump's own temperature is used only when heat transfer is modeled. Otherwise the
            ' system temperature is used, and if its units are missing the earlier value stays.
            If OUTPUT.IsHeatTransferModeled() Then
                'determine the Submerged Pump temperature in degR
                SubmergedTemperatureSolver = UNITS.ConvertTemperature(SubmergedPumpTemperature, SubmergedPumpTemperatureUnits, "deg. R")
            ElseIf CommonStrings.UnitsExist(COMPDATA.SystemData.TemperatureUnits) Then
                SubmergedTemperatureSolver = UNITS.ConvertTemperature(COMPDATA.SystemData.Temperature, COMPDATA.SystemData.TemperatureUnits, "deg. R")
            End If
        End If

        ' The junction hydrostatic term is added before the rise is split evenly across the series
        ' pumps. For example, a total rise of 90 psid with 3 series pumps gives 30 psid per pump.
        SteadyPressureRise = SteadyPressureDownstream - SteadyPressureUpstream + SolveMod.DP_JctHydro(ParentJctIndex)
        SteadyPressureRise = SteadyPressureRise / NumberSeriesPumps

        'we need to see whether the pump speed is held (default =1), if the pump is TRIPPED
        '   or if the pump speed is set by the transient variables
        Select Case GlobalMod.JctObj(ParentJctIndex).SpecialCondition
            ' Speed 1 is the default held speed. The user speed applies only without a control, a
            ' control always computes its own speed, and other SpecialCondition values leave
            ' SteadySpeed unchanged.
            Case 0 'No special condition;  ok
                SteadySpeed = 1
                If Speed > 0 And mvarControlType = 0 Then
                    SteadySpeed = Speed
                ElseIf mvarControlType > 0 Then
                    'only overwrite the user`s choice if we need to control something
                    SteadySpeed = Solver3.CalcCtrlPumpSpeed(ParentJctIndex, 0)
                End If
            Case 1, 2 'pump is tripped
                SteadySpeed = 0
        End Select

        SpeedSolver = SteadySpeed
        LastSpeed = SteadySpeed
        'lastly we need to set the power throughout the (steady) iteration process
        If NumConfigs >= 1 Then
            ' Power follows the affinity laws: the curve is read at the flow scaled back to full
            ' speed, and the result is scaled by speed cubed. For example, at speed 0.8 and 80
            ' units of flow per pump, the curve is read at 100 and its power is multiplied by
            ' 0.512. A speed of zero skips the division and gives zero power.
            If SteadySpeed > 0 Then
                'this is the initial (steady state) BHP
                LastPower = CalcPowerSolverUnits(CurrentConfig, SteadyFlowOnePump / SteadySpeed, False) * (SteadySpeed ^ 3)
            Else
                LastPower = 0
            End If
        End If

        If ParentJctIndex > 0 Then
            If PumpCH > 0 Then
                ' This restores the total over all series pumps before dividing by DesignFactor,
                ' so DesignFactor must be nonzero. PumpCH divides the result only when it is
                ' positive.
                PressureRiseSolver = (SteadyPressureRise * NumberSeriesPumps / GlobalMod.JctObj(ParentJctIndex).DesignFactor) / PumpCH
            Else
                PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps / GlobalMod.JctObj(ParentJctIndex).DesignFactor
            End If
        Else
            PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps
        End If

        PumpFlowSolver = SteadyFlowOnePump * NumberParallelPumps

        'this correction factor is required to deal with multiphase flow.
        SlurryFlowMultiplier = 1
        ' The slurry correction applies only to pump types 1 and 2, and each type uses a different
        ' final argument. All other types keep 1.
        If PumpType = 1 Then
            SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, GlobalMod.JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
        ElseIf PumpType = 2 Then
            SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, GlobalMod.JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
        End If
        PumpFlowSolver = PumpFlowSolver * SlurryFlowMultiplier

        'now based on specific controls determined above, setup the separate variable
        Select Case ControlType
            Case 0 'no control
                ControlValueSolver = 0
                PumpIsControllingTransient = False

            Case 3, 4 'control DOWNSTREAM head or pressure
                ' When this variable type is in use, ControlValueSolver is not recomputed here and
                ' keeps its previous value.
                If GlobalMod.JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) = False Then
                    If ControlType = 3 Then
                        TempPipeIndex = GlobalMod.JctObj(ParentJctIndex).PipeIndex(2)  'the pipe downstream of the junction
                        ControlValueSolver = ControlValue * UNITS.Convert_To_Feet(ControlUnits) 'default values will be in feet
                        PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(2), 0)
                        ControlValueSolver = (ControlValueSolver - GlobalMod.JctObj(ParentJctIndex).JctElevation(2)) * GlobalMod.PipeObj(TempPipeIndex).HToP + PAmbient
                    ElseIf ControlType = 4 Then
                        PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(2), 0)
                        ControlValueSolver = UNITS.ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                    End If
                End If

                Select Case GlobalMod.JctObj(ParentJctIndex).SpecialCondition
                    Case 0 'No special condition;  ok
                        ' Pressure and head control take their flag from IsPumpControlling, while
                        ' flow control below is always flagged when there is no special condition.
                        PumpIsControllingTransient = IsPumpControlling 'any solver pressure control like this one is handled directly by the solver
                    Case 1, 2 'pump shut down (1 = before lineup, 2 = after lineup)
                        PumpIsControllingTransient = False
                End Select

            Case 1, 2 'control FLOW
                If GlobalMod.JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) = False Then
                    If ControlType = 2 Then
                        ControlValueSolver = ControlValue * UNITS.Convert_To_lbm_s(ControlUnits) * NumberParallelPumps  'default values will thus be in lbm/s
                        ' This overwrites the multiplier already applied to PumpFlowSolver above,
                        ' so afterwards SlurryFlowMultiplier holds the control-based value, not
                        ' the one used for the flow.
                        SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, GlobalMod.JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
                    ElseIf ControlType = 1 Then
                        ' Volumetric flow is converted with the junction rho here, whereas
                        ' UpdateDensityDependentValues uses getDensity(0).
                        ControlValueSolver = ControlValue * UNITS.Convert_To_CFS(ControlUnits) * GlobalMod.JctObj(ParentJctIndex).rho * NumberParallelPumps  'default values will thus be in lbm/s
                        SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, GlobalMod.JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
                    End If
                    ControlValueSolver = ControlValueSolver * SlurryFlowMultiplier
                End If

                Select Case GlobalMod.JctObj(ParentJctIndex).SpecialCondition
                    Case 0 'No special condition;  ok
                        PumpIsControllingTransient = True 'if we need to control a flow value (only way in the solver)
                    Case 1, 2 'pump shut down (1 = before lineup, 2 = after lineup)
                        PumpIsControllingTransient = False
                End Select

            Case 5, 6 'control UPSTREAM head or pressure
                If GlobalMod.JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) = False Then
                    If ControlType = 5 Then
                        TempPipeIndex = GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)  'the pipe upstream of the junction
                        ControlValueSolver = ControlValue * UNITS.Convert_To_Feet(ControlUnits) 'default values will be in feet
                        PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                        ControlValueSolver = (ControlValueSolver - GlobalMod.JctObj(ParentJctIndex).JctElevation(1)) * GlobalMod.PipeObj(TempPipeIndex).HToP + PAmbient
                    ElseIf ControlType = 6 Then
                        PAmbient = SolveMod.GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ParentJctIndex).JctElevation(1), 0)
                        ControlValueSolver = UNITS.ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                    End If
                End If

                Select Case GlobalMod.JctObj(ParentJctIndex).SpecialCondition
                    Case 0 'No special condition;  ok
                        PumpIsControllingTransient = IsPumpControlling 'any solver pressure control like this one is handled directly by the solver
                    Case 1, 2 'pump shut down (1 = before lineup, 2 = after lineup)
                        PumpIsControllingTransient = False
                End Select
        End Select

        StartIndex = 0
    End Sub

    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalMod.analysisTypeEnum)
        'this subroutine determines what to set the solver variables to (after the steady state solve)
        Dim i As Integer

        'we should default back to the original defaults when calculations first start...
        If ParentJctIndex > 0 Then
            With GlobalMod.JctObj(ParentJctIndex)
                Select Case RefDensityType
                    Case GlobalMod.refdensityEnum.NoCorrection
                        ' A value of -1 means no density correction. It is also used when the user
                        ' units are missing.
                        .CurveRefDensitySolver = -1
                    Case GlobalMod.refdensityEnum.WaterAtSTP
                        ' This matches the default Density in CalcHeadRise.
                        .CurveRefDensitySolver = 62.375
                    Case GlobalMod.refdensityEnum.UserSpecified
                        'this is the only variable value whose units may change at any time.
                        If CommonStrings.UnitsExist(RefDensityUserUnits) Then
                            .CurveRefDensitySolver = RefDensityUserValue * UNITS.Convert_To_lbm_ft3(RefDensityUserUnits)
                        Else
                            .CurveRefDensitySolver = -1
                        End If
                End Select
            End With
        End If

        UpdateControlSettings()

        Call Me.InitializeSolverVariables(True)  'we want the solver variables reset every time.

        Select Case PumpType  'any pump type will need to setup the curve.
            Case 0, 3, 4
                Call SetupPumpCurveData()
        End Select

        If SolverType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then  'transient only
            ' Any special condition of 1 or more means no transient data is used. Otherwise
            ' element 0 decides whether the data varies over time.
            If TransientSpecialCondition >= 1 Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
        End If

        ' Any state other than open counts as a closed integral check valve.
        If GlobalMod.JctObj(ParentJctIndex).GetJctState() = GlobalMod.jctstatusEnum.jctstatusOpen Then
            IntegralCheckValveClosed = False
        Else
            IntegralCheckValveClosed = True
        End If

        ' BEP is refreshed with density -1 and LastBEPDensity is seeded, so
        ' UpdateDensityDependentValues reprocesses only when the density actually changes.
        If PumpType = 0 Then 'pump (only go through this if we have a pump)
            If Me.ImpellerVariationType <= 1 Then
                Call UpdateBEP(CurrentConfig, 0, -1, 0)
                PumpConfig(CurrentConfig).LastBEPDensity = CSng(GetCurveRefDensity())
                Select Case Me.MaxEfficiencyType
                    Case 2
                        MaxEfficiencyFlow = CType(mvarBEP_Flow, Single)
                        MaxEfficiencyFlowUnits = Me.FlowUnits
                End Select
            Else
                'for all other configurations
                For i = 1 To NumConfigs
                    UpdateBEP(i, 0, -1, 0)
                    PumpConfig(i).LastBEPDensity = CSng(GetCurveRefDensity())
                    Select Case Me.MaxEfficiencyType
                        Case 2
                            ' Each pass overwrites MaxEfficiencyFlow, so it ends up holding the
                            ' last configuration's value.
                            MaxEfficiencyFlow = PumpConfig(i).BEPCalc
                            MaxEfficiencyFlowUnits = FlowUnits
                    End Select
                Next i
            End If
        End If
    End Sub

End Class
