' Keeps a multi-selection of graph parameters to one unit type, and builds the pump system curve
' graph. Both ChkParamConsistency overloads take the item the user just picked as the reference,
' read its unit type from COMPDATA, and clear any other chosen item whose unit type differs,
' setting Changed when they do. DrawPumpSystemCurve checks the pump and flow-range inputs and gets
' curve series from the single or multiple pump routines. It adds those series to FORMGraph's
' chart in key order, then sets the legend, labels, generation details and mFormUsageType.
Option Compare Text

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form

	Private Sub ChkParamConsistency(ByRef Changed As Boolean, ByRef List1 As AFTListBox)
		Dim i, CompNumber, ListItemUnitType As Integer

		' With a single selection there is nothing to compare against, so nothing can be
		' inconsistent.
		If List1.SelectedItems.Count = 1 Then
			Exit Sub
		End If

		Select Case mFormUsageType
			Case formusageEnum.formusageGraphSolutions
				With List1
					' check inconsistencies
					CompNumber = List1.Items(.SelectedIndexLast).Value
					' Filter index 0 reads pipe output parameters and 1 reads junction ones; any
					' other index leaves ListItemUnitType at 0.
					Select Case cmb_SolutionsComponentsFilter.SelectedIndex
						Case 0
							ListItemUnitType = COMPDATA.PipeOutputParams(CompNumber).UnitType
						Case 1
							ListItemUnitType = COMPDATA.JctOutputParams(CompNumber).UnitType
					End Select

					' remove inconsistent selected items
					For i = 0 To (.Items.Count - 1)
						' The reference item is skipped so that it always stays selected.
						If i <> .SelectedIndexLast Then
							If .GetSelected(i) Then
								CompNumber = List1.Items(i).Value
								Select Case cmb_SolutionsComponentsFilter.SelectedIndex
									Case 0
										If ListItemUnitType <> COMPDATA.PipeOutputParams(CompNumber).UnitType Then
											.SetSelected(i, False)
											Changed = True
										End If
									Case 1
										If ListItemUnitType <> COMPDATA.JctOutputParams(CompNumber).UnitType Then
											.SetSelected(i, False)
											Changed = True
										End If
								End Select
							End If
						End If
					Next
				End With
			Case Else
				With List1
					' check inconsistencies
					CompNumber = List1.Items(.SelectedIndex).Value
					' Here the unit type is found indirectly: the profile parameter gives an inlet
					' pipe output type, and that type indexes PipeOutputParams.
					ListItemUnitType = (COMPDATA.PipeOutputParams(GRAPHICS.PipeProfileParameters(CompNumber).InletPipeOutputType).UnitType)

					' remove inconsistent selected items
					For i = 0 To (.Items.Count - 1)
						If i <> .SelectedIndex Then
							If .GetSelected(i) Then
								CompNumber = List1.Items(i).Value
								If ListItemUnitType <> (COMPDATA.PipeOutputParams(GRAPHICS.PipeProfileParameters(CompNumber).InletPipeOutputType).UnitType) Then
									.SetSelected(i, False)
									Changed = True
								End If
							End If
						End If
					Next
				End With
		End Select

	End Sub

	Private Sub ChkParamConsistency(ByRef Changed As Boolean, ByRef List1 As AFTCheckedListBox)
		Dim i, CompNumber, ListItemUnitType As Integer
		Dim SelectedIndice As Integer

		' The checks below require the selected row to be checked, because it serves as the
		' reference; with one checked item, no selection, or an unchecked selection, nothing is
		' changed.
		If List1.CheckedItems.Count = 1 Then
			Exit Sub
		End If
		If List1.SelectedIndex = -1 Then
			Exit Sub
		End If
		If List1.GetItemChecked(List1.SelectedIndex) = False Then
			Exit Sub
		End If

		Select Case mFormUsageType
			Case formusageEnum.formusageGraphSolutions
				With List1
					' check inconsistencies
					CompNumber = List1.SelectedItem.Value
					Select Case cmb_SolutionsComponentsFilter.SelectedIndex
						Case 0
							ListItemUnitType = COMPDATA.PipeOutputParams(CompNumber).UnitType
						Case 1
							ListItemUnitType = COMPDATA.JctOutputParams(CompNumber).UnitType
					End Select

					' Indices are collected first and unchecked after the loop, because unchecking
					' inside the For Each would change the CheckedIndices collection being walked.
					Dim IndicesToUncheck As New List(Of Integer)

					' remove inconsistent selected items
					For Each SelectedIndice In .CheckedIndices
						If SelectedIndice = .SelectedIndex Then
							Continue For
						End If
						CompNumber = List1.Items(SelectedIndice).Value
						Select Case cmb_SolutionsComponentsFilter.SelectedIndex
							Case 0
								If ListItemUnitType <> COMPDATA.PipeOutputParams(CompNumber).UnitType Then
									IndicesToUncheck.Add(SelectedIndice)
									Changed = True
								End If
							Case 1
								If ListItemUnitType <> COMPDATA.JctOutputParams(CompNumber).UnitType Then
									IndicesToUncheck.Add(SelectedIndice)
									Changed = True
								End If
						End Select
					Next
					For Each IndexToUncheck As Integer In IndicesToUncheck
						' because checklistbox did not prevent user from unchecking last selected
						' therefore can use .CheckedIndices.Count to prevent accidental change of value 
						.SetItemChecked(IndexToUncheck, False)
					Next

				End With
			Case Else
				With List1
					' check inconsistencies
					CompNumber = List1.Items(.SelectedIndex).Value
					ListItemUnitType = (COMPDATA.PipeOutputParams(GRAPHICS.PipeProfileParameters(CompNumber).InletPipeOutputType).UnitType)

					' remove inconsistent selected items
					For i = 0 To (.Items.Count - 1)
						If i <> .SelectedIndex Then
							If .GetItemChecked(i) = True Then
								CompNumber = List1.Items(i).Value
								If ListItemUnitType <> (COMPDATA.PipeOutputParams(GRAPHICS.PipeProfileParameters(CompNumber).InletPipeOutputType).UnitType) Then
									.SetItemChecked(i, False)
									Changed = True
								End If
							End If
						End If
					Next
				End With
		End Select

	End Sub

	Private Sub DrawPumpSystemCurve(ByRef ErrorFlag As Boolean)
		Dim ErrorString As String

		ErrorString = ""

		' Only the first failing check sets the message. Curve type 0 uses the single-pump list,
		' and higher types use the checked multiple-pump list.
		If (cmb_PvSCurveType.SelectedIndex > 0) And (chklst_PvSMultiplePumps.CheckedItems.Count = 0) Then
			ErrorString = "No pumps selected. Cannot create graph."
		ElseIf (cmb_PvSCurveType.SelectedIndex = 0) And (lst_PvSSinglePumps.SelectedIndex = -1) Then
			ErrorString = "No pump selected. Cannot create graph."
		ElseIf Len(cmb_PvSDataPoints.Text) = 0 Then
			ErrorString = "Please specify number of data points."
		ElseIf Len(txt_PvSFlowStart.Text) = 0 Then
			ErrorString = "Please specify starting flow rate."
		ElseIf Len(txt_PvSFlowEnd.Text) = 0 Then
			ErrorString = "Please specify ending flow rate."
		Else
			' Start must be strictly below end, so a start of 100 with an end of 100 is rejected.
			If CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False) >= CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False) Then
				ErrorString = "Ending flow must be greater than starting flow."
			End If
		End If

		' On any message the flag is set and the method returns before the chart is touched.
		If Len(ErrorString) > 0 Then
			ErrorFlag = True
			MsgBoxtoErrorMsg(ErrorString, MsgBoxStyle.Information, AFTAppName)
			Exit Sub
		End If

		SystemCurveValveStateChangesAllowed = CommonControls.IsCheckBoxChecked(chk_PvSValveStateChanges)
		' Cleared here, then copied to FORMGraph.GenerationDetails near the end of the method.
		CurveExplanationString = ""

		' When EnableMisaVoFeatures is on, no series are added and the method goes straight to the
		' legend and labels.
		If Not EnableMisaVoFeatures Then
			Dim ListOfSystemCurvesAsPressureFlowSeries As List(Of DevExpress.XtraCharts.Series) = Nothing
			Dim fullList_OF_SystemCurves_As_Pressure_Flow_Series As List(Of DevExpress.XtraCharts.Series) = Nothing

			Select Case cmb_PvSCurveType.SelectedIndex
				Case 0
					ListOfSystemCurvesAsPressureFlowSeries = DrawSinglePumpSystemCurve(ErrorFlag, False)
					If chk_PVSShowPumpCurveAtFullSpeed.Checked Then
						fullList_OF_SystemCurves_As_Pressure_Flow_Series = DrawSinglePumpSystemCurve(ErrorFlag, True)
					End If
				Case 1, 2
					Dim NumberOfPumps As Integer = chklst_PvSMultiplePumps.CheckedItems.Count
					' Validation already rules out zero checked pumps; exactly one checked pump
					' falls back to the single-pump routine even for types 1 and 2.
					If NumberOfPumps > 1 Then
						ListOfSystemCurvesAsPressureFlowSeries = DrawMultiplePumpSystemCurve(ErrorFlag, False)
						If chk_PVSShowPumpCurveAtFullSpeed.Checked Then
							fullList_OF_SystemCurves_As_Pressure_Flow_Series = DrawMultiplePumpSystemCurve(ErrorFlag, True)
						End If
					ElseIf NumberOfPumps = 1 Then
						ListOfSystemCurvesAsPressureFlowSeries = DrawSinglePumpSystemCurve(ErrorFlag, False)
						If chk_PVSShowPumpCurveAtFullSpeed.Checked Then
							fullList_OF_SystemCurves_As_Pressure_Flow_Series = DrawSinglePumpSystemCurve(ErrorFlag, True)
						End If
					End If
			End Select

			' Series are keyed by legend text so that the sorted dictionary fixes the order in
			' which they are added to the chart. Keys must be unique across both lists, since Add
			' throws on a duplicate key.
			Dim MapOfWindPressurFlowSeriesOntoKey As New SortedDictionary(Of String, DevExpress.XtraCharts.Series)

			For Each SeriesOfWindPressureCurve As DevExpress.XtraCharts.Series In ListOfSystemCurvesAsPressureFlowSeries
				If IsNumeric(SeriesOfWindPressureCurve.LegendText) Then
					' Numeric legends get a "P" prefix, so a legend of "3" becomes "P3".
					MapOfWindPressurFlowSeriesOntoKey.Add("P" & SeriesOfWindPressureCurve.LegendText, SeriesOfWindPressureCurve)
				Else
					MapOfWindPressurFlowSeriesOntoKey.Add(SeriesOfWindPressureCurve.LegendText, SeriesOfWindPressureCurve)
				End If
			Next
			If fullList_OF_SystemCurves_As_Pressure_Flow_Series Is Nothing Then
			Else
				For Each SeriesOfWindPressureCurve As DevExpress.XtraCharts.Series In fullList_OF_SystemCurves_As_Pressure_Flow_Series
					If IsNumeric(SeriesOfWindPressureCurve.LegendText) Then
						' Full-speed series drop any sign and gain a "100" suffix, so "-3" becomes
						' "P3100" and cannot clash with the "P3" key above.
						MapOfWindPressurFlowSeriesOntoKey.Add("P" & Math.Abs(CInt(SeriesOfWindPressureCurve.LegendText)) & "100", SeriesOfWindPressureCurve)
					Else
						MapOfWindPressurFlowSeriesOntoKey.Add(SeriesOfWindPressureCurve.LegendText, SeriesOfWindPressureCurve)
					End If
				Next
			End If

			For Each SortedKey As String In MapOfWindPressurFlowSeriesOntoKey.Keys
				FORMGraph.GRA_Data.Series.Add(MapOfWindPressurFlowSeriesOntoKey(SortedKey))
				' The series just added is the last one in the collection; a series keyed "X" is
				' moved onto a second Y axis. Option Compare Text makes this test
				' case-insensitive.
				If SortedKey = "X" Then CType(FORMGraph.GRA_Data.Series(FORMGraph.GRA_Data.Series.Count - 1).View, DevExpress.XtraCharts.SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift()
			Next
		End If

		SetDefaultLegend(ErrorFlag)

		' The form is switched to pump system curve mode before SetDefaultLabels runs.
		mFormUsageType = formusageEnum.formusagePumpSystemCurve
		SetDefaultLabels()

		'add details to the generation details textbox
		FORMGraph.GenerationDetails = CurveExplanationString

		If opt_PvSFlowRangeAutomatic.Checked Then
			' When the automatic flow range is chosen, the show-all display-pairs handler is
			' called directly, with the option button as sender.
			OPT_DisplayPairs_ShowAll_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs)
		End If

	End Sub

End Class
