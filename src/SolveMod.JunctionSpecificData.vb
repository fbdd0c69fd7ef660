' Option Compare Text makes string comparisons in this file case-insensitive. The code prepares
' per-junction solver inputs at the start of a solve and reports the convergence settings on the
' iteration form. SetFormIterate only reads COMPDATA settings and writes label text on
' FORMIterate. SetJctSpecificData walks each junction from index 1, clears its FlowJct, and then
' sets FlowJct, JctConstant, P_Exit, temperatures and unit-converted type data in solver units,
' depending on the junction type. It also recomputes SpecialJctsInModel, and it forces FlowJct to
' zero for dead-end, disconnected and deleted junctions after the type handling.
Option Compare Text

#Region "Imports"
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.Compatibility
#End Region

Partial Module SolveMod

#Region " Global Variable Declarations "

    'Renamed from PipeConstant
    'This is an array that is deminsioned at the beginning of each solve.
    'In different sections of the code an entry in this array is given a different meaning.
    'It is called to hold junction-specific friction factors, losses, or headlosses, particularly during pipe loss calculations.
    'It is used as an input in the calculation of Cd for a closing valve dependent on the Area of the valve and the entry in the array.
    'It is used in the friction (tube bundle) calculation of friction factors as the area ratio (sigma).
    'It is used as the area ratio in filter bed treatment.  (filter bed solves a diff integral eqn for components in the filter to find exit pressure)

#End Region

