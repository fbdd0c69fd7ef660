' Builds the system-curve series for a multiple-pump pump-vs-system graph by temporarily rewriting
' the checked pumps and control valves in the shared junction model and re-running the solver once
' per flow point. Form settings are read first, then each pump and listed valve is snapshotted
' into a temporary junction object, and unit factors and per-pump flow shares are computed. The
' main loop sets pump design flows, solves, reads back head or pressure rise and adds points to up
' to three series. Both the normal path and the failure path copy the snapshots back and re-solve,
' so later readers of the model see its original settings. Narrative text for every step is
' appended to CurveExplanationString.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' ShowOriginalCurves decides whether the uncorrected SYSTEM series is returned;
	''' ShowCorrectedCurves turns on the corrected calculations and series. ErrorFlag comes back
	''' True after a solver failure or runtime error, and the list is then empty. With no pumps
	''' checked the function returns Nothing and leaves ErrorFlag alone.
	''' </summary>
	Function DrawMultiplePumpSystemCurveOnlySystem(ShowOriginalCurves As Boolean, ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean) As System.Collections.Generic.List(Of Series)
		Dim TempValve() As CJctCommon
		Dim TempPump() As CJctCommon
		Dim PumpJctIndex() As Integer
		Dim PumpConfig() As CPumpConfiguration
		Dim NumberDataPoints As Integer
		Dim PointIndex As Integer
		Dim Flows() As Single
		Dim QJx() As Single
		Dim tempPumpHeadTDH() As Single
		Dim tempSystemHeadTDH() As Single
		Dim tempPumpPressureTDH() As Single
		Dim tempSystemPressureTDH() As Single
		Dim tempPumpPressureHeadAvgTDH() As Single
		Dim tempPumpPumpCurveSlope() As Single
		Dim TempPumpSpeed() As Single
		Dim SumAllPumpFlowHeads As Single
		Dim PumpSeries As Series
		Dim HSeries As Series
		Dim JSeries As Series
		Dim Value As Single
		Dim TrueValue As Single
		Dim CurrentCompositeFlowHead As Single
		Dim CurrentFlow As Single
		Dim NumberPumpsInComposite As Integer
		Dim DoPumpCorrections As Boolean
		Dim ListOfSeries As New System.Collections.Generic.List(Of Series)
		Dim SumPipeOutputFlows As New Double
		Dim AvgPipeOutputFlow As Double
		Dim TempDensity As Single
		Dim TempValveTagIndex As Integer
		Dim Indx As Integer
		Dim i As Integer
		Dim SaveJctNumber As Integer
		Dim PipeIndex As Integer
		Dim PumpConfigurationType As Integer
		Dim MisaVoDataPoints() As Single
		Dim PumpStationIndex() As Integer
		Dim DoThisPump() As Boolean
		Dim FlowUnitString As String
		Dim HeadUnitString As String
		Dim FlowType As Integer
		Dim PressureType As Integer
		Dim SumPipingdhWeighted As Single
		Dim NonLinearCurvesExist As Boolean
		Dim NonLinearCurvesIdentical As Boolean
		Dim DisplayString As String
		Dim NumberParallelPumps As Integer
		Dim ReportEFC As Boolean
		Dim Pass1 As Boolean
		Dim SystemCurveStartFlow As Single
		Dim SystemCurveEndFlow As Single
		Dim FlowDelta As Single
		Dim NumberCurvesToDraw As Integer
		Dim PercentTotalFlow As Double
		Dim OperatingPressureHead As Double
		Dim OperatingFlow As Double
		Dim TempJctValue() As Double
		Dim MiscString As String
		Dim SingleTemp As Single

		Dim TempPump1 As GlobalMod.PumpStationClass
		Dim tempStr1 As String
		Dim SumTempdEGL As Single
		Dim SumTempdEGLFlow As Single
		Dim TempdEGL() As Single
		Dim TempdPump() As Single
		Dim TempPipingdH() As Single

		' Sized to every junction index so GetJctOutputVars can fill it for the whole model and
		' results can be read back by a pump's junction index.
		ReDim TempJctValue(GlobalMod.MaxJctIndex)

		'Exit if no pumps are identified
		NumberPumpsInComposite = chklst_PvSMultiplePumps.CheckedItems.Count
		' Exit Function here returns the default Nothing, not an empty list.
		If NumberPumpsInComposite = 0 Then Exit Function

		' All per-pump arrays are used 1-based from 1 to NumberPumpsInComposite, so element 0 is
		' never read.
		ReDim TempPump(NumberPumpsInComposite)
		ReDim PumpConfig(NumberPumpsInComposite)
		ReDim Flows(NumberPumpsInComposite)
		ReDim tempPumpHeadTDH(NumberPumpsInComposite)
		ReDim PumpJctIndex(NumberPumpsInComposite)
		ReDim tempSystemPressureTDH(NumberPumpsInComposite)
		ReDim QJx(NumberPumpsInComposite)
		ReDim tempSystemHeadTDH(NumberPumpsInComposite)
		ReDim tempPumpPressureTDH(NumberPumpsInComposite)
		ReDim TempPumpSpeed(NumberPumpsInComposite)
		ReDim tempPumpPumpCurveSlope(NumberPumpsInComposite)
		ReDim tempPumpPressureHeadAvgTDH(NumberPumpsInComposite)
		ReDim PumpStationIndex(NumberPumpsInComposite)
		ReDim TempdEGL(NumberPumpsInComposite)
		ReDim TempdPump(NumberPumpsInComposite)
		ReDim MisaVoDataPoints(NumberPumpsInComposite)
		ReDim TempPipingdH(NumberPumpsInComposite)
		ReDim DoThisPump(NumberPumpsInComposite)

		' Pass1 is never cleared in this method, so every explanation-text branch below runs.
		Pass1 = True

		Dim Pass1MiscString As String

		Pass1MiscString = ""

		'Set flow split method based on setting in form
		If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
			' Index 1 selects the equal flow split. Any other index sets ReportEFC, which gives
			' the proportional split below, but only for parallel pumps.
			DoPumpCorrections = True
			ReportEFC = False
		Else
			DoPumpCorrections = False
			ReportEFC = True
		End If

		If Pass1 Then
			Pass1MiscString = "Number of Pumps in Composite Curve = " & NumberPumpsInComposite
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			Pass1MiscString = ""
		End If

		' TempValve is only allocated when valves are listed. Every later valve loop runs over
		' AFTList.Count, so an empty list never touches it.
		If chklst_PvSControlValves.AFTList.Count > 0 Then ReDim TempValve(chklst_PvSControlValves.AFTList.Count)

		'Get curve configuration (parallel or series)
		If cmb_PvSCurveType.SelectedIndex = 1 Then
			NumberParallelPumps = 1
			If Pass1 Then Pass1MiscString = "Parallel"
		Else
			NumberParallelPumps = 0
			If Pass1 Then Pass1MiscString = "Series"
		End If
		If Pass1 Then
			Pass1MiscString = "Pump Relationship: " & Pass1MiscString
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			Pass1MiscString = ""
		End If

		PumpConfigurationType = 0

		'Get pump data by flows
		Indx = 1
		' Indx follows the checked items in list order, so PumpJctIndex(1..N) matches that order.
		' The operating-point report below walks the list the same way to pair names with results.
		For i = 0 To chklst_PvSMultiplePumps.Items.Count - 1
			If chklst_PvSMultiplePumps.GetItemChecked(i) = True Then
				PumpJctIndex(Indx) = WORKMOD.JctIndexFromTag(chklst_PvSMultiplePumps.Items(i).Value)
				' PumpStationIndex is filled only under this condition, and every later read of it
				' sits behind the same test.
				If GlobalMod.EnableMisaVoFeatures And ShowCorrectedCurves Then PumpStationIndex(Indx) = GetPumpStationIndex(PumpJctIndex(Indx))

				'Output pump identification
				If Pass1 = True Then
					If Len(Pass1MiscString) = 0 Then
						'First name on list
						Pass1MiscString = "Pumps included in curve:"
						CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
					End If
					Pass1MiscString = vbTab & JctObj(PumpJctIndex(Indx)).NumberAndName(True, 1, True)
					CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
				End If
				Indx = Indx + 1
			End If
		Next i
		If Pass1 = True Then Pass1MiscString = ""

		SumPipeOutputFlows = 0
		' Density is either the fixed system value converted to lbm/ft3 or the solver's value at
		' the pump's first connected pipe. After the loop, TempDensity holds the last pump's
		' value, and the flow unit conversions further down use that value.
		For i = 1 To NumberPumpsInComposite
			'Use density at input pump junction when user is free to change rho
			If COMPDATA.SystemData.VariableProperties = 0 Then
				TempDensity = COMPDATA.SystemData.Density * UNITS.Convert_To_lbm_ft3(COMPDATA.SystemData.DensityUnits)
			Else
				PipeIndex = Math.Abs(JctObj(PumpJctIndex(i)).PipeIndex(1))
				TempDensity = SolveMod.GetRhoAtJct(PumpJctIndex(i), PipeIndex)
			End If
			' tempSystemPressureTDH(i) is this pump's density times gravity times a fixed factor.
			' It is later multiplied with heads to turn them into pressures.
			tempSystemPressureTDH(i) = TempDensity * COMPDATA.SystemData.Gravity * 0.0069444438888889
			TempPumpSpeed(i) = GetPumpSpeedLocal(PumpJctIndex(i), False)
			' Math.Abs is applied because a junction's pipe index can be stored as a negative
			' number.
			PipeIndex = Math.Abs(JctObj(PumpJctIndex(i)).PipeIndex(1))
			SumPipeOutputFlows = SumPipeOutputFlows + PipeObj(PipeIndex).OutputFlowPipe
		Next i

		If Pass1 Then
			Pass1MiscString = "Generation Method Flow Split: "
			If ReportEFC Then
				Pass1MiscString = Pass1MiscString & "Enhanced (Proportional to Operating Point Flows)"
			Else
				Pass1MiscString = Pass1MiscString & "Traditional (Equal)"
			End If
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
		End If

		AvgPipeOutputFlow = SumPipeOutputFlows / NumberPumpsInComposite

		' These shares always add up to 1. With the proportional split on parallel pumps,
		' first-pipe output flows of 300 and 100 give 0.75 and 0.25. Otherwise two pumps get 0.5
		' each.
		For i = 1 To NumberPumpsInComposite
			If ReportEFC And NumberParallelPumps = 1 Then
				PipeIndex = Math.Abs(JctObj(PumpJctIndex(i)).PipeIndex(1))
				tempPumpPressureHeadAvgTDH(i) = PipeObj(PipeIndex).OutputFlowPipe / SumPipeOutputFlows
			Else
				tempPumpPressureHeadAvgTDH(i) = 1 / NumberPumpsInComposite
			End If
		Next i

		' NonLinearCurvesExist decides the form usage type that is set after the curve is built.
		NonLinearCurvesExist = PumpCurveExists()
		NonLinearCurvesIdentical = CheckPumpCurvesIdentical()

		'Copy all pump configurations (including pump curves)into temp junctions
		For i = 1 To NumberPumpsInComposite
			TempPump(i) = New CJctCommon
			TempPump(i).InitializeJctType(17)
			TempPump(i).ThisIsATempObj = True
			TempPump(i).CopyMeFrom(JctObj(PumpJctIndex(i)), 5)
			PumpConfig(i) = New CPumpConfiguration
			PumpConfig(i) = TempPump(i).JPump.PumpConfig(TempPump(i).JPump.CurrentConfig)
		Next i

		'Copy all valve configurations into temp junctions
		For i = 1 To chklst_PvSControlValves.AFTList.Count
			With chklst_PvSControlValves
				TempValveTagIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
				TempValve(i) = New CJctCommon
				TempValve(i).InitializeJctType(9)
				TempValve(i).ThisIsATempObj = True
				TempValve(i).CopyMeFrom(JctObj(TempValveTagIndex), 5)

			End With
		Next i

		FlowUnitString = cmb_PvSXUnits.Text
		HeadUnitString = cmb_PvSYUnits.Text

		FlowType = cmb_PVSFlowType.SelectedIndex
		PressureType = cmb_PvSPressureType.SelectedIndex

		tempStr1 = cmb_PvSDataPoints.Text
		' NumberDataPoints counts intervals, not points: an entry of 11 gives 10 intervals, and
		' the main loop plots 11 points.
		NumberDataPoints = CommonNumbers.CInteger(tempStr1, False) - 1

		If Pass1 Then
			Pass1MiscString = "Curves shown as:"
			Pass1MiscString = Pass1MiscString & vbCr & vbTab & JUNCTION.PressureParameterText(PressureType, 0, 0, False) & " in " & HeadUnitString & " vs."
			Pass1MiscString = Pass1MiscString & vbCr & vbTab & JUNCTION.FlowParameterText(FlowType, 0) & " in " & FlowUnitString
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
		End If

		' For parallel pumps the entered range is divided by the pump count to get a per-pump
		' flow. For example, 0 to 1000 with 4 pumps becomes 0 to 250 per pump. Series pumps all
		' carry the full flow.
		Select Case NumberParallelPumps
			Case 1
				tempStr1 = txt_PvSFlowStart.Text
				SystemCurveStartFlow = CommonNumbers.CSingle(tempStr1, False, False) / NumberPumpsInComposite
				tempStr1 = txt_PvSFlowEnd.Text
				SystemCurveEndFlow = CommonNumbers.CSingle(tempStr1, False, False) / NumberPumpsInComposite
			Case 0
				tempStr1 = txt_PvSFlowStart.Text
				SystemCurveStartFlow = CommonNumbers.CSingle(tempStr1, False, False)
				tempStr1 = txt_PvSFlowEnd.Text
				SystemCurveEndFlow = CommonNumbers.CSingle(tempStr1, False, False)
		End Select
		FlowDelta = (SystemCurveEndFlow - SystemCurveStartFlow) / NumberDataPoints
		' A zero start is moved up by one step. For example, 0 to 250 over 10 intervals gives a
		' step of 25, the start becomes 25, and the plotted flows run from 25 to 250 at 22.5
		' spacing.
		If SystemCurveStartFlow = 0 Then SystemCurveStartFlow = FlowDelta

		'Set unit conversion factors for each pump
		For i = 1 To NumberPumpsInComposite
			With TempPump(i).JPump
				Select Case .FlowType
					Case 0
						Select Case FlowType
							Case 0
								Flows(i) = UNITS.Convert_From_CFS(.FlowUnits) * UNITS.Convert_To_CFS(cmb_PvSXUnits.Text)
							Case 1
								Flows(i) = UNITS.Convert_From_CFS(.FlowUnits) * (UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text) / TempDensity)
						End Select
					Case 1
						Select Case FlowType
							Case 0
								Flows(i) = UNITS.Convert_from_lbm_s(.FlowUnits) * (UNITS.Convert_To_CFS(cmb_PvSXUnits.Text) * TempDensity)
							Case 1
								Flows(i) = UNITS.Convert_from_lbm_s(.FlowUnits) * UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text)
						End Select
				End Select

				Select Case FlowType
					Case 0
						QJx(i) = UNITS.Convert_To_CFS(cmb_PvSXUnits.Text) * TempDensity
					Case 1
						QJx(i) = UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text)
				End Select
				Select Case .PressureType
					Case 0
						Select Case PressureType
							Case 0
								tempPumpHeadTDH(i) = UNITS.Convert_To_Feet(.PressureUnits) * UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
							Case 1
								tempPumpHeadTDH(i) = UNITS.Convert_To_Feet(.PressureUnits) * tempSystemPressureTDH(i) * UNITS.ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
						End Select
					Case 1
						Select Case PressureType
							Case 0
								tempPumpHeadTDH(i) = UNITS.ConvertPressure(1, .PressureUnits, "", -1) / tempSystemPressureTDH(i) * UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
							Case 1
								tempPumpHeadTDH(i) = UNITS.ConvertPressure(1, .PressureUnits, cmb_PvSYUnits.Text, -1)
						End Select
				End Select

				Select Case PressureType
					Case 0
						tempSystemHeadTDH(i) = UNITS.Convert_From_Feet(cmb_PvSYUnits.Text) / tempSystemPressureTDH(i)
						tempPumpPressureTDH(i) = UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
					Case 1
						tempSystemHeadTDH(i) = UNITS.ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
						tempPumpPressureTDH(i) = UNITS.ConvertPressure(1, "", cmb_PvSYUnits.Text, -1) * tempSystemPressureTDH(i)
				End Select

			End With
		Next i

		' Reports each pump's current solved operating point before the model is modified. Indx is
		' rebuilt in the same checked-item order used to fill PumpJctIndex.
		If Pass1 Then
			Pass1MiscString = "Operating point for each pump:"
			Indx = 0
			For i = 0 To chklst_PvSMultiplePumps.Items.Count - 1
				If chklst_PvSMultiplePumps.GetItemChecked(i) = True Then
					Indx = Indx + 1
					If Pass1 Then
						Pass1MiscString = Pass1MiscString & vbCr
						Pass1MiscString = Pass1MiscString & vbTab & JctObj(PumpJctIndex(Indx)).NumberAndName(True, 1, True)

						Select Case FlowType
							Case 0
								GetJctOutputVars(TempJctValue, 30, FlowUnitString, 0, True, -1, False, 3)
							Case 1
								GetJctOutputVars(TempJctValue, 29, FlowUnitString, 0, True, -1, False, 3)
						End Select
						OperatingFlow = TempJctValue(PumpJctIndex(Indx))

						Pass1MiscString = Pass1MiscString & vbTab & CommonNumbers.FormattedNumber(OperatingFlow, OperatingFlow, OperatingFlow, -1) & " " & FlowUnitString

						Select Case PressureType
							Case 1 'Pressure
								GetJctOutputVars(TempJctValue, 6, HeadUnitString, 0, True, -1, False, 3)
							Case 0 'Head
								GetJctOutputVars(TempJctValue, 11, HeadUnitString, 0, True, -1, False, 3)
						End Select
						OperatingPressureHead = -TempJctValue(PumpJctIndex(Indx))   'Invert sign so positive for pump head rise

						Pass1MiscString = Pass1MiscString & vbTab & CommonNumbers.FormattedNumber(OperatingPressureHead, OperatingPressureHead, OperatingPressureHead, -1) & " " & HeadUnitString

						' The percentage is taken from the flow share computed earlier, not from
						' the operating flow shown next to it.
						PercentTotalFlow = tempPumpPressureHeadAvgTDH(Indx) * 100
						Pass1MiscString = Pass1MiscString & vbTab & "Percent of total flow = " & CommonNumbers.FormattedNumber(PercentTotalFlow, PercentTotalFlow, PercentTotalFlow, -1)
					End If
				End If
			Next i
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString

			CurveExplanationString = CurveExplanationString & vbCr & ""
		End If

		'***********************************************************************************************

		'PASS 2.  RUN COMPOSITE CURVE FOR EACH FLOW RATE IN THE SYSTEM CURVE AND GET THE PUMP OPERATING POINTS.
		'THIS SHOULD BE ANALOGOUS TO WHAT THE USER WOULD DO IN PLOTTING THE SYSTEM CURVE BY FIXING PUMP SPEED
		'AND VARYING THE FLOW.

		On Error GoTo ErrorHandler

		'Set pumps to Fixed flow
		If NumberParallelPumps = 1 Then
			For i = 1 To NumberPumpsInComposite
				With JctObj(PumpJctIndex(i))
					Select Case cmb_PVSFlowType.SelectedIndex
						Case 0
							.JPump.PumpType = PumpTypeEnum.FIXED_FLOW
						Case 1
							.JPump.PumpType = PumpTypeEnum.FIXED_MASS_FLOW
					End Select
					.JPump.DesignFlowHeadUnits = FlowUnitString
				End With
			Next
		Else
			i = 1
			With JctObj(PumpJctIndex(i))
				Select Case cmb_PVSFlowType.SelectedIndex
					Case 0
						.JPump.PumpType = PumpTypeEnum.FIXED_FLOW
					Case 1
						.JPump.PumpType = PumpTypeEnum.FIXED_MASS_FLOW
				End Select
				.JPump.DesignFlowHeadUnits = FlowUnitString
			End With
			'Because only the first pump is assigned a flow for the system curve, the others need to be
			'treated as pass through given no active control.
			For i = 2 To NumberPumpsInComposite
				With JctObj(PumpJctIndex(i))
					.SpecialCondition = JunctionSpecialConditionEnum.SPECIALCONDITION_PASSTHROUGH
				End With
			Next
		End If

		'Write explanatory text about how this curve is being generated
		If Pass1 = True Then
			CurveExplanationString = CurveExplanationString & vbCr & ""
			Pass1MiscString = "PLOTTING SYSTEM CURVE"
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			CurveExplanationString = CurveExplanationString & vbCr & ""
			Pass1MiscString = "Note that all pumps below are set to Fixed Flows at the flow rates reported below."
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			Pass1MiscString = "The resulting Head Rise across each pump at the Fixed Flow is also reported below."
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			Pass1MiscString = "The Head Rise across each pump equals the system curve Head Loss at that flowrate through that pump."
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			Pass1MiscString = "The Head Loss values are averaged together to obtain the system curve "
			CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
			CurveExplanationString = CurveExplanationString & vbCr & ""
		End If


		'Set checked control valves to Full Open pass through, the others to Never Fail
		For i = 1 To chklst_PvSControlValves.AFTList.Count
			With chklst_PvSControlValves
				TempValveTagIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
				If .GetItemChecked(i - 1) Then
					With JctObj(TempValveTagIndex)
						.JControlValve.ClosedType = ValveClosedTypeEnum.CLOSED_AS_FULL_OPEN
						.SpecialCondition = JunctionSpecialConditionEnum.SPECIALCONDITION_PASSTHROUGH
						If Pass1 = True Then
							Pass1MiscString = "Control valve "
							Pass1MiscString = Pass1MiscString & JctObj(TempValveTagIndex).NumberAndName(True, 1, True)
							Pass1MiscString = Pass1MiscString & " treated as not controlling and in Full Open state."
							CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
						End If
					End With
				Else
					With JctObj(TempValveTagIndex)
						.JControlValve.ClosedType = ValveClosedTypeEnum.CLOSED_AS_NEVER_FAIL
						If Pass1 = True Then
							Pass1MiscString = "Control valve "
							Pass1MiscString = Pass1MiscString & JctObj(TempValveTagIndex).NumberAndName(True, 1, True)
							Pass1MiscString = Pass1MiscString & " treated as controlling and in Never Fail state (will add pressure if necessary)."
							CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
						End If
					End With
				End If
			End With

		Next i

		DisplayString = "Please wait. Generating pump curve vs. system curve. " & Chr(13)
		Graph.FormGraphCancel.DisplayStatus(DisplayString, True)
		' All three series are always created, but only those allowed by the Show flags are added
		' to the returned list after the loop.
		HSeries = FORMGraph.GraphSeriesSwiftNew() 'Pump System Pressure/head curve with uncorrected piping slope
		JSeries = FORMGraph.GraphSeriesSwiftNew() 'Pump System Pressure/head curve with corrected piping slope
		PumpSeries = FORMGraph.GraphSeriesSwiftNew() 'Piping correction plotted against flows

		' Every station in PumpStationInfo is reset, not only those for the checked pumps. The
		' arrays are sized NumberDataPoints + 2 so PointIndex 1..N+1 fits. The piping data set is
		' seeded with a point at (0, 0).
		If EnableMisaVoFeatures And ShowCorrectedCurves Then
			For Each TempPump1 In PumpStationInfo
				With TempPump1
					.NumFlowPoints = NumberDataPoints + 1
					ReDim .FlowPoint(NumberDataPoints + 1)
					ReDim .PipingdH(NumberDataPoints + 1)
					ReDim .dEGL(NumberDataPoints + 1)
					ReDim .PumpdH(NumberDataPoints + 1)
					ReDim .SystemdH(NumberDataPoints + 1)
					.PumpStationPipingdP = New CRawDataSet
					.PumpStationPipingdP.AddXYData(0, 0, 1, 0, False)
				End With
			Next
		End If

		'PASS 2. Vary system curve flows and solve for composite heads
		For PointIndex = 1 To NumberDataPoints + 1
			' Linear interpolation between the start and end flows. With start 25, end 250 and 10
			' intervals, point 3 gives 2/10 × 225 + 25 = 70.
			CurrentCompositeFlowHead = (PointIndex - 1) / NumberDataPoints * (SystemCurveEndFlow - SystemCurveStartFlow) + SystemCurveStartFlow

			'Set flows for each control pump to the composite pump
			Select Case NumberParallelPumps
				Case 1 'Set all parallel pumps
					NumberCurvesToDraw = NumberPumpsInComposite
					For i = 1 To NumberPumpsInComposite
						DoThisPump(i) = True
					Next i
					For SaveJctNumber = 1 To NumberPumpsInComposite
						' Each pump's flow is its share times the count times the per-pump flow,
						' divided by the junction's own parallel-pump count. For example, share
						' 0.75, 2 pumps and 250 give 375, and a junction modelling 3 parallel
						' pumps gets 125 each. With equal shares, share times count is 1, so each
						' pump gets exactly the per-pump flow.
						JctObj(PumpJctIndex(SaveJctNumber)).JPump.DesignFlowHead = tempPumpPressureHeadAvgTDH(SaveJctNumber) * NumberPumpsInComposite * CurrentCompositeFlowHead / JctObj(PumpJctIndex(SaveJctNumber)).JPump.NumberParallelPumps
					Next SaveJctNumber
				Case 0 'Set single upstream pump
					SaveJctNumber = 1
					JctObj(PumpJctIndex(SaveJctNumber)).JPump.DesignFlowHead = CurrentCompositeFlowHead
			End Select

			tempStr1 = " Pump vs. System Curve, Plot Point # = " & ToSTR(PointIndex) & ", Flow = " _
			 & ToSTR(CurrentCompositeFlowHead) & " " & cmb_PvSXUnits.Text

			Graph.FormGraphCancel.DisplayStatus(DisplayString & " Point " & ToSTR(PointIndex) & " of " & ToSTR(NumberDataPoints + 1) _
			  & ", Flow = " & ToSTR(CurrentCompositeFlowHead) & " " & cmb_PvSXUnits.Text & " .", True)

			' Processes pending window messages so the status display repaints between solver
			' runs.
			Application.DoEvents()

			' Solves the shared model with the fixed flows just set. Every result read below comes
			' from this run.
			SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag, tempStr1) 'Run system at current flow to get composite and piping head rise and flow

			' A solver failure jumps straight to the restoration code, so the block below only
			' runs after a successful solve.
			If ErrorFlag Then GoTo Overpressurized

			If ErrorFlag = False Then
				SumAllPumpFlowHeads = 0
				SumPipingdhWeighted = 0

				Select Case NumberParallelPumps
					Case 1 'Composite pump
						For SaveJctNumber = 1 To NumberPumpsInComposite
							Select Case PressureType
								Case 1 'Pressure
									GetJctOutputVars(TempJctValue, 6, HeadUnitString, 0, True, -1, False, 3)
								Case 0 'Head
									GetJctOutputVars(TempJctValue, 11, HeadUnitString, 0, True, -1, False, 3)
							End Select
							' The junction output is subtracted so that a pump's head or pressure
							' rise adds as a positive number. The sum is averaged over the pumps
							' further down.
							SumAllPumpFlowHeads = SumAllPumpFlowHeads - TempJctValue(PumpJctIndex(SaveJctNumber))
							If Pass1 = True Then
								OperatingFlow = JctObj(PumpJctIndex(SaveJctNumber)).JPump.DesignFlowHead * JctObj(PumpJctIndex(SaveJctNumber)).JPump.NumberParallelPumps
								OperatingPressureHead = -TempJctValue(PumpJctIndex(SaveJctNumber))
								Pass1MiscString = "Pump " & JctObj(PumpJctIndex(SaveJctNumber)).NumberAndName(True, 1, True) & ", Flow = " _
									& CommonNumbers.FormattedNumber(OperatingFlow, OperatingFlow, OperatingFlow, -1) & " " & FlowUnitString
								Pass1MiscString = Pass1MiscString & ", Pressure/Head = " _
								 & CommonNumbers.FormattedNumber(OperatingPressureHead, OperatingPressureHead, OperatingPressureHead, -1) & " " & HeadUnitString
								CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
							End If

							If EnableMisaVoFeatures And ShowCorrectedCurves Then
								' Fetched without a unit string, so SystemdH, dEGL and PipingdH
								' are in feet. This overwrites TempJctValue, which is why the next
								' pump re-fetches at the top of the loop.
								GetJctOutputVars(TempJctValue, 11, "", 0, False, -1, False, 3)
								With PumpStationInfo(PumpStationIndex(SaveJctNumber))
									'Pump flow values
									.FlowPoint(PointIndex) = JctObj(PumpJctIndex(SaveJctNumber)).JPump.DesignFlowHead * JctObj(PumpJctIndex(SaveJctNumber)).JPump.NumberParallelPumps
									.SystemdH(PointIndex) = -TempJctValue(PumpJctIndex(SaveJctNumber))
									GetJctOutputVars(TempJctValue, 10, "", .InletJctIndex, False, -1, False, 3)
									SingleTemp = TempJctValue(.InletJctIndex)
									GetJctOutputVars(TempJctValue, 9, "", .OutletJctIndex, False, -1, False, 3)
									' dEGL is the output value at the station's outlet junction
									' minus the value at its inlet junction.
									.dEGL(PointIndex) = TempJctValue(.OutletJctIndex) - SingleTemp
									' The piping share is the pump's rise minus the station's
									' dEGL. For example, a rise of 120 ft with a dEGL of 100 ft
									' gives 20 ft.
									.PipingdH(PointIndex) = .SystemdH(PointIndex) - .dEGL(PointIndex)
									SumPipingdhWeighted = SumPipingdhWeighted + .dEGL(PointIndex) * tempPumpPressureTDH(SaveJctNumber)
									' Stored in pressure-and-mass-flow form: flow times QJx, and
									' head times this pump's density-based factor.
									.PumpStationPipingdP.AddXYData(.FlowPoint(PointIndex) * QJx(SaveJctNumber), .PipingdH(PointIndex) * tempSystemPressureTDH(SaveJctNumber), 1, 0, False)

									If Pass1 Then
										Pass1MiscString = "  Pump piping dH = " & CommonNumbers.FormattedNumber(.PipingdH(PointIndex), .PipingdH(PointIndex), .PipingdH(PointIndex), -1) & " feet"
										Pass1MiscString = Pass1MiscString & ", System piping dH = " & CommonNumbers.FormattedNumber(.dEGL(PointIndex), .dEGL(PointIndex), .dEGL(PointIndex), -1) & " feet"
										OperatingPressureHead = .dEGL(PointIndex) * tempPumpPressureTDH(SaveJctNumber)
										Pass1MiscString = Pass1MiscString & ",  Corrected Pressure/Head = " _
								& CommonNumbers.FormattedNumber(OperatingPressureHead, OperatingPressureHead, OperatingPressureHead, -1) & " " & HeadUnitString
										CurveExplanationString = CurveExplanationString & vbCr & Pass1MiscString
									End If
								End With
							End If

						Next SaveJctNumber

						' Plots the average piping correction over all pumps, in graph units,
						' against the average pump flow. For example, 20 and 30 ft with a factor
						' of 1 give 25.
						If EnableMisaVoFeatures And ShowCorrectedCurves Then
							SumTempdEGL = 0
							SumTempdEGLFlow = 0
							For SaveJctNumber = 1 To NumberPumpsInComposite
								SumTempdEGL = SumTempdEGL + PumpStationInfo(PumpStationIndex(SaveJctNumber)).PipingdH(PointIndex) * tempPumpPressureTDH(SaveJctNumber)
								SumTempdEGLFlow = SumTempdEGLFlow + PumpStationInfo(PumpStationIndex(SaveJctNumber)).FlowPoint(PointIndex)
							Next
							SumTempdEGL = SumTempdEGL / NumberPumpsInComposite
							SumTempdEGLFlow = SumTempdEGLFlow / NumberPumpsInComposite
							FORMGraph.GraphSeriesAddPoint(PumpSeries, SumTempdEGLFlow, SumTempdEGL)
						End If

					Case 0 'Single pump
						SaveJctNumber = 1
						Select Case PressureType
							Case 1 'Pressure
								GetJctOutputVars(TempJctValue, 6, HeadUnitString, 0, True, -1, False, 3)
							Case 0 'Head
								GetJctOutputVars(TempJctValue, 11, HeadUnitString, 0, True, -1, False, 3)
						End Select
						' In series only the first pump carries the set flow, so its rise alone is
						' the system value.
						SumAllPumpFlowHeads = SumAllPumpFlowHeads - TempJctValue(PumpJctIndex(SaveJctNumber))
				End Select

				With FORMGraph
					'Composite system curve point
					Select Case NumberParallelPumps
						Case 1
							' Averages the rises over the pumps and plots them at the total flow.
							' For example, rises of 110 and 130 at a per-pump flow of 250 give 120
							' at 500. TrueValue is set only on this parallel path.
							Value = SumAllPumpFlowHeads / NumberCurvesToDraw
							If ShowCorrectedCurves Then TrueValue = SumPipingdhWeighted / NumberCurvesToDraw
							CurrentFlow = CurrentCompositeFlowHead * NumberPumpsInComposite
							If Pass1 Then
								OperatingFlow = CurrentCompositeFlowHead * NumberPumpsInComposite
								OperatingPressureHead = SumAllPumpFlowHeads / NumberCurvesToDraw
							End If
						Case 0
							Value = SumAllPumpFlowHeads
							CurrentFlow = CurrentCompositeFlowHead
							If Pass1 Then
								OperatingFlow = CurrentCompositeFlowHead
								OperatingPressureHead = SumAllPumpFlowHeads
							End If
					End Select
					FORMGraph.GraphSeriesAddPoint(HSeries, CurrentFlow, Value)
					If ShowCorrectedCurves Then FORMGraph.GraphSeriesAddPoint(JSeries, CurrentFlow, TrueValue)

					If Pass1 Then
						MiscString = "Graphed Data Point #" & PointIndex & " Composite System Flow = " & CommonNumbers.FormattedNumber(OperatingFlow, OperatingFlow, OperatingFlow, -1)
						MiscString = MiscString & vbCr & "Graphed Data Point #" & PointIndex & " Composite System Pressure/Head = " _
				& CommonNumbers.FormattedNumber(OperatingPressureHead, OperatingPressureHead, OperatingPressureHead, -1) & " " & HeadUnitString
						CurveExplanationString = CurveExplanationString & vbCr & MiscString
						If ShowCorrectedCurves Then
							MiscString = "  Corrected Data Point #" & PointIndex & " Composite System Pressure/Head = " _
						& CommonNumbers.FormattedNumber(TrueValue, TrueValue, TrueValue, -1) & " " & HeadUnitString
							CurveExplanationString = CurveExplanationString & vbCr & MiscString
							MiscString = "  (Avg pump correction Pressure/Head = " _
						& CommonNumbers.FormattedNumber(SumTempdEGL, SumTempdEGL, SumTempdEGL, -1) & " " & HeadUnitString
							MiscString = MiscString & " at flow = " & CommonNumbers.FormattedNumber(SumTempdEGLFlow, SumTempdEGLFlow, SumTempdEGLFlow, -1) _
										& " " & FlowUnitString & ")"
							CurveExplanationString = CurveExplanationString & vbCr & MiscString
						End If
						CurveExplanationString = CurveExplanationString & vbCr & ""
					End If

				End With
			End If
		Next PointIndex
		' Turns the handler off, so errors during the restoration below are not routed to
		' ErrorHandler.
		On Error GoTo 0

		' Series are added in a fixed order: SYSTEM first, then SYSTEMCorrected and
		' PumpCorrectionLoss.
		If ShowOriginalCurves Then
			HSeries.LegendText = "SYSTEM"
			ListOfSeries.Add(HSeries)
		End If
		If ShowCorrectedCurves Then
			JSeries.LegendText = "SYSTEM" & "Corrected"
			ListOfSeries.Add(JSeries)
			PumpSeries.LegendText = "PumpCorrectionLoss"
			ListOfSeries.Add(PumpSeries)
		End If
		DisplayString = ""
		Graph.FormGraphCancel.DisplayStatus(DisplayString, True)

		'Restore the original modeling conditions to all pumps and valves
		For i = 1 To NumberPumpsInComposite
			' The snapshots are copied back before the final solve, so the solver runs on the
			' original pump and valve settings.
			JctObj(PumpJctIndex(i)).CopyMeFrom(TempPump(i), 5)
			TempPump(i) = Nothing
			PumpConfig(i) = Nothing
		Next
		For i = 0 To chklst_PvSControlValves.AFTList.Count - 1
			TempValveTagIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
			JctObj(TempValveTagIndex).CopyMeFrom(TempValve(i + 1), 5)
			TempValve(i + 1) = Nothing
		Next i

		' Rebuilds the internal arrays, re-solves and unarchives stored output so the shared
		' results match the restored model again.
		SetupBasicInternalJctArrays()
		tempStr1 = ""
		SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag, tempStr1)
		COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
		SortOutputByTag()
		' Without nonlinear pump curves, the form switches to plain system-curve usage.
		If NonLinearCurvesExist = False Then mFormUsageType = formusageEnum.formusageGraphSystemCurve

		Graph.FormGraphCancel.DisplayStatus("", True)

		Return ListOfSeries

