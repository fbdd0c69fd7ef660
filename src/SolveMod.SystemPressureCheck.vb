Option Compare Text
Option Strict Off
Option Explicit On

Imports ANSTL

Partial Module SolveMod


	''' <summary>
	''' Stall detector, called once per flow iteration. After more than
	''' MaxIterBetweenFlowChangeLowering calls with no new lowest change, relaxation drops one step,
	''' and the relative tolerance may drop with it.
	''' </summary>
	Private Sub CheckFlowSolutionProgress(ByRef MaxAbsFlowrateChange As Single, ByRef MaxRelFlowrateChange As Single, ByRef ShowFormIterateMessages As Boolean)
		Dim MsgStr As String
		Dim FlowLabel As String, FlowUnitsStr As String, IndentStr As String

		' Absolute change is not tracked when FlowType is 1, and relative change is not tracked
		' when FlowType is 0. A new low in either tracked change restarts the count.
		NumIterationsSinceFlowChangeLowered = NumIterationsSinceFlowChangeLowered + 1
		If (MaxAbsFlowrateChange < LowestAbsFlowChange) And Not (SolutionData.FlowType = 1) Then
			NumIterationsSinceFlowChangeLowered = 0
			LowestAbsFlowChange = MaxAbsFlowrateChange
		End If
		If (MaxRelFlowrateChange < LowestRelFlowChange) And Not (SolutionData.FlowType = 0) Then
			NumIterationsSinceFlowChangeLowered = 0
			LowestRelFlowChange = MaxRelFlowrateChange
		End If

		If (NumIterationsSinceFlowChangeLowered > SolutionData.MaxIterBetweenFlowChangeLowering) Then
			'Also reset #Iterations until flow levels lowered
			NumIterationsSinceFlowChangeLowered = 0
			If (SolutionData.RelaxationType = 0) Or SolutionData.UseAutoRelaxWhenFixed Then
				' Each stall moves exactly one step down the ladder 0.1, 0.05, 0.01, 0.005, 0.001.
				' The 0.00001 margins keep a Single already sitting on a step from matching that
				' same step again. At 0.001 or below no branch matches, MsgStr stays empty, and no
				' message is shown.
				If (FlowRelax > 0.10001) Then
					FlowRelax = 0.1
					MsgStr = "Flow rate relaxation lowered to 0.1"
					FlowRelaxLoweredVal = FlowRelax
				ElseIf (FlowRelax > 0.05001) Then
					FlowRelax = 0.05
					MsgStr = "Flow rate relaxation lowered to 0.05"
					FlowRelaxLoweredVal = FlowRelax
				ElseIf (FlowRelax > 0.01001) Then
					FlowRelax = 0.01
					MsgStr = "Flow rate relaxation lowered to 0.01"
					FlowRelaxLoweredVal = FlowRelax
				ElseIf (FlowRelax > 0.00501) Then
					FlowRelax = 0.005
					MsgStr = "Flow rate relaxation lowered to 0.005"
					FlowRelaxLoweredVal = FlowRelax
				ElseIf (FlowRelax > 0.00101) Then
					FlowRelax = 0.001
					MsgStr = "Flow rate relaxation lowered to 0.001"
					FlowRelaxLoweredVal = FlowRelax
				End If

				If ShowFormIterateMessages And Len(MsgStr) > 0 Then
					FORMIterate.LBL_Relaxation.Text = "Automatic: " & MsgStr
					System.Windows.Forms.Application.DoEvents()
				End If

				' The tolerance follows relaxation at a ratio of 1/100. For example, relaxation
				' 0.05 gives a target of 0.0005, and a tolerance of 0.001 exceeds 0.0005 +
				' 0.00001, so it becomes 0.0005. Absolute-only mode (FlowType 0) keeps its
				' tolerance.
				If SolutionData.FlowType <> 0 AndAlso RelFlowTolerance > FlowRelax / 100 + 0.00001 Then
					RelFlowTolerance = FlowRelax / CSingle(100)
					If ShowFormIterateMessages Then
						MsgStr = "Relative flow tolerance lowered to " & Format(RelFlowTolerance, "0.0#####E+00") & " because relaxation was reduced automatically."
						Solver3.AddMessageToIterateForm(MsgStr)
						FlowTolLoweredVal = RelFlowTolerance
					End If

					IndentStr = Space(15)
					' The label and units come from ParameterData.FlowType (volume vs mass), while
					' the layout below comes from SolutionData.FlowType. Case 0 is not needed
					' because this block never runs for FlowType 0.
					If (ParameterData.FlowType = 0) Then
						FlowLabel = "Vol. Flow Rate: "
						FlowUnitsStr = ParameterData.PreferredUnits(4)
					Else
						FlowLabel = "Mass Flow Rate: "
						FlowUnitsStr = ParameterData.PreferredUnits(5)
					End If

					If ShowFormIterateMessages Then
						With FORMIterate.LBL_Flow
							Select Case SolutionData.FlowType
								Case 1
									.Text = FlowLabel & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
									.Text = .Text & vbCrLf & IndentStr & "Not used (Absolute Change)" & FlowUnitsStr & ")"
								Case 2
									.Text = FlowLabel & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & SolutionData.FlowUnits & " Absolute Change"
									.Text = .Text & vbCrLf & IndentStr & "OR " & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
								Case 3
									.Text = FlowLabel & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & SolutionData.FlowUnits & " Absolute Change"
									.Text = .Text & vbCrLf & IndentStr & "AND " & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
							End Select
						End With
					End If
				End If
			End If
		End If
	End Sub

	Private Sub LoadRecentOutputFromTempVars()

	End Sub
	
	''' <summary>
	''' Junctions and pipes are indexed from 1 to their Max index.
	''' </summary>
	Private Sub SaveRecentOutputToTempVars()
		Dim I As Integer
		
		For I = 1 To MaxJctIndex
			JctObj(I).SaveRecentOutputToTempVars()
		Next 
		
		For I = 1 To MaxPipeIndex
			PipeObj(I).SaveRecentOutputToTempVars()
		Next 
	End Sub


	''' <summary>
	''' Returns True only when every leg with LegType below 8 ends up marked. Otherwise it fills and
	''' shows the not-defined dialog modally, sets ErrorFlag, and returns False.
	''' </summary>
	Private Function ChkSysPress(Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IsSystemCurve As Boolean = False, Optional ByVal IsAfterSpecialJctChange As Boolean = False) As Boolean
	'****************************
	'Purpose:
	'  This routine checks to see if all jcts are connected to points in the sytem
	'  where reference pressures are calculated a priori.  Usually the only reference
	'  pressures not known a priori are those involving flow pumps.
	'Comments:
	'  First mark all places where we know pressure.  We know pressure on pressure
	'  pumps, flow splits and mergers and exit jcts.  For flow pumps, go through
	'  flow split/merger pattern supported by this flow pump; if one of the legs is
	'  marked as a flow pump, mark to infinity all the flow split and merger legs
	'  that are not equal to the starting one.
	'12/13/95
	'  Added pressure pumps to checked jcts
	'4/12/96
	'  Added control valves to good jct types
	'Called by:
	'  SolveSystem
	'***************************

		Dim LegNum As Integer
		Dim JctI As Integer, PipeI As Integer, ILeg As Integer, IEnd As Integer
		Dim TopArrIndex As Integer, OppLegIndex As Integer, MsgStr As String
		Dim JctINum As Integer

		'Add code for prvs,cvs,pools,reservoirs,tanks,pumps,psvs,fcvs, others?
		'Which jcts types can initially set leg pressure?
		Dim CanSetPress(NumSolverLegObjs) As Integer
		Dim PressJct As Integer

		Dim NotMarked As Boolean
		Dim TotalLegsNotMarked As Integer
		Dim I As Integer, NumJctsNotDefined As Integer
		Dim JctIsDefined() As Integer
		Dim JctINumNotDefined() As Integer
		Dim ReasonForError As Integer
		Dim PressNotDefinedForm As PressureNotDefinedForm

		Dim Msg() As String

		ReDim Msg(4)
		Msg(1) = "Upstream"
		Msg(2) = "Downstream"
		Msg(3) = "Both Sides"
		Msg(4) = "All Sides"

		'Include only one leg, flow pres pumps to look from different
		'directions to find them all, pumps are special cases and
		'shouldn't be checked for existing reference pressures;
		ChkSysPress = True
		' Seeding pass: marks the legs whose pressure a junction sets directly. Control valves and
		' pumps with PumpCtrlState of 5 or more mark only the one side chosen below; other
		' junctions that can set leg pressure mark all their legs.
		For JctI = 1 To MaxJctIndex ', which jcts can set leg press?
			If (JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctCONTROL_VALVE) Then
				If (JctIsPRV(JctI)) Then
					'The leg that is downstream of a PRV is the leg that may
					'  not necessarily have its leg press defined
					CanSetPress(PipeObj(JctObj(JctI).PipeIndex(2)).PipeInWhichLeg) = -1
				ElseIf (JctIsPSV(JctI)) Then
					'The leg that is upstream of a pressure attemp CV is the leg
					'  that may not necessarily have its leg press defined
					CanSetPress(PipeObj(JctObj(JctI).PipeIndex(1)).PipeInWhichLeg) = -1
				End If
			ElseIf (PumpCtrlState(JctI) >= 5) Then
				If (JctObj(JctI).JPump.IsControlDischargePressurePump) Then
					'The leg that is downstream of a Pumping control pump is the
					'  leg that may not necessarily have its leg pressure defined
					If (Not IsSubmergedPump(JctI)) Then
						CanSetPress(PipeObj(JctObj(JctI).PipeIndex(2)).PipeInWhichLeg) = -1
					Else
						CanSetPress(PipeObj(JctObj(JctI).PipeIndex(1)).PipeInWhichLeg) = -1
					End If
				ElseIf (JctObj(JctI).JPump.IsControlSuctionPressurePump) Then
					'The leg that is upstream is the leg on which the leg pressure
					'  may not nec. be defined
					CanSetPress(PipeObj(JctObj(JctI).PipeIndex(1)).PipeInWhichLeg) = -1
				End If
			Else ' Other Jcts
				If ((JctCanSetLegPressure(0, JctI)) = True) Then
					'If either leg pressure is defined, no legs can have pres undefined
					For ILeg = 1 To JctObj(JctI).NumLegsAtJct
						LegNum = JctObj(JctI).LegsAtJct(ILeg)
						CanSetPress(LegNum) = -1
					Next ILeg
				End If
			End If
		'poss move these not_marked loops outside global loop
		Next JctI

		' Propagation repeats until a full pass adds no mark. Every pass that continues marks at
		' least one new leg, so there are at most NumSolverLegObjs + 1 passes.
		Do ' LegLoop
			NotMarked = False
			For LegNum = 1 To NumSolverLegObjs ', if a leg is marked, leave it alone
				If (CanSetPress(LegNum) = False) Then
					'Does this leg have an opp leg marked
					For IEnd = 1 To 2
						JctI = SolverLegObj(LegNum).JctIndexAtEndPoint(IEnd)
						PressJct = False
						'This loop determines whether or not an adjacent to leg jct
						' can mark a leg's pressure
						If ((JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctCONTROL_VALVE) And (JctIsPDCV(JctI) = False) And (JctObj(JctI).GetJctState <> jctstatusEnum.jctstatusInadequate)) Then
							PressJct = True
						ElseIf (JctIsFlowPump(JctI) = True) Or (PumpCtrlState(JctI) >= 4) Then
							'A flow pump by definition has opp legs that can define leg press
							PressJct = True
						ElseIf (Is_Exit_Type(JctI) = True) Then
							'Considers all types of exits
							PressJct = True
						ElseIf (JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctCURVEFIT) Then
						End If

						If (PressJct = False) Then
							For ILeg = 1 To JctObj(JctI).NumLegsAtJct
								OppLegIndex = JctObj(JctI).LegsAtJct(ILeg)

								' A leg becomes marked through a marked neighbor at the same
								' junction. Neighbors with LegType 8 or above never count as
								' sources.
								If (OppLegIndex <> LegNum) And (CanSetPress(OppLegIndex) = -1) And (SolverLegObj(OppLegIndex).LegType < 8) Then
									CanSetPress(LegNum) = -1
									NotMarked = True
									Exit For
								End If

								'Forces jcts that have topping pressures
								'  from an external source, to be known
								TopArrIndex = GetToppingArrIndex(JctI, 2)
								If (TopArrIndex > 0) Then
									CanSetPress(LegNum) = -1
									NotMarked = True
									Exit For
								End If

								' This check sits inside the leg loop, so a closed leg is marked
								' only at a junction with at least one leg.
								If SolverLegObj(LegNum).LegType = CLegObject.legtypeEnum.legtypeClosed Then
									CanSetPress(LegNum) = -1
									NotMarked = True
									Exit For
								End If
							Next ILeg
						End If
						If CanSetPress(LegNum) = -1 Then
							Exit For
						End If
					Next IEnd
				End If
			Next LegNum
		Loop Until Not NotMarked
		'Everything but the unknown pressure pumps should now be
		'marked with a -1
		'Now see if anything is left as a zero
		TotalLegsNotMarked = 0
		For LegNum = 1 To NumSolverLegObjs
			' Legs with LegType 8 or above are never reported, even when unmarked.
			If (CanSetPress(LegNum) = False) And (SolverLegObj(LegNum).LegType < 8) Then TotalLegsNotMarked = TotalLegsNotMarked + 1
		Next LegNum
		If (TotalLegsNotMarked > 0) Then
			ChkSysPress = False
			' JctIsDefined values index Msg: 1 Upstream, 2 Downstream, 3 Both Sides, 4 All Sides.
			' PressJct is reused here as that side code.
			ReDim JctINumNotDefined(MaxJctIndex)
			ReDim JctIsDefined(MaxJctIndex)
			NumJctsNotDefined = 0
			For LegNum = 1 To NumSolverLegObjs
				If (CanSetPress(LegNum) = False) And (SolverLegObj(LegNum).LegType < 8) Then
					For ILeg = 1 To 2
						ReasonForError = 0
						JctI = SolverLegObj(LegNum).JctIndexAtEndPoint(ILeg)
						If (ILeg = 1) Then
							PipeI = SolverLegObj(LegNum).PipeIndex(1)
						Else
							PipeI = SolverLegObj(LegNum).LastPipeIndex(False)
						End If
						' Blames the junction on the side of the unmarked leg that the junction
						' type leaves undefined. IsPipeInFlow tells which side the pipe is on.
						If (JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctASSIGNED_FLOW) And (Not JctObj(JctI).IsReferencePressure()) Then
							ReasonForError = -1
							' Position 0 reports Downstream; any other position reports Upstream.
							If (JctObj(JctI).JFlowKnown.Position = 0) Then
								PressJct = 2
							Else
								PressJct = 1
							End If
						ElseIf (JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctCONTROL_VALVE) Then
							If (JctIsPRV(JctI) And IsPipeInFlow(JctI, PipeI) = True) Then
								ReasonForError = -1
								PressJct = 1
							ElseIf (JctIsPSV(JctI) And IsPipeInFlow(JctI, PipeI) = False) Then
								ReasonForError = -1
								PressJct = 2
							ElseIf (JctIsFCV(JctI)) Then
								If (IsPipeInFlow(JctI, PipeI) = True) Then
									ReasonForError = -1
									PressJct = 1
								Else
									ReasonForError = -1
									PressJct = 2
								End If
							End If
						ElseIf (JctObj(JctI).JctType = CJunctionDll.JunctionTypeEnum.jctPUMP) Then
							If (JctIsFlowPump(JctI)) Then
								If (IsPipeInFlow(JctI, PipeI) = True) Then
									ReasonForError = -1
									PressJct = 1
								Else
									ReasonForError = -1
									PressJct = 2
								End If
							ElseIf (JctIsControlDischargePressurePump(JctI) And (IsPipeInFlow(JctI, PipeI) = True)) Then
								ReasonForError = -1
								PressJct = 1
							ElseIf (JctIsControlSuctionPressurePump(JctI) And (IsPipeInFlow(JctI, PipeI) = False)) Then
								ReasonForError = -1
								PressJct = 2
							End If
						End If
						If (ReasonForError = -1) Then
							'Just want to count the number of failed pipes
							If (JctIsDefined(JctI) > 0) Then
								JctIsDefined(JctI) = 3
							Else
								NumJctsNotDefined = NumJctsNotDefined + 1
								JctINumNotDefined(NumJctsNotDefined) = JctObj(JctI).Number
								'Other fails will add to the failure numbers in JctIsDefined
								JctIsDefined(JctI) = PressJct
							End If
						End If
					Next ILeg
				End If
			Next LegNum
			'Just want count
			If (NumJctsNotDefined = 0) Then
				' When no junction type explains the gap, every end junction of an unmarked leg is
				' listed. Each repeat visit increments its count.
				For LegNum = 1 To NumSolverLegObjs
					If (CanSetPress(LegNum) = False) And (SolverLegObj(LegNum).LegType < 8) Then
						For ILeg = 1 To 2
							JctI = SolverLegObj(LegNum).JctIndexAtEndPoint(ILeg)
							If (JctIsDefined(JctI) = 0) Then
								NumJctsNotDefined = NumJctsNotDefined + 1
								JctINumNotDefined(NumJctsNotDefined) = JctObj(JctI).Number
								JctIsDefined(JctI) = 1
							Else
								JctIsDefined(JctI) = JctIsDefined(JctI) + 1
							End If
						Next ILeg
					End If
				Next LegNum
				' After this pass every value is 3 or 4, so each listed junction shows Both Sides
				' or All Sides.
				For JctI = 1 To MaxJctIndex
					If (JctIsDefined(JctI) <> 3) And (JctIsDefined(JctI) <> 4) Then
						JctIsDefined(JctI) = 4
					End If
				Next JctI
			End If

			' The list holds junction Numbers rather than indices, so the sort orders by Number.
			' JctIndexFromTag maps each one back to an index.
			CommonSort.Sort_Integer_Array(JctINumNotDefined, NumJctsNotDefined)
			PressNotDefinedForm = New PressureNotDefinedForm()
			With PressNotDefinedForm.GRD_PressuresNotDefined

			' Row 0 is the header row, so there is one grid row per junction plus one.
			.Rows = NumJctsNotDefined + 1
			.Cols = 3

			.Row = 0
			.Col = 0
			.Text = "Jct"
			.Col = 1
			.Text = "Name"
			.Col = 2
			.Text = "Pressure Not" & vbCrLf & "Defined"
			JctINum = 0
			For I = 1 To NumJctsNotDefined
				PressJct = JctIndexFromTag(JctINumNotDefined(I))
				MsgStr = ToSTR(JctINumNotDefined(I)) & vbTab & JctObj(PressJct).Name & vbTab & Msg(JctIsDefined(PressJct))

				.Row = I
				.Col = 0
				.Text = ToSTR(JctINumNotDefined(I))
				.Col = 1
				.Text = " " & JctObj(PressJct).Name
				.Col = 2
				.Text = " " & Msg(JctIsDefined(PressJct))
			Next I
			.FixedAlignment(0) = 2
			.FixedAlignment(1) = 2
			.FixedAlignment(2) = 2

			End With

			If ShowFormIterateMessages = True Then FORMIterate.Close()

			ErrorFlag = True
			PressNotDefinedForm.IsSystemCurve = IsSystemCurve
			PressNotDefinedForm.IsAfterSpecialJctChange = IsAfterSpecialJctChange
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			'If the system curve form is showing the nondefined pressures form needs to display centered on the system
			'  curve form (a dialog box is always shown centered on the parent of that form)
			'Also if the iterate form is open and the system curve form is not displaying the iterate should be closed
			'(It can be closed since it will probably be reopened when the system curve solution occurs in solvemod)
			If (FORMIterate Is Nothing) Then
				PressNotDefinedForm.ShowDialog()
			ElseIf (FORMIterate.Visible) Then
				PressNotDefinedForm.ShowDialog(FORMIterate)
			Else
				PressNotDefinedForm.ShowDialog()
			End If
			PressNotDefinedForm.Dispose()
		End If
	End Function

	''' <summary>
	''' Adds a warning for each pipe whose inlet (1) or exit (2) stagnation temperature is outside
	''' its liquid's limits. A limit of 0 or less counts as none.
	''' </summary>
	Private Sub ChkTempRange()

	'****************************
	'Purpose:
	' Check all temperatures in system against input fluid temperature ranges
	'Called by:
	'
	'Date
	'   1/23/01
	        'Modified to mark pipes where temperature is out of range (the LegViscData structure
	        '  in Solvsys does this)
	        'Also, the temperature check is performed while all pipes are marched

		Dim TempF As Single
		Dim TempC As Single
		Dim PipeSFI As Integer
		Dim MaxTempKU As Single
		Dim MinTempKU As Single
		Dim ProjectFI As Integer
		Dim UseFluidProps As Boolean

		'Hot and cold checks only for b/o
		If (SystemData.VariableProperties <= 2) Then
			' Seeds the limits from project fluid 1. When a later fluid's limit is not positive,
			' the value from the previous one is kept.
			With SystemData.ProjectFluid(1)
			If (.FluidType = CFluid.FluidTypeENum.Liquid) Then
			If (.IndependentVariableType = CFluid.IndependentVariableTypeEnum.Temperature) Then
				If (.MaxTemp > 0) Then
					MaxTempKU = UNITS.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
				End If
				If (.MinTemp > 0) Then
					MinTempKU = UNITS.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
				End If
			End If
			End If
			End With
		End If

		For PipeSFI = 1 To MaxPipeIndex
			With SystemData.ProjectFluid(PipeObj(PipeSFI).FluidIndex)
			' This If closes just before End With, so pipes whose fluid is not a liquid get no
			' warnings.
			If (.FluidType = CFluid.FluidTypeENum.Liquid) Then
			If (.IndependentVariableType = CFluid.IndependentVariableTypeEnum.Temperature) Then
				If (.MaxTemp > 0) Then
					MaxTempKU = UNITS.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
				End If
				If (.MinTemp > 0) Then
					MinTempKU = UNITS.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
				End If
			End If

			'Another branch of the code I need to check to make sure the temp range
			'  fluids can be checked
			TempF = MaxTempKU
			TempC = MinTempKU
			UseFluidProps = True
			' With VariableProperties = 1, a pipe with no assigned fluid is skipped. A pipe whose
			' fluid name differs from the project fluid is looked up by name. Only a liquid with
			' temperature as its independent variable supplies bounds. When no match is found, the
			' current bounds are kept.
			If (SystemData.VariableProperties = 1) Then
				If (PipeObj(PipeSFI).FluidType = CFluid.SolutionFluidTypeEnum.notAssigned) Then
					UseFluidProps = False
				ElseIf (PipeObj(PipeSFI).FluidName = SystemData.ProjectFluid(PipeObj(PipeSFI).FluidIndex).FluidName) Then
					UseFluidProps = True
				Else
					TempF = MaxTempKU
					TempC = MinTempKU
					ProjectFI = FindProjectFluidIndex(SystemData, PipeObj(PipeSFI).FluidName, PipeObj(PipeSFI).FluidType, PipeSFI)
					If (ProjectFI > 0) Then
						With SystemData.ProjectFluid(ProjectFI)
						If (.FluidType <> CFluid.FluidTypeENum.Liquid) Then
							UseFluidProps = False
						End If
						If (.IndependentVariableType <> CFluid.IndependentVariableTypeEnum.Temperature) Then
							UseFluidProps = False
						End If
						If (UseFluidProps = True) Then
							If (.MaxTemp > 0) Then
								TempF = UNITS.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
							End If
							If (.MinTemp > 0) Then
								TempC = UNITS.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
							End If
						End If
						End With
					End If
				End If
			End If

			If (UseFluidProps = True) Then
				With PipeObj(PipeSFI)
				If (.OutputTemperatureStag(1) > TempF) And (TempF > 0) Then
					FORMOutput.WarningLevel = 3
					FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "*** " & _
					  LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Temperature at inlet of pipe xxxx is above max fluid temperature range.", .NumberAndName()))
				End If
				If (.OutputTemperatureStag(2) > TempF) And (TempF > 0) Then
					FORMOutput.WarningLevel = 3
					FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "*** " & _
					  LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Temperature at exit of pipe xxxx is above max fluid temperature range.", .NumberAndName()))
				End If
				If (.OutputTemperatureStag(1) < TempC) And (TempC > 0) Then
					FORMOutput.WarningLevel = 3
					FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "*** " & _
					  LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Temperature at inlet of pipe xxxx is below min fluid temperature range.", .NumberAndName()))
				End If
				If (.OutputTemperatureStag(2) < TempC) And (TempC > 0) Then
					FORMOutput.WarningLevel = 3
					FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "*** " & _
					  LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Temperature at exit of pipe xxxx is below min fluid temperature range.", .NumberAndName()))
				End If
				End With
			End If
			End If
			End With
		Next PipeSFI

	End Sub


	''' <summary>
	''' Refreshes vp(1) and vp(2) from the inlet and exit stagnation temperatures. This happens only
	''' when VariableProperties is 2 or 3, and only for Liquid or LiquidGas fluids that have vapor
	''' data; all other cases leave vp unchanged.
	''' </summary>
	Public Sub ChngPropVaporPress()
		Dim PipeI As Integer
		Dim TF As Single, TC As Single
		' For VariableProperties up to 2, a fluid 1 with no vapor data stops the whole update.
		If ((SystemData.VariableProperties <= 2) = True) Then
			If (VaporDataExists(1) = False) Then
				Exit Sub
			End If
		End If

		Select Case SystemData.VariableProperties
			Case 2, 3
				For PipeI = 1 To MaxPipeIndex
					With PipeObj(PipeI)
					If (VaporDataExists(.FluidIndex) = True) Then
						' Temp_Prop must have an entry for every FluidIndex used by a pipe.
						TF = GetTemperatureForProperty(.OutputTemperatureStag(1), Temp_Prop(.FluidIndex))
						TC = GetTemperatureForProperty(.OutputTemperatureStag(2), Temp_Prop(.FluidIndex))
						Select Case SystemData.ProjectFluid(.FluidIndex).FluidType
							Case CFluid.FluidTypeENum.Liquid, CFluid.FluidTypeENum.LiquidGas
								With SystemData.ProjectFluid(.FluidIndex)
                                    ' GetVaporPressureValue returns a value in VaporPressureUnits,
                                    ' so the conversion must follow it in place.
                                    PipeObj(PipeI).vp(1) = .GetVaporPressureValue(TF)
                                    PipeObj(PipeI).vp(1) = UNITS.ConvertPressure(PipeObj(PipeI).vp(1), .VaporPressureUnits, "")
                                    PipeObj(PipeI).vp(2) = .GetVaporPressureValue(TC)
                                    PipeObj(PipeI).vp(2) = UNITS.ConvertPressure(PipeObj(PipeI).vp(2), .VaporPressureUnits, "")
								End With

							Case Else

						End Select
					End If
					End With
				Next PipeI

			Case Else

		End Select
	End Sub

End Module
