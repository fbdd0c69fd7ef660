' Option Compare Text makes every string comparison here case-insensitive, which includes the
' grid-text checks in the AfterEdit handlers. The code fills the transient parameter tree and its
' unit lists for the chosen object type, and it works out how many plots a graph needs. It also
' gathers the selected pipe tags from list boxes and builds one chart series per checked
' steady-state parameter. The grid edit handlers keep flow-path objects in step with what the user
' picks in the profile and gradeline grids. Results go into the shared FORMGraph object
' (GraphGrTransObj, PipeAxisXIndex, GRA_Data) and the tvw_XTSParameters tree.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form

	''*********************************************************************************************
	''*********************************************************************************************

	Sub LoadXTSParameters(ByVal cmb As AFTComboBox)


		Dim ObjType As COMPDATA.objtypesEnum
		Dim ParamDataName As String
		Dim PrefUnits As String
		Dim OutputData As COutputParam
		' -1 means no default parameter has been chosen yet; the checks below only fill it while
		' it still holds -1, unless a preferred ID overrides it.
		Dim ParamDefaultID As Integer = -1
		Dim UnitDictionary As New Dictionary(Of Integer, String)
		Dim ParamDataUnitType As Integer
		Dim I As AFTListItem

		Dim ParamUnit As Integer
		Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
		Dim Row As DataRow
		Dim ID As Integer

		' With no object type selected there is no parameter table to read from, so nothing is
		' loaded.
		If cmb_XTSTypes.SelectedIndex = -1 Then
			Exit Sub
		End If

		ObjType = cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value

		' The tree is emptied first so a repeat call rebuilds it rather than appending to it.
		tvw_XTSParameters.ParametersClear()

		' Each list item's Value is used as the index into the output-parameter table that belongs
		' to the selected object type.
		For Each I In cmb.Items
			Select Case ObjType
				Case COMPDATA.objtypesEnum.objtypePipeTransient
					OutputData = COMPDATA.PipeTransOutputParams(I.Value)

					Select Case (I.Value)

						' Pipe defaults follow a priority: 14 beats 8, 8 beats 9, 9 beats 15, and
						' any of these replaces a default taken from another ID. For example,
						' items in the order 3, 9, 8, 15 give the default 3, then 9, then 8, and
						' it stays 8.
						Case 8, 9, 14, 15
							If (I.Value = 14) Then
								ParamDefaultID = I.Value
							End If
							If (I.Value = 8) AndAlso (ParamDefaultID <> 14) Then
								ParamDefaultID = I.Value
							End If
							If (I.Value = 9) AndAlso (ParamDefaultID <> 14) And (ParamDefaultID <> 8) Then
								ParamDefaultID = I.Value
							End If
							If (I.Value = 15) AndAlso (ParamDefaultID <> 14) And (ParamDefaultID <> 9) And (ParamDefaultID <> 8) Then
								ParamDefaultID = I.Value
							End If

						' Any other ID becomes the default only if nothing was chosen before it,
						' so the first such item wins.
						Case Else
							If (ParamDefaultID = -1) Then
								ParamDefaultID = I.Value
							End If

					End Select

				Case COMPDATA.objtypesEnum.objtypeJctTransient
					OutputData = COMPDATA.JctTransOutputParams(I.Value)
					' Junctions take the ID of the first parameter in the list as the default.
					If (ParamDefaultID = -1) Then
						ParamDefaultID = OutputData.ID
					End If

				Case COMPDATA.objtypesEnum.objtypePumpTransient
					OutputData = COMPDATA.PumpTransSumOutputParams(I.Value)

					Select Case (I.Value)

						' ID 6 is set with no condition, so it ends as the pump default wherever
						' it appears in the list.
						Case 6
							ParamDefaultID = I.Value

						Case Else
							If (ParamDefaultID = -1) Then
								ParamDefaultID = I.Value
							End If
					End Select


				Case COMPDATA.objtypesEnum.objtypeValveTransient
					OutputData = COMPDATA.ValveTransSumOutputParams(I.Value)
					If (ParamDefaultID = -1) Then
						ParamDefaultID = OutputData.ID
					End If

				Case COMPDATA.objtypesEnum.objtypeHexTransient
					OutputData = COMPDATA.HexTransSumOutputParams(I.Value)
					If (ParamDefaultID = -1) Then
						ParamDefaultID = OutputData.ID
					End If

				Case COMPDATA.objtypesEnum.objtypeTankTransient
					OutputData = COMPDATA.TankTransSumOutputParams(I.Value)
					If (ParamDefaultID = -1) Then
						ParamDefaultID = OutputData.ID
					End If

			End Select

			' The tree row pairs the item's display name with its table unit type.
			ParamUnit = OutputData.UnitType
			ParamDataName = I.Name
			tvw_XTSParameters.ParametersAdd(ParamDataName, I.Value, ParamUnit)
		Next I


		' Each top-level node, and its first child if it has one, shows the default parameter.
		For Each Node In tvw_XTSParameters.tvw_Params.Nodes
			Node.SetValue(tvw_XTSParameters.clParameter, ParamDefaultID)
			If (Node.Nodes.Count > 0) Then
				Node.Nodes.Item(0).SetValue(tvw_XTSParameters.clParameter, ParamDefaultID)
			End If
		Next Node
		tvw_XTSParameters.AFTDefaultParameter = ParamDefaultID

		tvw_XTSParameters.UnitsClear()
		' Second pass over the tree's own table, where column 1 holds the parameter ID; rows with
		' a negative ID are skipped.
		For Each Row In tvw_XTSParameters.ParametersAndUnits.Tables(0).Rows

			' Errors are discarded row by row, so one bad row does not stop the units of the rest
			' from loading.
			Try
				If (Row.Item(1) > -1) Then

					Select Case ObjType

						Case COMPDATA.objtypesEnum.objtypePipeTransient
							ParamUnit = COMPDATA.PipeTransOutputParams(Row.Item(1)).UnitType
						Case COMPDATA.objtypesEnum.objtypeJctTransient
							ParamUnit = COMPDATA.JctTransOutputParams(Row.Item(1)).UnitType
						Case COMPDATA.objtypesEnum.objtypePumpTransient
							ParamUnit = COMPDATA.PumpTransSumOutputParams(Row.Item(1)).UnitType
						Case COMPDATA.objtypesEnum.objtypeValveTransient
							ParamUnit = COMPDATA.ValveTransSumOutputParams(Row.Item(1)).UnitType
						Case COMPDATA.objtypesEnum.objtypeHexTransient
							ParamUnit = COMPDATA.HexTransSumOutputParams(Row.Item(1)).UnitType
						Case COMPDATA.objtypesEnum.objtypeTankTransient
							ParamUnit = COMPDATA.TankTransSumOutputParams(Row.Item(1)).UnitType

					End Select

					If (ParamUnit >= 0) Then
						PrefUnits = COMPDATA.ParameterData.PreferredUnits(ParamUnit)
					Else
						PrefUnits = "None"
					End If

					' A unit type of -1 empties the dictionary, so a dimensionless parameter adds
					' no unit choices. Any other type gets a fresh dictionary from
					' LoadUnitsInDictionary.
					Select Case (ObjType)

						Case COMPDATA.objtypesEnum.objtypePipeTransient
							If (COMPDATA.PipeTransOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.PipeTransOutputParams(Row.Item(1)).UnitType)
							End If

						Case COMPDATA.objtypesEnum.objtypeJctTransient
							If (COMPDATA.JctTransOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.JctTransOutputParams(Row.Item(1)).UnitType)
							End If

						Case COMPDATA.objtypesEnum.objtypePumpTransient
							If (COMPDATA.PumpTransSumOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.PumpTransSumOutputParams(Row.Item(1)).UnitType)
							End If

						Case COMPDATA.objtypesEnum.objtypeValveTransient
							If (COMPDATA.ValveTransSumOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.ValveTransSumOutputParams(Row.Item(1)).UnitType)
							End If

						Case COMPDATA.objtypesEnum.objtypeHexTransient
							If (COMPDATA.HexTransSumOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.HexTransSumOutputParams(Row.Item(1)).UnitType)
							End If

						Case COMPDATA.objtypesEnum.objtypeTankTransient
							If (COMPDATA.TankTransSumOutputParams(Row.Item(1)).UnitType = -1) Then
								UnitDictionary.Clear()
							Else
								UnitDictionary = LoadUnitsInDictionary(COMPDATA.TankTransSumOutputParams(Row.Item(1)).UnitType)
							End If

					End Select

					' Each unit's name and ID is added under the parameter's unit type, so the
					' tree can match units to parameters.
					For Each ID In UnitDictionary.Keys
						tvw_XTSParameters.UnitsAdd(UnitDictionary(ID), ID, ParamUnit)
					Next ID
				End If
			Catch ex As Exception

			End Try
		Next Row

		' The max, min, SS and DA columns are hidden for this view.
		tvw_XTSParameters.clMax.Visible = False
		tvw_XTSParameters.clMin.Visible = False
		tvw_XTSParameters.clSS.Visible = False
		tvw_XTSParameters.clDA.Visible = False

		' Runs only after every unit has been added, so it sees the full unit set.
		tvw_XTSParameters.CheckUnits()

	End Sub

	''' <summary>
	''' Selects every item in the list box.
	''' </summary>
	Private Sub SelectAll(ByRef List1 As AFTListBox)
		Dim i As Integer
		With List1
			For i = 0 To .Items.Count - 1
				.SetSelected(i, True)
			Next i
		End With
	End Sub
	''' <summary>
	''' Returns the number of plots for the current form usage. Usages not listed return 0.
	''' </summary>
	Private Function CalcNumPlots(ByRef ErrorFlag As Boolean) As Integer

		' Cleared first, so in the profile case below the check is always false and the result is
		' 10.
		ErrorFlag = False
		Select Case mFormUsageType
			Case formusageEnum.formusageTransientWHPipeData
				CalcNumPlots = lst_TransientPipeSections.Items.Count
			Case formusageEnum.formusageTransientWHJctData
				CalcNumPlots = lst_TransientJunctions.Items.Count

			Case formusageEnum.formusageGraphProfile


				If ErrorFlag = True Then
					CalcNumPlots = 0
				Else
					CalcNumPlots = 10
				End If

			Case formusageEnum.formusageGraphGradeline

				' Builds the gradeline path, which can set ErrorFlag; on failure no plots are
				' reported.
				Call Show_TransientGradelineOnPath(ErrorFlag, True)
				If ErrorFlag = True Then
					CalcNumPlots = 0
				Else
					CalcNumPlots = FORMGraph.GraphGrTransObj.NumGradelinePlots
				End If

			Case formusageEnum.formusageTransientXTSData
				CalcNumPlots = chklst_XTSObjects.CheckedItems.Count

			Case formusageEnum.formusageTransientWHForceData
				' Counts the selected rows in column 0 of the forces grid.
				CalcNumPlots = CommonControls.NumberOfSelectedItemsInGrid(GRD_ForcesGraphData, 0)


		End Select

	End Function
	''' <summary>
	''' Fills a 1-based array of pipe numbers from the selected items; slot 0 is not used. For
	''' example, 3 selected items give an array of length 4 with numbers in slots 1 to 3.
	''' </summary>
	Private Sub GetPipeArrayFromList(ByRef List1 As AFTListBox, ByRef SelectedPipeTags() As Integer, ByRef NumPipes As Integer)

		Dim i, NumSelectedPipes As Integer
		Dim PipeListNum As Integer

		NumPipes = List1.SelectedItems.Count


		ReDim SelectedPipeTags(NumPipes)

		NumSelectedPipes = 0

		With List1
			For i = 0 To .Items.Count - 1

				If .GetSelected(i) Then
					NumSelectedPipes = NumSelectedPipes + 1
					' The item Value is an index into PipeObj; the stored value is that pipe's
					' Number, not the index.
					PipeListNum = List1.Items.Item(i).Value
					SelectedPipeTags(NumSelectedPipes) = PipeObj(PipeListNum).Number
				End If
			Next i
		End With
	End Sub
	''' <summary>
	''' Builds a 1-based array of the checked items' Values, growing it one slot at a time;
	''' indeterminate items count as unchecked.
	''' </summary>
	Private Sub GetPipeArrayFromList(ByRef List1 As AFTCheckedListBox, ByRef SelectedPipeTags() As Integer, ByRef NumPipes As Integer)

		Dim i As Integer
		Dim NumPipesInList As Integer = 1

		NumPipes = List1.CheckedItems.Count

		For i = 0 To List1.Items.Count - 1

			If (List1.GetItemCheckState(i) = CheckState.Indeterminate) Or (List1.GetItemCheckState(i) = CheckState.Unchecked) Then
				'DO NOTHING
			Else

				ReDim Preserve SelectedPipeTags(NumPipesInList)
				SelectedPipeTags(NumPipesInList) = List1.Items.Item(i).Value
				NumPipesInList = NumPipesInList + 1

			End If
		Next i
		' NumPipes is taken from the array length rather than the checked count. For example, two
		' checked items give length 3, so NumPipes is 2.
		NumPipes = SelectedPipeTags.Length - 1
	End Sub

	''' <summary>
	''' Draws one chart series per checked parameter, with one point per checked pipe or junction.
	''' </summary>
	Private Sub Show_SelectedSolutions(ByRef ErrorFlag As Boolean)

		'----NOTES----
		'USES CHECKED LISTS
		'SolutionComponents includes all Pipes/Junctions

		Dim J As Integer  ' counter
		Dim i As Integer
		Dim PointClickedComp As Integer  '  counts pipes/junctions as numbered in chklst (ie PipeSelected)
		Dim PointClickedSeries As Integer  ' counts the series as numbered in chklst
		Dim strOutputName As String
		Dim PointAt As Single
		Dim NumComponentsPerTimeSeries As Integer
		Dim PointDataMax As Single
		Dim PointDataMin As Single
		Dim strUnits As String
		Dim CompTag, CompIndex, ParameterIndex, TextOnly, ListIndex As Integer
		Dim TextOnlyOutput As Boolean
		Dim PipeOutput As Boolean


		'VerifyUserInput
		If chklst_SolutionsComponents.CheckedItems.Count = 0 Then


			' Filter index 0 means pipes and any other index means junctions, which decides the
			' message wording.
			If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
				Dim ErrMsg As String = "At least two pipe must be selected. Cannot produce graph."
				MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
			Else
				Dim ErrMsg As String = "At least two junctions must be selected. Cannot produce graph."
				MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
			End If

			ErrorFlag = True
			Exit Sub


		ElseIf chklst_SolutionsParameters.CheckedItems.Count = 0 Then

			Dim ErrMsg As String = "No parameters are specified. Cannot produce graph."
			MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
			ErrorFlag = True
			Exit Sub

		End If


		PointClickedComp = 0
		PointClickedComp = chklst_SolutionsComponents.CheckedItems.Count

		PointClickedSeries = 0

		ListIndex = 0

		TextOnly = 0
		Dim ParameterString As String
		Dim DataValues() As Double

		Dim CompStr As String  ' used to identify whether pipe or junction
		Dim TextComponent() As String

		' The value arrays are sized to the largest pipe or junction index so they can be read
		' directly by component index.
		Select Case cmb_SolutionsComponentsFilter.SelectedIndex

			Case 0

				PipeOutput = True
				TextOnlyOutput = False
				ReDim DataValues(MaxPipeIndex)
				ReDim TextComponent(MaxPipeIndex)

				With chklst_SolutionsParameters
					CompStr = COMPDATA.PipeOutputParams(.CheckedItems.Item(0).Value).OutputCtrlName
				End With

			Case 1

				PipeOutput = False
				TextOnlyOutput = True

				ReDim DataValues(MaxJctIndex)
				ReDim TextComponent(MaxJctIndex)

				With chklst_SolutionsParameters
					CompStr = COMPDATA.JctOutputParams(.CheckedItems.Item(0).Value).OutputCtrlName
				End With

		End Select
		' Labels and legend are reset before any series is added.
		Call SetDefaultLabels()


		' The min starts very high and the max at zero so the first plotted value replaces them.
		PointDataMax = 0.0#
		PointDataMin = 1.0E+31
		Call SetDefaultLegend(ErrorFlag)

		With FORMGraph
			For i = 0 To chklst_SolutionsParameters.CheckedItems.Count - 1

				' Cleared for each parameter, so after the loop it holds only the tags of the last
				' series.
				FORMGraph.PipeAxisXIndex.Clear()
				ParameterIndex = chklst_SolutionsParameters.CheckedItems.Item(i).Value

				' With no unit selected, an empty unit string is passed to the output getters.
				If cmb_SolutionsYUnits.SelectedIndex = -1 Then
					strUnits = ""
				Else
					strUnits = cmb_SolutionsYUnits.SelectedItem.name
				End If

				If PipeOutput = True Then


					' Text-only parameters come back as strings and are turned into numbers below.
					' ListIndex is an Integer, so True is stored as -1 and still equals True in
					' the later test.
					If COMPDATA.PipeOutputParams(ParameterIndex).TextOnlyOutput = True Then

						GetPipeInputVars(TextComponent, ParameterIndex, 0, 0, -1)
						ListIndex = True

					Else

						GetPipeOutputVars(DataValues, ParameterIndex, strUnits, 0, True, True, -1, False, 3)
						ListIndex = False
					End If
				Else


					If COMPDATA.JctOutputParams(ParameterIndex).TextOnlyOutput = True Then

						GetJctInputVars(TextComponent, ParameterIndex, 0, -1)
						ListIndex = True

					Else
						Call GetJctOutputVars(DataValues, ParameterIndex, strUnits, 0, True, -1, False, 3)
						ListIndex = False

					End If


				End If
				PointClickedSeries = PointClickedSeries + 1
				' Each point's X value is J, the component's position in the checked list, and
				' PipeAxisXIndex keeps its tag in the same order.
				Dim gPipe As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew()


				NumComponentsPerTimeSeries = 0

				For J = 0 To chklst_SolutionsComponents.CheckedItems.Count - 1

					CompTag = chklst_SolutionsComponents.CheckedItems.Item(J).value
					If PipeOutput = True Then
						CompIndex = WORKMOD.PipeIndexFromTag(CompTag)
					Else
						CompIndex = WORKMOD.JctIndexFromTag(CompTag)
					End If

					If ListIndex = True Then
						Dim [cstr] As String = TextComponent(CompIndex)
						PointAt = CommonNumbers.CSingle([cstr], False, False)
					Else
						PointAt = DataValues(CompIndex)
					End If


					' Values not above the threshold from GetSpecialOutputFlags(0, True) are still
					' plotted but are left out of the count and the min/max.
					If PointAt <= GetSpecialOutputFlags(0, True) Then
						FORMGraph.GraphSeriesAddPoint(gPipe, J, PointAt)
						FORMGraph.PipeAxisXIndex.Add(CompTag)
					Else

						NumComponentsPerTimeSeries = NumComponentsPerTimeSeries + 1
						If PointAt > PointDataMax Then
							PointDataMax = PointAt  ' used in scaling
						End If
						If PointAt < PointDataMin Then
							PointDataMin = PointAt
						End If

						FORMGraph.GraphSeriesAddPoint(gPipe, J, PointAt)
						FORMGraph.PipeAxisXIndex.Add(CompTag)
					End If
				Next J

				' The series is added to the chart only after all its points are in.
				.GRA_Data.Series.Add(gPipe)
			Next i
		End With

		' The min is clamped to zero unless some value was negative.
		If PointDataMin < 0.0# Then
		Else

			PointDataMin = 0.0#
		End If
	End Sub

	''' <summary>
	''' Copies an edit in the profile grid onto the flow path at the same row index in
	''' GraphGrTransObj.
	''' </summary>
	Private Sub GRD_PipesProfile_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ProfilePipes.AfterEdit

		ColOnFocus = 0
		RowOnFocus = 0

		' The header row and column 1 do not change the flow path.
		If eventArgs.Col = 1 Or eventArgs.Row = 0 Then

		Else

			If (FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1) Then
				Exit Sub
			End If

			Dim flowpath As cFlowPath = FORMGraph.GraphGrTransObj(eventArgs.Row)


			Select Case eventArgs.Col

				Case 0
					If (GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = CellCheckedSettings.flexChecked) Then
						flowpath.Selected = True
					Else
						flowpath.Selected = False
					End If

				Case 2

					' Column 2 names the start pipe. If the user picked the current last pipe, the
					' path is reversed so that pipe comes first. Display names are compared when
					' both indexes are set, and raw tags otherwise.
					If (flowpath.PipeIndexFirst > 0) And (flowpath.PipeIndexLast > 0) Then

						Dim pPipe As CPipe = PipeObj(flowpath.PipeIndexLast)

						If (pPipe.NumberAndName(False, 1, True) = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
							flowpath.ReverseObjects()
						End If

					Else

						If (flowpath.PipeTagLast = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
							flowpath.ReverseObjects()
						End If

					End If

				Case 3
					' Column 3 sets the common pipe. When the chosen text differs from the current
					' one, the common pipe swaps between the first and last pipe.
					If (flowpath.PipeIndexCommon > 0) Then
						Dim pPipe As CPipe = PipeObj(flowpath.PipeIndexCommon)

						If (pPipe.NumberAndName(False, 1, True) = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
						Else
							If (flowpath.PipeTagFirst = flowpath.PipeTagCommon) Then
								flowpath.PipeTagCommon = flowpath.PipeTagLast
							Else
								flowpath.PipeTagCommon = flowpath.PipeTagFirst
							End If

						End If


					Else
						If (flowpath.PipeTagCommon <> GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
							If (flowpath.PipeTagFirst = flowpath.PipeTagCommon) Then
								flowpath.PipeTagCommon = flowpath.PipeTagLast
							Else
								flowpath.PipeTagCommon = flowpath.PipeTagFirst
							End If
						End If
					End If
			End Select

			' Marks the form as changed and revalidates after any edit to a data cell.
			DirtySet = True
			ValidateMe()

		End If


	End Sub

	''' <summary>
	''' Prepares the drop-down for profile grid columns 2 and 3 before editing starts.
	''' </summary>
	Private Sub GRD_PipesProfile_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ProfilePipes.BeforeEdit

		' Cleared first so columns without a path choice open with no drop-down.
		GRD_ProfilePipes.ComboList = ""
		Dim sep As String = "|"

		If eventArgs.Col <= 1 Then
			ColOnFocus = 0
			RowOnFocus = 0
			Exit Sub
		End If

		' Cells with zero data have no choices to offer.
		If (GRD_ProfilePipes.Cell(CellPropertySettings.flexcpData, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0) Then
			Exit Sub
		End If

		If (FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1) Then
			Exit Sub
		End If

		Dim flowpath As cFlowPath = FORMGraph.GraphGrTransObj(eventArgs.Row)

		' Only paths with more than one pipe get a two-entry list. The first and last pipe are
		' listed by ascending tag, so first tag 12 and last tag 5 list 5 before 12.
		If flowpath.NumPipes > 1 Then


			If (flowpath.PipeIndexFirst > 0) And (flowpath.PipeIndexLast > 0) Then

				If (flowpath.PipeTagFirst < flowpath.PipeTagLast) Then


					GRD_ProfilePipes.ComboList = PipeObj(flowpath.PipeIndexFirst).NumberAndName(False, 1, True) & sep & PipeObj(flowpath.PipeIndexLast).NumberAndName(False, 1, True)

				Else
					GRD_ProfilePipes.ComboList = PipeObj(flowpath.PipeIndexLast).NumberAndName(False, 1, True) & sep & PipeObj(flowpath.PipeIndexFirst).NumberAndName(False, 1, True)
				End If


			Else

				If (flowpath.PipeTagFirst < flowpath.PipeTagLast) Then

					GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagFirst) & sep & ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagLast)

				Else

					GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagLast) & sep & ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagFirst)
				End If

			End If



		End If

		' Set even when only the editor is opened.
		DirtySet = True

	End Sub

	''' <summary>
	''' Same edit logic as the profile grid, but applied to GradelineFlowPaths at the edited row.
	''' </summary>
	Private Sub GRD_GradelinePipes_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_GradelinePipes.AfterEdit

		' Any exception in the update is discarded; ValidateMe still runs afterwards.
		Try

			ColOnFocus = 0
			RowOnFocus = 0


			If eventArgs.Col = 1 Or eventArgs.Row = 0 Then

				' Exit Sub here also skips ValidateMe and the dirty flag.
				Exit Sub

			Else
				Dim flowpath As cFlowPath = FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)

				Select Case eventArgs.Col

					Case 0
						If (GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = CellCheckedSettings.flexChecked) Then
							flowpath.Selected = True
						Else
							flowpath.Selected = False
						End If

					Case 2

						If (flowpath.PipeIndexFirst > 0) And (flowpath.PipeIndexLast > 0) Then

							Dim pPipe As CPipe = PipeObj(flowpath.PipeIndexLast)

							If (pPipe.NumberAndName(False, 1, True) = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
								flowpath.ReverseObjects()
							End If

						Else

							If (flowpath.PipeTagLast = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
								flowpath.ReverseObjects()
							End If

						End If


					Case 3
						If (flowpath.PipeIndexCommon > 0) Then
							Dim pPipe As CPipe = PipeObj(flowpath.PipeIndexCommon)

							If (pPipe.NumberAndName(False, 1, True) = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
							Else
								If (flowpath.PipeTagFirst = flowpath.PipeTagCommon) Then
									flowpath.PipeTagCommon = flowpath.PipeTagLast
								Else
									flowpath.PipeTagCommon = flowpath.PipeTagFirst
								End If

							End If


						Else
							If (flowpath.PipeTagCommon <> GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
								If (flowpath.PipeTagFirst = flowpath.PipeTagCommon) Then
									flowpath.PipeTagCommon = flowpath.PipeTagLast
								Else
									flowpath.PipeTagCommon = flowpath.PipeTagFirst
								End If
							End If

						End If

				End Select
			End If

		Catch ex As Exception

		End Try

		' Revalidation runs before the dirty flag is set here, the reverse of the profile handler.
		ValidateMe()
		DirtySet = True

	End Sub


End Class
