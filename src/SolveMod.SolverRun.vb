Option Compare Text
Option Strict Off
Option Explicit On
Partial Module SolveMod

    'Global Variables added for steady state version 8.5

    '-------------------------------------------------------------------------------------------------
    '   RunSolver
    '           This subroutine runs the global variable control volume iteration solver.
    '           Subroutine called by iterate form, graph solve form, analysis of operating cost,
    '           and external.
    '-------------------------------------------------------------------------------------------------
    Public Sub RunSolver _
(ByVal RunSolverFlag As runsolverEnum, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "")

        Dim JunctionIteration As Integer
        Dim TransientTime As Single
        Dim TimeStepIndex, TransientStep As Integer
        Dim i, OptimizationCalls, TotalTimeSteps As Integer
        Dim StringTime As String
        Dim IsTransient, ThermalResistanceChanged, DoOptimization As Boolean
        Dim TimTotal As Single


        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("Starting RunSolver", 0, "", 1, 0, False)
        End If

        'If no scg, set to unavailable
        If Not GSCEnabled Then
            ' This forces DoOptimization to False below.
            FORMMDI.gscAccess = gscAccessEnum.gscAccessUnavailable
        End If

        'If no xts set to steady
        If Not XTSEnabled Then
            FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady
        End If

        'If make graph, erase the solver arrays first in case user has changed something.
        'Otherwise, the arrays should not need to be erased since solver will be run with same setup.
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            Call EraseSolverArrays()
        End If

        'Set up the initial data structures
        Call SetupSystemData()

        'For the steady state case, do these things before solving.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            IsTransient = False
            TimeStepIndex = 0
            TotalTimeSteps = 0
            ' Totals of 0 give a single pass of the time-step loop.
            Call SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady, True)
        End If

        'Optimize only when GSC is in use and not making a graph
        If FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse Or RunSolverFlag = runsolverEnum.runsolverGraph Then
            DoOptimization = False
        Else
            DoOptimization = True
            ThermalResistanceChanged = False
        End If

        numErrorTraps = 0
        TotalOptimizationCalls = 0
        NumSpecialValveChange = 0

        If Not FORMIterate Is Nothing Then
            ' Picks up the form's current cancel state, which a resume keeps because it jumps past
            ' the reset below.
            SolverCancelFlag = FORMIterate.Cancelled
        Else
            SolverCancelFlag = False
        End If

        'If resuming a solution from where it was paused, set all variables back to current value
        If RunSolverFlag = runsolverEnum.runsolverResume Then
            ' Moves the start back by the time already spent, so elapsed time continues. For
            ' example, Timer 1000 and Exec_Time 40 give StartTime 960.
            StartTime = Timer - Exec_Time

            ' Status 0 re-enters the solve loop, and 1 or 2 go straight to the finishing steps.
            ' Any other value falls through to a full fresh run.
            Select Case CurrentOptimizationStatus
                Case 0
                    GoTo SolveLoop_Start
                Case 1
                    GoTo GetOut
                Case 2
                    GoTo GetOut
            End Select
        End If

        ' Reset only on a fresh run. A resume jumps past this point and keeps the current values.
        FlowRelaxLoweredVal = -1.0#
        FlowTolLoweredVal = -1.0#
        StartTime = Timer

        ProtectCheckTime = StartTime

        If Not FORMIterate Is Nothing Then
            'Set this so if the form is closed, the model will stop running
            FORMIterate.Cancelled = False
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Starting loop", 0, "", 1, 0, False)
        End If

        '   Main Solution Loop
