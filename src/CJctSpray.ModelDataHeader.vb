' Keeps the spray junction's list of selected multiple-data parameter codes and turns those codes
' into grid header columns and checked list entries. FillJctTypeMDSelection offers the codes in a
' checked list and ticks those already stored. SetJctTypeMDParam adds or removes a code in
' mvarMDParameters, a 1-based array whose live length is mvarNumMDParameters. MDParamIndex finds a
' code's position in that array. LoadJctTypeMDHeader writes the header text for one code,
' advancing a column counter that the caller carries across calls. ShiftPipeValues moves, copies
' or clears one slot of the per-pipe K and elevation-delta arrays.
Imports C1.Win.C1FlexGrid

Partial Friend Class CJctSpray
	'************************************************************
	' MULTIPLE DATA PART OF CLASS ***************************
	'************************************************************
	' Data table(s) where all Jct Type are valid:

	Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
		' The error handler is armed only when EXE_Mode is true; otherwise a runtime error
		' propagates to the caller.
		If EXE_Mode Then On Error GoTo ErrHandler

		Dim Ind As Integer

		' Each case moves GridCol forward before writing, so on entry GridCol is the last column
		' already filled and on exit it is the last column this call wrote. A code with no case
		' here, such as 101, writes nothing and leaves GridCol unchanged.
		Select Case ParamNum

			Case 102
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Spray" & vbCrLf & "Type"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			' A value column followed by a units column, numbers right-aligned and units
			' left-aligned; entering with GridCol = 4 writes columns 5 and 6 and returns 6.
			Case 109
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Flow Area"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Flow Area" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 107 'Exit Pressure
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Exit Pressure"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Exit Pressure" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 108 'Exit Temperature
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Exit Temperature"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Exit Temperature" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 126
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "CdA"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "CdA" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 103
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Model"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 104
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Value"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 127
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Reference" & vbCrLf & "Density"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Reference" & vbCrLf & "Density Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			' Four columns for the curve fit (independent value, its units, dependent value, its
			' units); entering at 10 fills 11 through 14.
			Case 105
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Independent" & vbCrLf & "Variable"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Ind. Variable" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Dependent" & vbCrLf & "Variable"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Dep. Variable" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 106
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Constant a"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Constant b"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Constant c"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Constant d"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Loss" & vbCrLf & "Constant e"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 112
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Number" & vbCrLf & "of Holes"
				SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 113
				' One column per pipe, from 1 up to mvarMaxNumPipes; with 3 pipes and GridCol = 7
				' this fills 8, 9 and 10, and with a maximum of 0 it adds nothing.
				For Ind = 1 To mvarMaxNumPipes
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "(Pipe #" & ToSTR(Ind) & ")" & vbCrLf & "K In, K Out"

					SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				Next Ind

			Case 114
				For Ind = 1 To mvarMaxNumPipes
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "(Pipe #" & ToSTR(Ind) & ")" & vbCrLf & "Elev. Delta"
					SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				Next Ind
				' A single units column shared by all the pipe elevation columns, so with 3 pipes
				' this case adds 4 columns in total.
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Elev. Delta" & vbCrLf & "Units"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 118 'First Transient Data Exists
				' The transient columns are added only when ShowTransientFeatures() is true, the
				' same test that decides whether FillJctTypeMDSelection offers these codes.
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "First Transient" & vbCrLf & "Data"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 119 'Second Transient Data Exists
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Second Transient" & vbCrLf & "Data"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 124 'First Event
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "First" & vbCrLf & "Event"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 125 'Second Event
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Second" & vbCrLf & "Event"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 120 'Absolute Transient Data
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Absolute" & vbCrLf & "Transient Data"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 121 '"Transient Special Condition"
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Transient" & vbCrLf & "Special Condition"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 122 '"Repeat Transient"
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Repeat" & vbCrLf & "Transient"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 123 '"Transient Start"
				If ShowTransientFeatures() Then
					GridCol = GridCol + 1
					LocalGrid.Col = GridCol
					LocalGrid.Text = "Transient" & vbCrLf & "Start"
					SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				End If

			Case 115 'Sizing Level
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Sizing" & vbCrLf & "Level"
				SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 116 'Constraint List
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Constraints"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

			Case 117 'Cost Database
				GridCol = GridCol + 1
				LocalGrid.Col = GridCol
				LocalGrid.Text = "Jct. Cost" & vbCrLf & "Database"
				SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

		End Select
