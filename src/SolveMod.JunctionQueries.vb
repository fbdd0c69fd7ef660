' Answers questions about junctions for a network pressure solver, working from type codes, states
' and control settings in the shared JctObj, PipeObj and SolverLegObj arrays. The predicates for
' pressure valves, flow valves and pumps feed the higher checks, which decide whether a junction
' fixes flow or pressure, ends a solver leg, or sets a connected leg's pressure. InOutJctPress
' reports stagnation or static pressure on either side of a junction, using JctDynPress for the
' dynamic part. JacobianDiag and JacobianOffDiag fill one symmetric matrix for the pressure
' equations numbered through JctNumOfEqn. JacobianDiag must run first because it ReDims the
' matrix, and JacobianOffDiag only adds to it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module SolveMod
	
    ''' <summary>
    ''' Works in two stages: the type cases set P1 (inlet side) and P2 (outlet side) stagnation
    ''' pressures, then Direction picks the result. Direction 1 and 2 give inlet and outlet
    ''' stagnation minus dynamic pressure, 3 and 4 give plain stagnation, and 5 and 6 give the
    ''' larger and smaller of the two. Directions outside 1 to 6 return the default zero.
    ''' </summary>
    Function InOutJctPress(ByRef JctIndex As Integer, ByRef Direction As Integer) As Single
        'Returns pressure at entry or exit of junction
        Dim i As Integer
        Dim iOut As Integer
        Dim TmpP1 As Single
        Dim TmpP2 As Single
        Dim TankPressure As Single
        Dim P1 As Single
        Dim P2 As Single
        Dim Sign1 As Integer
        Dim Sign2 As Integer
        Dim Sign3 As Integer
        Dim MaxPress As Single
        Dim MinPress As Single
        Dim TmpErrorTrap As Boolean
        Dim UseDynPress As Boolean
        Dim LegInFlow As Integer
        Dim LegOutFlow As Integer
        Dim LegWFlow As Double
        Dim UsingSpecPump As Boolean

        ' Sign1 and Sign2 scale the dynamic pressure that is subtracted for Direction 1 and 2.
        ' Cases that treat a side as an exit at a fixed pressure set that sign to 0, so the side
        ' is reported with no dynamic part.
        Sign1 = 1
        Sign2 = 1
        UseDynPress = False
        UsingSpecPump = False
        With JctObj(JctIndex)
            LegInFlow = .PipeIndex(1)
            LegOutFlow = .PipeIndex(2)
            Select Case .JctType
                Case 1
                    ' For a two-pipe junction with FlowJct 0, the pressures come from the pipe
                    ' ends touching the junction. When the junction is at end 2 of the first
                    ' listed pipe, that pipe feeds the inlet side; otherwise the two pipes swap
                    ' roles.
                    If .NumberOfPipes = 2 And .FlowJct = 0 Then
                        i = FindPipeEndpoint(LegInFlow, JctIndex)
                        iOut = FindPipeEndpoint(LegOutFlow, JctIndex)
                        If i = 2 Then
                            P1 = PipeObj(LegInFlow).OutputPressureStag(i)
                            P2 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                        Else
                            P2 = PipeObj(LegInFlow).OutputPressureStag(i)
                            P1 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                        End If
                    Else
                        ' With more pipes or a flow junction, one junction pressure serves both
                        ' sides.
                        P1 = .OutputPressureStag
                        P2 = P1
                    End If
                Case 10
                    i = FindPipeEndpoint(LegInFlow, JctIndex)
                    iOut = FindPipeEndpoint(LegOutFlow, JctIndex)
                    P1 = PipeObj(LegInFlow).OutputPressureStag(i)
                    P2 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                Case 2
                    P1 = .OutputPressureStag
                    ' P2 is taken from the tank's hydrostatic pressure at pipe 1 plus its surface
                    ' pressure only when that single value is meaningful, which needs one pipe or
                    ' all pipes at the same depth. Otherwise P2 is the special output value that
                    ' GetSpecialOutputFlags(3) supplies.
                    If .NumberOfPipes = 1 Or .JTank.AllPipesSameDepth Then
                        LegInFlow = .PipeIndex(1)
                        P2 = .JTank.HydroPressAtPipe(1) + .JTank.SurfacePressureSolver
                    Else
                        P2 = GetSpecialOutputFlags(3, False)
                    End If
                Case 4
                    ' With one pipe, DP_Jct is added on the inlet side or subtracted on the outlet
                    ' side, depending on the sign of the pipe slot. Example: stagnation 100 and
                    ' DP_Jct 5 give P1=105, P2=100 for a positive slot, and P1=100, P2=95 for a
                    ' negative one.
                    If .NumberOfPipes = 1 Then
                        If .PipeIndexSigned(1) > 0 Then
                            P1 = .OutputPressureStag + DP_Jct(JctIndex)
                            P2 = .OutputPressureStag
                        Else
                            P1 = .OutputPressureStag
                            P2 = .OutputPressureStag - DP_Jct(JctIndex)
                        End If
                    Else
                        ' With several pipes, no single inlet or outlet leg exists, so both flags
                        ' route Direction 1 and 2 to the special output value instead of a
                        ' computed static pressure.
                        P1 = .OutputPressureStag
                        P2 = P1
                        UseDynPress = True
                        UsingSpecPump = True
                    End If
                Case 16
                    If .NumberOfPipes = 1 Then
                        If .PipeIndexSigned(1) < 0 Then
                            ' The DP_Jct term takes the sign of slot sign times pipe flow, so
                            ' reversed flow flips it. Example: slot -3 with flow +2 gives Sign(-6)
                            ' = -1, so P2 = stagnation - DP_Jct.
                            P2 = .OutputPressureStag + (DP_Jct(JctIndex) * Math.Sign(.PipeIndexSigned(1) * PipeObj(LegInFlow).OutputFlowPipe))
                            P1 = .OutputPressureStag
                            Sign1 = 0
                        Else
                            P1 = .OutputPressureStag + (DP_Jct(JctIndex) * Math.Sign(.PipeIndexSigned(1) * PipeObj(LegInFlow).OutputFlowPipe))
                            P2 = .OutputPressureStag
                            Sign2 = 0
                        End If
                    Else
                        ' A multi-pipe spray uses the exit pressure as its outlet with no dynamic
                        ' part, and UseDynPress sends Direction 1 to the special output value.
                        P1 = .OutputPressureStag
                        P2 = P_Exit(JctIndex)
                        Sign2 = 0
                        UseDynPress = True
                    End If
                Case 7, 27
                    P1 = .OutputPressureStag
                    P2 = P1
                Case 8
                    ' An exit-type valve discharges at the junction pressure, so the outlet
                    ' carries no dynamic part and the inlet sits DP_Jct higher. Inline valves read
                    ' the two adjoining pipe ends instead.
                    If .JValve.ExitType = -1 Then
                        P1 = .OutputPressureStag + DP_Jct(JctIndex)
                        P2 = .OutputPressureStag
                        Sign2 = 0
                    Else
                        i = FindPipeEndpoint(LegInFlow, JctIndex)
                        iOut = FindPipeEndpoint(LegOutFlow, JctIndex)
                        P1 = PipeObj(LegInFlow).OutputPressureStag(i)
                        P2 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                    End If
                Case 12
                    ' Same split as valves: an exit-type orifice offsets the inlet by DP_Jct, and
                    ' an inline orifice reads pipe-end pressures.
                    If .JOrifice.ExitType = -1 Then
                        P1 = .OutputPressureStag + DP_Jct(JctIndex)
                        P2 = .OutputPressureStag
                        Sign2 = 0
                    Else
                        i = FindPipeEndpoint(LegInFlow, JctIndex)
                        iOut = FindPipeEndpoint(LegOutFlow, JctIndex)
                        P1 = PipeObj(LegInFlow).OutputPressureStag(i)
                        P2 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                    End If
                Case 3
                    ' Same single-pipe sign rule as type 4, applied whatever the pipe count.
                    If .PipeIndexSigned(1) > 0 Then
                        P1 = .OutputPressureStag + DP_Jct(JctIndex)
                        P2 = .OutputPressureStag
                    Else
                        P1 = .OutputPressureStag
                        P2 = .OutputPressureStag - DP_Jct(JctIndex)
                    End If
                ' P1 and P2 keep their zero defaults here, and JctDynPress returns 0 for this
                ' type. Every Direction therefore yields zero unless a status branch returns the
                ' special output value.
                Case 28
                    'All is handled by DP_Jct routine
                    'must set to nonexit in Pipecalc routine
                Case Else
                    ' Dead ends use the junction pressure on both sides. Any other type reads the
                    ' two adjoining pipe ends, which needs at least two pipes in PipeIndex.
                    If IsDeadEndType(JctIndex) Then
                        P1 = .OutputPressureStag
                        P2 = .OutputPressureStag
                    Else
                        i = FindPipeEndpoint(LegInFlow, JctIndex)
                        iOut = FindPipeEndpoint(LegOutFlow, JctIndex)
                        P1 = PipeObj(LegInFlow).OutputPressureStag(i)
                        P2 = PipeObj(LegOutFlow).OutputPressureStag(iOut)
                    End If
            End Select
            ' This runs after the type cases, so a fixed-flow system curve overrides every type
            ' with the junction pressure.
            If .SystemCurveIsFixedFlow Then
                'Pressure in system curve
                'fixed flow
                P1 = .OutputPressureStag
                P2 = .OutputPressureStag
            End If

            ' SolutionStatus 8 blocks both sides. Status 10 blocks only inlet requests and status
            ' 9 only outlet requests, while the max/min requests fall back to P2 for 10 and P1 for
            ' 9.
            Select Case Direction
                Case 1, 3
                    If .SolutionStatus = 8 _
                            Or .SolutionStatus = 10 Then
                        InOutJctPress = GetSpecialOutputFlags(4, False)
                    ElseIf Direction = 1 Then
                        ' Example: P1=200 and dynamic pressure 12 give 188. With Sign1=0 the
                        ' result stays 200.
                        InOutJctPress = P1 - JctDynPress(JctIndex, 1, P1) * Sign1
                        If UseDynPress Then
                            InOutJctPress = GetSpecialOutputFlags(3, False)
                        End If
                    ElseIf Direction = 3 Then
                        InOutJctPress = P1
                    End If
                Case 2, 4
                    If .SolutionStatus = 8 _
                            Or .SolutionStatus = 9 Then
                        InOutJctPress = GetSpecialOutputFlags(4, False)
                    ElseIf Direction = 2 Then
                        'Use dynamic pressure in the outflow leg
                        InOutJctPress = P2 - JctDynPress(JctIndex, 2, P2) * Sign2
                        If UsingSpecPump Then
                            InOutJctPress = GetSpecialOutputFlags(3, False)
                        End If
                    ElseIf Direction = 4 Then
                        InOutJctPress = P2
                    End If
                Case 5, 6
                    If .SolutionStatus = 8 Then
                        InOutJctPress = GetSpecialOutputFlags(4, False)
                    ElseIf .SolutionStatus = 10 Then
                        InOutJctPress = P2
                    ElseIf .SolutionStatus = 9 Then
                        InOutJctPress = P1
                    ElseIf Direction = 5 Then
                        InOutJctPress = Maximum(P1, P2)
                    Else
                        InOutJctPress = Minimum(P1, P2)
                    End If
            End Select
        End With
    End Function
    Private Function InOutJctTemp(ByRef JctIndex As Integer, ByRef Direction As String, Optional ByRef StaticProps As Boolean = False) As Single
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True only for a type 8 valve or type 12 orifice whose ExitType is -1, or a type 17
    ''' pump whose SubmergedPump is -1. Every other type returns False.
    ''' </summary>
    Private Function Is_Exit_Type(ByRef JctIndex As Integer) As Boolean

        Dim ErrorTrap As Boolean
        ' When the module's ErrorTrap is set, a runtime error jumps to the label and returns the
        ' value already assigned, which is False unless a match was found first.
        If SolveMod.ErrorTrap Then On Error GoTo error_Renamed
        Dim LegA As Integer

        Is_Exit_Type = False

        With JctObj(JctIndex)
            Select Case .JctType
                Case 8
                    If .JValve.ExitType = -1 Then Is_Exit_Type = True
                Case 12
                    If .JOrifice.ExitType = -1 Then Is_Exit_Type = True
                Case 17
                    If .JPump.SubmergedPump = -1 Then Is_Exit_Type = True
                Case Else
                Exit Function
            End Select
        End With

        Exit Function