ResetSolver:
        ' The first pass sets this to 1 and a restart from ErrorHandler sets it to 2. So a
        ' TSTEP_TOO_BIG error causes at most one restart.
        numErrorTraps = numErrorTraps + 1
        ' Cleared on each pass so the error that caused a restart does not abort the retried run.
        SolverError = SolverErrorEnum.NO_ERRORS

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then

            IterationInfo = ""

            'Reset all flow solutions first so that if there is an error and model won't iterate, the current flow
            '   solution isn't reported.
            For i = 1 To MaxPipeIndex
                PipeObj(i).ResetPipeIDandArea()
            Next i

            'if solve model then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                Call SteadyTransientConsistent()
                If SolverError <> SolverErrorEnum.NO_ERRORS Then
                    GoTo ErrorHandler
                End If
            End If

            ' As for a graph run below, so a junction opened again since the last run is open.
            Call ClearModelStatus(True)
            Call SetupModelToRun(True, True, True)
            ' When ErrorTrap is off, a setup error does not stop the run and SolverError keeps its
            ' value.
            If SolverError <> SolverErrorEnum.NO_ERRORS And ErrorTrap Then
                GoTo ErrorHandler
            End If

            Call DetermineIsolatedLoops()
        Else
            ' Cleared at the start so ErrorFlag reflects only this graph run.
            ErrorFlag = False
            Call ClearModelStatus(True)
            Call SetupModelToRun(True, False, True)
            If SolverError <> SolverErrorEnum.NO_ERRORS And ErrorTrap Then
                GoTo ErrorHandler
            End If
        End If


        'Optimize the cost
        If CostSettings.CostLevel >= 2 Then

            'Check the optimization data for consistency (only if cost level >=2)
            Call CheckOptCostConsistency()

            'sort output indexes by tag
            Call SortOutputByTag()

            ' Time spent on these checks is added back to StartTime at the end, so it is left out
            ' of the reported run time. For example, 3 s of checks moves StartTime 3 s later.
            TimTotal = Timer

            'Check the setup first to make sure there are no errors (only if cost level >= 2)
            SolverError = SetAndCheckJctCosts(JctIndexFromRow, True)
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                GoTo ErrorHandler
            End If


            SolverError = CheckModelSetup(PipeIndexFromRow, JctIndexFromRow, True)
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                ' Any setup failure is reported as OPTIMIZATION_SETUP_ERROR. ErrorHandler shows no
                ' message box for that value.
                SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                GoTo ErrorHandler
            End If

            'Check the instance cost data for consistency
            CheckCostReportConsistency()

            StartTime = StartTime + (Timer - TimTotal)
        End If

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            ' A failed configuration check exits through SolverDone, which closes the iterator and
            ' deletes the output file without an error message.
            If ChkConfig(True) = False Then
                GoTo SolverDone
            End If
        Else
            If ChkConfig(False) = False Then
                GoTo SolverDone
            End If
        End If

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then

            'Check pump curves
            TimTotal = Timer
            If ChkPumpCurves() = False Then
                GoTo SolverDone
            End If
            StartTime = StartTime + (Timer - TimTotal)

            'Check system pressure if not a makegraph or archive
            If ChkSysPress(True, False, False, False) = False Then
                ' Marked before leaving so no stale output is offered.
                OutputData.IsThereOutput = False
                GoTo SolverDone
            End If

        End If

        'Calculate the initial guess at the pressures and relaxation parameters
        '   If the initial guess calculates negative inlet pressures (at DCJDPSETS sources and pumps)
        '   then need to change initial guess to use inlet pressures at other junctions
        '   need to have the pipes on a mode first. Otherwise none of the relaxation parameters can be determined
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            Call InitialGuess(True)
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                GoTo ErrorHandler
            End If
        Else
            ' On the graph path, errors go to SolverErrorMessage, which only reports them and sets
            ' ErrorFlag. It does not close the form or delete the file.
            Call InitialGuess(False)
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                GoTo SolverErrorMessage
            End If
            ' The graph path checks pressures after the initial guess and passes ErrorFlag
            ' through.
            If ChkSysPress(False, ErrorFlag, True, False) = False Then
                GoTo SolverDone
            End If
        End If

        Call MapKnownFlows(False)

        ' Archive runs load stored results after the known flows are mapped, and exit without
        ' solving or writing output.
        If RunSolverFlag = runsolverEnum.runsolverArchive Then
            Call ReadArchiveDataIntoSolver()
            GoTo SolverEnd
        End If

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            Call AdjHeadsEqual()
        End If

        OptimizationCalls = 0

        '   Main Solution Loop:
        '  Transients version - Added for steady state and transient solution at every time step
        '   The iteration loop on the time step index repeats the solution (including the cost optimization)
        '   every time step.
        '   Notes about how this works:
        '   1) At each time step, the steady state solution begins with the steady state input parameters
        '   2) Method to do a cost optimization at each time step:
        '      - Add an outer loop using the index loop value as a counter (this currently exists)
        '      - Also need to know which is last input (which transient start time to use, ie present or last then present)
        '   3) TDH pumps are assumed constant at every time step
        '   4) Only use the conductance of the air for the transient portion (pipe thermal resistance
        '      is taken care of in the transient volumes)
