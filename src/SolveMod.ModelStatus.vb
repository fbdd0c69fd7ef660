Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Partial Module SolveMod

    ''' <summary>
    ''' Rebuilds the model status and closed-by tags of every junction and pipe. With ResetLegs, the
    ''' leg network is built before the statuses are set. When RunningSolver is also set, it is
    ''' rebuilt afterwards with True.
    ''' </summary>
    Public Sub SetModelStatus(ByRef RunningSolver As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef ResetLegs As Boolean = True)
        Dim ClosedBy As String
        Dim J As Integer
        Dim WhichLeg As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim SideIndex As Integer
        Dim ValidJunctions As Integer
        Dim LegIndex As Integer
        Dim i As Integer
        Dim PumpIndex As Integer
        Dim WasChange As Boolean
        Dim Kount As Integer
        Dim ClosedFlag As Boolean
        Dim StatusCode As Integer

        'Set up the solver leg network if the flag has been set
        If ResetLegs Then
            If RunningSolver Then
                DetermineLegsNew(False, ShowFormIterateMessages) 'Determine the legs
            Else
                DetermineLegsNew(True, ShowFormIterateMessages) 'Determine the legs
            End If
        End If

        ' With no solver legs, only the selected pipes and junctions are updated, straight from
        ' their solver special condition. UNDEFINED leaves an item unchanged, and the sub returns
        ' before anything else is reset.
        If NumSolverLegObjs = 0 Then
            'No loops for a single pipe
            For i = 1 To NumberSelectedPipes
                ' FORMWorkspace's index is left pointing at the last selected item.
                FORMWorkspace.WorkspacePipeIndex = SelectPipeArray(i)
                With PipeObj(FORMWorkspace.WorkspacePipeIndex)
                    If .SpecialConditionSolver = No Then
                        .ModelStatus = NOT_CLOSED
                        .PipeClosedBy = ""
                    ElseIf .SpecialConditionSolver <> UNDEFINED Then
                        .ModelStatus = PIPE_CLOSED
                        .PipeClosedBy = "P" & ToSTR(.Number)
                    End If
                End With
            Next

            'Loop through each junction setting the model status for
            ' the pipe
            For i = 1 To NumberSelectedJunctions
                FORMWorkspace.WorkspaceJctIndex = SelectJctArray(i)
                With JctObj(FORMWorkspace.WorkspaceJctIndex)
                    'Check for a single pipe attached to an open junction
                    If .SpecialConditionSolver = No Then
                        .ModelStatus = NOT_CLOSED
                        .JctClosedBy = ""
                    ElseIf .SpecialConditionSolver = JCT_OPEN Then
                        .ModelStatus = JCT_OPEN
                        .JctClosedBy = ""
                    ElseIf .SpecialConditionSolver <> UNDEFINED Then
                        .ModelStatus = JCT_DISABLED
                        .JctClosedBy = "J" & ToSTR(.Number)
                    End If
                End With
            Next
            Exit Sub
        End If

        'Determine the closed status for each junction
        For JctIndex = 1 To MaxJctIndex
            ' JCT_CLOSED, JCT_CHARGING and JCT_FILLED persist across calls. The next junction loop
            ' reads JCT_FILLED to close the legs again.
            With JctObj(JctIndex)
                'If the junction is closed or charging, keep its
                '  model status
                If .ModelStatus = JCT_CLOSED Or .ModelStatus = JCT_CHARGING Or .ModelStatus = JCT_FILLED Then
                Else
                    'If the junction is a part of a potential
                    '  array, then skip this; otherwise, reset the
                    '  model status
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And .ModelStatus = JCT_ARRAY Then GoTo OutOfSetModelStatus
                    ' A JCT_ARRAY status survives in transient XTS analysis, or when gscAccess is
                    ' not gscAccessUse. The jump skips only the reset to NOT_CLOSED, not the tag
                    ' clearing below.
                    If FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse And .ModelStatus = JCT_ARRAY Then GoTo OutOfSetModelStatus

                    '  Otherwise, initially set the model status to open
                    .ModelStatus = NOT_CLOSED
                End If
' Boundary-flow junctions keep their closed-by tag across calls. All other junctions start empty
' and may be tagged later by a closed pipe.
OutOfSetModelStatus:
                'Initially reset the junction closed. It may be set to closed by a pipe being closed
                If .JctType <> BOUNDARY_FLOW Then .JctClosedBy = ""
            End With
        Next JctIndex

        'Reset the model status for each pipe
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).ModelStatus = NOT_CLOSED
            PipeObj(PipeIndex).PipeClosedBy = ""
        Next PipeIndex

        'Loop through the junctions setting the special conditions and model status
        For JctIndex = 1 To MaxJctIndex
            With JctObj(JctIndex)
                WhichLeg = 0
                ' A closed dead end is marked only if its junction state is not already closed.
                If .SpecialCondition = JCT_CLOSED And .JctType = DEADEND And .GetJctState() <> jctstatusEnum.jctstatusClosed Then
                    .ModelStatus = JCT_CLOSED
                ElseIf .SpecialCondition = JCT_CLOSED And .JctType <> DEADEND Then
                    .ModelStatus = JCT_CLOSED
                    ' Its legs close too, as for a junction the solver closes below
                    WhichLeg = UNDEFINED
                    Kount = JCT_CLOSED
                ElseIf .SpecialConditionSolver = JCT_CLOSED Or .ModelStatus = JCT_FILLED Or .ModelStatus = PIPE_CLOSED Then
                    'Junction special conditions
                    ' Close all of the pipes
                    WhichLeg = UNDEFINED
                    ' Kount carries the status written to the junction once its legs close. It is
                    ' 1 unless the junction is already JCT_FILLED or PIPE_CLOSED, in which case
                    ' that status is kept.
                    Kount = 1
                    ' The leg-closing block below runs only when WhichLeg differs from NOT_CLOSED.
                    ' A charging junction with more than one pipe sets it to NOT_CLOSED, so its
                    ' legs stay open.
                    If .JctType = CHARGINGJUNCTION And .NumberOfPipes > 1 Then WhichLeg = NOT_CLOSED
                    'Check whether the status is filled or other closing status
                    If .ModelStatus = JCT_FILLED Or .ModelStatus = PIPE_CLOSED Then
                        Kount = .ModelStatus
                    End If
                ElseIf .JctType = DISCHARGE_CONTROL And .SpecialConditionSolver <> No Then
                    Select Case .SpecialConditionSolver
                        ' DCtoPipe3 closes the leg holding PipeIndex(2), and DCtoPipe4 the leg
                        ' holding PipeIndex(3). Every other mode closes nothing here.
                        Case DCtoPipe3
                            PipeIndex = .PipeIndex(2)
                        Case DCtoPipe4
                            PipeIndex = .PipeIndex(3)
                        Case DCFromPipe1
                            PipeIndex = 0
                        Case Else
                            'Pressure/Flow Control
                            PipeIndex = 0
                    End Select

                    If PipeIndex > 0 Then
                        ' The closing junction is appended to the pipe's existing tag, e.g. "P5"
                        ' becomes "P5J3" for junction 3.
                        ClosedBy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                        LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                        If LegIndex > 0 Then
                            CloseLegByUser(LegIndex, ClosedBy, 0)
                        End If
                    End If
                End If

                'If a leg is to be closed because a junction is closed,
                '  then set the junction in such a condition.
                If WhichLeg <> NOT_CLOSED Then

                    'Check if all the pipes are simultaneously
                    '  closed.  Then close the leg
                    If JctObj(JctIndex).NumLegsAtJct > 0 Then
                        ' Each leg is closed through its first pipe. A leg whose first pipe index
                        ' is 0 is left alone, but the junction status is still set.
                        For J = 1 To JctObj(JctIndex).NumLegsAtJct
                            LegIndex = JctObj(JctIndex).LegsAtJct(J)
                            PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                            If PipeIndex > 0 Then
                                ClosedBy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                                CloseLegByUser(LegIndex, ClosedBy, 0)
                            End If
                            .ModelStatus = Kount
                        Next
                    Else
                        LegIndex = JctObj(JctIndex).JctInWhichLeg
                        If LegIndex > 0 Then
                            PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                            ClosedBy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                            CloseLegByUser(LegIndex, ClosedBy, UNDEFINED)
                            .ModelStatus = Kount
                        Else 'A junction is closed only if all the pipes are closed
                            ' A junction in no leg is closed by itself, so its tag holds only its
                            ' own number.
                            .ModelStatus = Kount
                            .JctClosedBy = "J" & ToSTR(.Number)
                        End If
                    End If
                End If
            End With
        Next JctIndex

        'Loop through the pipes setting the special conditions
        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                'Check the special conditions first, otherwise set it to normal
                If .SpecialConditionSolver = PIPE_CLOSED Then
                    LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                    If LegIndex > 0 Then
                        PumpIndex = SolverLegObj(LegIndex).PipeIndex(1)
                        ClosedBy = .PipeClosedBy & "P" & ToSTR(.Number)
                        CloseLegByUser(LegIndex, ClosedBy, 0)
                        .ModelStatus = PIPE_CLOSED
                    Else
                        .ModelStatus = PIPE_CLOSED
                        ' Outside any leg, the tag is replaced by the pipe's own number instead of
                        ' being appended to.
                        .PipeClosedBy = "P" & ToSTR(.Number)
                    End If
                End If
            End With
        Next PipeIndex

        'Loop through the junctions setting the closed status
        ClosedFlag = True
        ' Repeats full passes over every leg until a pass closes nothing.
        Do While ClosedFlag
            ClosedFlag = False
            For LegIndex = 1 To NumSolverLegObjs
                For SideIndex = 1 To 2
                    JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(SideIndex)
                    ' Multi-pipe pressure/flow known and tank junctions without a fixed-flow
                    ' system curve are skipped here. The pass after this loop handles them.
                    If JctIndex > 0 Then
                        'Skip over this check in the case of a local branch
                        ' connection.
                        If (JctObj(JctIndex).JctType = PRESSUREFLOWKNOWN Or JctObj(JctIndex).JctType = TANKJUNCTION) And JctObj(JctIndex).NumberOfPipes > 1 And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then GoTo CheckOtherJunctionEnd

                        'Get the pipe index in the leg
                        PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                        If PipeIndex > 0 Then

                            'If the junction is not closed then carry on
                            ' to the next one.
                            If PipeObj(PipeIndex).ModelStatus = 0 Then
                                'Determine if there is a closed pipe attached
                                '  to the junction.
                                ValidJunctions = 0
                                ' ValidJunctions counts open paths: each attached pipe whose
                                ' ModelStatus is 0, plus one for a boundary-flow junction that has
                                ' boundary flow, and one for a charging junction with no solver
                                ' special condition.
                                For i = 1 To JctObj(JctIndex).NumberOfPipes
                                    WasChange = False
                                    PipeIndex = JUNCTION.GetNthPipeIndex(JctIndex, i, WasChange)
                                    If PipeIndex > 0 Then
                                        If PipeObj(PipeIndex).ModelStatus = 0 Then ValidJunctions = ValidJunctions + 1
                                    End If
                                Next i

                                If JctObj(JctIndex).JctType = BOUNDARY_FLOW Then
                                    If JctObj(JctIndex).JBranch.IsThereBoundaryFlow Then ValidJunctions = ValidJunctions + 1
                                ElseIf JctObj(JctIndex).JctType = CHARGINGJUNCTION Then
                                    If JctObj(JctIndex).SpecialConditionSolver = 0 Then
                                        ValidJunctions = ValidJunctions + 1
                                    End If
                                End If

                                'If the junction has a closed pipe attached,
                                '  then close the leg connected to this junction;
                                '  otherwise, set the junction to open
                                If ValidJunctions = 1 And JctObj(JctIndex).NumberOfPipes > 1 Then
                                    ' The junction has several pipes but only one open path, which
                                    ' is the leg being scanned. That leg is closed, and another
                                    ' pass is forced because the closure can leave a neighbouring
                                    ' junction with a single open path. Example: three pipes, two
                                    ' of them closed, and no boundary flow give ValidJunctions =
                                    ' 1.
                                    BuildClosedByTags(JctIndex, LegIndex, ClosedBy, StatusCode) 'Builds the closed by tags for the junction and legs
                                    CloseLegByUser(LegIndex, ClosedBy, 0)
                                    ClosedFlag = True
                                Else
                                    JctObj(JctIndex).JctClosedBy = ""
                                End If
                            Else
                                'If a pipe is closed and the junction only has two pipes, then close the other leg
                                If JctObj(JctIndex).NumberOfPipes = 2 Then
                                    ' Kount is cleared first, and the other leg is closed only if
                                    ' BuildClosedByTags leaves it nonzero.
                                    Kount = 0
                                    BuildClosedByTags(JctIndex, LegIndex, ClosedBy, Kount) 'Builds the closed by tags for the junction and legs
                                    If Kount <> 0 Then
                                        CloseLegByUser(LegIndex, ClosedBy, 0)
                                        ClosedFlag = True
                                    End If
                                End If
                            End If
                        End If
                    End If
CheckOtherJunctionEnd:
                Next SideIndex
            Next LegIndex
        Loop

        'If any leg has atleast one open pipe, set the closed status to open for both junctions
        ' attached to the leg
        For LegIndex = 1 To NumSolverLegObjs
            For SideIndex = 1 To 2
                JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(SideIndex)
                If JctIndex > 0 Then
                    ' Only junctions that still have no closed-by tag are checked. A multi-pipe
                    ' pressure/flow known or tank junction whose attached pipes all carry a
                    ' PipeClosedBy tag gets a tag from BuildClosedByTags and a status derived from
                    ' that tag. The first untagged pipe stops the scan.
                    If Len(JctObj(JctIndex).JctClosedBy) = 0 Then
                        If (JctObj(JctIndex).JctType = PRESSUREFLOWKNOWN Or JctObj(JctIndex).JctType = TANKJUNCTION) And JctObj(JctIndex).NumberOfPipes > 1 And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                            'Check for open leg
                            ValidJunctions = 0
                            For i = 1 To JctObj(JctIndex).NumberOfPipes
                                WasChange = False
                                PipeIndex = JUNCTION.GetnthPipeIndex(JctIndex, i, WasChange)
                                If PipeIndex > 0 Then
                                    If Len(PipeObj(PipeIndex).PipeClosedBy) = 0 Then
                                        ValidJunctions = 1
                                        GoTo OutOfCheck
                                    End If
                                End If
                            Next i
OutOfCheck:
                            'If no open leg attached to the junction, it could be a closed leg in the solver network or a closed junction
                            If ValidJunctions = 0 Then
                                BuildClosedByTags(JctIndex, LegIndex, ClosedBy, StatusCode) 'Builds the closed by tags for the junction and legs
                                JctObj(JctIndex).JctClosedBy = ClosedBy
                                JctObj(JctIndex).ModelStatus = GetStatusFromClosedBy(ClosedBy)
                            End If
                        End If
                    End If
                End If
            Next SideIndex
        Next LegIndex

        If ResetLegs Then
            ' Rebuilt after the closures so the solver legs match the new statuses.
            If RunningSolver Then DetermineLegsNew(True, False)
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            WriteDebugLineToFile("Leaving SetModelStatus Error = " & Err.Description, 0, "", 1, 0, False)
        End If

    End Sub


    ''' <summary>
    ''' Marks the junctions that supply fluid. Tanks and pressure/flow known junctions count unless
    ''' they have two or more pipes and an external energy balance. Flow known junctions count only
    ''' on the bottom side. Boundary flow junctions count only for positive boundary flow, so zero
    ''' or negative flow is not a source. All other types stay False.
    ''' </summary>
    Public Sub SetUpFluidSource()
        Dim JctIndex As Integer
        For JctIndex = 1 To MaxJctIndex
            JctFluidSource(JctIndex) = False
            Select Case JctObj(JctIndex).JctType
                Case TANKJUNCTION
                    If JctObj(JctIndex).NumberOfPipes >= 2 And JctObj(JctIndex).JTank.BalanceEnergy = EXTERNAL_ENERGY_BALANCE Then
                    Else
                        JctFluidSource(JctIndex) = True
                    End If
                Case PRESSUREFLOWKNOWN
                    If JctObj(JctIndex).NumberOfPipes >= 2 And JctObj(JctIndex).JPresKnown.BalanceEnergy = EXTERNAL_ENERGY_BALANCE Then
                    Else
                        JctFluidSource(JctIndex) = True
                    End If
                Case FLOWKNOWN
                    If JctObj(JctIndex).JFlowKnown.Position = BOTTOMSIDE Then JctFluidSource(JctIndex) = True
                Case BOUNDARY_FLOW
                    If JctObj(JctIndex).JBranch.BoundaryFlow > 0.0# Then JctFluidSource(JctIndex) = True
            End Select
        Next JctIndex
    End Sub

    ''' <summary>
    ''' Returns the pipe's rho when heat transfer is not modeled. When constant properties are
    ''' chosen, it returns the system density converted by Convert_To_lbm_ft3. Otherwise it returns
    ''' the fluid property at the junction's stagnation temperature. A zero stagnation pressure or
    ''' temperature falls back to the pipe's rho. A fluid type other than liquid or compressible
    ''' returns 0.
    ''' </summary>
    Public Function GetRhoAtJct(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Single
        Dim EndPointPosition As Integer
        Dim FluidIndex As Integer
        Dim BulkTemperature As Single
        Dim Pressure As Single

        If IsHeatTransferModeled() = False Then
            GetRhoAtJct = PipeObj(PipeIndex).rho
        ElseIf SystemData.ConstantDensity <> No Then 'Constant properties selected
            GetRhoAtJct = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            EndPointPosition = FindPipeEndpoint(PipeIndex, JctIndex)

            Pressure = JctObj(JctIndex).OutputPressureStag
            BulkTemperature = JctObj(JctIndex).OutputTemperatureStag

            If Pressure = 0 Or BulkTemperature = 0 Then
                GetRhoAtJct = PipeObj(PipeIndex).rho
                Exit Function
            End If
            FluidIndex = JctObj(JctIndex).FluidIndex
            Select Case SystemData.ProjectFluid(FluidIndex).FluidType
                Case LiquidType, CompressibleType

                    BulkTemperature = GetTemperatureForProperty(BulkTemperature, Temp_Prop(FluidIndex))

                    With SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex)
                        GetRhoAtJct = .GetDensityValue(BulkTemperature, True) * Convert_To_lbm_ft3(.DensityUnits)
                    End With
            End Select
        End If

    End Function

    Private Function GetMuAtJct(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Single

    End Function


    ''' <summary>
    ''' Sets row Index of C_System to the pure fluid nFluid, e.g. three pure fluids with nFluid 2
    ''' give 0, 1, 0. nFluid must lie within C_System's bounds.
    ''' </summary>
    Private Sub SetPureConcentration(ByRef Index As Integer, ByRef nFluid As Integer)
        Dim Counter As Integer

        For Counter = 1 To NumberOfPureFluids
            C_System(Index, Counter) = 0.0#
        Next Counter
        C_System(Index, nFluid) = 1.0#
    End Sub

    Private Sub SwitchMixtureFraction(ByVal MixType As Integer, ByRef OldFraction() As Single, ByRef NewFraction() As Single)
    End Sub

    ''' <summary>
    ''' Constant i multiplies flow to the power i, so dividing it by the unit factor to the power i
    ''' lets the curve take flow in converted units. Example: a factor of 2 and a user constant of 8
    ''' for i = 2 give 8 / 2^2 = 2. Metric flow types are copied unchanged. Loss types not listed
    ''' leave JctConstant untouched.
    ''' </summary>
    Public Sub SetupJctVarLoss(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef FlowType As Integer, ByRef FlowUnits As String, ByRef PressureType As Integer, ByRef PressureUnits As String, ByRef CurveFitConstants() As Single)
        Dim i As Integer

        Select Case LossType
            Case FIXED_FLOW
                For i = 0 To 2
                    Select Case FlowType
                        Case FLOWTYPESVCFS
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / UNITS.Convert_To_CFS(FlowUnits) ^ i
                        Case FLOWTYPESVLBM
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / UNITS.Convert_To_lbm_s(FlowUnits) ^ i
                        Case FLOWTYPESVFPS
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / UNITS.Convert_to_FPS(FlowUnits) ^ i
                        Case FLOWTYPESVMETRIC
                            JctConstant(JctIndex, i) = CurveFitConstants(i)
                    End Select
                Next i
                ' Constant 4 is an exponent. It is copied first because constant 3 is scaled by
                ' the flow factor raised to it.
                JctConstant(JctIndex, 4) = CurveFitConstants(4)
                Select Case FlowType
                    Case FLOWTYPESVCFS
                        JctConstant(JctIndex, 3) = (CurveFitConstants(3) / (UNITS.Convert_To_CFS(FlowUnits) ^ JctConstant(JctIndex, 4)))
                    Case FLOWTYPESVLBM
                        JctConstant(JctIndex, 3) = (CurveFitConstants(3) / (UNITS.Convert_To_lbm_s(FlowUnits) ^ JctConstant(JctIndex, 4)))
                    Case FLOWTYPESVFPS
                        JctConstant(JctIndex, 3) = (CurveFitConstants(3) / (UNITS.Convert_to_FPS(FlowUnits) ^ JctConstant(JctIndex, 4)))
                    Case FLOWTYPESVMETRIC
                        JctConstant(JctIndex, 3) = (CurveFitConstants(3))
                End Select
            Case LEVER_CONTROL, DUMP_CONTROL, VARIABLE_PRESSURE_REGULATOR
                'Convert the flow units to lbm/s
                Select Case PressureType
                    Case PRESTYPEHEAD
                        For i = 0 To 4
                            Select Case FlowType
                                Case FLOWTYPESVCFS
                                    ' Head constants become pressure through HToP for the
                                    ' junction's PipeIndex(1), using 32.17404, standard gravity in
                                    ' ft/s². Here all five constants are scaled as powers 0 to 4.
                                    JctConstant(JctIndex, i) = CDbl(HToP(JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * UNITS.Convert_To_Feet(PressureUnits) * CurveFitConstants(i)) / UNITS.Convert_To_CFS(FlowUnits) ^ i
                                Case FLOWTYPESVLBM
                                    JctConstant(JctIndex, i) = CDbl(HToP(JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * UNITS.Convert_To_Feet(PressureUnits) * CurveFitConstants(i)) / UNITS.Convert_To_lbm_s(FlowUnits) ^ i
                                    If LossType = VARIABLE_PRESSURE_REGULATOR Then JctConstant(JctIndex, i) = JctConstant(JctIndex, i) / JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho) ^ i
                                Case FLOWTYPESVFPS
                                    JctConstant(JctIndex, i) = CDbl(HToP(JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * UNITS.Convert_To_Feet(PressureUnits) * CurveFitConstants(i)) / UNITS.Convert_to_FPS(FlowUnits) ^ i
                                Case FLOWTYPESVMETRIC
                                    JctConstant(JctIndex, i) = HToP(JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * UNITS.Convert_To_Feet(PressureUnits) * CurveFitConstants(i)
                            End Select
                        Next i
                    Case PRESTYPEP
                        For i = 0 To 4
                            Select Case FlowType
                                Case FLOWTYPESVCFS
                                    JctConstant(JctIndex, i) = CDbl(UNITS.ConvertPressure(CurveFitConstants(i), PressureUnits, "", UNDEFINED)) / UNITS.Convert_To_CFS(FlowUnits) ^ i
                                Case FLOWTYPESVLBM
                                    JctConstant(JctIndex, i) = UNITS.ConvertPressure(CurveFitConstants(i), PressureUnits, "", UNDEFINED) / UNITS.Convert_To_lbm_s(FlowUnits) ^ i

                                    If LossType = VARIABLE_PRESSURE_REGULATOR Then JctConstant(JctIndex, i) = JctConstant(JctIndex, i) / JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho) ^ i

                                Case FLOWTYPESVFPS
                                    JctConstant(JctIndex, i) = CDbl(UNITS.ConvertPressure(CurveFitConstants(i), PressureUnits, "", UNDEFINED)) / UNITS.Convert_to_FPS(FlowUnits) ^ i
                                Case FLOWTYPESVMETRIC
                                    JctConstant(JctIndex, i) = CDbl(UNITS.ConvertPressure(CurveFitConstants(i), PressureUnits, "", UNDEFINED))
                            End Select
                            ' For a variable pressure regulator with pressure input, every
                            ' constant is multiplied by the density ratio. With lbm/s flow, it was
                            ' divided by the ratio to the power i above, so the net factor is
                            ' ratio^(1 - i): multiplied by the ratio for i = 0, unchanged for i =
                            ' 1, divided by it for i = 2.
                            If LossType = VARIABLE_PRESSURE_REGULATOR Then JctConstant(JctIndex, i) = JctConstant(JctIndex, i) * JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho)
                        Next i
                    Case Else
                        'Do Nothing
                End Select
        End Select

    End Sub


    Public Sub SetupSolutionControl()
        Dim PressureUnits As String
        Dim AbsValue As Single

        'If no tolerances are given, then set them to a large number
        AbsPressureTolerance = 1.0E+30
        RelPressureTolerance = 1.0E+30
        AbsFlowTolerance = 1.0E+30
        RelFlowTolerance = 1.0E+30
        AbsTemperatureEnthalpyTolerance = 1.0E+30
        RelTemperatureEnthalpyTolerance = 1.0E+30

        'Set the scale factor for the absolute tolerances to the unique error
        'Set the absolute tolerances
        Flow_Tol_Factor_Abs = 1.0
        ' Each factor stays 1 when its absolute tolerance converts to zero or less, and
        ' SolverError is set instead.
        Pressure_Tol_Factor_Abs = 1.0
        ' FlowType 1 skips the absolute flow tolerance and FlowType 0 skips the relative one.
        ' Unknown units also fall through to the preferred-unit branches.
        If SolutionData.FlowType <> 1 And UnitsExist(SolutionData.FlowUnits) Then
            'Get the absolute tolerance in lbm/s
            If SolutionData.AbsFlowType = FLOWTYPESVCFS Then
                ' A volumetric tolerance becomes mass flow through the system density, e.g. 0.01
                ' ft3/s at 62.4 lbm/ft3 gives 0.624 lbm/s. Flow_Tol_Factor_Abs is then the user
                ' value divided by this one.
                AbsFlowTolerance = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits) * SolutionData.AbsFlow * Convert_To_CFS(SolutionData.FlowUnits)
            Else
                AbsFlowTolerance = SolutionData.AbsFlow * UNITS.Convert_To_lbm_s(SolutionData.FlowUnits)
            End If

            'Reset the absolute tolerance
            If AbsFlowTolerance > 0.0 Then Flow_Tol_Factor_Abs = SolutionData.AbsFlow / AbsFlowTolerance Else SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR

        ElseIf ParameterData.FlowType = PRESTYPEHEAD Then
            ' Without a usable absolute flow tolerance, the factor comes from the preferred units:
            ' entry 4 in this branch, entry 5 otherwise.
            Flow_Tol_Factor_Abs = UNITS.Convert_From_CFS(ParameterData.PreferredUnits(4)) / (SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
        Else
            Flow_Tol_Factor_Abs = UNITS.Convert_from_lbm_s(ParameterData.PreferredUnits(5))
        End If

        If SolutionData.FlowType <> 0 Then
            'The relative tolerance is not dimensional.  No conversions are necessary
            RelFlowTolerance = SolutionData.RelFlow
        End If

        'Calculate the pressure absolute tolerance
        If SolutionData.PressureType <> 1 And UnitsExist(SolutionData.PressureUnits) Then
            'Absolute tolerance is always in feet of fluid
            If SolutionData.AbsPressureType = 0 Then 'Head
                AbsPressureTolerance = HToP(1, 1.0, True, False) * SolutionData.AbsPressure * UNITS.Convert_To_Feet(SolutionData.PressureUnits)
            Else 'Pressure
                'Convert to absolute units for internal calculations
                CnvToAbsPress(1, SolutionData.PressureUnits, AbsValue, PressureUnits)
                ' SolutionData.PressureUnits is overwritten with the units returned by
                ' CnvToAbsPress, so every later read sees them.
                SolutionData.PressureUnits = PressureUnits
                AbsPressureTolerance = ConvertPressure(SolutionData.AbsPressure, SolutionData.PressureUnits, "", UNDEFINED)
            End If

            'Reset the absolute tolerance
            If AbsPressureTolerance > 0.0 Then Pressure_Tol_Factor_Abs = SolutionData.AbsPressure / AbsPressureTolerance Else SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR
        ElseIf ParameterData.PressureType = PRESTYPEHEAD Then
            Pressure_Tol_Factor_Abs = Convert_From_Feet(ParameterData.PreferredUnits(0)) / HToP(1, 1.0, True, False)
        Else
            If IsPressAbsolute(ParameterData.PreferredUnits(6)) <> 0 Then
                'Preferred pressure units are in absolute values
                PressureUnits = ParameterData.PreferredUnits(6)
            Else
                'Get absolute units for preferred pressure units
                CnvToAbsPress(1, ParameterData.PreferredUnits(6), AbsValue, PressureUnits)
            End If
            ' The factor is one internal pressure unit expressed in the preferred units, converted
            ' to absolute first when they are not absolute.
            Pressure_Tol_Factor_Abs = ConvertPressure(1.0, "", PressureUnits, UNDEFINED)
        End If

        'Check if the relative tolerance is given
        If SolutionData.PressureType <> 0 Then
            'The relative tolerance is not dimensional.  No conversions are necessary
            RelPressureTolerance = SolutionData.RelPressure
        End If

        SetRelaxationParams(False)

        'Check if the pressure tolerance should be reduced
        If RelPressureTolerance > 0.0 And RelFlowTolerance > 0.0 And RelPressureTolerance >= RelFlowTolerance And PressureRelax < 1.0 Then
            ' Runs only when both relative tolerances are positive, the pressure one is not
            ' tighter than the flow one, and PressureRelax is below 1. It reads PressureRelax as
            ' SetRelaxationParams above leaves it. Example: RelFlow 0.001 with PressureRelax 0.5
            ' gives 0.01 * 0.001 * 0.5 = 5E-6, which is kept. RelFlow 0.0001 gives 5E-7, which is
            ' below the 1E-6 floor, so 0.1 * 0.0001 = 1E-5 is used instead. With neither relative
            ' tolerance supplied, both are 1E+30, so the result is still huge.
            RelPressureTolerance = 0.01 * RelFlowTolerance * PressureRelax
            'Check if the tolerance is still the same order as the flow tolerance
            If RelPressureTolerance < 0.000001 Then RelPressureTolerance = 0.1 * RelFlowTolerance
        End If

        Call SetupTPLimits()

        'Convert maximum iterations to an integer
        maxIter = SolutionData.MaxIterations

    End Sub

End Module