error_Renamed:
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True when the junction fixes the flow through it: types 3 and 11, flow-controlling
    ''' pumps, fixed-flow system curves, dead ends, flow control valves, and a closed type 16 spray
    ''' with one open leg. The first match returns, so the order of checks does not change the
    ''' result.
    ''' </summary>
    Private Function IsKnownFlow(ByRef JctIndex As Integer) As Boolean
        IsKnownFlow = False
        If JctObj(JctIndex).JctType = 3 Or JctObj(JctIndex).JctType = 11 Or JctIsFlowPump(JctIndex) Then
            IsKnownFlow = True
            Exit Function
        End If
        If JctObj(JctIndex).SystemCurveIsFixedFlow Then
            IsKnownFlow = True
            Exit Function
        End If
        If IsDeadEndType(JctIndex) Then
            IsKnownFlow = True
            Exit Function
        End If
        If JctIsFCV(JctIndex) Then
            IsKnownFlow = True
            Exit Function
        End If
        With JctObj(JctIndex)
            If .JctType = 16 Then
                If Not SprayJctIsOpen(JctIndex) And .NumOpenLegsAtJct = 1 Then
                    IsKnownFlow = True
                    Exit Function
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' The order matters. A fixed-flow system curve returns False before any type test. A nonzero
    ''' ModelStatus returns False before the spray, PRV, PSV and pump-control checks are reached, so
    ''' a PRV with ModelStatus 1 is not known pressure. A non-reference tank falls out of its branch
    ''' and keeps the default False.
    ''' </summary>
    Private Function IsKnownPressure(ByRef JctIndex As Integer) As Boolean
        With JctObj(JctIndex)
            If .SystemCurveIsFixedFlow Then
                IsKnownPressure = False
                Exit Function
            End If
            If .JctType = 2 Then
                If .JTank.IsReferencePressure Then
                    IsKnownPressure = True
                    Exit Function
                End If
            ElseIf .JctType = 4 Then
                IsKnownPressure = True
                Exit Function
            ElseIf .JctType = 28 Then
                IsKnownPressure = True
                Exit Function
            ElseIf (.JctType = 24 Or .JctType = 22 Or .JctType = 3) And .IsReferencePressure Then
                IsKnownPressure = True
                Exit Function
            ElseIf (.GetJctState = jctstatusEnum.jctstatusOpen And _
                (.JctType = 8 And Is_Exit_Type(JctIndex) Or _
                .JctType = 12 And Is_Exit_Type(JctIndex) Or _
                .JctType = 21 And ReliefValveType(JctIndex) = 2 Or _
                 (.JctType = 21 And ReliefValveType(JctIndex) = 3 And .NumOpenLegsAtJct = 1))) Then
                IsKnownPressure = True
                Exit Function
            ElseIf .ModelStatus <> 0 Then
                'Assume flow condition
                IsKnownPressure = False
                Exit Function
            ElseIf .JctType = 16 And .NumOpenLegsAtJct = 1 Then
                IsKnownPressure = True
                Exit Function
            ElseIf JctIsPRV(JctIndex) Then
                IsKnownPressure = True
                Exit Function
            ElseIf JctIsPSV(JctIndex) Then
                IsKnownPressure = True
                Exit Function
            ElseIf PumpCtrlState(JctIndex) >= 5 Then
                IsKnownPressure = True
                Exit Function
            Else
                IsKnownPressure = False
            End If
        End With
    End Function
    Private Function IsKnownTemperature(ByRef JctIndex As Integer) As Boolean

    End Function
    ''' <summary>
    ''' Compares the signed pipe slots 1 and 2 with Pipe exactly as passed. A pipe stored in a
    ''' negative slot matches only if Pipe is passed negative, and slots beyond 2 are never checked.
    ''' </summary>
    Private Function IsPipeInFlow(ByRef jct As Integer, ByRef Pipe As Integer) As Boolean

        If JctObj(jct).PipeIndexSigned(1) = Pipe Or JctObj(jct).PipeIndexSigned(2) = Pipe Then
            IsPipeInFlow = True
        Else
            IsPipeInFlow = False
        End If
    End Function
    ''' <summary>
    ''' For each equation row, sums over the junction's variable legs the term
    ''' -0.5/Sqrt(Abs(DP)*RLeg). This is minus the derivative of Sqrt(Abs(DP)/RLeg) with respect to
    ''' DP. Example: DP=4 and RLeg=1 subtract 0.25 from DF(N,N).
    ''' </summary>
    Private Sub JacobianDiag(ByRef DF As Double(,))
        Dim jct As Integer
        Dim N As Integer
        Dim JN As Integer
        Dim I As Integer
        Dim DP As Double
        Dim DPExit As Double
        Dim LegIn As Integer
        Dim Sign1 As Integer

        ' ReDim clears and resizes DF, so this must run before JacobianOffDiag adds its entries.
        ' Index 0 in each dimension stays unused because equations are numbered from 1.
        ReDim DF(NEQNS, NEQNS)

        For N = 1 To NEQNS
            jct = JctNumOfEqn(N)
            With JctObj(jct)
                For JN = 1 To .NumLegsAtJct
                    LegIn = .LegsAtJct(JN)
                    With SolverLegObj(LegIn)
                        If .LegType = CLegObject.legtypeEnum.legtypeVariable Then
                            ' A positive slot sign takes the leg's first junction as the far end
                            ' and adds dPAddLeg; a negative sign takes the last junction and
                            ' subtracts it. DP is the far-end pressure minus this junction's
                            ' pressure, adjusted by the leg's added pressure.
                            If JctObj(jct).LegsAtJctSigned(JN) > 0 Then
                                I = .FirstJctIndex
                                DP = JctObj(I).OutputPressureStag - JctObj(jct).OutputPressureStag + (.dPAddLeg)
                            Else
                                I = .LastJctIndex
                                DP = JctObj(I).OutputPressureStag - JctObj(jct).OutputPressureStag - (.dPAddLeg)
                            End If
                            If .LegType = CLegObject.legtypeEnum.legtypeClosed Then
                                DP = 0.0#
                            End If
                            ' Zero DP or zero resistance adds nothing, which avoids dividing by
                            ' zero in the square root term.
                            If Math.Abs(DP) > 0 And Math.Abs(.RLeg) > 0 Then
                                DF(N, N) = DF(N, N) - 0.5 / Math.Sqrt(Math.Abs(DP) * .RLeg)
                            End If
                        End If
                    End With
                Next JN

                ' An open spray adds the same kind of term for its discharge, using exit pressure
                ' minus junction pressure and the spray resistance RSpray.
                If .JctType = 16 Then
                    DPExit = P_Exit(jct) - .OutputPressureStag
                    If Math.Abs(DPExit) > 0 Then
                        If SprayJctIsOpen(jct) And Not (JctObj(jct).JSpray.RSpray = 0) Then
                            DF(N, N) = DF(N, N) - 0.5 / Math.Sqrt(Math.Abs(DPExit * JctObj(jct).JSpray.RSpray))
                        End If
                    End If
                End If
                ' A row that gathered no terms gets 1 on the diagonal, so it is not left all zero.
                If DF(N, N) = 0 Then DF(N, N) = 1


            End With
        Next N
    End Sub
    ''' <summary>
    ''' Fills the symmetric off-diagonal terms +0.5/Sqrt(Abs(DP)*RLeg) between junctions joined by a
    ''' variable leg. Only neighbours with a higher equation number are handled, so each leg is
    ''' entered once and then mirrored. A neighbour with equation number 0 is skipped. The last row
    ''' is left out because, with numbers up to NEQNS, it has no higher partner.
    ''' </summary>
    Private Sub JacobianOffDiag(ByRef DF As Double(,))
        Dim jct As Integer

        Dim JN As Integer
        Dim N As Integer
        Dim Sign1 As Integer
        Dim LegIn As Integer
        Dim J As Integer
        Dim JEqn As Integer
        Dim DP As Double
        For N = 1 To NEQNS - 1
            jct = JctNumOfEqn(N)
            With JctObj(jct)
                For JN = 1 To .NumLegsAtJct
                    LegIn = .LegsAtJct(JN)
                    With SolverLegObj(LegIn)
                        If .LegType = CLegObject.legtypeEnum.legtypeVariable Then
                            If JctObj(jct).LegsAtJctSigned(JN) > 0 Then
                                J = .FirstJctIndex
                            Else
                                J = .LastJctIndex
                            End If

                            JEqn = JctObj(J).JctEqnNumber
                            If JEqn > N Then
                                If JctObj(jct).LegsAtJctSigned(JN) > 0 Then
                                    ' DP here is own pressure minus far pressure, the negative of
                                    ' the diagonal routine's DP. Only its magnitude is used, so
                                    ' both routines get the same square root term for a leg.
                                    DP = JctObj(jct).OutputPressureStag - JctObj(J).OutputPressureStag - (.dPAddLeg)
                                Else
                                    DP = JctObj(jct).OutputPressureStag - JctObj(J).OutputPressureStag + (.dPAddLeg)
                                End If
                                If Math.Abs(DP) > 0 And Math.Abs(.RLeg) > 0 Then
                                    DF(N, JEqn) = DF(N, JEqn) + 0.5 / Math.Sqrt(Math.Abs(DP) * .RLeg)
                                    ' Parallel legs between the same two junctions add up in the
                                    ' upper entry, and the full total is then copied to the mirror
                                    ' entry.
                                    DF(JEqn, N) = DF(N, JEqn)
                                End If
                            End If
                        Else
                            DP = 0.0#
                        End If
                    End With
                Next JN                'For each leg connected at Jct
            End With
        Next N                                'For each pressure equation

    End Sub
    ''' <summary>
    ''' Returns -1 for fixed-flow curves, for reference or non-two-pipe tanks, and for types 3, 4,
    ''' 11, 18, 19, 26 and 28. It also returns -1 for exit valves and orifices, flow or pressure
    ''' controlled and submerged pumps, PRV, PSV and FCV junctions, and junctions with too many
    ''' pipes. All others return 0.
    ''' </summary>
    Private Function JctAtLegEndPoint(ByRef jct As Integer, ByRef IncludeClosed As Boolean) As Integer
        Dim BranchFound As Boolean
        Dim I As Integer
        Dim TmpPipe As Integer
        Dim TmpNumOpen As Integer
        JctAtLegEndPoint = 0
        With JctObj(jct)
            If .SystemCurveIsFixedFlow Then
                JctAtLegEndPoint = -1
                Exit Function
            End If
            Select Case .JctType
                Case 2
                    ' Only a non-reference tank with exactly two pipes returns 0.
                    If (.NumberOfPipes = 2) And (Not .JTank.IsReferencePressure) Then
                        JctAtLegEndPoint = 0
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case 3, 4, 11, _
                    18, 19, 26
                    JctAtLegEndPoint = -1
                Case 16
                    ' A spray returns 0 only when it has at most two pipes and a nonzero
                    ' SpecialConditionSolver.
                    If (.NumberOfPipes > 2) Then
                        JctAtLegEndPoint = -1
                    ElseIf .SpecialConditionSolver = 0 Then
                        JctAtLegEndPoint = -1
                    End If
                Case 7, 27
                    ' Without IncludeClosed, only pipes with an empty PipeClosedBy count, so a
                    ' three-pipe junction with one closed pipe has 2 open pipes and returns 0.
                    ' With IncludeClosed these types always return -1.
                    If Not IncludeClosed Then
                        TmpNumOpen = 0
                        For I = 1 To .NumberOfPipes
                            TmpPipe = JUNCTION.GetNthPipeIndex(jct, I, False)
                            If TmpPipe > 0 Then
                                If PipeObj(TmpPipe).PipeClosedBy = "" Then
                                    TmpNumOpen = TmpNumOpen + 1
                                End If
                            End If
                        Next I
                        If TmpNumOpen > 2 Then
                            JctAtLegEndPoint = -1
                        End If
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case 1
                    ' Boundary flow always gives -1. Otherwise the open-pipe count is used when
                    ' closed pipes are excluded, or the total pipe count when they are included;
                    ' more than two means -1.
                    If .JBranch.IsThereBoundaryFlow Then
                        JctAtLegEndPoint = -1
                    ElseIf Not IncludeClosed Then
                        TmpNumOpen = 0
                        For I = 1 To .NumberOfPipes
                            TmpPipe = .PipeIndex(I)
                            If TmpPipe > 0 Then
                                If PipeObj(TmpPipe).PipeClosedBy = "" Then
                                    TmpNumOpen = TmpNumOpen + 1
                                End If
                            End If
                        Next I
                        If TmpNumOpen > 2 Then
                            JctAtLegEndPoint = -1
                        End If
                    ElseIf (.NumberOfPipes > 2) Then
                        JctAtLegEndPoint = -1
                    End If
                Case 8, 12
                    If Is_Exit_Type(jct) Then
                        JctAtLegEndPoint = -1
                    End If
                Case 28
                    JctAtLegEndPoint = -1
                Case 17
                    ' Pumps that fix flow, are submerged, or control discharge or suction pressure
                    ' return -1. Other pumps return 0.
                    If JctIsFlowPump(jct) Or IsSubmergedPump(jct) Or JctIsControlDischargePressurePump(jct) Or _
                    JctIsControlSuctionPressurePump(jct) Then
                        JctAtLegEndPoint = -1
                    End If
                Case Else
                    ' These predicates are True only for type 9 junctions, so other types reaching
                    ' this branch return 0.
                    If JctIsPRV(jct) Then
                        JctAtLegEndPoint = -1
                    ElseIf JctIsPSV(jct) Then
                        JctAtLegEndPoint = -1
                    ElseIf JctIsFCV(jct) Then
                        JctAtLegEndPoint = -1
                    End If
            End Select
        End With
    End Function
    ''' <summary>
    ''' LegIndex is consulted only for types 9 and 17, and a LegIndex of 0 or less skips their
    ''' leg-specific checks. A PRV can set the leg holding its second pipe and a PSV the leg holding
    ''' its first pipe, and neither can set a closed leg.
    ''' </summary>
    Function JctCanSetLegPressure(ByRef LegIndex As Integer, ByRef JctIndex As Integer) As Boolean
        ' Checks to see if jct can set the pressure on
        'a connected leg
        JctCanSetLegPressure = False
        With JctObj(JctIndex)
            If .SystemCurveIsFixedFlow Then
                JctCanSetLegPressure = False
                Exit Function
            End If
            Select Case .JctType
                Case 2
                    If (.JTank.IsReferencePressure) Then
                        JctCanSetLegPressure = True
                    End If
                Case 4
                    JctCanSetLegPressure = True
                Case 16
                    If SprayJctIsOpen(JctIndex) And .ModelStatus = 0 Then
                        JctCanSetLegPressure = True
                    End If
                Case 8, 12
                    If Is_Exit_Type(JctIndex) And .GetJctState = jctstatusEnum.jctstatusOpen Then
                        JctCanSetLegPressure = True
                    End If
                Case 21
                    If Is_Exit_Type(JctIndex) And .GetJctState = jctstatusEnum.jctstatusOpen Then
                        JctCanSetLegPressure = True
                    End If
                Case 9
                    If LegIndex > 0 Then
                        If JctIsPRV(JctIndex) And .GetJctState = jctstatusEnum.jctstatusOpen Then
                            If LegIndex = PipeObj(.PipeIndex(2)).PipeInWhichLeg And .ModelStatus = 0 And _
                                Not (SolverLegObj(LegIndex).LegType = CLegObject.legtypeEnum.legtypeClosed) Then
                                JctCanSetLegPressure = True
                            End If
                        ElseIf JctIsPSV(JctIndex) And .GetJctState = jctstatusEnum.jctstatusOpen Then
                            If LegIndex = PipeObj(.PipeIndex(1)).PipeInWhichLeg And .ModelStatus = 0 And _
                                Not (SolverLegObj(LegIndex).LegType = CLegObject.legtypeEnum.legtypeClosed) Then
                                JctCanSetLegPressure = True
                            End If
                        End If
                    End If
                Case 17
                    ' The first branch tests SpecialConditionSolver and the second tests
                    ' SpecialCondition, which is a different property. A submerged pump whose
                    ' ModelStatus is 0 or 2 can set pressure under the second test.
                    If (.JPump.SubmergedPump And .SpecialConditionSolver = 0) Then
                        If Not JctIsFlowPump(JctIndex) Then
                            JctCanSetLegPressure = True
                        End If
                    ElseIf .JPump.SubmergedPump And .SpecialCondition = 2 And _
                        (.ModelStatus = 0 Or .ModelStatus = 2) Then
                        JctCanSetLegPressure = True
                    Else
                        If LegIndex > 0 Then
                            ' Pressure-controlled pumps qualify only when PumpCtrlState is 5 or
                            ' more. A discharge-controlled pump then sets the leg holding pipe 2,
                            ' and a suction-controlled pump the leg holding pipe 1.
                            If PumpCtrlState(JctIndex) >= 5 Then
                                If JctIsControlDischargePressurePump(JctIndex) Then
                                    If LegIndex = PipeObj(.PipeIndex(2)).PipeInWhichLeg Then
                                        JctCanSetLegPressure = True
                                    End If
                                ElseIf JctIsControlSuctionPressurePump(JctIndex) Then
                                    If LegIndex = PipeObj(.PipeIndex(1)).PipeInWhichLeg Then
                                        JctCanSetLegPressure = True
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        End With
    End Function
    ''' <summary>
    ''' True for type 11, or for a non-reference tank with one pipe. A fixed-flow system curve
    ''' returns False first, whatever the type.
    ''' </summary>
    Private Function IsDeadEndType(ByRef JctIndex As Integer) As Boolean

        IsDeadEndType = False
        With JctObj(JctIndex)
            If .SystemCurveIsFixedFlow Then
                IsDeadEndType = False
                Exit Function
            End If
            Select Case .JctType
                Case 11
                    IsDeadEndType = True
                Case 2
                    If (.NumberOfPipes = 1) And (Not .JTank.IsReferencePressure) Then
                        IsDeadEndType = True
                    End If
            End Select
        End With
    End Function
    ''' <summary>
    ''' Tanks and type 28 return 0. A type 4 junction with more than one pipe, or any other type
    ''' with more than two, returns the average from AvgJctDynPress. One or two pipes use the pipe
    ''' dynamic pressure from DynPressureInPipe_Fathom, picked by EndPoint.
    ''' </summary>
    Function JctDynPress(ByRef JctIndex As Integer, ByRef EndPoint As Integer, Optional ByRef JctPressure As Single = -1) As Single
        'Computes the dynamic pressure assoc. with the leg or legs at a junction
        'Assumes that the pipes have flow already;
        'That is, the flow and C must be < DBADVALUE
        'Direction:
        '1 = InFlow
        '2 = Out flow
        Dim Pvelin As Single
        Dim PVelOut As Single
        Dim PI As Integer
        Dim PO As Integer
        Dim LegIndex As Integer
        If JctObj(JctIndex).JctType = 2 Or JctObj(JctIndex).JctType = 28 Then
            JctDynPress = 0.0#
            Exit Function
        ElseIf JctObj(JctIndex).JctType = 4 Then
            If JctObj(JctIndex).NumberOfPipes > 1 Then
                JctDynPress = AvgJctDynPress(JctIndex)
                Exit Function
            End If

        ElseIf JctObj(JctIndex).NumberOfPipes > 2 Then
            JctDynPress = AvgJctDynPress(JctIndex)
            Exit Function
        End If

        Dim DynHead As Single
        Dim DynHeadOut As Single
        Dim TempPressure As Single
        Dim TempFlow As Double
        DynHead = 0.0#
        DynHeadOut = 0.0#
        TempPressure = 0.0#
        Dim LegSign As Integer
        Dim LegCount As Integer
        ' A single pipe gives the same value for EndPoint 1 and 2. Example: dynamic pressure 12 in
        ' its pipe returns 12 for either end.
        If JctObj(JctIndex).NumberOfPipes = 1 Then
            LegIndex = JctObj(JctIndex).PipeIndex(1)
            TempFlow = PipeObj(LegIndex).OutputFlowPipe
            DynHead = DynPressureInPipe_Fathom(TempFlow, LegIndex)
            DynHeadOut = DynHead
        Else

            ' A positive slot feeds the inflow value and a negative slot the outflow value. If
            ' both pipes share a sign, the later one overwrites that value and the other side
            ' stays 0.
            For LegCount = 1 To JctObj(JctIndex).NumberOfPipes

                LegIndex = JctObj(JctIndex).PipeIndexSigned(LegCount)
                If LegIndex > 0 Then
                    TempFlow = PipeObj(LegIndex).OutputFlowPipe
                    DynHead = DynPressureInPipe_Fathom(TempFlow, LegIndex)
                ElseIf LegIndex < 0 Then
                    LegIndex = Math.Abs(LegIndex)
                    TempFlow = PipeObj(LegIndex).OutputFlowPipe
                    DynHeadOut = DynPressureInPipe_Fathom(TempFlow, LegIndex)
                End If
            Next LegCount
        End If

        If (EndPoint = 1) Then
            JctDynPress = DynHead
        Else
            JctDynPress = DynHeadOut
        End If

    End Function
    ''' <summary>
    ''' Returns True for a type 1 junction only when every leg flows the same way relative to it,
    ''' all in or all out. Direction is +1 for flow into the junction and -1 for flow out. Zero leg
    ''' flow counts as positive FlowLeg. JctIndex 0 and other types return False.
    ''' </summary>
    Private Function JctIsBranchFlow(ByRef JctIndex As Integer) As Boolean
        Dim Direction As Integer
        Dim TmpLegIndex As Integer


        JctIsBranchFlow = False
        If JctIndex = 0 Then
        ElseIf JctObj(JctIndex).JctType <> 1 Then
        Else
            Direction = 0
            TmpLegIndex = JctObj(JctIndex).LegsAtJct(1)
            With SolverLegObj(TmpLegIndex)
                If .FirstJctIndex = JctIndex And .FlowLeg >= 0 Then
                    Direction = -1
                ElseIf .FirstJctIndex = JctIndex And .FlowLeg < 0 Then
                    Direction = 1
                ElseIf .LastJctIndex = JctIndex And .FlowLeg >= 0 Then
                    Direction = 1
                ElseIf .LastJctIndex = JctIndex And .FlowLeg < 0 Then
                    Direction = -1
                End If
            End With
            Dim I As Integer
            ' Any leg flowing opposite to the first leg sets Direction to 0 and ends the scan
            ' early. A first leg that ends at neither side of the junction leaves Direction 0, so
            ' the result is False.
            For I = 2 To JctObj(JctIndex).NumLegsAtJct
                TmpLegIndex = JctObj(JctIndex).LegsAtJct(I)
                With SolverLegObj(TmpLegIndex)
                    If .FirstJctIndex = JctIndex And .FlowLeg >= 0 Then
                        If Direction = 1 Then Direction = 0
                    ElseIf .FirstJctIndex = JctIndex And .FlowLeg < 0 Then
                        If Direction = -1 Then Direction = 0
                    ElseIf .LastJctIndex = JctIndex And .FlowLeg >= 0 Then
                        If Direction = -1 Then Direction = 0
                    ElseIf .LastJctIndex = JctIndex And .FlowLeg < 0 Then
                        If Direction = 1 Then Direction = 0
                    End If
                    If Direction = 0 Then
                        Exit For
                    End If
                End With
            Next I
            If Direction <> 0 Then JctIsBranchFlow = True
        End If
    End Function
    '  Refer to details given in continuity equation solve routine

    Function JctIsFCV(ByRef JctIndex As Integer) As Boolean
        ' Only type 9 junctions whose state is not inadequate qualify. An active override decides
        ' alone, and only the high-flow override counts. Without an active override, ValveType 2
        ' counts.
        JctIsFCV = False
        If JctObj(JctIndex).JctType = 9 And (JctObj(JctIndex).GetJctState() <> jctstatusEnum.jctstatusInadequate) Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                            JctIsFCV = True
                        Case Else
                    End Select
                ElseIf .ValveType = 2 Then
                    JctIsFCV = True
                End If
            End With
        End If
    End Function
    ''' <summary>
    ''' Requires type 17 with SpecialConditionSolver 0, and then a fixed-flow or flow-controlled
    ''' pump.
    ''' </summary>
    Function JctIsFlowPump(ByRef JctIndex As Integer) As Boolean
        ' Determine if at leg end, Is a fixed or unknown flow pump which
        ' controls FLOW
        JctIsFlowPump = False
        If JctObj(JctIndex).JctType = 17 And JctObj(JctIndex).SpecialConditionSolver = 0 Then
            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump Then
                    JctIsFlowPump = True
                ElseIf .IsControlFlowPump Then
                    JctIsFlowPump = True
                End If
            End With
        End If
    End Function
    ''' <summary>
    ''' With CheckPressureOnly True, the flow tests are skipped, so only discharge or suction
    ''' pressure control counts. Unlike JctIsFlowPump, SpecialConditionSolver is not tested.
    ''' </summary>
    Private Function JctIsControlOrFlowPump(ByRef JctIndex As Integer, Optional ByRef CheckPressureOnly As Boolean = False) As Boolean
        ' Determine if at leg end, Is a fixed or unknown flow pump which
        ' controls FLOW or DISCHARGE pressure. 
        JctIsControlOrFlowPump = False
        If JctObj(JctIndex).JctType = 17 Then
            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump And Not CheckPressureOnly Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlFlowPump And Not CheckPressureOnly Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlDischargePressurePump Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlSuctionPressurePump Then
                    JctIsControlOrFlowPump = True
                End If
            End With
        End If
    End Function
    ' Determine if at leg end, is a control valve controlling discharge pressure
    Function JctIsPDCV(ByRef JctIndex As Integer) As Boolean
        JctIsPDCV = False
        ' AndAlso reads JControlValve only for type 9 junctions. Unlike the PRV, PSV and FCV
        ' checks, state and override are not consulted.
        If (JctObj(JctIndex).JctType = 9 AndAlso JctObj(JctIndex).JControlValve.ValveType = 3) Then
            JctIsPDCV = True
        End If
    End Function
    ' Refer to details given in continuity equation solve routine

    Function JctIsPRV(ByRef JctIndex As Integer) As Boolean
        JctIsPRV = False
        ' Like the FCV check, except that an active override counts only for high outlet pressure,
        ' and without an override ValveType 0 counts.
        If JctObj(JctIndex).JctType = 9 And (JctObj(JctIndex).GetJctState() <> jctstatusEnum.jctstatusInadequate) Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                            JctIsPRV = True
                        Case Else
                    End Select
                ElseIf .ValveType = 0 Then
                    JctIsPRV = True
                End If
            End With
        End If
    End Function
    ' Refer to details given in continuity equation solve routine

    Function JctIsPSV(ByRef JctIndex As Integer) As Boolean
        JctIsPSV = False
        ' Like the PRV check, except that an active override counts only for low inlet pressure,
        ' and without an override ValveType 1 counts.
        If JctObj(JctIndex).JctType = 9 And (JctObj(JctIndex).GetJctState() <> jctstatusEnum.jctstatusInadequate) Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                            JctIsPSV = True
                        Case Else
                    End Select
                ElseIf .ValveType = 1 Then
                    JctIsPSV = True
                End If
            End With
        End If
    End Function
    Private Function JetPumpDP(ByRef jct As Integer) As Single

    End Function
End Module
