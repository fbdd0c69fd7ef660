' Solves the network's pressures and flows, then updates special-junction states and solves again
' whenever any of those states change. The inner loop alternates two steps until both converge or
' maxIter passes are used up. The first step is a Newton-style pressure solve: build the function
' vector f and its Jacobian DF, solve the linear system, and apply UpdatePressures. The second
' step is a flow update. Module-level state ties the steps together: SolverError carries failures
' out of every called routine, NEQNS sizes the system, and the running totals TotalPIterations,
' TotalFlowIterations and TotalTHIterations collect the iteration counts. Two helpers copy the
' matrix to the clipboard for debugging and build pipe and junction orderings sorted by tag
' number.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module SolveMod

    ' JCT array with matrix rows and Init JCT #
    ' pipe array with matrix rows and Init Pipe #

#Region " Iteration Variables* "
#Region " Automated Sizing Variables* "
#End Region
#End Region

    ' converge initial conditions based on pressure then mass flow then resolve the energy equation.
    Public Sub Solver(Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "", Optional ByRef CurrentTimeStep As Integer = -1, Optional ByRef SpecialJctsChanged As Boolean = False)
        Dim f() As Double
        Dim DF(,) As Double
        Dim PIterStore, TuptimeStore, FlowIterStore As Integer
        Dim PConvergenceFlag, QConvergenceFlag As Boolean
        Dim FlowSolvedFlag, PressureSolvedFlag As Boolean
        Dim RMFIn As Double

        ' Every error check below tests this module-level value after a call, so it is cleared
        ' first to keep a failure from an earlier call from aborting this one.
        SolverError = SolverErrorEnum.NO_ERRORS

        ' f and DF are only allocated when there are equations, sized 0 to NEQNS with 1-based
        ' rows. When NEQNS is zero or negative they stay unallocated, which is harmless because
        ' the pressure step is then skipped.
        If NEQNS > 0 Then
            ReDim f(NEQNS)
            ReDim DF(NEQNS, NEQNS)
        End If

        ' Returned to the caller ByRef; it becomes True only if special junction states force the
        ' outer loop to run again.
        SpecialJctsChanged = False

        ' Graph runs snapshot the cumulative counters here, and every graph exit path restores
        ' them, so evaluating a graphic cell leaves the run's iteration statistics unchanged.
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            PIterStore = TotalPIterations
            TuptimeStore = TotalTHIterations
            FlowIterStore = TotalFlowIterations
        End If

        Dim TotIteration As Integer = TotalFlowIterations

        Dim QRiter As Integer ' counter for flow solution iterations
        Dim Piter, Liter As Integer ' counters for flow and temperature solution iterations
        Dim TotalFlowIterInLoop As Integer
        Dim IterateToConvertSpecialJcts As Boolean

        Do
            ' Only QConvergenceFlag is cleared here. The other three flags stay True from a
            ' converged previous pass, so clearing this one is what makes the inner loop run again
            ' after special junctions switch.
            QConvergenceFlag = False
            TotIteration = 0
            TotalFlowIterInLoop = 0

            ' iterate over mass flowrates
            Do Until (PConvergenceFlag And QConvergenceFlag And FlowSolvedFlag And PressureSolvedFlag) Or TotIteration > maxIter
                TotIteration = TotIteration + 1

                Piter = 0
                Liter = 0
                QRiter = 0
                Dim ReComputeFlowRates As Boolean = False
                RUpdate(ReComputeFlowRates, RMFIn)
                ' On the first pass only, frictionless variable-flow legs abandon the solve
                ' through SPAdJ0. For non-graph runs that label simply returns, and no SolverError
                ' is set here.
                If TotIteration = 1 Then
                    If FrictionlessVariableFlowLegsExist() Then
                        GoTo SPAdJ0
                    End If
                End If

                ' This path goes to the label that also adds this pass's TotIteration to
                ' TotalFlowIterations before leaving.
                If SolverError <> SolverErrorEnum.NO_ERRORS Then
                    GoTo SPAdJ1_Renamed
                End If

                ' configure system for pressure solution
                PConvergenceFlag = True
                FlowSolvedFlag = False
                PressureSolvedFlag = False

                ' With no pressure equations, PConvergenceFlag stays True and control goes
                ' straight to the flow step.
                If NEQNS <= 0 Then GoTo SPdoneIteratingFlow

                ' test for pressure solution convergence
                PConvergenceFlag = False
                Dim SolverMethod As Integer = COMPDATA.SolutionData.MatrixMethod
                ' The counter is tested after it is incremented, so the loop can run maxIter + 1
                ' times. With maxIter = 50, a failing solve ends with Piter = 51, which is what
                ' the non-convergence test below looks for.
                Do Until PConvergenceFlag OrElse Piter > maxIter
                    Piter = Piter + 1

                    ' compute jacobian matrix and right hand side
                    ' this is done each time through to get the latest derivatives in case pipe friction or
                    ' pump cubic coefficients are temperature dependent. These values are updated each time
                    ' through the P-iteration loop
                    FVector(f)
                    JacobianDiag(DF)
                    JacobianOffDiag(DF)
                    Dim EnableIterationMessage As Boolean = True

                    ' MatrixMethod 0 and any unrecognized value use plain Gaussian elimination, 1
                    ' uses elimination with pivoting, and 2 uses LU decomposition. Every branch
                    ' gets the same DF, f and NEQNS, and UpdatePressures then reads f, so the
                    ' chosen routine must leave its result there.
                    Select Case SolverMethod
                        Case 0
                            GaussElimStandard(DF, f, NEQNS)
                        Case 2
                            LUD(DF, f, NEQNS)
                        Case 1
                            GaussElimWithPivoting(DF, f, NEQNS)
                        Case Else
                            GaussElimStandard(DF, f, NEQNS)
                    End Select

                    ' The only difference between these branches is that graph runs skip the
                    ' upstream continuity check.
                    If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        Dim CheckUpstreamContinuity As Boolean = True
                        UpdatePressures(f, PConvergenceFlag, Piter, TotIteration, CheckUpstreamContinuity)
                    Else
                        Dim CheckUpstreamContinuity As Boolean = False
                        UpdatePressures(f, PConvergenceFlag, Piter, TotIteration, CheckUpstreamContinuity)
                    End If

                    ' make sure there were no pressure solution errors
                    EnableIterationMessage = False
                    If SolverError <> SolverErrorEnum.NO_ERRORS Then
                        ' One or more pressure solution errors occurred on this pass
                        If CBool(RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1) Then ErrorFlag = True Else Exec_Time = CurrentRunTime(StartTime)
                        ' Leaving here skips the line below, so the passes of a failed pressure
                        ' solve are not added to TotalPIterations.
                        GoTo SPAdJ0
                    End If
                Loop
                TotalPIterations = TotalPIterations + Piter
                ' On non-convergence, interactive runs show a message, transfer the partial
                ' solution, and restore controlled discharge-pressure junctions. Every caller then
                ' receives PRESSURE_CONVERGENCE_ERROR.
                If Piter > maxIter AndAlso Not PConvergenceFlag Then
                    If CBool(RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1) Then
                        ' solver was run from a graphic cell, termination was caused by a the user (ErrorFlag = true)
                        ErrorFlag = True

                    Else
                        Exec_Time = CurrentRunTime(StartTime)
                        ' give user a non current time stamp message
                        Dim TimeStampMessage As String = "Did not converge on pressure solution in " & Format$(maxIter, "####") & " iterations." & IterationInfo
                        Cursor.Current = Cursors.Default
                        ShowMessage(TimeStampMessage, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)

                        Dim Continuous As Boolean = True
                        Dim TransientRun As Boolean = False
                        XferSolutionVars(0, Continuous, TransientRun, False, 0)

                        ' need to reset controlled discharge pressure junctions to their orig values
                        ResetControlledDischargePressureJcts()
                    End If

                    SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                    GoTo SPAdJ0
                End If

                ' test for mass flowrate solution convergence
