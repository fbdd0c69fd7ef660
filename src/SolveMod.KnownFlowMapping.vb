' Works out which solver legs have a flow fixed by the flow balance at a junction, and gives every
' leg a starting flow and pump pressure rise before the solve. It also holds helper lookups for
' leg labels, junction and pipe flow or pressure extremes, pump curve zero crossings and output
' dispatch. MapLegs drives the main sequence: setup routines run first, then MapKnownFlows sweeps
' the legs repeatedly until a pass changes nothing, then InitializeLegFlows,
' TransferLegFlowToPipe, UpdateVolBalJcts and SetNEQNS run. All routines read and change the
' shared SolverLegObj, GlobalMod.JctObj and GlobalMod.PipeObj arrays in place, indexed from 1.
' InitializeLegFlows calls MaxPumpMDot to cap a pump leg's flow before that pump's pressure rise
' is added to the leg.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraBars
Imports C1.C1Report
Imports Northwoods.Go  'Requires Imports Northwoods.Go in References
Imports System.Math
Partial Module SolveMod

#Region "        'MapKnownFlows"
    ''' <summary>
    ''' Sweeps legs whose LegType is below 4 and, at each end junction that can close a flow
    ''' balance, derives the leg's flow from the other legs there. A leg becomes Summed when every
    ''' other leg at the junction is forced and none is unknown. It becomes Dependent when the
    ''' junction has exactly two legs, the other one is unknown and this leg's type is below 1.
    ''' Example: other legs carry 10 (sign +1) and 4 (sign -1), this leg's sign is +1, so
    ''' SumKnownFlow is 6, the leg gets -6 and the signed total is zero.
    ''' </summary>
    Private Sub MapKnownFlows(Optional ByVal CalledDuringTankUpdate As Boolean = False)

        Dim FlowLeg As Double
        Dim SumKnownFlow As Double
        Dim c As Integer
        Dim Diff As Double
        Dim e As Integer
        Dim f As Integer
        Dim g As Integer
        Dim h As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim FlowKnown As Boolean
        Dim ie As Integer
        Dim NumLegsForced As Integer
        Dim NumLegsUnknown As Integer
        Dim OtherLeg As Integer

        Dim JctIsKnown As Boolean
        Dim JJ As Integer
        Dim L As Integer
        Dim M As Integer
        Dim N As Integer
        Dim JctSign As Integer

        Dim oJct As CJctCommon
        Dim TopLeg As Integer
        Dim UnknownLeg As Integer
        Dim UnknownLegSign As Integer
        Dim VarLeg As Integer

        Dim NeedsAnotherIteration As Integer

        Dim LegToStoreSum As Integer, LegNo As Integer
        Dim Total As Double, LegSign As Integer, PipeSign As Integer
        Dim TransferSum As Integer

        ' -1 is True in VB. The sweep repeats after any pass that reclassified a leg, because that
        ' leg's new type and flow can let a neighbouring junction close its balance on the next
        ' pass.
        NeedsAnotherIteration = -1
        Do While NeedsAnotherIteration
            NeedsAnotherIteration = 0

            For g = 1 To NumSolverLegObjs

                ' Only legs of type below 4 are candidates; legs of type 4 or more are read as
                ' forced below but never changed.
                If SolverLegObj(g).LegType < 4 Then
                    For j = 1 To 2

                        ' Each leg has two end junctions, j = 1 and 2, and each end is tested on
                        ' its own.
                        L = SolverLegObj(g).JctIndexAtEndPoint(j)
                        oJct = GlobalMod.JctObj(L)
                        JctIsKnown = True

                        ' The listed junction types and conditions mark this end as unusable for a
                        ' balance, so only the other end can classify the leg. Types 19 and 18
                        ' leave the endpoint loop entirely, so when found at end 1 they also stop
                        ' end 2 from being examined in this pass.
                        If oJct.JctType = 16 And oJct.SpecialConditionSolver = 0 Then
                            JctIsKnown = False

                        ElseIf oJct.JctType = 19 Then
                            Exit For

                        ElseIf oJct.JctType = 2 And oJct.NumberOfPipes > 1 And Not oJct.SystemCurveIsFixedFlow Then
                            JctIsKnown = False

                        ElseIf oJct.JctType = 4 And oJct.NumberOfPipes > 1 Then
                            JctIsKnown = False

                        ElseIf oJct.JctType = 24 And oJct.IsReferencePressure And GlobalMod.JctObj(L).NumberOfPipes > 1 Then
                            JctIsKnown = False

                        ElseIf oJct.JctType = 22 And oJct.IsReferencePressure And GlobalMod.JctObj(L).NumberOfPipes > 1 Then
                            JctIsKnown = False

                        ElseIf oJct.JctType = 3 And oJct.IsReferencePressure And GlobalMod.JctObj(L).NumberOfPipes > 1 Then
                            JctIsKnown = False

                        ElseIf (oJct.JctType = 18) Then
                            Exit For

                        ElseIf (JctIsControlDischargePressurePump(L) Or JctIsControlSuctionPressurePump(L)) Then
                            JctIsKnown = False

                        ElseIf (oJct.JctType = 26 And oJct.SpecialConditionSolver = 0) Then
                            JctIsKnown = False

                        ElseIf (oJct.JctType = 21 And Is_Exit_Type(L)) Then
                            JctIsKnown = False

                        ElseIf (oJct.JctType = 28) Then
                            JctIsKnown = False

                        End If
                        oJct = Nothing

                        If JctIsKnown Then
                            NumLegsForced = 0
                            NumLegsUnknown = 0
                            ' A type-1 junction with a nonzero FlowJct adds that flow as the
                            ' starting term of the balance; every other junction starts from zero.
                            If GlobalMod.JctObj(L).JctType = 1 And Not GlobalMod.JctObj(L).FlowJct = 0.0 Then

                                FlowLeg = GlobalMod.JctObj(L).FlowJct
                                SumKnownFlow = FlowLeg
                            Else
                                FlowLeg = 0.0
                                SumKnownFlow = 0.0
                            End If
                            ' JctSign stays 1 if leg g is not listed at the junction; otherwise it
                            ' takes the sign of g's entry in LegsAtJctSigned.
                            JctSign = 1
                            For N = 1 To GlobalMod.JctObj(L).NumLegsAtJct
                                OtherLeg = GlobalMod.JctObj(L).LegsAtJct(N)
                                If g = OtherLeg Then
                                    JctSign = System.Math.Sign(GlobalMod.JctObj(L).LegsAtJctSigned(N))
                                Else
                                    ' Legs of type 4 or more, other than Topping, are forced, and
                                    ' their signed flow counts as known.
                                    If (SolverLegObj(OtherLeg).LegType >= 4) And _
                                       (SolverLegObj(OtherLeg).LegType <> CLegObject.legtypeEnum.legtypeTopping) Then
                                        NumLegsForced = NumLegsForced + 1
                                        SumKnownFlow = SumKnownFlow + SolverLegObj(OtherLeg).FlowLeg * System.Math.Sign(GlobalMod.JctObj(L).LegsAtJctSigned(N))

                                    ElseIf (SolverLegObj(OtherLeg).LegType >= 1) And _
                                           (SolverLegObj(OtherLeg).LegType <> CLegObject.legtypeEnum.legtypeTopping) And _
                                               (Not (JctIsPRV(L)) And Not JctIsPSV(L) And _
                                               (PumpCtrlState(L) <= 4)) Then
                                        ' A leg of type 1 or more, other than Topping, counts as
                                        ' unknown only if the junction is not a PRV or PSV and
                                        ' PumpCtrlState is at most 4. Its flow is still added, so
                                        ' in the two-leg Dependent case leg g copies the other
                                        ' leg's flow with the sign corrected.
                                        NumLegsUnknown = NumLegsUnknown + 1

                                        SumKnownFlow = SumKnownFlow + SolverLegObj(OtherLeg).FlowLeg * System.Math.Sign(GlobalMod.JctObj(L).LegsAtJctSigned(N))
                                    Else
                                        ' Any other leg makes the balance unusable: a type below
                                        ' 1, a Topping leg, a PRV or PSV junction, or
                                        ' PumpCtrlState above 4. Both counts reset, so neither
                                        ' classification below can fire.
                                        NumLegsForced = 0
                                        NumLegsUnknown = 0
                                        Exit For
                                    End If
                                End If
                            Next N
                            ' Once a leg is reclassified from one end, Exit For skips its other
                            ' end, so the leg is set only once per pass.
                            If (NumLegsForced > 0) And (NumLegsUnknown = 0) And (SolverLegObj(g).LegType < 4) Then
                                SolverLegObj(g).LegType = CLegObject.legtypeEnum.legtypeSummed
                                ' Negating by JctSign makes this leg's signed flow cancel the sum
                                ' of everything else at the junction.
                                SolverLegObj(g).FlowLeg = SumKnownFlow * -JctSign
                                NeedsAnotherIteration = -1
                                Exit For
                            ElseIf (NumLegsUnknown = 1) And (GlobalMod.JctObj(L).NumLegsAtJct = 2) And (SolverLegObj(g).LegType < 1) Then
                                ' Example: a two-leg junction whose other leg is unknown with flow
                                ' 8 and sign -1, and this leg's sign is +1, gives SumKnownFlow -8,
                                ' so this leg gets 8.
                                SolverLegObj(g).LegType = CLegObject.legtypeEnum.legtypeDependent
                                SolverLegObj(g).FlowLeg = SumKnownFlow * -JctSign
                                NeedsAnotherIteration = -1
                                Exit For
                            End If
                        End If
                    Next j
                End If

            Next g
        Loop
        ' Seeding must follow classification, because InitializeLegFlows only fills legs of type 3
        ' or below that still have zero flow. TransferLegFlowToPipe, UpdateVolBalJcts and SetNEQNS
        ' then run on the final leg types.
        InitializeLegFlows(CalledDuringTankUpdate)
        TransferLegFlowToPipe(0)

        UpdateVolBalJcts()
        SetNEQNS()

    End Sub
    ''' <summary>
    ''' Gives legs a starting flow and adds pump and jet pump pressure contributions to their leg
    ''' arrays. During a tank update, Variable legs first take the current output flow of their
    ''' first pipe.
    ''' </summary>
    Private Sub InitializeLegFlows(ByVal CalledDuringTankUpdate As Boolean)
        Dim j As Integer
        Dim i As Integer
        Dim PumpFlow As Double
        Dim TempFlow As Single
        Dim JetPumpIndex As Integer
        Dim SolverLeg As Integer
        Dim oLeg As CLegObject
        For i = 1 To NumSolverLegObjs
            oLeg = SolverLegObj(i)
            If CalledDuringTankUpdate And oLeg.LegType = CLegObject.legtypeEnum.legtypeVariable Then
                oLeg.FlowLeg = GlobalMod.PipeObj(oLeg.PipeIndex(1)).OutputFlowPipe
            End If

            ' Legs of type 3 or below with no flow are seeded with 5 × rho × reduced area of their
            ' first pipe. For example, rho 1000 and area 0.01 give 50, so no such leg starts at
            ' zero.
            If oLeg.LegType <= 3 And oLeg.FlowLeg = 0.0 Then
                oLeg.FlowLeg = 5 * PipeObj(oLeg.PipeIndex(1)).rho * PipeObj(oLeg.PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
            End If
            oLeg = Nothing
        Next i
        ' The pump arrays are cleared first because the loop below adds to PumpDPArray and
        ' JetPumpDPArray instead of assigning them, so several pumps in one leg sum.
        ZeroPumpDPInLegs(-1)

        'Place the pump DP in the leg associated with the pump
        If (COMPDATA.NumberOfComponentTypes(17) + COMPDATA.NumberOfComponentTypes(18) > 0) Then
            ' Scans every junction index up to MaxJctIndex. Type-17 junctions add PumpDP to their
            ' own leg, and type-18 junctions add JetPumpDP to the leg holding the pipe in their
            ' second slot.
            For i = 1 To GlobalMod.MaxJctIndex
                If GlobalMod.JctObj(i).JctType = 17 Then
                    If (PumpCtrlState(i) <= 3) And (Not JctIsFlowPump(i)) Then  ' For multi-speed pumps the PumpCtrlState = 3 or 4. Pump Mass flow rate is determined by setting pump speed in the solve math.
                        PumpFlow = MaxPumpMDot(i)

                        j = GlobalMod.JctObj(i).JctInWhichLeg
                        'Limit mass flow rate used to get pump DP leg mdot.
                        'Note that when the following code gets pump dP, the mass flow rate is critical.
                        If j > 0 Then
                            ' When the leg's flow exceeds the MaxPumpMDot result, it is set to
                            ' half that result. For example, PumpFlow 40 and leg flow 60 give 20.
                            ' A PumpFlow of 0 leaves the flow unchanged, as does a leg of type 4
                            ' or more.
                            If SolverLegObj(j).FlowLeg > PumpFlow And PumpFlow > 0 And (SolverLegObj(j).LegType < 4) Then SolverLegObj(j).FlowLeg = PumpFlow / 2
                            SolverLegObj(j).PumpDPArray = PumpDP(i, SolverLegObj(j).FlowLeg) + SolverLegObj(j).PumpDPArray
                        End If
                    End If
                    'NOW do the same for jet pumps!
                ElseIf GlobalMod.JctObj(i).JctType = 18 Then
                    'Place the jet pump DP in to the leg with the suction pipe at the jet pump

                    SolverLeg = GlobalMod.JctObj(i).PipeIndex(2)
                    ' SolverLeg holds a pipe index here, and that pipe's PipeInWhichLeg picks the
                    ' leg that receives the jet pump DP.
                    j = GlobalMod.PipeObj(SolverLeg).PipeInWhichLeg

                    SolverLegObj(j).JetPumpDPArray = SolverLegObj(j).JetPumpDPArray + JetPumpDP(i)

                End If
            Next i
        End If

    End Sub
#End Region

    ''' <summary>
    ''' When the model is ready, rebuilds solver data for a steady run and then classifies leg
    ''' flows. SetupModelToRun gets the tank-update flag True and the zero-flow check False, but
    ''' MapKnownFlows is called with its default False. With ErrorTrap set, any error is skipped and
    ''' execution moves to the next statement. If the model is not ready, only connection indexes
    ''' and model status are set.
    ''' </summary>
    Public Sub MapLegs() 'Public sub ADDED 2.01.1100-R2

        Dim FlowType As AnalysisTypeEnum
        Dim Temp As Boolean
        Dim CalledDuringTankUpdate As Boolean
        Dim CheckZeroFlows As Boolean

        If ErrorTrap Then On Error Resume Next

        If FORMMDI.ModelReady() Then
            FlowType = analysisTypeEnum.analysisTypeSteady
            'changed 1/17/02 to bring up solver file dialog box
            Call SetupInitialSolverData(FlowType, True)

            Temp = True
            CheckZeroFlows = False
            CalledDuringTankUpdate = True
            Call SetupModelToRun(CalledDuringTankUpdate, CheckZeroFlows, Temp)
            Call ChkConfig(False)
            Call InitialGuess(False)
            'MUST NOT CALL THE ABOVE subroutines if model size changes!!!

            Call MapKnownFlows()
        Else
            Call SetSolverObjConnectionIndexes(COMPDATA.objtypesEnum.objtypeBoth, 0)
            Call SetModelStatus(False, False, True)
        End If

    End Sub
    ''' <summary>
    ''' Returns "LT: " followed by a short label for the leg's type. A type outside the listed cases
    ''' leaves LegTypeText as Nothing, which concatenates as empty, giving just "LT: ".
    ''' </summary>
    Public Function GetLegTypeShort(ByVal Leg As Integer) As String
        Dim LegTypeText As String

        If ErrorTrap Then On Error Resume Next

        Select Case SolverLegObj(Leg).LegType
            Case CLegObject.legtypeEnum.legtypeVariable
                LegTypeText = "Var"
            Case CLegObject.legtypeEnum.legtypeDependent
                LegTypeText = "Dep"
            Case CLegObject.legtypeEnum.legtypeDependentIndirect
                LegTypeText = "Dep InDir"
            Case CLegObject.legtypeEnum.legtypeDependentDirect
                LegTypeText = "Dep Dir"
            Case CLegObject.legtypeEnum.legtypeSummed
                LegTypeText = "Sum"
            Case CLegObject.legtypeEnum.legtypeSet
                LegTypeText = "Set"
            Case CLegObject.legtypeEnum.legtypeSetExternal
                LegTypeText = "Set Ext"
            Case CLegObject.legtypeEnum.legtypeSetInternal
                LegTypeText = "Set Int"
            Case CLegObject.legtypeEnum.legtypeClosed
                LegTypeText = "Cls"
            Case CLegObject.legtypeEnum.legtypeTopping
                LegTypeText = "Top"
        End Select
        GetLegTypeShort = "LT: " & LegTypeText
    End Function
