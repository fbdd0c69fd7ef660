' Lets the user pick display units for one output column of a results grid, then rewrites that
' column and its header in the new units. Before the form loads, the caller sets ObjType,
' OutputParameter, DisplayOrderIndex, ChangeColumn and, for summary grids, SummaryGridIndex,
' because the Load handler reads them to fill the header label, description and unit list. On OK,
' a routine chosen by ObjType does the work. It stores the new units in the shared COMPDATA
' display-order entry, gets values in those units, formats them against the column's own absolute
' min and max, rewrites the header in single-line or wrapped form, and ends by calling
' ArrangeFormOutput. Most routines refetch values through the Get...OutputVars functions and open
' the multi-scenario output files around that work when needed. The optimization and heat-transfer
' routines instead reconvert the text already shown in the grid. Setting UsesUnits to False turns
' the dialog into a read-only parameter description.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Friend Class UnitChangeForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Read only by the Load handler: while this is False, the form's ForeColor is set to the
	''' system window-text colour before the values are loaded.
	''' </summary>
	Public RENVEVIAListBoxesInitialized As Boolean = False
	
	''' <summary>
	''' Backing store for ObjType. It selects which display-order array, parameter collection and
	''' grid routine Load_Values, BTN_OK_Click and BTN_UsePreferred_Click use.
	''' </summary>
	Private mvarObjType As Integer
	
   ''' <summary>
   ''' Index into the COMPDATA ...OutputParams collection for the chosen object type. That entry
   ''' supplies the header text, description and unit type, both for the dialog labels and for the
   ''' header written back to the grid.
   ''' </summary>
   Public OutputParameter As Integer
   ''' <summary>
   ''' Index into the matching COMPDATA.OutputData.DisplayOrder... array. That entry's
   ''' OutputDisplayUnits is the column's current unit string and is overwritten with the new
   ''' choice; its ParamID picks the quantity to refetch.
   ''' </summary>
   Public DisplayOrderIndex As Integer
   Public LocalTabIndex As Integer
   ''' <summary>
   ''' Grid column rewritten by the steady, transient and summary routines. The optimization and
   ''' heat-transfer routines ignore it and use the column last pressed in their grid.
   ''' </summary>
   Public ChangeColumn As Integer
   ''' <summary>
   ''' Chooses which FORMOutput.GRDLST_Summary grid is rewritten, and which summary parameter and
   ''' display-order arrays are read, when ObjType is the summary grid type.
   ''' </summary>
   Public SummaryGridIndex As OutputForm.summarygridEnum
	''' <summary>
	''' Backing store for UsesUnits; the setter also changes the dialog layout.
	''' </summary>
	Private mvarUsesUnits As Boolean
	
	Public Property ObjType() As Integer
		Get
			ObjType = mvarObjType
		End Get
		Set(ByVal Value As Integer)
			' When EXE_Mode is set, an error during this assignment is resumed past instead of
			' raised.
			If EXE_Mode Then On Error Resume Next
			mvarObjType = Value
		End Set
	End Property
	Public Property UsesUnits() As Boolean
		Get
			UsesUnits = mvarUsesUnits
		End Get
		Set(ByVal Value As Boolean)
			mvarUsesUnits = Value
			' Only False changes the layout. Setting True later does not bring back the hidden
			' list and buttons.
			If (Not Value) Then
				Me.LST_Units.Visible = False
				Me.BTN_UsePreferred.Visible = False
				Me.BTN_OK.Visible = False
				Me.BTN_Cancel.Text = "Close"
				' Cancel moves up to sit directly under the grid label, taking the place left by
				' the hidden unit list.
				Me.BTN_Cancel.Top = Me.LBL_Grid.Top + Me.LBL_Grid.Height
				' New client height is the bottom of Cancel plus LBL_Description.Top plus 4,
				' reusing the description label's top offset as a bottom margin. For example,
				' Cancel at 80 with height 25 and a label top of 8 gives 80 + 25 + 8 + 4 = 117.
				Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, (Me.BTN_Cancel.Top + Me.BTN_Cancel.Height) + Me.LBL_Description.Top + 4)
				Me.Text = "Parameter Definition"
			End If
		End Set
	End Property
	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
      ' Cancel leaves the stored display units and every grid untouched.
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Close()
	End Sub
	
	Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
		
		' Each branch calls the routine for one grid family. Object types with no branch here
		' (internal pipe, slurry and slurry transient) set OK and close without rewriting any
		' grid.
		If mvarObjType = ObjectType.eBRANCH Then
			ChangePipeGrid()
		ElseIf mvarObjType = ObjectType.eBRANCH_TRANS Then 
			ChangePipeTransientGrid()
		ElseIf mvarObjType = ObjectType.eJUNCTION Then 
        ChangeJctGrid()
      ElseIf mvarObjType = ObjectType.eJUNCTION_TRANS Then
			ChangeJctTransientGrid()
		ElseIf mvarObjType = ObjectType.eBRANCH_OPT Then 
			ChangePipeOptOutputGrid()
      ElseIf mvarObjType = ObjectType.eBRANCH_HT Then
			ChangePipeHTOutputGrid()
		ElseIf mvarObjType = ObjectType.eSUMMARY_GRID Then 
        ChangeSummaryGrid()
		End If
		' OK is returned even when the chosen routine left early because the units were empty or
		' unchanged.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	
	''' <summary>
	''' Rewrites one column of GRD_PipeSlurry for the chosen units and refits its header, in the
	''' same pattern as ChangePipeGrid. GetMSRowIndexForSlurry supplies Smax, the last row written.
	''' </summary>
	Private Sub ChangePipeSlurryGrid()
		Dim LastColumn As Integer
		Dim MinValue As Single
		Dim MaxValue As Single
		Dim s, ChangeUnits As String
		Dim Smax As Integer
		Dim MSRowFlag() As Integer
		Dim ParamID As Integer
		Dim wd1L, wd2L As Integer
		
		ChangeUnits = COMPDATA.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits
		' Both guards run before the stored units are overwritten, so leaving here keeps COMPDATA
		' and the grid exactly as they were.
		If EmptyString(ChangeUnits) Then Exit Sub
		ChangeUnits = Trim(LST_Units.Text)
		' Option Compare Text makes this comparison case-insensitive, so a choice that differs
		' from the stored units only in letter case counts as unchanged.
		If ChangeUnits = COMPDATA.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits Then Exit Sub
		
		LastColumn = ChangeColumn
		' The new units are stored before the column is rebuilt, so COMPDATA and the rewritten
		' column agree once the routine finishes.
		COMPDATA.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		ParamID = COMPDATA.OutputData.DisplayOrderSlurry(DisplayOrderIndex).ParamID
		
		' Smax set here is used both to size values and as the last grid row written.
		GetMSRowIndexForSlurry(Smax, MSRowFlag)
		
		Dim tStop As Integer = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
		Dim MultiScenarioData As Boolean
		' Multi-scenario output files are opened unless multi-scenario display is off and the
		' analysis is not the transient XTS type. Files opened here are closed again after the
		' column is written, keyed on the same flag.
		If (COMPDATA.OutputData.MultiScenDisplay = 0) And (FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS) Then
			MultiScenarioData = False
		Else
			MultiScenarioData = True
			OpenMSOutputFiles()
		End If
		
		Dim values(Smax) As Double
		' MinValue and MaxValue come from the absolute values in rows 1 to Smax and go to
		' FormattedNumber, so every cell in the column is formatted against one shared range.
		Call Find_MaxMin_AbsoluteValues_In_Array(values, Smax, MinValue, MaxValue)
		
		Dim j As Integer
        With FORMOutput.GRD_PipeSlurry
            For j = 1 To Smax
                ' Flow development length is always shown in scientific notation with Digits
                ' significant figures. With Digits = 4 the format is "0.000E+00", which turns
                ' 12345.6 into "1.235E+04".
                If ParamID = ParameterID.piSlurryFlowDevelopmentLength Then
                    Dim fmt As String = "0." & New String("0"c, COMPDATA.OutputData.Digits - 1) & "E+00"
                    s = Format(values(j), fmt)
                Else
                    ' Values above the threshold from GetSpecialOutputFlags(0, True) are formatted
                    ' as numbers. Anything at or below it is a flag that GetSpecialOutputText
                    ' turns into display text.
                    If values(j) > COMMON.GetSpecialOutputFlags(0, True) Then
                        s = FormattedNumber(values(j), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                    Else
                        s = COMMON.GetSpecialOutputText(values(j))
                    End If
                End If
                .TextMatrix(j, LastColumn) = s
            Next j

            'Change the header
            .Row = 0
            ' Row 0 is the header row; setting Row and Col makes the following .Text writes
            ' address the header cell of this column.
            .Col = LastColumn
            ' With wrapping off, the header goes on one line with its units.
            If COMPDATA.OutputData.WrapHeaders = 0 Then
                .Text = COMPDATA.SlurryOutputParams(OutputParameter) _
                             .HeaderText(ChangeUnits)
            Else
                ' With the header blank, AutoSizeCol fits the column to its data alone, giving
                ' wd1L. Fitting again with the unit-free name gives wd2L. If the name alone widens
                ' the column, the three-line header is used so the name does not force extra
                ' width; otherwise the two-line form. For example, data fitting in 70 and a name
                ' needing 110 picks HeaderText3Lines.
                .Text = ""
                .AutoSizeCol(LastColumn)
                wd1L = .ColumnCollection(.Col).Width
                .Text = COMPDATA.SlurryOutputParams(OutputParameter) _
                             .HeaderNoUnits
                .AutoSizeCol(LastColumn)
                wd2L = .ColumnCollection(.Col).Width
                If (wd2L > wd1L) Then
                    .Text = COMPDATA.SlurryOutputParams(OutputParameter) _
                                 .HeaderText3Lines(ChangeUnits)
                Else
                    .Text = COMPDATA.SlurryOutputParams(OutputParameter) _
                             .HeaderText2LineFeeds(ChangeUnits)
                End If
            End If

            ' Fits the column once more to the final header text, which may be narrower than the
            ' unit-free name measured above.
            .AutoSizeCol(LastColumn)

            ' Row and Col of -1 leave no current cell. TopRow and LeftCol scroll the grid back to
            ' its first data row and column.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1

        End With

		If MultiScenarioData Then CloseMSOutputFiles()
		
		' Each routine makes this call last, after its grid's cells and column widths have
		' changed.
		Call ArrangeFormOutput()
		
	End Sub
	
	''' <summary>
	''' Rewrites one column of junction output for new units. Values are fetched once and written
	''' both to grid 0, which lists every junction, and to the per-type grids shown on the
	''' TAB_JunctionOutput tabs; the header of each tab's grid is then refit.
	''' </summary>
	Private Sub ChangeJctGrid()
		Dim MinValue, MaxValue As Single
		Dim LastColumn As Integer
		Dim ChangeUnits As String
        Dim tTabIndex, jctType As Integer
        Dim tab As Integer
        Dim gridIndex As Integer
        Dim jctRow As Integer
        Dim row As Integer
        Dim s As String
        Dim wd1L, wd2L As Integer
		Dim ChangeTabNum As Integer
		
		ChangeUnits = COMPDATA.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits
		If EmptyString(ChangeUnits) Then Exit Sub
		ChangeUnits = Trim(LST_Units.Text)
		' Option Compare Text makes this check case-insensitive. Both exits come before the stored
		' units are replaced.
		If ChangeUnits = COMPDATA.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits Then Exit Sub
		
		LastColumn = ChangeColumn
		COMPDATA.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		
		ChangeTabNum = 0
		' Highest tab index; the tab loops below visit every tab from ChangeTabNum (0) up to this
		' one.
		tTabIndex = FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
		
        Dim paramID As Integer = COMPDATA.OutputData.DisplayOrderJct(DisplayOrderIndex).ParamID

        ' Row 0 of grid 0 is the header, so rows 1 to Rows - 1 are junctions. values uses the same
        ' row numbering.
        Dim nRows As Integer = FORMOutput.GRDLST_JunctionOutput(0).Rows - 1
        ' Time step shown now: slider position times output frequency. For example, position 5
        ' with frequency 10 gives step 50.
        Dim tStop As Integer = FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency
        Dim MultiScenarioData As Boolean
        ' Same rule as the other steady routines: the multi-scenario files are opened unless the
        ' display is off and the analysis is not transient XTS.
        If (COMPDATA.OutputData.MultiScenDisplay = 0) And (FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS) Then
            MultiScenarioData = False
        Else
            MultiScenarioData = True
            OpenMSOutputFiles()
        End If

        Dim values(nRows) As Double
        ' Values come back already in ChangeUnits, one per row of grid 0, at step tStop.
        GetJctOutputVars(values, paramID, ChangeUnits, -1, True, tStop, MultiScenarioData, 3)
        Call Find_MaxMin_AbsoluteValues_In_Array(values, nRows, MinValue, MaxValue)

        For tab = ChangeTabNum To tTabIndex
            ' Each tab's Tag holds the index of the GRDLST_JunctionOutput grid it shows. Tabs
            ' whose index comes back below 0 have no grid and are skipped.
            gridIndex = CInteger(CStr(FORMOutput.TAB_JunctionOutput.TabPages.Item(tab).Tag), False)
            If gridIndex >= 0 Then
                ' Row is reset to the header on each grid because the loop below advances each
                ' grid's Row by one before writing, using it as a running write position.
                FORMOutput.GRDLST_JunctionOutput(gridIndex).Row = 0
                FORMOutput.GRDLST_JunctionOutput(gridIndex).Col = LastColumn
            End If
        Next tab

        With FORMOutput
            For row = 1 To nRows
                ' RowData on grid 0 holds the junction index for that row. It gives the junction's
                ' type, and the type is used directly as the index of that type's grid.
                jctRow = .GRDLST_JunctionOutput(0).RowData(row)
                If values(row) > COMMON.GetSpecialOutputFlags(0, True) Then
                    s = FormattedNumber(values(row), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                Else
                    s = COMMON.GetSpecialOutputText(values(row))
                End If
                ' Grid 0 is written at rows 1, 2, 3 and on. Each type grid gets the next row of
                ' its own sequence. For example, if rows 1 to 3 of grid 0 hold types A, B and A,
                ' grid A is written at rows 1 and 2 and grid B at row 1.
                .GRDLST_JunctionOutput(0).Row = .GRDLST_JunctionOutput(0).Row + 1
                .GRDLST_JunctionOutput(0).TextMatrix(.GRDLST_JunctionOutput(0).Row, LastColumn) = s

                jctType = JctObj(jctRow).JctType
                .GRDLST_JunctionOutput(jctType).Row = .GRDLST_JunctionOutput(jctType).Row + 1
                .GRDLST_JunctionOutput(jctType).TextMatrix(.GRDLST_JunctionOutput(jctType).Row, LastColumn) = s
            Next row
        End With

        For tab = ChangeTabNum To tTabIndex

            ' Second pass over the tabs, after all cells are written, so each header is measured
            ' against the new data widths.
            gridIndex = CInteger(CStr(FORMOutput.TAB_JunctionOutput.TabPages.Item(tab).Tag), False)
            If gridIndex >= 0 Then
                With FORMOutput.GRDLST_JunctionOutput(gridIndex)
                    .Row = 0
                    .Col = LastColumn
                    ' Same header fitting as the pipe routine: three lines only when the unit-free
                    ' name is wider than the column fitted to its data.
                    If COMPDATA.OutputData.WrapHeaders = 0 Then
                        .Text = COMPDATA.JctOutputParams(OutputParameter).HeaderText(ChangeUnits)
                    Else
                        .Text = ""
                        .AutoSizeCol(LastColumn)
                        wd1L = .ColumnCollection(.Col).Width
                        .Text = COMPDATA.JctOutputParams(OutputParameter).HeaderNoUnits
                        .AutoSizeCol(LastColumn)
                        wd2L = .ColumnCollection(.Col).Width
                        If (wd2L > wd1L) Then
                            .Text = COMPDATA.JctOutputParams(OutputParameter).HeaderText3Lines(ChangeUnits)
                        Else
                            .Text = COMPDATA.JctOutputParams(OutputParameter)(ChangeUnits)
                        End If
                    End If
                    .AutoSizeCol(LastColumn)
                    .Row = -1
                    .Col = -1
                    .TopRow = 1
                    .LeftCol = 1
                End With
            End If
        Next tab


		If MultiScenarioData Then CloseMSOutputFiles()
		
		Call ArrangeFormOutput()
		
	End Sub
	
	''' <summary>
	''' Rewrites one column of the steady pipe grid GRD_PipeOutput in the chosen units and refits
	''' its header.
	''' </summary>
	Private Sub ChangePipeGrid()
        Dim MinValue, MaxValue As Single
		Dim LastColumn As Integer
		Dim s, ChangeUnits As String
        Dim ParamID As Integer
        Dim i As Integer
        Dim wd1L, wd2L As Integer
		
		ChangeUnits = COMPDATA.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits
		If EmptyString(ChangeUnits) Then Exit Sub
		ChangeUnits = Trim(LST_Units.Text)
		
		' Option Compare Text makes this check case-insensitive. Both exits leave the stored units
		' and grid unchanged.
		If ChangeUnits = COMPDATA.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits Then Exit Sub
		
		LastColumn = ChangeColumn
		COMPDATA.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		
		ParamID = COMPDATA.OutputData.DisplayOrderPipe(DisplayOrderIndex).ParamID
		
		' Row 0 is the header, so rows 1 to Rows - 1 hold one pipe each, and values is indexed the
		' same way.
		Dim nRows As Integer = FORMOutput.GRD_PipeOutput.Rows - 1
		' Current time step: slider position times output frequency.
		Dim tStop As Integer = FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency
		Dim MultiScenarioData As Boolean
		If (COMPDATA.OutputData.MultiScenDisplay = 0) And (FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS) Then
			MultiScenarioData = False
		Else
			MultiScenarioData = True
			OpenMSOutputFiles()
		End If
		
		Dim values(nRows) As Double
		' Fetches the parameter for every grid row directly in ChangeUnits at step tStop, so no
		' displayed text is reconverted here.
		GetPipeOutputVars(values, ParamID, ChangeUnits, -1, False, True, tStop, MultiScenarioData, 3)
		' One absolute range over all rows keeps the whole column at a consistent number format.
		Call Find_MaxMin_AbsoluteValues_In_Array(values, nRows, MinValue, MaxValue)
		
        With FORMOutput.GRD_PipeOutput
            For i = 1 To nRows
                ' Flow development length always uses scientific notation with Digits significant
                ' figures, the same rule as the slurry routine.
                If ParamID = ParameterID.piPipeFlowDevelopmentLength Then
                    Dim fmt As String = "0." & New String("0"c, COMPDATA.OutputData.Digits - 1) & "E+00"
                    s = Format(values(i), fmt)
                Else
                    ' Values at or below the GetSpecialOutputFlags(0, True) threshold are flags
                    ' and get their special text instead of a number.
                    If values(i) > COMMON.GetSpecialOutputFlags(0, True) Then
                        s = FormattedNumber(values(i), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                    Else
                        s = COMMON.GetSpecialOutputText(values(i))
                    End If
                End If
                .TextMatrix(i, LastColumn) = s
            Next

            'Change the header
            .Row = 0
            .Col = LastColumn
            ' With wrapping on, the header is measured blank and then with its unit-free name. The
            ' three-line form is chosen only when the name is the wider of the two.
            If COMPDATA.OutputData.WrapHeaders = 0 Then
                .Text = COMPDATA.PipeOutputParams(OutputParameter) _
                             .HeaderText(ChangeUnits)
            Else
                .Text = ""
                .AutoSizeCol(LastColumn)
                wd1L = .ColumnCollection(.Col).Width
                .Text = COMPDATA.PipeOutputParams(OutputParameter) _
                             .HeaderNoUnits
                .AutoSizeCol(LastColumn)
                wd2L = .ColumnCollection(.Col).Width
                If (wd2L > wd1L) Then
                    .Text = COMPDATA.PipeOutputParams(OutputParameter) _
                                 .HeaderText3Lines(ChangeUnits)
                Else
                    .Text = COMPDATA.PipeOutputParams(OutputParameter) _
                             .HeaderText2LineFeeds(ChangeUnits)
                End If
            End If

            .AutoSizeCol(LastColumn)

            ' Clears the current cell and scrolls back to the first data row and column after the
            ' header edits.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1

        End With
		
		If MultiScenarioData Then CloseMSOutputFiles()
		
		Call ArrangeFormOutput()
		
	End Sub
	
	
	''' <summary>
	''' Rewrites one column of a summary grid (pump, valve, heat exchanger or tank, steady or
	''' transient) in new units. Steady grids take one pass at the current time step; transient
	''' grids take one pass per saved step, each filling one row in every object's block.
	''' </summary>
	Private Sub ChangeSummaryGrid()
        Dim GrpParam As COutputParam = Nothing
        Dim MinValue, MaxValue As Single
		Dim LastColumn As Integer
		Dim ChangeUnits, s, ChangeGridUnits As String
        Dim paramID As Integer
		Dim Smax As Integer
		Dim nRows As Integer
		Dim timeStep As Integer
		Dim tStop As Integer
		Dim tStep As Integer
        Dim row As Integer
        Dim i As Integer
		Dim pumpType As pumpsumOutputEnum
		Dim MultiScenarioData As Boolean
		Dim MSRowFlag() As Integer
		Dim j As Integer
		Dim wd1L, wd2L As Integer
		
		' Unlike the other routines, the selected units are read first and the stored units are
		' replaced inside the Select. The old value is kept in ChangeGridUnits for the checks that
		' follow.
		ChangeUnits = Trim(LST_Units.Text)
		LastColumn = ChangeColumn
        ' Smax is the number of summary objects; it sizes values and bounds the write loop.
        GetMSRowIndexForSummary(SummaryGridIndex, Smax, MSRowFlag)

        Dim values(Smax) As Double

        If (COMPDATA.OutputData.MultiScenDisplay = 0) And (FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS) Then
            MultiScenarioData = False
        Else
            MultiScenarioData = True
            OpenMSOutputFiles()
        End If
		
        Select Case SummaryGridIndex
            ' Steady summaries loop once: tStop and timeStep are both the current slider step, so
            ' i takes only that value. nRows = 0 tells the write loop to use row j directly.
            Case OutputForm.summarygridEnum.summarygridPump
                GrpParam = COMPDATA.PumpSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).ParamID
				tStop = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				timeStep = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				tStep = 1
				nRows = 0
            Case OutputForm.summarygridEnum.summarygridValve
                GrpParam = COMPDATA.ValveSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderValveSum(DisplayOrderIndex).ParamID
				tStop = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				timeStep = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				tStep = 1
				nRows = 0
            Case OutputForm.summarygridEnum.summarygridHex
                GrpParam = COMPDATA.HexSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderHexSum(DisplayOrderIndex).ParamID
				tStop = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				timeStep = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				tStep = 1
				nRows = 0
            Case OutputForm.summarygridEnum.summarygridTank
                GrpParam = COMPDATA.TankSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderTankSum(DisplayOrderIndex).ParamID
				tStop = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				timeStep = (FORMOutput.SLD_TimeStep.Value * COMPDATA.TransientControl.Frequency)
				tStep = 1
				nRows = 0
			' Transient summaries walk every saved step from 0 to TotalTimeSteps in steps of
			' Frequency. Each object owns a block of nRows = TotalTimeSteps \ Frequency + 1 rows;
			' for example, 100 steps at frequency 10 give 11 rows per object.
			Case OutputForm.summarygridEnum.summarygridPumpTrans
                GrpParam = COMPDATA.PumpTransSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).ParamID
				tStop = 0
				timeStep = COMPDATA.TransientControl.TotalTimeSteps
				tStep = COMPDATA.TransientControl.Frequency
				nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1
			Case OutputForm.summarygridEnum.summarygridValveTrans
                GrpParam = COMPDATA.ValveTransSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).ParamID
				tStop = 0
				timeStep = COMPDATA.TransientControl.TotalTimeSteps
				tStep = COMPDATA.TransientControl.Frequency
				nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1
			Case OutputForm.summarygridEnum.summarygridHexTrans
                GrpParam = COMPDATA.HexTransSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).ParamID
				tStop = 0
				timeStep = COMPDATA.TransientControl.TotalTimeSteps
				tStep = COMPDATA.TransientControl.Frequency
				nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1
			Case OutputForm.summarygridEnum.summarygridTankTrans
                GrpParam = COMPDATA.TankTransSumOutputParams(OutputParameter)
                ChangeGridUnits = COMPDATA.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits
				COMPDATA.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits

                paramID = COMPDATA.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).ParamID
				tStop = 0
				timeStep = COMPDATA.TransientControl.TotalTimeSteps
				tStep = COMPDATA.TransientControl.Frequency
				nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1
            ' Any other grid index ends the routine before any values are read or written.
            Case Else
                Exit Sub
        End Select

        With GrpParam
            'Update the data
            If EmptyString(ChangeGridUnits) Then Exit Sub
            If ChangeGridUnits = ChangeUnits Then Exit Sub

            'Get the data
            For i = tStop To timeStep Step tStep

                Select Case SummaryGridIndex
                    Case OutputForm.summarygridEnum.summarygridPump
                        ' The pump fetch also takes whether viscous pump corrections exist,
                        ' checked for index 0 on each pass.
                        Dim IsViscous As Boolean = ViscousPumpCorrectionsExist(0)
                        ' The pump getters take a pumpsumOutputEnum, so paramID is moved into
                        ' pumpType for the call and read back from it afterwards.
                        pumpType = paramID
                        ' Steady fetches pass -1 and the multi-scenario flag. The transient
                        ' fetches below pass 0 and False at the same positions.
                        GetPumpSumOutputVars(Smax, MSRowFlag, values, pumpType, ChangeUnits, -1, IsViscous, True, i, MultiScenarioData)
                        paramID = pumpType
                    Case OutputForm.summarygridEnum.summarygridValve
                        GetValveSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, -1, True, i, MultiScenarioData)
                    Case OutputForm.summarygridEnum.summarygridHex
                        GetHexSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, -1, True, i, MultiScenarioData)
                    Case OutputForm.summarygridEnum.summarygridTank
                        GetTankSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, -1, True, i, MultiScenarioData)
                    Case OutputForm.summarygridEnum.summarygridPumpTrans
                        Dim IsViscous As Boolean = ViscousPumpCorrectionsExist(0)
                        pumpType = paramID
                        GetPumpSumOutputVars(Smax, MSRowFlag, values, pumpType, ChangeUnits, 0, IsViscous, True, i, False)
                        paramID = pumpType
                    Case OutputForm.summarygridEnum.summarygridValveTrans
                        GetValveSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, 0, True, i, False)
                    Case OutputForm.summarygridEnum.summarygridHexTrans
                        GetHexSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, 0, True, i, False)
                    Case OutputForm.summarygridEnum.summarygridTankTrans
                        GetTankSumOutputVars(Smax, MSRowFlag, values, paramID, ChangeUnits, 0, True, i, False)
                End Select

                ' Min and max are recomputed at each time step, so each step's rows are formatted
                ' against that step's own range.
                Call Find_MaxMin_AbsoluteValues_In_Array(values, Smax, MinValue, MaxValue)

                'Write the data
                With FORMOutput.GRDLST_Summary(SummaryGridIndex)
                    For j = 1 To Smax
                        ' Transient rows sit in per-object blocks. For example, j = 3, nRows = 11,
                        ' i = 40 and Frequency = 10 give (2 × 11) + 1 + 4 = 27.
                        If nRows = 0 Then
                            row = j
                        Else
                            row = ((j - 1) * nRows) + 1 + (i \ COMPDATA.TransientControl.Frequency)
                        End If
                        If values(j) > COMMON.GetSpecialOutputFlags(0, True) Then
                            s = FormattedNumber(values(j), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                        Else
                            s = COMMON.GetSpecialOutputText(values(j))
                        End If
                        .TextMatrix(row, LastColumn) = s
                    Next j
                End With
            Next

            'Change the header
            With FORMOutput.GRDLST_Summary(SummaryGridIndex)
                .Row = 0
                .Col = LastColumn

                If COMPDATA.OutputData.WrapHeaders = 0 Then
                    .Text = GrpParam.HeaderText(ChangeUnits)
                Else
                    .Text = ""
                    .AutoSizeCol(LastColumn)
                    wd1L = .ColumnCollection(.Col).Width
                    .Text = GrpParam.HeaderNoUnits
                    .AutoSizeCol(LastColumn)
                    wd2L = .ColumnCollection(.Col).Width
                    If (wd2L > wd1L) Then
                        .Text = GrpParam.HeaderText3Lines(ChangeUnits)
                    Else
                        .Text = GrpParam.HeaderText2LineFeeds(ChangeUnits)
                    End If
                End If

                .AutoSizeCol(LastColumn)

                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With

            ' Closes the multi-scenario files only when this routine opened them.
            If MultiScenarioData Then CloseMSOutputFiles()

            Call ArrangeFormOutput()

        End With

    End Sub
	
	
	
	Private Sub UnitChangeForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
		End If
	End Sub
	
	''' <summary>
	''' Fills the header label, description and unit list for the parameter picked by ObjType,
	''' OutputParameter and DisplayOrderIndex, and preselects the units the column currently uses.
	''' </summary>
	Private Sub Load_Values()
		
		Dim GridUnits As String
		Dim Changed As Boolean
        Dim GrpParam As COutputParam
		
		LST_Units.BindStart()
		LST_Units.BindEnd()
		
		' Every case shows HeaderText in the current units plus the description. The unit list is
		' filled and preselected only when the unit type converts, so a NoConvert parameter leaves
		' LST_Units without entries.
		Select Case mvarObjType
			Case ObjectType.eBRANCH
                GridUnits = COMPDATA.OutputData.DisplayOrderPipe(DisplayOrderIndex).OutputDisplayUnits

                With COMPDATA.PipeOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        ' Preselects the column's current units, so pressing OK straight away
                        ' reaches the unchanged-units exit in the refetching routines.
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With

            Case ObjectType.eBRANCH_TRANS
                GridUnits = COMPDATA.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.PipeTransOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eJUNCTION
                GridUnits = COMPDATA.OutputData.DisplayOrderJct(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.JctOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eJUNCTION_TRANS
                GridUnits = COMPDATA.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.JctTransOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eBRANCH_INTERNAL
                GridUnits = COMPDATA.OutputData.DisplayOrderPipeInternal(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.PipeInternalParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eBRANCH_OPT
                GridUnits = COMPDATA.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits

                With COMPDATA.PipeOptOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description

                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eBRANCH_HT
                GridUnits = COMPDATA.OutputData.DisplayOrderPipeHT(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.PipeHTOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            ' All eight summary grids, steady and transient, share the label and list handling
            ' after the inner Select. An unknown grid index returns with the labels unset.
            Case ObjectType.eSUMMARY_GRID

                Select Case SummaryGridIndex
                    Case OutputForm.summarygridEnum.summarygridPump
                        GrpParam = COMPDATA.PumpSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderPumpSum(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridValve
                        GrpParam = COMPDATA.ValveSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderValveSum(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridHex
                        GrpParam = COMPDATA.HexSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderHexSum(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridTank
                        GrpParam = COMPDATA.TankSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderTankSum(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridPumpTrans
                        GrpParam = COMPDATA.PumpTransSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderPumpTrans(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridValveTrans
                        GrpParam = COMPDATA.ValveTransSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderValveTrans(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridHexTrans
                        GrpParam = COMPDATA.HexTransSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderHexTrans(DisplayOrderIndex).OutputDisplayUnits

                    Case OutputForm.summarygridEnum.summarygridTankTrans
                        GrpParam = COMPDATA.TankTransSumOutputParams(OutputParameter)
                        GridUnits = COMPDATA.OutputData.DisplayOrderTankTrans(DisplayOrderIndex).OutputDisplayUnits

                    Case Else
                        Exit Sub

                End Select

                With GrpParam
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With


            ' Slurry types get labels and a unit list here even though BTN_OK_Click has no branch
            ' that rewrites a slurry grid.
            Case ObjectType.eSLURRY
                GridUnits = COMPDATA.OutputData.DisplayOrderSlurry(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.SlurryOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
            Case ObjectType.eSLURRY_TRANS
                GridUnits = COMPDATA.OutputData.DisplayOrderSlurryTrans(DisplayOrderIndex).OutputDisplayUnits
                With COMPDATA.SlurryTransOutputParams(OutputParameter)
                    LBL_Grid.Text = .HeaderText(GridUnits)
                    LBL_Description.Text = .Description
                    If Not (.UnitType = UnitTypeEnum.NoConvert) Then
                        LoadUnitsInList(LST_Units, .UnitType)
                        Changed = Change_ListBox_ListIndex(LST_Units, GridUnits, False, False, False)
                    End If
                End With
        End Select
    End Sub
	
	''' <summary>
	''' Double-clicking a unit applies it exactly as pressing OK would.
	''' </summary>
	Private Sub LST_Units_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Units.DoubleClick
		Call BTN_OK_Click(BTN_OK, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Rewrites one column of GRD_TransientPipeOutput for new units. The grid stacks a block of
	''' rows per shown pipe, one row per saved time step, and every saved step is refetched from the
	''' multi-scenario output files.
	''' </summary>
	Private Sub ChangePipeTransientGrid()

        Dim MinValue, MaxValue As Single
		Dim s, GridUnits, ChangeUnits As String
        Dim ChangeColumnIndex, ParamID As Integer
        Dim tIndex As Integer
		Dim aIndex As Integer
		Dim pMax As Integer
		Dim pObjIndex() As Integer
		Dim pipeIndex As Integer
		Dim nRows As Integer
		Dim row As Integer
		Dim wd1L, wd2L As Integer
		
		GridUnits = COMPDATA.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits
		If EmptyString(GridUnits) Then Exit Sub
		ChangeUnits = Trim(LST_Units.Text)
		' Option Compare Text makes this check case-insensitive; an early exit leaves the stored
		' units untouched.
		If ChangeUnits = COMPDATA.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits Then Exit Sub
		
		ChangeColumnIndex = ChangeColumn
		COMPDATA.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		
		ParamID = COMPDATA.OutputData.DisplayOrderPipeTrans(DisplayOrderIndex).ParamID
		
		' Collects, in display order, the indices of pipes hidden from output. pObjIndex is
		' 1-based and grows by one element per hidden pipe.
		pMax = 0
        For tIndex = 1 To MaxPipeIndex
            ' PipeIndexFromRow maps a display position to a pipe index, so both loops over
            ' MaxPipeIndex visit pipes in the order the grid lists them.
            pipeIndex = PipeIndexFromRow(tIndex)
            If Not (PipeObj(pipeIndex).ShowInOutput) Then
                pMax = pMax + 1
                ReDim Preserve pObjIndex(pMax)
                pObjIndex(pMax) = pipeIndex
            End If
        Next tIndex
		
        ' Opened unconditionally, because every fetch below passes True for multi-scenario data.
        OpenMSOutputFiles()
		
		' Rows per pipe: one per saved step including step 0. For example, 100 steps at frequency
		' 10 give 11.
		nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1
		
        With FORMOutput.GRD_TransientPipeOutput
            Dim time As Integer
            For time = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency

                ' values is indexed by pipe index, not by grid row, and is allocated again for
                ' each time step.
                Dim values(MaxPipeIndex) As Double
                GetPipeOutputVars(values, ParamID, ChangeUnits, 0, False, True, time, True, 3)

                Dim j As Integer
                For j = 1 To pMax
                    ' Entries of hidden pipes are set to -1.0E+30 before the range is computed.
                    ' This repeats each step because values is refilled on every pass.
                    values(pObjIndex(j)) = -1.0E+30
                Next

                Call Find_MaxMin_AbsoluteValues_In_Array(values, MaxPipeIndex, MinValue, MaxValue)

                ' aIndex counts only shown pipes, so hidden pipes take no block of rows.
                aIndex = 0
                For tIndex = 1 To MaxPipeIndex
                    pipeIndex = PipeIndexFromRow(tIndex)

                    If PipeObj(pipeIndex).ShowInOutput Then
                        aIndex = aIndex + 1
                        ' With 11 rows per pipe, the second shown pipe at time 30 lands on row (1
                        ' × 11) + 1 + 3 = 15.
                        row = (((aIndex - 1) * nRows) + 1) + (time \ COMPDATA.TransientControl.Frequency)
                        'Record the data
                        If ParamID = ParameterID.piPipeFlowDevelopmentLength Then
                            Dim fmt As String = "0." & New String("0"c, COMPDATA.OutputData.Digits - 1) & "E+00"
                            s = Format(values(pipeIndex), fmt)
                        Else
                            If values(pipeIndex) > COMMON.GetSpecialOutputFlags(0, True) Then
                                s = FormattedNumber(values(pipeIndex), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                            Else
                                ' At or below the flag threshold, a pipe whose SolutionStatus is
                                ' True reads "No Solution" in the current language; other pipes
                                ' get the flag's own special text.
                                If PipeObj(pipeIndex).SolutionStatus Then
                                    s = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
                                Else
                                    s = COMMON.GetSpecialOutputText(values(pipeIndex))
                                End If
                            End If
                        End If
                    End If

                    .TextMatrix(row, ChangeColumnIndex) = s

                Next

            Next

            'Change the header
            .Row = 0
            .Col = ChangeColumnIndex
            ' Header fitting matches the steady pipe routine: three lines only when the unit-free
            ' name is wider than the data.
            If COMPDATA.OutputData.WrapHeaders = 0 Then
                .Text = COMPDATA.PipeTransOutputParams(OutputParameter) _
                             .HeaderText(ChangeUnits)
            Else
                .Text = ""
                .AutoSizeCol(ChangeColumnIndex)
                wd1L = .ColumnCollection(.Col).Width
                .Text = COMPDATA.PipeTransOutputParams(OutputParameter) _
                             .HeaderNoUnits
                .AutoSizeCol(ChangeColumnIndex)
                wd2L = .ColumnCollection(.Col).Width
                If (wd2L > wd1L) Then
                    .Text = COMPDATA.PipeTransOutputParams(OutputParameter) _
                                 .HeaderText3Lines(ChangeUnits)
                Else
                    .Text = COMPDATA.PipeTransOutputParams(OutputParameter) _
                             .HeaderText2LineFeeds(ChangeUnits)
                End If
            End If

            .AutoSizeCol(ChangeColumnIndex)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

		
		' Pairs with the unconditional open before the time loop.
		CloseMSOutputFiles()
		
		Call ArrangeFormOutput()
		
	End Sub
	
	''' <summary>
	''' Rewrites one column of GRD_JunctionTransient for new units. It works the same way as the
	''' transient pipe routine, with junctions in place of pipes: one block of nRows rows per shown
	''' junction, one row per saved step.
	''' </summary>
	Private Sub ChangeJctTransientGrid()

        Dim MinValue, MaxValue As Single
		Dim s, GridUnits, ChangeUnits As String
		Dim ChangeColumnIndex, ParamID As Integer
		Dim nRows As Integer
		Dim row As Integer
		Dim tIndex As Integer
		Dim aIndex As Integer
		Dim pMax As Integer
		Dim pObjIndex() As Integer
		Dim jctIndex As Integer
		Dim wd1L, wd2L As Integer
		
		GridUnits = COMPDATA.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).OutputDisplayUnits
		If EmptyString(GridUnits) Then Exit Sub
		ChangeUnits = Trim(LST_Units.Text)
		' Option Compare Text makes this check case-insensitive; an early exit leaves the stored
		' units untouched.
		If ChangeUnits = COMPDATA.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).OutputDisplayUnits Then Exit Sub
		
		ChangeColumnIndex = ChangeColumn
		COMPDATA.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		
		ParamID = COMPDATA.OutputData.DisplayOrderJctTrans(DisplayOrderIndex).ParamID

        ' Collects the indices of junctions hidden from output, in display order, into the 1-based
        ' pObjIndex.
        pMax = 0
        For tIndex = 1 To MaxJctIndex
            jctIndex = JctIndexFromRow(tIndex)
            If Not (JctObj(jctIndex).ShowInOutput) Then
                pMax = pMax + 1
                ReDim Preserve pObjIndex(pMax)
                pObjIndex(pMax) = jctIndex
            End If
        Next tIndex

        ' Opened unconditionally because each fetch below passes True for multi-scenario data.
        OpenMSOutputFiles()
		
		nRows = (COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency) + 1

        With FORMOutput.GRD_JunctionTransient

            Dim time As Integer
            For time = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency

                ' values is indexed by junction index and is allocated again for each saved time
                ' step.
                Dim values(MaxJctIndex) As Double
                GetJctOutputVars(values, ParamID, ChangeUnits, 0, True, time, True, 3)

                Dim p As Integer
                For p = 1 To pMax
                    ' Hidden junctions' entries are set to -1.0E+30 before the range is computed
                    ' at this step.
                    values(pObjIndex(p)) = -1.0E+30
                Next p
                Call Find_MaxMin_AbsoluteValues_In_Array(values, MaxJctIndex, MinValue, MaxValue)

                aIndex = 0
                ' In this loop jctIndex is the display position and tIndex the junction index, the
                ' reverse of the names used in the collection loop above.
                For jctIndex = 1 To MaxJctIndex
                    tIndex = JctIndexFromRow(jctIndex)
                    If JctObj(tIndex).ShowInOutput Then
                        aIndex = aIndex + 1
                        ' Each shown junction owns nRows consecutive rows after the header. For
                        ' example, the third shown junction at time 20 with frequency 10 and 11
                        ' rows per junction lands on row 22 + 1 + 2 = 25.
                        row = (((aIndex - 1) * nRows) + 1) + (time \ COMPDATA.TransientControl.Frequency)
                        If values(tIndex) > COMMON.GetSpecialOutputFlags(0, True) Then
                            s = FormattedNumber(values(tIndex), MinValue, MaxValue, COMPDATA.OutputData.Digits)
                        Else
                            ' A junction whose SolutionStatus is True reads "No Solution" in the
                            ' current language; others get the flag's special text.
                            If JctObj(tIndex).SolutionStatus Then
                                s = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
                            Else
                                s = COMMON.GetSpecialOutputText(values(tIndex))
                            End If
                        End If
                    End If

                    .TextMatrix(row, ChangeColumnIndex) = s
                Next jctIndex
            Next time

            'Change the header
            .Row = 0
            .Col = ChangeColumnIndex
            ' Same header fitting rule as the other routines: three lines only when the unit-free
            ' name is wider than the data-sized column.
            If COMPDATA.OutputData.WrapHeaders = 0 Then
                .Text = COMPDATA.JctTransOutputParams(OutputParameter).HeaderText(ChangeUnits)
            Else
                .Text = ""
                .AutoSizeCol(ChangeColumnIndex)
                wd1L = .ColumnCollection(.Col).Width
                .Text = COMPDATA.JctTransOutputParams(OutputParameter).HeaderNoUnits
                .AutoSizeCol(ChangeColumnIndex)
                wd2L = .ColumnCollection(.Col).Width
                If (wd2L > wd1L) Then
                    .Text = COMPDATA.JctTransOutputParams(OutputParameter) _
                                 .HeaderText3Lines(ChangeUnits)
                Else
                    .Text = COMPDATA.JctTransOutputParams(OutputParameter) _
                             .HeaderText2LineFeeds(ChangeUnits)
                End If
            End If
            .AutoSizeCol(ChangeColumnIndex)

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

		CloseMSOutputFiles()
		
		Call ArrangeFormOutput()
		
	End Sub
	
	''' <summary>
	''' Converts the clicked column of GRD_PipeOptOutput from its old units to the new ones by
	''' reading back the text already displayed rather than refetching results, then reformats the
	''' column and refits its header.
	''' </summary>
	Private Sub ChangePipeOptOutputGrid()
		Dim i As Integer
		Dim MinValue, MaxValue As Single
		Dim ChangeGridUnits, ChangeUnits As String
		Dim conversion As Single
		Dim grdCell As String
		Dim value As Single
		Dim wd2L As Integer
		Dim lastRow As Integer
		Dim lastCol As Integer
		Dim optGrid As AFTGrid
		
        ' The column acted on is the one last pressed in the grid. Setting Col here makes every
        ' later .Text access on a row address that column.
        FORMOutput.GRD_PipeOptOutput.Col = FORMOutput.GRD_PipeOptOutput.MouseDownCol
		
		ChangeUnits = Trim(LST_Units.Text)
		
        ChangeGridUnits = COMPDATA.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits

        ' Only an empty stored unit string exits early. There is no check here for an unchanged
        ' choice, so the column is always reconverted.
        If EmptyString(ChangeGridUnits) Then Exit Sub
		
		' The new units are stored before conversion; ChangeGridUnits keeps the old units as the
		' conversion source.
		COMPDATA.OutputData.DisplayOrderPipeOpt(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		With COMPDATA.PipeOptOutputParams(OutputParameter)
			' Plain multiplicative factor from the old units to the new, used for every unit type
			' except pressure and temperature.
			conversion = GetConversionFactor(.UnitType, ChangeGridUnits, ChangeUnits)
		End With
		
		optGrid = FORMOutput.GRD_PipeOptOutput
		lastRow = optGrid.Rows - 1
		Dim values(lastRow) As Double
		For i = 1 To lastRow
            optGrid.Row = i
			grdCell = optGrid.Text
			' Cells showing one of the special texts are not parsed as numbers. Each is replaced
			' by a flag value from GetSpecialOutputFlags, so the second pass can write special
			' text again.
			Select Case grdCell
                Case GetSpecialOutputTextNA()
                    values(i) = COMMON.GetSpecialOutputFlags(3, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(4, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See General", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(1, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See Losses", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(2, False)
                Case Else
                    Select Case COMPDATA.PipeOptOutputParams(OutputParameter).UnitType
                        ' Pressure and temperature use their own converters, because a single
                        ' factor cannot cover scales with an offset, such as gauge versus absolute
                        ' pressure or Celsius versus Fahrenheit.
                        Case UnitTypeEnum.StandardDeltaPressure, UnitTypeEnum.StandardPressure, UnitTypeEnum.GaugePressure
                            value = CSingle(optGrid.Text, False, False)
                            values(i) = ConvertPressure(value, ChangeGridUnits, ChangeUnits, -1.0F)
                        Case UnitTypeEnum.Temperature
                            value = CSingle(optGrid.Text, False, False)
                            values(i) = ConvertTemperature(value, ChangeGridUnits, ChangeUnits)
                        Case Else
                            ' The source is the rounded display text, so converted values carry
                            ' only the precision that was shown.
                            values(i) = conversion * CSingle(optGrid.Text, False, False)
                    End Select
            End Select
        Next
		
		' The range covers the converted values and the flag values, over rows 1 to lastRow.
		Call Find_MaxMin_AbsoluteValues_In_Array(values, lastRow, MinValue, MaxValue)
		
		For i = 1 To lastRow
            optGrid.Row = i
			' Values above the threshold become formatted numbers in the new units; flags return
			' to their special text.
			If values(i) > COMMON.GetSpecialOutputFlags(0, True) Then
                optGrid.Text = FormattedNumber(values(i), MinValue, MaxValue, COMPDATA.OutputData.Digits)
			Else
                optGrid.Text = COMMON.GetSpecialOutputText(values(i))
			End If
		Next i
		
		'Update the header
        optGrid.Row = 0
		If COMPDATA.OutputData.WrapHeaders = 0 Then
            optGrid.Text = COMPDATA.PipeOptOutputParams(OutputParameter).HeaderText(ChangeUnits)
		Else
            optGrid.Text = ""
            ' AutoSizeCols resizes every column, not just this one, while the header is measured
            ' blank and then with its unit-free name.
            optGrid.AutoSizeCols()
			lastCol = FORMOutput.GRD_PipeOptOutput.ColumnCollection(optGrid.Col).Width
            optGrid.Text = COMPDATA.PipeOptOutputParams(OutputParameter).HeaderNoUnits
            optGrid.AutoSizeCols()
			wd2L = FORMOutput.GRD_PipeOptOutput.ColumnCollection(optGrid.Col).Width
			' A unit-free name wider than the blank-header width gets the three-line header;
			' otherwise the two-line form.
			If (wd2L > lastCol) Then
                optGrid.Text = COMPDATA.PipeOptOutputParams(OutputParameter).HeaderText3Lines(ChangeUnits)
			Else
                optGrid.Text = COMPDATA.PipeOptOutputParams(OutputParameter).HeaderText2LineFeeds(ChangeUnits)
			End If
		End If
        optGrid.AutoSizeCols()
		
		'Finish
        optGrid.Row = -1
        optGrid.Col = -1
        optGrid.TopRow = 1
        optGrid.LeftCol = 1
		Call ArrangeFormOutput()
	End Sub
	
	''' <summary>
	''' Converts the clicked column of GRD_PipeHeatTransfer to new units by reparsing its displayed
	''' text, the same way as the optimization routine, then reformats it and refits the header.
	''' </summary>
	Private Sub ChangePipeHTOutputGrid()
		Dim i As Integer
		Dim MinValue, MaxValue As Single
		Dim ChangeGridUnits, ChangeUnits As String
		Dim conversion As Single
		Dim grdCell As String
		Dim value As Single
		Dim wd2L As Integer
		Dim lastRow As Integer
		Dim lastCol As Integer
		Dim htGrd As AFTGrid
		
        ' Later .Text accesses on each row address the column last pressed in the heat-transfer
        ' grid.
        FORMOutput.GRD_PipeHeatTransfer.Col = FORMOutput.GRD_PipeHeatTransfer.MouseDownCol
		
		ChangeUnits = Trim(LST_Units.Text)
		
        ChangeGridUnits = COMPDATA.OutputData.DisplayOrderPipeHT(DisplayOrderIndex).OutputDisplayUnits

        If EmptyString(ChangeGridUnits) Then Exit Sub
		
		' The new units are stored first; ChangeGridUnits keeps the old units as the conversion
		' source.
		COMPDATA.OutputData.DisplayOrderPipeHT(DisplayOrderIndex).OutputDisplayUnits = ChangeUnits
		With COMPDATA.PipeHTOutputParams(OutputParameter)
			conversion = GetConversionFactor(.UnitType, ChangeGridUnits, ChangeUnits)
		End With
		
		htGrd = FORMOutput.GRD_PipeHeatTransfer
		lastRow = htGrd.Rows - 1
		Dim values(lastRow) As Double
		For i = 1 To lastRow
            htGrd.Row = i
			grdCell = htGrd.Text
            ' Special texts become flag values instead of parsed numbers, so they pass through
            ' unchanged as special text on the rewrite.
            Select Case grdCell
                Case GetSpecialOutputTextNA()
                    values(i) = COMMON.GetSpecialOutputFlags(3, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(4, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See General", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(1, False)
                Case LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See Losses", "", "", "", "")
                    values(i) = COMMON.GetSpecialOutputFlags(2, False)
                Case Else
                    Select Case COMPDATA.PipeHTOutputParams(OutputParameter).UnitType
                        ' Offset scales (pressure and temperature) need dedicated converters;
                        ' every other unit type uses the single factor computed above.
                        Case UnitTypeEnum.StandardDeltaPressure, UnitTypeEnum.StandardPressure, UnitTypeEnum.GaugePressure
                            value = CSingle(htGrd.Text, False, False)
                            values(i) = ConvertPressure(value, ChangeGridUnits, ChangeUnits, -1.0F)
                        Case UnitTypeEnum.Temperature
                            value = CSingle(htGrd.Text, False, False)
                            values(i) = ConvertTemperature(value, ChangeGridUnits, ChangeUnits)
                        Case Else
                            values(i) = conversion * CSingle(htGrd.Text, False, False)
                    End Select
            End Select
        Next
		
		' One absolute range over all rows gives the whole column a consistent number format.
		Call Find_MaxMin_AbsoluteValues_In_Array(values, lastRow, MinValue, MaxValue)
		
		For i = 1 To lastRow
            htGrd.Row = i
			If values(i) > COMMON.GetSpecialOutputFlags(0, True) Then
                htGrd.Text = FormattedNumber(values(i), MinValue, MaxValue, COMPDATA.OutputData.Digits)
			Else
                htGrd.Text = COMMON.GetSpecialOutputText(values(i))
			End If
		Next i
		
		'Update the header
        htGrd.Row = 0
		If COMPDATA.OutputData.WrapHeaders = 0 Then
            htGrd.Text = COMPDATA.PipeHTOutputParams(OutputParameter).HeaderText(ChangeUnits)
		Else
            htGrd.Text = ""
            ' Every column is auto-sized during the width comparison, not only the edited one.
            htGrd.AutoSizeCols()
			lastCol = FORMOutput.GRD_PipeHeatTransfer.ColumnCollection(htGrd.Col).Width
            htGrd.Text = COMPDATA.PipeHTOutputParams(OutputParameter).HeaderNoUnits
            htGrd.AutoSizeCols()
			wd2L = FORMOutput.GRD_PipeHeatTransfer.ColumnCollection(htGrd.Col).Width
			If (wd2L > lastCol) Then
                htGrd.Text = COMPDATA.PipeHTOutputParams(OutputParameter).HeaderText3Lines(ChangeUnits)
			Else
                htGrd.Text = COMPDATA.PipeHTOutputParams(OutputParameter).HeaderText2LineFeeds(ChangeUnits)
			End If
		End If
        htGrd.AutoSizeCols()
		
		'Finish
        htGrd.Row = -1
        htGrd.Col = -1
        htGrd.TopRow = 1
        htGrd.LeftCol = 1
		Call ArrangeFormOutput()
	End Sub
	
	''' <summary>
	''' Load_Values runs last, after fonts and the control box are set. The caller's fields must
	''' already name the target parameter before the form is shown.
	''' </summary>
	Private Sub UnitChangeForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
      CommonControls.SetFonts(Me)
      ' Hides the form's control box, so the dialog is closed through its own buttons.
      CommonControls.AddOrRemoveControlBox(Me, False)
      If RENVEVIAListBoxesInitialized = False Then Me.ForeColor = System.Drawing.SystemColors.WindowText
      Call Load_Values()
	End Sub
	
	''' <summary>
	''' Moves the list selection to the preferred units for the parameter's unit type. Nothing is
	''' applied to the grid until OK is pressed.
	''' </summary>
	Private Sub BTN_UsePreferred_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_UsePreferred.Click
		' When EXE_Mode is set, errors in this handler are resumed past instead of raised.
		If EXE_Mode Then On Error Resume Next
		Dim GrpParam As COutputParam
		Dim prefV As String
		Dim Selected As Integer
		
		Select Case mvarObjType
			Case ObjectType.eBRANCH
				GrpParam = COMPDATA.PipeOutputParams(OutputParameter)
			Case ObjectType.eJUNCTION
				GrpParam = COMPDATA.JctOutputParams(OutputParameter)
			Case ObjectType.eBRANCH_TRANS
				GrpParam = COMPDATA.PipeTransOutputParams(OutputParameter)
			Case ObjectType.eJUNCTION_TRANS
				GrpParam = COMPDATA.JctTransOutputParams(OutputParameter)
			Case ObjectType.eBRANCH_INTERNAL
				GrpParam = COMPDATA.PipeInternalParams(OutputParameter)
			Case ObjectType.eBRANCH_OPT
                GrpParam = COMPDATA.PipeOptOutputParams(OutputParameter)
			Case ObjectType.eBRANCH_HT
                GrpParam = COMPDATA.PipeHTOutputParams(OutputParameter)
            Case ObjectType.eSUMMARY_GRID
                ' Only the four steady summary grids are handled here. Transient summary grids
                ' return without changing the selection.
                Select Case SummaryGridIndex
                    Case OutputForm.summarygridEnum.summarygridPump
                        GrpParam = COMPDATA.PumpSumOutputParams(OutputParameter)
                    Case OutputForm.summarygridEnum.summarygridValve
                        GrpParam = COMPDATA.ValveSumOutputParams(OutputParameter)
                    Case OutputForm.summarygridEnum.summarygridHex
                        GrpParam = COMPDATA.HexSumOutputParams(OutputParameter)
                    Case OutputForm.summarygridEnum.summarygridTank
                        GrpParam = COMPDATA.TankSumOutputParams(OutputParameter)

                    Case Else
                        Exit Sub

                End Select
            Case ObjectType.eSLURRY
                GrpParam = COMPDATA.SlurryOutputParams(OutputParameter)
            Case ObjectType.eSLURRY_TRANS
                GrpParam = COMPDATA.SlurryTransOutputParams(OutputParameter)
		End Select
		With GrpParam
			' A parameter that cannot be converted has no preferred units to select.
			If .UnitType = UnitTypeEnum.NoConvert Then Exit Sub
			' PreferredUnits is indexed by unit type, so every parameter of the same type shares
			' one preferred unit string.
			prefV = COMPDATA.ParameterData.PreferredUnits(.UnitType)
		End With
        Selected = Find_ListBox_ListIndex(LST_Units, prefV, False, False)
		' A result below 0 leaves the current selection as it was.
		If Selected > -1 Then LST_Units.SelectedIndex = Selected
	End Sub
	
End Class
