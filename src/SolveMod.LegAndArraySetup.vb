Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module SolveMod
	''' <summary>
	''' Sized per junction by the solver setup; element 0 is unused.
	''' </summary>
	Public P_Exit() As Single
	'-------used in SolveLegNew3 and PSIMsubs.dll --------
	Public Temperature_InFlowPipe() As Double
	Private MaxTemperatureLimit As Double
	Private MinTemperatureLimit As Double
	''' <summary>
	''' When set, TemperatureLimit returns its input unchanged.
	''' </summary>
	Public IgnoreTPLimits As Boolean
	Public JctFluidSource() As Boolean
	'SolverError is the equivalent of the ANSI SolverError return (0 = GOOD SOLVE, 1=BAD SOLVE)
	Public SolverError As SolverErrorEnum
	Public DT_In() As Single
	Public DT_Out() As Single
	Public JctConstant(,) As Single
	Public KLJ_UpJctFlowPositive() As Single
	Public KLJ_UpJctFlowNegative() As Single
	Public KLJ_DownJctFlowPositive() As Single
	Public KLJ_DownJctFlowNegative() As Single
	Public ErrorTrap As Boolean
	Public numErrorTraps As Integer
	Public NumSolverLegObjs As Integer
	' THIS IS THE PERMANENT CLASS ARRAY OF CLEEGOBJECTS
	Public SolverLegObj() As CLegObject


	Private Sub SetupSolverLegObjects(ByRef IncludeClosed As Boolean)

		'************************************************************
		' Procedure	:	SetupSolverLegObjects
		'
		' Description:	Builds an array of Legs (Strings)
		'************************************************************

		Dim JctBoolean As Boolean
		Dim i, k, nJct, pi, j, p As Integer
		Dim PipeDone() As Boolean
		Dim JctDone() As Boolean
		Dim DoneAll, SomeNotDone, IsOKLeg As Boolean

		' Exit if no objects
		If MaxPipeIndex + MaxJctIndex = 0 Then Exit Sub

		' Set flow information arrays for use during model solve
		SetupBasicInternalJctArrays()

		Call ClearSolverLegObjs()
		' Later steps loop from 1 to NumSolverLegObjs, so the count must start at zero on every
		' rebuild.
		NumSolverLegObjs = 0

		If MaxPipeIndex > 0 Then
			ReDim PipeDone(MaxPipeIndex)
			For pi = 1 To MaxPipeIndex
				PipeDone(pi) = False
			Next pi
		Else
			ReDim PipeDone(1)
		End If

		If MaxJctIndex > 0 Then
			ReDim JctDone(MaxJctIndex)
			For nJct = 1 To MaxJctIndex
				JctDone(nJct) = False
			Next nJct
		Else
			ReDim JctDone(1)
		End If

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Starting to setup legs:" & ToSTR(MaxJctIndex))

		' Begin by building legs out of all terminating junctions with flowrates.
		' These legs represent constant flow legs and start at the terminating junction.
		' Create other legs from junctions w/ external pres, to fix their hggl

		' Build a leg from each external flow or pressure junction
		For nJct = 1 To MaxJctIndex
			' A compressor junction with one pipe starts a leg at that pipe. It is skipped when it
			' is closed and closed items are excluded, or when it uses a reference pressure.
			If JctObj(nJct).JctType = JCT_COMPRESSOR Then
				If JctObj(nJct).JFlowKnown.Position = False And JctObj(nJct).NumberOfPipes() = 1 Then
					If (Len(JctObj(nJct).JctClosedBy) = 0 Or IncludeClosed) And Not JctObj(nJct).JFlowKnown.UseReferencePressure Then
						pi = JctObj(nJct).PipeIndex(1)
						If PipeDone(pi) = False Then Call CreateLegsRecursive(nJct, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
					End If
				End If
			ElseIf JctObj(nJct).SystemCurveIsFixedFlow Then
				pi = JctObj(nJct).SystemCurvePipeIndexWithFlow
				Call CreateLegsRecursive(nJct, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
			End If
		Next nJct

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with flows:" & ToSTR(NumSolverLegObjs))

		For nJct = 1 To MaxJctIndex

			IsOKLeg = False
			Select Case JctObj(nJct).JctType
				Case JCT_SOURCE, JCT_BOUNDARY
					IsOKLeg = True
				Case JCT_TANK
					If JctObj(nJct).JTank.IsReferencePressure Then IsOKLeg = True
				Case JCT_VALVE
					If JctObj(nJct).JValve.ExitType() Then IsOKLeg = True
				Case JCT_ORIFICEMETER
					If JctObj(nJct).JOrifice.ExitType Then IsOKLeg = True
				Case Else
					IsOKLeg = False
			End Select

			' Fixed-flow system-curve junctions were already used to start legs in the first pass,
			' so they never start pressure legs.
			If JctObj(nJct).SystemCurveIsFixedFlow Then IsOKLeg = False

			If IsOKLeg Then

				With JctObj(nJct)
					For pi = 1 To .NumberOfPipes()		' Loop on number of Pipes at the junction
						' Only pipes listed at this junction with a negative signed index are
						' walked from here.
						If .PipeIndexSigned(pi) < 0 Then
							If PipeDone(.PipeIndex(pi)) = False Then
								If (Len(PipeObj(.PipeIndex(pi)).PipeClosedBy) = 0) Or IncludeClosed Then
									Call CreateLegsRecursive(nJct, .PipeIndex(pi), PipeDone, JctDone, IncludeClosed, JctBoolean)
								End If
							End If
						End If
					Next pi
				End With

			End If

		Next nJct

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with pressures:" & ToSTR(NumSolverLegObjs))

		' still need to build any legs that dead end ???
		DoneAll = IsBoolArrayAll(True, PipeDone, MaxPipeIndex)
		' True when any pipe or any junction is still not assigned to a leg.
		SomeNotDone = Not (DoneAll And IsBoolArrayAll(True, JctDone, MaxJctIndex))
		If SomeNotDone Then
			' terminate with all junctions with one attached item
			' (niether source, terminating pressure, nor flow)
			For nJct = 1 To MaxJctIndex
				If JctAtLegEndPoint(nJct, IncludeClosed) Then
					With JctObj(nJct)
						For pi = 1 To .NumberOfPipes()		' Loop on number of Pipes at the junction
							IsOKLeg = False
							' IsOKLeg is reset before each call. Results of 0 or less are skipped.
							p = GetNthPipeIndex(nJct, pi, IsOKLeg)
							If p > 0 Then
								If Not PipeDone(p) And (Len(PipeObj(p).PipeClosedBy) = 0 Or IncludeClosed) Then
									Call CreateLegsRecursive(nJct, p, PipeDone, JctDone, IncludeClosed, JctBoolean)
								End If
							End If
						Next pi
					End With
				End If
			Next nJct

			' We've included as many junctions as possible
			DoneAll = IsBoolArrayAll(True, PipeDone, MaxPipeIndex)
			SomeNotDone = Not (DoneAll And IsBoolArrayAll(True, JctDone, MaxJctIndex))
		End If

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with terminating junctions:" & ToSTR(NumSolverLegObjs))

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone))

		' now step by step
		' next finish all the pipes
		If SomeNotDone Then

			' Loop on all the pipes creating legs resurviely
			For pi = 1 To MaxPipeIndex
				If PipeDone(pi) = False Then
					With PipeObj(pi)
						If Len(.PipeClosedBy) = 0 Or IncludeClosed Then
							If .UpstreamJctIndex > 0 Then
								Call CreateLegsRecursive(.UpstreamJctIndex, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
							Else
								' A pipe without an upstream junction starts its leg with junction
								' index 0.
								Call CreateLegsRecursive(0, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
							End If
						End If
					End With
				End If
			Next pi

			If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with pipes:" & ToSTR(NumSolverLegObjs))

			' Loop on all the junctions
			For nJct = 1 To MaxJctIndex
				If JctDone(nJct) = False Then
					With JctObj(nJct)
						If Len(.JctClosedBy) = 0 Or IncludeClosed Then
							If .NumberOfPipes() > 0 Then
								For k = 1 To .NumberOfPipes()	' Loop on number of Pipes at the junction
									IsOKLeg = False
									pi = GetNthPipeIndex(nJct, k, IsOKLeg)
									If pi > 0 Then
										If PipeDone(pi) = False Then
											Call CreateLegsRecursive(nJct, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
										End If
									End If
								Next k
							Else
								' A junction with no pipes still gets a leg of its own, built with
								' pipe index 0.
								Call CreateLegsRecursive(nJct, 0, PipeDone, JctDone, IncludeClosed, JctBoolean)
							End If
						End If
					End With
				End If
			Next nJct

			DoneAll = IsBoolArrayAll(True, PipeDone, MaxPipeIndex)
			SomeNotDone = Not (DoneAll And IsBoolArrayAll(True, JctDone, MaxJctIndex))

			If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with junctions:" & ToSTR(NumSolverLegObjs))
			If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone))

		End If

		' Only runs when closed items were left out and something is still unassigned. Endpoint
		' legs here are built with closed pipes included.
		If IncludeClosed = False And SomeNotDone Then
			' Done with open, start with those closed and ending in junctions
			' terminate with all junctions with one attached item
			' (niether source, terminating pressure, nor flow)
			For nJct = 1 To MaxJctIndex
				If JctAtLegEndPoint(nJct, True) Then
					With JctObj(nJct)
						For pi = 1 To .NumberOfPipes()		' Loop on number of Pipes at the junction
							IsOKLeg = False
							p = GetNthPipeIndex(nJct, pi, IsOKLeg)
							If p > 0 Then
								If PipeDone(p) = False Then
									Call CreateLegsRecursive(nJct, p, PipeDone, JctDone, True, JctBoolean)
								End If
							End If
						Next pi
					End With
				End If
			Next nJct

			DoneAll = IsBoolArrayAll(True, PipeDone, MaxPipeIndex)
			SomeNotDone = Not (DoneAll And IsBoolArrayAll(True, JctDone, MaxJctIndex))
			If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed terminating junctions:" & ToSTR(NumSolverLegObjs))
			If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone))

			' now step by step
			' next finish all the pipes
			If SomeNotDone Then

				' Loop on all the pipes creating legs resurviely
				For pi = 1 To MaxPipeIndex
					If PipeDone(pi) = False Then
						With PipeObj(pi)
							If .UpstreamJctIndex > 0 Then
								Call CreateLegsRecursive(.UpstreamJctIndex, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
							Else
								Call CreateLegsRecursive(0, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
							End If
						End With
					End If
				Next pi

				If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed pipes:" & ToSTR(NumSolverLegObjs))
				If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone))

				' Loop on all the junctions
				For nJct = 1 To MaxJctIndex
					If JctDone(nJct) = False Then
						With JctObj(nJct)
							If .NumberOfPipes() > 0 Then
								For k = 1 To .NumberOfPipes()	' Loop on number of Pipes at the junction
									IsOKLeg = False
									pi = GetNthPipeIndex(nJct, k, IsOKLeg)
									If pi > 0 Then
										If PipeDone(pi) = False Then
											Call CreateLegsRecursive(nJct, pi, PipeDone, JctDone, IncludeClosed, JctBoolean)
										End If
									End If
								Next k
							Else
								Call CreateLegsRecursive(nJct, 0, PipeDone, JctDone, IncludeClosed, JctBoolean)
							End If
						End With
					End If
				Next nJct

				If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed junctions:" & ToSTR(NumSolverLegObjs))
				If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone))

			End If
		End If

		For nJct = 1 To MaxJctIndex
			' Called on every junction before any leg is attached in the loop below.
			Call JctObj(nJct).AddLegToJct(0, True)
		Next nJct

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Setting leg info:" & ToSTR(NumSolverLegObjs))

		'Loop on all Legs and Set all the other Leg information
		For i = 1 To NumSolverLegObjs
			With SolverLegObj(i)
				If .FirstJctIndex > 0 Then
					JctObj(.FirstJctIndex).AddLegToJct(-i, False)
					' A closed leg never takes over a junction that is already assigned to another
					' leg, so this branch is left empty.
					If .LegType = CLegObject.legtypeEnum.legtypeClosed And JctObj(.FirstJctIndex).JctInWhichLeg > 0 Then
					ElseIf JctObj(.FirstJctIndex).NumLegsAtJct = 1 Then
						' A junction is owned by a leg and given a position only when exactly one
						' leg touches it. Where several legs meet, it gets leg 0 and position -1.
						JctObj(.FirstJctIndex).JctInWhichLeg = i
						If .StartingJctMissing = False Then
							JctObj(.FirstJctIndex).LegPositionIndex = 0
						Else
							JctObj(.FirstJctIndex).LegPositionIndex = 1
						End If
					Else
						JctObj(.FirstJctIndex).JctInWhichLeg = 0
						JctObj(.FirstJctIndex).LegPositionIndex = -1
					End If
					If .LegType = CLegObject.legtypeEnum.legtypeClosed Then JctObj(.FirstJctIndex).NumClosedLegsAtJct = JctObj(.FirstJctIndex).NumClosedLegsAtJct + 1
				End If
				' The NumJcts > 1 test keeps a one-junction leg from being added to its junction a
				' second time.
				If .LastJctIndex > 0 And .NumJcts > 1 Then
					JctObj(.LastJctIndex).AddLegToJct(i, False)
					If .LegType = CLegObject.legtypeEnum.legtypeClosed And JctObj(.LastJctIndex).JctInWhichLeg > 0 Then
					ElseIf JctObj(.LastJctIndex).NumLegsAtJct = 1 Then
						JctObj(.LastJctIndex).JctInWhichLeg = i
						If .StartingJctMissing = False Then
							JctObj(.LastJctIndex).LegPositionIndex = .NumJcts - 1
						Else
							JctObj(.LastJctIndex).LegPositionIndex = .NumJcts
						End If
					' When a leg starts and ends at the same junction, this keeps the reset from
					' wiping the assignment made for its first junction.
					ElseIf .LastJctIndex <> .FirstJctIndex Then
						JctObj(.LastJctIndex).JctInWhichLeg = 0
						JctObj(.LastJctIndex).LegPositionIndex = -1
					End If
					If .LegType = CLegObject.legtypeEnum.legtypeClosed Then JctObj(.LastJctIndex).NumClosedLegsAtJct = JctObj(.LastJctIndex).NumClosedLegsAtJct + 1
				End If

				For k = 1 To .NumPipes
					If .PipeIndex(k) > 0 Then
						PipeObj(.PipeIndex(k)).PipeInWhichLeg = i
						PipeObj(.PipeIndex(k)).LegPositionIndex = k
					End If
				Next k
				For k = 1 To .NumJcts
					' With the starting junction present, JctIndex runs from 0 and positions match
					' it. For example, with NumJcts = 3, first is 0, middle JctIndex(1) is 1 and
					' last is 2. Without it, positions run 1..NumJcts.
					If .StartingJctMissing = False Then

						If k > 1 And .JctIndex(k - 1) <> .LastJctIndex Then
							If .JctIndex(k - 1) > 0 Then
								JctObj(.JctIndex(k - 1)).JctInWhichLeg = i
								JctObj(.JctIndex(k - 1)).LegPositionIndex = k - 1
							End If
						End If

					Else
						If .JctIndex(k) > 0 And .JctIndex(k) <> .FirstJctIndex And .JctIndex(k) <> .LastJctIndex Then
							JctObj(.JctIndex(k)).JctInWhichLeg = i
							JctObj(.JctIndex(k)).LegPositionIndex = k
						End If
					End If
				Next
			End With
		Next i

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Pipes =" & ToSTR(MaxPipeIndex))

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Junctions =" & ToSTR(MaxJctIndex))

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Legs =" & ToSTR(NumSolverLegObjs))

		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then Call WriteDebugLineToFile("SetupSolverLegObjects: Error =" & ToSTR(Err.Number))

	End Sub
	Public Sub ShowOptimizationAssistant()

	End Sub
	Public Sub SetupBasicInternalJctArrays()
		' This sub is called every simulation run
		' its purpose is to set certain flow arrays for use during the simulation
		' the assumption behind this routine is that the default state of junctions
		' is used here to set the default status of the junctions

		Dim n As Integer
		For n = 1 To MaxJctIndex
			With JctObj(n)
				Select Case .JctType
					Case 9

						' An inadequate junction keeps its previous valve state. If that state is
						' 1, the ElseIf chain below then forces ModelStatus to 5, so the order of
						' the tests matters.
						If .GetJctState() <> jctstatusEnum.jctstatusInadequate Then .JControlValve.ValveState = 0 'This controls the default state
						' SpecialConditionSolver 1 takes priority: it forces valve state 1 and
						' sets ModelStatus to 1 unless it is already 5.
						If .SpecialConditionSolver = 1 Then
							If .ModelStatus <> 5 Then .ModelStatus = 1
							.JControlValve.ValveState = 1
						ElseIf .ModelStatus = 5 Then
							.JControlValve.ValveState = 1
						ElseIf .JControlValve.ValveState = 1 Then
							.ModelStatus = 5
							.JControlValve.ValveState = 1
						ElseIf .SpecialConditionSolver = 2 Then
							.JControlValve.ValveState = 2
						End If

					Case 17
						If .SpecialConditionSolver = 1 Then
							.ModelStatus = 1
							.JPump.PumpState = 1
						Else

							' note that we have to check for the runtime status of
							' the pump before we operate it
							If .ModelStatus = 5 Then
								' The pump runs only when the junction's ModelStatus is 5.
								.JPump.PumpState = 1
							Else
								.JPump.PumpState = 0
							End If
						End If
					Case 8
						If .SpecialConditionSolver = 1 Then
							.ModelStatus = 1
							.JValve.ValveState = 1
						Else
							' Without special condition 1, the valve always starts in state 0.
							.JValve.ValveState = 0
						End If
				End Select
			End With
		Next n

	End Sub
	Private Sub SetupSolverOnlyArrays_Fathom(Optional ByRef ShowFormIterateMessages As Boolean = False)


		' This is a combination of the orginal SetupInternalCASArrays and SetupSolverOnlyArrays_Fathom
		'  The idea is to pass through each pipes first so as to avoid retrieving many of the objects twice
		'  (e.g. retrieving CPipeObjs)
		' - Avoiding to retrieve the same object several times translates in a significant performance gain

		Dim i As Integer
		Dim ErrorString As String
		Dim k As Integer
		Dim Head As Single
		Dim tp As Integer
		Dim PipeTemperature As Double
		Dim UpTemp As Double
		Dim DownTemp As Double
		Dim TStag As Double
		Dim Temper As Double
		Dim str As String

		' When ErrorTrap is off, errors are not handled here and go to the caller.
		If ErrorTrap Then
			On Error GoTo SetupSolverOnlyArraysError_Fathom
		End If

		' routine to what seems to be like a Summary Report for the iterate data form
		If ShowFormIterateMessages Then
			str = "Setting up input..."
			Call AddMessageToIterateForm(str)
		End If


		' ReDim without Preserve clears these on every setup, so no values carry over from a
		' previous run. Element 0 is unused because indexes are 1-based.
		ReDim KLJ_UpJctFlowPositive(MaxPipeIndex)
		ReDim KLJ_UpJctFlowNegative(MaxPipeIndex)
		ReDim KLJ_DownJctFlowPositive(MaxPipeIndex)
		ReDim KLJ_DownJctFlowNegative(MaxPipeIndex)

		' JctConstant - ' Format: JctConstant(k, i)
		'********* *************************************   i is the constant set:
		'*    k is the       *   0) Bernoulli Constant      *   1) Default Const and Variable
		'*  junction index   *   2) Flow Constant   Up     *   3) Flow Constant   Down
		'*                   *   4) Equalized Temperature *
		'*******************************************************************
		ReDim JctConstant(MaxJctIndex, 4)

		ReDim P_Exit(MaxJctIndex)
		ReDim JctFluidSource(MaxJctIndex)
		ReDim Temperature_InFlowPipe(MaxJctIndex)	 ' this one is also used in  SolveLegTemperature (almost the same sub)
		ReDim DT_In(MaxPipeIndex)
		ReDim DT_Out(MaxPipeIndex)

		' pipe loops
		For i = 1 To MaxPipeIndex

			' a few SetPipeVars
			With PipeObj(i)

				.SetEndElevationsToJcts()
				' a few Computes
				' use default ID and fitting KL for modKL
				Dim VelHead As Single = .AddLossK(False)

				' a few LegTemp information
				' SetupInternalCASArray
				' 	         - A few SetCurrentFluid (including useless GetCurrentFluid)
				Select Case SystemData.VariableProperties
					Case VariablePropertyState.ProjectDefaultAlways
						tp = 1 ' this replaces SetCurrentProjectFluid
						' a few units conversions and  " " stuff

						If UnitsExist(SystemData.TemperatureUnits) And SystemData.ProjectFluid(tp).IndependentVariableType = 0 Then
							.OutputTemperatureStag(1) = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "")
						Else
							' A fixed fallback of 530 is used when the units are missing or the
							' fluid's independent variable type is not 0.
							.OutputTemperatureStag(1) = 530
						End If

					Case VariablePropertyState.ProjectDefaultOnly
						tp = FindProjectFluidIndex(SystemData, .FluidName, .FluidType, i)
						' When no matching project fluid is found, the first project fluid is
						' used.
						If tp = 0 Then tp = 1
						If UnitsExist(.FluidTemperatureUnits) And SystemData.ProjectFluid(tp).IndependentVariableType = 0 Then
							.OutputTemperatureStag(1) = ConvertTemperature(.FluidTemperature, .FluidTemperatureUnits)
						Else
							.OutputTemperatureStag(1) = 530
						End If
					Case VariablePropertyState.AmbientThenDefault, VariablePropertyState.AmbientThenProject
						' The ambient temperature is used only for heat transfer model 1.
						If Not .HeatTransferModel = 1 Then
							.OutputTemperatureStag(1) = 530
						Else
							.OutputTemperatureStag(1) = PipeObj(i).AmbientTemperatureDegR
						End If
				End Select

				' a few Computes
				.OutputTemperatureStag(2) = .OutputTemperatureStag(1)
				If .UpstreamJctLabel > 0 Then
					With JctObj(JctIndexFromTag(.UpstreamJctLabel))
						TStag = PipeObj(i).OutputTemperatureStag(1)
						' The pipe keeps the unclamped temperature; only the junction receives the
						' value passed through TemperatureLimit. A junction shared by several
						' pipes ends up with the value from the last pipe processed.
						Temper = TemperatureLimit(TStag)
						PipeObj(i).OutputTemperatureStag(1) = TStag
						.OutputTemperatureStag = Temper
					End With
				End If
				If .DownstreamJctLabel > 0 Then
					With JctObj(JctIndexFromTag(.DownstreamJctLabel))
						TStag = PipeObj(i).OutputTemperatureStag(1)
						Temper = TemperatureLimit(TStag)
						PipeObj(i).OutputTemperatureStag(1) = TStag
						.OutputTemperatureStag = Temper
					End With
				End If

			End With
		Next i

		' Only one set of JctSource's for the whole process
		' 	  "internal" is implicit in its call name
		SetUpFluidSource()

		' Keeps the normal path from falling into the error handler.
		Exit Sub
SetupSolverOnlyArraysError_Fathom:
		SolverError = SolverErrorEnum.GENERAL_ERROR
		' Error 9 (subscript out of range) on the first trap returns quietly with SolverError set
		' to 9, without showing a message.
		If Err.Number = 9 And numErrorTraps <= 1 Then
			SolverError = Err.Number
			Exit Sub
		End If
		ErrorString = "The following error occurred during model setup:" & vbCrLf & vbCrLf
		ErrorString = ErrorString & Space(6) & ErrorToString(Err.Number)
		Call ShowMessage(ErrorString, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, 0)
	End Sub
	''' <summary>
	''' Clamps to the limits unless IgnoreTPLimits is set. InTemp itself is never changed. With
	''' limits 400..1000, 1200 gives 1000 and 300 gives 400. If Min exceeds Max, the Min test runs
	''' last and wins.
	''' </summary>
	Public Function TemperatureLimit(ByRef InTemp As Double) As Double
		Dim tp As Double
		tp = InTemp
		If IgnoreTPLimits Then Return tp
		If InTemp > MaxTemperatureLimit Then tp = MaxTemperatureLimit
		If InTemp < MinTemperatureLimit Then tp = MinTemperatureLimit
		Return tp
	End Function

End Module