SolveLoop_Start:
        ' Graph runs solve once with time index -1 and write no output file.
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            Call Solver(RunSolverFlag, ErrorFlag, IterationInfo, -1, False)
            If SolverError <> SolverErrorEnum.NO_ERRORS Or ErrorFlag Then
                GoTo SolverErrorMessage
            End If
            GoTo SolverEnd 'Only want to run once
        End If

        'Sets this to do always.  This code only gets reached if it is transient or doing a cost optimization
        Call AddMessageToIterateForm("Running Solver...")

        'The loop uses integer math instead of Single for time step comparison because the values were being tweaked 
        '   by the computer.  The values were ending up very close to the next step, but not quite since they were
        '   stored as singles.  Other computers might have higher accuracy, so don't change this type!
        JunctionIteration = TimeStepIndex - 1
        Do
            If DoOptimization Then
                OptimizationCalls = 0
                Call ClearBestObjective()
            End If

            'Increase the loop counter.  Use of do...while loop since don't want to increment for every iteration.
            JunctionIteration = JunctionIteration + 1

            '   Calcs time during transient iteration
            If IsTransient Then
                ' For example, a start of 10 s, step 3 and DeltaTime 0.5 give 11.5 s.
                TransientTime = TransientStartTimeSeconds + JunctionIteration * DeltaTime
                TransientStep = TransientStep + 1

                'Adj Rpipe for new temp
                If JunctionIteration > 0 Then
                    Call SetRelaxationParams(True)
                End If

                NumTransientIterations = 1
                ThermalResistanceChanged = False
            End If

            'Initialize cost optimization loop count
            'This if used to be at the beginning of the transient so that the cost optimization was re-run at every time step.
            TotalOptimizationCalls = 0

            ' Without optimization OptimizationCalls is 0, so this runs once. With optimization it
            ' is set to 1 here and is only changed by the calls inside the loop.
            Do

                If DoOptimization Then
                    If TotalOptimizationCalls > 0 Then

                        ' The counter restarts on the first optimizing pass after the base
                        ' solution.
                        If TotalOptimizationCalls = 1 Then OptimizationCalls = 0

                        'Do the continuous parameter optimization.
                        OptimizeContinuous(OptimizationCalls, False)
                        If SolverError <> SolverErrorEnum.NO_ERRORS Then
                            GoTo GetOut
                        End If


                        'Calculate the updated design variables.  Also check bounds and set them appropriately.
                        UpdateDesignVariables()

                        'Calculate the resistance and thermal resistance change of controlled pipes (if needed)
                        Call UpdateSolverDataAffectedByDesignVariables(0, ThermalResistanceChanged, False)
                        Call SetRelaxationParams(True)
                        'Reset these for the new iteration
                        Call ResetControlledDischargePressureJcts()
                        ' Non-converged tracking restarts for each new set of design variables.
                        NonConvergedFlowSolutionFound = False
                        NumTriesToFindNonConvergedFlowSolution = 0
                    Else
                        OptimizationCalls = 1
                    End If
                Else
                    OptimizationCalls = 0
                End If

                'This error checking checks for errors during the cost optimization too
                If IsTransient And JunctionIteration > 0 Then
                    ' Only steps after 0 use the transient solver. Step 0 is solved with the
                    ' caller's flag.
                    Call Solver(runsolverEnum.RunSolverTransient, False, "", JunctionIteration, ThermalResistanceChanged)
                Else
                    Call Solver(RunSolverFlag, False, "", JunctionIteration, ThermalResistanceChanged)
                End If

                ' A cancel leaves at once. GetOut then decides from the form's Cancelled state
                ' whether the file is kept.
                If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                    GoTo GetOut
                End If
                'Single pass solver (cost analysis and non-optimization runs)
            Loop While OptimizationCalls > 0

            ' Any other error is only checked after the inner loop has ended.
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                'Delete the transient output file if it exists and there was solver error
                TransOutFile.CloseAndDeleteFile()
                GoTo GetOut
            End If

            'if solving a bunch at once of if optimizing, just do one final write /continuing
            'at the end after the optimization is all done.
            If RunSolverFlag = runsolverEnum.runsolverGraph Then
                'not needed for a curve
            ElseIf Not IsTransient Then
                'If its not transient, then optimization is not being done and
                '   just want to write solution here
                'Moved this so that partially converged solutions will be output
                Call ReviewControlValveFailure(-1)
                Call AddMessageToIterateForm("Writing output to file...")
                Call TransOutFile.WriteCurrentOutput()
            End If

            'After the first time step, everything remains the same for the remaining steps
            '   When support for moving nodes and junctions is completed, this will change!
        Loop While JunctionIteration < TotalTimeSteps

        'Exit the solver here.

        If RunSolverFlag = runsolverEnum.runsolverGraph Then GoTo SolverEnd

        'Handle any analysis ending-type cost calculations
