' Support for the control valve junction's model data grid. It keeps an ordered, 1-based list of
' selected parameter IDs in mvarMDParameters, with the count in mvarNumMDParameters. It offers
' those parameters in a checked list, writes a grid header cell per column, and appends
' tab-separated row text for each chosen parameter. MakeTempJctTypeMDSettings snapshots the list
' into mvarMDStore so that ResetJctTypeMDToTempSettings can later restore it, and
' TransferMDSettings overwrites it from the shared AllJctTypeObj.JControlValve settings.
' Optimization sizing data and constraint names are copied from another valve through
' CopyOptimizationData.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Partial Friend Class CJctControlValve
	
	
	'*  Properties that are inherent to this specific type of junction
	
	Public Sub ClearAllOpenPctData(Optional ByRef TerminateObject As Boolean = False)
		
		' When TerminateObject is true the open percentage object is released outright; otherwise
		' the same object is kept but emptied, reset to two Y groups, and its X and both Y unit
		' strings are set to "None".
		If TerminateObject Then
			mvarOpenPctInfo = Nothing
		Else
			With mvarOpenPctInfo
				.ClearAllXYData()
				.ResetNumYGroups(2)
				.XUnits = "None"
				.YUnits(1) = "None"
				.YUnits(2) = "None"
			End With
		End If
		
	End Sub
	''' <summary>
	''' Restores the selection saved by MakeTempJctTypeMDSettings, or with ClearTempOnly just
	''' discards that snapshot without touching the current list.
	''' </summary>
	Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
		Dim LoopIndex As Integer
		
		If EXE_Mode Then
			' Errors are swallowed only in EXE_Mode; in other modes a runtime error here
			' propagates to the caller.
			On Error Resume Next
		End If
		
		If ClearTempOnly Then
			mvarMDStore = Nothing
			Exit Sub
		End If
		
		' The list is emptied first and then rebuilt by selecting each stored ID in turn, so the
		' restored order is the snapshot's order. Because SetJctTypeMDParam skips IDs already
		' present, a repeated ID in the store ends up in the list once.
		ClearAllJctTypeMDParams()
		
		With mvarMDStore
			For LoopIndex = 1 To .NumElements
				SetJctTypeMDParam(.Element(LoopIndex), True)
			Next LoopIndex
		End With
		
	End Sub
	Public Sub MakeTempJctTypeMDSettings()
		Dim LoopIndex As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		' A fresh store replaces any earlier snapshot, so only the most recent call can be
		' restored.
		mvarMDStore = Nothing
		mvarMDStore = New CDynArray
		
		With mvarMDStore
			' Entries 1 through the current count are copied in order, and slot 0 of the parameter
			' array is not part of the snapshot.
			For LoopIndex = 1 To mvarNumMDParameters
				.AddElement(mvarMDParameters(LoopIndex))
			Next LoopIndex
		End With
		
	End Sub
	''' <summary>
	''' Replaces this valve's selection with the list held on the shared control valve type object.
	''' </summary>
	Public Sub TransferMDSettings()
		Dim LoopIndex As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		With AllJctTypeObj.JControlValve
			
			mvarNumMDParameters = .NumMDParams
			
			' ReDim without Preserve discards the old entries before the loop refills slots 1..N;
			' slot 0 stays unused.
			ReDim mvarMDParameters(mvarNumMDParameters)
			
			For LoopIndex = 1 To mvarNumMDParameters
				mvarMDParameters(LoopIndex) = .MDParam(LoopIndex)
			Next LoopIndex
		End With
		
	End Sub
	''' <summary>
	''' Appends the cells for one selected parameter to ClipString, which the caller passes by
	''' reference and accumulates across parameters. Every field starts with a vbTab, so each field
	''' becomes one grid cell. A ParamNum that matches no case, or a case whose condition fails,
	''' appends nothing.
	''' </summary>
	Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
		Dim LoopIndex As Integer
		Dim TempStr As String
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		Select Case ParamNum
			Case JctTypeParams.VALVETYPE
				Select Case ValveType
					Case JctValveTypes.PRV
						ClipString = ClipString & vbTab & "PRV"
					Case JctValveTypes.PSV
						ClipString = ClipString & vbTab & "PSV"
					Case JctValveTypes.FCV
						ClipString = ClipString & vbTab & "FCV"
					Case JctValveTypes.PDCV
						ClipString = ClipString & vbTab & "PDCV"
				End Select
				
			Case JctTypeParams.CONTROLVALUE
				' Three fields are written here to line up with the three header columns: setting,
				' units, and pressure/head type. With no control units, three bare tabs keep those
				' cells empty so that later columns do not shift.
				If UnitsExist(ControlUnits) Then
					ClipString = ClipString & vbTab & ToSTR(ControlValue)
					ClipString = ClipString & vbTab & Trim(ControlUnits)
					
					' The pressure/head type applies only to PRV and PSV; FCV and PDCV show N/A in
					' that cell.
					If ValveType = JctValveTypes.PRV Or ValveType = JctValveTypes.PSV Then
						If Stagnation = JctStagnationStates.Stagnation Then
							ClipString = ClipString & vbTab & "Stagnation"
						Else
							ClipString = ClipString & vbTab & "Static"
						End If
					Else
						ClipString = ClipString & vbTab & "N/A"
					End If
				Else
					ClipString = ClipString & vbTab & vbTab & vbTab
				End If
				
			Case JctTypeParams.ALWAYSCONTROL
				Select Case ValveType
					Case JctValveTypes.PDCV
						ClipString = ClipString & vbTab & "N/A"
					Case Else
						If AlwaysControl Then
							ClipString = ClipString & vbTab & "Yes"
						Else
							ClipString = ClipString & vbTab & "No"
						End If
				End Select
				
			Case JctTypeParams.FAILURETYPE
				Select Case ValveType
					' Two cells are always written for the valve types listed, inlet then outlet.
					' PDCV fills both with N/A, and FCV has an inlet action only.
					Case JctValveTypes.PDCV 
						ClipString = ClipString & vbTab & "N/A" & vbTab & "N/A"
					Case JctValveTypes.FCV 
						If FailureActionInlet = JctActionFailureStates.FullyOpen Then
							ClipString = ClipString & vbTab & "Fully Open" & vbTab & "N/A"
						Else
							ClipString = ClipString & vbTab & "Close" & vbTab & "N/A"
						End If
					Case JctValveTypes.PRV, JctValveTypes.PSV
						If FailureActionInlet = JctActionFailureStates.FullyOpen Then
							ClipString = ClipString & vbTab & "Fully Open"
						Else
							ClipString = ClipString & vbTab & "Close"
						End If
						
						If FailureActionOutlet = JctActionFailureStates.FullyOpen Then
							ClipString = ClipString & vbTab & "Fully Open"
						Else
							ClipString = ClipString & vbTab & "Close"
						End If
				End Select
				
			Case JctTypeParams.LOSSTYPE
				' PDCV takes precedence over the loss type and shows N/A in both loss cells.
				If ValveType = JctValveTypes.PDCV Then
					ClipString = ClipString & vbTab & "N/A" & vbTab & "N/A"
				ElseIf LossType = JctLossTypes.NOLOSS Then 
					ClipString = ClipString & vbTab & "None" & vbTab & "N/A"
				ElseIf LossType = JctLossTypes.CV Then 
					' NODATA means a single full-open Cv is stored in FullOpenLoss. Otherwise the
					' value comes from the open percentage table, interpolated at 100 in Y group
					' 1, the fully open point.
					If CvKvFromTable = JctTableStates.NODATA Then
						ClipString = ClipString & vbTab & "Cv" & vbTab & ToSTR(FullOpenLoss)
					Else
						If Not mvarOpenPctInfo Is Nothing Then
							ClipString = ClipString & vbTab & "Cv Table" & vbTab & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0))
						Else
							ClipString = ClipString & vbTab & "Cv Table" & vbTab & "N/A"
						End If
					End If
					
				ElseIf LossType = JctLossTypes.KV Then 
					If CvKvFromTable = JctTableStates.NODATA Then
						ClipString = ClipString & vbTab & "Kv" & vbTab & ToSTR(FullOpenLoss)
					Else
						If Not mvarOpenPctInfo Is Nothing Then
							ClipString = ClipString & vbTab & "Kv Table" & vbTab & ToSTR(mvarOpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0))
						Else
							ClipString = ClipString & vbTab & "Kv Table" & vbTab & "N/A"
						End If
					End If
					
				ElseIf LossType = JctLossTypes.FRACTION_LOSS_COEFF Then 
					ClipString = ClipString & vbTab & "K" & vbTab & ToSTR(FullOpenLoss)
				End If
				
			' Answers whether any open percentage points are stored, except for PDCV, which shows
			' N/A.
			Case JctTypeParams.OPEN_DATA_EXISTS
				If ValveType = JctValveTypes.PDCV Then
					ClipString = ClipString & vbTab & "N/A"
				Else
					If mvarOpenPctInfo.NumDataPoints > 0 Then
						ClipString = ClipString & vbTab & "Yes"
					Else
						ClipString = ClipString & vbTab & "No"
					End If
				End If
			' STAGNATION writes nothing of its own, because the stagnation/static choice is
			' already emitted in the control setting columns.
			Case JctTypeParams.STAGNATION
			Case JctTypeParams.ID
				' The ID and its units are shown only for Cv or Kv loss types with units set.
				' Every other case writes two empty cells so the column count stays fixed.
				If LossType = JctLossTypes.CV And UnitsExist(IDUnits) Then
					ClipString = ClipString & vbTab & ToSTR(ID)
					ClipString = ClipString & vbTab & Trim(IDUnits)
				ElseIf LossType = JctLossTypes.KV And UnitsExist(IDUnits) Then 
					ClipString = ClipString & vbTab & ToSTR(ID)
					ClipString = ClipString & vbTab & Trim(IDUnits)
				Else
					ClipString = ClipString & vbTab
					ClipString = ClipString & vbTab
				End If
				
			Case JctTypeParams.FIRSTTRANSIENT
				' The first transient uses slot 0 and the second uses slot 1 of mvarTransientData.
				' In both cases "Yes" means the Y data of group 1 varies, and nothing is appended
				' when XTSEnabled is off.
				If XTSEnabled Then
					If mvarTransientData(0).YDataVaries(1) Then
						ClipString = ClipString & vbTab & "Yes"
					Else
						ClipString = ClipString & vbTab & "No"
					End If
				End If
			Case JctTypeParams.SECONDTRANSIENT
				If XTSEnabled Then
					If mvarTransientData(1).YDataVaries(1) Then
						ClipString = ClipString & vbTab & "Yes"
					Else
						ClipString = ClipString & vbTab & "No"
					End If
				End If
			Case JctTypeParams.THIRDTRANSIENT
				If mvarTransientData(2).YDataVaries(1) Then
					ClipString = ClipString & vbTab & "Yes"
				Else
					ClipString = ClipString & vbTab & "No"
				End If
				
			Case JctTypeParams.SS_DATA_VARIES
				If mvarTransientData(1).YDataVaries(1) Then
					ClipString = ClipString & vbTab & "Yes"
				Else
					ClipString = ClipString & vbTab & "No"
				End If
				
			Case JctTypeParams.PCT_DEPENDENT
				If XTSEnabled Then
					' "Yes" here means the transient values are relative (RELATIVE_DATA) rather
					' than absolute.
					If PctDependentValues = JctTransientStates.RELATIVE_DATA Then
						ClipString = ClipString & vbTab & "Yes"
					Else
						ClipString = ClipString & vbTab & "No"
					End If
				End If
				
			Case JctTypeParams.PCT_ALWAYS_DEPENDENT
				If PctDependentValues = JctTransientStates.RELATIVE_DATA Then
					ClipString = ClipString & vbTab & "Yes"
				Else
					ClipString = ClipString & vbTab & "No"
				End If
				
			Case JctTypeParams.TRANSIENT_EXCEPTION
				' The transient cells from here on are written only when ShowTransientFeatures()
				' is true, matching the headers gated by the same check.
				If ShowTransientFeatures() Then
					Select Case TransientSpecialCondition
						Case JctTransientConditions.NONE
							ClipString = ClipString & vbTab & "None"
						Case JctTransientConditions.IGNORE_TRANSIENT
							ClipString = ClipString & vbTab & "Ignore Transient"
					End Select
				End If
				
			Case JctTypeParams.REPEAT_TRANSIENT
				If ShowTransientFeatures() Then
					If mvarRepeatTransient(0) Then
						ClipString = ClipString & vbTab & "Yes"
					Else
						ClipString = ClipString & vbTab & "No"
					End If
				End If
				
			Case JctTypeParams.ABSOLUTE_TIME
				If ShowTransientFeatures() Then
					If AbsoluteTime = TransientTimes.START_TIME Then
						ClipString = ClipString & vbTab & "Start Time"
					Else
						ClipString = ClipString & vbTab & "Event"
					End If
				End If
				
			Case JctTypeParams.FIRST_EVENT
				If ShowTransientFeatures() Then
					' A non-negative event parameter counts as an existing event, and a negative
					' value means none.
					If mvarEventParameter(0) >= 0 Then
						ClipString = ClipString & vbTab & "Exists"
					Else
						ClipString = ClipString & vbTab & "Does Not Exist"
					End If
				End If
				
			Case JctTypeParams.SECOND_EVENT
				If ShowTransientFeatures() Then
					If mvarEventParameter(1) >= 0 Then
						ClipString = ClipString & vbTab & "Exists"
					Else
						ClipString = ClipString & vbTab & "Does Not Exist"
					End If
				End If
				
			Case JctTypeParams.OPTIMIZEFLAG
				' Sizing levels other than the three named ones fall through to "None".
				If mvarOptimizeFlag = JctSizingLevels.SIZED_LEVEL Then
					ClipString = ClipString & vbTab & "Sized"
				ElseIf mvarOptimizeFlag = JctSizingLevels.SIZE_IN_MERLIN Then 
					ClipString = ClipString & vbTab & "Cost in Sizing"
				ElseIf mvarOptimizeFlag = JctSizingLevels.REPORT_COST_NO_SIZING Then 
					ClipString = ClipString & vbTab & "Cost Report Only"
				Else
					ClipString = ClipString & vbTab & "None"
				End If
				
			Case JctTypeParams.VALVELIST
				' A valve list name is meaningful only at the sized level; every other level shows
				' N/A.
				If mvarOptimizeFlag = JctSizingLevels.SIZED_LEVEL Then
					ClipString = ClipString & vbTab & CVListName
				Else
					ClipString = ClipString & vbTab & "N/A"
				End If
				
			Case JctTypeParams.CONSTRAINT_NAME
				If mvarNumConstraints = JctNumbers.NONE Then
					ClipString = ClipString & vbTab & "None"
				Else
					TempStr = ""
					' Constraint names are joined with ", ". For example, constraints "A" and "B"
					' give the single cell "A, B".
					For LoopIndex = 1 To mvarNumConstraints
						If LoopIndex > 1 Then TempStr = TempStr & ", "
						TempStr = TempStr & mvarConstraintName(LoopIndex)
					Next LoopIndex
					ClipString = ClipString & vbTab & TempStr
				End If
				
		End Select
		
	End Sub
	''' <summary>
	''' Writes header text into the grid's current row for one parameter. GridCol is passed by
	''' reference, holds the last column used on entry, and is advanced once per header cell
	''' written. Callers must therefore process parameters in the same order as FillJctTypeMDGrid to
	''' keep headers over their data.
	''' </summary>
	Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		With LocalGrid
			
			Select Case ParamNum
				Case JctTypeParams.VALVETYPE
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Valve" & vbCrLf & "Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				' Three header cells are written for setting, units and pressure/head type,
				' matching the three fields written for CONTROLVALUE.
				Case JctTypeParams.CONTROLVALUE
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control" & vbCrLf & "Setting"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control" & vbCrLf & "Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pressure/" & vbCrLf & "Head Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.ALWAYSCONTROL
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Always" & vbCrLf & "Control"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				Case JctTypeParams.FAILURETYPE
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Inlet" & vbCrLf & "Failure Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Outlet" & vbCrLf & "Failure Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.LOSSTYPE
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Full Open" & vbCrLf & "Loss Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Full Open" & vbCrLf & "Loss"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.OPEN_DATA_EXISTS
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Open Pct." & vbCrLf & "Data Exists"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.FIRSTTRANSIENT
					' Transient headers are added only when ShowTransientFeatures() is true;
					' otherwise GridCol is left unchanged.
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "First Transient" & vbCrLf & "Data Exists"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.SECONDTRANSIENT
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Second Transient" & vbCrLf & "Data Exists"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.FIRST_EVENT
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "First" & vbCrLf & "Event"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.SECOND_EVENT
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Second" & vbCrLf & "Event"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.PCT_DEPENDENT
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Absolute" & vbCrLf & "Transient Data"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.TRANSIENT_EXCEPTION
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Transient" & vbCrLf & "Special Condition"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.REPEAT_TRANSIENT
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Repeat" & vbCrLf & "Transient"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.ABSOLUTE_TIME
					If ShowTransientFeatures() Then
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Transient" & vbCrLf & "Start"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
					
				Case JctTypeParams.OPTIMIZEFLAG
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Sizing" & vbCrLf & "Level"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.VALVELIST
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control Valve" & vbCrLf & "List"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
				Case JctTypeParams.CONSTRAINT_NAME
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Constraints"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					
			End Select
			
		End With
		
	End Sub
	
	''' <summary>
	''' Linear search that returns the 1-based position of the first matching ID, or 0 when the ID
	''' is not selected. Callers use 0 as the "not present" test.
	''' </summary>
	Public Function MDParamIndex(ByRef Param As Integer) As Integer
		Dim LoopIndex As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		MDParamIndex = 0
		
		For LoopIndex = 1 To mvarNumMDParameters
			If mvarMDParameters(LoopIndex) = Param Then
				MDParamIndex = LoopIndex
				Exit Function
			End If
		Next LoopIndex
		
	End Function
	''' <summary>
	''' Adds Param at the end when Selected and not yet listed, or removes it when deselected and
	''' listed; the other two combinations change nothing. On removal, later entries shift left and
	''' the array shrinks. For example, [5, 8, 9] with 8 deselected finds index 2, copies 9 into
	''' slot 2, sets the count to 2, and leaves [5, 9].
	''' </summary>
	Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
		Dim LoopIndex As Integer
		Dim CurrentIndex As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		CurrentIndex = MDParamIndex(Param)
		
		If Selected And CurrentIndex = 0 Then
			mvarNumMDParameters = mvarNumMDParameters + 1
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
			mvarMDParameters(mvarNumMDParameters) = Param
		ElseIf Not Selected And CurrentIndex > 0 Then 
			For LoopIndex = CurrentIndex + 1 To mvarNumMDParameters
				mvarMDParameters(LoopIndex - 1) = mvarMDParameters(LoopIndex)
			Next LoopIndex
			mvarNumMDParameters = mvarNumMDParameters - 1
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
		End If
		
	End Sub
	''' <summary>
	''' Inserts this valve type's choices into the checked list, starting after InsertLineNum. That
	''' argument is passed by reference and ends on the last line inserted. Each item carries its
	''' parameter ID as its value.
	''' </summary>
	Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
		Dim LoopIndex As Integer
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		With LocalList
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Special Condition", JctTypeParams.SPECIAL_CONDITION)
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Control Valve Type", JctTypeParams.VALVETYPE)
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Control Setting", JctTypeParams.CONTROLVALUE)
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Always Control", JctTypeParams.ALWAYSCONTROL)
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Action On Failure", JctTypeParams.FAILURETYPE)
			
			InsertLineNum = InsertLineNum + 1
			.AFTListInsert(InsertLineNum, "Fully Open Loss", JctTypeParams.LOSSTYPE)
			
			' Open Percentage is offered only below the COMPLEX level, and sizing level and
			' constraint list only when automated sizing is in use anywhere.
			If ComplexityLevel < JctComplexityLevels.COMPLEX Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Open Percentage", JctTypeParams.OPEN_DATA_EXISTS)
			End If
			
			If IsAutomatedSizingUsedAny() Then
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Sizing Level", JctTypeParams.OPTIMIZEFLAG)
				
				InsertLineNum = InsertLineNum + 1
				.AFTListInsert(InsertLineNum, "Constraint List", JctTypeParams.CONSTRAINT_NAME)
			End If
			' BindEnd is called before the check-state loop so that the loop walks the finished
			' item collection.
			.BindEnd()
		End With
		
		With LocalList
			' Items are ticked when their ID is already in the current selection, so the list
			' opens reflecting prior choices.
			For LoopIndex = 0 To .AFTList.Count - 1
				If MDParamIndex(.AFTList(LoopIndex).Value) > 0 Then .SetItemChecked(LoopIndex, True)
			Next LoopIndex
		End With
		
	End Sub
	''' <summary>
	''' Makes this valve's sizing flag, valve list name, link data and constraint set match OtherCV.
	''' Existing constraints are cleared first, and then each of OtherCV's names is added one at a
	''' time through AddConstraint.
	''' </summary>
	Public Sub CopyOptimizationData(ByRef OtherCV As CJctControlValve)
		Dim LoopIndex As Integer
		Dim Count As Integer
		Dim ConstraintName As String
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		With OtherCV
			
			ClearConstraints()
			
			mvarOptimizeFlag = .OptimizeFlag
			CVListName = .CVListName
			LinkData = .LinkData
			
			Count = .NumConstraints
			For LoopIndex = 1 To Count
				ConstraintName = .ConstraintName(LoopIndex)
				AddConstraint(ConstraintName)
			Next LoopIndex
		End With
		
	End Sub
	Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
		
		' Only indexes above JctNumbers.NONE and no higher than the constraint count are renamed;
		' any other index is ignored without error.
		If Index > JctNumbers.NONE And Index <= mvarNumConstraints Then
			mvarConstraintName(Index) = NewName
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the fixed bracketed label "[Control Valve List]".
	''' </summary>
	Public Function GetCustomHeader() As String
		
		GetCustomHeader = "[Control Valve List]"
	End Function
End Class
