' Computes the pressure drops reported for junctions and pipes, the Darcy friction factor and
' junction K factors used by the solver, and the reset of solver arrays before a run. Most
' junction branches read the output stagnation pressures and flows already stored on the connected
' pipes, so they are only meaningful after a solution exists. Where one number cannot describe a
' junction, such as a split with nonzero K or a plenum, a special output flag from
' COMMON.GetSpecialOutputFlags is returned instead. Pipe drops are friction plus hydrostatic
' terms. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
#Region "Imports"
Imports System.Math
Imports C1.Win.C1List
Imports AFT.FrmErrMsg
Imports AFT.FrmErrSearch
Imports AFT
Imports AFT.My.Resources
#End Region

Partial Friend Module SolveMod

#Region "Declarations"

    'Other


#End Region

#Region "VB6 JUNCT_DPJct"
    'Junction pressure drop
    Function DP_Jct(ByRef JctIndex As Integer) As Single

        Dim PUp As Integer
        Dim PDown As Integer
        Dim DeltaP As Single
        Dim UpPipeIndex As Integer
        Dim DownPipeIndex As Integer

        'Now check to see if this junction has been declared closed
        With JctObj(JctIndex)
            ' The closed or blocked test comes first, so a closed junction returns the closed flag
            ' before any connected pipe is looked up.
            If .SolutionStatus >= jctstatusEnum.jctstatusBlockedClosed Then  ' junctions that are closed due to blocking
                DP_Jct = COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagDeltaPressureClosed, False)
                Exit Function
            End If

            ' And binds tighter than Or here, so this is true for a check valve with
            ' SpecialConditionSolver 1, or for any junction with a non-empty JctClosedBy text and
            ' a nonzero SolutionStatus.
            If (.JctType = JctTypeEnum.jctCheckValve And .SpecialConditionSolver = 1) Or
                Len(.JctClosedBy) > 0 And .SolutionStatus <> 0 Then
                'Do not calculate K value or pressure drop
                DP_Jct = COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagDPClosedKReverseFlow, False)
                Exit Function
            End If

            ' A pump that is not submerged falls in the first branch: its drop is minus its rise,
            ' which the pump summary and the pump vs. system graphs read.
            If JctObj(JctIndex).JctType <> JctTypeEnum.jctTeeFlowSplit _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctTeeBranchFlowCombining _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctWyeFlowSplit _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctPipeExpandContract _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctTeeWye _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctSprayNozzle _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctSAV _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctFourWayCross _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctCFV _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctSDV _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctPlenum _
                    And JctObj(JctIndex).JctType <> JctTypeEnum.jctFogNozzle _
                    And Not (ReliefValveType(JctIndex) = 3 _
                                And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen) _
                    And Not (ReliefValveType(JctIndex) = 2 _
                               And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen) _
                    And Not (Is_Exit_Type(JctIndex)) _
                    And Not IsSubmergedPump(JctIndex) _
                    And JctObj(JctIndex).NumberOfPipes > 1 Then

                'Find flow leaving the junction (Pstag-hydrostatic) and pressure
                'drop between a pipe entering the junction and the incoming pipe
                With JctObj(JctIndex)
                    ' The sign of the first signed pipe entry picks which of the first two
                    ' connected pipes is upstream; a positive entry makes pipe 1 the upstream one.
                    ' Only the first two pipes are read.
                    If .PipeIndexSigned(1) > 0 Then
                        UpPipeIndex = .PipeIndex(1)
                        DownPipeIndex = .PipeIndex(2)
                    Else
                        UpPipeIndex = .PipeIndex(2)
                        DownPipeIndex = .PipeIndex(1)
                    End If
                End With

                ' FindPipeEndpoint gives the end of each pipe that touches this junction, so both
                ' stagnation pressures are taken at the junction side rather than at the far ends.
                PUp = FindPipeEndpoint(UpPipeIndex, JctIndex)
                PDown = FindPipeEndpoint(DownPipeIndex, JctIndex)

                ' Positive when the upstream side is higher, e.g. 50 upstream and 45 downstream
                ' gives 5; a pump that raises pressure therefore gives a negative value.
                DeltaP = PipeObj(UpPipeIndex).OutputPressureStag(PUp) -
                             PipeObj(DownPipeIndex).OutputPressureStag(PDown)


            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctPipeExpandContract And
                        JctObj(JctIndex).NumberOfPipes = 2 Then
                ' Expansion or contraction with exactly two pipes: the drop is the sum of the loss
                ' term R times flow squared computed for each connected pipe. Squaring drops the
                ' flow sign, so reverse flow still adds a positive loss.
                With JctObj(JctIndex)
                    UpPipeIndex = .PipeIndex(1)
                    DeltaP = RJct(JctIndex, UpPipeIndex, PipeObj(UpPipeIndex).OutputFlowPipe, 0, -1, 0, False, False) *
                        (PipeObj(UpPipeIndex).OutputFlowPipe ^ 2)

                    DownPipeIndex = .PipeIndex(2)
                    DeltaP = DeltaP + RJct(JctIndex, DownPipeIndex, PipeObj(DownPipeIndex).OutputFlowPipe, 0, -1, 0, False, False) *
                         (PipeObj(DownPipeIndex).OutputFlowPipe ^ 2)
                End With

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctSprayNozzle And
                JctObj(JctIndex).JctEqnNumber = 0 _
                And JctObj(JctIndex).SpecialCondition = 0 Then
                '16  spray nozzle

                PUp = JctObj(JctIndex).GetFirstOpenUpstreamPipeIndex(False)
                ' Spray nozzle loss is RSpray times the upstream pipe flow squared, scaled by the
                ' correction GetKCorrectForNonnewtonian returns for that pipe.
                DeltaP = JctObj(JctIndex).JSpray.RSpray * (PipeObj(PUp).OutputFlowPipe ^ 2) *
                    GetKCorrectForNonnewtonian(JctIndex, PUp, 1, -1, -1.2201901E+20F, False)

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctSprayNozzle _
                        And (JctObj(JctIndex).SpecialCondition <> JctObj(JctIndex).SpecialCondition) = 0 Then
                '16  spray nozzle

                'Get SPECIAL FLOW FLAGS
                Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagDPClosedKReverseFlow, False)

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctSprayNozzle And
                JctObj(JctIndex).NumberOfPipes > 1 Then

                If (JctObj(JctIndex).SpecialCondition = JctObj(JctIndex).SpecialCondition) = 0 Then '16  spray nozzle
                    'Get SPECIAL FLOW FLAGS
                    Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagDPClosedKReverseFlow, False)
                End If

            ElseIf ReliefValveType(JctIndex) = 3 _
                    And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen _
                    And JctObj(JctIndex).NumberOfPipes = 1 Then
                'rupture disc
                DeltaP = JctObj(JctIndex).OutputPressureStag - P_Exit(JctIndex)

            ElseIf IsSubmergedPump(JctIndex) Then
                'External Pump
                PUp = JctObj(JctIndex).PipeIndex(1)
                ' SpecialCondition 2 means the pump is not pumping, so only the loss through its
                ' inlet pipe connection is reported.
                If JctObj(JctIndex).SpecialCondition = 2 Then
                    'Not pumping ... set pressure drop equal to loss through inlet connection
                    DeltaP = RJct(JctIndex, PUp, PipeObj(PUp).OutputFlowPipe, 0, -1, 0, False, False) *
                        (PipeObj(PUp).OutputFlowPipe ^ 2)
                Else
                    ' Otherwise the drop is the pump's solver pressure minus the stagnation
                    ' pressure at end 1 of its first pipe.
                    DeltaP = JctObj(JctIndex).JPump.SubmergedPressureSolver -
                        PipeObj(PUp).OutputPressureStag(1)
                End If

            ElseIf (JctObj(JctIndex).JctType = JctTypeEnum.jctTeeFlowSplit _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctTeeBranchFlowCombining _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctWyeFlowSplit _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctValve _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctTwoWayValve _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctFourWayCross _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctVariableGeometry _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.FlowKnown _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.PressureKnown _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctFogNozzle) _
                    And JctObj(JctIndex).NumberOfPipes = 1 Then
                ' These types with a single connected pipe report the loss through that one
                ' connection, R times flow squared.
                UpPipeIndex = JctObj(JctIndex).PipeIndex(1)
                DeltaP = RJct(JctIndex, UpPipeIndex, PipeObj(UpPipeIndex).OutputFlowPipe, 0, -1, 0, False, False) *
                     (PipeObj(UpPipeIndex).OutputFlowPipe ^ 2)

            ElseIf ((JctObj(JctIndex).JctType = JctTypeEnum.jctPipeExpandContract And JctObj(JctIndex).NumberOfPipes > 2) _
               Or ((JctObj(JctIndex).JctType = JctTypeEnum.jctTeeFlowSplit _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctTeeBranchFlowCombining _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctWyeFlowSplit _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctFourWayCross) _
                    And JctObj(JctIndex).NumberOfPipes > 1)) Then
                'Crane Method
                If Not AllZeroK(JctIndex) Then
                    ' A multi-pipe split or cross has a different drop on each branch, so with any
                    ' nonzero K the junction-level value is the special flag; only when every K is
                    ' zero is a plain 0 returned.
                    Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
                Else
                    DeltaP = 0
                End If

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctTeeWye Then
                ' LossType 2 is reported as no loss without checking the K values.
                If JctObj(JctIndex).JTeeWye.LossType = 2 Then
                    DeltaP = 0
                Else
                    If Not AllZeroK(JctIndex) Then
                        Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
                    Else
                        DeltaP = 0
                    End If
                End If

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctPlenum Then
                ' A plenum always reports the special flag.
                Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)

            ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctSAV _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctFourWayCross _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctCFV _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctSDV _
                    Or JctObj(JctIndex).JctType = JctTypeEnum.jctFogNozzle Then
                ' Reached only by these types when none of the branches above matched, for example
                ' a cross with one or no pipes.
                DeltaP = 0
            Else
                ' Any junction type and pipe layout not covered above reports the special flag
                ' rather than a number.
                Return COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
            End If
        End With

        ' DeltaP is only returned from branches that set it; the flag branches return directly.
        Return DeltaP

    End Function