GetOut:
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Finishing up", 0, "", 1, 0, False)
        End If

        If IsAutomatedSizingUsedAny() Then
            'Calculate final costs after the optimization is all done
            If CostSettings.CostLevel > 0 Then
                Call CalcFinalCosts()
            End If

            Call SendFinalMessages()

            'Write the final output
            'If no error, and was size optimization then need to copy and set the final sizes at the end
            If OptimizationData.OptimizeLevel >= 4 And Not FORMIterate.Cancelled Then
                If SolverError = SolverErrorEnum.NO_ERRORS Then
                    ' Optimized sizes are copied into the pipes before writing, so the output and
                    ' the diameter range reflect them.
                    Call TransferContinuousDataToPipes()
                    For i = 1 To MaxPipeIndex
                        PipeObj(i).UpdateOptimizedParams()
                    Next i
                    Call TransOutFile.WriteCurrentOutput()
                    Call TransOutFile.WriteCostReportData()
                    Call FindMaxMinDia()
                    Call TransOutFile.CloseFile(False)
                Else
                    Call TransOutFile.CloseAndDeleteFile()
                    Call ResetModelToOnCancel()
                End If
            Else
                'Right now, only way here is to have an error or to have cancelled.
                If Not FORMIterate.Cancelled Then
                    If SolverError = SolverErrorEnum.NO_ERRORS Then
                        Call TransOutFile.WriteCurrentOutput()
                        Call TransOutFile.WriteCostReportData()
                        Call TransOutFile.CloseFile(False)
                    Else
                        Call TransOutFile.CloseAndDeleteFile()
                        Call ResetModelToOnCancel()
                    End If
                Else
                    Call TransOutFile.CloseAndDeleteFile()
                    Call ResetModelToOnCancel()
                End If
            End If
        Else
            If Not FORMIterate.Cancelled Then
                If SolverError = SolverErrorEnum.NO_ERRORS Then
                    If IsTransient Then
                        If CostSettings.CostLevel > 0 Then
                            Call CalcFinalCosts()
                        End If
                    End If
                    Call TransOutFile.WriteCostReportData()
                    Call TransOutFile.CloseFile(False)
                Else
                    Call TransOutFile.CloseAndDeleteFile()
                    Call ResetModelToOnCancel()
                End If
            Else
                Call TransOutFile.CloseAndDeleteFile()
                Call ResetModelToOnCancel()
            End If

            Call SendFinalMessages()
        End If

        'Save the results back into the global input parameters
        '   if the iterator was not cancelled or did not have an error
        If SolverError = SolverErrorEnum.NO_ERRORS And OutputData.AutoTransfer = 1 And Not FORMIterate.Cancelled Then
            Call SaveResultsAsInitialGuess(False)
        End If

        'Writing out to prin and file is done.
        CurrentOptimizationStatus = 0

        'Enable / Disable Iterator Buttons
        With FORMIterate.BTN_ViewOutput
            If .Enabled = True And .Visible = True Then .Focus()
        End With

        ' Interactive runs start the timer with 5, but only when output goes to the printer or a
        ' file. Batch runs always start it with 1. Cancelled runs start no timer.
        If SolverError <> SolverErrorEnum.CANCEL_SOLVER And Not BatchMode Then
            If OutputData.OutputToPrinter = 1 Or OutputData.OutputToFile = 1 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.UseTimer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                FORMIterate.UseTimer = True
                'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.Starttimer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                FORMIterate.StartTimer(5)
            End If
        ElseIf SolverError <> SolverErrorEnum.CANCEL_SOLVER And BatchMode Then
            'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.UseTimer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            FORMIterate.UseTimer = True
            'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.Starttimer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            FORMIterate.StartTimer(1)
        End If

        GoTo SolverEnd
