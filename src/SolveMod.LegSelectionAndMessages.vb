' Expands a selection of pipes and junctions into whole flow-path legs, turns solver error codes
' into messages, reports the final solver outcome on the iteration form, and loads pipe-specific
' junction loss factors. SelectLegItems saves junction states, rebuilds connection indexes and
' legs, and restores the states. It then clears the selection and, for each originally selected
' item, marks its leg through SetLegSelected. SetFlowPathLegs extends that selection along chains
' of two-leg junctions, and the selection arrays are rebuilt last. SendFinalMessages depends on
' GetErrorMessage for the text of negative codes. Everything here reads and writes the shared
' JctObj, PipeObj and SolverLegObj arrays and the selection arrays.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Partial Friend Module SolveMod

#Region "Declarations"

#End Region

#Region "Common"
    ''' <summary>
    ''' Widens the current selection so each selected pipe or junction brings in its whole leg and
    ''' the legs joined to it through two-leg junctions. ObjectType is only passed on, except that a
    ''' value of 1 stops selected junctions from being reselected themselves.
    ''' </summary>
    Public Sub SelectLegItems(ByRef ObjectType As Integer)


        ' With nothing selected it returns before the legs are rebuilt, so no solver or junction
        ' state is touched.
        If NumberSelectedPipes + NumberSelectedJunctions = 0 Then Exit Sub

        Dim pipe As Integer
        Dim jct As Integer
        Dim legcount As Integer
        Dim JctCount As Integer
        Dim LegNum As Integer
        Dim SaveJctStatus() As jctstatusEnum
        Dim MaxIndex As Integer

        ' MaxIndex is kept at least 1 so the ReDim always gives a usable array. For example,
        ' MaxJctIndex 0 gives SaveJctStatus(0 To 1).
        If MaxJctIndex > 0 Then
            MaxIndex = MaxJctIndex
        Else
            MaxIndex = 1
        End If
        ReDim SaveJctStatus(MaxIndex)

        ' IsThereOutput of -1 is the VB True value. Junction states are saved only when results
        ' exist, because leg determination runs between this save and the restore below.
        If OutputData.IsThereOutput = -1 Then
            For JctCount = 1 To MaxJctIndex
                SaveJctStatus(JctCount) = JctObj(JctCount).GetJctState
            Next JctCount
        End If

        ' Connection indexes for both pipes and junctions are set before DetermineLegsNew. That
        ' call fills the leg data read later, including PipeInWhichLeg, LegsAtJct, NumLegsAtJct
        ' and the leg end indexes.
        SetSolverObjConnectionIndexes(COMPDATA.objtypesEnum.objtypeBoth, 0)

        DetermineLegsNew(True, False)

        ' With no legs there is nothing to expand, and the selection is left as it was, since
        ' clearing happens only after this point.
        If NumSolverLegObjs = 0 Then Exit Sub

        If OutputData.IsThereOutput = -1 Then
            For JctCount = 1 To MaxJctIndex
                JctObj(JctCount).PutJctState(SaveJctStatus(JctCount))
            Next JctCount
        End If

        ' Only the diagram selection and the Selected flags are cleared here. SelectPipeArray and
        ' SelectJctArray still hold the original indices, which drive the loops below until the
        ' arrays are rebuilt at the end.
        FORMWorkspace.DiagramWS.Selection.Clear()

        For pipe = 1 To NumberSelectedPipes
            PipeObj(SelectPipeArray(pipe)).Selected = False
        Next pipe

        For JctCount = 1 To NumberSelectedJunctions
            JctObj(SelectJctArray(JctCount)).Selected = False
        Next JctCount

        ' For each selected pipe, the variable named jct holds a pipe index. A pipe whose
        ' PipeInWhichLeg is 0 adds nothing. Otherwise its leg is selected and the path is followed
        ' outward from both of that leg's end junctions.
        For pipe = 1 To NumberSelectedPipes
            jct = SelectPipeArray(pipe)
            legcount = PipeObj(jct).PipeInWhichLeg
            If legcount > 0 Then
                SetLegSelected(legcount, ObjectType)
                JctCount = SolverLegObj(legcount).FirstJctIndex
                SetFlowPathLegs(legcount, JctCount, ObjectType)
                JctCount = SolverLegObj(legcount).LastJctIndex
                SetFlowPathLegs(legcount, JctCount, ObjectType)
            End If
        Next pipe

        ' In this loop the variable named pipe counts selected junctions, and jct is the junction
        ' index.
        For pipe = 1 To NumberSelectedJunctions
            jct = SelectJctArray(pipe)
            With JctObj(jct)
                If ObjectType <> 1 Then .Selected = True
                ' At a junction where legs meet, each leg is selected and followed from its far
                ' end. For example, if leg 5 runs from junction 3 to junction 8 and junction 3 is
                ' selected, FirstJctIndex equals 3, so the walk starts at 8.
                If .NumLegsAtJct > 0 Then
                    For LegNum = 1 To .NumLegsAtJct
                        legcount = .LegsAtJct(LegNum)
                        SetLegSelected(legcount, ObjectType)
                        JctCount = SolverLegObj(legcount).FirstJctIndex
                        If JctCount = jct Then
                            JctCount = SolverLegObj(legcount).LastJctIndex
                        End If
                        SetFlowPathLegs(legcount, JctCount, ObjectType)
                    Next LegNum
                Else
                    ' A junction with no legs of its own lies inside a leg, so that leg is handled
                    ' exactly like a selected pipe and followed from both ends.
                    legcount = .JctInWhichLeg
                    If legcount > 0 Then
                        SetLegSelected(legcount, ObjectType)
                        JctCount = SolverLegObj(legcount).FirstJctIndex
                        SetFlowPathLegs(legcount, JctCount, ObjectType)
                        JctCount = SolverLegObj(legcount).LastJctIndex
                        SetFlowPathLegs(legcount, JctCount, ObjectType)
                    End If
                End If
            End With
        Next pipe

        ' The selection arrays are rebuilt from the Selected flags just set, then the diagram
        ' selection is refreshed from them.
        SetSelectedArrays()
        SetSelectedArraysForDiagram()

    End Sub

    ''' <summary>
    ''' Reports how the run ended. It updates the iteration form's caption, its message list and its
    ''' buttons to match the final SolverError value.
    ''' </summary>
    Private Sub SendFinalMessages()
        Dim MsgString As String

        ' The protection check can replace any earlier outcome, including success, with
        ' PROTECTION_ERROR before the branches below are tested.
        If ProtectCheckTime < GetSpecialOutputFlags(0, True) Then SolverError = SolverErrorEnum.PROTECTION_ERROR

        ' The branches are tested in order, so a code caught by an earlier test never reaches a
        ' later one. Positive codes are shown with ErrorToString text, and a cancelled run leaves
        ' the form unchanged.
        If SolverError = SolverErrorEnum.NO_ERRORS Then
            Exec_Time = CurrentRunTime(StartTime)
            TransferCompleteToForm()
        ElseIf SolverError > 0 Then
            AddMessageToIterateForm("Error occurred: " + ErrorToString(SolverError))
            FORMIterate.Text = "Error"
        ElseIf SolverError = SolverErrorEnum.CANCEL_SOLVER Then
        ElseIf SolverError = SolverErrorEnum.PROTECTION_ERROR Then
            ' Setting TopIndex to the last item scrolls the list so the new message is visible.
            ' Both View Output and Pause are disabled, and a message box is also shown.
            MsgString = GetErrorMessage(SolverError)
            FORMIterate.LST_Message.Items.Add(MsgString)
            FORMIterate.LST_Message.TopIndex = FORMIterate.LST_Message.Items.Count - 1
            FORMIterate.Text = "Protection Not Found"
            FORMIterate.BTN_ViewOutput.Enabled = False
            FORMIterate.BTN_Pause.Enabled = False
            MsgBox("Copy Protection Not Found", MsgBoxStyle.Exclamation, AFTAppName)
        ElseIf SolverError < 0 Then
            MsgString = GetErrorMessage(SolverError)
            AddMessageToIterateForm(MsgString)
            FORMIterate.Text = "Convergence Failed"
            ' After a convergence failure, View Output is disabled for the transient analysis type
            ' and enabled for all others. Pause is disabled in both cases.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                FORMIterate.BTN_ViewOutput.Enabled = False
            Else
                FORMIterate.BTN_ViewOutput.Enabled = True
            End If
            FORMIterate.BTN_Pause.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Positive codes return the VB run-time error text from ErrorToString. Negative codes are
    ''' looked up in the table below. CANCEL_SOLVER returns an empty string, and so does a code of
    ''' zero that is not CANCEL_SOLVER.
    ''' </summary>
    Public Function GetErrorMessage(ByRef LocalSolverError As SolverErrorEnum) As String

        Dim MsgString As String
        Dim MatrixCode As Integer

        MsgString = ""

        If LocalSolverError > 0 Then
            MsgString = ErrorToString(LocalSolverError)
        ElseIf LocalSolverError = SolverErrorEnum.CANCEL_SOLVER Then
        ElseIf LocalSolverError < 0 Then
            Select Case LocalSolverError
                Case SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                    MsgString = "Flow rate did not converge. Check Help for suggestions."
                Case SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                    MsgString = "Pressure/head did not converge. Check Help for suggestions."
                Case SolverErrorEnum.TEMPERATURE_CONVERGENCE_ERROR
                    MsgString = "Temperature did not converge. Check Help for suggestions."
                Case SolverErrorEnum.TEMPERATURE_FROM_ENTHALPY_ERROR
                    MsgString = "Problem occurred calculating Temperature From Enthalpy."
                Case SolverErrorEnum.HEAT_EXCHANGER_ERROR
                    MsgString = "Problem occurred calculating heat exchanger conditions."
                Case SolverErrorEnum.PIPE_fluidVariablePropertiesHeatTransfer_ERROR
                    MsgString = "Problem occurred calculating heat transfer in a pipe."
                Case SolverErrorEnum.PIPE_HEAT_FLUX_ERROR
                    MsgString = "Problem occurred calculating heat flux in a pipe."
                Case SolverErrorEnum.REDLICHKWONG_ERROR
                    MsgString = "Problem calculating compressibility using Redlich Kwong."
                Case SolverErrorEnum.MACH_NUMBER_ITERATION_ERROR
                    MsgString = "Problem iterating on Mach number."
                Case SolverErrorEnum.GENERALIZED_ENTHALPY_ERROR
                    MsgString = "Problem calculating enthalpy with Generalized method."
                Case SolverErrorEnum.LOG_MEAN_TEMP_PROBLEM
                    MsgString = "Problem resolving log mean temperature for a pipe."
                Case SolverErrorEnum.ENTHALPY_INTERPOLATION
                    MsgString = "Problem occurred calculating temperature from enthalpy and pressure."
                Case SolverErrorEnum.MIXTURE_ENTHALPY_CONVERGENCE_ERROR
                    MsgString = "Problem calculating enthalpy at a junction with dynamic mixing."
                Case SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                    MsgString = "Relief valve convergence problem."
                Case SolverErrorEnum.VOL_FLOW_PUMP_ERROR
                    MsgString = "Error calculating flow in pipe with volumetric flow compressor/fan."
                Case SolverErrorEnum.VOL_FLOW_CONTROL_VALVE_ERROR
                    MsgString = "Error calculating flow in pipe with volumetric flow control valve."
                Case SolverErrorEnum.MATRIX_ERROR
                    ' The message names method code 1 as the alternative to try, using the text
                    ' that GetMatrixMethodText returns for it.
                    MatrixCode = 1
                    MsgString = "An error occurred during matrix inversion. Try a different matrix method in Solution Control, such as " & GetMatrixMethodText(MatrixCode) & "."
                Case SolverErrorEnum.CAVITATION_ERROR
                    MsgString = "Cavitation exists in steady flow results. Transient calculation cannot be performed."
                Case SolverErrorEnum.REF_TEMPERATURE_ERROR
                    MsgString = "Problem calculating reference temperature for fluid."
                Case SolverErrorEnum.ENTHALPY_TABLE_LOOKUP_ERROR
                    MsgString = "Problem calculating enthalpy with Table Lookup method."
                Case SolverErrorEnum.COMPRESSIBILITY_FACTOR_ERROR
                    MsgString = "Problem calculating compressibility factor."
                Case SolverErrorEnum.ADIABATIC_METHOD_ERROR
                    MsgString = "Problem iterating for Mach Number in adiabatic solution."
                Case SolverErrorEnum.ISOTHERMAL_METHOD_ERROR
                    MsgString = "Problem iterating for Mach Number in isothermal solution."
                Case SolverErrorEnum.INCONSISTENT_TRANSIENT_ERROR
                    MsgString = "Steady state and initial transient input is inconsistent."
                Case SolverErrorEnum.PIPE_COSTS_NOT_ALL_DEFINED
                    MsgString = "Some pipe costs have not been specified."
                Case SolverErrorEnum.JCT_COSTS_NOT_ALL_DEFINED
                    MsgString = "Some junction costs have not been specified."
                Case SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    MsgString = "There were errors in the model setup for optimization."
                Case SolverErrorEnum.OPTIMIZATION_SETUP_SIZE
                    MsgString = "Model size larger than recommended size."
                Case SolverErrorEnum.UNARCHIVE_ERROR
                    MsgString = "Error unarchiving data."
                Case SolverErrorEnum.PIPE_MATERIAL_NOT_IN_DB
                    MsgString = "Pipe material not found in database."
                Case SolverErrorEnum.TANK_LIQUIDLEVEL_ERROR
                    MsgString = "Tank with unknown initial liquid level had a liquid level below the pipe elevations, and the level could not be calculated."
                Case SolverErrorEnum.TANK_SURFACEPRESSURE_ERROR
                    MsgString = "Tank with unknown initial surface pressure had a negative absolute pressure at the Tank."
                Case SolverErrorEnum.MULTIFLUID_ERROR
                    MsgString = "Fluid groups not setup properly for multifluid heat transfer."
                Case SolverErrorEnum.GSC_SETUP_ERROR
                    MsgString = "Error setting up Goal Seek and Control."
                Case SolverErrorEnum.FORCE_SET_ERROR
                    MsgString = "Force Set definition errors."
                ' STMCALC_ERROR matches a case but sets no text, so the function returns an empty
                ' string for it.
                Case SolverErrorEnum.STMCALC_ERROR
                Case SolverErrorEnum.FLUID_PROPERTY_ERROR
                    MsgString = "Custom fluid created by user does not have gas thermal " _
                    & "conductivity data which is required for pipe heat transfer " _
                    & "calculations."
                Case SolverErrorEnum.TRANSIENT_ITERATION_ERROR
                    MsgString = "Could not converge on finite tank level change during transient."
                Case SolverErrorEnum.BAYER_DLL_ERROR
                    MsgString = "Error accessing Bayer Liquor Properties DLL"
                Case SolverErrorEnum.DETERMINE_LEG_ERROR
                    MsgString = "Error setting up flow path legs."
                Case SolverErrorEnum.OUT_FILE_PERMISSIONS_ERROR
                    MsgString = "Could not write to the .out file. Verify you have write permissions to the folder where the model file is located."
                Case SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    MsgString = "There are areas in the model that do not have a reference pressure."
                Case SolverErrorEnum.SOLUTION_CONTROL_ERROR
                    MsgString = "Error with Solution Control parameters."
                Case SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                    MsgString = "Could not converge on friction factor."
                Case SolverErrorEnum.VACUUM_VALVE_TEMPERATURE_ERROR
                    MsgString = "Vacuum Breaker valve does not have temperature data."
                Case SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                    MsgString = "Four quadrant pump convergence problem."
                Case SolverErrorEnum.PUMP_INERTIA_ERROR
                    MsgString = "Pump inertia convergence problem."
                Case SolverErrorEnum.ACCUMULATOR_ITERATION_ERROR
                    MsgString = "Accumulator volume convergence problem."
                Case SolverErrorEnum.PUMP_SPEED_ITERATION_ERROR
                    MsgString = "Pump speed and head curve convergence problem."
                Case SolverErrorEnum.INTERIOR_FLOW_ERROR
                    MsgString = "Interior flow balance error."
                Case SolverErrorEnum.PIPE_SECTION_ERROR
                    MsgString = "A pipe had zero pipe sections."
                Case SolverErrorEnum.LOCAL_LOSS_ROOT_ERROR
                    MsgString = "Root solution error for local loss."
                Case SolverErrorEnum.VACUUM_VALVE_ITERATION_ERROR
                    MsgString = "Vacuum Breaker valve convergence problem."
                Case SolverErrorEnum.VALVE_ITERATION_ERROR
                    MsgString = "Valve convergence problem."
                Case SolverErrorEnum.TRANSIENT_INPUT_ERROR
                    MsgString = "Error in transient input data."
                Case SolverErrorEnum.NO_STEADY_SOLUTION_ERROR
                    MsgString = "One or more pipes did not have a valid steady-state solution. Run the model as Steady-State Only and check for pipes with 'No Solution'."
                    ' The second sentence is appended to the first, so the caller receives both in
                    ' one string.
                    MsgString = MsgString + " A likely cause of this problem are pipes that are isolated during steady-state calculations due to junction Special Condition application at both ends."
                Case SolverErrorEnum.IMPROPER_PARTIAL_PIPE
                    MsgString = "Improper use of partially full pipe feature."
                Case SolverErrorEnum.WEIR_ITERATION_ERROR
                    MsgString = "Weir liquid level convergence problem."
                Case SolverErrorEnum.DUPLICATE_REF_PRESSURES
                    MsgString = "Duplicate reference pressures exist in the system."
                Case SolverErrorEnum.PROTECTION_ERROR
                    MsgString = "Error occurred checking copy protection."
                Case SolverErrorEnum.CONTINUOUS_ERROR
                    MsgString = "Error running the continuous optimization problem."
                Case SolverErrorEnum.CONTINUOUS_ERROR_WK
                    MsgString = "Error running the continuous optimization problem in WK dimension. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.CONTINUOUS_ERROR_BOUND
                    MsgString = "Error running the continuous optimization problem in upper and lower bounds. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.CONTINUOUS_ERROR_NCOLA1, SolverErrorEnum.CONTINUOUS_ERROR_NCOLA2
                    MsgString = "Error running the continuous optimization problem in constraint gradient matrix size. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR
                    MsgString = "No feasible design found for the continuous optimization problem."
                Case SolverErrorEnum.PFADATA_ERROR
                    MsgString = "PFA data is not valid."
                Case SolverErrorEnum.DISCRETE_ERROR
                    MsgString = "Error running the discrete optimization problem."
                Case SolverErrorEnum.DISCRETE_ERROR_WK
                    MsgString = "Error running the discrete optimization problem in WK dimension. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.DISCRETE_ERROR_BOUND
                    MsgString = "Error running the discrete optimization problem in upper and lower bounds. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.DISCRETE_ERROR_NCOLA1, SolverErrorEnum.DISCRETE_ERROR_NCOLA2
                    MsgString = "Error running the discrete optimization problem in constraint gradient matrix size. Contact RENVEVIA for assistance."
                Case SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                    MsgString = "No feasible design found for the discrete optimization problem."
                Case SolverErrorEnum.GENERAL_ERROR
                    MsgString = "General Error."
                Case SolverErrorEnum.IGNORE_LOCAL_ITERATION_ERROR
                    MsgString = "Local iteration problem ignored.."
                ' Any negative code without a case gets a generic message, and WriteLog is called
                ' so the occurrence is recorded.
                Case Else
                    MsgString = "Unknown error."
                    WriteLog()
            End Select
        End If

        GetErrorMessage = MsgString

    End Function

    ''' <summary>
    ''' Copies the two coefficients into the pump data of the given junction. The ByRef arguments
    ''' are only read.
    ''' </summary>
    Private Sub SetCH_CQ(ByRef jct As Integer, ByRef CH As Single, ByRef CQ As Single)

        With JctObj(jct).JPump
            .PumpCH = CH
            .PumpCQ = CQ
        End With

    End Sub

    ''' <summary>
    ''' Fills the per-pipe junction loss arrays for one junction, on the end of each pipe that
    ''' touches it. Only the listed junction types and type 27 are handled; every other type leaves
    ''' the arrays unchanged.
    ''' </summary>
    Private Sub SetPipeSpecificJctKValues(ByVal JctIndex As Integer)

        ' In EXE mode, a failing statement is skipped and the next one runs, so a pipe whose
        ' assignment fails keeps its earlier K values.
        If EXE_Mode = True Then On Error Resume Next

        Dim i, Pipeindex As Integer
        Dim K As Single

        With JctObj(JctIndex)
            Select Case .JctType
                Case 1, 2, 4, 16, 24
                    For i = 1 To .NumberOfPipes
                        Pipeindex = JctObj(JctIndex).PipeIndex(i)
                        ' A positive signed index fills the pipe's down-junction slots, with K_Out
                        ' in the positive-flow slot and K_In in the negative-flow slot. Any other
                        ' sign fills the up-junction slots the other way round.
                        If JctObj(JctIndex).PipeIndexSigned(i) > 0 Then
                            KLJ_DownJctFlowPositive(Pipeindex) = .SpecificJunctionType.K_Out(i)
                            KLJ_DownJctFlowNegative(Pipeindex) = .SpecificJunctionType.K_In(i)
                        Else
                            KLJ_UpJctFlowPositive(Pipeindex) = .SpecificJunctionType.K_In(i)
                            KLJ_UpJctFlowNegative(Pipeindex) = .SpecificJunctionType.K_Out(i)
                        End If
                    Next i
                Case 27
                    ' A three-way valve's ports, pipes 2 and 3, take the K of their Cv either way
                    ' the flow goes; the combined pipe takes none.
                    For i = 2 To 3
                        Pipeindex = JctObj(JctIndex).PipeIndex(i)
                        ' IIf picks Cv1Solver for pipe 2 and Cv2Solver for pipe 3. IIf evaluates
                        ' both of its arguments before choosing one.
                        K = Solver3.K_From_Cv_Fathom(Pipeindex, IIf(i = 2, .JThreeWayValve.Cv1Solver, .JThreeWayValve.Cv2Solver))
                        If JctObj(JctIndex).PipeIndexSigned(i) > 0 Then
                            KLJ_DownJctFlowPositive(Pipeindex) = K
                            KLJ_DownJctFlowNegative(Pipeindex) = K
                        Else
                            KLJ_UpJctFlowPositive(Pipeindex) = K
                            KLJ_UpJctFlowNegative(Pipeindex) = K
                        End If
                    Next i
            End Select
        End With


    End Sub

    ''' <summary>
    ''' Walks outward from AnchorJct through junctions that join exactly two legs, selecting each
    ''' leg it reaches. For example, from leg 4 at junction 10 with legs (4,7), it selects leg 7 and
    ''' moves to the junction returned for leg 7's other end. It stops at a junction with any other
    ''' leg count.
    ''' </summary>
    Private Sub SetFlowPathLegs(ByRef OrigLeg As Integer, ByRef AnchorJct As Integer, ByRef ObjectType As Integer)

        Dim JctCount As Integer
        Dim legcount As Integer
        Dim FoundFlag() As Integer

        ' FoundFlag is sized to the leg count and recreated on every call, so legs visited are
        ' tracked for this walk only.
        ReDim FoundFlag(NumSolverLegObjs)

        legcount = OrigLeg
        JctCount = AnchorJct
        ' An anchor index of 0 means there is no junction to start from, so nothing is selected.
        If JctCount = 0 Then Exit Sub

        Dim TestLeg As Integer
        Do While JctObj(JctCount).NumLegsAtJct = 2
            ' Of the two legs at the junction, the one that is not the leg just crossed is taken
            ' as the next leg.
            TestLeg = JctObj(JctCount).LegsAtJct(1)    'check if we have come through this path before
            If TestLeg = legcount Then
                TestLeg = JctObj(JctCount).LegsAtJct(2)
            End If
            ' A leg already visited in this walk ends it. This stops the walk from looping forever
            ' around a closed ring of two-leg junctions.
            If FoundFlag(TestLeg) = -1 Then
                Exit Do
            End If
            If TestLeg = 0 Then Exit Do
            'cannot follow a 2-way fan or compressor or control valve that uses a system curve 
            If (JctObj(JctCount).JctType = 2 Or JctObj(JctCount).JctType = 4) And _
                JctObj(JctCount).SystemCurveIsFixedFlow = False Then Exit Sub
            ' For type 1, a boundary flow that has units and is nonzero ends the walk here, before
            ' the next leg is selected.
            If JctObj(JctCount).JctType = 1 Then
                If UnitsExist(JctObj(JctCount).JBranch.BoundaryFlowUnits) And _
                        JctObj(JctCount).JBranch.BoundaryFlow <> 0 Then Exit Sub
            End If

            SetLegSelected(TestLeg, ObjectType)

            legcount = TestLeg
            ' The leg is marked visited only after it has been selected.
            FoundFlag(legcount) = -1

            ' The index returned for the other end becomes the next junction. If it is the same
            ' junction the walk stops, and if it is 0 the routine returns.
            TestLeg = SolverLegObj(legcount).GetOtherJctIndex(JctCount)
            If TestLeg = JctCount Then
                Exit Do
            End If
            JctCount = TestLeg

            If JctCount = 0 Then Exit Sub
        Loop

    End Sub
    ''' <summary>
    ''' Returns True as soon as any leg has the summed type or one of the three set types. If no leg
    ''' matches, including when there are no legs, it returns the default False.
    ''' </summary>
    Private Function SetFlowsExist() As Boolean

        Dim legcount As Integer
        For legcount = 1 To NumSolverLegObjs
            With SolverLegObj(legcount)
                If .LegType = CLegObject.legtypeEnum.legtypeSummed Or _
                    .LegType = CLegObject.legtypeEnum.legtypeSet Or _
                    .LegType = CLegObject.legtypeEnum.legtypeSetInternal Or _
                    .LegType = CLegObject.legtypeEnum.legtypeSetExternal Then
                    SetFlowsExist = True
                    Exit Function
                End If
            End With
        Next legcount
    End Function

#End Region

End Module