ErrHandlerExit:
		Exit Sub
ErrHandler:
		Call DisplayErrMsg("LoadJctTypeMDHeader", Err.Description)
		Resume ErrHandlerExit
	End Sub

	Public Sub ClearAllJctTypeMDParams()
		If EXE_Mode Then On Error GoTo ErrHandler

		' Resets the live count. ReDim without Preserve discards the old entries and leaves slots
		' 0 and 1, which are never read while the count is 0.
		mvarNumMDParameters = 0
		ReDim mvarMDParameters(1)

ErrHandlerExit:
		Exit Sub

ErrHandler:
		Call DisplayErrMsg("ClearAllJctTypeMDParams", Err.Description)
		Resume ErrHandlerExit

	End Sub

	Public Function MDParamIndex(ByRef Param As Integer) As Integer
		If EXE_Mode Then On Error GoTo ErrHandler
		Dim ParamIndex As Integer

		Dim ParamNum As Integer

		ParamIndex = 0
		' A linear scan over the live slots 1..count, skipping slot 0. It returns the first match,
		' or 0 when the code is absent or the count is 0. SetJctTypeMDParam adds a code only when
		' this returns 0, so duplicates do not arise through it.
		For ParamNum = 1 To mvarNumMDParameters
			If mvarMDParameters(ParamNum) = Param Then
				ParamIndex = ParamNum
				MDParamIndex = ParamIndex
				Exit Function
			End If
		Next ParamNum

ErrHandlerExit:
		' Reached after the loop or after an error, so a failure returns whatever ParamIndex held,
		' 0 unless a match had been found.
		MDParamIndex = ParamIndex
		Exit Function
ErrHandler:
		Call DisplayErrMsg("MDParamIndex", Err.Description)
		Resume ErrHandlerExit
	End Function

	Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
		If EXE_Mode Then On Error GoTo ErrHandler
		Dim ParamNum As Integer
		Dim i As Integer

		ParamNum = MDParamIndex(Param)

		' Adds only when the code is selected and absent, and removes only when it is deselected
		' and present. A second select of the same code, or a deselect of an absent code, changes
		' nothing.
		If Selected And ParamNum = 0 Then
			'Parameter is being selected (not there already) - ADD IT:
			mvarNumMDParameters = mvarNumMDParameters + 1
			' With count 2 holding [102,109], selecting 107 raises the count to 3, grows the array
			' to upper bound 3 and stores 107 in slot 3.
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)

			mvarMDParameters(mvarNumMDParameters) = Param

		ElseIf Selected = False And ParamNum > 0 Then
			'Parameter is not selected but is in the list - REMOVE IT:

			For i = ParamNum + 1 To mvarNumMDParameters
				' Closes the gap by moving later entries down one slot, keeping the order of
				' selection. From [102,109,107], removing 109 (index 2) copies 107 into slot 2,
				' then the count drops to 2 and the trim below gives [102,107].
				mvarMDParameters(i - 1) = mvarMDParameters(i)
			Next i
			mvarNumMDParameters = mvarNumMDParameters - 1
			' Trims the now-duplicated last slot. When the last code is removed, the count is 0
			' and only slot 0 remains.
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)

		End If

ErrHandlerExit:
		Exit Sub