#End Region

#Region "Rupture Disc/Throat"
    Private Function GetReliefValveDP(ByRef JctIndex As Integer, ByRef DPType As Integer,
                                          Optional ByRef UpdatePressures As Boolean = True) As Single

    End Function

    ''' <summary>
    ''' Checks are taken in order, so a SpecialConditionSolver of 2 forces open even if the state is
    ''' closed, 1 forces closed, and only after that are the junction state and JctClosedBy
    ''' consulted. With none of these the result stays True.
    ''' </summary>
    Private Function ReliefValveJctIsOpen(ByRef JctIndex As Integer) As Boolean
        'Determine boolean if the safety valve is open or closed

        ReliefValveJctIsOpen = True

        With JctObj(JctIndex)
            If .SpecialConditionSolver = 2 Then
                ReliefValveJctIsOpen = True
            ElseIf .SpecialConditionSolver = 1 Then
                ReliefValveJctIsOpen = False
            ElseIf .GetJctState = jctstatusEnum.jctstatusClosed Then
                ReliefValveJctIsOpen = False
            ElseIf Len(.JctClosedBy) > 0 Then
                ReliefValveJctIsOpen = False
            End If
        End With

    End Function


    Public Function ReliefValveType(ByRef JctIndex As Integer) As Integer
        'Set flag for what type of pressure
        'loss (DP) to add to junction + adjacent downstream pipe

        ReliefValveType = -1
    End Function

#End Region

#Region "VB6 FPIPE_DPF"
    ''' <summary>
    ''' The result is R times flow times its absolute value, so the drop carries the flow sign. For
    ''' example R 2 and flow -3 give -18, and zero flow gives 0.
    ''' </summary>
    Public Function DP_PipeFriction(ByRef PipeIndex As Integer) As Single

        'RPipe is the factor in the equation DP_F = RPipe * flow * abs(flow)
        With PipeObj(PipeIndex)
            Select Case .OutputFlowPipe
                Case 0
                    Return 0
                Case Is > 0
                    Return .OutputRPipe * (.OutputFlowPipe ^ 2)
                Case Is < 0
                    Return -.OutputRPipe * (.OutputFlowPipe ^ 2)
            End Select 'Flow >0 <0 ==0
        End With
    End Function

#End Region

#Region "VB6 FPIPE_DPHyd"
    Friend Function DP_PipeHydro(ByRef PipeIndex As Integer) As Single

        With PipeObj(PipeIndex)
            ' A negative PartialFullPct or exactly 100 is treated as a full pipe; any other value
            ' scales the full-pipe head by that percentage, e.g. a 10 ft rise at 40 percent gives
            ' 40 percent of the full-pipe value.
            If .PartialFullPct < 0 Or .PartialFullPct = 100 Then
                'Computes the differential pressure, based on hydrostatic head,
                'between the ends of a pipe in the line or at a junction.  
                'Units are lbf/sq ft.
                'Added partial full pipe consideration.
                DP_PipeHydro = (.PipeElevationFeet(2) - .PipeElevationFeet(1)) * HToP(PipeIndex, G, True, False)
            Else
                DP_PipeHydro = (.PipeElevationFeet(2) - .PipeElevationFeet(1)) _
                    * HToP(PipeIndex, G, True, False) * .PartialFullPct / 100
            End If
        End With

    End Function
#End Region

#Region "VB6 FPipe_Dp_ptotal"
    ''' <summary>
    ''' Friction and hydrostatic parts are independent, so their order in the sum does not matter
    ''' and the sign of each is kept.
    ''' </summary>
    Friend Function DP_PipeTotal(ByRef PipeIndex As Integer) As Single

        'Computes the differential pressure, based on the sum of
        'hydrostatic head and friction,
        'between the ends of a pipe in the line or at a junction.
        'Added partial full pipe consideration.
        Return DP_PipeFriction(PipeIndex) + DP_PipeHydro(PipeIndex)

    End Function
#End Region

#Region "VB6 DP_PRV"
    ''' <summary>
    ''' The drop is the stagnation pressure at end 2 of the first pipe minus the set pressure minus
    ''' the junction hydrostatic term. For example 120 upstream, set 100 and hydrostatic 2 give 18.
    ''' </summary>
    Private Function DP_PRV(ByRef jct As Integer) As Single
        'PRV with control valve model
        'Delta Pressure used in the solver.
        '(Instead of equal outlet pressures), the outlet of
        'the PRV is sent to a control valve model.

        Dim PIPEA As Integer
        Dim CV As CJctControlValve
        PIPEA = JctObj(jct).PipeIndex(1)
        CV = JctObj(jct).JControlValve
        With CV
            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                'prv control valve, normal control
                Return PipeObj(PIPEA).OutputPressureStag(2) _
                  - .PrSet - DP_JctHydro(jct)
            ' Under a high outlet pressure override the override value replaces the set pressure;
            ' any other override state falls through to 0.
            ElseIf .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                Return PipeObj(PIPEA).OutputPressureStag(2) _
                  - .OverrideControlSolver - DP_JctHydro(jct)
            End If
        End With
        Return 0.0
    End Function
#End Region

#Region "VB6 DP_PSV"
    ''' <summary>
    ''' Uses the solver leg that contains this valve and the junction at the leg's other end: set
    ''' pressure minus that junction's stagnation pressure, plus the leg's added pressure, minus
    ''' RLeg times the squared absolute leg flow.
    ''' </summary>
    Function DP_PSV(ByRef jct As Integer, ByRef Leg As Integer) As Single
        'pressure safety valve--dp across leg(gage), pressure safety valve
        'Delta Pressure used in the solver.
        'All models.

        Dim JctOther As Integer
        Dim CV As CJctControlValve
        Dim Leg1 As CLegObject

        Leg1 = SolverLegObj(Leg)
        JctOther = Leg1.GetOtherJctIndex(jct)
        CV = JctObj(jct).JControlValve
        With CV
            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                'unbalanced solver
                DP_PSV = .PrSet -
                    JctObj(JctOther).OutputPressureStag _
                    + Leg1.dPAddLeg - Leg1.RLeg * (Abs(Leg1.FlowLeg) ^ 2)
            ' With a low inlet pressure override the solver override value takes the place of the
            ' set pressure; other override states give 0.
            ElseIf .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Then
                'unbalanced solver
                DP_PSV = .OverrideControlSolver -
                    JctObj(JctOther).OutputPressureStag _
                     + Leg1.dPAddLeg - Leg1.RLeg * (Abs(Leg1.FlowLeg) ^ 2)
            Else
                DP_PSV = 0
            End If
        End With
        ' Local references are released before leaving; the valve and leg objects themselves are
        ' left as they are.
        CV = Nothing
        Leg1 = Nothing
        Exit Function

    End Function
