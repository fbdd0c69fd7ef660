' Runs single iterations of a network solver: a relaxed flow update over all solver legs, a
' relaxed pressure correction over junction equations, pump pressure-rise accumulation per leg and
' resistance updates for spray junctions. UpdateFlow and UpdatePressures each work out absolute
' and relative changes. They fold these into a convergence flag according to the settings in
' SolutionData, refresh the FORMIterate progress display through UpdateFormIterate, and can append
' a record to the History ring buffer. Abnormal results are reported through the shared
' SolverError value. Cancel requests are checked through CancelSolver between steps.
Option Compare Text
Imports System.Math
Imports System.Convert
Imports CodeBase.SolveMod
Imports CodeBase.COMPDATA
Imports CodeBase.GlobalMod
Imports CodeBase.CConst
Partial Module SolveMod


#Region "Solver Declarations"


#End Region

#Region "UpdateFlow Variables"
    ''' <summary>
    ''' Each leg's flow is recomputed by CalcFlow_Fathom and blended with its old flow. All changes
    ''' are measured against a snapshot taken before any leg is touched. On an infinite or NaN flow
    ''' the routine sets SolverError and returns at once, leaving FlowConvergenceFlag False and
    ''' skipping the pipe transfer and static-pressure update.
    ''' </summary>
    Private Sub UpdateFlow(ByRef FlowConvergenceFlag As Boolean, ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True, Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun)
    Dim i As Integer
    Dim LegIndex As Integer
    Dim Max_FlowAbs, Max_FlowRel As Single
    ' Indexed 1 to NumSolverLegObjs like SolverLegObj, so element 0 is never used.
    Dim LastFlowValue(NumSolverLegObjs) As Double
    Dim AbsFlowConvergence As Boolean
    Dim RelFlowConvergence As Boolean
    Dim Dum As Double
    Dim i_Max_FlowAbs As Integer
    Dim i_Max_FlowRel As Integer
