' Computes a loss coefficient for one pipe at a wye junction from the flow split and area ratios.
' The caller passes the junction's flows in FlowPipeTee, indexed 1 for run, 2 for branch and 3 for
' trunk. Before any loss is formed, each side flow's fraction of the trunk flow is clamped, and
' the clamped flow is written back into the caller's array. Only pattern 5 produces a nonzero
' result. The LossType 2 setting, patterns 1 to 4 and the trunk pipe all yield zero.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module SolveMod

    ''' <summary>
    ''' FlowPipeTee is ByRef, so clamping below changes the caller's flows. Angle is ByVal, so
    ''' halving it here does not affect the caller.
    ''' </summary>
    Private Function WyeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        Dim n1 As Integer, n2 As Integer, n3 As Integer
        Dim d1 As Single, d2 As Single
        Dim A As Single, B As Single
        Dim LossValue As Single
        Dim TVP As Single
        Dim BVP As Single
        ' Both DT and D2PI are 1, so they leave every expression they appear in unchanged.
        Dim DT As Single = 1, D2PI As Single = 1
        'changed to user defined since it won't work with zero splits
        Dim MinF1 As Single
        ' A setting outside 0 to 0.1 falls back to 0.001. With a setting of 0, the lower clamp
        ' never fires, because a ratio made with Abs cannot be below zero.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            MinF1 = UserMinFlowSplit
        Else : MinF1 = 0.001 'default
        End If

        ' This check runs before any flow is touched, so LossType 2 leaves FlowPipeTee unmodified.
        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            WyeLoss = 0
            Exit Function
        End If

        ' The junction's pipe list maps run, branch and trunk to global pipe indexes, which are
        ' then compared against PipeIndex.
        With JctObj(JctIndex)
            n1 = .PipeIndex(TypeCode.run)
            n2 = .PipeIndex(TypeCode.branch)
            n3 = .PipeIndex(TypeCode.trunk)
        End With

        Select Case Pattern
            Case 1, 2, 3, 4 'not done yet
                WyeLoss = 0

            Case 5
                ' Both coded patterns use half of the supplied angle. For example, an angle of 60
                ' becomes 30.
                Angle = Angle / 2
                With PipeObj(n3)
                    ' This is the trunk's flow per reduced area, the reference velocity that the
                    ' final scaling uses.
                    TVP = FlowPipeTee(3) / (.Area(diaChangeEnum.diaSolverReduced) * DT)
                    d1 = Abs(FlowPipeTee(1) / FlowPipeTee(3) * D2PI)
                    If d1 > 1 Then d1 = 1
                    A = PipeObj(n1).Area(diaChangeEnum.diaSolverReduced) / .Area(diaChangeEnum.diaSolverReduced)
                    ' With MinF1 = 0.001, a trunk flow of 1 and a run flow of 0.0005 give d1 =
                    ' 0.0005. That is raised to 0.001, and the run flow becomes 0.001 with its
                    ' sign kept. A zero flow keeps Sign 0 and stays zero, even though d1 is
                    ' raised.
                    If d1 < MinF1 Then
                        d1 = MinF1
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * d1 * Abs(FlowPipeTee(3) / D2PI)
                    ElseIf d1 > (1 - MinF1) Then
                        d1 = 1 - MinF1
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * d1 * Abs(FlowPipeTee(3) / D2PI)
                    End If
                    d2 = Abs(FlowPipeTee(2) / FlowPipeTee(3) * D2PI)
                    If d2 > 1 Then d2 = 1
                    B = PipeObj(n2).Area(diaChangeEnum.diaSolverReduced) / .Area(diaChangeEnum.diaSolverReduced)
                    If d2 < MinF1 Then
                        d2 = MinF1
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * d2 * Abs(FlowPipeTee(3) / D2PI)
                    ElseIf d2 > (1 - MinF1) Then
                        d2 = 1 - MinF1
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * d2 * Abs(FlowPipeTee(3) / D2PI)
                    End If
                    ' Clamping has already happened by this point, so a call for the trunk still
                    ' adjusts the side flows before returning 0.
                    If PipeIndex = n3 Then
                        WyeLoss = 0
                    Else
                        If PipeIndex = n1 Then
                            ' The flow ratio is divided by the area ratio, then squared and also
                            ' taken linearly. KsPrime supplies an angle-dependent term.
                            LossValue = 1 + (1 - KsPrime(Angle)) * (d1 / A) ^ 2 - 2 * (d1 / A) * Cos(0.01745329277777778 * Angle)
                            BVP = FlowPipeTee(1) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * DT)

                        ElseIf PipeIndex = n2 Then
                            LossValue = 1 + (1 - KsPrime(Angle)) * (d2 / B) ^ 2 - 2 * (d2 / B) * Cos(0.01745329277777778 * Angle)
                            BVP = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * DT)
                        End If
                        ' A zero pipe flow gives BVP = 0, so the result is 0 rather than a
                        ' division by zero. This also covers a PipeIndex that matches none of the
                        ' three pipes.
                        If Abs(BVP) > 0.0000000001 Then
                            ' For example, LossValue = 0.5 with TVP = 2 and BVP = 1 gives 0.5 × 4
                            ' = 2.
                            WyeLoss = LossValue * ((TVP / BVP) ^ 2)
                        Else : WyeLoss = 0
                        End If
                    End If
                End With

            Case 6
                Angle = Angle / 2
                With PipeObj(n3)

                    d1 = Abs(FlowPipeTee(1) / FlowPipeTee(3) * D2PI)
                    If d1 > 1 Then d1 = 1
                    A = PipeObj(n1).Area(diaChangeEnum.diaSolverReduced) / .Area(diaChangeEnum.diaSolverReduced)
                    If d1 < MinF1 Then
                        d1 = MinF1
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * d1 * Abs(FlowPipeTee(3) / D2PI)
                    ElseIf d1 > (1 - MinF1) Then
                        d1 = 1 - MinF1
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * d1 * Abs(FlowPipeTee(3) / D2PI)
                    End If
                    d2 = Abs(FlowPipeTee(2) / FlowPipeTee(3) * D2PI)
                    If d2 > 1 Then d2 = 1
                    B = PipeObj(n2).Area(diaChangeEnum.diaSolverReduced) / .Area(diaChangeEnum.diaSolverReduced)
                    If d2 < MinF1 Then
                        d2 = MinF1
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * d2 * Abs(FlowPipeTee(3) / D2PI)
                    ElseIf d2 > (1 - MinF1) Then
                        d2 = 1 - MinF1
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * d2 * Abs(FlowPipeTee(3) / D2PI)
                    End If
                    If PipeIndex = n3 Then
                        WyeLoss = 0
                    Else
                        ' The halved angle selects a coefficient band. A supplied 60 becomes 30,
                        ' which falls in the under-40 band.
                        Select Case Angle
                            Case Is < 20
                                ' With d1 = d2 = 0.5 in the first band, A = 3.65 + 0.00875 − 0.925
                                ' − 2.64 = 0.09375.
                                A = 7.3 * d1 + 0.07 * (d1 ^ 4 + d2 ^ 4) - 3.7 * d1 ^ 2 - 2.64
                                B = 7.3 * d2 + 0.07 * (d1 ^ 4 + d2 ^ 4) - 3.7 * d2 ^ 2 - 2.64
                            Case Is < 40
                                A = 6.6 * d1 + 0.25 * (d1 ^ 4 + d2 ^ 4) - 3 * d1 ^ 2 - 2.3
                                B = 6.6 * d2 + 0.25 * (d1 ^ 4 + d2 ^ 4) - 3 * d2 ^ 2 - 2.3
                            Case Else
                                A = 5.6 * d1 + 0.5 * (d1 ^ 4 + d2 ^ 4) - 2 * d1 ^ 2 - 1.8
                                B = 5.6 * d2 + 0.5 * (d1 ^ 4 + d2 ^ 4) - 2 * d2 ^ 2 - 1.8
                        End Select

                        If PipeIndex = n1 Then
                            If FlowPipeTee(1) <> 0 Then
                            Else : WyeLoss = 0
                            End If

                        ElseIf PipeIndex = n2 Then
                            If FlowPipeTee(2) <> 0 Then
                            Else : WyeLoss = 0
                            End If
                        End If
                    End If
                End With

        End Select
    End Function

End Module