#End Region

#Region "EraseSolverArrays()"
    ''' <summary>
    ''' Erase releases the module's dynamic arrays, so each one has to be dimensioned again before
    ''' the next solve writes to it.
    ''' </summary>
    Public Sub EraseSolverArrays()
        Erase History

        Erase JctConstant

        Erase JctIndexFromRow
        Erase JctNumOfEqn
        Erase JctTagArray

        Erase KLJ_DownJctFlowNegative
        Erase KLJ_DownJctFlowPositive

        Erase KLJ_UpJctFlowPositive
        Erase KLJ_UpJctFlowNegative

        Erase PipeIndexFromRow
        Erase PipeTagArray


        'Erase Arrays for JUNCT
        Erase FlowAtEqnJct

        Erase P_Exit                    ' for relief valves
        Erase SpecialValveChange
        Erase JctFluidSource

        Erase DT_In
        Erase DT_Out

        ClearSolverLegObjs()
        ClearSolverLoopObjs()

        Solver3.ClearTransientMessagesByTime()
        Dim J, Pipe As Integer
        ' Junction and pipe objects are indexed from 1 up to their maximum index, and each has its
        ' transient messages and output cleared.
        For J = 1 To MaxJctIndex
            JctObj(J).ClearTransientMessages()
            JctObj(J).ClearOutput()
            ' Copying SpecialCondition into SpecialConditionSolver restores each object's starting
            ' condition, so changes the solver made to the solver copy in a previous run do not
            ' carry over.
            JctObj(J).SpecialConditionSolver = JctObj(J).SpecialCondition
        Next

        For Pipe = 1 To MaxPipeIndex
            PipeObj(Pipe).ClearOutput()
            ' Pipes get the same reset of output and solver condition as junctions.
            PipeObj(Pipe).SpecialConditionSolver = PipeObj(Pipe).SpecialCondition
        Next

    End Sub
