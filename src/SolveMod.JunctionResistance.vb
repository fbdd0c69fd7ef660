' Computes the flow resistance a junction adds to an adjoining pipe, plus a cost lookup for pipes
' and junctions. RJct picks a reference pipe, chooses a loss coefficient by junction type, flow
' sign and which end of the calling pipe the junction sits on, then converts that coefficient
' using the reference pipe's solver-reduced area and the junction density. Every step reads shared
' module state (JctObj, PipeObj, the per-pipe KLJ_ tables and COMPDATA system settings), so those
' must be populated before any call. GetObjCostValue reads a cost from a pipe or junction object
' and zeroes results that do not exceed a threshold.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module SolveMod

#Region "Junction Functions"

    ''' <summary>
    ''' Returns resistance for the junction jct as seen from Pipe at mass flow mdot, and passes the
    ''' underlying loss coefficient back through KFactor; only jct, Pipe, mdot, TimeStep, KFactor,
    ''' IsTransientFlow and ForceNewtonian are read here.
    ''' </summary>
    Public Function RJct(ByRef jct As Integer, ByRef Pipe As Integer, ByVal mdot As Double, Optional ByRef DP As Double = 0, Optional ByRef TimeStep As Integer = -1, Optional ByRef KFactor As Single = 0, Optional ByRef IsTransientFlow As Boolean = False, Optional ByVal ForceNewtonian As Boolean = False) As Double

        ' Kfac is Single, so Double results assigned to it are stored at Single precision, which
        ' Option Strict Off permits without an explicit conversion.
        Dim Kfac As Single
        ' PipeNum is the reference pipe whose area and density scale the coefficient; UseMeI is
        ' only a scratch value for choosing it.
        Dim PipeNum As Integer : Dim UseMeI As Integer

        ' With ErrorTrap set, any runtime error jumps to JctError and yields a tiny resistance;
        ' with it clear, errors propagate to the caller.
        If ErrorTrap Then On Error GoTo JctError

        Kfac = 0#

        '--------------------------------------------------
        '   Set loss coefficients for non-Darby junctions
        '--------------------------------------------------

        Select Case JctObj(jct).JctType
        ' These junction types add no resistance for any flow, and this early return leaves the
        ' caller's KFactor variable unchanged.
        Case 22, 23, 25
            Return 0.0#
        Case Else

            '--------------------------------------------------------------------------------------
            '   Set flow direction (PipeNum) for flow inward
            '--------------------------------------------------------------------------------------

            If mdot = 0 Then
                ' Every flow-sign branch below makes the same choice, so the reference pipe
                ' depends only on junction type, never on mdot or on which end the junction is.
                Select Case JctObj(jct).JctType
                Case 1, 2, 4, 7, 16, 24, 27
                    PipeNum = Pipe
                Case Else
                    ' For other types the reference pipe is the junction's second connection when
                    ' its signed index is positive, else the first, so it is the same whichever
                    ' adjoining pipe called.
                    If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                    PipeNum = UseMeI
                End Select
                ' At zero flow neither coefficient branch below runs, so Kfac stays 0, KFactor is
                ' set to 0 and the returned resistance is 0.
                Kfac = 0.0
            ElseIf mdot > 0 Then
                If PipeObj(Pipe).UpstreamJctIndex = jct Then
                    Select Case JctObj(jct).JctType

                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select
                Else
                    Select Case JctObj(jct).JctType

                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select
                End If
            ElseIf mdot < 0 Then
                If PipeObj(Pipe).UpstreamJctIndex = jct Then
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select
                Else
                    Select Case JctObj(jct).JctType

                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select
                End If
            End If

            '----------------------------------------------------
            '   Calculate loss coefficients for each joint per configuration
            '----------------------------------------------------

            If mdot > 0 Then
                ' Positive flow at the pipe's upstream junction means the junction feeds the pipe;
                ' here the full set of junction types is evaluated, with Case Else falling back to
                ' JctConstant(jct, 0).
                If PipeObj(Pipe).UpstreamJctIndex = jct Then
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 24, 27
                        ' The KLJ_ tables are indexed by the calling Pipe, not PipeNum, with
                        ' separate tables for each end and flow sign.
                        Kfac = (KLJ_UpJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False))
                    Case 28 'Var Area
                        Kfac = 0
                    Case 16
                        Kfac = KLJ_UpJctFlowPositive(Pipe)
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            ' This term is the inverse of the final conversion, so when the
                            ' non-Newtonian correction and DesignFactor are 1 and the junction
                            ' density equals the pipe rho, the returned resistance contains rSpray
                            ' unchanged on top of the K-based part.
                            Kfac = Kfac + JctObj(jct).JSpray.rSpray * 2 * 32.17404 * PipeObj(PipeNum).rho * PipeObj(PipeNum).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfac = Kfac * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case 9
                        If JctObj(jct).JControlValve.ValveType = 3 Then
                            ' Valve type 3 gives zero under solver condition 2; otherwise
                            ' FindKFactor is called with loss type 3 and flow type 0 fixed here,
                            ' not taken from the valve data.
                            If JctObj(jct).SpecialConditionSolver = 2 Then Kfac = 0.0 Else Kfac = FindKFactor(jct, 3, 0, mdot, PipeNum)
                        Else
                            ' Other control valves add loss only in the inadequate state; in any
                            ' other state Kfac stays 0.
                            If JctObj(jct).GetJctState = jctstatusEnum.jctstatusInadequate Then
                                Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , ForceNewtonian)
                            End If
                        End If
                    Case 6
                        ' The 3K method applies only to elbow type 4 and the equivalent-length
                        ' methods only to elbow type 5; any other combination uses the junction
                        ' constant.
                        If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JElbow.ElbowType = 4 Then
                            Kfac = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf (COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric) And JctObj(jct).JElbow.ElbowType = 5 Then
                            Kfac = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            ' The equivalent-length coefficient is rescaled by the squared area
                            ' ratio, e.g. a ratio of 0.5 turns K = 1 into K = 4.
                            Kfac = Kfac / JctObj(jct).BaseAreaRatio ^ 2
                        Else
                            Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                        End If
                    Case 20
                        Kfac = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 15
                        Kfac = FindKFactor(jct, JctObj(jct).JHeatExch.LossType, JctObj(jct).JHeatExch.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 12
                        Kfac = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 8
                        If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                            Kfac = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf (COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                            Kfac = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            Kfac = Kfac / JctObj(jct).BaseAreaRatio ^ 2
                        Else
                            Kfac = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                        End If
                    Case 7
                        ' Tee loss is computed for the calling Pipe, timestep and transient flag,
                        ' and is the one coefficient later allowed to stay negative.
                        Kfac = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case 17
                        Kfac = 0.0
                    Case Else
                        Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , ForceNewtonian)
                    End Select
                Else
                    ' At the downstream end under positive flow, fluid arrives from the pipe; the
                    ' Select below has no Case Else, so any type not listed there contributes no
                    ' loss.
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select

                    '---------------------------------------------------
                    '   Set the loss coefficients for positive flows
                    '---------------------------------------------------

                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 24, 27

                        Kfac = (KLJ_DownJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False))
                    Case 16
                        Kfac = KLJ_DownJctFlowPositive(Pipe)
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfac = Kfac + JctObj(jct).JSpray.rSpray * 2 * 32.17404 * PipeObj(PipeNum).rho * PipeObj(PipeNum).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfac = Kfac * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case 3
                        ' Flow-known junctions add their constant only when Position is 1 here;
                        ' Position 0 is charged instead at the upstream end under negative flow.
                        If JctObj(jct).JFlowKnown.Position = 1 Then
                            Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                        End If
                    Case 8
                        ' Valves, and orifices below, are charged on this side only when ExitType
                        ' is -1.
                        If JctObj(jct).JValve.ExitType = -1 Then
                            If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                                Kfac = FindJct3KFactor(jct, Pipe, mdot)
                            ElseIf (COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                                Kfac = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                Kfac = Kfac / JctObj(jct).BaseAreaRatio ^ 2
                            Else
                                Kfac = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                            End If
                        End If
                    Case 12
                        If JctObj(jct).JOrifice.ExitType = -1 Then Kfac = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 7
                        Kfac = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    End Select
                End If
                'end of --- If PipeObj(Pipe).UpstreamJctIndex = jct Then---------------

            ElseIf mdot < 0 Then
                ' Negative flow at the upstream junction means fluid leaves the pipe into it; as
                ' with positive flow at the downstream end, only the listed types contribute and
                ' others keep Kfac at 0.
                If PipeObj(Pipe).UpstreamJctIndex = jct Then
                    '--------------------------------------------------
                    '   Set the loss coefficients for negative flows
                    '--------------------------------------------------
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 24, 27
                        Kfac = (KLJ_UpJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False))
                    Case 28
                        Kfac = 0
                    Case 16
                        Kfac = KLJ_UpJctFlowNegative(Pipe)
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfac = Kfac + JctObj(jct).JSpray.rSpray * 2 * 32.17404 * PipeObj(PipeNum).rho * PipeObj(PipeNum).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfac = Kfac * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case 3
                        If JctObj(jct).JFlowKnown.Position = 0 Then
                            Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                        End If
                    Case 7
                        Kfac = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    End Select
                Else
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeNum = Pipe
                    Case Else
                        If JctObj(jct).PipeIndexSigned(2) > 0 Then UseMeI = JctObj(jct).PipeIndex(2) Else UseMeI = JctObj(jct).PipeIndex(1)
                        PipeNum = UseMeI
                    End Select

                    ' Negative flow at the downstream end means the junction feeds the pipe, so
                    ' nearly the full type set applies, but elbows (type 6) get only the
                    ' junction-constant path and control valve type 3 is always zero here.
                    Select Case JctObj(jct).JctType
                    Case 1, 2, 4, 24, 27
                        Kfac = (KLJ_DownJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False))
                    Case 28   'Var Area
                        Kfac = 0
                    Case 16
                        Kfac = KLJ_DownJctFlowNegative(Pipe)
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfac = Kfac + JctObj(jct).JSpray.rSpray * 2 * 32.17404 * PipeObj(PipeNum).rho * PipeObj(PipeNum).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfac = Kfac * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case 20
                        Kfac = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 9
                        If JctObj(jct).JControlValve.ValveType = 3 Then
                            Kfac = 0.0
                        Else
                            If JctObj(jct).GetJctState = jctstatusEnum.jctstatusInadequate Then
                                Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , ForceNewtonian)
                            End If
                        End If
                    Case 15
                        Kfac = FindKFactor(jct, JctObj(jct).JHeatExch.LossType, JctObj(jct).JHeatExch.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 12
                        Kfac = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt)
                    Case 8
                        If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                            Kfac = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf (COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                            Kfac = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            Kfac = Kfac / JctObj(jct).BaseAreaRatio ^ 2
                        Else
                            Kfac = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeNum, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                        End If
                    Case 17
                        Kfac = 0.0
                    Case 7
                        Kfac = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , False)
                    Case Else
                        Kfac = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeNum, 1, TimeStep, , ForceNewtonian)
                    End Select
                End If
            End If

            '   Convert to fr loss

            If Kfac < 0 And Not JctObj(jct).JctType = 7 Then Kfac = 0

            ' KFactor reports the clamped coefficient before DesignFactor and before conversion to
            ' resistance.
            KFactor = Kfac

            ' Converts K to resistance with the junction density and the reference pipe area; e.g.
            ' DesignFactor 1, K = 2, density 62.4, area 0.05 gives 2 × 0.5 × 0.0069444 / (32.17404
            ' × 62.4 × 0.0025) ≈ 0.001384.
            Return _
                JctObj(jct).DesignFactor * Kfac * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(jct, PipeNum) * PipeObj(PipeNum).Area(diaChangeEnum.diaSolverReduced) ^ 2)

        End Select

JctError:
        ' Reached only through the error handler, since both normal paths return earlier; the
        ' result is a small positive resistance rather than zero.
        Return 1.0E-10
    End Function

    Private Function FindKFactorSwingCheckValve(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef mdot As Double, ByRef PipeIndex As Integer, Optional ByRef PipeAreaForLoss As Single = -1) As Double

    End Function

    Friend Sub RunBatch()
    End Sub

    ''' <summary>
    ''' Looks up a cost only when TransFileIndex is zero or negative; any other index, or an object
    ''' type other than pipe or junction, leaves value at its default of 0.
    ''' </summary>
    Public Function GetObjCostValue(ByRef TransFileIndex As Integer, ByRef ObjType As COMPDATA.objtypesEnum,
      ByRef ObjIndex As Integer, ByRef CostType As GlobalMod.optobjCostTypeEnum,
      Optional ByRef PipeCostType As COMPDATA.objtypesEnum = COMPDATA.objtypesEnum.objtypePipe) As Single

        Dim value As Single
        If TransFileIndex <= 0 Then
            Select Case ObjType
                ' PipeCostType is forwarded only for pipes; junction costs use CostType alone.
                Case COMPDATA.objtypesEnum.objtypePipe : value = PipeObj(ObjIndex).GetCostForType(CostType, PipeCostType)
                Case COMPDATA.objtypesEnum.objtypeJct : value = JctObj(ObjIndex).GetCostForType(CostType)
            End Select
        End If

        ' A cost that does not strictly exceed the threshold from GetSpecialOutputFlags is
        ' reported as 0, so a value equal to the threshold also becomes 0.
        Return If(value > COMMON.GetSpecialOutputFlags(0, True), value, 0)

    End Function

#End Region

End Module
