Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module SolveMod

#Region "Solution variables"

    '====================================================
    'Puts partial solution variables into the solve variables
    '====================================================
    Public Sub XferSolutionVars(ByVal TargetLeg As Integer, Optional ByRef UpdatePipeResistance As Boolean = True, Optional ByRef RestoreSolutionStatus As Boolean = False, _
                                                Optional ByRef CalcDPDeficit As Boolean = False, Optional ByRef DPDeficit As Single = 0)

        'Subroutine to pass pressure and flow rates from the solution
        'variables to the input variables.

        Dim viDirection As Integer
        Dim a1 As Boolean
        Dim i As Integer
        Dim l1 As Integer
        Dim MoveForward As Integer
        Dim CurrentLeg As Integer
        Dim ConvergingJct As Integer
        Dim TopJct As Integer
        Dim BotJct As Integer
        Dim TopEndPointNumber As Integer
        Dim BotEndPointNumber As Integer
        Dim vsDP As Double
        Dim vsDP_Jct As Double
        Dim vsDP_Pipe As Double
        Dim vsDP_Friction As Double
        Dim vsDP_Hydro As Double
        Dim vi1PE As Integer
        Dim vsElevTop As Single
        Dim vsElevBot As Single
        Dim viPipeNumber As Integer
        Dim MoveBack As Integer
        Dim MoveFwd As Integer
        Dim vsJct1Elev As Single
        Dim vsJct2Elev As Single
        Dim viDownstreamJct As Integer
        Dim viUpstreamJct As Integer
        Dim viJctType As Integer
        Dim vsPumpDP As Double
        Dim JctPipeIndex As Integer
        Dim SuctionPipeIndex As Integer
        Dim viPipeCurrent As Integer
        Dim viPipeUpstream As Integer
        Dim viLeg As Integer
        Dim viLegConvergeStatus As Integer
        Dim vbDoPipe As Boolean
        Dim vbStartLeg As Integer
        Dim vbEndLeg As Integer
        Dim vmFirstPipeInLeg As Integer
        Dim vmLastPipeInLeg As Integer
        Dim viSolverStatus(GlobalMod.MaxJctIndex) As Integer

        ' Snapshot every junction's SolutionStatus first, because the propagation below sets it to
        ' 0 on each junction it writes. The loop at the end puts the snapshot back. Index 0 of the
        ' array is never used.
        If RestoreSolutionStatus Then
            For i = 1 To GlobalMod.MaxJctIndex
                viSolverStatus(i) = GlobalMod.JctObj(i).SolutionStatus
            Next
        End If

        ' TargetLeg 0 processes every solver leg. Any other value limits propagation, resistance
        ' update and the pipe walk to that one leg. DPDeficit is only written when CalcDPDeficit
        ' is set and TargetLeg is above 0.
        If TargetLeg = 0 Then
            vbStartLeg = 1
            vbEndLeg = NumSolverLegObjs
        Else
            vbStartLeg = TargetLeg
            vbEndLeg = TargetLeg
        End If

        TransferLegFlowToPipe(0)

        'Initialize leg solver status to the variable or fixed schedule (default to setting the beginning junction
        'of variable flowing legs or fixed set in constant loops).  Individual variable legs we want to set the ending junction.
        For i = 1 To NumSolverLegObjs
            ' Status is reset for all legs, not only the target range. The neighbour test further
            ' down reads LegDoneStatus of any leg at a junction. Variable legs start as done (-1);
            ' every other type starts pending (0).
            With SolverLegObj(i)
                If .LegType = CLegObject.legtypeEnum.legtypeVariable Then
                    .LegDoneStatus = -1
                Else
                    .LegDoneStatus = 0
                End If

            End With
        Next

        Dim viLeg2 As Integer
        Dim vb As Boolean
        Dim viMoveVar As Integer
        ' -1 is True, so the loop runs at least once. It repeats only while a pass marks some
        ' pending leg done. A leg only ever moves from 0 to -1, so the passes end after at most
        ' one more pass than there are legs.
        viLegConvergeStatus = -1
        Do While viLegConvergeStatus
            viLegConvergeStatus = 0

            For viLeg = vbStartLeg To vbEndLeg
                With SolverLegObj(viLeg)

                    ' Only legs with a positive LegType that are still pending take part. Legs
                    ' already marked -1 are never recomputed.
                    If (.LegType > 0) And (.LegDoneStatus = 0) Then
                        'Walk solvers left and right (2 moves)
                        'Loop through the jct at each end of the leg
                        For viMoveVar = 1 To 2
                            'If moving first to last
                            If viMoveVar = 1 Then
                                ' Move 1 writes the first junction from the last; move 2 writes
                                ' the last from the first. viDirection carries the sign of
                                ' dPAddLeg and LegDP_Hydro for each orientation.
                                MoveBack = .FirstJctIndex
                                MoveFwd = .LastJctIndex
                                viDirection = -1

                            Else
                                'If moving second to first Jct
                                MoveBack = .LastJctIndex
                                MoveFwd = .FirstJctIndex
                                viDirection = 1
                            End If

                            If (.LegType = CLegObject.legtypeEnum.legtypeSet) Then
                                ' Swapping the ends changes which junction gets written. The
                                ' direction sign is flipped with it so the added dp keeps its
                                ' sense relative to the new orientation.
                                If (IsKnownFlow(MoveFwd)) Then
                                    SwapIntegers(MoveBack, MoveFwd)
                                    viDirection = -viDirection
                                End If

                                'Relief valve handled in PSV_DP code
                            ElseIf (.LegType = CLegObject.legtypeEnum.legtypeDependent) Then

                                If (JctIsPRV(MoveFwd)) Or (JctIsPSV(MoveFwd)) Or (JctIsControlOrFlowPump(MoveFwd, True)) Then
                                    SwapIntegers(MoveBack, MoveFwd)
                                    viDirection = -viDirection
                                End If
                            End If

                            vb = False

                            'Handle pressure source.
                            If (JctCanSetLegPressure(viLeg, MoveFwd)) Then
                                vb = True

                            Else
                                'If not a pressure source yet, look away from current cv leg to see if there are
                                'any unsolved legs.
                                For l1 = 1 To GlobalMod.JctObj(MoveFwd).NumLegsAtJct
                                    viLeg2 = GlobalMod.JctObj(MoveFwd).LegsAtJct(l1)
                                    If (viLeg <> viLeg2) Then
                                        If (SolverLegObj(viLeg2).LegDoneStatus = -1) Then
                                            vb = True
                                            Exit For
                                        End If
                                    End If
                                Next l1
                            End If

                            ' Pressure is never carried from this leg onto such a junction when
                            ' the junction's PipeIndex(2) is this leg's first or last pipe.
                            If (JctIsPSV(MoveBack)) Or (JctIsFCV(MoveBack)) Or (JctIsFlowPump(MoveBack)) Then
                                If (GlobalMod.JctObj(MoveBack).PipeIndex(2) = SolverLegObj(viLeg).PipeIndex(1)) Then
                                    vb = False
                                ElseIf (GlobalMod.JctObj(MoveBack).PipeIndex(2) = SolverLegObj(viLeg).LastPipeIndex(False)) Then
                                    vb = False
                                End If
                            ElseIf (GlobalMod.JctObj(MoveBack).JctType = 28) Then
                                If (GlobalMod.JctObj(MoveBack).PipeIndex(2) = SolverLegObj(viLeg).PipeIndex(1)) Then
                                    vb = False
                                ElseIf (GlobalMod.JctObj(MoveBack).PipeIndex(2) = SolverLegObj(viLeg).LastPipeIndex(False)) Then
                                    vb = False
                                End If
                            End If


                            'If a cv at low pres side, don't solve pressure.
                            With GlobalMod.JctObj(MoveFwd)
                                ' For each of these junction kinds only the sign in
                                ' LegsAtJctSigned decides. Both slots are checked and either match
                                ' blocks the propagation.
                                If JctIsPRV(MoveFwd) Then
                                    If .LegsAtJctSigned(1) = viLeg Then
                                        vb = False
                                    ElseIf .LegsAtJctSigned(2) = viLeg Then        'Flow in, solve pressure
                                        vb = False
                                    End If

                                ElseIf JctIsPSV(MoveFwd) Then
                                    If .LegsAtJctSigned(1) = -viLeg Then
                                        vb = False
                                    ElseIf .LegsAtJctSigned(2) = -viLeg Then       'Flow out, solve pressure
                                        vb = False
                                    End If

                                ElseIf JctIsControlDischargePressurePump(MoveFwd) Then
                                    If .LegsAtJctSigned(1) = viLeg Then
                                        vb = False
                                    ElseIf .LegsAtJctSigned(2) = viLeg Then      'Flow in, solve pressure
                                        vb = False
                                    End If

                                ElseIf JctIsControlSuctionPressurePump(MoveFwd) Then
                                    If .LegsAtJctSigned(1) = -viLeg Then
                                        vb = False
                                    ElseIf .LegsAtJctSigned(2) = -viLeg Then       'Flow out, solve pressure
                                        vb = False
                                    End If
                                End If
                            End With

                            If (vb) And (.LegType <> CLegObject.legtypeEnum.legtypeClosed) Then
                                ' If MoveBack can set the leg pressure itself, nothing is written,
                                ' but the leg is still marked done below.
                                If JctCanSetLegPressure(viLeg, MoveBack) Then
                                ElseIf .FlowLeg = 0 Then
                                    ' At zero flow only the added dp is carried across. Example:
                                    ' MoveFwd at 50, dPAddLeg 4, viDirection -1 gives MoveBack 46.
                                    GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).OutputPressureStag + (viDirection * .dPAddLeg)
                                ElseIf JctIsPRV(MoveFwd) And (GlobalMod.JctObj(MoveFwd).GetJctState = GlobalMod.jctstatusEnum.jctstatusOpen) Then
                                    'Find prv setting and subtract friction head and add dpfheight
                                    If (GlobalMod.JctObj(MoveFwd).JControlValve.OverrideState = GlobalMod.cvoverrideStateEnum.cvoverrideStateNormal) Then
                                        ' Example: PrSet 60, RLeg 0.002, FlowLeg 100 gives a
                                        ' friction term of 20, so MoveBack is 40 plus dPAddLeg.
                                        GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).JControlValve.PrSet - (.RLeg * (.FlowLeg ^ 2)) + .dPAddLeg
                                    Else
                                        GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).JControlValve.OverrideControlSolver - (.RLeg * (.FlowLeg ^ 2)) + .dPAddLeg
                                    End If
                                ElseIf JctIsControlDischargePressurePump(MoveFwd) Then
                                    If (IsSubmergedPump(MoveFwd) = False) Then
                                        JctPipeIndex = GlobalMod.JctObj(MoveFwd).PipeIndex(2)              'get pipe in
                                    Else
                                        JctPipeIndex = GlobalMod.JctObj(MoveFwd).PipeIndex(1)              'get pipe out
                                    End If
                                    GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).JPump.PumpControlPressure(DynPressureInPipe_Fathom(GlobalMod.PipeObj(JctPipeIndex).OutputFlowPipe, JctPipeIndex)) - (.RLeg * (.FlowLeg ^ 2)) + .dPAddLeg
                                ElseIf JctIsControlSuctionPressurePump(MoveBack) Then
                                    JctPipeIndex = GlobalMod.JctObj(MoveBack).PipeIndex(1)
                                    GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveBack).JPump.PumpControlPressure(DynPressureInPipe_Fathom(GlobalMod.PipeObj(JctPipeIndex).OutputFlowPipe, JctPipeIndex))
                                Else
                                    'Put the sign change for flow direction in the dp
                                    If ((.FlowLeg > 0) And (MoveBack = .FirstJctIndex)) Or ((.FlowLeg < 0) And (MoveBack = .LastJctIndex)) Then
                                        GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).OutputPressureStag + (viDirection * .LegDP_Hydro) + (.RLeg * (.FlowLeg ^ 2)) - .PumpDPArray - (.JetPumpDPArray) - .AddedTYPressureInLeg
                                    Else
                                        GlobalMod.JctObj(MoveBack).OutputPressureStag = GlobalMod.JctObj(MoveFwd).OutputPressureStag + (viDirection * .LegDP_Hydro) - (.RLeg * (.FlowLeg ^ 2)) + .PumpDPArray + .JetPumpDPArray + .AddedTYPressureInLeg
                                    End If
                                End If
                                ' This status change is undone at the end when
                                ' RestoreSolutionStatus is set.
                                GlobalMod.JctObj(MoveBack).SolutionStatus = 0
                                'legstatusDone = -1  - leg done, has solution, don't require check for convergence
                                .LegDoneStatus = -1
                                viLegConvergeStatus = -1
                            End If


                            'Don't change status of unsolved legs or variable legs from unsolved, to variabledone,
                            '  Do change status of unsolved, to solvervariabledone (Doing a variable leg, used with
                            '      melding legs with existing pressures.
                            '  Calculate the output pressure and set status
                            vbDoPipe = False
                            ' Dependent and set legs, and any leg just solved, never try the
                            ' second direction. Other pending legs try both ends within one pass.
                            If .LegDoneStatus <> 0 Then
                                vbDoPipe = True
                            ElseIf .LegType = CLegObject.legtypeEnum.legtypeDependent Then
                                vbDoPipe = True
                            ElseIf .LegType = CLegObject.legtypeEnum.legtypeSet Then
                                vbDoPipe = True
                            End If
                            If vbDoPipe Then Exit For

                        Next viMoveVar

                    End If

                End With
            Next viLeg

        Loop


        ' Only pipes with non-zero flow get a new resistance; pipes with zero flow keep their
        ' previous OutputRPipe. The result is built so that dp = OutputRPipe * Q^2, from
        ' (f*(L+Le)/D + K) divided by rho*A^2.
        If UpdatePipeResistance Then
            For viLeg = vbStartLeg To vbEndLeg
                For viPipeCurrent = 1 To SolverLegObj(viLeg).NumPipes
                    viPipeNumber = SolverLegObj(viLeg).PipeIndex(viPipeCurrent)
                    If GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe <> 0 Then
                        GetPipeUpDownJcts(viPipeNumber, viDownstreamJct, viUpstreamJct)
                        'Get Re for whole pipe

                        GlobalMod.PipeObj(viPipeNumber).OutputRPipe = (f_factor(viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, -1, False, -1, True) * (GlobalMod.PipeObj(viPipeNumber).LengthTotalFeet + GlobalMod.PipeObj(viPipeNumber).PipeTotalEquivLengthFeet) / GlobalMod.PipeObj(viPipeNumber).IDFeet(diaChangeEnum.diaSolverReduced) + GetPipeKFactor(viPipeNumber, -1.2201901E+20F)) * 0.5 * 0.0069444438888889 / (32.17404 * GlobalMod.PipeObj(viPipeNumber).rho * (GlobalMod.PipeObj(viPipeNumber).Area(diaChangeEnum.diaSolverReduced) ^ 2))
                    End If
                Next viPipeCurrent
            Next viLeg
        End If

        For viLeg = vbStartLeg To vbEndLeg
            With SolverLegObj(viLeg)
                ' Closed legs get no pipe walk here; both bounds are 0, so the test below skips
                ' them.
                If .LegType = CLegObject.legtypeEnum.legtypeClosed Then
                    vmFirstPipeInLeg = 0
                    vmLastPipeInLeg = 0
                ' The walk starts at the leg end the flow leaves from: the first junction for zero
                ' or positive FlowLeg, the last for negative. ConvergingJct keeps that start for
                ' the whole leg.
                ElseIf .FlowLeg >= 0 Then        'Flowing forward or cv
                    'Change to work for legs with multiple pipes (Not with cv in loop to vs loop legs)
                    ConvergingJct = .FirstJctIndex
                    vmFirstPipeInLeg = 1
                    vmLastPipeInLeg = .NumPipes
                ElseIf .FlowLeg < 0 Then
                    ConvergingJct = .LastJctIndex
                    vmFirstPipeInLeg = .NumPipes
                    vmLastPipeInLeg = 1
                End If
            End With

            If (vmFirstPipeInLeg > 0) And (vmLastPipeInLeg > 0) Then
                ' CurrentLeg holds a junction index during the walk and moves one junction per
                ' pipe.
                CurrentLeg = ConvergingJct
                If (vmLastPipeInLeg >= vmFirstPipeInLeg) Then
                    MoveForward = 1
                Else
                    MoveForward = -1
                End If

                For viPipeCurrent = vmFirstPipeInLeg To vmLastPipeInLeg Step MoveForward
                    ' a1 marks the last pipe. Its far junction is a leg end whose pressure came
                    ' from the propagation above and is normally kept.
                    If viPipeCurrent = vmLastPipeInLeg Then
                        a1 = True
                    Else
                        a1 = False
                    End If

                    'Get pipe numbers
                    viPipeNumber = SolverLegObj(viLeg).PipeIndex(viPipeCurrent)
                    'Get the endpoint numbers
                    viPipeUpstream = GlobalMod.PipeObj(viPipeNumber).GetOtherJctIndex(CurrentLeg)


                    'Pass these back around the calcs at the end
                    vsPumpDP = 0
                    ' vsPumpDP can only be non-zero for JctType 17. It is applied only in the
                    ' final Else branch below, where it is subtracted from the junction-to-pipe
                    ' dp.
                    If (GlobalMod.JctObj(CurrentLeg).JctType = 17) Then
                        With GlobalMod.JctObj(CurrentLeg).JPump
                            If .IsControlDischargePressurePump And (.IsPumpControlling) Then
                                If Not (.SubmergedPump) Then                                                'Get the pump delivery junc
                                    JctPipeIndex = GlobalMod.JctObj(CurrentLeg).PipeIndex(2)                'in pipe
                                Else
                                    JctPipeIndex = GlobalMod.JctObj(CurrentLeg).PipeIndex(1)
                                    If .SubmergedPumpPressureType = 0 Then
                                        ' This writes ConvergingJct, not CurrentLeg. The two are
                                        ' the same only on the first pipe of the leg. The stored
                                        ' value is the head above the junction elevation,
                                        ' converted to pressure, plus ambient pressure at that
                                        ' elevation.
                                        GlobalMod.JctObj(ConvergingJct).OutputPressureStag = HToP(JctPipeIndex, G, True, False) * (Convert_To_Feet(.SubmergedPumpPressureUnits) * .SubmergedPumpPressure - GlobalMod.JctObj(ConvergingJct).JctElevation(1))
                                        GlobalMod.JctObj(ConvergingJct).OutputPressureStag = GlobalMod.JctObj(ConvergingJct).OutputPressureStag + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalMod.JctObj(ConvergingJct).JctElevation(1), 0)
                                    Else
                                        GlobalMod.JctObj(ConvergingJct).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                                    End If
                                End If

                                vsPumpDP = (.PumpControlPressure(DynPressureInPipe_Fathom(GlobalMod.PipeObj(JctPipeIndex).OutputFlowPipe, JctPipeIndex)) - GlobalMod.JctObj(CurrentLeg).OutputPressureStag) + DP_JctHydro(CurrentLeg)

                            ElseIf (.IsControlSuctionPressurePump) And (.IsPumpControlling) Then
                                SuctionPipeIndex = GlobalMod.JctObj(CurrentLeg).PipeIndex(1)                   'Get the pump suction junc
                                If Not (.SubmergedPump) Then
                                    JctPipeIndex = GlobalMod.JctObj(CurrentLeg).PipeIndex(2)
                                Else
                                    JctPipeIndex = GlobalMod.JctObj(CurrentLeg).PipeIndex(1)                   'in pipe
                                End If

                                vsPumpDP = (GlobalMod.PipeObj(JctPipeIndex).OutputPressureStag(1) - _
                                    .PumpControlPressure(DynPressureInPipe_Fathom(GlobalMod.PipeObj(SuctionPipeIndex).OutputFlowPipe, SuctionPipeIndex)))

                            ElseIf ((GlobalMod.JctObj(CurrentLeg).JctType = 17) And (Not (JctIsFlowPump(CurrentLeg)))) Then

                                vsPumpDP = PumpDP(CurrentLeg, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, False, False, -1, False, False, -1)

                            ElseIf JctIsFlowPump(CurrentLeg) Then
                                With SolverLegObj(viLeg)
                                    If .FlowLeg >= 0 Then
                                        ' For a flow pump, the pump dp is whatever closes the
                                        ' balance between the leg's two end junctions after added
                                        ' dp, friction and hydro. It is negated before use.
                                        vsPumpDP = GlobalMod.JctObj(ConvergingJct).OutputPressureStag - GlobalMod.JctObj(.LastJctIndex).OutputPressureStag + .dPAddLeg - (.RLeg * (.FlowLeg ^ 2)) - DP_JctHydro(ConvergingJct)
                                    Else
                                        vsPumpDP = GlobalMod.JctObj(ConvergingJct).OutputPressureStag - GlobalMod.JctObj(.FirstJctIndex).OutputPressureStag + .dPAddLeg - (.RLeg * (.FlowLeg ^ 2)) - DP_JctHydro(ConvergingJct)
                                    End If
                                    vsPumpDP = -vsPumpDP
                                End With
                            End If
                        End With
                    Else
                        vsPumpDP = 0
                    End If


                    'First Endpoint occurs at which end of pipe
                    TopEndPointNumber = FindPipeEndpoint(viPipeNumber, CurrentLeg)
                    BotEndPointNumber = FindPipeEndpoint(viPipeNumber, viPipeUpstream)
                    'Jct End Point
                    TopJct = FindJctEndPoint(CurrentLeg, viPipeNumber)
                    BotJct = FindJctEndPoint(viPipeUpstream, viPipeNumber)

                    vi1PE = GlobalMod.PipeObj(viPipeNumber).Number         'The pe number at Jct 1
                    ' Both elevations are looked up by the pipe's Number. Their difference is the
                    ' elevation change along the pipe, while vsJct1Elev and vsJct2Elev give the
                    ' offset from each junction to its pipe end.
                    vsElevTop = GlobalMod.JctObj(CurrentLeg).PipeElevationFeet(vi1PE)       'Elev taken at Jct 1
                    vsElevBot = GlobalMod.JctObj(viPipeUpstream).PipeElevationFeet(vi1PE)   'Elev taken at Jct 1
                    vsJct1Elev = GlobalMod.JctObj(CurrentLeg).JctElevation(TopJct)
                    vsJct2Elev = GlobalMod.JctObj(viPipeUpstream).JctElevation(BotJct)

                    With GlobalMod.PipeObj(viPipeNumber)
                        vi1PE = .Number
                        vsDP = 0                'Friction dp
                        vsDP_Jct = 0            'Junction dp
                    End With

                    ' Each branch sets vsDP, the dp from junction to pipe end, and vsDP_Jct, its
                    ' hydro part. Any branch that leaves one unset keeps the 0 set just above.
                    If JctIsFCV(CurrentLeg) Then

                        With SolverLegObj(viLeg)
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(.LastJctIndex).OutputPressureStag + .dPAddLeg - (.RLeg * (.FlowLeg ^ 2))
                        End With
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf JctIsPRV(CurrentLeg) And (SolverLegObj(viLeg).FlowLeg >= 0) Then 'Forward or Cv flow
                        ' At zero flow the dp is taken as the full difference to the leg's last
                        ' junction. With an override function other than high outlet pressure it
                        ' is 0.
                        If (SolverLegObj(viLeg).FlowLeg > 0) Then
                            With GlobalMod.JctObj(CurrentLeg).JControlValve
                                If (.OverrideState = GlobalMod.cvoverrideStateEnum.cvoverrideStateNormal) Then
                                    vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - .PrSet - DP_JctHydro(CurrentLeg)
                                ElseIf (.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure) Then
                                    vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - .OverrideControlSolver - DP_JctHydro(CurrentLeg)
                                Else
                                    vsDP = 0    'Abort
                                End If
                            End With
                        Else
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf JctIsPSV(CurrentLeg) And (SolverLegObj(viLeg).FlowLeg >= 0) Then       'Forward or cv flow.
                        If (SolverLegObj(viLeg).FlowLeg > 0) Then
                            'If flowing forward, dp across the cv is the hyd dp (or dp setting of dsv)
                            vsDP = DP_PSV(CurrentLeg, viLeg)    'dp across cv or setting of dsv
                        Else
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf JctIsControlSuctionPressurePump(CurrentLeg) And (SolverLegObj(viLeg).FlowLeg >= 0) Then    'Forward or cv flow
                        If (SolverLegObj(viLeg).FlowLeg > 0) Then
                            'If flowing forward, dp across the varible pump is the hyd dp (or dp setting of vsp)
                            vsDP = DP_PumpSuctionControl(CurrentLeg, viLeg)    'dp across cv or setting of dsv
                        Else
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 21) And (SolverLegObj(viLeg).LegType = CLegObject.legtypeEnum.legtypeClosed) Then
                        ' vsDP is only set when the far junction is the downstream junction of
                        ' PipeIndex(2). Otherwise it stays 0.
                        If (viPipeUpstream = GlobalMod.PipeObj(GlobalMod.JctObj(CurrentLeg).PipeIndex(2)).DownstreamJctIndex) Then
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag - PartialLegHydroPress(viLeg, GlobalMod.JctObj(CurrentLeg).PipeIndexSigned(2), SolverLegObj(viLeg).LastPipeIndex(True))
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 10) And (SolverLegObj(viLeg).LegType = CLegObject.legtypeEnum.legtypeClosed) Then        'Dp across cv.
                        If (viPipeUpstream = GlobalMod.PipeObj(GlobalMod.JctObj(CurrentLeg).PipeIndex(2)).DownstreamJctIndex) Then
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag - PartialLegHydroPress(viLeg, GlobalMod.JctObj(CurrentLeg).PipeIndexSigned(2), SolverLegObj(viLeg).LastPipeIndex(True))
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 17) And (GlobalMod.JctObj(CurrentLeg).GetJctState = GlobalMod.jctstatusEnum.jctstatusClosed) Then 'Closed pump
                        If (viPipeUpstream = GlobalMod.PipeObj(GlobalMod.JctObj(CurrentLeg).PipeIndex(2)).DownstreamJctIndex) Then    'For a closed leg,
                            vsDP = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - GlobalMod.JctObj(SolverLegObj(viLeg).LastJctIndex).OutputPressureStag - PartialLegHydroPress(viLeg, GlobalMod.JctObj(CurrentLeg).PipeIndexSigned(2), SolverLegObj(viLeg).LastPipeIndex(True))
                            'Adjust pipe pressures here(Needed for reversal of velocity upstream of pump.  This is the easiest way to handle.
                        End If
                        vsDP_Jct = DP_JctHydro(CurrentLeg)

                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 2) Then
                        vsDP = RJct(CurrentLeg, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, 0, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)
                        viJctType = GlobalMod.JctObj(CurrentLeg).PipeConnectedAt(vi1PE)
                        ' The tank's hydro pressure at the pipe connection is used with its sign
                        ' negated.
                        vsDP_Jct = -GlobalMod.JctObj(CurrentLeg).JTank.HydroPressAtPipe(viJctType)
                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 4) Or (GlobalMod.JctObj(CurrentLeg).JctType = 1) Or (GlobalMod.JctObj(CurrentLeg).JctType = 16) Or (GlobalMod.JctObj(CurrentLeg).JctType = 24) Then
                        vsDP = RJct(CurrentLeg, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, 0, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)
                        ' Example: pipe end at 110 ft and junction at 100 ft gives HToP times 10
                        ' as the hydro dp.
                        vsDP_Jct = HToP(viPipeNumber, G, True, False) * (vsElevTop - vsJct1Elev)
                    ElseIf (GlobalMod.JctObj(CurrentLeg).JctType = 18) Then
                        vsDP = -JetPumpDP(CurrentLeg)
                        vsDP_Jct = DP_JctHydro(CurrentLeg)
                    Else
                        ' With flow, vsDP_Jct is set only when the near end is endpoint 1;
                        ' otherwise it stays 0. At zero flow the hydro term takes a sign by end,
                        ' which keeps pressures consistent round loops.
                        If SolverLegObj(viLeg).FlowLeg <> 0 Then        'If 0 flow, set dp_jct to friction dp above
                            If (CalcDPDeficit) Then
                                ' When computing a deficit, the junction loss on this branch is
                                ' dropped.
                                vsDP = 0
                            Else
                                '  Cleanup was incomplete on cv change, causing dp_rvs iwth nested legs to not be handled correctly.  Clean up
                                '  like the zero flow case for nested legs.  Solution is to sum the dp and use common code to calculate Q and dp
                                If (ReliefValveType(CurrentLeg) > 0) Then
                                    vsDP_Friction = GetReliefValveDP(CurrentLeg, 0, False)   'gets dp across cv if
                                Else
                                    vsDP_Friction = 0
                                End If

                                vsDP = RJct(CurrentLeg, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, vsDP_Friction, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)
                            End If

                            vsDP = vsDP - vsPumpDP

                            If (TopEndPointNumber = 1) Then
                                vsDP_Jct = DP_JctHydro(CurrentLeg)

                            End If

                        Else                'Set dp_jct at 0 flow. to maintain press round loops
                            vsDP = -vsPumpDP

                            If (TopEndPointNumber = 1) Then
                                vsDP_Jct = DP_JctHydro(CurrentLeg)
                            Else
                                vsDP_Jct = -DP_JctHydro(CurrentLeg)
                            End If
                        End If
                    End If

                    'This element contains the calculation for nodal dp
                    GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(TopEndPointNumber) = GlobalMod.JctObj(CurrentLeg).OutputPressureStag - vsDP - vsDP_Jct


                    ' The far end of the last pipe is only computed when a deficit is wanted.
                    ' Otherwise it is set from the leg-end junction further down. Example: near
                    ' end 80, HToP 0.4 per ft times a 20 ft rise = 8, friction 12 gives 60.
                    If (Not (a1)) Or (CalcDPDeficit) Then
                        If GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe <> 0 Then
                            GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) = GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(TopEndPointNumber) - HToP(viPipeNumber, G, True, False) * (vsElevBot - vsElevTop) - (GlobalMod.PipeObj(viPipeNumber).OutputRPipe * GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)
                        Else
                            GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) = GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(TopEndPointNumber) - HToP(viPipeNumber, G, True, False) * (vsElevBot - vsElevTop)
                        End If
                    End If


                    '***** Find the pressure at the other end of the pipe
                    'Add the elevation dp first, then the downstream object pressure
                    'This element should replace last branch structure in each solver run
                    'Get the pressure segments for the other end of the pipe
                    'This junction element repeates the junction change element

                    '   These values are used for cv pipes where the jct pressure differs from the
                    '   Expected pipe pressure because of the cv type (BPV, dsv, PRV).
                    vsDP_Pipe = 0
                    vsDP_Hydro = 0
                    Select Case GlobalMod.JctObj(viPipeUpstream).JctType
                        Case 2
                            vsDP_Pipe = RJct(viPipeUpstream, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, 0, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)

                            viJctType = GlobalMod.JctObj(viPipeUpstream).PipeConnectedAt(vi1PE)
                            vsDP_Hydro = GlobalMod.JctObj(viPipeUpstream).JTank.HydroPressAtPipe(viJctType)

                        Case 1, 4, 16, 24
                            vsDP_Pipe = RJct(viPipeUpstream, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, 0, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)
                            vsDP_Hydro = HToP(viPipeNumber, G, True, False) * (vsJct2Elev - vsElevBot)
                        Case Else
                            'Change other runs to handle like this - JctObj(1).Pressure=JctObj(2).Pressure - dp (and RLeg)
                            If JctIsInternalReliefValveCvVariableOpen(viPipeUpstream) Then
                                vsDP_Friction = 0
                            ElseIf (ReliefValveType(viPipeUpstream) > 0) Then
                                'Get the dp cross the dsv, cv, or 0 for other types
                                vsDP_Friction = GetReliefValveDP(viPipeUpstream, 0, False)     'This is the relief valve setting or the
                            Else
                                vsDP_Friction = 0
                            End If

                            vsDP_Pipe = RJct(viPipeUpstream, viPipeNumber, GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe, vsDP_Friction, -1, 0, False, False) * (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2)

                            If BotEndPointNumber = 1 Then
                                vsDP_Jct = DP_JctHydro(viPipeUpstream)

                                'Add the pressure change across the pump here
                                If (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe < 0) Then
                                    vsDP_Hydro = -vsDP_Jct
                                End If
                            End If

                    End Select


                    If Not (a1) Then     'Don't change for last pipe in leg
                        ' Interior junctions take their pressure from the walked pipe end. The
                        ' leg-end junction is not overwritten.
                        GlobalMod.JctObj(viPipeUpstream).OutputPressureStag = GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) - vsDP_Pipe - vsDP_Hydro

                        'Passed from solve reversal as a pipe, pipe end point into junction
                    Else        'In the leg change,
                        ' The walked far-end value is kept so that the deficit below compares it
                        ' with the stored junction pressure.
                        If (CalcDPDeficit) Then
                            'If going backwards, don't set the junction pressures or they'll be not equal to the starting pressure
                        Else
                            If (GlobalMod.JctObj(viPipeUpstream).JctType = 9) And (SolverLegObj(viLeg).FlowLeg < 0) Then        'a leg with prv with reversed flow, e vs2 Is the pipe of the other end of the leg
                                If GlobalMod.JctObj(viPipeUpstream).JControlValve.ValveType <= 2 And (GlobalMod.JctObj(viPipeUpstream).JControlValve.AlwaysControl) Then
                                    ' The pipe end is taken from the leg start less the leg
                                    ' friction and added dp, rather than from the junction.
                                    GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) = GlobalMod.JctObj(ConvergingJct).OutputPressureStag - (SolverLegObj(viLeg).RLeg * SolverLegObj(viLeg).FlowLeg ^ 2) - SolverLegObj(viLeg).dPAddLeg
                                Else
                                    'Set pipe pressure at the other end of the leg for
                                    GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) = GlobalMod.JctObj(ConvergingJct).OutputPressureStag - (SolverLegObj(viLeg).RLeg * SolverLegObj(viLeg).FlowLeg ^ 2) - SolverLegObj(viLeg).dPAddLeg
                                End If
                            Else                                                           'continuing the junction downstream.  This can be
                                ' The pipe end is derived from the junction so that the last pipe
                                ' ends on the leg-end pressure.
                                GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) = GlobalMod.JctObj(viPipeUpstream).OutputPressureStag + vsDP_Pipe + vsDP_Hydro
                            End If

                            If (UpdatePipeResistance) Then        'Get new pipe total rpipe here by calculating the dp_pipe for the total pipe
                                If (SolverLegObj(viLeg).FlowLeg <> 0) Then
                                    ' Resistance is back-calculated from the end pressures,
                                    ' replacing the value set earlier for this pipe. Example: ends
                                    ' 80 and 60, no elevation change, flow 100 gives 20/10000 =
                                    ' 0.002.
                                    GlobalMod.PipeObj(viPipeNumber).OutputRPipe = Math.Abs(((GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(TopEndPointNumber) - GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber)) + (HToP(viPipeNumber, G, True, False) * (vsElevTop - vsElevBot))) / (GlobalMod.PipeObj(viPipeNumber).OutputFlowPipe ^ 2))
                                End If
                            End If
                        End If
                    End If

                    'For multiple pipes in a leg loop with a cv exit pump, the next pipe
                    'in will have a different pump dp, because it will be at a new reduced stage
                    'Move the next leg, and continue to move forward in this leg
                    CurrentLeg = viPipeUpstream
                Next viPipeCurrent
            End If
        Next viLeg

        'Update the junction temp
        For viLeg = vbStartLeg To vbEndLeg
            With SolverLegObj(viLeg)
                ' Only JctType 3 junctions whose JFlowKnown.Position is 1 take the temperature at
                ' endpoint 2 of the leg's last pipe.
                If (GlobalMod.JctObj(.LastJctIndex).JctType = 3) AndAlso (GlobalMod.JctObj(.LastJctIndex).JFlowKnown.Position = 1) Then
                    GlobalMod.JctObj(.LastJctIndex).OutputTemperatureStag = GlobalMod.PipeObj(.LastPipeIndex(False)).OutputTemperatureStag(2)
                End If
            End With
        Next

        If (CalcDPDeficit And (TargetLeg > 0)) Then
            ' This relies on viPipeNumber, BotEndPointNumber and CurrentLeg still holding the last
            ' pipe walked for the target leg. Example: walked 52 against a junction at 50 gives 2;
            ' walked 48 gives 0.
            DPDeficit = GlobalMod.PipeObj(viPipeNumber).OutputPressureStag(BotEndPointNumber) - GlobalMod.JctObj(CurrentLeg).OutputPressureStag
            If DPDeficit < 0 Then
                DPDeficit = 0
            End If
        End If

        ' Closed legs were skipped by the walk above and are handled in this call.
        Call UpdateClosedLegPressures()


        ' Statuses set to 0 during propagation are returned to their values from entry.
        If RestoreSolutionStatus Then
            For i = 1 To GlobalMod.MaxJctIndex
                GlobalMod.JctObj(i).SolutionStatus = viSolverStatus(i)
            Next
        End If
    End Sub

    '=======================================================================
    Private Function GetKCorrectForNonnewtonian(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef LossModel As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByVal LocalMdot As Single = -1.2201901E+20F, Optional ByVal ForceNewtonian As Boolean = False) As Single

        Dim f As Single

        f = 1

        GetKCorrectForNonnewtonian = f

    End Function

#End Region

End Module