#End Region


#Region "Routine to display general messages after calculations"
    Private Sub DispGenEventMessages()

    End Sub
#End Region

#Region "Friction factor"
    ''' <summary>
    ''' Returns the Darcy friction factor multiplied by the pipe's design factor. Near-zero flow,
    ''' demo mode and several roughness types return early without iterating. Otherwise the result
    ''' comes from the Reynolds number, with laminar, transition and turbulent regions. The unscaled
    ''' turbulent value is kept on the pipe as a starting guess for the next call.
    ''' </summary>
    Public Function f_factor(ByRef ipipe As Integer, ByVal mdot As Double, Optional ByRef Re As Double = -1,
                             Optional ByRef ForceNewtonian As Boolean = False, Optional ByVal ReClearFluid As Single = -1,
                             Optional ByVal StoreSavedPipeValue As Boolean = True) As Single

        Dim IDInches As Single
        Dim Tolerance As Single
        Dim RelChange As Single
        Dim fNew As Single
        Dim fOld As Single
        Dim Iter As Integer
        Dim MaxIter As Long
        Dim VolFlow As Double
        Dim ReActual As Single
        Dim ReNum As Single
        Dim ReLam As Single
        Dim ReTurb As Single
        Dim Arg As Single
        Dim InTransition As Integer
        Dim ViscModel As Integer

        If DemoType = 2 Then
            ' Demo mode returns a fixed pattern by pipe index, e.g. pipe 7 gives 0.02 times (5 -
            ' 2) plus 0.02 = 0.08; values run from 0.04 to 0.12.
            f_factor = 0.02 * (5 - ipipe Mod 5) + 0.02
        Else
            Dim SmallNum As Single = 1.0E-10
            ' Flow below 1E-13 in magnitude returns 1, which keeps the Reynolds number and the
            ' volumetric flow below away from zero.
            If Abs(mdot) < 1.0E-13 Then
                f_factor = 1
            Else
                ' ForceNewtonian overrides everything; otherwise the system-wide viscosity model
                ' is used unless variable properties are on, in which case each pipe's own model
                ' is used.
                If ForceNewtonian Then
                    ViscModel = 0
                ElseIf COMPDATA.SystemData.VariableProperties = 0 Then
                    ViscModel = COMPDATA.SystemData.ViscosityData.ViscosityModel
                Else
                    ViscModel = PipeObj(ipipe).ViscosityData.ViscosityModel
                End If

                Select Case ViscModel
                    Case 0
                        ' Only the Newtonian model reaches these roughness-type shortcuts. Each
                        ' one returns at once, skips the Reynolds calculation and leaves
                        ' PreviousFfactor untouched. Other roughness types fall through to the
                        ' general calculation.
                        Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                            Case 3
                                VolFlow = mdot / PipeObj(ipipe).rho
                                If VolFlow <> 0 Then
                                    ' Depends only on roughness, reduced diameter and mean
                                    ' velocity, abs(VolFlow) divided by area, so the flow sign
                                    ' does not matter.
                                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * 3.0255883152545917 * 2 * 32.17404 /
                                        PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver) ^ 1.8518518518518516 *
                                        PipeObj(ipipe).IDFeet(diaChangeEnum.diaSolverReduced) ^ (-0.16666666666666652) *
                                        (Abs(VolFlow) / PipeObj(ipipe).Area(diaChangeEnum.diaSolverReduced)) ^ (-0.14814814814814836)
                                Else
                                    f_factor = 1
                                End If
                                Exit Function
                            Case 4
                                ' Roughness type 4 takes the entered roughness value directly as
                                ' the friction factor, scaled by the design factor.
                                f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver)
                                Exit Function
                            Case 5
                                f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMITCrude(ipipe, Abs(mdot))
                                Exit Function
                            Case 6
                                f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMiller(ipipe, Abs(mdot))
                                Exit Function
                            Case 7
                                ' Roughness type 7 gives a frictionless pipe.
                                f_factor = 0
                                Exit Function
                            Case 10
                                With PipeObj(ipipe)
                                    ' Built from eps, the reduced diameter and the squared area,
                                    ' divided by the total length, so a longer pipe gets a smaller
                                    ' factor for the same eps.
                                    f_factor = .eps(diaChangeEnum.diaSolver) * .DesignFactor(diaChangeEnum.diaSolver) * 2 *
                                        .IDFeet(diaChangeEnum.diaSolverReduced) * 32.17404 *
                                        .Area(diaChangeEnum.diaSolverReduced) ^ 2 / .LengthTotalFeet
                                End With
                                Exit Function
                            Case 8
                                With PipeObj(ipipe)
                                    ' The reduced diameter is converted to inches, e.g. 8 inches
                                    ' gives 0.032 / 2 = 0.016 before the design factor.
                                    IDInches = .IDFeet(diaChangeEnum.diaSolverReduced) * 12
                                    f_factor = .DesignFactor(diaChangeEnum.diaSolver) * 0.032 / IDInches ^ 0.3333333333333333
                                End With
                                Exit Function
                        End Select
                End Select

                ' ReLam and ReTurb bound the transition region and come from system data.
                ReTurb = COMPDATA.SystemData.ReTransTurb
                ReLam = COMPDATA.SystemData.ReTransLam
                ' A positive ReClearFluid from the caller replaces the Reynolds number computed
                ' for this pipe.
                If ReClearFluid > 0 Then
                    ReNum = ReClearFluid
                Else
                    ReNum = Re_Fathom(ipipe, Abs(mdot), False)
                End If
                InTransition = 0
                If ReNum < ReLam Then
                    ' Laminar region: 64/Re, e.g. Re 1000 gives 0.064 before the design factor.
                    f_factor = 64 / ReNum * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                Else
                    ' In transition the turbulent factor is computed at ReTurb, and the actual Re
                    ' is kept so the result can be interpolated afterwards.
                    If ReNum < ReTurb Then
                        ReActual = ReNum
                        ReNum = ReTurb
                        InTransition = -1
                    End If
                    With PipeObj(ipipe)
                        ' A stored positive factor is reused as the starting guess, but only when
                        ' StoreSavedPipeValue is set.
                        If .PreviousFfactor > 0 And StoreSavedPipeValue Then
                            fNew = .PreviousFfactor
                        Else
                            ' Explicit Swamee-Jain estimate used as the first guess; dividing the
                            ' natural log by 2.302585 turns it into log base 10.
                            fNew = 0.25 / (Log(.eps(diaChangeEnum.diaSolver) / .IDFeet(diaChangeEnum.diaSolverReduced) +
                                5.74 / ReNum ^ 0.9) / 2.302585) ^ 2
                        End If
                        MaxIter = 20
                        Iter = 0
                        Tolerance = 0.001
                        RelChange = 1
                        ' Fixed-point iteration on the Colebrook-White form. It stops when the
                        ' relative change drops below 0.001, or when Iter passes 20, which leaves
                        ' Iter at 21 and triggers the error flag and the log write below.
                        Do Until Abs(RelChange) < Tolerance Or Iter > 20
                            fOld = fNew
                            Arg = .eps(diaChangeEnum.diaSolver) / .IDFeet(diaChangeEnum.diaSolverReduced) + 9.35 / (ReNum * Sqrt(fNew))
                            fNew = 1 / (1.14 - 2 * Log(Arg) / 2.302585) ^ 2
                            f_factor = fNew
                            RelChange = (fNew - fOld) / fNew
                            Iter = Iter + 1
                        Loop
                        If Iter > MaxIter Then
                            SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                        End If
                    End With
                    If InTransition <> 0 Then
                        ' Interpolates at the actual Re between the laminar value 64/ReLam at
                        ' ReLam and the turbulent value at ReTurb. For example, halfway between
                        ' them gives the mean of the two end values.
                        fNew = CommonNumbers.Interpolate_Y(ReActual, ReLam, ReTurb, 64 / ReLam, fNew)
                    End If
                    ' Geometry 3 multiplies by (Re times Coil_D_Ratio squared) to the 0.05 power.
                    ' In transition ReNum here is ReTurb, not the actual Re.
                    If PipeObj(ipipe).Geometry = 3 And ReNum > ReLam Then
                        fNew = fNew * (ReNum * PipeObj(ipipe).Coil_D_Ratio ^ 2) ^ 0.05
                    End If
                    ' The value stored is before the design factor is applied, so a warm start in
                    ' the next call is not scaled twice.
                    If StoreSavedPipeValue Then
                        PipeObj(ipipe).PreviousFfactor = fNew
                    End If
                    f_factor = fNew * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                    If Iter > 20 Then
                        CommonFiles.WriteLog()
                    End If
                End If
            End If
        End If

    End Function
