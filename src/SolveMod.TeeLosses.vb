Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module SolveMod

#Region "TeeAreaChangeLoss and TeeStraightLoss"
    'UPGRADE_NOTE: ByRef argument was changed to ByVal.
     Private Function TeeAreaChangeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, _
     ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single

        ' Returns the loss coefficient for pipe PipeIndex at junction JctIndex under flow Pattern
        ' 1 to 6, with Angle in degrees. A Pattern outside that range matches no case and returns
        ' 0. Entries of FlowPipeTee may be rewritten to enforce the minimum flow split, and the
        ' caller sees those changes.
        Dim rho, rho_tjc, V_pipe, V_tee, VRatio, RArea, AreaRatioDiv, AngleRad, K3, K4, K_ToSolve, MinFlowSplit As Single
        Dim Node, pIin, pIout, pRin As Integer

        '.....get user minimum flow split
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            ' Only a user split between 0 and 0.1 inclusive is taken; anything else, such as 0.2
            ' or -1, falls back to 0.001. Since the result never exceeds 0.1, the lower clamp and
            ' the cap of 1 below can never conflict.
            MinFlowSplit = UserMinFlowSplit
        Else
            MinFlowSplit = 0.001
        End If
        ' The flow splits are taken against the common flow, as in TeeStraightLossRounded.
        rho_tjc = TEEMod.CommonNumberInMiller
        ' Velocities are taken with this pipe's density.
        rho = PipeObj(PipeIndex).rho

        If JctObj(JctIndex).JTeeWye.LossType = 2 Then 'straight loss applied
            'straight loss is assumed to be negligible, since the straight junction usually consists
            'of the same pipe and the loss will be minimal (See AFT Fathom documentation: Other
            'Elements Types, chapter 2, section Junctions).
            TeeAreaChangeLoss = 0
            ' Leaves before any flow is read, so FlowPipeTee is left unchanged for this loss type.
            Exit Function
        End If

        '.....get junction data
        With JctObj(JctIndex)
            ' Slot 1 is the first pipe, slot 2 the second and slot 3 the third; the Pattern cases
            ' name pipes by these slots.
            pIin = .PipeIndex(1)
            pIout = .PipeIndex(2)
            pRin = .PipeIndex(3)
        End With

        '.....pattern section
        Select Case Pattern

            Case 1 'flow paths from First to Second and Third

                '.....if this is the first pipe, then local loss coefficient is zero
                If PipeIndex = pIin Then
                    ' The first pipe feeds the tee in this pattern, so it is given no local loss
                    ' of its own.
                    TeeAreaChangeLoss = 0
                    Exit Function
                End If

                '.....angle 180 - angle
                Angle = 180 - Angle
                ' The angle is measured from the other side for this pattern, then capped at 90.
                ' For example 135 becomes 45, while 30 becomes 150 and is capped to 90. Angle is
                ' passed by value, so the caller's value is unchanged.
                If Angle > 90 Then Angle = 90
                ' Degrees to radians; 45 degrees gives about 0.785.
                AngleRad = Angle * 0.01745329277777778

                ' The first pipe is the reference for every area ratio in this pattern.
                Node = pIin

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho_tjc)
                ' A branch share below the minimum is raised to it, and the third pipe's flow is
                ' rewritten to match while keeping its sign, so later steps see a consistent
                ' split.
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                End If
                ' The share is capped at 1, the whole of the reference flow.
                If VRatio > 1 Then VRatio = 1

                If PipeIndex = pRin Then

                    ' Branch area over reference area; for example 0.01 over 0.02 gives 0.5.
                    RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                    'UPGRADE_WARNING: Couldn't resolve default property of object Angle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    K4 = (1 + (1 - TEEMod.KsPrime(Angle)) * (VRatio / RArea) ^ 2 - 2 * (VRatio / RArea) * Cos(AngleRad))

                    V_pipe = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rho)

                ElseIf PipeIndex = pIout Then

                    AreaRatioDiv = PipeObj(pIout).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                    K4 = TEEMod.K_DivergingAreaChange(VRatio, AreaRatioDiv, Angle)

                    V_pipe = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rho)

                End If

                ' The coefficient is on the velocity of the reference pipe.
                V_tee = FlowPipeTee(1) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                ' Guards the squared velocity ratio against division by a zero or near-zero pipe
                ' velocity.
                If Abs(V_pipe) > 1.0E-10 Then
                    TeeAreaChangeLoss = K4 * (V_tee / V_pipe) ^ 2
                Else
                    TeeAreaChangeLoss = 0.0#
                End If

            Case 2 'flow paths from Second to First and Third

                '.....if this is the second pipe, then local loss coefficient is zero
                If PipeIndex = pIout Then
                    TeeAreaChangeLoss = 0
                    Exit Function
                End If

                ' In this pattern the second pipe feeds the tee and is the reference for both area
                ' ratios.
                Node = pIout

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)
                AreaRatioDiv = PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                ' This pattern uses the angle as given, without the 180 complement, before capping
                ' at 90.
                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                If PipeIndex = pIin Then

                    K3 = 1 + ((1 - VRatio) / AreaRatioDiv) ^ 2 - (2 / AreaRatioDiv) * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea + TEEMod.KsDPrime(RArea, Angle)

                    If FlowPipeTee(1) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeAreaChangeLoss = K_ToSolve

                ElseIf PipeIndex = pRin Then

                    K4 = 1 + (VRatio / RArea) ^ 2 - (2 / AreaRatioDiv) * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea + TEEMod.Kss(RArea, Angle)

                    If FlowPipeTee(3) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeAreaChangeLoss = K_ToSolve

                End If

            Case 3 'flow paths from Third to First and Second

                '.....if this is the second pipe, then local loss coecient is zero
                If PipeIndex = pIout Then
                    TeeAreaChangeLoss = 0
                    Exit Function
                End If

                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                ' The second pipe is again the reference, and only the second pipe returns early
                ' with zero.
                Node = pIout

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                If PipeIndex = pRin Then

                    RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                    'UPGRADE_WARNING: Couldn't resolve default property of object Angle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    K4 = (1 + (1 - TEEMod.KsPrime(Angle)) * (VRatio / RArea) ^ 2 - 2 * (VRatio / RArea) * Cos(AngleRad))

                    V_pipe = FlowPipeTee(3) / (PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) * rho)

                ElseIf PipeIndex = pIin Then

                    AreaRatioDiv = PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                    K4 = TEEMod.K_DivergingAreaChange(VRatio, AreaRatioDiv, Angle)

                    V_pipe = FlowPipeTee(1) / (PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) * rho)

                End If

                V_tee = FlowPipeTee(2) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                If Abs(V_pipe) > 1.0E-10 Then
                    TeeAreaChangeLoss = K4 * (V_tee / V_pipe) ^ 2
                Else
                    TeeAreaChangeLoss = 0.0#
                End If

            Case 4 'flow paths from Second to Third and First

                '.....if this is the first pipe, then local loss coecient is zero
                If PipeIndex = pIin Then
                    TeeAreaChangeLoss = 0
                    Exit Function
                End If

                Node = pIin

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho_tjc)
                ' Here the cap comes before the minimum check; because the minimum is at most 0.1,
                ' the result is the same as in the other order.
                If VRatio > 1 Then VRatio = 1
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                End If

                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)
                AreaRatioDiv = PipeObj(pIout).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                'UPGRADE_WARNING: Couldn't resolve default property of object Angle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Angle = 180 - Angle
                ' The complement is taken after the area ratios, which do not depend on the angle.
                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                If PipeIndex = pIout Then
                    K3 = 1 + ((1 - VRatio) / AreaRatioDiv) ^ 2 - (2 / AreaRatioDiv) * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea + TEEMod.KsDPrime(RArea, Angle)

                    If FlowPipeTee(2) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeAreaChangeLoss = K_ToSolve

                ElseIf PipeIndex = pRin Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Angle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    K4 = 1 + (VRatio / RArea) ^ 2 - (2 / AreaRatioDiv) * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea + TEEMod.Kss(RArea, Angle)

                    If FlowPipeTee(3) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeAreaChangeLoss = K_ToSolve

                End If

            Case 5, 6 'flow paths from Third to First and from First to Third
                ' Patterns 5 and 6 pass flow only between the third pipe and one other and are
                ' handed on with the same arguments, so the minimum-split rewriting of FlowPipeTee
                ' done there applies here too.
                TeeAreaChangeLoss = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)

        End Select

    End Function
    'UPGRADE_NOTE: ByRef argument was changed to ByVal.
    Private Function TeeStraightLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, _
    ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single

        ' Same inputs and return as TeeAreaChangeLoss, but with the straight-flow coefficients;
        ' patterns 5 and 6 are handled only here. Entries of FlowPipeTee may be rewritten to
        ' enforce the minimum flow split.
        Dim rho, rho_tjc, V_pipe, V_tee, K, VRatio, RArea, AngleRad, K2, K_ToSolve, MinFlowSplit As Single
        Dim NodeJct As Integer
        Dim Node, pIin, pIout, pRin As Integer

        '.....get user minimum flow split
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            ' Same range rule: 0 to 0.1 inclusive, otherwise 0.001.
            MinFlowSplit = UserMinFlowSplit
        Else
            MinFlowSplit = 0.001
        End If
        ' The flow splits are taken against the common flow, as in TeeStraightLossRounded.
        rho_tjc = TEEMod.CommonNumberInMiller
        ' Velocities are taken with this pipe's density.
        rho = PipeObj(PipeIndex).rho

        If JctObj(JctIndex).JTeeWye.LossType = 2 Then 'straight loss applied
            'straight loss is assumed to be zero, since the straight junction usually consists
            'of the same pipe and the loss will be minimal (See AFT Fathom documentation: Other
            'Elements Types, chapter 2, section Junctions).
            TeeStraightLoss = 0
            ' Returns zero for every pipe and pattern without touching FlowPipeTee.
            Exit Function
        End If

        '.....get junction data
        With JctObj(JctIndex)
            pIin = .PipeIndex(1)
            pIout = .PipeIndex(2)
            pRin = .PipeIndex(3)
        End With

        '.....pattern section
        Select Case Pattern

            Case 1 'flow paths from First to Second and Third

                '.....if this is the first pipe, then local loss coefficient is zero
                If PipeIndex = pIin Then
                    TeeStraightLoss = 0
                    Exit Function
                End If

                '.....angle 180 - angle
                Angle = 180 - Angle
                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                Node = pIin

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                ' Computed once for both pipes, with the first pipe as the reference.
                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                If PipeIndex = pRin Then 'flow part from First to Third

                    K = TEEMod.APrime(VRatio, RArea, Angle) * (1 + (VRatio / RArea) ^ 2 - 2 * (VRatio / RArea) * Cos(AngleRad))

                    V_pipe = FlowPipeTee(3) / (PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) * rho)

                ElseIf PipeIndex = pIout Then

                    K = TEEMod.TAU(VRatio, RArea) * (VRatio) ^ 2

                    V_pipe = FlowPipeTee(2) / (PipeObj(pIout).Area(diaChangeEnum.diaSolverReduced) * rho)

                End If

                ' The coefficient is on the velocity of the reference pipe.
                V_tee = FlowPipeTee(1) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                If Abs(V_pipe) > 1.0E-10 Then
                    TeeStraightLoss = K * (V_tee / V_pipe) ^ 2
                Else
                    TeeStraightLoss = 0.0#
                End If

            Case 2 'flow paths from Second to First and Third

                '.....if this is the second pipe, then local loss coefficient is zero
                If PipeIndex = pIout Then
                    TeeStraightLoss = 0
                    Exit Function
                End If

                Node = pIout

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                If PipeIndex = pIin Then

                    ' Angles from 75 up to the 90 cap use the simpler split-only form; for example
                    ' 60 takes the cosine form.
                    If Angle < 75 Then
                        K2 = 1 - (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea
                    Else
                        K2 = 1.55 * VRatio - VRatio ^ 2
                    End If

                    If FlowPipeTee(1) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeStraightLoss = K_ToSolve

                ElseIf PipeIndex = pRin Then

                    K = TEEMod.A_Tee(VRatio, RArea) * (1 + (VRatio / RArea) ^ 2 - 2 * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea)

                    If FlowPipeTee(3) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeStraightLoss = K_ToSolve

                End If

            Case 3 'flow paths from Third to First and Second

                '.....if this is the second pipe, then local loss coecient is zero
                If PipeIndex = pIout Then
                    TeeStraightLoss = 0
                    Exit Function
                End If

                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                Node = pIout

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                If PipeIndex = pRin Then 'flow paths from Second to Third

                    K = TEEMod.APrime(VRatio, RArea, Angle) * (1 + (VRatio / RArea) ^ 2 - 2 * (VRatio / RArea) * Cos(AngleRad))

                    V_pipe = FlowPipeTee(3) / (PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) * rho)

                ElseIf PipeIndex = pIin Then

                    K = TEEMod.TAU(VRatio, RArea) * (VRatio) ^ 2

                    V_pipe = FlowPipeTee(1) / (PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) * rho)

                End If

                V_tee = FlowPipeTee(2) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                If Abs(V_pipe) > 1.0E-10 Then
                    TeeStraightLoss = K * (V_tee / V_pipe) ^ 2
                Else
                    TeeStraightLoss = 0.0#
                End If

            Case 4 'flow paths from Second to Third and First

                '.....if this is the first pipe, then local loss coecient is zero
                If PipeIndex = pIin Then
                    TeeStraightLoss = 0
                    Exit Function
                End If

                Node = pIin

                '.....minimum flow split check
                VRatio = Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho_tjc)
                If VRatio < MinFlowSplit Then
                    VRatio = MinFlowSplit
                    FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                End If
                If VRatio > 1 Then VRatio = 1

                RArea = PipeObj(pRin).Area(diaChangeEnum.diaSolverReduced) / PipeObj(Node).Area(diaChangeEnum.diaSolverReduced)

                '.....angle 180 - angle
                Angle = 180 - Angle
                If Angle > 90 Then Angle = 90
                AngleRad = Angle * 0.01745329277777778

                K2 = TEEMod.A_Tee(VRatio, RArea) * (1 + (VRatio / RArea) ^ 2 - 2 * (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea)

                ' Same 75-degree switch as in pattern 2, applied after the complement and cap.
                If Angle < 75 Then
                    K = 1 - (1 - VRatio) ^ 2 - 2 * Cos(AngleRad) * VRatio ^ 2 / RArea
                Else
                    K = 1.55 * VRatio - VRatio ^ 2
                End If

                If PipeIndex = pIout Then

                    If FlowPipeTee(2) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeStraightLoss = K_ToSolve

                ElseIf PipeIndex = pRin Then

                    If FlowPipeTee(3) = 0.0# Then
                        K_ToSolve = 0.0#
                    Else

                    End If

                    TeeStraightLoss = K_ToSolve

                End If

            Case 5 'flow paths from Third to First

                '.....if this is the third pipe, then local loss coecient is zero
                If PipeIndex = pRin Then
                    ' The third pipe is given no local loss of its own in this pattern.
                    TeeStraightLoss = 0
                    Exit Function
                End If

                Node = pRin

                '........get node JctIndex
                NodeJct = FindPipeEndpoint(PipeIndex, JctIndex)

                'need to make sure all flow paths are moving with the same velocity, otherwise
                'when CVTEESolution is called, it may output the wrong coefficient values
                If PipeIndex = pIin Then 'this is the first pipe
                    'flow split is through pIin and pRin
                    If FlowPipeTee(1) < MinFlowSplit * FlowPipeTee(3) Then
                        'remove velocity from flow path in Pipe1
                        VRatio = MinFlowSplit
                        ' Only the first matching test runs, so at most one of the two flows is
                        ' rewritten on each call, and the rewritten flow keeps its sign.
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * VRatio * Abs(FlowPipeTee(3) / rho_tjc)
                    ElseIf FlowPipeTee(3) < MinFlowSplit * FlowPipeTee(1) Then
                        'remove velocity from flow path in Pipe3
                        VRatio = MinFlowSplit
                        FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                    End If
                    ' Velocity of the first pipe: its flow divided by its area times rho.
                    V_pipe = FlowPipeTee(1) / (PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) * rho)

                Else 'this is the second pipe
                    'flow split is through pIout and pRin
                    If FlowPipeTee(2) < MinFlowSplit * FlowPipeTee(3) Then
                        'remove velocity from flow path in Pipe2
                        VRatio = MinFlowSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * VRatio * Abs(FlowPipeTee(3) / rho_tjc)
                    ElseIf FlowPipeTee(3) < MinFlowSplit * FlowPipeTee(2) Then
                        'remove velocity from flow path in Pipe3
                        VRatio = MinFlowSplit
                        FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                    End If
                    ' Any pipe other than the first is treated as the second one here.
                    V_pipe = FlowPipeTee(2) / (PipeObj(pIout).Area(diaChangeEnum.diaSolverReduced) * rho)
                End If

                'calculate local losses

                'get branch flow coefficient
                If PipeIndex = pIin Then
                    ' The ratio is this pipe's flow over the third pipe's flow, taken after the
                    ' minimum-split adjustment above. Selector 1 is used for this pattern and 3
                    ' for pattern 6.
                    K = TEEMod.MillerTeeBranchFlow(1, FlowPipeTee(1) / FlowPipeTee(3))
                ElseIf PipeIndex = pIout Then
                    K = TEEMod.MillerTeeBranchFlow(1, FlowPipeTee(2) / FlowPipeTee(3))
                Else
                    ' A pipe that is neither first nor second gets a flow ratio of 1.
                    K = TEEMod.MillerTeeBranchFlow(1, 1)
                End If

                ' The coefficient is on the velocity of the third pipe.
                V_tee = FlowPipeTee(3) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                If V_pipe <> 0 Then 'apply u-bend formulas
                    TeeStraightLoss = K * (V_tee / V_pipe) ^ 2
                Else
                    TeeStraightLoss = 0.0#
                End If

            Case 6 'flow paths from First to Third 
                If PipeIndex = pRin Then
                    TeeStraightLoss = 0
                    Exit Function
                End If

                ' Mirrors pattern 5 step for step, except for the selector 3 passed to
                ' MillerTeeBranchFlow.
                Node = pRin

                'need to make sure all flow paths are moving with the same velocity, otherwise
                'when CVTEESolution is called, it may output the wrong coefficient values
                If PipeIndex = pIin Then 'this is the first pipe
                    'flow split is through pIin and pRin
                    If FlowPipeTee(1) < MinFlowSplit * FlowPipeTee(3) Then
                        'remove velocity from flow path in Pipe1
                        VRatio = MinFlowSplit
                        ' As in pattern 5, at most one of the two flows is rewritten per call,
                        ' keeping its sign.
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * VRatio * Abs(FlowPipeTee(3) / rho_tjc)
                    ElseIf FlowPipeTee(3) < MinFlowSplit * FlowPipeTee(1) Then
                        'remove velocity from flow path in Pipe3
                        VRatio = MinFlowSplit
                        FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(1) / rho_tjc)
                    End If
                    V_pipe = FlowPipeTee(1) / (PipeObj(pIin).Area(diaChangeEnum.diaSolverReduced) * rho)

                Else 'this is the second pipe
                    'flow split is through pIout and pRin
                    If FlowPipeTee(2) < MinFlowSplit * FlowPipeTee(3) Then
                        'remove velocity from flow path in Pipe2
                        VRatio = MinFlowSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * VRatio * Abs(FlowPipeTee(3) / rho_tjc)
                    ElseIf FlowPipeTee(3) < MinFlowSplit * FlowPipeTee(2) Then
                        'remove velocity from flow path in Pipe3
                        VRatio = MinFlowSplit
                        FlowPipeTee(3) = Sign(FlowPipeTee(3)) * VRatio * Abs(FlowPipeTee(2) / rho_tjc)
                    End If
                    V_pipe = FlowPipeTee(2) / (PipeObj(pIout).Area(diaChangeEnum.diaSolverReduced) * rho)
                End If

                'calculate local losses

                'get branch flow coefficient
                If PipeIndex = pIin Then
                    K = TEEMod.MillerTeeBranchFlow(3, FlowPipeTee(1) / FlowPipeTee(3))
                ElseIf PipeIndex = pIout Then
                    K = TEEMod.MillerTeeBranchFlow(3, FlowPipeTee(2) / FlowPipeTee(3))
                Else
                    K = TEEMod.MillerTeeBranchFlow(3, 1)
                End If

                V_tee = FlowPipeTee(3) / (PipeObj(Node).Area(diaChangeEnum.diaSolverReduced) * rho)

                If V_pipe <> 0 Then 'apply u-bend formulas
                    TeeStraightLoss = K * (V_tee / V_pipe) ^ 2
                Else
                    TeeStraightLoss = 0.0#
                End If

        End Select

    End Function
#End Region

End Module
