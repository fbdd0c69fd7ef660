' Turns each junction's loss data into an equivalent K factor and works out leg and junction flows
' for the network solver. The loss data can be a constant K, a segmented variable K, a tabulated
' or curve-fit pressure drop, a heat-exchanger tube bundle or tee/wye geometry, and the K is
' referenced to a chosen pipe area and density. Every routine reads and writes the shared JctObj,
' PipeObj and SolverLegObj arrays and the COMPDATA settings rather than passing state around.
' FindKnownFlowInLeg sets the leg types, and FVector relies on them when it builds the junction
' flow-balance residual for the nonlinear iteration. FindKFactor is the central K routine, and it
' borrows PipeObj(0) as scratch for heat exchangers before replacing it with a new CPipe.
Option Compare Text
Option Explicit On 

Imports System
Imports System.Windows.Forms
Imports System.Diagnostics
Imports MidaNia

Partial Friend Module SolveMod
    ''' <summary>
    ''' Gives a value only for JctType 8 under one of the two equivalent-length methods, as K = f *
    ''' L / D. Here f is the pipe friction factor at mdot, L is the valve's LossValue2 (converted
    ''' from meters to feet for the metric method) and D is the solver-reduced diameter. Any other
    ''' case returns the default zero. Example: f = 0.02, L = 10 ft, D = 0.5 ft gives K = 0.4.
    ''' </summary>
    Public Function FindJctEquivLengthFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double
        'Use this function to find a loss that can be used to replace the K factor specified for a pipe
        With JctObj(JctIndex)
            Select Case .JctType
                Case 8
                    Select Case COMPDATA.SystemData.AltLossFactorMethod
                        Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                            FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True) * .JValve.LossValue2(diaChangeEnum.diaInput) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                        Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                            FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True) * (UNITS.Convert_To_Feet("meters") * .JValve.LossValue2(diaChangeEnum.diaInput)) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                    End Select
            End Select
        End With
    End Function

    Public Function FindKFactor(ByRef JctIndex As Integer, ByVal LossType As Integer, ByVal FlowType As Integer, ByVal mdot As Double, ByRef PipeIndex As Integer, Optional ByVal PipeAreaForLoss As Single = -1.0!, Optional ByVal ForceNewtonian As Boolean = False) As Double
        'FINDS LOSS FACTOR DEPENDING ON LOSSTYPE VALUE AND RETURNS EQUIVALENT K FACTOR
        Dim VarFlowRate As Single
        Dim VarFlowRate2 As Double
        Dim KNewtonian As Single
        Dim KCorrect As Single
        Dim TotalDPH As Single
        Dim DP As Single
        Dim DatSetIndex As Integer
        Dim YUnits As String
        Dim PI As Integer    'Pipe Index

        ' A negative PipeAreaForLoss (the default -1) means the K is referenced to the connecting
        ' pipe's solver-reduced area. A caller can pass another area to reference the K elsewhere.
        If PipeAreaForLoss < 0 Then
            PipeAreaForLoss = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
        End If
        Const MinVeloc As Single = 0.00001
        ' The velocity is |mdot| / area / density at the junction. If it falls below MinVeloc it
        ' is clamped, and mdot is rebuilt from the clamped velocity so both stay consistent. This
        ' keeps lookups and the later division by mdot^2 away from zero flow. mdot is ByVal, so
        ' the caller's value is unchanged.
        VarFlowRate = Math.Abs(mdot) / PipeAreaForLoss / GetRhoAtJct(JctIndex, PipeIndex)
        If (VarFlowRate < MinVeloc) Then
            VarFlowRate = MinVeloc
            mdot = VarFlowRate * PipeAreaForLoss * GetRhoAtJct(JctIndex, PipeIndex)
        End If
        ' KCorrect scales every loss below. PDCV junctions always get 1, and the non-Newtonian
        ' correction is used when its method flag is 1 or when variable properties or a viscosity
        ' model are active. Both of those branches make the same call.
        If JctIsPDCV(JctIndex) Then
            KCorrect = 1.0!
        ElseIf COMPDATA.SystemData.KCorrectForNonnewtonianMethod = 1 Then
            KCorrect = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20!, ForceNewtonian)
        ElseIf (COMPDATA.SystemData.VariableProperties = 1 Or COMPDATA.SystemData.ViscosityData.ViscosityModel <> 0) Then
            KCorrect = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20!, ForceNewtonian)
        Else
            KCorrect = 1.0!
        End If

        ' if JctConstant is used
        Select Case LossType
            ' Loss types 0, 7 and 1 all take the stored constant JctConstant(JctIndex, 0) scaled
            ' by KCorrect; no flow-dependent lookup happens here.
            Case 0 'Constant K
                KNewtonian = KCorrect * JctConstant(JctIndex, 0)
            Case 7
                KNewtonian = KCorrect * JctConstant(JctIndex, 0)
            Case 1 'Variable K
                KNewtonian = KCorrect * JctConstant(JctIndex, 0)
            Case 2 'Varaible K segmented
                ' Segmented variable K: FindFlowVariable turns mdot into the flow variable chosen
                ' by FlowType, VarKSum evaluates K at that value, and the result is divided by
                ' BaseAreaRatio squared.
                VarFlowRate = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                KNewtonian = KCorrect * VarKSum(JctIndex, VarFlowRate) / JctObj(JctIndex).BaseAreaRatio ^ 2
            Case 3, 5, 8 'DP specified
                With JctObj(JctIndex)
                    ' With XY interpolation the pressure drop comes from the named raw data set.
                    ' Otherwise it comes from VarDPSum; both paths then invert that pressure drop
                    ' into K.
                    If .SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
                        VarFlowRate = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)

                        ' Only loss type 3 with a mass-flow variable divides by
                        ' RefDensityRatio(rho) before the table lookup.
                        If (LossType = 3 And FlowType = 1) Then   'Variable is mass flow
                            VarFlowRate /= .RefDensityRatio(.rho) 'Convert to local density in order to get local velocity
                        End If
                        Dim rdm As CRawDataManager = COMPDATA.RawDataManager
                        DatSetIndex = rdm.GetDataSetIndex(.RawDataFileName)
                        ' If the named data set is not found (index 0 or less), K becomes zero for
                        ' this junction.
                        If DatSetIndex > 0 Then
                            With COMPDATA.RawDataManager(DatSetIndex)
                                DP = .GetInterpolatedValueSolverUnits(VarFlowRate, 1, True, 0, False, False, False)
                            End With
                            YUnits = COMPDATA.RawDataManager(DatSetIndex).YUnits(1)
                            ' Y units in unit family 11 are used directly, times the density ratio
                            ' for loss type 3. Any other units go through HToP, using the
                            ' junction's first pipe and G.
                            If UNITS.IsUnitsInFamily(11, YUnits) Then
                                DP = KCorrect * DP 'Convert to ft H2O
                                If (LossType = 3) Then
                                    DP *= .RefDensityRatio(.rho)
                                End If
                            Else
                                DP = KCorrect * DP * HToP(.PipeIndex(1), G, True, False)
                            End If
                            If mdot <> 0 Then
                                ' Solves DP = K * mdot^2 / (2 * rho * A^2) for K, with the file's
                                ' fixed unit constants. Because K goes as DP / mdot^2, doubling
                                ' mdot at the same DP quarters K.
                                KNewtonian = 2 * DP / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * (PipeAreaForLoss ^ 2) / (mdot ^ 2)
                            Else
                                KNewtonian = 2 * GetRhoAtJct(JctIndex, PipeIndex) * (PipeAreaForLoss ^ 2) * G
                            End If
                            ' LossMultiplierValue is applied only on the XY-interpolation path,
                            ' not to the VarDPSum result.
                            KNewtonian *= .SpecificJunctionType.LossMultiplierValue
                        Else
                            KNewtonian = 0.0
                        End If
                    Else
                        VarFlowRate = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                        DP = KCorrect * VarDPSum(JctIndex, VarFlowRate) 'Convert to ft H2O
                        ' Uses a small threshold instead of an exact zero test before dividing by
                        ' mdot squared.
                        If Math.Abs(mdot) > 0.0000000001 Then
                            KNewtonian = 2 * DP / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * (PipeAreaForLoss ^ 2) / (mdot ^ 2)
                        Else
                            KNewtonian = 2 * GetRhoAtJct(JctIndex, PipeIndex) * (PipeAreaForLoss ^ 2) * G
                        End If
                    End If
                End With
                ' All three DP-specified types (3, 5 and 8) are divided by BaseAreaRatio squared,
                ' whichever path computed them.
                KNewtonian = KNewtonian / JctObj(JctIndex).BaseAreaRatio ^ 2
            Case 4 'HeatExch
                With JctObj(JctIndex).JHeatExch
                    ' PipeObj(0) is loaded with the tube description so that f_factor(0, ...) can
                    ' evaluate one tube. It is replaced with a new CPipe at the end of this case,
                    ' so later users of index 0 do not see tube data.
                    PipeObj(0) = .HexTubeObj 'pipe object 0 is a dummy used here
                    If .PctBlockedTubes > 0 Then
                        ' Flow per tube is |mdot| divided by the open tubes in one pass. Example:
                        ' 100 tubes, 2 passes and 10 percent blocked give 50 * 0.9 = 45 open
                        ' tubes, so each tube carries mdot / 45.
                        VarFlowRate2 = Math.Abs(mdot) / ((.TotalNumTubes / .NumPasses) * (100 - .PctBlockedTubes) / 100)
                    Else
                        VarFlowRate2 = Math.Abs(mdot) / (.TotalNumTubes / .NumPasses)
                    End If
                    ' The tube viscosity is set from the junction before f_factor runs, since the
                    ' friction factor depends on it.
                    PipeObj(0).mu = GetMuAtJct(JctIndex, PipeIndex)
                    ' The tube loss is f * L / D plus AdditionalLossFactor, then rescaled by (pipe
                    ' area / tube area)^2 so it refers to the connecting pipe.
                    TotalDPH = CSng(f_factor(0, VarFlowRate2, -1, False, -1, False) * PipeObj(0).LengthTotalFeet / PipeObj(0).IDFeet(diaChangeEnum.diaSolverReduced))
                    TotalDPH = TotalDPH + .AdditionalLossFactor
                    TotalDPH = TotalDPH * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(0).Area(diaChangeEnum.diaSolverReduced)) ^ 2

                    ' Multiplying by NumPasses puts the passes in series. The (tube flow / mdot)^2
                    ' term converts per-tube flow back to total flow, and a fixed 1.5 is then
                    ' added.
                    KNewtonian = TotalDPH * .NumPasses
                    KNewtonian = KNewtonian * (VarFlowRate2 / mdot) ^ 2
                    KNewtonian = KNewtonian + 1.5
                End With
                PipeObj(0) = New CPipe
            ' Unrecognised loss types contribute no loss.
            Case Else
                KNewtonian = 0
        End Select
        FindKFactor = KNewtonian

    End Function
    ''' <summary>
    ''' Checks both end junctions of a leg and returns the flow fixed by either one. If both ends
    ''' fix a flow, the end-2 result overwrites the end-1 result. If neither does, the leg is marked
    ''' variable and the function returns 0; it never sets any other leg type itself.
    ''' </summary>
    Public Function FindKnownFlowInLeg(ByRef Leg As Integer) As Single
        Dim Junc As Integer
        Dim TypeP As Integer
        Dim MdotBoundary As Single
        Dim flagStaticExit As Boolean
        Dim isKnownFlow As Boolean

        FindKnownFlowInLeg = 0
        isKnownFlow = False
        With SolverLegObj(Leg)
            For TypeP = 1 To 2
                Junc = .JctIndexAtEndPoint(TypeP)
                With JctObj(Junc)
                    Select Case .JctType
                        ' A closed JctType 10 junction forces zero flow; when open it leaves the
                        ' leg undecided.
                        Case 10
                            If (.GetJctState = jctstatusEnum.jctstatusClosed) Then
                                FindKnownFlowInLeg = 0.0
                                isKnownFlow = True
                            End If
                        ' The sign follows the leg end: FlowJct at the first end and its negative
                        ' at the last end.
                        Case 3
                            If TypeP = 1 Then
                                FindKnownFlowInLeg = CSng(.FlowJct)
                            Else
                                FindKnownFlowInLeg = CSng(-.FlowJct)
                            End If
                            isKnownFlow = True
                        ' JctType 11 always fixes the leg at zero flow.
                        Case 11
                            FindKnownFlowInLeg = 0.0
                            isKnownFlow = True
                        Case 17

                            ' A closed pump with an integral check valve forces zero. Otherwise
                            ' only fixed-flow or control-flow pumps fix the leg.
                            If (.GetJctState = jctstatusEnum.jctstatusClosed And .JPump.IntegralCheckValve) Then
                                FindKnownFlowInLeg = 0.0
                                isKnownFlow = True
                            Else
                                With .JPump
                                    If .IsFixedFlowPump Or .IsControlFlowPump Then 'is a pump w/speed bank at constant speed.

                                        ' At the first end the flow is negated when the pump's
                                        ' first pipe is also the leg's first pipe, unless the pump
                                        ' is submerged. At the last end it keeps its sign when the
                                        ' pump's first pipe is the leg's last pipe.
                                        If TypeP = 1 Then
                                            If (JctObj(Junc).PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1) And Not .SubmergedPump) Then
                                                FindKnownFlowInLeg = CSng(-JctObj(Junc).FlowJct)
                                            Else
                                                FindKnownFlowInLeg = CSng(JctObj(Junc).FlowJct)
                                            End If
                                        Else
                                            If (JctObj(Junc).PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False)) Then
                                                FindKnownFlowInLeg = CSng(JctObj(Junc).FlowJct)
                                            Else
                                                FindKnownFlowInLeg = CSng(-JctObj(Junc).FlowJct)
                                            End If
                                        End If
                                        isKnownFlow = True
                                    End If
                                End With
                            End If

                        Case 9
                            ' Only flow control valves fix the flow, using the same sign rule as
                            ' the fixed-flow pump without the submerged exception.
                            If JctIsFCV(Junc) Then
                                If TypeP = 1 Then
                                    If (.PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1)) Then
                                        FindKnownFlowInLeg = CSng(-.FlowJct)
                                    Else
                                        FindKnownFlowInLeg = CSng(.FlowJct)
                                    End If
                                Else
                                    If (.PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False)) Then
                                        FindKnownFlowInLeg = CSng(.FlowJct)
                                    Else
                                        FindKnownFlowInLeg = CSng(-.FlowJct)
                                    End If
                                End If
                                isKnownFlow = True
                            End If
                        Case 16
                            ' A spray junction fixes zero flow only when it is closed and has no
                            ' equation number.
                            If Not SprayJctIsOpen(Junc) And .JctEqnNumber = 0 Then
                                FindKnownFlowInLeg = 0.0
                                isKnownFlow = True
                            End If
                        Case Else
                            ' Dead ends give zero. A system curve set to fixed flow returns
                            ' SystemCurveMdot without the end-based sign flip used above.
                            If (IsDeadEndType(Junc)) Then
                                FindKnownFlowInLeg = 0.0
                                isKnownFlow = True
                            ElseIf ((JctObj(Junc)).SystemCurveIsFixedFlow) Then
                                'a constant flow rate through a boundary, system curve, is found here
                                FindKnownFlowInLeg = (JctObj(Junc)).SystemCurveMdot
                                isKnownFlow = True
                            End If
                    End Select
                End With
            Next
        End With
        If Not isKnownFlow Then  'Leg is variable flow
            SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeVariable
        End If

        Return FindKnownFlowInLeg
    End Function
    ''' <summary>
    ''' Returns True for JctType 1 with three or more pipes or boundary flow, JctType 2 with three
    ''' or more pipes that is not a reference pressure, and every JctType 27. All other cases give
    ''' False.
    ''' </summary>
    Private Function IsBranchType(ByRef JctIndex As Integer) As Boolean
        IsBranchType = False
        With JctObj(JctIndex)
            Select Case .JctType
                Case 1
                    If (.NumberOfPipes >= 3) Then
                        'Boundary branch or 3 way junction
                        IsBranchType = True
                    ElseIf .JBranch.IsThereBoundaryFlow Then
                        IsBranchType = True
                    End If
                Case 2
                    If (.NumberOfPipes >= 3 And Not .JTank.IsReferencePressure) Then
                        'Surge tank
                        IsBranchType = True
                    End If
                Case 27
                    'Three-way valve
                    IsBranchType = True
            End Select
        End With
    End Function
    ''' <summary>
    ''' Returns 1 if the junction is the pipe's upstream end, 2 if it is the downstream end and 0 if
    ''' the pipe does not touch it. Pipe index 0 is always treated as end 1.
    ''' </summary>
    Public Function FindPipeEndpoint(ByRef PipeIndex As Integer, ByRef JctIndex As Integer) As Integer
        If (PipeIndex = 0) Then
            'No pipe dP
            FindPipeEndpoint = 1
        Else
            With PipeObj(PipeIndex)

                If .UpstreamJctIndex = JctIndex Then
                    FindPipeEndpoint = 1
                ElseIf .DownstreamJctIndex = JctIndex Then
                    FindPipeEndpoint = 2
                Else
                    FindPipeEndpoint = 0
                End If

            End With
        End If
    End Function
    ''' <summary>
    ''' Finds the flow direction at each of the three tee pipes and matches the pattern to an
    ''' arrangement code. It then passes the flow magnitudes to the loss routine chosen by TYType
    ''' and zeroes the result in low-flow cases.
    ''' </summary>
    Public Function FindTeeLoss(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByRef TransientFlow As Boolean = False) As Single 'TimeStep default for TW
        'FINDS TEE AND WYE JUNCTION LOSSES using methodologies from the Crane TP410 manual, fourteenth edition.  Includes both constant and total stagnation cases.
        Dim AngleJ As Single
        Dim DirectionIndex(3) As Integer
        Dim MinFlowPercent As Single
        Dim MinFlow As Single
        Dim FlowStrength(3) As Double
        Dim SplitFlow As Single
        Dim ArrangementCode As Integer
        Dim TeeLoss As Single
        Dim JFlow As Single

        'Define AngleJ as the switch
        AngleJ = JctObj(JctIndex).JTeeWye.Angle 'Angle of the wye expressed as 30,45,60, or 90.  Note that this is NOT the same as the angle used in the text of the wye calculations, which are 60,90,135
        MinFlowPercent = 0.0!   'Minimum flow percentage. All flow less than this percent is set = 0
        'JctIndex is the index of the junction.
        'PipeIndex is always the direct branch

        If (TimeStep < 0) Then
            ' A negative TimeStep uses the steady output flow of the direct pipe. Otherwise that
            ' pipe's flow is read from the stored output at the given time step.
            JFlow = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe)
        Else
            Dim VarOutput(GlobalMod.MaxPipeIndex) As Double
            GetPipeOutputVars(VarOutput, 4, "", 0, False, False, TimeStep, True, 3)
            JFlow = Math.Abs(VarOutput(PipeIndex))
        End If

        '-----Calculate flow directions
        'NOTE that the direction index is 1 if the flow is towards the pipe, -1 if away
        MinFlow = 0
        Dim Leg As Integer
        Dim JctPipe As Integer
        Dim Direction As Integer

        ' Directions and flow strengths are filled only for a steady, non-transient call.
        ' Otherwise all three stay zero, no arrangement pattern matches and ArrangementCode
        ' remains 0.
        For i As Integer = 1 To 3
            JctPipe = JctObj(JctIndex).PipeIndexSigned(i)

            If (TimeStep < 0 And Not TransientFlow) Then
                Leg = PipeObj(Math.Abs(JctPipe)).PipeInWhichLeg
                ' The signed junction pipe index is multiplied by the leg's indexed value for that
                ' pipe. The product of its sign and the sign of the leg flow then gives the
                ' direction index.
                JctPipe = JctPipe * SolverLegObj(Leg)(JctPipe)
                With SolverLegObj(Leg)
                    MinFlow = MinFlow + Math.Abs(SolverLegObj(Leg).FlowLeg)

                    Select Case Math.Abs(JctPipe)

                        Case JctObj(JctIndex).PipeIndex(1)
                            DirectionIndex(1) = Math.Sign(JctPipe) * Math.Sign(.FlowLeg)
                            FlowStrength(1) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(2)
                            DirectionIndex(2) = Math.Sign(JctPipe) * Math.Sign(.FlowLeg)
                            FlowStrength(2) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(3)
                            DirectionIndex(3) = Math.Sign(JctPipe) * Math.Sign(.FlowLeg)
                            FlowStrength(3) = Math.Abs(.FlowLeg)
                    End Select

                End With

            End If
        Next
        ' SplitFlow is MinFlowPercent times the summed leg flow magnitudes. With MinFlowPercent at
        ' 0 the threshold is 0, so no flow strength is zeroed.
        SplitFlow = MinFlowPercent * MinFlow

        For i As Integer = 1 To 3
            If Math.Abs(FlowStrength(i)) < SplitFlow Then FlowStrength(i) = 0
        Next
        'Set arrangment codes
        If (DirectionIndex(1) > 0) And (DirectionIndex(2) <= 0) And (DirectionIndex(3) < 0) Then
            ' The first matching pattern wins, and some positions accept zero so a pipe with no
            ' flow still matches. Example: directions (+1, -1, -1) give code 1, and (-1, -1, +1)
            ' give code 5.
            ArrangementCode = 1
        ElseIf (DirectionIndex(1) >= 0) And (DirectionIndex(2) < 0) And (DirectionIndex(3) >= 0) Then
            ArrangementCode = 2
        ElseIf (DirectionIndex(1) <= 0) And (DirectionIndex(2) > 0) And (DirectionIndex(3) <= 0) Then
            ArrangementCode = 3
        ElseIf (DirectionIndex(1) < 0) And (DirectionIndex(2) >= 0) And (DirectionIndex(3) > 0) Then
            ArrangementCode = 4
        ElseIf (DirectionIndex(1) < 0) And (DirectionIndex(2) < 0) And (DirectionIndex(3) > 0) Then
            ArrangementCode = 5
        ElseIf (DirectionIndex(1) > 0) And (DirectionIndex(2) > 0) And (DirectionIndex(3) < 0) Then
            ArrangementCode = 6
        End If

        'Choose wye or tee equations
        Dim SplitType = JctObj(JctIndex).JTeeWye.TYType

        ' TYType 0 to 3 choose the straight, rounded, area-change or wye routine. Any other value
        ' leaves TeeLoss at 0.
        Select Case SplitType
            Case 0
                With JctObj(JctIndex)
                    TeeLoss = TeeStraightLoss(FlowStrength, ArrangementCode, JctIndex, PipeIndex, AngleJ)
                End With

            Case 1
                TeeLoss = TeeStraightLossRounded(FlowStrength, ArrangementCode, JctIndex, PipeIndex, AngleJ)

            Case 2
                TeeLoss = TeeAreaChangeLoss(FlowStrength, ArrangementCode, JctIndex, PipeIndex, AngleJ)
            Case 3
                TeeLoss = WyeLoss(FlowStrength, ArrangementCode, JctIndex, PipeIndex, AngleJ)

        End Select

        ' A negative loss is dropped to zero when any branch has no flow. A direct-pipe flow below
        ' SplitFlow also gives zero.
        If (TeeLoss < 0 And (DirectionIndex(1) = 0 Or DirectionIndex(2) = 0 Or DirectionIndex(3) = 0)) Then
            'Set equal to 0 if there is only one flow
            TeeLoss = 0.0!
        ElseIf (JFlow < SplitFlow) Then
            TeeLoss = 0.0!
        End If

        FindTeeLoss = TeeLoss
    End Function
    ''' <summary>
    ''' Shortens a "closed by" tag list to its first entry plus "+". It searches from the second
    ''' character for "J", then for "P"; with Option Compare Text and CompareMethod.Text the search
    ''' ignores case. Example: "J3J7" gives "J3+", and "J3P7" also gives "J3+". A tag with no later
    ''' J or P is returned whole.
    ''' </summary>
    Private Function FirstClsBy(ByRef ClosedByTag As String) As String
        'Create Closed by title in grid
        If (Len(ClosedByTag) = 0) Then
            FirstClsBy = ""
            Exit Function
        Else
            Dim J As Integer = InStr(2, ClosedByTag, "J", CompareMethod.Text)
            If (J = 0) Then J = InStr(2, ClosedByTag, "P", CompareMethod.Text)
            If (J = 0) Then
                FirstClsBy = ClosedByTag
            Else
                FirstClsBy = Left(ClosedByTag, J - 1) + "+"
            End If
        End If
    End Function
    Private Function FlowEnergyIntoJct(ByRef JctIndex As Integer) As Single
        'function not used
    End Function
    ''' <summary>
    ''' A positive signed pipe index means the pipe's flow is positive away from the junction, so it
    ''' is subtracted; a negative index adds it. Example: +5 out through pipe +2 and +5 through pipe
    ''' -3 net to zero. Volume flow divides each pipe's flow by its own density.
    ''' </summary>
    Public Function NetFlowIntoJunction(ByRef JctIndex As Integer, Optional ByVal FlowType As Integer = 1) As Single
        'This function calculates net flow into a junction
        'JctIndex is the index of the junction.
        'FlowType is 0 for volume flow, 1 for mass flow
        Dim FlowJct As Single
        Dim PIns As Single
        Dim PInSigned As Integer

        FlowJct = 0
        With JctObj(JctIndex)
            For i As Integer = 1 To .NumberOfPipes
                PInSigned = .PipeIndexSigned(i)

                With PipeObj(Math.Abs(PInSigned))
                    If (PInSigned > 0) Then
                        'all flows are referenced positive away from the junction
                        Select Case FlowType
                            Case 0
                                FlowJct -= CSng(.OutputFlowPipe / .rho)
                            Case 1
                                FlowJct -= CSng(.OutputFlowPipe)
                        End Select
                    ElseIf (PInSigned < 0) Then
                        PInSigned = Math.Abs(PInSigned)
                        Select Case FlowType
                            Case 0
                                FlowJct += CSng(.OutputFlowPipe / .rho)
                            Case 1
                                FlowJct += CSng(.OutputFlowPipe)
                        End Select
                    End If
                End With

            Next i
            ' JctType 19 also subtracts its own FlowJct, but only for mass flow; for volume flow
            ' nothing is added.
            If (.JctType = 19) Then
                Select Case FlowType
                    Case 0
                    Case 1
                        FlowJct -= CSng(.FlowJct)
                End Select
            End If

        End With
        NetFlowIntoJunction = FlowJct
    End Function
    ''' <summary>
    ''' A zero mdot returns 1 at once. Otherwise a fixed-point iteration on RelativeNumber gives a
    ''' pressure drop per unit length, and the result is converted into an equivalent friction
    ''' factor for the pipe.
    ''' </summary>
    Private Function fMiller(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        'Finds friction factor at choked conditions for Crude vapor liquid pressure drop
        Dim Reynolds As Single
        Dim friction_factor As Single
        Dim ID As Single
        Const RelNumError As Single = 0.0001
        Dim RelativeNumber As Single
        Dim RelativeNumberOld As Single
        Dim loopcounter As Integer
        Dim G, vel, VO, RO As Single

        If (mdot = 0) Then
            fMiller = 1.0!
            Exit Function
        End If

        With PipeObj(PipeIndex)

            ID = CSng(.IDFeet(diaChangeEnum.diaSolverReduced) / 0.08333333) 'ID in inches
            G = CSng(mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes)
            vel = CSng(mdot / .rho / .Area(diaChangeEnum.diaSolverReduced))
            VO = CSng(.mu / 0.00067197)
            RO = CSng(.rho / 62.375)
            loopcounter = 1
            RelativeNumber = 10.0!
            RelativeNumberOld = 0.0!

            ' Stops when the relative change is under RelNumError or after about 100 passes,
            ' whichever comes first. friction_factor and Reynolds hold intermediate terms of the
            ' iteration, not the quantities their names suggest.
            Do Until (Math.Abs((RelativeNumber - RelativeNumberOld) / RelativeNumber) < RelNumError Or loopcounter > 100)
                loopcounter += 1
                RelativeNumberOld = RelativeNumber
                friction_factor = CSng((ID ^ 3 * RO * RelativeNumber) / (VO ^ 2))
                Reynolds = CSng(CommonNumbers.log10(friction_factor) + 4.35)
                RelativeNumber = CSng(((G * 5.9113 / Reynolds) ^ 2 * RO) / ID ^ 5)
            Loop

            Dim frictionfactorlocal As Single
            frictionfactorlocal = CSng(RelativeNumber * .LengthTotalFeet / 5280)
            ' Inverts dp = f * (L / D) * rho * v^2 / 2, with the file's unit constants, so the
            ' result can be used like a Darcy friction factor for this pipe.
            fMiller = CSng(2 * frictionfactorlocal / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / (vel ^ 2))
        End With
    End Function
    ''' <summary>
    ''' A zero mdot returns 1. Otherwise it finds a Reynolds number from the SSU viscosity, picks a
    ''' friction correlation and converts the resulting pressure drop into an equivalent friction
    ''' factor the same way fMiller does.
    ''' </summary>
    Private Function fMITCrude(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        'Finds friction factor at choked conditions for Crude vapor liquid pressure drop
        Dim Reynolds As Single
        Dim friction_factor As Single
        Dim ID As Single
        Dim G, vel As Single

        If (mdot = 0) Then
            fMITCrude = 1.0!
            Exit Function
        End If
        With PipeObj(PipeIndex)

            ID = CSng(.IDFeet(diaChangeEnum.diaSolverReduced) / 0.08333333)   'ID in inches
            G = CSng(mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes)
            vel = CSng(mdot / .rho / .Area(diaChangeEnum.diaSolverReduced))

            Dim SSU As Single
            SSU = PUMPMod.Convert_to_SSU(.mu, .rho)
            Reynolds = CSng(10059.0! * G * SSU / (ID * (SSU ^ 2 - 818.56)))

            Dim frictionfactorlocal As Single
            ' Above 2000 an explicit logarithmic turbulent correlation is used, and at or below it
            ' the laminar form 15 / Reynolds.
            If (Reynolds > 2000) Then
                friction_factor = CSng(1 / (4 * (0.86859 * System.Math.Log(Reynolds / (1.964 * System.Math.Log(Reynolds) - 3.8215))) ^ 2))
            Else
                friction_factor = 15.0! / Reynolds
            End If

            frictionfactorlocal = CSng(139.212 * friction_factor * G ^ 2 * (.rho / 62.375) / ID ^ 5)
            frictionfactorlocal = CSng(frictionfactorlocal * .LengthTotalFeet / 5280)
            fMITCrude = CSng(2 * frictionfactorlocal / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / (vel ^ 2))
        End With
    End Function

    ''' <summary>
    ''' FVctr is resized to NEQNS + 1 entries, and entry n is the flow-balance residual at the
    ''' junction that equation n belongs to. Leg types must already be set, because they decide
    ''' whether a leg's flow comes from pressures or is taken as fixed.
    ''' </summary>
    Private Sub FVector(ByRef FVctr() As Double)
        'CREATES F VECTOR FOR NON-LINEAR ITERATION
        'THIS VECTOR IS THE SUM OF FLOWS INTO EACH JUNCTION
        'SURROUNDING THE VARIABLE FLOW LEGS.
        'VARIABLEP(JUNCTION) IS THE SIGNED SUM OF THE DP's ACROSS ALL PIPES
        'AND ORIFICES CONNECTED TO THAT JUNCTION

        Dim VariableP As Double
        Dim J1 As Integer
        Dim Leg As Integer         'NUMBER OF PIPES IN OUTERMOST DO LOOP.
        Dim Leg1 As Integer       'POINTER FOR CURRENT PIPE
        Dim JctNum As Integer      'POINTER FOR JUNCTIONS
        Dim Junc1 As Integer       ' POINTER FOR CURRENT Junction
        Dim P_1 As Double          ' PDrop
        ReDim FVctr(NEQNS)
        For JctNum = 1 To NEQNS
            Junc1 = JctNumOfEqn(JctNum)
            FVctr(JctNum) = 0
            With JctObj(Junc1)

                For Leg = 1 To .NumLegsAtJct
                    Leg1 = .LegsAtJct(Leg)
                    With SolverLegObj(Leg1)
                        If (.LegType = CLegObject.legtypeEnum.legtypeVariable) Then
                            '---- VARIABLEP is the delta Pressure of the leg, sign positive if flow is into the junction
                            If (JctObj(Junc1).LegsAtJctSigned(Leg) > 0) Then
                                J1 = .FirstJctIndex
                                VariableP = (JctObj(J1).OutputPressureStag - JctObj(Junc1).OutputPressureStag) + .dPAddLeg
                            Else
                                J1 = .LastJctIndex
                                VariableP = (JctObj(J1).OutputPressureStag - JctObj(Junc1).OutputPressureStag) - .dPAddLeg
                            End If
                            If (.LegType = CLegObject.legtypeEnum.legtypeClosed) Then VariableP = 0.0!
                            '---- A change in VariableP in lines 4 and 5 likely results in a change in the sign of the JCT FLOWS
                            FVctr(JctNum) = FVctr(JctNum) + Math.Sign(VariableP) * Math.Sqrt(Math.Abs(VariableP) / .RLeg)
                        Else
                            'FAILURE and BC JUNCTIONS FLOWS ARE AT SYSTEM VALUE AND IDEPENDENT OF CHANGES IN JCT PRESSURES
                            FVctr(JctNum) = FVctr(JctNum) + Math.Sign(JctObj(Junc1).LegsAtJctSigned(Leg)) * .FlowLeg
                        End If
                    End With
                Next Leg
                ' An open spray with nonzero RSpray adds the flow through its resistance, driven
                ' by exit pressure minus junction pressure. Every other junction type adds its
                ' fixed FlowJct instead.
                If (.JctType = 16) Then
                    If (SprayJctIsOpen(Junc1) And (JctObj(Junc1).JSpray.RSpray <> 0)) Then
                        P_1 = P_Exit(Junc1) - JctObj(Junc1).OutputPressureStag
                        FVctr(JctNum) = FVctr(JctNum) + Math.Sign(P_1) * Math.Sqrt(Math.Abs(P_1 / JctObj(Junc1).JSpray.RSpray))
                    End If
                Else
                    FVctr(JctNum) = FVctr(JctNum) + .FlowJct
                End If
            End With
        Next JctNum
    End Sub
    ''' <summary>
    ''' Returns 0 for anything but JctType 9. The inlet and outlet pipes come from the signs of the
    ''' first two signed pipe indices: positive means inlet and negative means outlet.
    ''' </summary>
    Private Function GetCtrlVlvKValue(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single
        'Summary:   Gets the KValue for a control valve.
        Dim PipeIn, PipeOut As Integer
        Dim KValue As Single
        Dim KValue1, KValue2 As Single
        Dim PipeAreaForLoss As Single
        Dim LegNum As Integer

        If (JctObj(JctIndex).JctType <> 9) Then Exit Function
        PipeOut = 0
        PipeIn = 0
        With JctObj(JctIndex)
            If (.PipeIndexSigned(1) > 0) Then
                PipeIn = .PipeIndex(1)
            ElseIf (.PipeIndexSigned(1) < 0) Then
                PipeOut = .PipeIndex(1)
            End If
            If (.PipeIndexSigned(2) > 0) Then
                PipeIn = .PipeIndex(2)
            ElseIf (.PipeIndexSigned(2) < 0) Then
                PipeOut = .PipeIndex(2)
            End If
        End With

        ' For PRV, PSV and FCV valves with nonzero inlet flow, the valve's pressure drop is
        ' inverted into K with the inlet pipe's area, density and flow, as in FindKFactor. The PSV
        ' uses the leg whose signed entry at the junction is negative.
        If (JctIsPRV(JctIndex) And PipeObj(PipeIn).OutputFlowPipe <> 0) Then
            KValue = CSng(DP_PRV(JctIndex) / (PipeObj(PipeIn).OutputFlowPipe ^ 2) * (2 * PipeObj(PipeIn).Area(diaChangeEnum.diaSolverReduced) ^ 2 * PipeObj(PipeIn).rho * 32.17404) / 0.0069444438888889)
        ElseIf (JctIsPSV(JctIndex) And PipeObj(PipeIn).OutputFlowPipe <> 0) Then
            If (JctObj(JctIndex).LegsAtJctSigned(1) < 0) Then
                LegNum = JctObj(JctIndex).LegsAtJct(1)
            Else
                LegNum = JctObj(JctIndex).LegsAtJct(2)
            End If
            KValue = CSng(2 * DP_PSV(JctIndex, LegNum) * (PipeObj(PipeIn).rho * PipeObj(PipeIn).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (PipeObj(PipeIn).OutputFlowPipe ^ 2) * 32.17404 / 0.0069444438888889)
        ElseIf (JctIsFCV(JctIndex) And PipeObj(PipeIn).OutputFlowPipe <> 0) Then
            KValue = CSng(2 * DP_FCV_or_PumpFlow(JctIndex, False) * (PipeObj(PipeIn).rho * PipeObj(PipeIn).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (PipeObj(PipeIn).OutputFlowPipe ^ 2) * 32.17404 / 0.0069444438888889)
        Else
            'K values of the inlet and outlet sides are returned through RJct and summed
            KValue1 = CSng(RJct(JctIndex, PipeIn, PipeObj(PipeIn).OutputFlowPipe, 0, -1, KValue, False, ForceNewtonian))
            KValue1 = CSng(RJct(JctIndex, PipeOut, PipeObj(PipeOut).OutputFlowPipe, 0, -1, KValue2, False, ForceNewtonian))

            KValue = KValue + KValue2
        End If
        GetCtrlVlvKValue = KValue

    End Function
    ''' <summary>
    ''' Checks in order whether junction output parameter 6, pipe output parameter 18 or pipe output
    ''' parameter 22 is in use (-1 means True). The first one found sets the units; otherwise
    ''' preferred unit family 11 is used.
    ''' </summary>
    Public Function GetDPUnits() As String


        'This function returns the units of DP to be used in determining if the residual
        'is within system tolerance.

        Dim unitsfound, UNITS As String
        Dim tmpObjType As COMPDATA.objtypesEnum
        Dim tmptmpOutputParameterIndex As Integer
        If OUTPUT.IsJctOutputParameterUsed(6) = -1 Then
            tmpObjType = COMPDATA.objtypesEnum.objtypeJct
            tmptmpOutputParameterIndex = 6
            unitsfound = OUTPUT.GetOutputUnitsForType(tmpObjType, tmptmpOutputParameterIndex)


        ElseIf OUTPUT.IsPipeOutputParameterUsed(18) = -1 Then
            tmpObjType = COMPDATA.objtypesEnum.objtypePipe
            tmptmpOutputParameterIndex = 18
            unitsfound = OUTPUT.GetOutputUnitsForType(tmpObjType, tmptmpOutputParameterIndex)

        ElseIf OUTPUT.IsPipeOutputParameterUsed(22) = -1 Then
            tmpObjType = COMPDATA.objtypesEnum.objtypePipe
            tmptmpOutputParameterIndex = 22
            unitsfound = OUTPUT.GetOutputUnitsForType(tmpObjType, tmptmpOutputParameterIndex)
        Else
            unitsfound = COMPDATA.ParameterData.PreferredUnits(11)
        End If

        GetDPUnits = unitsfound
    End Function
    Private Function GetJctDeltaValue(ByRef DeltaIndex As Integer, ByRef JctTagValue As Integer) As Single
        Dim NegSum As Single
        Dim PosSum As Single
        Dim JctDelta As Single
        Dim PTag As Integer
        Dim value As Single
        Dim SumToLoop As Integer
        Dim PipeIndex As Integer

    End Function

End Module