#End Region

        AbsFlowConvergence = True
        FlowConvergenceFlag = False
        RelFlowConvergence = True
        Max_FlowAbs = 0
        Max_FlowRel = 0
        ' This first pass only resets the done status and records the start-of-pass flows, so
        ' every convergence test below compares against flows from before this iteration.
        For i = 1 To NumSolverLegObjs
            SolverLegObj(i).LegDoneStatus = 0
            LastFlowValue(i) = SolverLegObj(i).FlowLeg
        Next i

        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                If .LegDoneStatus = 0 Then
                    CalcFlow_Fathom(i, Dum)
                    If Double.IsInfinity(Dum) Or Double.IsNaN(Dum) Then
                        SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                        Exit Sub
                    Else
                        If Dum <> 0 Then
                            ' Under-relaxation, equivalent to FlowRelax*Dum + (1-FlowRelax)*Last;
                            ' with FlowRelax 0.5, last flow 10 and computed 20, the result is
                            ' 0.5*(10-20)+20 = 15.
                            .FlowLeg = (1 - FlowRelax) * (LastFlowValue(i) - Dum) + Dum
                        Else
                            If SolverLegObj(i).LegType >= LegTypeEnum.LegTypeOrificePlate Then
                                .FlowLeg = 0
                            Else
                                .FlowLeg = 0
                            End If
                        End If
                    End If
                End If

                If Abs(.FlowLeg - LastFlowValue(i)) > AbsFlowTolerance Then
                    AbsFlowConvergence = False
                End If
                ' The relative change divides by the previous flow; for example 4 to 4.2 gives
                ' 0.05. When the previous flow is zero, the raw change is compared with the
                ' relative tolerance instead, so there is no division by zero.
                If Abs(LastFlowValue(i)) > 0 Then
                    If Abs((.FlowLeg - LastFlowValue(i)) / LastFlowValue(i)) > RelFlowTolerance Then
                        RelFlowConvergence = False
                    End If
                Else
                    If Abs(.FlowLeg - LastFlowValue(i)) > RelFlowTolerance Then
                        RelFlowConvergence = False
                    End If
                End If

                ' Uses >= with both maxima starting at 0, so the first leg examined always sets
                ' the index; the later History record can then look up a valid leg.
                If Abs(.FlowLeg - LastFlowValue(i)) >= Max_FlowAbs Then
                    Max_FlowAbs = Abs(.FlowLeg - LastFlowValue(i))
                    i_Max_FlowAbs = i
                End If
                If Abs(LastFlowValue(i)) > 0 Then
                    If Abs((.FlowLeg - LastFlowValue(i)) / LastFlowValue(i)) >= Max_FlowRel Then
                        Max_FlowRel = Abs((.FlowLeg - LastFlowValue(i)) / LastFlowValue(i))
                        i_Max_FlowRel = i
                    End If
                Else
                    If Abs(.FlowLeg - LastFlowValue(i)) >= Max_FlowRel Then
                        Max_FlowRel = Abs(.FlowLeg - LastFlowValue(i))
                        i_Max_FlowRel = i
                    End If
                End If

                ' Checked once per leg, so a cancel can end the pass with only some legs updated
                ' and no convergence decision made.
                If CancelSolver() Then Exit Sub
                UpdateFormIterateTime()
            End With
        Next i

        With SolutionData
            ' 0 means absolute only, 1 relative only, 2 either test and 3 both tests; any other
            ' value leaves the flag False as set at the start.
            Select Case .FlowType
                Case 0 : FlowConvergenceFlag = AbsFlowConvergence
                Case 1 : FlowConvergenceFlag = RelFlowConvergence
                Case 2 : If AbsFlowConvergence = True Or RelFlowConvergence = True Then FlowConvergenceFlag = True
                Case 3 : If AbsFlowConvergence = True And RelFlowConvergence = True Then FlowConvergenceFlag = True
            End Select
        End With

        ' The dependent-flow update only runs when the model has DP cells, control valves, bypass
        ' valves or controlled pumps.
        If NumberOfComponentTypes(ComponentTypeEnum.TYPE_DP_Cell) > 0 Or NumberOfComponentTypes(ComponentTypeEnum.TYPE_Control_Valve) > 0 Or NumberOfComponentTypes(ComponentTypeEnum.TYPE_BypassValve) > 0 Or Solver3.ControlledPumpsExist Then
            UpdateDependentFlows()

        End If

        ' After the leg flows are final, they are pushed to the pipes and the static-pressure
        ' junctions are refreshed, so both see this iteration's flows.
        LegIndex = 0
        TransferLegFlowToPipe(LegIndex)

        UpdateStaticPressureJcts(True)

        ' The scaling happens after the convergence decision, so it only affects the progress
        ' check, the display and History, not the convergence test itself.
        Max_FlowAbs = Max_FlowAbs * Flow_Tol_Factor_Abs
        CheckFlowSolutionProgress(Max_FlowAbs, Max_FlowRel, ShowFormIterateMessages)

        If UpdateIterations Then
            ' The pressure, heat and concentration residuals are read back from their own text
            ' boxes so the display keeps them unchanged and only the flow values are replaced.
            UpdateFormIterate(TotalPIterations, TotalTHIterations, TotalFlowIterations + FlowIterations, TotalCIterations, CommonNumbers.CSingle(FORMIterate.TXT_P_Out_Abs.Text, False, False), CommonNumbers.CSingle(FORMIterate.TXT_TH_Out_Abs.Text, False, False), Max_FlowAbs, CommonNumbers.CSingle(FORMIterate.TXT_Concentration_Out_Abs.Text, False, False), CommonNumbers.CSingle(FORMIterate.TXT_P_Out_Rel.Text, False, False), CommonNumbers.CSingle(FORMIterate.TXT_TH_Out_Rel.Text, False, False), Max_FlowRel, CommonNumbers.CSingle(FORMIterate.TXT_Concentration_Out_Rel.Text, False, False))
            If CancelSolver = True Then Exit Sub

            If SolutionData.KeepHistory = 1 Then
                ' History is a ring buffer of 10000 entries; after entry 10000 writing restarts at
                ' 1, overwriting the oldest records.
                HistoryNumber = HistoryNumber + 1
                If HistoryNumber > 10000 Then HistoryNumber = 1
                With History(HistoryNumber)
                    .HType = "F"
                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .P_Total = TotalPIterations
                    .TH_Total = TotalTHIterations
                    ' The pressure and heat local counters are carried over from the previous
                    ' entry, since this record only advances the flow count; at slot 1 there is no
                    ' previous entry to copy.
                    If HistoryNumber > 1 Then
                        .P_Local = History(HistoryNumber - 1).P_Local
                        .TH_Local = History(HistoryNumber - 1).TH_Local
                    End If
                    .MaxResAbs = Max_FlowAbs
                    .MaxResRel = Max_FlowRel

                    ' -1 marks the junction fields as not applicable for a flow record; the pipe
                    ' fields hold the number of the first pipe of the leg with the largest change.
                    .MaxJctAbs = -1
                    .MaxJctRel = -1
                    .MaxPipeAbs = PipeObj(SolverLegObj(i_Max_FlowAbs).PipeIndex(1)).Number
                    .MaxPipeRel = PipeObj(SolverLegObj(i_Max_FlowRel).PipeIndex(1)).Number
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes iteration counts and residuals to FORMIterate in "0.000E+00" format and stamps
    ''' LastDisplayTime with the elapsed run time. Pressure fields are always written. Flow fields
    ''' are written only when flow balance is solved, and heat fields only when energy balance is on
    ''' and heat transfer is modelled. Values for unsolved quantities stay as they were displayed.
    ''' </summary>
    Public Sub UpdateFormIterate(ByRef P_Iter As Integer, ByRef TH_Iter As Integer, ByRef Q_Iter As Integer, ByRef C_Iter As Integer, ByVal Max_P_Out_Abs As Single, ByVal Max_TH_Out_Abs As Single, ByVal Max_Q_Out_Abs As Single, ByRef Max_C_Out_Abs As Single, ByVal Max_P_Out_Rel As Single, ByVal Max_TH_Out_Rel As Single, ByVal Max_Q_Out_Rel As Single, ByRef Max_C_Out_Rel As Single)
        Dim CurrentTime As Single

        CurrentTime = COMMON.CurrentRunTime(StartTime)
        LastDisplayTime = CurrentTime
        With FORMIterate
            .TXT_Time.Text = COMMON.TimeDisplay(CurrentTime, False, False, 2, -1)
            If SolutionData.FlowBalance Then
                .TXT_Q_Out_Rel.Text = Format(Max_Q_Out_Rel, "0.000E+00")
                .TXT_Q_Out_Abs.Text = Format(Max_Q_Out_Abs, "0.000E+00")
                .TXT_Q_Iter.Text = CommonStrings.ToSTR(Q_Iter)
            End If
            .TXT_P_Out_Rel.Text = Format(Max_P_Out_Rel, "0.000E+00")
            .TXT_P_Out_Abs.Text = Format(Max_P_Out_Abs, "0.000E+00")
            .TXT_P_Iter.Text = CommonStrings.ToSTR(P_Iter)
            If SolutionData.EnergyBalance And OUTPUT.IsHeatTransferModeled() Then
                .TXT_TH_Out_Rel.Text = Format(Max_TH_Out_Rel, "0.000E+00")
                .TXT_TH_Out_Abs.Text = Format(Max_TH_Out_Abs, "0.000E+00")
                .TXT_TH_Iter.Text = CommonStrings.ToSTR(TH_Iter)
            End If
        End With
        ' Lets the form repaint and handle pending input, such as a cancel click, during a long
        ' solve.
        Application.DoEvents()
    End Sub

