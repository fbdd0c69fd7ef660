' Prepares the solver model so archived scenario output can be loaded and shown, and holds solver
' helpers that work on the shared junction, pipe and leg arrays (JctObj, PipeObj, SolverLegObj).
' SetupSolverForUnarchive runs the setup stages in order (connections, system data, initial solver
' data, model status, configuration, costs, equation numbering) and returns a text naming the
' stage reached when it stops early. DisplayArchiveData reads the archived output into the solver
' and opens the results display. SolverError is module state shared across these calls; the
' routines set it and read it to decide whether to go on.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

#Region "Global Variables"

	'This is used to determine when a pipe should be considered to be flowing

	'Counter initializations
	'Solution Parameters

#End Region

#Region "Member Functions"

	Public Sub DisplayArchiveData()

        ' Cleared first so the UNARCHIVE_ERROR test further down only sees errors raised during
        ' this call.
        SolverError = SolverErrorEnum.NO_ERRORS

        Dim LocalString As String
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "Current Scenario = " & ScenarioMgr.CurrentPathName
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "Current Scenario = " & ToSTR(ScenarioMgr.CurrentNumber)
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "Current Scenario data exists " & ToSTR(ScenarioMgr.DoesCurrentHaveDataAvailable())
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

        'Before unarchiving, check that the .OUT file is available to be read
        If ScenarioMgr.DoesCurrentHaveDataAvailable() = False Then Exit Sub

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Unarchiving Output", 0, "", 1, 0, False)
        ' When the model has special junctions, the output is read a second time after junction
        ' and leg status have been rebuilt from that first pass, this time with the second
        ' argument True.
        ScenarioMgr.UnarchiveOutput(1, False)
		If SpecialJctsInModel Then
			Call SetModelStatus(False, False, False)
			Call SetModelStatus(True, False, True)
			Call DetermineLegStatus(False)
			ScenarioMgr.UnarchiveOutput(1, True)
		End If

		If OUTPUT.IsHeatTransferModeled Then
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetJctSpecificData", 0, "", 1, 0, False)
			Call SetJctSpecificData(True, False, True)
		End If

        ' IsThereOutput uses 0 for no output and -1 (the Visual Basic value of True) for output
        ' present.
        If SolverError = SolverErrorEnum.UNARCHIVE_ERROR Then
            OutputData.IsThereOutput = 0
            Exit Sub
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling ReadArchiveDataIntoSolver", 0, "", 1, 0, False)
		Call ReadArchiveDataIntoSolver()
        OutputData.IsThereOutput = -1
        ' Any error raised while reading the archive into the solver is cleared here, so the
        ' results are shown regardless.
        SolverError = SolverErrorEnum.NO_ERRORS
        OutputDataFromArchive = True
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling ViewResults", 0, "", 1, 0, False)
        Call ViewResults(True, False, True, 0)


        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling ArrangeOutputForm", 0, "", 1, 0, False)
        Call ArrangeFormOutput()


    End Sub

	Private Function GetMSOutputRowFromObjIndex(ByRef ObjType As objtypesEnum, ByRef ObjIndex As Integer) As Integer

	End Function

#Region "Design Alert routines"
	Private Sub DispPipeDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
	End Sub

    Sub DispWHDesignAlerts()
    End Sub

	Private Sub DispJctDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

	Private Sub DispForceSetsDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

	Private Sub DispPumpDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

    Private Sub DispValveDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

	Private Sub DispTankDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub
#End Region

	Private Sub AdjHeadsEqual()

	End Sub

	''' <summary>
	''' Returns the junction's dynamic pressure, 0.5 times the mean density times the mean velocity
	''' squared, scaled by PSIperINCHH2O / gc; branch nodes return 0. Example: two pipes with rho 2
	''' each and velocities 3 and 5 give SumDen 4 and SumVel 8, so the means are 2 and 4 and the
	''' result is 0.5*2*16 = 16 times the scale factor.
	''' </summary>
	Private Function AvgJctDynPress(ByRef JctIndex As Integer) As Single
		With JctObj(JctIndex)
			If .JctType = jcttypeBRANCH_NODE Then
				AvgJctDynPress = 0.0#
				Exit Function
			End If

			Dim NumFlowing As Integer = 0
			Dim SumVel As Single = 0.0#
			Dim SumDen As Single
			Dim j As Integer
			' Velocity is |flow| / (rho * reduced area) and counts only pipes whose signed index
			' is nonzero, while density is summed for every pipe. Both sums are divided by
			' NumberOfPipes.
			For j = 1 To .NumberOfPipes
				With PipeObj(.PipeIndex(j))
					If .PipeIndexSigned(JctIndex, j) > 0 Then
						SumVel = SumVel + Abs(.OutputFlowPipe) / (.rho * .Area(diaChangeEnum.diaSolverReduced))
					ElseIf .PipeIndexSigned(JctIndex, j) < 0 Then
						SumVel = SumVel + Abs(.OutputFlowPipe) / (.rho * .Area(diaChangeEnum.diaSolverReduced))
					End If
					SumDen = SumDen + .rho
				End With
			Next

			AvgJctDynPress = 0.5 * (SumDen / .NumberOfPipes) * (SumVel / .NumberOfPipes) ^ 2 * PSIperINCHH2O / gc
		End With
	End Function

	Private Sub CalcFinalDT()
	End Sub


    ''' <summary>
    ''' Returns in NewFlow the next flow estimate for one leg. Closed and topping legs give 0. Set,
    ''' summed and dependent legs, and any other type, keep their current FlowLeg. Only variable
    ''' legs are recomputed from the pressure drop.
    ''' </summary>
    Private Sub CalcFlow_Fathom(ByRef Leg As Integer, ByRef NewFlow As Double)
		Dim UpStreamJct As Integer
		Dim DnStreamJct As Integer
		Dim LegDeltaP As Double

		With SolverLegObj(Leg)
            Select Case .LegType

                Case CLegObject.legtypeEnum.legtypeClosed, CLegObject.legtypeEnum.legtypeTopping
                    'Closed or Opposed pipe: Flow = 0
                    NewFlow = 0.0#
                    Exit Sub
                Case CLegObject.legtypeEnum.legtypeVariable
				UpStreamJct = .FirstJctIndex
				DnStreamJct = .LastJctIndex

                    ' Driving pressure is upstream stagnation pressure minus downstream stagnation
                    ' pressure, plus the leg's pump, jet-pump, added and hydrostatic terms.
                    LegDeltaP = JctObj(UpStreamJct).OutputPressureStag - JctObj(DnStreamJct).OutputPressureStag + .PumpDPArray + .JetPumpDPArray + .AddedTYPressureInLeg + .LegDP_Hydro
				If .FlowLeg < 0.0# Then LegDeltaP = -LegDeltaP

                'Calculates new absolute value of flow in leg
                If .FlowLeg <> 0.0# Then
                    ' Flushing the sign of LegDeltaP for negative flow and then multiplying by
                    ' FlowLeg cancel, so the result carries the sign of the raw driving pressure.
                    ' Example: raw dP 40, RLeg 10, FlowLeg -3 gives LegDeltaP -40,
                    ' Sign((-40)*(-3)) = +1 and Sqrt(4) = 2, so NewFlow = +2.
                    NewFlow = Math.Sign(LegDeltaP * .FlowLeg) * System.Math.Sqrt(Abs(LegDeltaP / .RLeg))
                Else
                    ' With no current flow, an RLeg of 0 gives zero flow rather than a division by
                    ' zero.
                    If .RLeg = 0.0# Then
					NewFlow = 0.0#
				Else
                        NewFlow = Math.Sign(LegDeltaP) * Math.Sqrt(Math.Abs(LegDeltaP / .RLeg))
				End If
				End If

                Case CLegObject.legtypeEnum.legtypeDependent, CLegObject.legtypeEnum.legtypeDependentDirect, CLegObject.legtypeEnum.legtypeSummed, CLegObject.legtypeEnum.legtypeSet, CLegObject.legtypeEnum.legtypeSetExternal, CLegObject.legtypeEnum.legtypeSetInternal
                    NewFlow = .FlowLeg

                Case Else
				NewFlow = .FlowLeg

            End Select
        End With
    End Sub

	Private Sub CalcJctTemp()
    End Sub

	Public Sub DbgPrintLegConnections()
        Dim JctNum As Integer
        Dim LegNum As Integer
        Dim PipeIndex As Integer

        For JctNum = 1 To MaxJctIndex
            With JctObj(JctNum)
                For LegNum = 1 To .NumberOfPipes

                Next
                For LegNum = 1 To .NumLegsAtJct

                Next
            End With
        Next

        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                If PipeObj(PipeIndex).PipeInWhichLeg <= 0 Then
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Numbers the junctions that need a pressure equation and sets NEQNS to their count.
    ''' JctNumOfEqn maps an equation number to a junction index, and JctEqnNumber maps back, with 0
    ''' meaning no equation. Example: if only junctions 2 and 5 qualify, JctNumOfEqn(1)=2,
    ''' JctNumOfEqn(2)=5 and NEQNS=2.
    ''' </summary>
    Private Sub SetNEQNS()
        'To set the number of equations equal to the number of unknown junction pressures.

		Dim JctIndex As Integer
		Dim LegNum As Integer
        Dim TheCount As Integer


		Dim VariableLegFound As Boolean

		TheCount = 0

        ' Then set the array of junctions that have one or more variable flow legs at that junction.
        For JctIndex = 1 To MaxJctIndex
            With JctObj(JctIndex)
                ' Reset for every junction so a junction that no longer qualifies keeps no stale
                ' equation number.
                .JctEqnNumber = 0

                'If there is at most one unclosed leg then there can't be a junction eqn there.
                If .NumLegsAtJct - .NumClosedLegsAtJct <= 1 Then GoTo EqnNumSet

                'If Junction Pressure is Known then there won't be an equation needed
				If IsKnownPressure(JctIndex) = False And IsKnownFlow(JctIndex) = False Then

					' A junction with a nonzero topping entry, or with ModelStatus 1, 3, 4 or 5,
					' or of type 9 with a nonzero state, is skipped even when its pressure and
					' flow are both unknown.
					If GetToppingArrIndex(JctIndex, 2) <> 0 Then
						GoTo EqnNumSet
					End If

					If .ModelStatus = 1 Then
						GoTo EqnNumSet
					End If

					If .ModelStatus = 3 Or .ModelStatus = 4 Then
						GoTo EqnNumSet
					End If

                    'The junction doesn't have a variable flow leg if all legs are set flow.
                    ' only if the flows can be supplied by Tank
                    If .ModelStatus = 5 Then GoTo EqnNumSet

					With JctObj(JctIndex)
						If .JctType = 9 And .GetJctState <> 0 Then
							GoTo EqnNumSet
						End If
					End With

					VariableLegFound = False
					' The junction qualifies only if at least one of its legs has LegType 1.
					For LegNum = 1 To .NumLegsAtJct
						If SolverLegObj(.LegsAtJct(LegNum)).LegType = 1 Then
							VariableLegFound = True
							Exit For
						End If
					Next

					If VariableLegFound Then
						TheCount = TheCount + 1
						' The array grows by one per equation and index 0 stays unused. When no
						' junction qualifies, the array is not resized here and NEQNS becomes 0.
						ReDim Preserve JctNumOfEqn(TheCount)
						JctNumOfEqn(TheCount) = JctIndex
						.JctEqnNumber = TheCount
					End If
				End If
EqnNumSet:
            End With
        Next

        NEQNS = TheCount
    End Sub

    ''' <summary>
    ''' Picks the flow and pressure relaxation factors and resets the convergence trackers, then, if
    ''' asked, updates the iteration form label.
    ''' </summary>
    Private Sub SetRelaxationParams(Optional ByRef UpdateFormIterateLocal As Boolean = True)

        Dim LegNum As Integer
        Dim JctIndex As Integer

        Const BIG_VALUE As Single = 1.0E+30

        ' Starting at 1E+30 means the first measured flow change is always recorded as the lowest.
        LowestAbsFlowChange = BIG_VALUE
        LowestRelFlowChange = BIG_VALUE

        Dim LocalString As String, TempString As String
		If SolutionData.RelaxationType = 0 Then
            UserRelax = 0
            PressureRelax = 0.5
            FlowRelax = 1.0#
			' In automatic mode flow relaxation starts at 1.0. It drops to 0.02 when any type-18
			' component exists, which takes priority over the type-17 pump check. Otherwise it
			' drops to 0.2 as soon as one type-17 pump has control state 3 or less, is not a flow
			' pump and has SpecialConditionSolver 0.
			If NumberOfComponentTypes(18) > 0 Then
                FlowRelax = 0.02
            Else
                If NumberOfComponentTypes(17) > 0 Then
                    For LegNum = 1 To NumberOfComponentTypes(17)
                        With JctPump(LegNum)
                            JctIndex = JctIndexFromTag(.Number)
                            If PumpCtrlState(JctIndex) <= 3 And JctIsFlowPump(JctIndex) = False And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                                FlowRelax = 0.2
                                Exit For
                            End If
                        End With
                    Next
                End If
            End If

        Else
            UserRelax = -1
            FlowRelax = SolutionData.FlowRelaxation
            PressureRelax = SolutionData.PressureRelaxation
        End If


		' When FlowType is 0, RelFlowTolerance keeps whatever value it already had.
		If SolutionData.FlowType <> 0 Then
			RelFlowTolerance = SolutionData.RelFlow
		End If

        NumIterationsSinceFlowChangeLowered = 0

        If UpdateFormIterateLocal = False Then Exit Sub

        TempString = FORMIterate.LBL_Relaxation.Text
		If SolutionData.RelaxationType = 0 Then
			LocalString = "Automatic"
		Else
			LocalString = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
		End If
		' The label is written only when its text differs. Under Option Compare Text this
		' comparison ignores case, so a change in case alone does not update it.
		If TempString <> LocalString Then FORMIterate.LBL_Relaxation.Text = LocalString


    End Sub


    ''' <summary>
    ''' Turns stored junction labels into array indexes. An ObjIndex of 0 processes every pipe
    ''' and/or junction; any other value processes only that index. With objtypeBoth, the same
    ''' ObjIndex is used for both a pipe and a junction.
    ''' </summary>
    Sub SetSolverObjConnectionIndexes(Optional ByRef LocalObjType As COMPDATA.objtypesEnum = objtypesEnum.objtypeBoth, Optional ByRef ObjIndex As Integer = 0)

		Dim StartObjIndex As Integer
		Dim EndObjIndex As Integer
		Dim PipeIndex As Integer
		Dim LegNum As Integer
		Dim JctIndex As Integer
        Dim JctNum As Integer
		Dim TempLabel As Integer

		If LocalObjType = objtypesEnum.objtypeBoth Or LocalObjType = objtypesEnum.objtypePipe Then
			If ObjIndex = 0 Then
				StartObjIndex = 1
				EndObjIndex = MaxPipeIndex
			Else
				StartObjIndex = ObjIndex
				EndObjIndex = ObjIndex
			End If
			For PipeIndex = StartObjIndex To EndObjIndex
				With PipeObj(PipeIndex)
					TempLabel = .UpstreamJctLabel
					.UpstreamJctIndex = JctIndexFromTag(TempLabel)
					TempLabel = .DownstreamJctLabel
					.DownstreamJctIndex = JctIndexFromTag(TempLabel)
				End With
			Next PipeIndex
		End If


		If LocalObjType = objtypesEnum.objtypeBoth Or LocalObjType = objtypesEnum.objtypeJct Then
			If ObjIndex = 0 Then
				StartObjIndex = 1
				EndObjIndex = MaxJctIndex
			Else
				StartObjIndex = ObjIndex
				EndObjIndex = ObjIndex
			End If

			For JctIndex = StartObjIndex To EndObjIndex
				With JctObj(JctIndex)
					' Slot 0 is cleared and slots 1 to NumberOfPipes are filled; later loops such
					' as AvgJctDynPress read PipeIndex(1..NumberOfPipes).
					.PipeIndex(0) = Nothing
					For LegNum = 1 To .NumberOfPipes
						.PipeIndex(LegNum) = GetNthPipeIndex(JctIndex, LegNum, False)
					Next LegNum
				End With
			Next JctIndex
		End If

    End Sub


    ''' <summary>
    ''' Returns "" on success and also when the current scenario has no data. Otherwise it returns
    ''' the message for the step where it stopped: either the undefined-model text, or the stage
    ''' label that was current when SetupModelToRun left SolverError set.
    ''' </summary>
    Function SetupSolverForUnarchive() As String

        SolverError = SolverErrorEnum.NO_ERRORS

		Dim LocalString As String, ErrMessageIfAny As String
		Dim JctNum As Integer
		Dim AllDefined As Boolean
        Dim ArrayOfJctNumbers() As Integer

		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "In SetupSolverForUnarchive, data available = " & ToSTR(ScenarioMgr.DoesCurrentHaveDataAvailable())
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

        If ScenarioMgr.DoesCurrentHaveDataAvailable() = False Then
			ErrMessageIfAny = ""
			GoTo LeaveErrMessageAlone
		End If

		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "In SetupSolverForUnarchive, model defined = " & ToSTR(AreAllObjDefined())
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

		If AreAllObjDefined() = False Then
			ErrMessageIfAny = "- Model Is Not all defined"
			GoTo LeaveErrMessageAlone
		End If

		' ErrMessageIfAny is updated before each stage, so the returned text names the stage in
		' progress when setup exits.
		ErrMessageIfAny = "Setting connection data"
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "SetupSolverForUnarchive: " & ErrMessageIfAny
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If
		AutoConnectAll(True)

		ErrMessageIfAny = "Setting up arrays And status"
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "SetupSolverForUnarchive: " & ErrMessageIfAny
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If

        Call SetupSystemData()


		' The initial solver data is built for a steady analysis or, for any other analysis type,
		' as transient.
		If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
			If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupInitialSolverData steady", 0, "", 1, 0, False)
			Call SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady, True)
		Else
			If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupInitialSolverData transient", 0, "", 1, 0, False)
            Call SetupInitialSolverData(analysisTypeEnum.analysisTypeTransientXTS, True)
        End If


		ErrMessageIfAny = "Setting up model to run"
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "SetupSolverForUnarchive: " & ErrMessageIfAny
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If
		Call SetupModelToRun(True, False, True)

		' Once SetupModelToRun reports an error, configuration checks, costs and equation
		' numbering are all skipped.
		If SolverError <> SolverErrorEnum.NO_ERRORS Then GoTo LeaveErrMessageAlone

		ErrMessageIfAny = "Checking configuration"
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "SetupSolverForUnarchive: " & ErrMessageIfAny
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If
		ChkConfig(False)


		' Junction costs are set up only at cost level 2 or higher, using an index array
		' 1..MaxJctIndex that lists every junction.
		If CostSettings.CostLevel >= 2 Then
            ReDim ArrayOfJctNumbers(MaxJctIndex)
			For JctNum = 1 To MaxJctIndex
				ArrayOfJctNumbers(JctNum) = JctNum
			Next JctNum
			ErrMessageIfAny = "Setting the junction costs"
			'Is the user trying to specify costs...

			AllDefined = SetAndCheckJctCosts(ArrayOfJctNumbers, False) <> 0
		End If

		ErrMessageIfAny = "Setting the equations"
		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            LocalString = "SetupSolverForUnarchive: " & ErrMessageIfAny
            WriteDebugLineToFile(LocalString, 0, "", 1, 0, False)
        End If
		' SetNEQNS runs last because it reads junction ModelStatus, known-pressure/flow state and
		' leg types, all of which are set by the earlier stages.
		Call SetNEQNS()

		ErrMessageIfAny = ""

		If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Leaving SetupSolverForUnarchive", 0, "", 1, 0, False)

LeaveErrMessageAlone:
        SetupSolverForUnarchive = ErrMessageIfAny
    End Function

#End Region

End Module