#Region " Procedure Setformiterate"


    ''' <summary>
    ''' Builds two-line text for the flow and pressure tolerance labels, the iteration limit and the
    ''' relaxation setting, using only COMPDATA, maxIter, FlowRelax and PressureRelax, so it can be
    ''' called at any time without changing solver state.
    ''' </summary>
    Public Sub SetFormIterate()
        'Writes values to the Iterate Form
        Dim FlowLBL, FlowUnits, strOut, PresLBL, PresUnits As String
        Dim Conv As Single
        Dim AbsPressure As Single

        ' Fifteen spaces indent the second line of each two-line label so it sits under the text
        ' of the first line.
        strOut = Space(15)

        ' The label wording and preferred units follow the model's parameter flow type. The
        ' absolute value itself is shown with SolutionData.FlowUnits, and the preferred units
        ' appear only in the Relative case's note.
        If COMPDATA.ParameterData.FlowType = GlobalMod.FlowUnitsEnum.VolumeFlow Then
            FlowLBL = "Vol. Flow Rate: "
            FlowUnits = COMPDATA.ParameterData.PreferredUnits(GlobalMod.ParameterUnitsEnum.units_FlowRate)
        Else
            FlowLBL = "Mass Flow Rate: "
            FlowUnits = COMPDATA.ParameterData.PreferredUnits(GlobalMod.ParameterUnitsEnum.units_MassFlowRate)
        End If
        With FORMIterate.LBL_Flow
            ' The first line shows the main criterion. The second line says whether the other
            ' criterion is unused, an alternative (Both, "OR") or also required (AbsAndRel,
            ' "AND"). Values are in scientific notation, so 0.0001 shows as 1.0E-04. Any other
            ' FlowType leaves the label text as it was.
            Select Case COMPDATA.SolutionData.FlowType
                Case GlobalMod.RelativeOrAbsEnum.Absolute
                    .Text = FlowLBL & Format(COMPDATA.SolutionData.AbsFlow, "0.0#####E+00") & " " & COMPDATA.SolutionData.FlowUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "Not used (Relative Change)"
                Case GlobalMod.RelativeOrAbsEnum.Relative
                    .Text = FlowLBL & Format(COMPDATA.SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                    .Text = .Text & vbCrLf & strOut & "Not used (Absolute Change " & FlowUnits & ")"
                Case GlobalMod.RelativeOrAbsEnum.Both
                    .Text = FlowLBL & Format(COMPDATA.SolutionData.AbsFlow, "0.0#####E+00") & " " & COMPDATA.SolutionData.FlowUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "OR " & Format(COMPDATA.SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                Case GlobalMod.RelativeOrAbsEnum.AbsAndRel
                    .Text = FlowLBL & Format(COMPDATA.SolutionData.AbsFlow, "0.0#####E+00") & " " & COMPDATA.SolutionData.FlowUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "AND " & Format(COMPDATA.SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
            End Select
        End With
        ' Head mode labels the value "Head:" with preferred head units. Otherwise PresUnits comes
        ' back through the absolute-pressure conversion call.
        If COMPDATA.ParameterData.PressureType = GlobalMod.PressureTypeEnum.HeadType Then
            PresLBL = "Head: "
            PresUnits = COMPDATA.ParameterData.PreferredUnits(GlobalMod.ParameterUnitsEnum.units_Head)
        Else
            PresLBL = "Pressure: "
            ' Conv is set to 1 and passed with the preferred pressure units. PresUnits is only
            ' passed to this call before it is shown in the Relative case's note.
            Conv = 1
            UNITS.CnvToAbsPress(Conv, COMPDATA.ParameterData.PreferredUnits(GlobalMod.ParameterUnitsEnum.units_Pressure), AbsPressure, PresUnits)
        End If
        With FORMIterate.LBL_Pressure
            ' Uses the same four-way layout as the flow label, with the pressure tolerances and
            ' SolutionData.PressureUnits.
            Select Case COMPDATA.SolutionData.PressureType
                Case GlobalMod.RelativeOrAbsEnum.Absolute
                    .Text = PresLBL & Format(COMPDATA.SolutionData.AbsPressure, "0.0#####E+00") & " " & COMPDATA.SolutionData.PressureUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "Not used (Relative Change)"
                Case GlobalMod.RelativeOrAbsEnum.Relative
                    .Text = PresLBL & Format(COMPDATA.SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                    .Text = .Text & vbCrLf & strOut & "Not used (Absolute Change " & PresUnits & ")"
                Case GlobalMod.RelativeOrAbsEnum.Both
                    .Text = PresLBL & Format(COMPDATA.SolutionData.AbsPressure, "0.0#####E+00") & " " & COMPDATA.SolutionData.PressureUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "OR " & Format(COMPDATA.SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                Case GlobalMod.RelativeOrAbsEnum.AbsAndRel
                    .Text = PresLBL & Format(COMPDATA.SolutionData.AbsPressure, "0.0#####E+00") & " " & COMPDATA.SolutionData.PressureUnits & " Absolute Change"
                    .Text = .Text & vbCrLf & strOut & "AND " & Format(COMPDATA.SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
            End Select
        End With
        With FORMIterate.LBL_TemperatureEnthalpy
        End With
        With FORMIterate
            ' The iteration limit comes from the module-level maxIter rather than from COMPDATA.
            .LBL_MaxIter.Text = ToSTR(maxIter)
            ' In manual relaxation both the flow and pressure factors are shown, for example "Flow
            ' Rate = 0.5, Pressure = 0.5".
            If COMPDATA.SolutionData.RelaxationType = GlobalMod.RelaxationEnum.Automatic Then
                .LBL_Relaxation.Text = "Automatic"
            Else
                .LBL_Relaxation.Text = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
            End If
        End With
    End Sub
#End Region
#Region " Private SUB SetJctSpecificData "

    ''' <summary>
    ''' InitializeOK resets control-valve override state and clears IsPumpControlling on
    ''' pressure-control pumps. SetPressureTemperature lets orifice, valve, pressure-known, tank and
    ''' spray junctions overwrite their boundary temperatures; when it is False, temperatures
    ''' already chosen are kept.
    ''' </summary>
    Private Sub SetJctSpecificData(Optional ByRef InitializeOK As Boolean = True, Optional ByRef ResetConcentration As Boolean = False, Optional ByRef SetPressureTemperature As Boolean = True)
        '-------------------------------------------------------------------------
        '     Purpose:
        '             This subroutine serves the following purposes:
        '             1) Set the boundary condition to be used for the junction
        '
        '     Initial Input:
        '             JctObj()--The array containing all the junction
        '                       data received from Pipe.MDB.
        '
        '     Output:  JctConstant--Used as boundary condition in pump loss
        '              FlowJct--Flow rate at junction--Used as boundary condition in
        '                       determining the flow regime of a pipe.
        '-------------------------------------------------------------------------
        Dim k As Integer
        Dim j As Integer
        Dim Index As Integer

        ' The flag is cleared on each call and raised again only by surge tanks with
        ' SpecialCondition 0, every control valve, pumps with an integral check valve, and
        ' pressure-control pumps whose ControlIfExceeded is 1 or more.
        SpecialJctsInModel = False

        ' Loss data is set up once, before any junction is visited.
        SetJctLossData(0, True, False)

        'Starts at 1--there is no lossdata for tank.
        For k = 1 To MaxJctIndex
            ' Each junction starts at zero flow, so a type branch that assigns nothing leaves
            ' FlowJct at 0.
            JctObj(k).FlowJct = 0
            Select Case JctObj(k).JctType
                Case JctTypeEnum.Source
                    'No need for JctConstant
                    'No setting of FlowJct
                Case JctTypeEnum.Branch
                    'Set the flow (after it has been checked for correctness
                    'in OutputPipeRes in CheckPipesAtJct2)
                    With JctObj(k).JBranch
                        ' The branch flow is taken as-is in solver units. An inflow temperature is
                        ' set only when heat transfer is modeled and the flow is nonzero.
                        JctObj(k).FlowJct = .BoundaryFlowSolver
                        If IsHeatTransferModeled() And JctObj(k).FlowJct <> 0 Then
                            ' The temperature is first converted to solver units and then clamped
                            ' by TemperatureLimit, the same two-step order used for every boundary
                            ' temperature below.
                            Temperature_InFlowPipe(k) = ConvertTemperature(.BoundaryTemperature, .BoundaryTemperatureUnits, "")
                            Temperature_InFlowPipe(k) = TemperatureLimit(Temperature_InFlowPipe(k))
                        End If
                    End With
                ' A surge tank sets SpecialJctsInModel only when its SpecialCondition is 0.
                ' FlowJct stays at the zero assigned above.
                Case JctTypeEnum.SurgeTank
                    'No need for JctConstant
                    'Flow is updated before this call of FlowJct
                    If JctObj(k).SpecialCondition = 0 Then SpecialJctsInModel = True
                Case JctTypeEnum.ControlValve
                    With JctObj(k).JControlValve
                        ' Any control valve, whatever its type or state, marks the model as having
                        ' special junctions.
                        SpecialJctsInModel = True
                        ' On initialization the override state goes back to its steady-state value
                        ' before the override data is rebuilt.
                        If InitializeOK Then
                            .OverrideState = .OverrideAtSteady
                            .SetupOverrideData()
                        End If
                        Select Case .ValveType
                            Case ControlValveTypeEnum.BallValve, ControlValveTypeEnum.GateValve
                                'Prset is setup in FricSlope--No need to include here
                                If UnitsExist(.ControlUnits) Then
                                    ' In head control the set head is turned into absolute
                                    ' pressure: (set head in feet minus elevation) times the HToP
                                    ' factor, plus ambient pressure at that elevation. For
                                    ' example, 100 ft of set head at 20 ft elevation gives 80 ft
                                    ' times the factor, plus ambient.
                                    If .ControlType = ControlValveControlsEnum.ControlPressure Then
                                        'If elevation needs to be removed to setup PrSet
                                        'below, would need to add altitude removal as in
                                        'SetPressureFlowupdated/JctBoundary below
                                        Dim rho As Single
                                        ' rho holds the value from GetPAmbientAt at the junction
                                        ' elevation and is added as the ambient term.
                                        rho = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(k).JctElevation(1), 0)
                                        .PrSet = (HToP(JctObj(k).PipeIndex(1), G, True, False) * _
                                                (Convert_To_Feet(.ControlUnits) * .ControlValue - JctObj(k).JctElevation(1))) + rho
                                    Else
                                        ' Pressure control values are converted directly to solver
                                        ' pressure units.
                                        .PrSet = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                    End If
                                Else
                                    ' Without valid units the set pressure is zero.
                                    .PrSet = 0.0#
                                End If
                                ' Pressure-type ball and gate valves impose no boundary flow.
                                JctObj(k).FlowJct = 0
                            Case ControlValveTypeEnum.CntrlValveClosure
                                'No need for JctConstant
                                JctObj(k).FlowJct = 0
                            Case ControlValveTypeEnum.CntrlValveFlow
                                If UnitsExist(.ControlUnits) Then
                                    ' A volume flow setting is turned into mass flow by the
                                    ' junction's average density times the CFS conversion. A mass
                                    ' setting is only unit-converted to lbm/s.
                                    If .ControlType = ControlValveControlsEnum.ControlFlow Then
                                        JctObj(k).FlowJct = _
                                            AvgRhoAtJct(k) * .ControlValue * Convert_To_CFS(.ControlUnits)
                                    Else
                                        JctObj(k).FlowJct = .ControlValue * Convert_To_lbm_s(.ControlUnits)
                                    End If
                                Else
                                    JctObj(k).FlowJct = 0
                                End If
                                'If the control valve =closed and does not provide flow
                                If .ValveState = 2 Then
                                    'Turn the flow off.
                                    JctObj(k).FlowJct = 0
                                End If
                        End Select
                        ' This check runs after the valve-type handling, so an active high-flow
                        ' override replaces FlowJct even when the closed state (2) has just set it
                        ' to zero.
                        If .OverrideState = GlobalMod.cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                            If .OverrideFunction = GlobalMod.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                JctObj(k).FlowJct = .OverrideControlSolver
                            End If
                        End If
                    End With
                Case JctTypeEnum.CheckValve
                    'No need for JctConstant
                    'FlowJct is setup with FlowDir
                Case JctTypeEnum.RegularJct
                Case JctTypeEnum.FlowKnown
                    'No need for JctConstant
                    With JctObj(k).JFlowKnown
                        If UnitsExist(.FlowUnits) Then
                            ' The known flow is already in solver units. Position 0 also sets the
                            ' inflow and output temperatures from TemperatureSolver. Position 1
                            ' reverses the sign, so 5 becomes -5. Other positions keep the sign
                            ' and set no temperature.
                            JctObj(k).FlowJct = .FlowSolver
                            Select Case .Position
                                Case 0
                                    If IsHeatTransferModeled() Then
                                        Temperature_InFlowPipe(k) = TemperatureLimit(.TemperatureSolver)
                                        JctObj(k).OutputTemperatureStag = Temperature_InFlowPipe(k)
                                        JctObj(k).OutputTemperatureStatic = JctObj(k).OutputTemperatureStag
                                    End If
                                Case 1
                                    JctObj(k).FlowJct = -JctObj(k).FlowJct
                            End Select
                        Else
                            JctObj(k).FlowJct = 0
                        End If
                    End With
                Case JctTypeEnum.LiquidAccumulator
                    'No need for JctConstant
                    'FlowJct is updated before call of this sub
                Case JctTypeEnum.HeatExchanger
                    'No need for JctConstant
                    With JctObj(k).JHeatExch
                        If IsHeatTransferModeled() Then
                            ' A constant special condition jumps straight to the label and skips
                            ' all unit setup for this exchanger.
                            If JctObj(k).SpecialConditionSolver = JctHeatExchSpecialConditionEnum.Constant Then GoTo NoSpecialOngoing
                            Select Case .HexType
                                Case JctHeatExchTypeEnum.EqualNTU, JctHeatExchTypeEnum.Rating
                                Case JctHeatExchTypeEnum.Constant
                                    'Put constant into solver units
                                Case JctHeatExchTypeEnum.Curvefit
                                    'Determine if coefficients are per copy of jct
                                    'or don't change.  If so, they were changed to
                                    'solver units in Input.
                                    If .HeatRateCurveFitType = HeatRateCurveFitTypeEnum.CFF_p_s_Coefficients Then
                                        ' Coefficient j multiplies flow to the power j, so it is
                                        ' divided by the flow conversion factor raised to j. For
                                        ' example, with j = 2 the constant is divided by the
                                        ' factor squared, and j = 0 is only converted in heat-rate
                                        ' units.
                                        For j = 0 To .NumHeatRateCurveFitConsts - 1
                                            Select Case .HeatRateFlowType
                                                Case FlowUnitsEnum.VolumeFlow
                                                    'Vol flow could change during jct evaluation
                                                    .HeatRateCurveFitConstantSolver(j) = .HeatRateCurveFitConstant(j) * Convert_To_Btu_p_s(.HeatRateCurveUnits) / (Convert_To_CFS(.HeatRateFlowUnits) ^ j)
                                                Case FlowUnitsEnum.MassFlow
                                                    .HeatRateCurveFitConstantSolver(j) = .HeatRateCurveFitConstant(j) * Convert_To_Btu_p_s(.HeatRateCurveUnits) / (Convert_To_lbm_s(.HeatRateFlowUnits) ^ j)
                                            End Select
                                        Next j
                                    ElseIf .HeatRateCurveFitType = HeatRateCurveFitTypeEnum.RawData_DataFile Then
                                        ' Raw-data curves are put into solver units only when the
                                        ' named data set is found (index above 0). Otherwise
                                        ' nothing is changed.
                                        Index = COMPDATA.RawDataManager.GetDataSetIndex(.HeatRateRawDataFileName)
                                        If Index > 0 Then
                                            With COMPDATA.RawDataManager(Index)
                                                .SetupArraysInSolverUnits(-1, -1, -1)
                                            End With
                                        End If
                                    End If
                                Case JctHeatExchTypeEnum.Electric
                                Case JctHeatExchTypeEnum.Solar
                                Case JctHeatExchTypeEnum.HXHotFluid
                                Case JctHeatExchTypeEnum.HXColdFluid
                                Case JctHeatExchTypeEnum.HXSlurry
                                ' An exchanger type not listed here is only logged. Processing
                                ' continues.
                                Case Else
                                    WriteLog()
                            End Select
                        End If
NoSpecialOngoing:
                    End With
                Case JctTypeEnum.Internal
                    'No need for JctConstant--Use losses determined in ICS3
                Case JctTypeEnum.Orifice
                    With JctObj(k).JOrifice
                        'IF prevents overwrite of selected stagnation temp
                        If IsHeatTransferModeled() And Is_Exit_Type(k) And SetPressureTemperature Then
                            JctObj(k).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
                            JctObj(k).OutputTemperatureStag = TemperatureLimit(JctObj(k).OutputTemperatureStag)
                        End If
                    End With
                Case JctTypeEnum.PressureKnown
                    With JctObj(k).JPresKnown
                        'IF prevents overwrite of selected stagnation temp
                        If IsHeatTransferModeled() And SetPressureTemperature Then
                            Temperature_InFlowPipe(k) = ConvertTemperature(.Temperature, .TemperatureUnits, "")
                            Temperature_InFlowPipe(k) = TemperatureLimit(Temperature_InFlowPipe(k))
                            JctObj(k).OutputTemperatureStag = Temperature_InFlowPipe(k)
                            JctObj(k).OutputTemperatureStag = TemperatureLimit(JctObj(k).OutputTemperatureStag)
                            JctObj(k).OutputTemperatureStatic = JctObj(k).OutputTemperatureStag
                        End If
                    End With
                Case JctTypeEnum.Pump
                    'If flow exists
                    With JctObj(k).JPump
                        ' An integral check valve marks the model as having special junctions,
                        ' whatever the pump type.
                        If .IntegralCheckValve = True Then SpecialJctsInModel = True
                        ' User-loss derating takes the user's flow, head and efficiency
                        ' multipliers. Any other method resets all three to 1.0, so no derating
                        ' carries over from an earlier solve.
                        If .SlurryDerateMethod = PumpSlurryDerateMethodEnum.UserLosses Then
                            .PumpCQ = .UserPumpCQ
                            .PumpCH = .UserPumpCH
                            .PumpCE = .UserPumpCE
                        Else
                            .PumpCQ = 1.0
                            .PumpCH = 1.0
                            .PumpCE = 1.0
                        End If
                        ' Density-dependent values are refreshed only for control or flow pumps.
                        If JctIsControlOrFlowPump(k, False) Then .UpdateDensityDependentValues()
                        '(-1) Doesn't use viscosity correction
                        If .ViscosityCorrection = -1 And UnitsExist(.MaxEfficiencyFlowUnits) And _
                            .MaxEfficiencyType > 0 Then
                            ' The maximum-efficiency flow is converted to CFS and scaled by the
                            ' fixed divisor. -1 marks that no flow is passed.
                            .PumpCH_Flow = .MaxEfficiencyFlow * Convert_To_CFS(.MaxEfficiencyFlowUnits) / 0.0022280100000000003
                        Else
                            .PumpCH_Flow = -1 'flow not passed
                        End If
                        ' Submerged values are zeroed on each call, so pumps that are not
                        ' submerged carry 0 into the solve.
                        .SubmergedPressureSolver = 0.0#
                        .SubmergedTemperatureSolver = 0.0#
                        If .SubmergedPump Then
                            If .SubmergedPumpPressureType = GlobalMod.PressureTypeEnum.HeadType Then
                                'Carefully convert head to pressure
                                Index = JctObj(k).PipeIndex(1)
                                ' Head input is first put into feet. It becomes absolute pressure
                                ' (elevation removed, HToP applied, ambient added) only when
                                ' gravity is not variable and the pump has a first pipe index
                                ' above 0. Otherwise the value stays in feet.
                                .SubmergedPressureSolver = .SubmergedPumpPressure * UNITS.Convert_To_Feet(.SubmergedPumpPressureUnits)
                                If Not COMPDATA.SystemData.VariableGExists And Index > 0 Then
                                    .SubmergedPressureSolver = (.SubmergedPressureSolver - JctObj(k).JctElevation(1)) * HToP(Index, 32.17404#, True, False) + _
                                                               GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(k).JctElevation(1), 0)
                                End If
                            Else
                                .SubmergedPressureSolver = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                            End If
                            If IsHeatTransferModeled() Then
                                ' Submerged temperature is stored in deg. R. It comes from the
                                ' pump input when heat transfer is modeled, otherwise from the
                                ' system temperature if that has units, and otherwise it stays 0.
                                .SubmergedTemperatureSolver = ConvertTemperature(.SubmergedPumpTemperature, .SubmergedPumpTemperatureUnits, "deg. R")
                            ElseIf UnitsExist(COMPDATA.SystemData.TemperatureUnits) Then
                                .SubmergedTemperatureSolver = ConvertTemperature(COMPDATA.SystemData.Temperature, COMPDATA.SystemData.TemperatureUnits, "deg. R")
                            End If
                        End If
                        ' A fixed volume-flow pump becomes a mass-flow boundary: design flow times
                        ' the first pipe's density, the CFS factor, the number of parallel pumps
                        ' and the slurry multiplier. For example, 2 parallel pumps of 1 ft3/s at
                        ' density 62.4 give 124.8 lbm/s when the multiplier is 1.
                        If .PumpType = PumpTypeEnum.FlowPump And UnitsExist(.DesignFlowHeadUnits) Then
                            JctObj(k).FlowJct = .DesignFlowHead * (PipeObj(JctObj(k).PipeIndex(1)).Rho * Convert_To_CFS(.DesignFlowHeadUnits)) * _
                                                .NumberParallelPumps
                            JctObj(k).FlowJct = JctObj(k).FlowJct * .SlurryFlowMultiplier
                        ElseIf .PumpType = PumpTypeEnum.WaterHammer And UnitsExist(.DesignFlowHeadUnits) Then
                            ' The water-hammer type takes design flow as mass flow, scaled by
                            ' parallel pumps and the slurry multiplier.
                            JctObj(k).FlowJct = .DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits) * .NumberParallelPumps
                            JctObj(k).FlowJct = JctObj(k).FlowJct * .SlurryFlowMultiplier
                        ElseIf .PumpType = PumpTypeEnum.FlowSquared And UnitsExist(.DesignFlowHeadUnits) Then
                            ' For flow-squared pumps the design head becomes a pressure rise in
                            ' JctConstant(k, 0), multiplied by series pumps. For example, 3 series
                            ' pumps at 50 ft give 150 ft times the HToP factor. FlowJct stays 0.
                            JctConstant(k, 0) = (HToP(JctObj(k).PipeIndex(1), 32.17404, True, False) * UNITS.Convert_To_Feet(.DesignFlowHeadUnits)) * .DesignFlowHead * .NumberSeriesPumps
                        ElseIf .PumpType = PumpTypeEnum.ConstantPressure And UnitsExist(.DesignFlowHeadUnits) Then
                            'This is done with consideration of elevation in PopUpMod
                            'Above statement is not done for constant pressure (only dP/dx=const)
                            JctConstant(k, 0) = UNITS.Convert_To_psid(.DesignFlowHeadUnits) * .DesignFlowHead * .NumberSeriesPumps
                        ElseIf .PumpType = PumpTypeEnum.ConstantHead Then
                            ' Constant head is stored unconverted, only multiplied by the series
                            ' count, and without a units check.
                            JctConstant(k, 0) = .DesignFlowHead * .NumberSeriesPumps
                        Else
                            'Control Pressure Pump
                            'Control Flow Pump
                            If UnitsExist(.PressureUnits) And UnitsExist(.FlowUnits) Then
                                ' A pressure-control pump with ControlIfExceeded of 1 or more is a
                                ' special junction. On initialization it starts out not
                                ' controlling.
                                If .IsControlDischargePressurePump Or .IsControlSuctionPressurePump Then
                                    If .ControlIfExceeded >= 1 Then
                                        SpecialJctsInModel = True
                                        If InitializeOK Then .IsPumpControlling = False
                                    End If
                                ElseIf .IsControlFlowPump Then
                                    ' A flow-control pump imposes its control flow, scaled by the
                                    ' slurry multiplier.
                                    JctObj(k).FlowJct = .PumpControlFlow
                                    JctObj(k).FlowJct = JctObj(k).FlowJct * .SlurryFlowMultiplier
                                End If
                            End If
                        End If
                    End With 'JCTPUMP
                Case JctTypeEnum.Tank
                    'No setup needed of JctConstant.
                    'Some JctObj(k).JTank variables reset and tank pipe data set up
                    With JctObj(k).JTank
                        ' Incompressible-liquid or constant-density models use pipe 1's density
                        ' for the tank. Otherwise the user density is converted when units exist,
                        ' and it falls back to 1 when they do not.
                        If COMPDATA.SystemData.VariableProperties = VariablePropertiesTypeEnum.IncompressibleLiquid Or _
                                COMPDATA.SystemData.ConstantDensity = ConstantDensityEnum.Constant Then
                            .TankDensity = PipeObj(1).Rho
                        ElseIf UnitsExist(.DensityUnits) Then
                            .TankDensity = .Density * Convert_To_lbm_ft3(.DensityUnits)
                        Else
                            .TankDensity = 1#
                        End If
                        ' Pipe depth data is refreshed after TankDensity has been assigned.
                        .UpdatePipeDepthData(False)
                        ' The tank temperature sets both output temperatures when heat transfer is
                        ' modeled and overwriting is allowed.
                        If IsHeatTransferModeled() And SetPressureTemperature Then
                            JctObj(k).OutputTemperatureStag = ConvertTemperature(.Temperature, .TemperatureUnits, "")
                            JctObj(k).OutputTemperatureStag = TemperatureLimit(JctObj(k).OutputTemperatureStag)
                            JctObj(k).OutputTemperatureStatic = JctObj(k).OutputTemperatureStag
                        End If
                    End With
                Case JctTypeEnum.Compressor 'COMPRESSOR
                    'This junction performs calcs for a given junction
                    'The information needed is inputted here and specifies
                    'the junction to perform calcs after their completion
                    'Nothing is done here
                Case JctTypeEnum.Spray
                    With JctObj(k).JSpray
                        ' The spray exit pressure goes into P_Exit(k). Head input gets the same
                        ' elevation and ambient conversion as the control valve above. Missing
                        ' units give 0, and an ExitPressureType other than the two listed leaves
                        ' P_Exit(k) as it was.
                        If UnitsExist(.ExitPressureUnits) Then
                            Select Case .ExitPressureType
                                Case GlobalMod.PressureTypeEnum.HeadType
                                    'Add Elevation and Ambient Pressure
                                    Dim rho As Single
                                    rho = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(k).JctElevation(1), 0)
                                    P_Exit(k) = (HToP(JctObj(k).PipeIndex(1), G, True, False) * _
                                            (Convert_To_Feet(.ExitPressureUnits) * .ExitPressure - JctObj(k).JctElevation(1))) + rho
                                Case GlobalMod.PressureTypeEnum.PressureType
                                    P_Exit(k) = ConvertPressure(.ExitPressure, .ExitPressureUnits, "", -1)
                            End Select
                        Else
                            P_Exit(k) = 0.0#
                        End If
                        ' The spray exit temperature sets both output temperatures when
                        ' overwriting is allowed.
                        If IsHeatTransferModeled() And SetPressureTemperature Then
                            JctObj(k).OutputTemperatureStag = ConvertTemperature(.ExitTemperature, .ExitTemperatureUnits, "")
                            JctObj(k).OutputTemperatureStag = TemperatureLimit(JctObj(k).OutputTemperatureStag)
                            JctObj(k).OutputTemperatureStatic = JctObj(k).OutputTemperatureStag
                        End If
                    End With
                Case JctTypeEnum.junctionTypeCnx
                    'connector data is already set up in FlowDir
                Case JctTypeEnum.MultiConnector
                Case JctTypeEnum.junctionTypeGO  'CombiningFlowOnly
                Case JctTypeEnum.Valve
                    With JctObj(k).JValve
                        ' An exit-type valve takes its back temperature as both stagnation and
                        ' static output temperature.
                        If IsHeatTransferModeled() And Is_Exit_Type(k) And SetPressureTemperature Then
                            JctObj(k).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
                            JctObj(k).OutputTemperatureStag = TemperatureLimit(JctObj(k).OutputTemperatureStag)
                            JctObj(k).OutputTemperatureStatic = JctObj(k).OutputTemperatureStag
                        End If
                    End With
                Case JctTypeEnum.HydroTurbine
                    'No JctConstant setup needed
                Case JctTypeEnum.Filterbed
                    'No JctConstant setup needed
                Case JctTypeEnum.NozzEduct
                    'and diffuser
                    'No JctConstant setup needed
            End Select

            ' Status is checked after the type handling, so a dead-end, disconnected or deleted
            ' junction ends with zero flow even if its type set a boundary flow.
            If JctObj(k).ModelStatus = ComponentStatusEnum.DeadEnd Then
                JctObj(k).FlowJct = 0# 'FlowJct is used to indicate no more flow occurs at jct when setting pressures
            ElseIf JctObj(k).ModelStatus = ComponentStatusEnum.Disconnected Then
                JctObj(k).FlowJct = 0#
            ElseIf JctObj(k).ModelStatus = ComponentStatusEnum.FRZDataDeleted Then
                JctObj(k).FlowJct = 0#
            End If

        Next k
    End Sub
#End Region


End Module