#Region "UpdatePressures Variables"
    ''' <summary>
    ''' Applies one relaxed correction to the stagnation pressure of each junction that has an
    ''' equation; JctNumOfEqn maps equation n to its junction. Unlike the flow update, the relative
    ''' change divides by the already corrected pressure. Statics keep the last display iteration
    ''' and time between calls to throttle form refreshes.
    ''' </summary>
    Private Sub UpdatePressures(ByRef FVctr As Double(), ByRef PConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True)
        Dim n As Integer
        Dim JctIndex As Integer
        Dim Max_PresAbs, Max_PresRel, P_RelTolerance As Single
        Dim AbsPressureConvergence As Boolean
        Dim RelPressureConvergence As Boolean
        Dim i_Max_PresAbs As Integer
        Dim i_Max_PresRel As Integer
        Dim MaxP_JctNumAbs As Single
        Dim MaxP_JctNumRel As Single
        Dim Max_TH_Out_Abs As Single
        Dim Max_TH_Out_Rel As Single
        Dim Max_C_Out_Abs As Single
        Dim Max_C_Out_Rel As Single
        Static MaxP_IterateLast As Integer
        Static MaxP_STimeLast As Single

#End Region

        AbsPressureConvergence = True
        PConvergenceFlag = False
        RelPressureConvergence = True
        Max_PresAbs = 0

        ' The exhaustive option tightens the relative tolerance a hundredfold; for example 0.001
        ' becomes 0.00001.
        If SolutionData.UseExhaustivePressureTolerance Then
            P_RelTolerance = CSng(RelPressureTolerance * 0.01)
        Else
            P_RelTolerance = RelPressureTolerance
        End If

        For n = 1 To CInt(NEQNS)
            JctIndex = JctNumOfEqn(n)
            ' The correction is subtracted after scaling by PressureRelax; the same scaled step is
            ' what every residual below measures.
            JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).OutputPressureStag - PressureRelax * FVctr(n)

            ' Checked right after each junction is updated, so on failure earlier junctions keep
            ' their corrected pressures and the convergence flag stays False.
            If Double.IsInfinity(JctObj(JctIndex).OutputPressureStag) Or Double.IsNaN(JctObj(JctIndex).OutputPressureStag) Then
                SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                Exit Sub
            End If

            If Abs(PressureRelax * FVctr(n)) > AbsPressureTolerance Then AbsPressureConvergence = False
            If Abs(JctObj(JctIndex).OutputPressureStag) > 0 Then
                If Abs(PressureRelax * FVctr(n) / JctObj(JctIndex).OutputPressureStag) > P_RelTolerance Then
                    RelPressureConvergence = False
                End If
            Else
                If Abs(PressureRelax * FVctr(n)) > P_RelTolerance Then
                    RelPressureConvergence = False
                End If
            End If
            ' Strict > with maxima starting at 0 leaves the index at 0 when every correction is
            ' zero; the History code tests for that before looking up a junction.
            If Abs(PressureRelax * FVctr(n)) > Max_PresAbs Then
                i_Max_PresAbs = JctIndex
                Max_PresAbs = Abs(PressureRelax * FVctr(n))
            End If
            If Abs(JctObj(JctIndex).OutputPressureStag) > 0 Then
                If Abs(PressureRelax * FVctr(n) / JctObj(JctIndex).OutputPressureStag) > Max_PresRel Then
                    i_Max_PresRel = JctIndex
                    Max_PresRel = Abs(PressureRelax * FVctr(n) / JctObj(JctIndex).OutputPressureStag)
                End If
            Else
                If Abs(PressureRelax * FVctr(n)) > Max_PresRel Then
                    i_Max_PresRel = JctIndex
                    Max_PresRel = Abs(PressureRelax * FVctr(n))
                End If

            End If
        Next n

        With SolutionData
            Select Case .PressureType
                Case 0 : PConvergenceFlag = AbsPressureConvergence
                Case 1 : PConvergenceFlag = RelPressureConvergence
                Case 2
                    If AbsPressureConvergence = True Or RelPressureConvergence = True Then PConvergenceFlag = True
                Case 3
                    If AbsPressureConvergence = True And RelPressureConvergence = True Then PConvergenceFlag = True
            End Select
        End With

        Max_PresAbs = Max_PresAbs * Pressure_Tol_Factor_Abs
        If UpdateIterations Then

            ' The form is refreshed on the first iteration, once converged, after more than 50
            ' iterations since the last refresh, or when over a second of Timer time has passed
            ' since then.
            If PIterations > MaxP_IterateLast + 50 Or DateAndTime.Timer > MaxP_STimeLast + 1 Or PIterations = 1 Or PConvergenceFlag = True Then
                MaxP_STimeLast = CSng(DateAndTime.Timer)
                MaxP_IterateLast = PIterations
                With FORMIterate
                    ' The flow, heat and concentration residuals are read back from the form and
                    ' passed through unchanged, so only the pressure fields change.
                    MaxP_JctNumAbs = CommonNumbers.CSingle(.TXT_Q_Out_Abs.Text, False, False)
                    MaxP_JctNumRel = CommonNumbers.CSingle(.TXT_Q_Out_Rel.Text, False, False)
                    Max_TH_Out_Abs = CommonNumbers.CSingle(.TXT_TH_Out_Abs.Text, False, False)
                    Max_TH_Out_Rel = CommonNumbers.CSingle(.TXT_TH_Out_Rel.Text, False, False)
                    Max_C_Out_Abs = CommonNumbers.CSingle(.TXT_Concentration_Out_Abs.Text, False, False)
                    Max_C_Out_Rel = CommonNumbers.CSingle(.TXT_Concentration_Out_Rel.Text, False, False)
                End With
                UpdateFormIterate(TotalPIterations + PIterations, TotalTHIterations, TotalFlowIterations + FlowIterations, TotalCIterations, Max_PresAbs, Max_TH_Out_Abs, MaxP_JctNumAbs, Max_C_Out_Abs, Max_PresRel, Max_TH_Out_Rel, MaxP_JctNumRel, Max_C_Out_Rel)
                If CancelSolver = True Then Exit Sub
                Application.DoEvents()
            End If

            ' Unlike the display, the History record is written on every call rather than
            ' throttled.
            If SolutionData.KeepHistory = 1 Then
                HistoryNumber = HistoryNumber + 1
                If HistoryNumber > 10000 Then HistoryNumber = 1
                With History(HistoryNumber)
                    .HType = "P"
                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .TH_Total = TotalTHIterations
                    ' The heat local count is copied forward, while the pressure counts come from
                    ' this call; the pipe fields are set to -1 because a pressure record names
                    ' junctions, not pipes.
                    If HistoryNumber > 1 Then
                        .TH_Local = History(HistoryNumber - 1).TH_Local
                    End If
                    .P_Total = TotalPIterations + PIterations
                    .P_Local = PIterations
                    .MaxResAbs = Max_PresAbs
                    .MaxResRel = Max_PresRel

                    If i_Max_PresAbs > 0 Then
                        .MaxJctAbs = JctObj(i_Max_PresAbs).Number
                    Else
                        .MaxJctAbs = 0
                    End If
                    If i_Max_PresRel > 0 Then
                        .MaxJctRel = JctObj(i_Max_PresRel).Number
                    Else
                        .MaxJctRel = 0
                    End If
                    .MaxPipeAbs = -1
                    .MaxPipeRel = -1

                End With
            End If

        End If
    End Sub