' Reached after a solver failure or through Resume from ErrorHandler. Series are only added after
' the loop, so the list returned from here is always empty.
Overpressurized:
		' Disables error handling so a failure during restoration cannot loop back into
		' ErrorHandler.
		On Error GoTo 0
		CompositePumpCurveData = Nothing
		Graph.FormGraphCancel.DisplayStatus("", True)
		'Restore the original modeling conditions to all pumps and valves
		For i = 1 To NumberPumpsInComposite
			JctObj(PumpJctIndex(i)).CopyMeFrom(TempPump(i), 5)
			TempPump(i) = Nothing
			PumpConfig(i) = Nothing
		Next
		For i = 0 To chklst_PvSControlValves.AFTList.Count - 1
			TempValveTagIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
			JctObj(TempValveTagIndex).CopyMeFrom(TempValve(i + 1), 5)
			TempValve(i + 1) = Nothing
		Next

		SetupBasicInternalJctArrays()
		tempStr1 = ""
		SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag, tempStr1)
		COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
		SortOutputByTag()

		' Set after the restoring solver run, because that run receives ErrorFlag by reference and
		' may change it.
		ErrorFlag = True
		Return ListOfSeries

ErrorHandler:
		CompositePumpCurveData = Nothing
		ErrorFlag = True
		MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
		' Resume clears the error state and continues into the same restoration the solver-failure
		' path uses.
		Resume Overpressurized

	End Function

End Class