#Region "        'MaxFlowThroughJct"
    Private Function MaxFlowEnergyIntoJct(ByRef JctIndex As Integer) As Double

    End Function
    ''' <summary>
    ''' Returns the largest flow magnitude over the junction's pipes, skipping pipe slots holding 0.
    ''' FlowType 0 compares |flow|/rho (flow 10 with rho 1000 gives 0.01); any other value compares
    ''' |flow| directly. A negative TimeStep uses each pipe's current output; otherwise flow and
    ''' density for that time step are first loaded into arrays. The running maximum is a Single
    ''' starting at 0, so a junction with no pipes or no flow returns 0.
    ''' </summary>
    Private Function MaxFlowIntoJct(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef TimeStep As Integer = -1) As Double


        'two options:
        '1) flow type = mdot, store max mdot into jct.
        '2) flow type = volume flowrate, store max abs value flowrate into jct. (sign is ignored)

        Dim i As Integer
        Dim Flow As Double, rho As Double
        Dim PipeIndex As Integer
        Dim MaxFlowInto As Single = 0.0!

        Dim Mdot() As Double
        Dim Rhoarr() As Double

        If Not TimeStep < 0 Then
            ReDim Mdot(MaxPipeIndex) 'note: these 'Mdot' represent Flow, not mass flow rate
            ReDim Rhoarr(MaxPipeIndex)
            GetPipeOutputVars(Mdot, 4, "", 0, False, False, TimeStep, False, 3)
            GetPipeOutputVars(Rhoarr, 52, "", 0, False, False, TimeStep, False, 3)
        End If


        For i = 1 To GlobalMod.JctObj(JctIndex).NumberOfPipes
            PipeIndex = GlobalMod.JctObj(JctIndex).PipeIndex(i)
            If PipeIndex <> 0 Then

                If TimeStep < 0 Then
                    Flow = GlobalMod.PipeObj(PipeIndex).OutputFlowPipe
                    rho = GlobalMod.PipeObj(PipeIndex).rho
                Else
                    Flow = Mdot(PipeIndex)
                    rho = Rhoarr(PipeIndex)
                End If

                If (FlowType = 0 And Abs(Flow) / rho > MaxFlowInto) Or (FlowType <> 0 And Abs(Flow) > MaxFlowInto) Then
                    If FlowType = 0 Then
                        MaxFlowInto = Abs(Flow) / rho
                    Else
                        MaxFlowInto = Abs(Flow)
                    End If
                End If
            End If
        Next i
        MaxFlowIntoJct = MaxFlowInto
    End Function
#End Region
    ''' <summary>
    ''' Picks a pipe pressure by Range: 1 and 3 give the inlet (static, stagnation), 2 and 4 the
    ''' outlet (static, stagnation), and 5 and 6 the maximum and minimum; any other Range returns 0.
    ''' SolutionStatus 8 returns GetSpecialOutputFlags(4, False) for every range. Status 10 does so
    ''' for the inlet ranges and makes 5 and 6 use the outlet stagnation pressure, and status 9
    ''' mirrors this for the outlet.
    ''' </summary>
    Public Function MaxMinPipePress(ByRef PipeIndex As Integer, ByVal Range As Integer, Optional ByRef UseStagForMaxMin As Boolean = False, Optional ByRef BaseOnGagePressure As Boolean = False) As Single

        Dim PStaticOut As Single, PStatOut As Single, PStaticin As Single, PStatin As Single

        Dim oPipe As CPipe = GlobalMod.PipeObj(PipeIndex)

        PStatin = CSng(oPipe.OutputPressureStag(1))
        PStatOut = CSng(oPipe.OutputPressureStag(2))
        ' Static pressures at both ends come from the stagnation values through StaticPress, using
        ' the pipe's flow, reduced area and density.
        PStaticin = StaticPress(PStatin, oPipe.OutputFlowPipe, oPipe.Area(diaChangeEnum.diaSolverReduced), oPipe.rho)
        PStaticOut = StaticPress(PStatOut, oPipe.OutputFlowPipe, oPipe.Area(diaChangeEnum.diaSolverReduced), oPipe.rho)

        Select Case Range
            Case 1, 3 '3: to right of jct
                If (oPipe.SolutionStatus = 8) Or (oPipe.SolutionStatus = 10) Then
                    MaxMinPipePress = CSng(GetSpecialOutputFlags(4, False))
                ElseIf Range = 1 Then
                    'IF PIPES DIAMETER IS CONSTANT, PRESSURE WILL BE LINEAR SO MAX PRESS IS AT END!
                    MaxMinPipePress = PStaticin


                Else
                    MaxMinPipePress = PStatin
                End If
            Case 2, 4 '4: to left of jct
                If (oPipe.SolutionStatus = 8) Or (oPipe.SolutionStatus = 9) Then
                    MaxMinPipePress = CSng(GetSpecialOutputFlags(4, False))
                ElseIf Range = 2 Then
                    'IF PIPES DIAMETER IS CONSTANT, PRESSURE WILL BE LINEAR SO MAX PRESS IS AT END!
                    'NOTE: THIS IS INVERTED IN COMPARISON TO THE ABOVE! SEE NOTE IN HELP FILE!
                    MaxMinPipePress = PStaticOut
                Else
                    MaxMinPipePress = PStatOut
                End If
            Case 5, 6
                If (oPipe.SolutionStatus = 8) Then
                    MaxMinPipePress = CSng(GetSpecialOutputFlags(4, False))

                ElseIf oPipe.SolutionStatus = 10 Then
                    MaxMinPipePress = PStatOut
                ElseIf oPipe.SolutionStatus = 9 Then
                    MaxMinPipePress = PStatin
                Else
                    If Range = 5 Then
                        ' With one length segment only the two end pressures exist, so the maximum
                        ' is taken over them. Gage mode first subtracts the ambient pressure at
                        ' each end: ends 150 and 120 with ambient 100 give 50.
                        If oPipe.NumLengthSegments <= 1 Then
                            If BaseOnGagePressure Then
                                If UseStagForMaxMin Then
                                    PStatin = PStatin - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0!, 0)
                                    PStatOut = PStatOut - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0!, 0)

                                    MaxMinPipePress = CSng(Maximum(PStatin, PStatOut))
                                Else
                                    PStaticin = PStaticin - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0!, 0)
                                    PStaticOut = PStaticOut - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0!, 0)
                                    MaxMinPipePress = CSng(Maximum(PStaticin, PStaticOut))
                                End If
                            Else
                                If UseStagForMaxMin Then
                                    MaxMinPipePress = CSng(Maximum(PStatin, PStatOut))
                                Else
                                    MaxMinPipePress = CSng(Maximum(PStaticin, PStaticOut))
                                End If
                            End If
                        Else
                            Dim Range1 As Single
                            Dim oPipe1 As CPipe

                            ' With several segments, the pipe's stored stagnation maximum is
                            ' converted to static by StaticPress, and UseStagForMaxMin is not
                            ' consulted on this path.
                            oPipe1 = GlobalMod.PipeObj(PipeIndex)
                            Range1 = oPipe1.PressureStagMaxMin(MaxMinEnum.MaxFlag, BaseOnGagePressure)
                            MaxMinPipePress = StaticPress(Range1, oPipe1.OutputFlowPipe, oPipe1.Area(diaChangeEnum.diaSolverReduced), oPipe1.rho)

                            oPipe1 = Nothing
                        End If
                    Else            ' RANGE = 6
                        ' Same as the Range 5 single-segment case, but takes the Minimum of the
                        ' two ends.
                        If oPipe.NumLengthSegments <= 1 Then
                            If BaseOnGagePressure Then
                                If UseStagForMaxMin Then
                                    PStatin = PStatin - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0!, 0)
                                    PStatOut = PStatOut - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0!, 0)
                                    MaxMinPipePress = CSng(Minimum(PStatin, PStatOut))
                                Else
                                    PStaticin = PStaticin - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0!, 0)
                                    PStaticOut = PStaticOut - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0!, 0)
                                    MaxMinPipePress = CSng(Minimum(PStaticin, PStaticOut))
                                End If
                            Else
                                If UseStagForMaxMin Then
                                    MaxMinPipePress = CSng(Minimum(PStatin, PStatOut))
                                Else
                                    MaxMinPipePress = CSng(Minimum(PStaticin, PStaticOut))
                                End If
                            End If
                        Else
                            Dim Range1 As Single
                            Dim oPipe1 As CPipe

                            ' Mirrors the Range 5 segmented case, using the stored stagnation
                            ' minimum instead.
                            oPipe1 = GlobalMod.PipeObj(PipeIndex)
                            Range1 = oPipe1.PressureStagMaxMin(MaxMinEnum.MinFlag, BaseOnGagePressure)
                            MaxMinPipePress = StaticPress(Range1, oPipe1.OutputFlowPipe, oPipe1.Area(diaChangeEnum.diaSolverReduced), oPipe1.rho)

                            oPipe1 = Nothing
                        End If
                    End If
                End If
        End Select
        oPipe = Nothing
    End Function
    ''' <summary>
    ''' Returns 0 for any junction other than type 17 and for pump types other than 0, since the
    ''' function value is never set there. Uses the pump's current configuration: curve fit type 1
    ''' works from polynomial constants, type 2 from a raw data set, and any other fit type returns
    ''' 0.
    ''' </summary>
    Public Function MaxPumpMDot(ByRef JctIndex As Integer) As Double
        'CALCULATES MDOT AT H=0. IF H = 0 AT ALL MDOT, RETURNS ZERO!...ASSUMES THAT UPSTREAM CONDITIONS (TANKS) DO NOT CHANGE...NOT NECESSARILY TRUE WITH UNSTEADY FLOW.

        Dim oJctPump As CJctPump
        Dim oPC As CPumpConfiguration
        Dim rDataArray() As Single
        Dim OK As Boolean
        Dim i As Integer
        Dim Height As Single
        Dim Index As Integer
        Dim NumNonZeroCoeff As Integer
        Dim PipeIndex As Integer
        Dim oRawData As CRawDataSet


        If Not GlobalMod.JctObj(JctIndex).JctType = 17 Then Exit Function
        oJctPump = GlobalMod.JctObj(JctIndex).JPump
        oPC = oJctPump.PumpConfig(oJctPump.CurrentConfig)

        If oJctPump.PumpType = 0 Then
            Select Case oPC.CurveFitType
                Case 1
                    OK = True
                    ' If constants 0 to 4 are all zero, there is no curve to search and 0 is
                    ' returned at once.
                    For i = 0 To 4
                        If Not oPC.CurveFitConstant(i) = 0.0 Then
                            OK = False
                            Exit For
                        End If
                    Next i
                    If OK Then 'IF Q = 0 GIVES H = 0; must wait until I verify that this is OK for all cases though...
                        MaxPumpMDot = 0.0
                        Exit Function
                    End If
                    ReDim rDataArray(4)
                    ' NumNonZeroCoeff ends one past the highest nonzero index, so trailing zero
                    ' terms are not passed on. For example, constants 100, 0, -4, 0, 0 give 3.
                    NumNonZeroCoeff = 0
                    For i = 0 To oPC.NumCurveFitConsts - 1
                        rDataArray(i) = oPC.CurveFitConstantSolver(i)
                        If Not rDataArray(i) = 0.0 Then NumNonZeroCoeff = i + 1
                    Next i
                    ' If every solver constant is zero, the function value stays 0.
                    If NumNonZeroCoeff > 0 Then
                        MaxPumpMDot = FindPumpCurveZero(rDataArray, NumNonZeroCoeff)  'WILL return 0 if only A or B is nonzero or if Cofficients are all zero
                    End If

                Case 2
                    PipeIndex = GlobalMod.JctObj(JctIndex).PipeIndex(1)
                    ' The raw data set is found by its file name; an index of 0 or below returns
                    ' 0.
                    Index = COMPDATA.RawDataManager.GetDataSetIndex(oPC.RawDataFileName)
                    If Index > 0 Then
                        oRawData = COMPDATA.RawDataManager(Index)
                        ' Walks the points in order and, at the first point whose Y is at or below
                        ' zero, interpolates at Y = 0 between it and the previous point.
                        For i = 2 To oRawData.NumDataPoints
                            If oRawData.YValueSolverUnits(i, 1) <= 0.0 Then
                                Height = Interpolate_Y(0.0!, oRawData.YValueSolverUnits(i - 1, 1), oRawData.YValueSolverUnits(i, 1), oRawData.XValueSolverUnits(i - 1), oRawData.XValueSolverUnits(i))
                                ' For FlowType 0, the result is multiplied by the density of the
                                ' junction's first pipe.
                                If GlobalMod.JctObj(JctIndex).JPump.FlowType = 0 Then
                                    Height = Height * PipeObj(PipeIndex).rho
                                End If
                                GoTo Escape1
                            End If
                        Next i
                        ' If no point reaches zero but the last two points descend, the same
                        ' interpolation is applied across the last pair. For example, Y values
                        ' 100, 60, 20 take this branch.
                        If oRawData.NumDataPoints >= 2 Then
                            If oRawData.YValueSolverUnits(oRawData.NumDataPoints, 1) < oRawData.YValueSolverUnits(oRawData.NumDataPoints - 1, 1) Then

                                Height = Interpolate_Y(0.0!, oRawData.YValueSolverUnits(oRawData.NumDataPoints - 1, 1), oRawData.YValueSolverUnits(oRawData.NumDataPoints, 1), oRawData.XValueSolverUnits(oRawData.NumDataPoints - 1), oRawData.XValueSolverUnits(oRawData.NumDataPoints))
                                If GlobalMod.JctObj(JctIndex).JPump.FlowType = 0 Then
                                    Height = Height * PipeObj(PipeIndex).rho
                                End If
                                GoTo Escape1
                            End If
                        End If
                        ' If the curve does not descend at its end, 10 times the last X is used:
                        ' last X 20 gives 200 before any density scaling.
                        Height = 10.0! * oRawData.XValueSolverUnits(oRawData.NumDataPoints)
                        If GlobalMod.JctObj(JctIndex).JPump.FlowType = 0 Then
                            Height = Height * PipeObj(PipeIndex).rho
                        End If