SPdoneIteratingFlow:
                ' With flow balancing switched off, flow convergence counts as met at once, and
                ' only the pressure step decides when the loop ends.
                If COMPDATA.SolutionData.FlowBalance = False Then
                    QConvergenceFlag = True
                Else
                    ' configure system for flow solution
                    If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        Dim ReComputeFlows As Boolean = True
                        Dim CheckBackwardLegFlows As Boolean = True
                        Dim runsolverFlagState As runsolverEnum = runsolverEnum.runsolverNewRun
                        UpdateFlow(QConvergenceFlag, TotIteration, ReComputeFlows, CheckBackwardLegFlows, runsolverFlagState)

                    Else
                        Dim ReComputeFlows As Boolean = False
                        Dim CheckBackwardLegFlows As Boolean = False
                        Dim RunSolverFlagState As runsolverEnum = runsolverEnum.runsolverResume
                        UpdateFlow(QConvergenceFlag, TotIteration, ReComputeFlows, CheckBackwardLegFlows, RunSolverFlagState)
                    End If

                    UpdateVolBalJcts()
                    ' Volume-balance junctions are updated on every flow pass. Spray junctions are
                    ' updated only when component types 16 or 21 are present.
                    If COMPDATA.NumberOfComponentTypes(16) + COMPDATA.NumberOfComponentTypes(21) > 0 Then
                        UpdateSprayJcts()
                    End If
                    If SolverError <> SolverErrorEnum.NO_ERRORS Then
                        ' there was an error updating the flowrates. Usually it occurs when
                        ' pipe/pump flows do not match junction flow balances.
                        If CBool(RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1) Then
                            ' solver was run from a graphic cell, termination was caused by a the user (ErrorFlag = true)
                            ErrorFlag = True
                        Else
                            Exec_Time = CurrentRunTime(StartTime)
                        End If
                        GoTo SPAdJ1_Renamed
                    End If
                End If
                ' Reaching this point means both steps finished this pass without error; leaving
                ' the loop still depends on the convergence flags.
                PressureSolvedFlag = True
                FlowSolvedFlag = True

                'update pump pressure arrays
                If COMPDATA.NumberOfComponentTypes(17) + COMPDATA.NumberOfComponentTypes(18) > 0 Then UpdatePumpDPArrays()

                ' The first pass is never accepted as converged, so at least two flow passes run
                ' unless the iteration limit stops the loop first.
                If TotIteration <= 1 Or Liter > 1 Then
                    QConvergenceFlag = False
                End If

                ' A failed automated-sizing run ends non-graph solves without setting SolverError
                ' here; graph runs carry on iterating.
                If IsAutomatedSizingUsedAny() Then
                    If GAFailed Then
                        If Not RunSolverFlag = runsolverEnum.runsolverGraph Then
                            Exec_Time = CurrentRunTime(StartTime)
                            GoTo SPAdJ0
                        End If
                    End If
                End If

                ' DoEvents lets the cancel form handle clicks during a long graph evaluation. A
                ' cancel sets ErrorFlag and jumps to SPAdJ2, where the counters are restored.
                If RunSolverFlag = runsolverEnum.runsolverGraph Then
                    If Not FormCancelGlobal Is Nothing Then
                        System.Windows.Forms.Application.DoEvents()
                        If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                            ErrorFlag = True
                            GoTo SPAdJ2
                        End If
                    End If
                End If

            Loop

            ' The count is added even when the loop stopped on the iteration limit; that case is
            ' reported after the outer loop ends.
            TotalFlowIterations = TotalFlowIterations + TotIteration

            ' end of solution (both pressure and flow are converged)
            If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                XferSolutionVars(0, True, False, False, 0)
            Else
                If EnableMisaVoFeatures Then
                    XferSolutionVars(0, True, False, False, 0)
                Else
                    XferSolutionVars(0, False, False, False, 0)
                End If
            End If

            ' The default of True ends the outer loop. Only SpecialJctStatus can return False and
            ' force another solve.
            IterateToConvertSpecialJcts = True
            ' configure special junctions for next run (if switching options are selected)
            If FORMMDI.APS_ANS_SizingMode <= 1 Then
                If SpecialJctsInModel Then
                    ' The empty Then branch keeps transient, graph and gscAccessUse runs silent;
                    ' only other runs post the progress message.
                    If CBool(RunSolverFlag = runsolverEnum.RunSolverTransient Or RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                    Else
                        AddMessageToIterateForm("Checking for special junction states...")
                    End If
                    ' set new special JCT states
                    ' RunSolverFlag <> runsolverGraph because it can be run within a graphic cell
                    If (RunSolverFlag = runsolverEnum.runsolverGraph And SystemCurveValveStateChangesAllowed) Or RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        ' Transient runs re-evaluate special junctions only when CurrentTimeStep
                        ' is zero or less, which includes the default of -1.
                        If RunSolverFlag <> runsolverEnum.RunSolverTransient OrElse CurrentTimeStep <= 0 Then
                            IterateToConvertSpecialJcts = SpecialJctStatus(RunSolverFlag, CurrentTimeStep)
                        End If
                    End If
                End If
            End If

            If Not IterateToConvertSpecialJcts Then
                SpecialJctsChanged = True
                ' are any special junction states out of compliance with the Solver solution
                ' (i.e. variable orifice open and press drop < lookup table value)
                ' set the solver switchsflag = off
                Dim StartNetworkFromScratch As Boolean = False
                Dim ConvFlag2 As Boolean = False
                Dim EnableLists2 As Boolean = False
                SetModelStatus(StartNetworkFromScratch, ConvFlag2, EnableLists2)
                ' Steady interactive runs rebuild leg status from scratch with the convergence
                ' flag set. Graph, transient and gscAccessUse runs keep the existing leg
                ' structure.
                If RunSolverFlag <> runsolverEnum.runsolverGraph And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse Then
                    ' set model flags
                    StartNetworkFromScratch = True
                    ConvFlag2 = True
                    EnableLists2 = True
                    SetModelStatus(StartNetworkFromScratch, ConvFlag2, EnableLists2)
                    ' re-compute FPLegs array
                    StartNetworkFromScratch = True
                    DetermineLegStatus(StartNetworkFromScratch)
                    DetermineIsolatedLoops()

                Else
                    ' set model flags
                    StartNetworkFromScratch = True
                    ConvFlag2 = False
                    EnableLists2 = True
                    SetModelStatus(StartNetworkFromScratch, ConvFlag2, EnableLists2)
                    ' re-compute FPLegs array
                    StartNetworkFromScratch = False
                    DetermineLegStatus(StartNetworkFromScratch)
                    DetermineIsolatedLoops()

                End If
                Dim ChkConfigFlag As Boolean = False
                ChkConfig(ChkConfigFlag)
                Dim PressureReference As Integer

                Dim ConvFlag3 As Boolean = True
                Dim VerifyFlows As Boolean = False
                Dim ComputeConfig As Boolean = False
                ' A return of 0 means no reference pressure was found. That is fatal here
                ' regardless of SolverError.
                PressureReference = ChkSysPress(ConvFlag3, VerifyFlows, ComputeConfig, True)
                If PressureReference = 0 Then
                    SolverError = SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    GoTo SPAdJ0
                End If
                ' maintain pressure control
                ResetControlledDischargePressureJcts()
                ' Compute hydrostatic pressures
                CalcLegHydroPress()

                Dim k As Integer
                ' Only legs of the three set-flow types get their FlowLeg refreshed from the
                ' current known flows before MapKnownFlows runs.
                For k = 1 To NumSolverLegObjs
                    With SolverLegObj(k)
                        If .LegType = CLegObject.legtypeEnum.legtypeSet Or .LegType = CLegObject.legtypeEnum.legtypeSetInternal Or .LegType = CLegObject.legtypeEnum.legtypeSetExternal Then
                            .FlowLeg = FindKnownFlowInLeg(k)
                        End If
                    End With
                Next k

                Dim ComputeDependentLegFlows As Boolean = False
                MapKnownFlows(ComputeDependentLegFlows)

                ' re-check pressures
                If COMPDATA.NumberOfComponentTypes(9) > 0 Or ControlledPumpsExist() = True Then
                    UpdateDependentFlows()
                End If

                Dim ConvFlag4 As Boolean = False
                Dim VerifyFlows2 As Boolean = False
                Dim ComputeConfig2 As Boolean = False
                ' Unlike the first check, a zero result aborts here only when a called routine has
                ' also set SolverError.
                PressureReference = ChkSysPress(ConvFlag4, VerifyFlows2, ComputeConfig2, False)
                If PressureReference = 0 AndAlso SolverError <> SolverErrorEnum.NO_ERRORS Then
                    GoTo SPAdJ0
                End If
                If CBool(RunSolverFlag = runsolverEnum.RunSolverTransient Or RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                    ' do nothing in this case, no message
                Else
                    AddMessageToIterateForm("Re-running Solver because one or more special junction states changed...")
                End If
            End If

        Loop Until IterateToConvertSpecialJcts

        ' This test uses TotIteration and the flags from the last outer pass only, because
        ' TotIteration is reset at the start of each pass.
        If TotIteration > maxIter AndAlso Not (PConvergenceFlag And QConvergenceFlag And FlowSolvedFlag And PressureSolvedFlag) Then
            If CBool(RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1) Then
                ErrorFlag = True ' solver was run from a graphic cell, termination was caused by a the user (ErrorFlag = true)
            Else
                Exec_Time = CurrentRunTime(StartTime)

                ' give user a non-current time stamp message
                Dim TimeStampMessage As String = "Did not converge on Flow solution in " & Format$(maxIter, "####") & " iterations." & IterationInfo
                Cursor.Current = Cursors.Default
                ShowMessage(TimeStampMessage, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)


            End If
            ' The flow error code and the partial-solution transfer apply to every caller; only
            ' the message depends on the run type.
            SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR

            Dim Continuous As Boolean = True
            Dim TransientSolution As Boolean = False
            XferSolutionVars(0, Continuous, TransientSolution, False, 0)
        End If

        ' end of solution code. reset iteration counters if solver was run from graphic
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            TotalPIterations = PIterStore
            TotalTHIterations = TuptimeStore
            TotalFlowIterations = FlowIterStore
        End If

        ' Exit Sub keeps the normal path from falling into the error labels below.
        Exit Sub

        ' an error has occured. Store the number of flow iterations
SPAdJ1_Renamed:
        ' The error labels form a chain: SPAdJ1_Renamed adds the flow passes, SPAdJ0 returns for
        ' non-graph runs, and graph runs fall through into SPAdJ2 to restore the counters.
        TotalFlowIterations = TotalFlowIterations + TotIteration

SPAdJ0:
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then Exit Sub

SPAdJ2:
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            TotalPIterations = PIterStore
            TotalTHIterations = TuptimeStore
            TotalFlowIterations = FlowIterStore
        End If
    End Sub

    Private Sub CheckPressures(ByRef PConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer, ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True, Optional ByRef CheckType As Integer = 0)

    End Sub

    Public Sub ReduceEquations()

    End Sub


    ''' <summary>
    ''' Copies the system to the clipboard, one row per equation. Each row holds the NEQNS
    ''' coefficients, then a "|" and the right-hand side, and ends with vbCr. A value of 0.5 is
    ''' written as 5.000e-01.
    ''' </summary>
    Private Sub DbgPrintMatrix(ByRef DF As Double(,), ByRef FVctr As Double(), Optional ByRef SepChar As String = vbTab)
        ' In EXE_Mode the routine returns before touching the clipboard.
        If EXE_Mode Then Exit Sub
        Dim PaperText As String = ""
        Dim k, i As Integer
        For k = 1 To NEQNS
            For i = 1 To NEQNS
                PaperText = PaperText & Format$(DF(k, i), "0.000e+00") & SepChar
            Next i
            PaperText = PaperText & "|" & SepChar & Format$(FVctr(k), "0.000e+00") & vbCr
        Next k
        ' The clipboard is cleared and then replaced with the text built above.
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(PaperText)

    End Sub

    Public Sub SortOutputByTag()
        ' The arrays are sized 0 to Max so that row and index 1 line up; element 0 is left unused.
        ReDim PipeIndexFromRow(MaxPipeIndex)
        ReDim JctIndexFromRow(MaxJctIndex)
        ReDim PipeTagArray(MaxPipeIndex)
        ReDim JctTagArray(MaxJctIndex)

        Dim i As Integer
        For i = 1 To MaxPipeIndex
            ' Each tag array starts with the object Number values, and each index array starts as
            ' the identity 1..Max, so the pairs stay together while sorting.
            PipeTagArray(i) = PipeObj(i).Number
            PipeIndexFromRow(i) = i
        Next i
        ' The index array is passed as the sort's companion data. If pipes 1 to 3 carry Numbers
        ' 30, 10 and 20 and the sort orders them 10, 20, 30, PipeIndexFromRow becomes 2, 3, 1.
        Sort_Integer_Array_With_IntegerData(PipeTagArray, PipeIndexFromRow, MaxPipeIndex, False)

        For i = 1 To MaxJctIndex
            JctTagArray(i) = JctObj(i).Number
            JctIndexFromRow(i) = i
        Next i
        ' Junctions get the same treatment, so JctIndexFromRow maps each position in tag order
        ' back to its JctObj index.
        Sort_Integer_Array_With_IntegerData(JctTagArray, JctIndexFromRow, MaxJctIndex, False)
    End Sub
End Module