#End Region

#Region "Frictionless legs"
    ''' <summary>
    ''' Scans the solver legs for variable-flow legs with RLeg zero or less, whose flow cannot be
    ''' found, and shows one warning listing them. Returns True when at least one such leg exists.
    ''' </summary>
    Private Function FrictionlessVariableFlowLegsExist() As Boolean
        Dim LastPipeNumber As Integer
        Dim FirstTime As Boolean
        Dim LegIdx As Integer
        Dim Msg(1) As String
        Dim Count As Integer = 0

        FrictionlessVariableFlowLegsExist = False
        FirstTime = True

        Dim AllMsg As String
        Dim FirstPipeNumber As Integer

        For LegIdx = 1 To NumSolverLegObjs
            With SolverLegObj(LegIdx)
                If .LegType = CLegObject.legtypeEnum.legtypeVariable And .RLeg <= 0 Then
                    Count = Count + 1
                    ' Msg(0) holds the heading and Msg(1) to Msg(Count) hold one line per leg, so
                    ' the array grows by one for each leg found.
                    ReDim Preserve Msg(Count)
                    FirstPipeNumber = PipeObj(.PipeIndex(1)).Number
                    LastPipeNumber = PipeObj(.LastPipeIndex(False)).Number
                    If FirstTime Then
                        FirstTime = False
                        Msg(0) = "The following pipe sequences have zero friction. The flow rate cannot be calculated."
                        Msg(0) = Msg(0) & " At least one element in this sequence of pipes and junctions must have friction or some pressure loss data."
                        ' In settling slurry mode the heading adds a hint about initial velocity
                        ' or flow guesses.
                        If WORKMOD.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            Msg(0) = Msg(0) & vbCrLf & vbCrLf
                            Msg(0) = Msg(0) & "This message can also display with settling slurry calculations when the initial guess for velocity and/or flow rate is too low."
                            Msg(0) = Msg(0) & " Try adding (or increasing) an initial guess for velocity and/or flow rate on the Pipe Properties window Optional tab"
                            Msg(0) = Msg(0) & " for the pipe sequences listed below."
                        End If
                        Msg(0) = Msg(0) & vbCrLf
                    End If
                    ' A leg whose first and last pipe are the same is listed as a single pipe.
                    If FirstPipeNumber <> LastPipeNumber Then
                        Msg(Count) = "Starting pipe " & Str(FirstPipeNumber) & " - ending pipe " & Str(LastPipeNumber) & "."
                    Else
                        Msg(Count) = "Pipe " & Str(FirstPipeNumber) & "."
                    End If
                End If
            End With
        Next

        If Count > 0 Then
            FrictionlessVariableFlowLegsExist = True
            AllMsg = ""
            ' Shows the heading plus at most the first 10 leg lines, e.g. 14 legs show entries 0
            ' to 10.
            For LegIdx = 0 To CommonNumbers.Minimum(Count, 10)
                If Len(AllMsg) = 0 Then
                    AllMsg &= Msg(LegIdx)
                Else
                    AllMsg = AllMsg & vbCrLf & Msg(LegIdx)
                End If
            Next
            COMMON.ShowMessage(AllMsg, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)
        End If

    End Function