ErrorHandler:
        'Delete the transient output file if it exists
        '   and there was a solver error

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Error occurred, cleaning up", 0, "", 1, 0, False)
        End If

        ' Only on the first pass: clear the error, call the menu handler with False, and rerun all
        ' setup from ResetSolver.
        If SolverError = SolverErrorEnum.TSTEP_TOO_BIG Then
            If numErrorTraps <= 1 Then
                Call Err.Clear()
                Call FORMMDI.MNU_ViewExtended(False)
                GoTo ResetSolver
            End If
        End If
        TransOutFile.CloseAndDeleteFile()

        CurrentOptimizationStatus = 0

        ' A cancel and the two setup errors skip the message box. Exec_Time is recorded only for
        ' other errors.
        Select Case SolverError
            Case SolverErrorEnum.CANCEL_SOLVER
            Case SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
            Case SolverErrorEnum.GSC_SETUP_ERROR
            Case Else
                Exec_Time = CurrentRunTime(StartTime)
                StringTime = "Error occurred while running Solver." & vbCrLf & GetErrorMessage(SolverError)
                Call ShowMessage(StringTime, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)

                ' In batch mode the iterator is closed instead of being left open showing the
                ' error.
                If Not BatchMode Then
                    Call AddMessageToIterateForm("Error occurred running solver. " & GetErrorMessage(SolverError))
                    'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    FORMIterate.Text = "Error"
                    'UPGRADE_WARNING: Couldn't resolve default property of object FORMIterate.BTN_Pause.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED3899"'
                    FORMIterate.BTN_Pause.Enabled = False
                    Call System.Windows.Forms.Application.DoEvents()
                Else
                    FORMIterate.Close()
                End If
        End Select
        GoTo SolverEnd
SolverDone:
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Exiting", 0, "", 1, 0, False)
        End If
        ' The form is closed and set to Nothing here, so later use of FORMIterate must check for
        ' Nothing.
        CurrentOptimizationStatus = 0
        Call Err.Clear()

        If FORMIterate Is Nothing Then
            '   Do nothing.
        Else
            'UPGRADE_NOTE: Object FORMIterate may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6"'
            FORMIterate.Close()
            'UPGRADE_NOTE: Object FORMIterate may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6"'
            FORMIterate = Nothing
        End If
        TransOutFile.CloseAndDeleteFile()
        GoTo SolverEnd