#Region "UpdatePumpDPArrays Variables"

    ''' <summary>
    ''' Rebuilds each leg's pump pressure rise from scratch: all legs are zeroed first, then the
    ''' PumpDP value of each running pump is added to the leg that holds its junction. Several pumps
    ''' in one leg therefore sum, and calling this twice gives the same result instead of doubling.
    ''' </summary>
    Private Sub UpdatePumpDPArrays()
        Dim JctIndex, PumpIndex, LegIndex As Integer
        ' The viscosity constants are refreshed before any PumpDP evaluation, and only when pumps
        ' exist.
        If NumberOfComponentTypes(ComponentTypeEnum.TYPE_Pump) > 0 Then UpdateViscConst(False, 0, -1.0#, False, -1.0!, False)
        ZeroPumpDPInLegs(-1)

        For PumpIndex = 1 To NumberOfComponentTypes(ComponentTypeEnum.TYPE_Pump)
            With JctPump(PumpIndex).JPump
                JctIndex = .ParentJctIndex
                ' Pumps are skipped when their junction is a flow pump or when their control state
                ' is Pump_OFF_AtZeroFlow or higher, so they add no pressure rise to any leg.
                If Not (JctIsFlowPump(JctIndex) Or PUMPMod.PumpCtrlState(JctIndex) >= PUMPMod.PumpStateEnum.Pump_OFF_AtZeroFlow) Then
                    LegIndex = JctObj(JctIndex).JctInWhichLeg
                    ' A pump junction not assigned to any leg (index 0) adds nothing.
                    If LegIndex > 0 Then
                        With SolverLegObj(LegIndex)
                            .PumpDPArray = PumpDP(JctIndex, .FlowLeg, False, False, -1.0!, False, False, -1.0!) + .PumpDPArray
                        End With
                    End If
                End If

            End With
        Next
    End Sub

    ''' <summary>
    ''' An index of -1 clears every leg; any other value clears only that leg. Both the pump and jet
    ''' pump arrays are reset.
    ''' </summary>
    Private Sub ZeroPumpDPInLegs(Optional ByRef LegIndex As Integer = -1)
        Dim n, LegStart, LegEnd As Integer
        If LegIndex = -1 Then
            LegStart = 1
            LegEnd = NumSolverLegObjs
        Else
            LegStart = LegIndex
            LegEnd = LegIndex
        End If

        For n = LegStart To LegEnd
            SolverLegObj(n).PumpDPArray = 0.0#
            SolverLegObj(n).JetPumpDPArray = 0.0#
        Next n
    End Sub


#End Region

#Region "UpdateSprayJcts_Fathom Variables"
    ''' <summary>
    ''' Recomputes the resistance RSpray of each spray junction that uses the Fathom_4 loss model,
    ''' from the summed junction flow. It uses either a fourth-order polynomial or interpolation in
    ''' a raw data set. A value of -1 is written when the resistance cannot be formed because the
    ''' flow is zero or the data set is not found.
    ''' </summary>
    Private Sub UpdateSprayJcts_Fathom()
        Dim i, j, RType, PipeIndex As Integer
        Dim LossValue As Single
        Dim AvgRho As Single
        Dim FlowAtSprayJct As Single
        Dim Dum As Single
        Dim X As Single
        Dim RawDataName As String
#End Region

        For i = 1 To MaxJctIndex
            With JctObj(i)
                If .JctType = JctTypeEnum.TYPE_Spray Then
                    With .JSpray
                        If .LossType = ModelTypeEnum.Enum_Model_Fathom_4 Then
                            FlowAtSprayJct = SumFlowAtJct(i)

                            ' A FlowType of 0 means the curve terms are density-scaled, so the
                            ' junction's average density is used; otherwise a density of 1 leaves
                            ' the terms unscaled.
                            If .FlowType = 0 Then
                                AvgRho = AvgRhoAtJct(i)
                            Else
                                AvgRho = 1.0
                            End If
                            If .CurveFitType = FathomCurveFitTypeEnum.Enum_Fathom_Poly4 Then
                                If FlowAtSprayJct = 0.0 Then
                                    .RSpray = -1.0
                                ElseIf FlowAtSprayJct = 0.0 And JctConstant(i, 2) = 0.0 Then
                                    .RSpray = 1
                                Else
                                    .RSpray = 0
                                    ' The sum is C0/Q^2 + C1/(rho*Q) + C2/rho^2 + C3*Q/rho^3 +
                                    ' C4*Q^2/rho^4, so multiplying it by Q^2 gives the polynomial
                                    ' loss. With C0 only, equal to 50, and Q 5, this gives 50/25 =
                                    ' 2.
                                    For j = 0 To 4
                                        .RSpray += (JctConstant(i, j) / (AvgRho ^ j)) * (FlowAtSprayJct ^ (j - 2))
                                    Next j
                                    ' Junctions with more than one pipe are scaled by
                                    ' DesignFactor, and by a non-Newtonian correction when
                                    ' properties vary or a viscosity model is set.
                                    If JctObj(i).NumberOfPipes > 1 Then
                                        .RSpray = .RSpray * JctObj(i).DesignFactor
                                        If SystemData.VariableProperties = 1 Or Not SystemData.ViscosityData.ViscosityModel = 0 Then
                                            RType = 1
                                            ' The correction uses the first connected pipe with
                                            ' nonzero flow; if every pipe has zero flow, the
                                            ' search wraps back to pipe 1.
                                            Do While PipeObj(JctObj(i).PipeIndex(RType)).OutputFlowPipe = 0
                                                RType = RType + 1
                                                If RType > JctObj(i).NumberOfPipes Then
                                                    RType = 1
                                                    Exit Do
                                                End If
                                            Loop
                                            PipeIndex = JctObj(i).PipeIndex(RType)
                                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, PipeIndex, 1, -1, -1.2201901E+20F, False)
                                        End If
                                    End If
                                End If
                            ElseIf .CurveFitType = FathomCurveFitTypeEnum.Enum_Fathom_Raw Then
                                X = 1.0
                                ' The raw data is looked up at volumetric flow, so a FlowType of 0
                                ' divides by the average density first.
                                If .FlowType = 0 Then
                                    Dum = FlowAtSprayJct / AvgRhoAtJct(i)
                                Else
                                    Dum = FlowAtSprayJct
                                End If
                                j = RawDataManager.GetDataSetIndex(JctObj(i).RawDataFileName)
                                If j > 0 Then
                                    LossValue = RawDataManager.Item(j).GetInterpolatedValueSolverUnits(Dum, 1, True, 0, False, False, False)
                                    RawDataName = RawDataManager.Item(j).YUnits(1)
                                    ' Losses not in the JctLoss2 unit family are treated as head
                                    ' and converted to pressure with HToP on the junction's first
                                    ' pipe.
                                    If IsUnitsInFamily(UnitFamilyEnum.JctLoss2Family, RawDataName) Then
                                        LossValue = X * LossValue
                                    Else
                                        LossValue = X * LossValue * HToP(JctObj(i).PipeIndex(1), G, True, False)
                                    End If
                                    If FlowAtSprayJct <> 0 Then
                                        ' The resistance is the loss divided by the squared flow;
                                        ' for example a loss of 200 at a flow of 10 gives 2.
                                        .RSpray = LossValue / (FlowAtSprayJct ^ 2)
                                        If JctObj(i).NumberOfPipes > 1 Then
                                            .RSpray = .RSpray * JctObj(i).DesignFactor
                                            If SystemData.VariableProperties = 1 Or Not SystemData.ViscosityData.ViscosityModel = 0 Then
                                                RType = 1
                                                Do While PipeObj(JctObj(i).PipeIndex(RType)).OutputFlowPipe = 0
                                                    RType = RType + 1
                                                    If RType > JctObj(i).NumberOfPipes Then
                                                        RType = 1
                                                        Exit Do
                                                    End If
                                                Loop
                                                PipeIndex = JctObj(i).PipeIndex(RType)
                                                .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, PipeIndex, 1, -1, -1.2201901E+20F, False)
                                            End If
                                        End If
                                    Else
                                        .RSpray = -1
                                    End If
                                Else
                                    .RSpray = -1
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Next i
    End Sub

#Region "UpdateTemperatures Variables"

#End Region

    Private Sub UpdateTemperatures(ByRef TemperatureConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer, ByRef FlowIterations As Integer)

    End Sub

End Module