#End Region

#Region "Junction K factors"
    ''' <summary>
    ''' Finds the upstream and downstream pipes from the signs of the first two pipe entries, then
    ''' gets K through RJct for one or two pipes and sums the two values. The junction type then
    ''' decides whether that K is reported, replaced with 0 or a back-calculated value, or replaced
    ''' with the special flag.
    ''' </summary>
    Private Function FinalKFactor(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single
        Dim DownPipe As Integer
        Dim K As Single
        Dim K2 As Single
        Dim PipeIdx As Integer
        Dim EndPt As Integer
        Dim R As Single
        Dim UpPipe As Integer = 0

        ' A pipe index of 0 means that side has no pipe; a zero signed entry leaves both sides
        ' unset.
        DownPipe = 0
        With JctObj(JctIndex)
            If .PipeIndexSigned(1) > 0 Then
                UpPipe = .PipeIndex(1)
            ElseIf .PipeIndexSigned(1) < 0 Then
                DownPipe = .PipeIndex(1)
            End If
            If .PipeIndexSigned(2) > 0 Then
                UpPipe = .PipeIndex(2)
            ElseIf .PipeIndexSigned(2) < 0 Then
                DownPipe = .PipeIndex(2)
            End If
        End With

        If ReliefValveType(JctIndex) > 0 Then
        ElseIf UpPipe > 0 And DownPipe = 0 And JctObj(JctIndex).NumberOfPipes = 1 Then
            ' Only the K values are used after these calls; the returned R is not.
            R = RJct(JctIndex, UpPipe, PipeObj(UpPipe).OutputFlowPipe, 0, -1, K, False, False)
        ElseIf UpPipe = 0 And DownPipe > 0 And JctObj(JctIndex).NumberOfPipes = 1 Then
            R = RJct(JctIndex, DownPipe, PipeObj(DownPipe).OutputFlowPipe, 0, -1, K, False, False)
        ElseIf UpPipe > 0 And DownPipe > 0 And JctObj(JctIndex).NumberOfPipes = 2 Then
            R = RJct(JctIndex, UpPipe, PipeObj(UpPipe).OutputFlowPipe, 0, -1, K, False, ForceNewtonian)
            R = RJct(JctIndex, DownPipe, PipeObj(DownPipe).OutputFlowPipe, 0, -1, K2, False, ForceNewtonian)
            K = K + K2
        Else
            ' -1 marks a pipe layout that none of the cases above handle. For the listed types it
            ' becomes the special flag, while for other types it is returned as -1.
            K = -1
        End If

        Select Case JctObj(JctIndex).JctType
            Case JctTypeEnum.jctPipeExpandContract, JctTypeEnum.jctTeeFlowSplit, JctTypeEnum.jctTeeBranchFlowCombining,
                 JctTypeEnum.jctPump, JctTypeEnum.jctSprayNozzle, JctTypeEnum.jctFourWayCross, JctTypeEnum.JctTypeThreeWayValve
                If AllZeroK(JctIndex) Then
                    K = 0
                    FinalKFactor = K
                ElseIf K = -1 Or (JctObj(JctIndex).NumberOfPipes >= 2 And Abs(JctObj(JctIndex).FlowJct) > 0.00000001) Then
                    FinalKFactor = COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
                ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jctSprayNozzle And JctObj(JctIndex).NumberOfPipes = 1 Then
                    If UpPipe <> 0 Then
                        PipeIdx = UpPipe
                    Else
                        PipeIdx = DownPipe
                    End If
                    If Abs(PipeObj(PipeIdx).OutputFlowPipe) > 0 Then
                        EndPt = FindPipeEndpoint(PipeIdx, JctIndex)
                        ' For a one-pipe spray nozzle, K is back-calculated from the pressure
                        ' difference between the pipe end and the junction, the density, the area
                        ' squared and the flow squared. Its absolute value is returned.
                        K = 9266.124261289926 * (PipeObj(PipeIdx).OutputPressureStag(EndPt) - JctObj(JctIndex).OutputPressureStag) *
                            PipeObj(PipeIdx).rho * PipeObj(PipeIdx).Area(diaChangeEnum.diaSolverReduced) ^ 2 /
                            PipeObj(PipeIdx).OutputFlowPipe ^ 2
                    Else
                        K = 0
                    End If
                    FinalKFactor = Abs(K)
                Else
                    ' With two pipes the summed K from above is kept; with one pipe K is computed
                    ' again from whichever side exists.
                    If JctObj(JctIndex).NumberOfPipes = 2 Then
                    ElseIf UpPipe > 0 Then
                        R = RJct(JctIndex, UpPipe, PipeObj(UpPipe).OutputFlowPipe, 0, -1, K, False, False)
                    ElseIf DownPipe > 0 Then
                        R = RJct(JctIndex, DownPipe, PipeObj(DownPipe).OutputFlowPipe, 0, -1, K, False, False)
                    End If
                    FinalKFactor = K
                End If
            Case JctTypeEnum.jctCtrlValve
                ' Control valves take their K from GetCtrlVlvKValue rather than RJct.
                K = GetCtrlVlvKValue(JctIndex, ForceNewtonian)
                FinalKFactor = K
            Case JctTypeEnum.jctTeeWye
                ' A tee or wye reports 0 only when every K is zero and LossType is 2; otherwise it
                ' reports the special flag.
                If AllZeroK(JctIndex) And JctObj(JctIndex).JTeeWye.LossType = 2 Then
                    FinalKFactor = 0
                Else
                    FinalKFactor = COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
                End If
            Case JctTypeEnum.jctPlenum
                FinalKFactor = COMMON.GetSpecialOutputFlags(_OutputSpecialFlowVariable_.TagSPJct, False)
            Case Else
                FinalKFactor = K
        End Select

    End Function

    ''' <summary>
    ''' Returns the flow quantity a K correlation works from: FlowType 0 is volumetric flow, 1 is
    ''' mass flow magnitude, 2 is velocity, and 3 is the Reynolds number. Any other FlowType returns
    ''' 0. For example, mass flow 10 with density 62.4 and area 0.5 gives a velocity of about 0.32.
    ''' </summary>
    Public Function FindFlowVariable(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal FlowType As Integer,
                                     ByVal mdot As Double, ByRef PipeAreaForK As Single,
                                     Optional ByRef Rho1 As Single = -1) As Single
        Select Case FlowType
            Case 0
                FindFlowVariable = Abs(mdot) / GetRhoAtJct(JctIndex, PipeIndex)
            Case 1
                FindFlowVariable = Abs(mdot)
            Case 2
                FindFlowVariable = Abs(mdot) / (GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForK)
            Case 3
                ' Unlike the other cases, the signed flow is passed on here.
                FindFlowVariable = Re_Fathom(PipeIndex, mdot, False)
        End Select
    End Function

    ''' <summary>
    ''' Three-coefficient K: K1/Re + KInf times (1 + KD / ID^0.3) with ID in inches, divided by the
    ''' squared base area ratio. For example K1 800, Re 80000, KInf 0.25, KD 4 and a 1 inch ID give
    ''' 0.01 + 1.25 = 1.26 at a ratio of 1.
    ''' </summary>
    Public Function FindJct3KFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double
        Dim K As Double
        Dim K1 As Single
        Dim KInf As Single
        Dim KD As Single
        Dim ReNum As Single
        Dim IDInches As Single = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12

        ReNum = Re_Fathom(PipeIndex, mdot, True)
        ' The coefficients are only loaded for valve junctions; for other types all three stay 0
        ' and K comes out 0.
        If JctObj(JctIndex).JctType = JctTypeEnum.jctValve Then
            With JctObj(JctIndex).JValve
                ' Loss type 11 uses the three coefficients entered on the valve; any other type
                ' fills them from the table lookup for that type.
                If .Darby3KLossType = 11 Then
                    K1 = .LossValue(diaChangeEnum.diaInput)
                    KInf = .LossValue2(diaChangeEnum.diaInput)
                    KD = .LossValue3(diaChangeEnum.diaInput)
                Else
                    JUNCTION.Darby3KLossTypeValues_Valves(.Darby3KLossType, K1, KInf, KD)
                End If
            End With
        End If
        K = K1 / ReNum + KInf * (1 + KD / IDInches ^ 0.3)
        K = K / JctObj(JctIndex).BaseAreaRatio() ^ 2
        FindJct3KFactor = K
    End Function
#End Region

End Module
