' Holds solver routines that share module-level state such as the junction, leg and pipe arrays,
' SolverError and History. SpecialJctStatus runs after a hydraulic pass. It moves
' pressure-reducing, pressure-sustaining and flow control valves, and pressure-controlled pumps,
' into new states, and returns False when the hydraulics must be solved again. StartSolver drives
' a run from the menu: save check, clearing output, the modal progress dialog, cancel handling,
' then arranging, printing or exporting output. StaticPress and T_FROM_H_Fathom are property
' helpers that turn total pressure into static pressure and enthalpy into temperature. Option
' Compare Text makes string comparisons here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO.Path
Imports AG_RENVEVIA.Solver3

Imports System.IO
Imports C1.Win.C1FlexGrid

Partial Module SolveMod

#Region " Solver MAT Code "

    ''' <summary>
    ''' Returns True when no valve or pump state changed, and False when at least one did and the
    ''' caller must solve the hydraulics again. CurrentTimeStep defaults to -1 for calls that are
    ''' not tied to a transient step.
    ''' </summary>
    Private Function SpecialJctStatus(ByRef RunSolverFlag As runsolverEnum, Optional ByRef CurrentTimeStep As Integer = -1) As Boolean

        'Do all the operations necessary when a special junction, like a Control Value or a Pump, 
        ' Returns False if some attribut is changed and we should rerun the hydraulic calculations
        Dim seconds As Single = CurrentTimeStep * DeltaTime + TransientControl.StartTimeSeconds
        Dim Jct, JctConnectionID, PipeK, LocalNoPipes As Integer
        Dim FlowLegIndex As Integer
        Dim PumpPipe As Integer
        ' One-based list of the junction indexes whose state changed in this call. Element 0 is
        ' never filled. After two changes the upper bound is 2, with entries at 1 and 2.
        Dim CtlValveIndexes() As Integer
        Dim NumberChangedCtlValves As Integer
        Dim OkBooleanReturn As Boolean
        ' Filled by ControlValveStateChange and copied to the valve's SolverFailureState only when
        ' that call reports a change.
        Dim FailureState As CVFailedCause
        ' Set only in the closed-leg branches of the PRV and PSV cases. It decides whether
        ' closed-leg pressures are refreshed after the loop.
        Dim CtlValueStateChange As Boolean

        ' Stays 0 unless WeakestControlValve sets it. With 0, every control valve and every pump
        ' is examined. With a junction index, only that valve is handled and pumps are skipped.
        Dim LocJct As Integer

        NumberChangedCtlValves = 0
        'MUST SEND BACK 'FALSE' IF HYDRAULICS NEED TO BE SOLVED AGAIN!!!

        If FORMMDI.APS_ANS_SizingMode > 1 And OptimizationData.OptimizeLevel >= 4 Then
            ' Exit Function here returns Boolean's default value of False, before any junction is
            ' examined.
            Exit Function
        End If

        ' And binds tighter than Or, so this reads as a new run, or a transient run at time step
        ' 0. Only on those calls can a single valve be chosen.
        If RunSolverFlag = runsolverEnum.runsolverNewRun Or RunSolverFlag = runsolverEnum.RunSolverTransient And CurrentTimeStep = 0 Then
            LocJct = WeakestControlValve()
        End If

        ' Starts as "nothing changed". Any branch below that alters a state clears it.
        OkBooleanReturn = True
        CtlValueStateChange = False
        'search the Jct all looking for jct pumps
        'If transient option is on set pump to start path established
        For Jct = 1 To MaxJctIndex
            ' Ruptured junctions are skipped entirely, so their valve or pump state is never
            ' revisited here.
            If JctObj(Jct).SpecialCondition <> modelCondEnum.jctstatusRuptured Then
                With JctObj(Jct)
                    LocalNoPipes = 0
                    'determine connections
                    If .NumLegsAtJct = 1 Then
                        ' With a single leg, the connection leg and the leg tested for closure are
                        ' the same.
                        JctConnectionID = .JctInWhichLeg
                        PipeK = JctConnectionID
                    Else
                        'essentially branch (etc.)
                        If .LegsAtJctSigned(1) > 0 Then
                            ' Suction leg set as inlet
                            JctConnectionID = .LegsAtJct(1)
                            ' The sign in LegsAtJctSigned picks the connection leg, and PipeK
                            ' becomes the other leg. For example, if LegsAtJctSigned(1) is +5, the
                            ' connection is LegsAtJct(1) and PipeK is LegsAtJct(2).
                            PipeK = .LegsAtJct(2)
                        ElseIf .LegsAtJctSigned(2) > 0 Then
                            'suction leg set as outlet
                            JctConnectionID = .LegsAtJct(2)
                            PipeK = .LegsAtJct(1)
                        Else
                            ' If neither signed entry is positive, this falls back to the
                            ' single-leg choice.
                            JctConnectionID = .JctInWhichLeg
                            PipeK = JctConnectionID
                        End If
                    End If
                    ' The pump branch later reads the flow of this leg when it evaluates PumpDP.
                    FlowLegIndex = JctConnectionID
                End With
                If JctObj(Jct).JctType = modelTypeEnum.jcttypePRESSURYSAFETYVALVE Then
                    With JctObj(Jct)
                        ' A PRV is handled when it is the chosen valve, or when no valve was
                        ' chosen (LocJct = 0).
                        If JctIsPRV(Jct) And (LocJct = Jct Or LocJct = 0) Then 'run at least one
                            LocalNoPipes = 0
                            ' Closed leg with the valve state at 0: the valve cannot regulate, so
                            ' its status is either restored or set by its failure action.
                            If SolverLegObj(PipeK).LegType = CLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                'Closed Leg and Closed By
                                'For inadequate constant discharge pressure Ctl Valve
                                If .ModelStatus > jctstatusEnum.jctstatusClosed And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ' In steady runs, a status above Closed is rebuilt from
                                    ' whatever closed the junction, and no rerun is requested.
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    If .JControlValve.AlwaysControl Then
                                        ' An always-controlling valve is put in the Inadequate
                                        ' state but reported as constant discharge pressure. This
                                        ' path leaves the return value alone, so no rerun follows
                                        ' from it.
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                        .SpecialConditionSolver = 2
                                    ' A failure action of 1 means the valve closes on failure. The
                                    ' state change forces a rerun and is recorded in
                                    ' CtlValveIndexes.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 Then ' close
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = modelCondEnum.jctstatusClosed
                                        .SpecialConditionSolver = 1
                                        CtlValueStateChange = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    ' A failure action of 0 means the valve reverts to Inadequate,
                                    ' again forcing a rerun.
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 Then ' revert Inadequate
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusInadequate
                                        .SpecialConditionSolver = 2
                                        CtlValueStateChange = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                    ' The failure state is set to 1 whichever branch ran above,
                                    ' including the steady restore.
                                    .JControlValve.SolverFailureState = 1
                                End If
                            Else
                                ' LocalNoPipes is reset to 0 just before this call and compared
                                ' with 1 and 2 afterward, so the branches below depend on the call
                                ' filling it in. If it stays 0, neither failure-action branch
                                ' matches.
                                If ControlValveStateChange(Jct, LocalNoPipes, FailureState, 0) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                    ElseIf LocalNoPipes = 2 And .JControlValve.FailureActionOutletSolver = 1 Or _
                                        LocalNoPipes = 1 And .JControlValve.FailureActionInletSolver = 1 Then
                                        'Want to run fc valve closed
                                        If .JControlValve.ValveState = 0 Then ' valveclosed
                                            'Set ctl valve to run closed
                                            .PutJctState(jctstatusEnum.jctstatusClosed)
                                            ' Unlike the closed-leg path, these changes do not set
                                            ' CtlValueStateChange, so they do not trigger the
                                            ' closed-leg pressure update.
                                            .ModelStatus = modelCondEnum.jctstatusClosed
                                            .SpecialConditionSolver = 1
                                            OkBooleanReturn = False
                                            NumberChangedCtlValves = NumberChangedCtlValves + 1
                                            ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                            CtlValveIndexes(NumberChangedCtlValves) = Jct
                                        End If
                                    ElseIf LocalNoPipes = 2 And .JControlValve.FailureActionOutletSolver = 0 Or
                                        LocalNoPipes = 1 And .JControlValve.FailureActionInletSolver = 0 Then
                                        ' want to run fc valve inadequate
                                        If .JControlValve.ValveState = 0 Then 'valveclosed
                                            ' Reached only when the applicable failure action is 0
                                            ' and the valve state is closed. The valve is then
                                            ' solved as Inadequate on the next pass.
                                            .PutJctState(jctstatusEnum.jctstatusInadequate)
                                            .ModelStatus = modelCondEnum.jctstatusInadequate
                                            .SpecialConditionSolver = 2
                                            OkBooleanReturn = False
                                            NumberChangedCtlValves = NumberChangedCtlValves + 1
                                            ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                            CtlValveIndexes(NumberChangedCtlValves) = Jct
                                        End If
                                    End If
                                    ' Records the cause reported by ControlValveStateChange,
                                    ' whether or not a state was switched above.
                                    .JControlValve.SolverFailureState = FailureState
                                End If
                            End If
                        ElseIf JctIsPSV(Jct) And (LocJct = Jct Or LocJct = 0) Then
                            LocalNoPipes = 0
                            ' Same closed-leg test as for the PRV: the valve cannot regulate on a
                            ' closed leg, so its status is either restored or set by its failure
                            ' action.
                            If SolverLegObj(PipeK).LegType = CLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                If .ModelStatus > jctstatusEnum.jctstatusClosed And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    If .JControlValve.AlwaysControl Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                        .SpecialConditionSolver = 2
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 Then ' close
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = modelCondEnum.jctstatusClosed
                                        .SpecialConditionSolver = 1
                                        CtlValueStateChange = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 Then ' revert Inadequate
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusInadequate
                                        .SpecialConditionSolver = 2
                                        CtlValueStateChange = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                    ' As in the PRV case, the failure state becomes 1 after any
                                    ' closed-leg handling.
                                    .JControlValve.SolverFailureState = 1
                                End If
                            Else
                                If ControlValveStateChange(Jct, LocalNoPipes, FailureState, 0) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                    ElseIf LocalNoPipes = 2 And .JControlValve.FailureActionOutletSolver = 1 Or _
                                        LocalNoPipes = 1 And .JControlValve.FailureActionInletSolver = 1 Then
                                        If .JControlValve.ValveState = 0 Then
                                            .PutJctState(jctstatusEnum.jctstatusClosed)
                                            .ModelStatus = modelCondEnum.jctstatusClosed
                                            .SpecialConditionSolver = 1
                                            OkBooleanReturn = False
                                            NumberChangedCtlValves = NumberChangedCtlValves + 1
                                            ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                            CtlValveIndexes(NumberChangedCtlValves) = Jct
                                        End If
                                    ElseIf LocalNoPipes = 2 And .JControlValve.FailureActionOutletSolver = 0 Or _
                                    LocalNoPipes = 1 And .JControlValve.FailureActionInletSolver = 0 Then
                                        If .JControlValve.ValveState = 0 Then
                                            .PutJctState(jctstatusEnum.jctstatusInadequate)
                                            .ModelStatus = modelCondEnum.jctstatusInadequate
                                            .SpecialConditionSolver = 2
                                            OkBooleanReturn = False
                                            NumberChangedCtlValves = NumberChangedCtlValves + 1
                                            ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                            CtlValveIndexes(NumberChangedCtlValves) = Jct
                                        End If
                                    End If
                                    .JControlValve.SolverFailureState = FailureState
                                End If
                            End If
                        ElseIf JctIsFCV(Jct) And (LocJct = Jct Or LocJct = 0) Then
                            LocalNoPipes = 0
                            If SolverLegObj(PipeK).LegType = CLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                If .ModelStatus > jctstatusEnum.jctstatusClosed And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    'Closed Leg and Closed By
                                    If .JControlValve.AlwaysControl Then
                                        ' Here the always-control case changes only the reported
                                        ' status and does not call PutJctState.
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                    ' Closing here sets OkBooleanReturn but not
                                    ' CtlValueStateChange, so closed-leg pressures are not
                                    ' refreshed for FCVs.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 And .JControlValve.ValveState = 0 Then
                                        'want to set fc closed
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = modelCondEnum.jctstatusClosed
                                        .SpecialConditionSolver = 1
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 And .JControlValve.ValveState = 0 Then
                                        'want to set fc inadequate
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusInadequate
                                        .SpecialConditionSolver = 2
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                    .JControlValve.SolverFailureState = 1
                                End If
                            Else
                                ' When ControlValveStateChange reports a change, the same
                                ' inlet-action rules as the closed-leg path apply.
                                If ControlValveStateChange(Jct, LocalNoPipes, FailureState, 0) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = modelCondEnum.jctstatusConstantDischargePressureValve
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 And .JControlValve.ValveState = 0 Then
                                        'want to set fc closed
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = modelCondEnum.jctstatusClosed
                                        .SpecialConditionSolver = 1
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 And .JControlValve.ValveState = 0 Then
                                        'want to set fc inadequate
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = modelCondEnum.jctstatusInadequate
                                        .SpecialConditionSolver = 2
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                    ' Records the cause returned by ControlValveStateChange.
                                    .JControlValve.SolverFailureState = FailureState
                                End If
                            End If
                        End If
                    End With
                ElseIf JctObj(Jct).JctType = modelTypeEnum.jcttypePUMP And LocJct = 0 Then
                    With JctObj(Jct).JPump
                        If .PumpType = 0 Then
                            ' The check applies only to a discharge-pressure-controlled pump that
                            ' is not yet controlling and has an empty JctClosedBy. Once
                            ' IsPumpControlling is True, this guard stops later calls from
                            ' re-testing it.
                            If .IsControlDischargePressurePump And Not .IsPumpControlling And Len(JctObj(Jct).JctClosedBy) = 0 Then
                                If Not .SubmergedPump Then
                                    ' The pressure reference pipe is the second pipe, or the first
                                    ' pipe for a submerged pump.
                                    PumpPipe = JctObj(Jct).PipeIndex(2)
                                Else
                                    PumpPipe = JctObj(Jct).PipeIndex(1)
                                End If
                                ' Mode 1 switches the pump to control when the discharge pressure,
                                ' meaning junction stagnation pressure plus the pump rise from
                                ' PumpDP, exceeds the setpoint. For example, 50 + 30 = 80 > 75
                                ' starts control and requests a rerun.
                                If .ControlIfExceeded = 1 Then
                                    If JctObj(Jct).OutputPressureStag + PumpDP(Jct, SolverLegObj(FlowLegIndex).FlowLeg, False, False, -1, False, False, -1) > .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe)) Then
                                        .IsPumpControlling = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                ' Mode 2 is the reverse: control starts when the discharge
                                ' pressure falls below the setpoint.
                                ElseIf .ControlIfExceeded = 2 Then
                                    If JctObj(Jct).OutputPressureStag + PumpDP(Jct, SolverLegObj(FlowLegIndex).FlowLeg, False, False, -1, False, False, -1) < .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe)) Then
                                        .IsPumpControlling = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                End If
                            ' A suction-controlled pump compares the junction stagnation pressure
                            ' itself, with no pump rise added, against the setpoint evaluated on
                            ' the first pipe.
                            ElseIf .IsControlSuctionPressurePump And Not .IsPumpControlling And Len(JctObj(Jct).JctClosedBy) = 0 Then
                                PumpPipe = JctObj(Jct).PipeIndex(1)
                                If .ControlIfExceeded = 1 Then
                                    If JctObj(Jct).OutputPressureStag > .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe)) Then
                                        .IsPumpControlling = True
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                        ' Once control starts, the junction pressure is
                                        ' overwritten with the setpoint, so the next pass begins
                                        ' from the controlled value.
                                        JctObj(Jct).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe))
                                    End If
                                ElseIf .ControlIfExceeded = 2 Then
                                    If JctObj(Jct).OutputPressureStag < .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe)) Then
                                        .IsPumpControlling = True
                                        ' Same as mode 1: the junction is pinned to the setpoint
                                        ' when the pressure drops below it.
                                        JctObj(Jct).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PumpPipe).OutputFlowPipe, PumpPipe))
                                        OkBooleanReturn = False
                                        NumberChangedCtlValves = NumberChangedCtlValves + 1
                                        ReDim Preserve CtlValveIndexes(NumberChangedCtlValves)
                                        CtlValveIndexes(NumberChangedCtlValves) = Jct
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End If
        Next Jct
        ' Only closed-leg PRV or PSV changes set this flag, so other state changes skip the
        ' closed-leg pressure and temperature update.
        If CtlValueStateChange Then
            'now go through and update closed leg pressures and temperatures
            UpdateClosedLegPressures()
        End If

        SpecialJctStatus = OkBooleanReturn

    End Function

    Public Sub StartSolver()

        Dim SaveAsIsCancelled As Boolean

        Dim TempStr, DebugStr As String

        Dim GetReturn As DialogResult
        Dim CancelOp As Boolean
        'This procedure runs the Run Solution menu event.  It has the rest of the operations

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            DebugStr = "In StartSolver"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If

        ' ErrorTrap is set on entry, before any user prompt.
        ErrorTrap = True
        ' An untitled project must be saved before it can run, except in the demo release.
        ' Cancelling the save dialog abandons the run before anything is cleared.
        If ToUpperAFT(Trim(ProjectName)) = "UNTITLED" And Not (DemoType = ReleaseTypeEnum.ReleaseDemo) Then
            Dialog.SaveProjectAsDialog(SaveAsIsCancelled)
            If SaveAsIsCancelled Then
                Exit Sub
            End If
        End If
        ModelSavedFlag = False
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            DebugStr = "Clearing flags and output"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If
        ''Post-C code - Reset Workspace       
        FORMWorkspace.UndoFlag = editEnum.EditNone
        ' SolverError is reset first, so that the check below sees only a cancel raised while the
        ' output windows were being cleared.
        SolverError = SolverErrorEnum.NO_ERRORS
        ClearOutputWindows(True, True, False, False, False)
        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            ' Jumps to the final label and skips the whole run, including the History allocation
            ' and the dialog.
            GoTo 1
        End If

        'check the tags and delete if necessary
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            DebugStr = "Cleaning tag registeries"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If
        JctTagRegister.CleanUpDeletedTags(False)
        PipeTagRegister.CleanUpDeletedTags(False)

        ' The History buffer gets upper bound 10000 for the run. It is released again at label 7.
        ReDim History(10000)

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            DebugStr = "Starting to load the Solution Progress form"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If

        ' A fresh progress form is created for every run, so its Paused and Cancelled flags start
        ' from the values set below.
        FORMIterate = New IterateForm

        With FORMIterate
            'Record that the form is not paused so we don't flash the "paused" in the progress information area.
            .Paused = False
            .Cancelled = False
            .LST_Message.Items.Clear()
            ' Remembers which primary window was active, so focus can be returned to it after the
            ' modal form closes.
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    'can't get focus when iterate form is up (modal)
                    'we set the focus to the worksowe when iterate form goes away
                    .ActiveForm = FORMWorkspace
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    .ActiveForm = FORMInput
                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    .ActiveForm = FORMOutput
                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    .ActiveForm = FormGraphTabber
                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    .ActiveForm = FORMVisual
            End Select

            ' Start time and version string are captured just before the modal form is shown.
            StartDateAndTime = Now.ToString()
            VersionRunForArchive = GetAppVersionString(2)
            ' ShowDialog blocks until the progress form closes. Everything below reads the form's
            ' final state.
            GetReturn = FORMIterate.ShowDialog(FORMMDI)
            'shift focus to previous form
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW Then
                ' If the graph window was active, focus goes to the workspace first.
                If .ActiveForm Is FormGraphTabber Then
                    'we can't go to the graph window because it does not assume focus till a 
                    'graph has been drawn, so go to the next best one
                    FORMMDI.SetActiveForm(FORMWorkspace)
                End If
            End If
            FORMMDI.SetActiveForm(.ActiveForm)
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
                DebugStr = "DlgResult = " & CStr(GetReturn)
                WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
                DebugStr = "FORMIterate.DialogResult = " & CStr(FORMIterate.DialogResult)
                WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
                DebugStr = "FORMIterate.Cancelled = " & CStr(FORMIterate.Cancelled)
                WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
            End If

            ' A Cancel result restores the model through ResetModelToOnCancel before output is
            ' handled.
            If GetReturn = DialogResult.Cancel Then
                ResetModelToOnCancel()
            End If

            If .Minimized Then
                ' When the form is minimized, one DoEvents lets pending window messages be
                ' processed.
                Application.DoEvents()
            End If

            If Not BatchMode Then 'Model running not in batch mode 
                'Wait while the timer is active
                While (.UseTimer = True) And (.TIM_Auto.Enabled = True)
                    Application.DoEvents()
                End While
            End If

            ' The cancel flag is copied out while the form is still referenced, for use by the
            ' rest of the run and by the output step below.
            SolverCancelFlag = .Cancelled
            CancelOp = .Cancelled

        End With

        'unload the solution progress form
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            DebugStr = "Unloading the Solutions Progress form"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If
        Cursor.Current = Cursors.WaitCursor

        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            DebugStr = "Cancel_Op = " & CStr(CancelOp)
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If
        ' Output is arranged only when the run was not cancelled and produced output. Otherwise
        ' the output flag is cleared and the output windows are emptied.
        If (Not CancelOp And OutputData.IsThereOutput) Then
            'arrange output
            ArrangeFormOutput()
        Else
            OutputData.IsThereOutput = False
            Call ClearOutputWindows(False, True, False, False, False)
        End If

        ' This is the same test re-evaluated. After the Else branch above has cleared
        ' IsThereOutput it is False, so nothing is printed.
        If (Not CancelOp And OutputData.IsThereOutput) Then
            If Not BatchMode Then
                PrintExternal()
            Else
                ' A file-conversion batch jumps straight to cleanup and skips both printing and
                ' export.
                If BatchFlagConvertFiles = True Then ' we don't want to print the operation if we're just converting
                    GoTo 7
                Else
                    If BatchFlagExportOutput = False Then
                        Call PrintBatch()
                    Else
                        TempStr = BuildFilePath(ProjectName, 2, 0)
                        ' Need to alter between export operation w/ format = comma
                        ' and print operation w/ format = external
                        'since the file is decompressed fix the last three characters
                        TempStr = Left(TempStr, Len(TempStr) - 3)
                        TempStr = TempStr & "TXT"
                        ' The parentheses turn each argument into an expression, so ExportOutput
                        ' receives copies and cannot change TempStr through a ByRef parameter.
                        Call ExportOutput((TempStr), (","), (""""), BatchFlagExportOutput) 'save file
                        Call PrintBatch() 'Print from frmoutput changed to landscape
                    End If
                End If
            End If
        End If
7:

        ' Releases the History buffer allocated before the dialog.
        History = Nothing
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            DebugStr = "Leaving StartSolver"
            WriteDebugLineToFile(DebugStr, 0, "", 1, 0, False)
        End If

        Cursor.Current = Cursors.Default
1:
    End Sub

    ''' <summary>
    ''' Subtracts the dynamic pressure from the total pressure. Velocity comes from mass flow
    ''' divided by density times area, and the dynamic term is scaled by pCon. For flow 10, density
    ''' 1000 and area 0.01, V = 1 and the dynamic term is 500 × pCon.
    ''' </summary>
    Public Function StaticPress(ByVal TotalPressure As Double, ByVal LocalFlow As Double, ByVal Area As Single, ByVal Density As Single) As Single

        Dim V As Single
        'Before calling StaticPress, an if/then situation must be used to assure that Area is not -1.  This condition arises
        'only for Nozzle junctions.  The nozzle nominal diameter is not in the table (PipeTable) so it cannot be used
        'in the calculation without first converting it to area from diameter.

        V = LocalFlow / (Density * Area)
        ' V is squared, so the sign of the flow does not change the result. A zero area or density
        ' makes V infinite through floating-point division rather than raising an error.
        StaticPress = TotalPressure - (0.5 * Density * V ^ 2) * pCon

    End Function

    Private Function Stock_f_BH(ByRef Pipe As Integer, ByRef mdot As Double, ByRef Re_BH As Single, ByRef f_BH As Single) As Single

    End Function

    Private Function Stock_f_Duffy(ByRef Pipe As Integer, ByRef mdot As Double, ByRef VMax As Single, ByRef Vw As Single) As Single

    End Function

    ''' <summary>
    ''' Converts enthalpy to temperature at pressure P1, for the fluid chosen by FluidIndex (first
    ''' fluid by default). Each fluid family uses its own method, and fluid types not listed return
    ''' 0, the default of OutTemperature.
    ''' </summary>
    Private Function T_FROM_H_Fathom(ByRef LocalEnthalpy As Single, ByRef P1 As Double, Optional ByRef FluidIndex As Integer = 1) As Single

        Dim CP As Single
        Dim tRelative As Single
        Dim t2 As Single
        Dim I As Integer
        Dim OutPropName As Integer

        Dim OutTemperature As Single
        Dim OutPressure As Double
        Dim OutLastPhase As Integer

        Select Case COMPDATA.SystemData.ProjectFluid(FluidIndex).FluidType

            Case FluidTypeEnum.TempDepLiquid, FluidTypeEnum.BlackOilLiquid
                ' Convergence tolerance: stop when successive temperatures differ by less than
                ' 0.01 percent.
                tRelative = 0.0001
                OutTemperature = RefTemp(FluidIndex)

                CP = Solver3.CP_Fathom(OutTemperature, P1, FluidIndex)
                t2 = 0
                I = 1
                ' Fixed-point iteration T = (h − href)/cp(T) + Tref, starting from the reference
                ' temperature. With t2 = 0, the first test gives a ratio of 1 and always enters
                ' the loop, unless RefTemp is 0, in which case the ratio is 0/0 (NaN), the test is
                ' False and RefTemp is returned. For example, with Tref 10, href 0, h 41.8 and a
                ' constant cp of 4.18, the first pass gives 20, the second gives 20 again, and the
                ' loop stops.
                While Math.Abs((OutTemperature - t2) / OutTemperature) >= tRelative And I <= 500
                    I = I + 1
                    t2 = OutTemperature
                    CP = Solver3.CP_Fathom(OutTemperature, P1, FluidIndex)
                    OutTemperature = ((LocalEnthalpy - RefEnthalpy(FluidIndex)) / CP) + RefTemp(FluidIndex)
                End While
                If I > 500 Then
                    SolverError = SolverErrorEnum.TEMPERATURE_FROM_ENTHALPY_ERROR
                End If
            Case FluidTypeEnum.RENVEVIAChemicalProps, FluidTypeEnum.RENVEVIAChemicalPropsTable

                ' OutPressure carries LocalEnthalpy into the property call. Together with P1, it
                ' forms the two inputs from which the temperature is looked up.
                OutPressure = LocalEnthalpy
                OutPropName = PropertyNameEnum.propname_Temperature
                ' The subcooled phase is passed as the starting phase for the lookup.
                OutLastPhase = PhaseEnum.phaseSubcooled
                'ChempakPropertyFromP_Any okay to use because the Enthalpy input is not in the pipe, it is set equal to the 
                'enthalpy of the junction

                OutTemperature = ChempakPropertyFromP_Any(OutPropName, OutLastPhase, P1, OutPressure)

            Case FluidTypeEnum.SteamProps
                OutPressure = LocalEnthalpy
                ' The steam routine takes pressure and enthalpy as inputs and returns temperature.
                ' LocalEnthalpy is again passed through OutPressure.
                OutTemperature = FLUID.SteamCalcProp(FLUID.stmcalcPropEnum.stmcalcPressure, FLUID.stmcalcPropEnum.stmcalcEnthalpy, _
                                   FLUID.stmcalcPropEnum.stmcalcTemperature, P1, OutPressure, -1, True, _
                                  FluidIndex)

        End Select

        T_FROM_H_Fathom = OutTemperature

    End Function

#End Region

End Module
