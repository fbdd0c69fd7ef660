' Keeps a scenario's stored data blocks and output settings in step with other code.
' SendDataToReadMod hands one block to PutLinesStored; each block is a count plus parallel,
' 1-based name and line arrays. ConvertCostSettings derives ScenarioCostCalcMode and writes it
' into the settings block, adding a "CostCalcMode" entry if there is none. Call it before
' SendDataToReadMod(0), or the settings sent will not carry the new mode.
' SetOutputDataSameAsParent copies display lists and output options from mvarParentOutputData into
' OutputData, one group or all groups at a time.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility


Partial Friend Class CScenario
	
	''' <summary>
	''' DataType picks exactly one stored block, and the whole block is passed as its count with its
	''' name and line arrays. Nothing here checks that the count fits the arrays, so the entries
	''' added by ConvertCostSettings only go out if they were appended with the count raised first.
	''' </summary>
	Public Sub SendDataToReadMod(ByRef DataType As Integer)
		
		'  Send all data measured in scenario to READMOD
		
		If EXE_Mode = True Then On Error GoTo ProcError
		
		' The codes are 2 system properties, 0 settings, 1 output, 5 transient control, 4 OptCtrl,
		' -1 DB connection, -2 VR, -3 GSCCtrl and -4 cost settings. Any other value, such as 3,
		' matches no case and sends nothing.
		Select Case DataType
			Case 2
				PutLinesStored(mvarNumSysPropLines, mvarSysPropDataName, mvarSysPropDataLine)
				
			Case 0
				PutLinesStored(mvarNumSettingsLines, mvarSettingsDataName, mvarSettingsDataLine)
				
			Case 1
				PutLinesStored(mvarNumOutputLines, mvarOutputDataName, mvarOutputDataLine)
				
			Case 5
				PutLinesStored(mvarNumTransientControlLines, mvarTransientControlDataName, mvarTransientControlDataLine)
				
			Case 4
				PutLinesStored(mvarNumOptCtrlLines, mvarOptCtrlDataName, mvarOptCtrlDataLine)
				
			Case -1
				PutLinesStored(mvarNumDBConnectionLines, mvarDBConnectionName, mvarDBConnectionLine)
				
			Case -2
				PutLinesStored(mvarNumVRLines, mvarVRDataName, mvarVRDataLine)
				
			Case -3
				PutLinesStored(mvarNumGSCCtrlLines, mvarGSCCtrlDataName, mvarGSCCtrlDataLine)
				
			Case -4
				PutLinesStored(mvarNumCostSettingsLines, mvarCostSettingsDataName, mvarCostSettingsDataLine)
		End Select
		
		' Keeps the normal path from falling into the ProcError label.
		Exit Sub
		
ProcError: 
		
		'  If we get here, then an error occured.
		
	End Sub
	
	''' <summary>
	''' Derives the calculation mode from two inputs, and a cost level of None takes priority. With
	''' CostLevel None the mode is None even when OldCSTModuleSet is True. Only when costs are on
	''' does the flag choose LegacyModule over BuiltInCalc.
	''' </summary>
	Public Sub ConvertCostSettings(ByRef OldCSTModuleSet As Boolean)
		
		'  Convert ScenarioCostSettings to ScenarioCostCalcMode
		
		
		If ScenarioCostSettings.CostLevel = Optimization.CostLevelType.None Then
			ScenarioCostCalcMode = COMPDATA.CostCalcModeType.None
		ElseIf OldCSTModuleSet Then 
			ScenarioCostCalcMode = COMPDATA.CostCalcModeType.LegacyModule
		Else
			ScenarioCostCalcMode = COMPDATA.CostCalcModeType.BuiltInCalc
		End If
		
		'  Store CostCalcMode in mvarSettingsDataName/Line
		
		Dim LineNum As Integer = 0
		' Linear search over indices 1 to mvarNumSettingsLines; the first name that matches wins.
		' LineNum stays 0 when nothing matches, which is safe as a "not found" marker because the
		' loop never uses index 0.
		Dim I As Integer
		For I = 1 To mvarNumSettingsLines
			If mvarSettingsDataName(I) = "CostCalcMode" Then
				'  Match - set LineNum and exit.
				LineNum = I
				Exit For
			End If
		Next I
		
		' The count is raised first and both arrays are resized to it with Preserve, so the name
		' and line arrays stay parallel and keep their old entries. Example: with 7 settings lines
		' and no CostCalcMode, the count becomes 8, both arrays get upper bound 8, and the name
		' and value land at index 8. A second call then finds that entry, so no duplicate is
		' added.
		If LineNum = 0 Then
			'  No match - add a new line name and increment NumSettingsLines
			mvarNumSettingsLines = mvarNumSettingsLines + 1
			ReDim Preserve mvarSettingsDataName(mvarNumSettingsLines)
			ReDim Preserve mvarSettingsDataLine(mvarNumSettingsLines)
			mvarSettingsDataName(mvarNumSettingsLines) = "CostCalcMode"
			LineNum = mvarNumSettingsLines
		End If
		
		'  Put new value in DataLine
		mvarSettingsDataLine(LineNum) = CDecimalWrite(ToSTR(ScenarioCostCalcMode))
		
	End Sub
	
	
	''' <summary>
	''' Each list follows the same pattern. The count comes from the parent, and the child array is
	''' then ReDimmed without Preserve, so its old entries are discarded. ParamID and
	''' OutputDisplayUnits are copied for indices 1 to count, but GridColumn is reset to
	''' FixedColType.None rather than copied. The parent arrays must hold at least that many
	''' entries, or indexing fails and is handled like any other error.
	''' </summary>
	Public Sub SetOutputDataSameAsParent(ByRef CopyLevel As Integer)
		
		'  Description: Set output data types and ordering to match parent
		'               scenario's settings for the item specified.
		'               CopyLevel options
		'                0 = All levels
		'                1 = Pipe Properties levels
		'                2 = Junction Properties levels
		'                3 = Pipe Transients levels
		'                4 = Junctions Results levels
		'                5 = Pump Results levels
		'                6 = Valve Results levels
		'                7 = Heat Exchanger Results levels
		'                8 = Tank Results levels
		'                9 = Pipe Size Optimization Results levels
		'                10 = Cost Report levels
		'                11 = Output Format levels
		'                12 = Output Style levels
		'                13 = Global Transient Head Change levels
		
		If EXE_Mode = True Then On Error GoTo ProcError
		
		' CopyLevel 1 also copies the pipe heat-transfer list further down, so a pipe-level copy
		' touches two lists.
		If CopyLevel = 1 Or CopyLevel = 0 Then
			OutputData.NumPipeParamsUsed = mvarParentOutputData.NumPipeParamsUsed
			ReDim OutputData.DisplayOrderPipe(OutputData.NumPipeParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumPipeParamsUsed
				OutputData.DisplayOrderPipe(J).ParamID = mvarParentOutputData.DisplayOrderPipe(J).ParamID
				OutputData.DisplayOrderPipe(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipe(J).OutputDisplayUnits
				OutputData.DisplayOrderPipe(J).GridColumn = FixedColType.None
			Next J
		End If
		
		If CopyLevel = 2 Or CopyLevel = 0 Then
			OutputData.NumJctParamsUsed = mvarParentOutputData.NumJctParamsUsed
			ReDim OutputData.DisplayOrderJct(OutputData.NumJctParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumJctParamsUsed
				OutputData.DisplayOrderJct(J).ParamID = mvarParentOutputData.DisplayOrderJct(J).ParamID
				OutputData.DisplayOrderJct(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderJct(J).OutputDisplayUnits
				OutputData.DisplayOrderJct(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Pipe transient display list.
		If CopyLevel = 3 Or CopyLevel = 0 Then
			OutputData.NumPipeTransParamsUsed = mvarParentOutputData.NumPipeTransParamsUsed
			ReDim OutputData.DisplayOrderPipeTrans(OutputData.NumPipeTransParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumPipeTransParamsUsed
				OutputData.DisplayOrderPipeTrans(J).ParamID = mvarParentOutputData.DisplayOrderPipeTrans(J).ParamID
				OutputData.DisplayOrderPipeTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipeTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderPipeTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Junction transient display list.
		If CopyLevel = 4 Or CopyLevel = 0 Then
			OutputData.NumJctTransParamsUsed = mvarParentOutputData.NumJctTransParamsUsed
			ReDim OutputData.DisplayOrderJctTrans(OutputData.NumJctTransParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumJctTransParamsUsed
				OutputData.DisplayOrderJctTrans(J).ParamID = mvarParentOutputData.DisplayOrderJctTrans(J).ParamID
				OutputData.DisplayOrderJctTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderJctTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderJctTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' The pump level copies two lists, the summary list and the transient list. The valve,
		' heat exchanger and tank blocks below do the same.
		If CopyLevel = 5 Or CopyLevel = 0 Then
			OutputData.NumPumpSumParamsUsed = mvarParentOutputData.NumPumpSumParamsUsed
			ReDim OutputData.DisplayOrderPumpSum(OutputData.NumPumpSumParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumPumpSumParamsUsed
				OutputData.DisplayOrderPumpSum(J).ParamID = mvarParentOutputData.DisplayOrderPumpSum(J).ParamID
				OutputData.DisplayOrderPumpSum(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPumpSum(J).OutputDisplayUnits
				OutputData.DisplayOrderPumpSum(J).GridColumn = FixedColType.None
			Next J
			OutputData.NumPumpTransSumParamsUsed = mvarParentOutputData.NumPumpTransSumParamsUsed
			ReDim OutputData.DisplayOrderPumpTrans(OutputData.NumPumpTransSumParamsUsed)
			For J = 1 To OutputData.NumPumpTransSumParamsUsed
				OutputData.DisplayOrderPumpTrans(J).ParamID = mvarParentOutputData.DisplayOrderPumpTrans(J).ParamID
				OutputData.DisplayOrderPumpTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPumpTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderPumpTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Valve summary and valve transient lists.
		If CopyLevel = 6 Or CopyLevel = 0 Then
			OutputData.NumValveSumParamsUsed = mvarParentOutputData.NumValveSumParamsUsed
			ReDim OutputData.DisplayOrderValveSum(OutputData.NumValveSumParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumValveSumParamsUsed
				OutputData.DisplayOrderValveSum(J).ParamID = mvarParentOutputData.DisplayOrderValveSum(J).ParamID
				OutputData.DisplayOrderValveSum(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderValveSum(J).OutputDisplayUnits
				OutputData.DisplayOrderValveSum(J).GridColumn = FixedColType.None
			Next J
			OutputData.NumValveTransSumParamsUsed = mvarParentOutputData.NumValveTransSumParamsUsed
			ReDim OutputData.DisplayOrderValveTrans(OutputData.NumValveTransSumParamsUsed)
			For J = 1 To OutputData.NumValveTransSumParamsUsed
				OutputData.DisplayOrderValveTrans(J).ParamID = mvarParentOutputData.DisplayOrderValveTrans(J).ParamID
				OutputData.DisplayOrderValveTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderValveTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderValveTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Heat exchanger summary and transient lists.
		If CopyLevel = 7 Or CopyLevel = 0 Then
			OutputData.NumHexSumParamsUsed = mvarParentOutputData.NumHexSumParamsUsed
			ReDim OutputData.DisplayOrderHexSum(OutputData.NumHexSumParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumHexSumParamsUsed
				OutputData.DisplayOrderHexSum(J).ParamID = mvarParentOutputData.DisplayOrderHexSum(J).ParamID
				OutputData.DisplayOrderHexSum(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderHexSum(J).OutputDisplayUnits
				OutputData.DisplayOrderHexSum(J).GridColumn = FixedColType.None
			Next J
			OutputData.NumHexTransSumParamsUsed = mvarParentOutputData.NumHexTransSumParamsUsed
			ReDim OutputData.DisplayOrderHexTrans(OutputData.NumHexTransSumParamsUsed)
			For J = 1 To OutputData.NumHexTransSumParamsUsed
				OutputData.DisplayOrderHexTrans(J).ParamID = mvarParentOutputData.DisplayOrderHexTrans(J).ParamID
				OutputData.DisplayOrderHexTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderHexTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderHexTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Tank summary and transient lists.
		If CopyLevel = 8 Or CopyLevel = 0 Then
			OutputData.NumTankSumParamsUsed = mvarParentOutputData.NumTankSumParamsUsed
			ReDim OutputData.DisplayOrderTankSum(OutputData.NumTankSumParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumTankSumParamsUsed
				OutputData.DisplayOrderTankSum(J).ParamID = mvarParentOutputData.DisplayOrderTankSum(J).ParamID
				OutputData.DisplayOrderTankSum(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderTankSum(J).OutputDisplayUnits
				OutputData.DisplayOrderTankSum(J).GridColumn = FixedColType.None
			Next J
			OutputData.NumTankTransSumParamsUsed = mvarParentOutputData.NumTankTransSumParamsUsed
			ReDim OutputData.DisplayOrderTankTrans(OutputData.NumTankTransSumParamsUsed)
			For J = 1 To OutputData.NumTankTransSumParamsUsed
				OutputData.DisplayOrderTankTrans(J).ParamID = mvarParentOutputData.DisplayOrderTankTrans(J).ParamID
				OutputData.DisplayOrderTankTrans(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderTankTrans(J).OutputDisplayUnits
				OutputData.DisplayOrderTankTrans(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' The pipe optimization list is copied only when IsAutomatedSizingUsedAny is true.
		' Otherwise CopyLevel 9 does nothing, and CopyLevel 0 leaves the child's existing pipe
		' optimization list untouched.
		If IsAutomatedSizingUsedAny() Then
			If CopyLevel = 9 Or CopyLevel = 0 Then
				OutputData.NumPipeOptParamsUsed = mvarParentOutputData.NumPipeOptParamsUsed
				ReDim OutputData.DisplayOrderPipeOpt(OutputData.NumPipeOptParamsUsed)
				Dim J As Integer
				For J = 1 To OutputData.NumPipeOptParamsUsed
					OutputData.DisplayOrderPipeOpt(J).ParamID = mvarParentOutputData.DisplayOrderPipeOpt(J).ParamID
					OutputData.DisplayOrderPipeOpt(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipeOpt(J).OutputDisplayUnits
					OutputData.DisplayOrderPipeOpt(J).GridColumn = FixedColType.None
				Next J
			End If
		End If
		
		' Besides the cost report list, this level copies the cost report's display flags, unit
		' style and the decimal counts for subtotals and items.
		If CopyLevel = 10 Or CopyLevel = 0 Then
			OutputData.NumCostReportParamsUsed = mvarParentOutputData.NumCostReportParamsUsed
			ReDim OutputData.DisplayOrderCostReport(OutputData.NumCostReportParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumCostReportParamsUsed
				OutputData.DisplayOrderCostReport(J).ParamID = mvarParentOutputData.DisplayOrderCostReport(J).ParamID
				OutputData.DisplayOrderCostReport(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderCostReport(J).OutputDisplayUnits
				OutputData.DisplayOrderCostReport(J).GridColumn = FixedColType.None
			Next J
			OutputData.ShowOptOnly = mvarParentOutputData.ShowOptOnly
			OutputData.HighlightOpt = mvarParentOutputData.HighlightOpt
			OutputData.DontShowZeroCost = mvarParentOutputData.DontShowZeroCost
			OutputData.GroupPipeCosts = mvarParentOutputData.GroupPipeCosts
			OutputData.ShowSubTotalsOnly = mvarParentOutputData.ShowSubTotalsOnly
			OutputData.UnitStyle = mvarParentOutputData.UnitStyle
			OutputData.SubtotalNumDecimal = mvarParentOutputData.SubtotalNumDecimal
			OutputData.ItemsNumDecimal = mvarParentOutputData.ItemsNumDecimal
		End If
		
		' Pipe heat-transfer list, reached by the same CopyLevel 1 as the pipe properties list
		' above.
		If CopyLevel = 1 Or CopyLevel = 0 Then
			OutputData.NumPipeHTParamsUsed = mvarParentOutputData.NumPipeHTParamsUsed
			ReDim OutputData.DisplayOrderPipeHT(OutputData.NumPipeHTParamsUsed)
			Dim J As Integer
			For J = 1 To OutputData.NumPipeHTParamsUsed
				OutputData.DisplayOrderPipeHT(J).ParamID = mvarParentOutputData.DisplayOrderPipeHT(J).ParamID
				OutputData.DisplayOrderPipeHT(J).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipeHT(J).OutputDisplayUnits
				OutputData.DisplayOrderPipeHT(J).GridColumn = FixedColType.None
			Next J
		End If
		
		' Scalar options only, with no arrays involved, so these are plain assignments from the
		' parent.
		If CopyLevel = 11 Or CopyLevel = 0 Then
			OutputData.TitleFileName = mvarParentOutputData.TitleFileName
			OutputData.IterToler = mvarParentOutputData.IterToler
			OutputData.ModFluid = mvarParentOutputData.ModFluid
			OutputData.OverallPTF = mvarParentOutputData.OverallPTF
			OutputData.PumpDetail = mvarParentOutputData.PumpDetail
			OutputData.ValveDetail = mvarParentOutputData.ValveDetail
			OutputData.HexDetail = mvarParentOutputData.HexDetail
			OutputData.TankDetail = mvarParentOutputData.TankDetail
			OutputData.BalanceDetail = mvarParentOutputData.BalanceDetail
			OutputData.DetailedOptControls = mvarParentOutputData.DetailedOptControls
			OutputData.ShowControlValves = mvarParentOutputData.ShowControlValves
			OutputData.ShowReliefValves = mvarParentOutputData.ShowReliefValves
			OutputData.ShowCheckValves = mvarParentOutputData.ShowCheckValves
			OutputData.ShowRegularValves = mvarParentOutputData.ShowRegularValves
			OutputData.ShowThreeWayValves = mvarParentOutputData.ShowThreeWayValves
			OutputData.Title = mvarParentOutputData.Title
			OutputData.OutputReference = mvarParentOutputData.OutputReference
		End If
		
		
		' Formatting, destination and colour options, all copied as scalars.
		If CopyLevel = 12 Or CopyLevel = 0 Then
			OutputData.WrapHeaders = mvarParentOutputData.WrapHeaders
			OutputData.Digits = mvarParentOutputData.Digits
			OutputData.Exponential = mvarParentOutputData.Exponential
			OutputData.DecAlign = mvarParentOutputData.DecAlign
			OutputData.Limit = mvarParentOutputData.Limit
			OutputData.OutputToPrinter = mvarParentOutputData.OutputToPrinter
			OutputData.OutputToFile = mvarParentOutputData.OutputToFile
			OutputData.AutoTransfer = mvarParentOutputData.AutoTransfer
			OutputData.XferValveState = mvarParentOutputData.XferValveState
			OutputData.SaveModel = mvarParentOutputData.SaveModel
			OutputData.TimeFormat = mvarParentOutputData.TimeFormat
			OutputData.DesignAlertReverseColors = mvarParentOutputData.DesignAlertReverseColors
			OutputData.DesignAlertBackColor = mvarParentOutputData.DesignAlertBackColor
			OutputData.DesignAlertForeColor = mvarParentOutputData.DesignAlertForeColor
			OutputData.HeaderColor = mvarParentOutputData.HeaderColor
			OutputData.FixedColColor = mvarParentOutputData.FixedColColor
			OutputData.ShowGridsBW = mvarParentOutputData.ShowGridsBW
			OutputData.ShowResultsDiagCol = mvarParentOutputData.ShowResultsDiagCol
			OutputData.NFPAGroupName = mvarParentOutputData.NFPAGroupName
			OutputData.MaxMinTransientType = mvarParentOutputData.MaxMinTransientType
			OutputData.MaxMesagesPerJct = mvarParentOutputData.MaxMesagesPerJct
		End If
		
		' The junction head-change deltas come from NumParentJctDeltas and ParentJctDeltas, not
		' from mvarParentOutputData.
		If CopyLevel = 13 Or CopyLevel = 0 Then
			'  Global delta head reduction Config
			NumJctDeltas = NumParentJctDeltas
			' When the parent has no deltas, the array is still sized to 5 so that JctDeltas
			' always exists, and the copy loop runs zero times. Example: a parent count of 3 gives
			' ReDim(3) and copies entries 1 to 3. A parent count of 0 gives ReDim(5), holding only
			' default entries, with NumJctDeltas set to 0.
			If NumJctDeltas > 0 Then
				ReDim JctDeltas(NumJctDeltas)
			Else
				ReDim JctDeltas(5)
			End If
			Dim I As Integer
			For I = 1 To NumJctDeltas
				JctDeltas(I) = ParentJctDeltas(I)
			Next I
		End If
		
		' MultiScenDisplay is copied only on a full copy; no single level reaches it.
		If CopyLevel = 0 Then
			OutputData.MultiScenDisplay = mvarParentOutputData.MultiScenDisplay
		End If
		
		
		' Keeps the normal path from falling into the ProcError label.
		Exit Sub
		
ProcError: 
		
		'  If we get here, then an error occured.
		
	End Sub
End Class