ErrHandler:
		Call DisplayErrMsg("SetJctTypeMDParam", Err.Description)
		Resume ErrHandlerExit

	End Sub

	''' <summary>
	''' Items are inserted after InsertLineNum, which is incremented before each insert and returned
	''' ByRef as the last line used, so the caller can keep appending after this junction type's
	''' entries.
	''' </summary>
	Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
		If EXE_Mode Then On Error GoTo ErrHandler

		Dim ListInd As Integer

		With LocalList

			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Special Condition", 101)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Spray Type", 102)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Flow Area", 109)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Exit Pressure", 107)
			' Exit Temperature and Reference Density are offered only when ComplexityLevel is
			' below 100.
			If ComplexityLevel < 100 Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Exit Temperature", 108)
			End If
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Loss Model", 103)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Loss Value", 104)
			If ComplexityLevel < 100 Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Reference Density", 127)
			End If
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Curve Fit Parameters", 105)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Polynomial Constants", 106)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "# Sparger Holes", 112)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Pipe K Factors", 113)
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Pipe Elevation Deltas", 114)
			' Transient items are gated by ShowTransientFeatures(), matching the condition
			' LoadJctTypeMDHeader uses before writing their columns.
			If ShowTransientFeatures() Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "First Transient Data Exists", 118)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Second Transient Data Exists", 119)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Absolute Transient Data", 120)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Transient Special Condition", 121)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Repeat Transient", 122)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Transient Start", 123)


				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "First Event", 124)
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Second Event", 125)
			End If
			' Sizing, constraint and cost items appear only when IsAutomatedSizingUsedAny() is
			' true.
			If IsAutomatedSizingUsedAny() Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Sizing Level", 115)

				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Constraint List", 116)

				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Cost Database", 117)

			End If

			.BindEnd()
		End With 'LocalList

		With LocalList
			' The checking pass runs after BindEnd and walks every item in the list, not only
			' those inserted above. Any item whose Value is a stored code is ticked; none is
			' unticked here.
			For ListInd = 0 To .AFTList.Count - 1
				If MDParamIndex(.AFTList(ListInd).Value) > 0 Then .SetItemChecked(ListInd, True)
			Next ListInd
		End With 'LocalList

ErrHandlerExit:
		Exit Sub
ErrHandler:
		Call DisplayErrMsg("FillJctTypeMDSelection", Err.Description)
		Resume ErrHandlerExit
	End Sub

	Public Function GetCustomHeader() As String
		' Returns a fixed section label for this junction type.
		Return "[Spray Discharge List]"
	End Function

	Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)
		If EXE_Mode Then On Error GoTo ErrHandler

		Dim Ind As Integer
		Dim TmpK_In As Single
		Dim TmpK_Out As Single
		Dim TmpElevationDelta As Single

		' Three modes, tested in order. A non-negative OtherJctIndex copies one slot from another
		' junction's spray data. Otherwise, two positive indexes move a slot within this junction.
		' Otherwise, a positive ToIndex alone clears that slot. If none of these conditions holds,
		' nothing changes.
		If OtherJctIndex >= 0 Then
			'Copy from the designated index in the other component
			With JctObj(OtherJctIndex).JSpray
				mvarK_In(ToIndex) = .K_In(FromIndex)
				mvarK_Out(ToIndex) = .K_Out(FromIndex)
				mvarElevationDelta(ToIndex) = .ElevationDelta(FromIndex)
			End With
		ElseIf FromIndex > 0 And ToIndex > 0 Then
			'Copy from within same component (Shift the values in between)
			TmpK_In = mvarK_In(FromIndex)
			TmpK_Out = mvarK_Out(FromIndex)
			TmpElevationDelta = mvarElevationDelta(FromIndex)
			' Moves slot FromIndex to ToIndex and shifts the slots between them by one. With slots
			' 1..4 = [a,b,c,d], From 1 To 3, slots 1 and 2 take b and c, then slot 3 gets the
			' saved a, giving [b,c,a,d].
			If FromIndex < ToIndex Then
				For Ind = FromIndex To ToIndex - 1
					mvarK_In(Ind) = mvarK_In(Ind + 1)
					mvarK_Out(Ind) = mvarK_Out(Ind + 1)
					mvarElevationDelta(Ind) = mvarElevationDelta(Ind + 1)
				Next Ind
			Else
				' Stepping down reads each slot before it is overwritten. From 4 To 2 on
				' [a,b,c,d], slot 4 takes c, slot 3 takes b, then slot 2 gets the saved d, giving
				' [a,d,b,c]. When From equals To, neither loop runs and the value is written back
				' unchanged.
				For Ind = FromIndex To ToIndex + 1 Step -1
					mvarK_In(Ind) = mvarK_In(Ind - 1)
					mvarK_Out(Ind) = mvarK_Out(Ind - 1)
					mvarElevationDelta(Ind) = mvarElevationDelta(Ind - 1)
				Next Ind
			End If
			mvarK_In(ToIndex) = TmpK_In
			mvarK_Out(ToIndex) = TmpK_Out
			mvarElevationDelta(ToIndex) = TmpElevationDelta
		ElseIf ToIndex > 0 Then
			' A FromIndex of 0 or below with a positive ToIndex resets that pipe slot's K values
			' and elevation delta to zero.
			mvarK_In(ToIndex) = 0.0#
			mvarK_Out(ToIndex) = 0.0#
			mvarElevationDelta(ToIndex) = 0.0#
		End If

ErrHandlerExit:
		Exit Sub
ErrHandler:
		Call DisplayErrMsg("ShiftPipeValues", Err.Description)
		Resume ErrHandlerExit
	End Sub

End Class