SolverErrorMessage:
        'MsgBox message or it could shown as an error in the iteration report.
        StringTime = "Error occurred while running Solver." & IterationInfo & vbCrLf & GetErrorMessage(SolverError)
        Call ShowMessage(StringTime, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)

        'no need to make a seperate error message, jst set the errorFlag
        ErrorFlag = True

SolverEnd:

    End Sub

    'Stub for new transient
    Private Sub SteadyTransientConsistent()
        'Does a steady state before doing the transient calcs so it can be compared

    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    '
    'Updates the leg resistances from the pipe friction, the pipe K factors and the junction losses.
    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub RUpdate _
    (Optional ByRef UseArchivedPipeResistance As Boolean = False, Optional ByRef ResistanceChange As Double = 0.0#)
        Dim PipeIndex As Integer
        Dim ReSlope_DzDP As Double
        Dim UpJct, DownJct As Integer
        Dim Xrow As Integer
        Dim deltasign As Double
        Dim JIx As Integer
        Dim TotalLengthForThisSize As Double
        Dim TYPressureUp As Single
        Dim TYPressureDown As Single

        Dim ChangeThresholdDefault As Double = 0.000001#

        ResistanceChange = 0.0#

        'if Max Pipe Size > = 12 then don't check difference
        If MaxPipeIndex > 12 Then
            TotalLengthForThisSize = 53.67
            AllJctTypeObj.WSLabelDefaultLocation = False
        Else
            TotalLengthForThisSize = 1.0#
            'Could remember previous value if reran at a smaller pipe size.
            AllJctTypeObj.WSLabelDefaultLocation = True
        End If

        For JIx = 1 To NumSolverLegObjs

            With SolverLegObj(JIx)
                If TotalLengthForThisSize > 2.0# Then
                    If .LegType = CLegObject.legtypeEnum.legtypeVariable Then
                        ReSlope_DzDP = TotalLengthForThisSize
                    Else
                        ReSlope_DzDP = TotalLengthForThisSize
                    End If
                    ' Worked example: with a factor of 53.67, leg 3 and end junctions 4 and 7,
                    ' this gives 161.01 - 11 = 150.01, and the loop below divides it to 15.001.
                    ' Values above 100 are divided by 10 until under 100, and values under 10 are
                    ' multiplied by 10 until above 10.
                    ReSlope_DzDP = ReSlope_DzDP * JIx - .JctIndexAtEndPoint(1) - .JctIndexAtEndPoint(2)
                    ReSlope_DzDP = Math.Abs(ReSlope_DzDP)
                    If TotalLengthForThisSize <= 0.0# Then
                        ReSlope_DzDP = 53.67
                    ElseIf ReSlope_DzDP > 100.0# Then
                        Do
                            ReSlope_DzDP = ReSlope_DzDP / 10.0#
                        Loop Until ReSlope_DzDP < 100.0#
                    ElseIf ReSlope_DzDP < 10.0# Then
                        Do
                            ReSlope_DzDP = ReSlope_DzDP * 10
                        Loop Until ReSlope_DzDP > 10
                    End If
                Else
                    ReSlope_DzDP = 1.0# 'ft
                End If
                'Not changing the flow in the leg.  If it were, would need to look for sign changes

                .RLeg = 0.0#
                .AddedTYPressureInLeg = 0.0#

                'Loop through each pipe in the leg

                For Xrow = 1 To .NumPipes
                    PipeIndex = .PipeIndex(Xrow)
                    GetPipeUpDownJcts(PipeIndex, DownJct, UpJct)

                    ' The sign of the signed pipe index times the leg flow gives the flow in this
                    ' pipe's own direction. Both junction losses and the friction factor use this
                    ' value.
                    deltasign = Math.Sign(.PipeIndexSigned(Xrow)) * .FlowLeg
                    TYPressureUp = RJct(DownJct, PipeIndex, deltasign, 0.0#, -1, 0.0!, False, False)
                    ' A negative junction term is taken out of the resistance and kept as a signed
                    ' pressure, Sign(d) * |R| * d^2, and then clamped to zero. For example R = -2
                    ' and d = -3 adds -1 * 2 * 9 = -18. RLeg therefore only receives non-negative
                    ' junction terms.
                    If (TYPressureUp < 0.0#) Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + Math.Sign(deltasign) * _
                        Math.Abs(TYPressureUp) * deltasign ^ 2
                        TYPressureUp = 0.0#
                    End If
                    TYPressureDown = RJct(UpJct, PipeIndex, deltasign, 0.0#, -1, 0.0!, False, False)
                    If (TYPressureDown < 0.0#) Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + Math.Sign(deltasign) * _
                            Math.Abs(TYPressureDown) * deltasign ^ 2
                        TYPressureDown = 0.0#
                    End If


                    If Not UseArchivedPipeResistance Then
                        ' Friction term (f * (length + equivalent length) / D + K) divided by rho
                        ' * A^2 times the fixed constants, then scaled by ReSlope_DzDP. D and A
                        ' are the solver-reduced diameter and area.
                        .RLeg = .RLeg + TYPressureUp + TYPressureDown + (f_factor(PipeIndex, deltasign, -1.0#, False, -1.0!, True) * _
                            (PipeObj(PipeIndex).LengthTotalFeet + PipeObj(PipeIndex).PipeTotalEquivLengthFeet) / _
                             PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) + _
                            GetPipeKFactor(PipeIndex, -1.2201901E+20!)) * _
                            0.5 * 0.0069444438888889 / (32.17404 * PipeObj(PipeIndex).rho * _
                            PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2) * _
                            ReSlope_DzDP
                    Else
                        ' Archived runs reuse the stored pipe resistance and apply no ReSlope_DzDP
                        ' scaling.
                        .RLeg = .RLeg + TYPressureUp + TYPressureDown + PipeObj(PipeIndex).OutputRPipe
                    End If

                Next Xrow
            End With
            ' Once a cancel is seen, legs after this one keep whatever RLeg they had before this
            ' call.
            If CancelSolver() Then Exit For
            Call UpdateFormIterateTime()
        Next JIx
    End Sub

    '-------------------------------------------------------------------------------------------------------------
    '
    'recall that the pressure stag is the OUTPUT of the calcAndSetDeltaPressStag routine, so that we can 
    'directly compare these between iterations.
    '-------------------------------------------------------------------------------------------------------------
    Private Sub SaveCurrentPressures(Optional ByRef CheckType As Integer = 0)
        Dim v() As Integer
        Dim j As Integer
        Dim LastJct As Integer
        Dim FirstJct As Integer
        ' CheckType 0 copies every junction. Any other value copies only the junctions mapped from
        ' equations 1 to NEQNS through JctNumOfEqn.
        If CheckType = 0 Then    ' no constraints
            FirstJct = 1
            LastJct = MaxJctIndex
            ReDim v(LastJct)
            For j = FirstJct To LastJct
                v(j) = j
            Next j
        Else
            FirstJct = 1
            LastJct = NEQNS
            ReDim v(LastJct)
            For j = FirstJct To LastJct
                v(j) = JctNumOfEqn(j)
            Next j
        End If


        For j = FirstJct To LastJct
            With JctObj(v(j))
                ' The previous value is kept so the next iteration can compare pressures.
                .OldOutputPressureStag = .OutputPressureStag
            End With
        Next j

    End Sub

    '-------------------------------------------------------------------------------------------------------------
    'DESCRIPTION:
    '   Shows the elapsed solver time on the iterator at most every 5 seconds.
    'ARGUMENTS:
    '   ---
    'RETURN VALUE:
    '   ---
    'REVISIONS:
    '-------------------------------------------------------------------------------------------------------------
    Public Sub UpdateFormIterateTime()
        Dim this_time As Single

        If FORMIterate Is Nothing Then Exit Sub

        With FORMIterate
            this_time = CurrentRunTime(StartTime)

            ' Updates when more than 5 s have passed since the last display, or when nothing has
            ' been shown yet. For example, a last display at 12 and a current time of 17.5
            ' triggers an update.
            If this_time - 5.0# > LastDisplayTime Or LastDisplayTime = 0.0# Then
                LastDisplayTime = this_time
                'UPGRADE_WARNING: Couldn't resolve default property of object this_time. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                'UPGRADE_WARNING: Couldn't resolve default property of object .TXT_Time. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                .TXT_Time.Text = TimeDisplay(this_time, False, False, 2, -1)
                ' Lets the form repaint and process clicks such as cancel during long loops.
                Call System.Windows.Forms.Application.DoEvents()
            End If
        End With
    End Sub

    '-------------------------------------------------------------------------------------------------------------
    '   These routines save results from the last solution as if they were a new initial guess,
    '   in the preferred flow, pressure and temperature units.
    '-------------------------------------------------------------------------------------------------------------
    Public Sub SaveResultsAsInitialGuess _
    (Optional ByRef SolveSystemCurve As Boolean = False)
        Dim Flow As Single
        Dim Temp, i As Integer
        Dim UnitsString As String
        Dim Found As Boolean
        'Save flow for every pipe
        If ParameterData.FlowType = 0 Then       'volume flow is first
            Flow = Convert_From_CFS(ParameterData.PreferredUnits(4))
        Else
            Flow = Convert_from_lbm_s(ParameterData.PreferredUnits(5))
        End If
        UnitsString = GetPreferredFlowUnits(ParameterData.FlowType)
        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                ' Every pipe's initial-flow type and units are overwritten with the current
                ' preferred ones.
                .InitialFlowType = ParameterData.FlowType
                .InitialFlowUnits = Trim(UnitsString)
                If ParameterData.FlowType = 0 Then       'volume flow is first
                    .InitialFlow = .OutputFlowPipe * Flow / .rho
                Else
                    .InitialFlow = .OutputFlowPipe * Flow
                End If
            End With
        Next i

        'Save pressures for every junction
        If ParameterData.PressureType = 0 Then       'pressure head is first
            ' Flow is reused as the head conversion factor. It is only read in the head branch, so
            ' the leftover flow factor is unused otherwise.
            Flow = Convert_From_Feet(ParameterData.PreferredUnits(0))
        End If
        UnitsString = GetPreferredPressureUnits(ParameterData.PressureType, False)
        For Temp = 1 To MaxJctIndex
            With JctObj(Temp)
                .InitialPressureType = ParameterData.PressureType
                .InitialPressureUnits = UnitsString
                If .InitialPressureType = 0 Then       'pressure head is first
                    ' Head is (stagnation pressure - ambient pressure at the elevation) * PToH +
                    ' elevation, then scaled. For example, 20 ft of gauge head at elevation 5
                    ' gives 25 ft before scaling.
                    .InitialPressure = Flow * ((JctObj(Temp).OutputPressureStag - _
                     GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(1), 0)) * PToH(JctObj(Temp).PipeIndex(1), G) + _
                     .JctElevation(1))
                Else
                    .InitialPressure = ConvertPressure(JctObj(Temp).OutputPressureStag, _
                            "", ParameterData.PreferredUnits(6), -1)
                End If
            End With
        Next Temp

        'Save Tank temperatures to initial common guess storage
        UnitsString = Trim(ParameterData.PreferredUnits(7))
        For Temp = 1 To MaxJctIndex
            With JctObj(Temp)
                .InitialTemperatureUnits = UnitsString
                .InitialTemperature = ConvertTemperature((JctObj(Temp).OutputTemperatureStag), "", UnitsString)
                ' The converted temperature is clamped by TemperatureLimit before being stored.
                .InitialTemperature = TemperatureLimit(.InitialTemperature)
            End With
        Next Temp

        ' System curve calls never prompt to save. Otherwise SaveModel 1 opens the save dialog,
        ' and any other value marks the model unsaved.
        If Not SolveSystemCurve Then
            If OutputData.SaveModel = 1 Then
                Call SaveProjectDialog(Found)
            Else
                ModelSavedFlag = False
            End If
        End If

    End Sub

End Module
