' Computes loss factors for one pipe of a rounded tee, wye or cross junction, and holds several
' end-of-run solver helpers: summing net inflow over junctions, putting the iteration form into
' its finished state, copying leg flows onto pipes, restoring archived run data, seeding pressures
' into closed legs and copying flows into dependent legs. Besides their parameters, these routines
' read and write the shared module arrays JctObj, PipeObj and SolverLegObj and module-level values
' such as U1, UserMinFlowSplit and NumSpecialValveChange. TransferLegFlowToPipe writes
' OutputFlowPipe, which TotalInFlow sums. UnarchiveGeneralInfo case 2 fills NumSpecialValveChange,
' which TransferCompleteToForm uses to choose its closing message. Option Compare Text makes
' string comparisons in the module case-insensitive.
Option Compare Text

Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' Returns a loss factor for pipe PipeIndex at a rounded junction, with Pattern 1 to 6 choosing
    ''' the case; any other Pattern leaves the default 0. Junction slot PipeIndex(1) is the straight
    ''' pipe, (2) the branch and (3) the common pipe, and FlowPipeTee(1..3) hold their flows in the
    ''' same order. FlowPipeTee is ByRef and is rewritten when a split is clamped, so the caller
    ''' sees the raised flow. Angle is ByVal, so the mirroring and capping below stay local. In
    ''' every pattern one of the three pipes gets 0.
    ''' </summary>
    Private Function TeeStraightLossRounded(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        Dim MinFlow As Single
        Dim A2toA1 As Single
        Dim FlowSplit As Single
        Dim OtherPipe As Integer

        ' A user split floor is used only if it lies in 0..0.1; otherwise the floor is 0.001. For
        ' example, UserMinFlowSplit 0.05 gives MinFlow 0.05, while 0.2 or -1 gives 0.001.
        If (UserMinFlowSplit >= 0.0 And UserMinFlowSplit <= 0.1) Then
            MinFlow = UserMinFlowSplit
        Else
            MinFlow = 0.001
        End If

        ' A LossType of 2 makes every pipe of this junction return 0 before any split is clamped,
        ' so FlowPipeTee is left untouched.
        If (JctObj(JctIndex).JTeeWye.LossType = 2) Then
            TeeStraightLossRounded = 0.0
            Exit Function
        End If

        Dim BranchNumberInMiller As Integer
        Dim BranchPipeIndex As Integer
        Dim StraightPipeIndex As Integer
        Dim CommonPipeIndex As Integer

        With JctObj(JctIndex)
            BranchPipeIndex = .PipeIndex(2)
            StraightPipeIndex = .PipeIndex(1)
            CommonPipeIndex = .PipeIndex(3)
        End With

        Select Case Pattern
            Case 1
                'Dividing flow Wye or Tee
                If (PipeIndex = StraightPipeIndex) Then 'return 0
                    TeeStraightLossRounded = 0.0
                ElseIf (PipeIndex = CommonPipeIndex) Then 'common
                    ' The common pipe of a dividing tee uses the mirrored angle, capped at 90
                    ' degrees: 45 becomes 135 and is then capped to 90, while 120 becomes 60.
                    Angle = 180.0 - Angle
                    If (Angle > 90.0) Then Angle = 90.0
                    OtherPipe = StraightPipeIndex
                    ' The split is |Q3/Q1| times CommonNumberInMiller, held in [MinFlow, 1]. When
                    ' the split is raised to MinFlow, FlowPipeTee(3) is rewritten with its own
                    ' sign so that recomputing the split gives the floor. With Q1 = 10, Q3 =
                    ' 0.005, CommonNumberInMiller = 1 and MinFlow 0.001, the split 0.0005 becomes
                    ' 0.001 and Q3 becomes 0.01. A Q3 of exactly 0 has Math.Sign 0 and stays 0.
                    FlowSplit = Abs(FlowPipeTee(3) / FlowPipeTee(1) * CommonNumberInMiller)
                    If (FlowSplit < MinFlow) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(1) / CommonNumberInMiller)
                    End If
                    If FlowSplit > 1.0 Then
                        FlowSplit = 1.0
                    End If
                    ' A2toA1 is the area of the common pipe over the area of the other pipe, both
                    ' taken at the diaSolverReduced diameter. It goes to the diverging table
                    ' together with the clamped split and the capped angle.
                    A2toA1 = PipeObj(CommonPipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(OtherPipe).Area(diaChangeEnum.diaSolverReduced)
                    'Must subtract out the other side
                    Dim ComboLoss As Single = TEEMod.TeeDivergeRoundData(FlowSplit, A2toA1, Angle)
                    'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                    'Since the Velocity Type is A1V1, must first multiply by Q2^2, then divide in loss by
                    'Q1^2
                    If (System.Math.Abs(U1(OtherPipe)) > 1.0E-10) Then
                        ' The table value is rescaled by the square of the common-to-other U1
                        ' ratio. For example, ComboLoss 0.4 with U1 2 on the common pipe and 4 on
                        ' the other gives 0.4 × 0.25 = 0.1. When |U1| of the other pipe is at most
                        ' 1e-10, the ratio is not formed and 0 is returned.
                        TeeStraightLossRounded = ComboLoss * ((U1(CommonPipeIndex) / U1(OtherPipe)) ^ 2.0)
                    Else
                        TeeStraightLossRounded = 0.0
                    End If
                ElseIf (PipeIndex = BranchPipeIndex) Then 'Normal Straight Loss solver
                    ' The branch pipe is handed to TeeStraightLoss with the same arguments. Angle
                    ' reaches it unchanged because only the common-pipe path alters it, and
                    ' FlowPipeTee is passed on by reference.
                    TeeStraightLossRounded = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                End If
            Case 2
                'Dividing Flow Wye or Tee (short radius)
                If (PipeIndex = BranchPipeIndex) Then 'return 0
                    TeeStraightLossRounded = 0.0
                Else
                    'straight here is in terms of straight (0,1) gets flip (1,0)
                    'branch here is (0,1,1) gets flip (1,1,-.82)
                    OtherPipe = BranchPipeIndex
                    ' In the short-radius pattern the split is measured against the branch flow,
                    ' |Q3/Q2| times CommonNumberInMiller, with the same floor-and-rewrite and the
                    ' same cap at 1 as pattern 1; the angle is then capped at 90 without being
                    ' mirrored.
                    FlowSplit = Abs(FlowPipeTee(3) / FlowPipeTee(2) * CommonNumberInMiller)
                    If (FlowSplit < MinFlow) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(2) / CommonNumberInMiller)
                    End If
                    If (FlowSplit > 1.0) Then FlowSplit = 1.0
                    A2toA1 = PipeObj(CommonPipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(OtherPipe).Area(diaChangeEnum.diaSolverReduced)
                    If (Angle > 90.0) Then
                        Angle = 90
                    End If
                    ' Both remaining pipes read converging tables: the straight pipe the straight
                    ' table and the common pipe the branch table. Each returns the table value as
                    ' is when its own flow is nonzero, else 0. A PipeIndex matching none of the
                    ' three slots keeps the default 0.
                    If (PipeIndex = StraightPipeIndex) Then
                        'Should work for both RoundTee and RoundWye
                        Dim temp As Single = TeeConvergeStraightRoundData(FlowSplit, A2toA1, Angle)

                        'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                        'Since the Velocity Type is A1V1, must multiply by Q2 and divide in loss by
                        'Q1
                        Dim fZero As Single = 0
                        ' Only FlowPipeTee(3) can be changed by the clamp above, so FlowPipeTee(1)
                        ' tested here is the caller's value.
                        If Not (FlowPipeTee(1) = 0.0) Then
                            TeeStraightLossRounded = temp
                        Else
                            TeeStraightLossRounded = fZero
                        End If

                    ElseIf (PipeIndex = CommonPipeIndex) Then
                        'Should work for both RoundTee and RoundWye
                        Dim temp As Single = TeeConvergeBranchRoundData(FlowSplit, A2toA1, Angle)

                        'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                        'Since the Velocity Type is A1V1, must multiply by Q2^2, then divide in loss by
                        'Q1^2
                        Dim fZero As Single = 0
                        ' A zero FlowPipeTee(3) survives the clamp because Math.Sign(0) is 0, so a
                        ' common pipe with no flow still gets 0 here.
                        If Not (FlowPipeTee(3) = 0.0) Then
                            TeeStraightLossRounded = temp
                        Else
                            TeeStraightLossRounded = fZero
                        End If
                    End If
                End If
            Case 3
                'Dividing Flow Cross
                If PipeIndex = BranchPipeIndex Then 'Return 0
                    TeeStraightLossRounded = 0.0
                ElseIf PipeIndex = CommonPipeIndex Then
                    ' The dividing cross follows pattern 1 with straight and branch roles swapped:
                    ' the branch returns 0, the common pipe's split uses Q2 as its base, and the
                    ' straight pipe goes to TeeStraightLoss. The angle is capped at 90 but not
                    ' mirrored.
                    If (Angle > 90.0) Then
                        Angle = 90
                    End If
                    OtherPipe = BranchPipeIndex
                    FlowSplit = Abs(FlowPipeTee(3) / FlowPipeTee(2) * CommonNumberInMiller)
                    If (FlowSplit < MinFlow) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(2) / CommonNumberInMiller)
                    End If
                    If (FlowSplit > 1.0) Then FlowSplit = 1.0
                    A2toA1 = PipeObj(CommonPipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(OtherPipe).Area(diaChangeEnum.diaSolverReduced)
                    'Should work for both RoundTee and RoundWye
                    Dim ComboLoss As Single = TEEMod.TeeDivergeRoundData(FlowSplit, A2toA1, Angle)

                    'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                    'Since the Velocity Type is A1V1, must multiply by Q2^2, then divide in loss by
                    'Q1^2
                    If (System.Math.Abs(U1(OtherPipe)) > 1.0E-10) Then
                        ' This uses the same velocity-ratio rescaling and the same 1e-10 guard as
                        ' the common pipe of pattern 1, here measured against the branch pipe's
                        ' U1.
                        TeeStraightLossRounded = ComboLoss * ((U1(CommonPipeIndex) / U1(OtherPipe)) ^ 2.0)
                    Else
                        TeeStraightLossRounded = 0.0
                    End If
                ElseIf PipeIndex = StraightPipeIndex Then 'Standard straight loss solver
                    TeeStraightLossRounded = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                End If
            Case 4
                'Converging Cross
                If (PipeIndex = StraightPipeIndex) Then 'Return zero
                    TeeStraightLossRounded = 0.0
                Else
                    ' The converging cross uses the mirrored angle and takes the straight pipe as
                    ' the other pipe, so the split is |Q3/Q1| times CommonNumberInMiller, clamped
                    ' as in pattern 1.
                    Angle = 180.0 - Angle
                    OtherPipe = StraightPipeIndex
                    If (Angle > 90.0) Then
                        Angle = 90
                    End If
                    FlowSplit = Abs(FlowPipeTee(3) / FlowPipeTee(1) * CommonNumberInMiller)
                    If (FlowSplit < MinFlow) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(1) / CommonNumberInMiller)
                    End If
                    If (FlowSplit > 1.0) Then FlowSplit = 1.0
                    A2toA1 = PipeObj(CommonPipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(OtherPipe).Area(diaChangeEnum.diaSolverReduced)
                    If (Angle > 90.0) Then
                        Angle = 90
                    End If
                    ' Here the branch pipe reads the converging straight table and is gated on
                    ' FlowPipeTee(2), while the common pipe reads the converging branch table and
                    ' is gated on FlowPipeTee(3).
                    If (PipeIndex = BranchPipeIndex) Then
                        Dim temp As Single = TeeConvergeStraightRoundData(FlowSplit, A2toA1, Angle)

                        'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                        'Since the Velocity Type is A1V1, must multiply by Q2 and divide in
                        'loss by Q1
                        Dim fZero As Single = 0
                        If Not (FlowPipeTee(2) = 0.0) Then
                            TeeStraightLossRounded = temp
                        Else
                            TeeStraightLossRounded = fZero
                        End If

                    ElseIf (PipeIndex = CommonPipeIndex) Then
                        Dim temp As Single = TeeConvergeBranchRoundData(FlowSplit, A2toA1, Angle)

                        'Eqn is onlyKnownloss is based on Q2, needs to be put in terms of Q1
                        'Since the Velocity Type is A1V1, must multiply by Q2^2 and divide in
                        'loss by Q1^2
                        Dim fZero As Single = 0
                        If Not (FlowPipeTee(3) = 0.0) Then
                            TeeStraightLossRounded = temp
                        Else
                            TeeStraightLossRounded = fZero
                        End If
                    End If
                End If
            Case 5
                'Dividing Flow Tee (may use Miller's equation)
                If PipeIndex = CommonPipeIndex Then 'Return 0
                    TeeStraightLossRounded = 0.0
                    Exit Function
                End If
                ' Patterns 5 and 6 give the common pipe 0 and compute the straight or branch
                ' pipe's loss against the common pipe's U1.
                OtherPipe = CommonPipeIndex
                BranchNumberInMiller = FindPipeEndpoint(PipeIndex, JctIndex)
                If (PipeIndex = StraightPipeIndex) Then 'Straight Pipe flows into Common Pipe
                    ' This floor compares signed flows without Abs. If Q1 is below MinFlow times
                    ' Q3, Q1 is raised to MinFlow·|Q3/CommonNumberInMiller| with Q1's sign;
                    ' otherwise, if Q3 is below MinFlow times Q1, Q3 is raised the same way
                    ' against Q1. At most one of the two flows changes: Q1 0.0005, Q3 1, MinFlow
                    ' 0.001 and CommonNumberInMiller 1 give Q1 = 0.001.
                    If (FlowPipeTee(1) < MinFlow * FlowPipeTee(3)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * FlowSplit * Abs(FlowPipeTee(3) / CommonNumberInMiller)
                    ElseIf (FlowPipeTee(3) < MinFlow * FlowPipeTee(1)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(1) / CommonNumberInMiller)
                    End If
                    ' Here A2toA1 is not an area ratio. It is FlowPipeTee(1) over the straight
                    ' pipe's area, divided by U1 of the common pipe.
                    A2toA1 = FlowPipeTee(1) / (PipeObj(StraightPipeIndex).Area(diaChangeEnum.diaSolverReduced) * U1(OtherPipe))
                Else 'Branch pipe flows into Common Pipe
                    If (FlowPipeTee(2) < MinFlow * FlowPipeTee(3)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * FlowSplit * Abs(FlowPipeTee(3) / CommonNumberInMiller)
                    ElseIf (FlowPipeTee(3) < MinFlow * FlowPipeTee(2)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(2) / CommonNumberInMiller)
                    End If
                    A2toA1 = FlowPipeTee(2) / (PipeObj(BranchPipeIndex).Area(diaChangeEnum.diaSolverReduced) * U1(OtherPipe))
                End If
                'Smith et al give Miller branch loss as only depending on the A2/A1 constraint.
                'But earlier implementations of Miller used the U1/Ubar constraint.
                If (PipeIndex = StraightPipeIndex) Then
                    ' FlowSplit is overwritten with the MillerTeeBranchFlow value for this pipe's
                    ' flow over the common flow. The split set by the floor above therefore goes
                    ' no further; only the floor's rewrite of FlowPipeTee carries into this ratio.
                    FlowSplit = MillerTeeBranchFlow(2, FlowPipeTee(1) / FlowPipeTee(3))
                ElseIf (PipeIndex = BranchPipeIndex) Then
                    FlowSplit = MillerTeeBranchFlow(2, FlowPipeTee(2) / FlowPipeTee(3))
                Else
                    FlowSplit = MillerTeeBranchFlow(2, 1.0)
                End If
                If (A2toA1 <> 0.0) Then
                    ' The loss is FlowSplit × (U1(common)/A2toA1)²: with FlowSplit 0.5, U1 3 and
                    ' A2toA1 1.5 it is 0.5 × 2² = 2. A zero A2toA1, as when the pipe's flow is 0
                    ' and stays 0 through the floor, returns 0 instead of dividing.
                    TeeStraightLossRounded = FlowSplit * ((U1(OtherPipe) / A2toA1) ^ 2)
                Else : TeeStraightLossRounded = 0.0
                End If
            Case 6
                'Assume this code only used for PressLoss model
                'Dividing Flow Tee (may use Miller's equation)
                If (PipeIndex = CommonPipeIndex) Then
                    TeeStraightLossRounded = 0.0
                    Exit Function
                End If
                ' Pattern 6 repeats pattern 5 step for step, except that it passes 4 instead of 2
                ' to MillerTeeBranchFlow and makes no FindPipeEndpoint call.
                OtherPipe = CommonPipeIndex
                If (PipeIndex = StraightPipeIndex) Then 'Straight Pipe flows into Common Pipe
                    If (FlowPipeTee(1) < MinFlow * FlowPipeTee(3)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * FlowSplit * Abs(FlowPipeTee(3) / CommonNumberInMiller)
                    ElseIf (FlowPipeTee(3) < MinFlow * FlowPipeTee(1)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(1) / CommonNumberInMiller)
                    End If
                    A2toA1 = FlowPipeTee(1) / (PipeObj(StraightPipeIndex).Area(diaChangeEnum.diaSolverReduced) * U1(OtherPipe))
                Else 'Branch pipe flows into Common Pipe
                    If (FlowPipeTee(2) < MinFlow * FlowPipeTee(3)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * FlowSplit * Abs(FlowPipeTee(3) / CommonNumberInMiller)
                    ElseIf (FlowPipeTee(3) < MinFlow * FlowPipeTee(2)) Then
                        FlowSplit = MinFlow
                        FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSplit * Abs(FlowPipeTee(2) / CommonNumberInMiller)
                    End If
                    A2toA1 = FlowPipeTee(2) / (PipeObj(BranchPipeIndex).Area(diaChangeEnum.diaSolverReduced) * U1(OtherPipe))
                End If
                'Smith et al give Miller branch loss as only depending on the A2/A1 constraint.
                'But earlier implementations of Miller used the U1/Ubar constraint.
                If (PipeIndex = StraightPipeIndex) Then
                    FlowSplit = MillerTeeBranchFlow(4, FlowPipeTee(1) / FlowPipeTee(3))
                ElseIf (PipeIndex = BranchPipeIndex) Then
                    FlowSplit = MillerTeeBranchFlow(4, FlowPipeTee(2) / FlowPipeTee(3))
                Else
                    FlowSplit = MillerTeeBranchFlow(4, 1.0)
                End If
                If (A2toA1 <> 0.0) Then
                    TeeStraightLossRounded = FlowSplit * ((U1(OtherPipe) / A2toA1) ^ 2)
                Else : TeeStraightLossRounded = 0.0
                End If
        End Select
    End Function

    ''' <summary>
    ''' Sums the net flow of each junction 1 to MaxJctIndex whose net runs in the sense of
    ''' Direction, and returns the total. Each pipe contributes minus the sign of its signed index
    ''' at the junction times OutputFlowPipe. That flow is divided by rho when FlowType is 0, and
    ''' any other FlowType uses it directly. Only the sign of Direction matters; Direction 0 returns
    ''' 0 because no product with Sign(0) is positive.
    ''' </summary>
    Private Function TotalInFlow(ByRef FlowType As Integer, ByVal Direction As Integer) As Single  'returns total inflow to system
        Dim i As Integer
        Dim j As Integer
        Dim TotInFlow As Single
        Dim SumFlow As Single
        Dim PipeSign As Integer

        TotInFlow = 0.0
        For i = 1 To MaxJctIndex
            SumFlow = 0.0
            For j = 1 To JctObj(i).NumberOfPipes
                PipeSign = JctObj(i).PipeIndexSigned(j)
                If (FlowType = 0) Then   'Mass flow
                    SumFlow = SumFlow - Math.Sign(PipeSign) * PipeObj(Math.Abs(PipeSign)).OutputFlowPipe / PipeObj(Math.Abs(PipeSign)).rho
                Else
                    SumFlow = SumFlow - Math.Sign(PipeSign) * PipeObj(Math.Abs(PipeSign)).OutputFlowPipe
                End If
            Next j
            ' At type 19 junctions the junction's own FlowJct, signed by Direction, is also
            ' subtracted, but only when FlowType is exactly 1.
            If (JctObj(i).JctType = 19) Then
                If (FlowType = 1) Then  'Volume flow
                    SumFlow = SumFlow - Math.Sign(Direction) * JctObj(i).FlowJct
                End If
            End If
            ' Junctions whose net runs against Direction add nothing. For example, nets of 3, -2
            ' and 5 give 8 for a positive Direction and 2 for a negative one.
            If (Math.Sign(Direction) * SumFlow > 0.0) Then
                TotInFlow = TotInFlow + Math.Sign(Direction) * SumFlow
            End If
        Next i
        TotalInFlow = TotInFlow
    End Function

    Private Function TotalInFlowEnergy(ByVal Direction As Integer) As Single

    End Function

    ''' <summary>
    ''' Puts the iteration form into its finished state: the three view buttons are enabled and
    ''' Pause is disabled, then batch mode turns the view buttons off again.
    ''' CurrentOptimizationStatus 0, 1 or 2 chooses the window title and final message, and any
    ''' other value leaves both unchanged. The blank list entry goes straight into LST_Message,
    ''' while the message goes through Solver3.AddMessageToIterateForm.
    ''' </summary>
    Private Sub TransferCompleteToForm()
        Dim loopform As IterateForm
        loopform = FORMIterate
        loopform.BTN_ViewOutput.Enabled = True
        loopform.BTN_ViewVisualResults.Enabled = True
        loopform.BTN_ViewGraphs.Enabled = True
        loopform.BTN_Pause.Enabled = False
        If (BatchMode) Then
            loopform.BTN_ViewOutput.Enabled = False
            loopform.BTN_ViewVisualResults.Enabled = False
            loopform.BTN_ViewGraphs.Enabled = False
        End If
        Select Case CurrentOptimizationStatus
            Case 0
                loopform.Text = "Solution Progress - Complete"

                loopform.LST_Message.Items.Add(" ")
                ' In all three cases, any recorded valve change replaces the status-specific text
                ' with the same valve-status prompt.
                If (NumSpecialValveChange > 0) Then
                    Dim str1 As String = "Calculations complete. Check for control/check valve status in General Output"
                    Solver3.AddMessageToIterateForm(str1)
                Else
                    Dim str1 As String = "Calculations complete."
                    Solver3.AddMessageToIterateForm(str1)
                End If
            Case 1
                loopform.Text = "Solution Progress - Continuous Sizing Complete"
                loopform.LST_Message.Items.Add(" ")
                If (NumSpecialValveChange > 0) Then
                    Dim str1 As String = "Calculations complete. Check for control/check valve status in General Output"
                    Solver3.AddMessageToIterateForm(str1)
                Else
                    Dim str1 As String = "Continuous sizing calculations complete."
                    Solver3.AddMessageToIterateForm(str1)
                End If
            Case 2
                loopform.Text = "Solution Progress - Discrete Sizing Complete"
                loopform.LST_Message.Items.Add(" ")
                If (NumSpecialValveChange > 0) Then
                    Dim str1 As String = "Calculations complete. Check for control/check valve status in General Output"
                    Solver3.AddMessageToIterateForm(str1)
                Else
                    Dim str1 As String = "Discrete sizing calculations complete."
                    Solver3.AddMessageToIterateForm(str1)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies each leg's FlowLeg onto every pipe of the leg, signed by the pipe's orientation in
    ''' the leg. Flag 0 means legs 1 to NumSolverLegObjs, and any other value is taken as the single
    ''' leg index to copy.
    ''' </summary>
    Public Sub TransferLegFlowToPipe(ByRef Flag As Integer)
        Dim iLegIndex As Integer
        Dim StartIndex As Integer
        Dim StopIndex As Integer
        Dim iPipeCount As Integer
        Dim iPipeIndex As Integer

        If (Flag = 0) Then
            StartIndex = 1
            StopIndex = NumSolverLegObjs
        Else
            StartIndex = Flag
            StopIndex = Flag
        End If

        For iLegIndex = StartIndex To StopIndex
            With SolverLegObj(iLegIndex)
                For iPipeCount = 1 To .NumPipes
                    iPipeIndex = .PipeIndex(iPipeCount)
                    PipeObj(iPipeIndex).SolutionStatus = 0 'set so that TransferOutputFlowToScratch will transfer flow to scratch
                    ' A pipe stored with a negative signed index runs against the leg, so FlowLeg
                    ' 5 at signed index -7 sets pipe 7 to -5.
                    PipeObj(iPipeIndex).OutputFlowPipe = Math.Sign(.PipeIndexSigned(iPipeCount)) * .FlowLeg
                Next
            End With
        Next
    End Sub

    Public Sub CalcWallTemperatureProfile(ByRef Pipe As Integer, mdot1 As Double, ByRef T1_Fluid As Double, ByRef P1_Fluid As Double, ByRef TAmb As Double, ByRef TempProfile() As Double, ByRef U_Overall As Single, ByRef hInternalLocal As Single)

    End Sub


    '--------------------------------------------------------------------------
    ' Unarchiving of data is done here. Strings are used to determine how many
    ' values to input (between delimiters) this step (so that any other values
    ' not used this step are ignored).
    '--------------------------------------------------------------------------
    Public Sub UnarchiveGeneralInfo(ByRef DataType As Integer, ByRef ArchiveObj As clsString)
        ' Restores one block of archived run data chosen by DataType: 1 holds general run values,
        ' 2 valve-change texts, 4 per-junction transient messages and 5 junctions flagged as
        ' extrapolated; other values do nothing. iCurrentLocation is the 1-based read position in
        ' the data string. iNumChars is the status each Get routine hands back, and the tests
        ' below treat any nonzero value as a failed read.
        Dim iCurrentLocation As Integer = 1
        Dim i As Integer
        Dim iNumChars As Integer
        Dim DataString As String
        Dim sObjIDString As String

        Dim sDelimeter As Integer = 0 'Tab delimited values are split up in the routines to get at single values

        Select Case DataType
            Case 1 '  "General" data
                DataString = ArchiveObj.Data
                ' Fields are read strictly in sequence from one string, so this order of calls
                ' must match the order in which the block was written. Inserting or moving a read
                ' shifts every later field.
                GetStringData(DataString, iCurrentLocation, sDelimeter, StartDateAndTime, iNumChars, True)
                GetSingleData(DataString, iCurrentLocation, sDelimeter, Exec_Time, iNumChars)
                Dim iWarningLevel As Integer
                GetIntegerData(DataString, iCurrentLocation, sDelimeter, iWarningLevel, iNumChars)
                ' The warning level on the output form is cleared before the archived level is
                ' assigned.
                FORMOutput.ClearWarningLevel()
                FORMOutput.WarningLevel = iWarningLevel
                GetLongData(DataString, iCurrentLocation, sDelimeter, TotalPIterations, iNumChars)
                GetLongData(DataString, iCurrentLocation, sDelimeter, TotalTHIterations, iNumChars)
                GetLongData(DataString, iCurrentLocation, sDelimeter, TotalFlowIterations, iNumChars)
                GetLongData(DataString, iCurrentLocation, sDelimeter, TotalOptimizationCalls, iNumChars)

                Dim DataValue As Single
                ' Both lowered values default to -1. Each is replaced only by a positive value
                ' read with iNumChars 0, so a missing or non-positive field leaves -1.
                FlowRelaxLoweredVal = -1
                GetSingleData(DataString, iCurrentLocation, sDelimeter, DataValue, iNumChars)
                If (DataValue > 0 And iNumChars = 0) Then
                    FlowRelaxLoweredVal = DataValue
                End If
                FlowTolLoweredVal = -1
                GetSingleData(DataString, iCurrentLocation, sDelimeter, DataValue, iNumChars)
                If (DataValue > 0 And iNumChars = 0) Then
                    FlowTolLoweredVal = DataValue
                End If
                'The function will not allow the data string to be read if iNumChars is not 0. Thus, the default is set to "",
                'which is considered to be GAC.
                GetStringData(DataString, iCurrentLocation, sDelimeter, VersionRunForArchive, iNumChars, True)
                ' A nonzero iNumChars, used here as a Boolean, blanks the version string;
                ' otherwise the string that was read is passed through AddFluidComma.
                If (iNumChars) Then
                    VersionRunForArchive = ""
                Else : VersionRunForArchive = AddFluidComma(VersionRunForArchive, True)
                End If

            Case 2  '  number of valve changes done in solver - will print out message if this is not zero
                DataString = ArchiveObj.Data
                GetIntegerData(DataString, iCurrentLocation, sDelimeter, NumSpecialValveChange, iNumChars)

                If (NumSpecialValveChange > 0) Then
                    ' The array is sized with upper bound NumSpecialValveChange and filled from
                    ' index 1. Each entry is a length followed by that many characters, taken with
                    ' Mid from the current position; the position then moves past the text and one
                    ' more character.
                    ReDim SpecialValveChange(NumSpecialValveChange)
                    Dim iLength As Integer
                    For i = 1 To NumSpecialValveChange
                        GetIntegerData(DataString, iCurrentLocation, sDelimeter, iLength, iNumChars)
                        ' For example, at position 10 with length 4 the entry is characters 10 to
                        ' 13 and reading resumes at 15. A zero length, or one that would run past
                        ' the end of DataString, leaves that entry unset and advances the position
                        ' by one character only.
                        If (iLength > 0 And iCurrentLocation + iLength - 1 <= Len(DataString)) Then
                            SpecialValveChange(i) = Mid(DataString, iCurrentLocation, iLength)
                            iCurrentLocation = iCurrentLocation + iLength + 1
                        Else : iCurrentLocation = iCurrentLocation + 1
                        End If
                    Next i
                End If

            Case 4 '  Jct Messages
                iNumChars = 0
                ' ClearTransientMessagesByTime runs first. Each nonempty array item is then
                ' attached to the junction whose tag is stored in DataArrayLongData for that item.
                ClearTransientMessagesByTime()
                With ArchiveObj
                    For i = 1 To .NumArrayItems
                        DataString = .DataArray(i)
                        If (Len(DataString) > 0) Then
                            'Don't need the warning level here because it is already printed before the message
                            Dim sOpenDelim As String = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "")
                            ' The time is the last space-separated word before the localized word
                            ' for seconds. For "Warning at 12.5 seconds ..." the text before the
                            ' delimiter trims to "Warning at 12.5", and its last token gives 12.5.
                            iCurrentLocation = DataString.IndexOf(sOpenDelim)
                            Dim sTimeString As String = DataString.Substring(0, iCurrentLocation).Trim()
                            Dim sToken() As String = sTimeString.Split(" "c)
                            sTimeString = sToken(sToken.GetLength(0) - 1)
                            Dim sngTime As Single = CSingle(sTimeString, False, False)
                            Dim iJctIndex As Integer = JctIndexFromTag(CInteger(CStr(.DataArrayLongData(i)), False))
                            ' Items whose tag maps to no junction index above 0 are skipped.
                            If (iJctIndex > 0) Then
                                JctObj(iJctIndex).AddTransientMessage(DataString, sngTime)
                            End If
                        End If
                    Next i
                End With
            Case 5  'Initialize so transient tables scaled
                DataString = ArchiveObj.Data
                iNumChars = 0
                ' Object IDs are read one after another until a read reports a nonzero iNumChars.
                ' Each positive ID is mapped through JctIndexFromTag, and that junction is flagged
                ' TransientDataExtrapolated; IDs of 0 or less are read past without effect.
                While iNumChars = 0
                    GetStringData(DataString, iCurrentLocation, sDelimeter, sObjIDString, iNumChars, True)
                    If (iNumChars) Then Exit While
                    Dim iObjIndex As Integer = CInteger(sObjIDString, False)
                    If (iObjIndex > 0) Then
                        Dim iJctIndex As Integer = JctIndexFromTag(iObjIndex)
                        JctObj(iJctIndex).TransientDataExtrapolated = True
                    End If
                End While
        End Select
    End Sub

    ''' <summary>
    ''' Propagates pressures into closed legs, topping legs and summed legs whose FlowLeg is 0. It
    ''' does so by repeatedly letting a suitable end junction seed a leg through SetLegPressures,
    ''' until a full pass seeds nothing. ClosedLegIndexMap has one entry per leg: -1 means not
    ''' handled or finished, 0 means no end has seeded it yet, and 1 or 2 records which end seeded
    ''' it first.
    ''' </summary>
    Private Sub UpdateClosedLegPressures()
        Dim NumJunctsAroundLeg As Integer
        Dim LegConntoJctLeg As Integer
        Dim JctIndex As Integer
        Dim iJct As Integer
        Dim CannotSetPressure As Integer
        ' Both maps are sized 0 to NumSolverLegObjs and used from index 1. GoodClosedLegIndexMap
        ' lists, in completion order, the legs finished from their second end.
        Dim ClosedLegIndexMap(NumSolverLegObjs) As Integer
        Dim GoodClosedLegIndexMap(NumSolverLegObjs) As Integer
        Dim AnyLegsDone As Integer
        Dim iLeg As Integer
        Dim NumClosedLegsDone As Integer
        Dim ktemp As Integer

        For iLeg = 1 To NumSolverLegObjs
            If (SolverLegObj(iLeg).LegType = CLegObject.legtypeEnum.legtypeClosed) Then
                ClosedLegIndexMap(iLeg) = 0
            ElseIf (SolverLegObj(iLeg).LegType = CLegObject.legtypeEnum.legtypeTopping) Then
                ClosedLegIndexMap(iLeg) = 0
            ElseIf (SolverLegObj(iLeg).LegType = CLegObject.legtypeEnum.legtypeSummed And SolverLegObj(iLeg).FlowLeg = 0#) Then
                ClosedLegIndexMap(iLeg) = 0
            Else
                ClosedLegIndexMap(iLeg) = -1
            End If
            SolverLegObj(iLeg).LegDoneStatus = 0
        Next iLeg

        ' The set pressure routine works outward starting with all those junctions that have a known pressure.
        NumClosedLegsDone = 0
        ' AnyLegsDone starts at -1 (True) so that the first pass runs. Each pass clears it, and
        ' only a seeding sets it again, so the loop stops after a pass with no change.
        AnyLegsDone = -1

        Do While (AnyLegsDone)
            AnyLegsDone = 0
            For iLeg = 1 To NumSolverLegObjs
                If (ClosedLegIndexMap(iLeg) <> -1) Then
                    For LegConntoJctLeg = 1 To 2 'loop through this twice, once for the FirstJct and once for the Last Jct in the leg
                        JctIndex = SolverLegObj(iLeg).JctIndexAtEndPoint(LegConntoJctLeg)  'FirtJct for pass 1 LastJct (2nd point) for pass 2
                        NumJunctsAroundLeg = 0
                        CannotSetPressure = 0
                        ' A value of -1 in CannotSetPressure is what leads to SetLegPressures for
                        ' this end below. It is set when JctCanSetLegPressure accepts the leg and
                        ' junction, when the junction's SolutionStatus is 0, when a type 16
                        ' junction has SpecialConditionSolver 0, or when another leg at the
                        ' junction lies outside the map.
                        If (JctCanSetLegPressure(iLeg, JctIndex)) Then
                            CannotSetPressure = -1
                        ElseIf (JctObj(JctIndex).SolutionStatus = 0) Then
                            CannotSetPressure = -1
                        ElseIf ((JctObj(JctIndex).JctType = 16) = True And JctObj(JctIndex).SpecialConditionSolver = 0) Then
                            CannotSetPressure = -1
                        Else
                            For iJct = 1 To JctObj(JctIndex).NumLegsAtJct
                                ktemp = JctObj(JctIndex).LegsAtJct(iJct)
                                If (iLeg <> ktemp) Then
                                    If (ClosedLegIndexMap(ktemp) = -1) Then
                                        ' At a type 27 junction with SpecialConditionSolver of 3
                                        ' or more, an outside leg counts only if
                                        ' Solver3.ThreeWayValveCanPassPressure allows pressure to
                                        ' pass between the two legs.
                                        If (JctObj(JctIndex).JctType = 27 And JctObj(JctIndex).SpecialConditionSolver >= 3) Then
                                            If (Solver3.ThreeWayValveCanPassPressure(iLeg, ktemp, JctIndex)) Then
                                                CannotSetPressure = -1 'this junction cannot set the pressure
                                                Exit For
                                            End If
                                        Else
                                            CannotSetPressure = -1 'this junction cannot set the pressure
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next iJct
                        End If
                        ' The junction-type rules below run after the checks above and can clear
                        ' the flag back to 0, so that this end does not seed the leg.
                        If (JctObj(JctIndex).SpecialConditionSolver = 1) Then
                            If (JctObj(JctIndex).JctType = 16 And JctObj(JctIndex).NumberOfPipes > 1) Then
                                'Do nothing
                            ElseIf (JctObj(JctIndex).JctType = 3) Then
                                If (JctObj(JctIndex).JFlowKnown.UseReferencePressure) Then 'Reference Pressure
                                Else
                                    CannotSetPressure = 0
                                End If
                            Else
                                CannotSetPressure = 0
                            End If
                        ElseIf (JctObj(JctIndex).JctType = 9 And Not (JctIsPDCV(JctIndex))) Then
                            If (JctObj(JctIndex).ModelStatus = 6) Then
                                'Do nothing
                            ElseIf (JctObj(JctIndex).ModelStatus = 2) Then
                                'should keep booster
                            ElseIf (JctObj(JctIndex).ModelStatus = 3 Or JctObj(JctIndex).ModelStatus = 4) Then
                                If (IsObjClosedByItself(objtypesEnum.objtypeJct, JctObj(JctIndex).Number, JctObj(JctIndex).JctClosedBy)) Then
                                    CannotSetPressure = 0
                                ElseIf (JctObj(JctIndex).JControlValve.FailureActionInletSolver = 0 Or JctObj(JctIndex).JControlValve.AlwaysControl) Then
                                    'Do nothing
                                Else
                                    CannotSetPressure = 0
                                End If
                            Else
                                CannotSetPressure = 0
                            End If
                        ElseIf (JctObj(JctIndex).JctType = 17) Then
                            If (Not (JctObj(JctIndex).SpecialConditionSolver = 2) And Not (IsSubmergedPump(JctIndex))) Then
                                CannotSetPressure = 0
                            ElseIf (JctObj(JctIndex).ModelStatus = 5) Then
                                CannotSetPressure = 0
                            End If
                        ElseIf (JctObj(JctIndex).JctType = 27) Then
                            ' For type 27, an end is cleared when the leg's pipe at that end is
                            ' the junction's slot-2 pipe with SpecialConditionSolver 3 or 1, or
                            ' its slot-3 pipe with 4 or 1. The first end checks the leg's first
                            ' pipe, and the last end checks LastPipeIndex(False).
                            If (LegConntoJctLeg = 1) Then
                                If (SolverLegObj(iLeg).PipeIndex(1) = JctObj(JctIndex).PipeIndex(2) And (JctObj(JctIndex).SpecialConditionSolver = 3 Or JctObj(JctIndex).SpecialConditionSolver = 1)) Then
                                    CannotSetPressure = 0
                                ElseIf (SolverLegObj(iLeg).PipeIndex(1) = JctObj(JctIndex).PipeIndex(3) And (JctObj(JctIndex).SpecialConditionSolver = 4 Or JctObj(JctIndex).SpecialConditionSolver = 1)) Then
                                    CannotSetPressure = 0
                                End If
                            Else
                                If (SolverLegObj(iLeg).LastPipeIndex(False) = JctObj(JctIndex).PipeIndex(2) And (JctObj(JctIndex).SpecialConditionSolver = 3 Or JctObj(JctIndex).SpecialConditionSolver = 1)) Then
                                    CannotSetPressure = 0
                                ElseIf (SolverLegObj(iLeg).LastPipeIndex(False) = JctObj(JctIndex).PipeIndex(3) And (JctObj(JctIndex).SpecialConditionSolver = 4 Or JctObj(JctIndex).SpecialConditionSolver = 1)) Then
                                    CannotSetPressure = 0
                                End If
                            End If
                        ElseIf (JctObj(JctIndex).JctType = 21) Then
                            If (JctObj(JctIndex).SpecialConditionSolver <> 2) Then
                                CannotSetPressure = 0
                            End If
                        End If
                        ' An end seeds the leg only if it is not the end already recorded in the
                        ' map, so the same end is never used twice. CannotSetPressure And a
                        ' Boolean is a bitwise And on -1 or 0. The junction's SolutionStatus is
                        ' reset to 0 before SetLegPressures runs.
                        If (CannotSetPressure And (ClosedLegIndexMap(iLeg) <> LegConntoJctLeg)) Then
                            JctObj(JctIndex).SolutionStatus = 0
                            SetLegPressures(iLeg, JctIndex, LegConntoJctLeg, NumJunctsAroundLeg)
                            ' If the other end had already seeded this leg, the leg is finished.
                            ' It is listed as done when Not NumJunctsAroundLeg is nonzero; because
                            ' Not on an Integer is bitwise, that test fails only for -1.
                            ' NumJunctsAroundLeg is then forced to -1 so the check below removes
                            ' the leg. On a first seeding, the map records this end instead.
                            If (ClosedLegIndexMap(iLeg) > 0) Then
                                If Not (NumJunctsAroundLeg) Then
                                    NumClosedLegsDone = NumClosedLegsDone + 1
                                    GoodClosedLegIndexMap(NumClosedLegsDone) = iLeg
                                    SolverLegObj(iLeg).LegDoneStatus = -1
                                End If
                                NumJunctsAroundLeg = -1
                            Else
                                ClosedLegIndexMap(iLeg) = LegConntoJctLeg
                            End If
                            AnyLegsDone = -1
                        End If
                        ' Any nonzero NumJunctsAroundLeg drops the leg from the map, which skips
                        ' its other end in this pass and removes the leg from all later passes.
                        If (NumJunctsAroundLeg) Then
                            ClosedLegIndexMap(iLeg) = -1
                            Exit For   'Exit the for loop because there is not enough information for the leg to do anything this pass
                        End If
                    Next
                End If

            Next iLeg

        Loop
    End Sub

    ''' <summary>
    ''' Copies FlowLeg into legs of type legtypeDependent and legtypeDependentDirect from the leg on
    ''' the other side of a pressure-controlling junction at one of their ends. It repeats passes
    ''' until a pass sets nothing. LegDoneStatus 0 marks a dependent leg still to be set, and -1 a
    ''' leg whose flow is known; every non-dependent leg starts at -1.
    ''' </summary>
    Private Sub UpdateDependentFlows()
        Dim LegsBeingSet As Boolean
        Dim iLeg As Integer
        Dim DepLeg As Integer
        Dim TempCLegObject As CLegObject
        Dim JctIndex As Integer
        Dim NumLegsDone As Integer
        NumLegsDone = 0
        For iLeg = 1 To NumSolverLegObjs
            With SolverLegObj(iLeg)
                Select Case .LegType
                    Case CLegObject.legtypeEnum.legtypeDependent, CLegObject.legtypeEnum.legtypeDependentIndirect, CLegObject.legtypeEnum.legtypeDependentDirect
                        .LegDoneStatus = 0
                        ' NumLegsDone only flags that at least one dependent leg exists; it is not
                        ' a count. Legs of type legtypeDependentIndirect are marked 0 here, but
                        ' the loop below never sets them.
                        NumLegsDone = -1
                    Case Else
                        .LegDoneStatus = -1

                End Select
            End With
        Next iLeg

        If (NumLegsDone) Then
            LegsBeingSet = True

            Do While (LegsBeingSet = True)
                LegsBeingSet = False  'No links have been set
                For iLeg = 1 To NumSolverLegObjs
                    TempCLegObject = SolverLegObj(iLeg)
                    If ((TempCLegObject.LegType = CLegObject.legtypeEnum.legtypeDependent Or TempCLegObject.LegType = CLegObject.legtypeEnum.legtypeDependentDirect) And TempCLegObject.LegDoneStatus = 0) Then
                        ' The controlling junction is found in a fixed order: JctIsPRV on the last
                        ' junction, then JctIsPSV on the first, JctIsControlDischargePressurePump
                        ' on the last and JctIsControlSuctionPressurePump on the first. The first
                        ' match wins, and no match gives DepLeg 0. DepLeg is the junction's first
                        ' listed leg unless that is this leg, in which case it is the second; only
                        ' those two entries are examined.
                        JctIndex = TempCLegObject.LastJctIndex
                        If (JctIsPRV(JctIndex)) Then
                            DepLeg = JctObj(TempCLegObject.LastJctIndex).LegsAtJct(1) 'arrives at end of leg
                            If (DepLeg = iLeg) Then DepLeg = JctObj(TempCLegObject.LastJctIndex).LegsAtJct(2)
                        Else
                            JctIndex = TempCLegObject.FirstJctIndex 'May be known first then!
                            If (JctIsPSV(JctIndex)) Then
                                DepLeg = JctObj(TempCLegObject.FirstJctIndex).LegsAtJct(1)
                                If (DepLeg = iLeg) Then DepLeg = JctObj(TempCLegObject.FirstJctIndex).LegsAtJct(2)
                            Else
                                JctIndex = TempCLegObject.LastJctIndex
                                If (JctIsControlDischargePressurePump(JctIndex)) Then
                                    DepLeg = JctObj(TempCLegObject.LastJctIndex).LegsAtJct(1)
                                    If (DepLeg = iLeg) Then DepLeg = JctObj(TempCLegObject.LastJctIndex).LegsAtJct(2)
                                Else
                                    JctIndex = TempCLegObject.FirstJctIndex
                                    If (JctIsControlSuctionPressurePump(JctIndex)) Then
                                        DepLeg = JctObj(TempCLegObject.FirstJctIndex).LegsAtJct(1)
                                        If (DepLeg = iLeg) Then DepLeg = JctObj(TempCLegObject.FirstJctIndex).LegsAtJct(2)
                                    Else
                                        DepLeg = 0
                                    End If
                                End If
                            End If
                        End If
                        If (DepLeg > 0) Then
                            ' And binds tighter than Or, so the flow is copied when DepLeg is not
                            ' of type legtypeDependent, or when it is and is already done. A
                            ' DepLeg of either other dependent type is copied even if not yet set.
                            If (Not (SolverLegObj(DepLeg).LegType = CLegObject.legtypeEnum.legtypeDependent)) Or SolverLegObj(DepLeg).LegType = CLegObject.legtypeEnum.legtypeDependent And SolverLegObj(DepLeg).LegDoneStatus = -1 Then
                                TempCLegObject.FlowLeg = SolverLegObj(DepLeg).FlowLeg
                                TempCLegObject.LegDoneStatus = -1
                                ' Setting a leg asks for another pass, so a chain resolves over
                                ' several passes. If leg 3 depends on leg 5 of type
                                ' legtypeDependent, which depends on an independent leg 2, pass 1
                                ' sets leg 5 and pass 2 sets leg 3. Dependent legs that depend on
                                ' each other in a cycle stay at LegDoneStatus 0.
                                LegsBeingSet = True
                            End If
                        End If
                    End If
                Next iLeg
            Loop
        End If
    End Sub
End Module