Escape1:
                        MaxPumpMDot = Height
                    Else
                        MaxPumpMDot = 0
                    End If
            End Select
        End If

    End Function
    ''' <summary>
    ''' Only the first two leg slots of the junction are checked; a leg found in neither slot
    ''' returns 0.
    ''' </summary>
    Public Function OtherLegConnectedToJct(ByRef JctIndex As Integer, ByRef Leg As Integer) As Integer

        With GlobalMod.JctObj(JctIndex)
            If .LegsAtJct(1) = Leg Then
                OtherLegConnectedToJct = .LegsAtJct(2)
            ElseIf .LegsAtJct(2) = Leg Then
                OtherLegConnectedToJct = .LegsAtJct(1)
            End If
        End With

    End Function
    ''' <summary>
    ''' Maps endpoint 1 to 2 and 2 to 1; any other value returns 0.
    ''' </summary>
    Public Function OtherEndPoint(ByRef EndPoint As Integer) As Integer
        Select Case EndPoint
            Case 1
                OtherEndPoint = 2
            Case 2
                OtherEndPoint = 1
        End Select
    End Function
    ''' <summary>
    ''' Sums DP_PipeHydro for the leg's pipes from FirstPipe through LastPipe inclusive, matching
    ''' both against PipeIndexSigned, so they must be passed with the sign stored in the leg. Equal
    ''' FirstPipe and LastPipe return 0 without summing. Example: signed pipes 3, -7, 9 with
    ''' FirstPipe -7 and LastPipe 9 add the hydro DP of pipes 7 and 9.
    ''' </summary>
    Private Function PartialLegHydroPress(ByVal Leg As Integer, ByVal FirstPipe As Integer, ByVal LastPipe As Integer) As Single

        'FIND THE CHANGE IN HYDRO DP FROM FIRSTPIPE TO THE END OF LASTPIPE
        'ASSUMES FIRSTPIPE AND LASTPIPE ARE IN SOLVERLEGOBJ(LEG)
        'ASSUMES FIRSTPIPE IS UPSTREAM FROM LASTPIPE

        Dim i As Integer, j As Integer
        Dim PipeIndex As Integer
        Dim TotalHP As Single
        Dim JctIndex As Integer
        ' For each pipe until LastPipe, add change in P due to tank heights

        If ErrorTrap Then On Error Resume Next

        If FirstPipe = LastPipe Then
            PartialLegHydroPress = 0.0!
            Exit Function

        End If
        TotalHP = 0.0!

        ' i is set one before FirstPipe's position, so the Do loop's first increment lands on it.
        ' If FirstPipe is not found, the search stops at the last pipe and only that pipe is
        ' summed.
        If SolverLegObj(Leg).PipeIndexSigned(1) = FirstPipe Then
            i = 0
        Else
            i = 1
            Do While Not (SolverLegObj(Leg).PipeIndexSigned(i) = FirstPipe Or i = SolverLegObj(Leg).NumPipes)
                i = i + 1
            Loop
            i = i - 1
        End If
        Do
            i = i + 1
            PipeIndex = SolverLegObj(Leg).PipeIndex(i)
            TotalHP = TotalHP + DP_PipeHydro(PipeIndex)
        Loop Until SolverLegObj(Leg).PipeIndexSigned(i) = LastPipe Or i = SolverLegObj(Leg).NumPipes
        'IF PIPE I IS UPSTREAM OF A SINGULARITY THAT IS A TANK THEN ADD THE DP FROM THE PIPE TO THE END OF THE TANK INTO DPHYDRO

        JctIndex = GlobalMod.PipeObj(PipeIndex).DownstreamJctIndex
        ' Only a type-2 junction without a fixed-flow system curve adds its JTank term. The
        ' connection slot comes from PipeConnectedAt using the pipe's Number, not its array index.
        If GlobalMod.JctObj(JctIndex).JctType = 2 And Not GlobalMod.JctObj(JctIndex).SystemCurveIsFixedFlow Then
            j = GlobalMod.JctObj(JctIndex).PipeConnectedAt(GlobalMod.PipeObj(PipeIndex).Number)
            TotalHP = TotalHP + GlobalMod.JctObj(JctIndex).JTank.HydroPressAtPipe(j)

        End If
        PartialLegHydroPress = TotalHP

    End Function
    ''' <summary>
    ''' Returns a fixed constant times Flow squared, divided by reduced area squared times density,
    ''' as a Single; doubling Flow quadruples the result.
    ''' </summary>
    Public Function DynPressureInPipe_Fathom(ByRef Flow As Double, ByRef PipeIndex As Integer) As Single
        DynPressureInPipe_Fathom = CSng(0.00010791998594035595 * Flow ^ 2 / (GlobalMod.PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2 * GlobalMod.PipeObj(PipeIndex).rho))
    End Function
#Region " Output Files "

    Private Sub PrintBatch()

    End Sub
    ''' <summary>
    ''' Sends output to the printer and/or a file according to OutputToPrinter and OutputToFile,
    ''' each active only at 1. It then resets the cursor and shows one message naming every
    ''' destination used. With neither flag set, nothing is printed, saved or shown.
    ''' </summary>
    Private Sub PrintExternal()


        If COMPDATA.OutputData.OutputToPrinter = 1 Then
            SetBasicPrinterProperties(0)
            PrinterForm.PrimaryWindow = 3

            PrintReport(PrinterMod.ExportEnum.none)

        End If


        Dim msg As String
        If COMPDATA.OutputData.OutputToFile = 1 Then
            ' An empty OutputFilePathName gets a default name with a dat extension, kept in
            ' OutputFilePathName for the message below.
            If Len(OutputFilePathName) = 0 Then
                OutputFilePathName = CreateDefaultOutfileName("dat")
            End If
            SaveOutputFile(OutputFilePathName, 3) 'Output file set to "save all windows" (OutputToFileCpntrl = 3)
        End If

        If COMPDATA.OutputData.OutputToPrinter = 1 And COMPDATA.OutputData.OutputToFile = 1 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            msg = "Output sent to printer and to file " & OutputFilePathName & "."
            MsgBox(msg, MsgBoxStyle.Information, AFTAppName)
        ElseIf COMPDATA.OutputData.OutputToPrinter = 1 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            msg = "Output sent to printer."
            MsgBox(msg, MsgBoxStyle.Information, AFTAppName)
        ElseIf COMPDATA.OutputData.OutputToFile = 1 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            msg = "Output sent to file " & OutputFilePathName & "."
            MsgBox(msg, MsgBoxStyle.Information, AFTAppName)
        End If ' SEND OUTPUT TO A FILE AND/OR A PRINTER

    End Sub


#End Region

End Module
