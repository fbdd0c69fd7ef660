' Fills the junction result grids on the output form, one combined "All Junctions" grid plus one
' grid per junction type. Each row is built as one tab-separated line, column by column, from the
' selected output parameters, and the same line is added to both the combined grid and the grid
' for that junction's type. Tab pages carry an integer Tag that links each page to its grid: 0 is
' the combined grid, -1 the loss grid, -2 composition, and a positive value is a junction type
' index. After the grids are filled, the routine sets headers, alignment, unit data and grouping,
' then hands off to the loss grid and the transient-data section.
Option Compare Text
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard

Partial Module SolveMod
#Region "Junction Printing"
    ''' <summary>
    ''' SetupOutput True rebuilds the tab pages and headers from scratch, while False only empties
    ''' and refills the existing grids and leaves headers as they are. TimeStep below 0 means no
    ''' time step is shown in the corner header; any other value is passed to the data fetch and
    ''' shown in the header.
    ''' </summary>
    Public Sub DispJctResults(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'service routine to disp
        Dim J1, i, K As Integer
        Dim JctTypeIdx As Integer
        Dim Col, NumItems As Integer
        Dim NumRows As Integer
        Dim NewLine, txt1 As String
        Dim ColArr() As Double
        Dim TextCol() As String
        Dim Small, Large As Single
        Dim NumJctsPerType() As Integer
        Dim AllParamItems, AllParamCols As String()
        Dim AllParamIDs() As Integer
        Dim RowNum, ArrPos As Integer
        Dim NewTabIdx As Integer
        Dim tmpDSpltNm As String
        Dim CurrentScen As Integer
        Dim ScenEndFlag As Boolean, LastScen As Boolean
        Dim col1, col2 As Integer

        Dim JTypes(29) As String

        Dim JTypes2(29) As Integer

        If SetupOutput = True Then
            'remove old tabs and add new tabs
            FORMOutput.ClearFormOutputCtrls(3)
        End If

        ' A nonzero MultiScenDisplay turns on the multi-scenario layout. In that layout rows for
        ' the same object are grouped under outline subtotals, and the data fetch is told to use
        ' scenario-end values.
        If COMPDATA.OutputData.MultiScenDisplay = 0 Then
            LastScen = False
            ScenEndFlag = False
        Else
            LastScen = True
            ScenEndFlag = True
        End If

        'Dimension Variables based on total number of Parameters seleted for output


        If COMPDATA.OutputData.NumJctParamsUsed = 0 Then GoTo JctTransientOutput
        ' Both arrays are filled from index 1 up to Col, so element 0 is unused, and they can end
        ' up shorter than NumJctParamsUsed when parameters are skipped.
        ReDim AllParamIDs(COMPDATA.OutputData.NumJctParamsUsed)
        ReDim AllParamCols(COMPDATA.OutputData.NumJctParamsUsed)
        Col = 0
        For i = 1 To COMPDATA.OutputData.NumJctParamsUsed
            Select Case COMPDATA.OutputData.DisplayOrderJct(i).ParamID
                ' Parameters 31 and 32 never get a grid column; GridColumn 0 marks them as not
                ' shown, and every other parameter gets the next free column number.
                Case 31, 32
                    COMPDATA.OutputData.DisplayOrderJct(i).GridColumn = 0
                Case Else
                    Col = Col + 1
                    AllParamIDs(Col) = COMPDATA.OutputData.DisplayOrderJct(i).ParamID
                    AllParamCols(Col) = COMPDATA.OutputData.DisplayOrderJct(i).OutputDisplayUnits
                    COMPDATA.OutputData.DisplayOrderJct(i).GridColumn = Col
            End Select
        Next i

        NumItems = MSJctOutput.NumItems


        ' Leaving here also skips the loss grid and the transient section at the end of the
        ' routine.
        If NumItems = 0 Then
            'no time steps to display
            Exit Sub
        End If

        'Rows includes non_time step row
        NumRows = NumItems + 1
        ' With no grid columns left, control jumps straight to the transient section, so the
        ' result grids are not touched.
        If Col = 0 Then
            'no columns to display
            GoTo JctTransientOutput
        End If
        FORMMDI.displayStatus("Preparing Output -- Junction Results")
        System.Windows.Forms.Application.DoEvents()

        With FORMOutput.GRDLST_JunctionOutput(0)
            'prepare flex grid to display junction data
            If SetupOutput Then
                ' A refresh (SetupOutput False) turns drawing off here; it is switched back on for
                ' every junction grid near the end of the routine.
                .Redraw = RedrawSettings.flexRDDirect
            Else
                .Redraw = RedrawSettings.flexRDNone
            End If
            .Rows = 1

            ' When only the header row would remain, the grid is shrunk and disabled, and the
            ' routine ends before the transient section.
            If NumRows = 1 Then
                .Height = 15
                .Enabled = False
                Exit Sub
            End If

            ReDim AllParamItems(NumItems)
            ' Column 0 holds the junction name, so parameter column J sits at grid column J.
            .Cols = Col + 1 'The additional column is for nomenclature
            .Enabled = True
        End With

        'sort junction types by name so that they are always sorted in the output
        For i = 1 To 29
            ' JTypes2 starts as the identity index and is sorted together with the names, so after
            ' the sort JTypes2(i) still gives the real type number for the i-th name in
            ' alphabetical order.
            JTypes(i) = COMPDATA.JunctionTypeText(i)
            JTypes2(i) = i
        Next i
        CommonSort.Sort_String_Array_With_LongData(JTypes, JTypes2, 29)

        If SetupOutput Then
            'create a sheet for each type of junction in the
            'model and add a grid object to each sheet
            With FORMOutput.TAB_JunctionOutput
                .Visible = False        'decreases display time.
                .TabPages.Clear()
                Dim NewTab As New C1DockingTabPage
                With NewTab
                    .Name = "All_Junction_Table"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "All Junctions", "", "", "", "")
                    ' Tag 0 tells the later loops over TabPages that this page holds grid 0, the
                    ' combined grid.
                    .Tag = CommonStrings.ToSTR(0)
                    .Controls.Add(FORMOutput.GRDLST_JunctionOutput(0))
                    .BackColor = SystemColors.Control
                End With
                With FORMOutput.GRDLST_JunctionOutput(0)
                    .InitAFTGrid(FORMOutput.Name, True)
                    .Dock = System.Windows.Forms.DockStyle.Fill
                End With
                NewTabIdx = .TabPages.Add(NewTab)
                NewTab = New C1DockingTabPage
                With NewTab
                    .Name = "Junction_Loss_Table"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Multiple Losses", "", "", "", "")
                    ' Negative tags (-1 here, -2 for composition) keep these pages out of the
                    ' loops that require JctTypeIdx >= 0 or > 0.
                    .Tag = CommonStrings.ToSTR(-1)
                    .Controls.Add(FORMOutput.GRD_JunctionLoss)
                    .BackColor = SystemColors.Control
                End With
                With FORMOutput.GRD_JunctionLoss
                    .Dock = System.Windows.Forms.DockStyle.Fill
                End With
                NewTabIdx = .TabPages.Add(NewTab)

                ' The composition tab is added only when the model has more than one pure fluid.
                If NumberOfPureFluids > 1 Then
                    NewTab = New C1DockingTabPage
                    With NewTab
                        .Name = "Composition"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Composition", "", "", "", "")
                        .Tag = CommonStrings.ToSTR(-2)
                        .Controls.Add(FORMOutput.GRD_JctComposition)
                        .BackColor = SystemColors.Control
                    End With
                    With FORMOutput.GRD_JctComposition
                        .Dock = System.Windows.Forms.DockStyle.Fill
                    End With
                    NewTabIdx = .TabPages.Add(NewTab)
                End If
                'add a tab and grid to the tab strip for each valid junction type
                For i = 1 To 29
                    If IsJctTypeValidForApp(JTypes2(i)) = True Then
                        NewTab = New C1DockingTabPage
                        If IsAtleastOneShown(JTypes2(i), 3) = True Then
                            'add the junction type to the list of tabs (only add the tab if there is data for that element type)
                            tmpDSpltNm = JTypes(i) & "_Table"
                            ' Spaces are turned into underscores so that the tab Name has no
                            ' blanks.
                            tmpDSpltNm = ReplaceStringWithString(tmpDSpltNm, " ", "_", False)
                            With NewTab
                                .Name = tmpDSpltNm
                                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JTypes(i), "", "", "", "")
                                ' The tag stores the real type number, not the sorted position, so
                                ' later loops can index GRDLST_JunctionOutput with it directly.
                                .Tag = CommonStrings.ToSTR(JTypes2(i))
                                .Controls.Add(FORMOutput.GRDLST_JunctionOutput(JTypes2(i)))
                                .BackColor = SystemColors.Control
                            End With
                            With FORMOutput.GRDLST_JunctionOutput(JTypes2(i))
                                .InitAFTGrid(FORMOutput.Name, True)
                                .Dock = System.Windows.Forms.DockStyle.Fill
                            End With
                            NewTabIdx = .TabPages.Add(NewTab)

                            ' Each type grid is cleared and reset to the header row plus the same
                            ' column count as the combined grid before rows are appended to it.
                            FORMOutput.GRDLST_JunctionOutput(JTypes2(i)).Clear()
                            FORMOutput.GRDLST_JunctionOutput(JTypes2(i)).Cols = Col + 1
                            FORMOutput.GRDLST_JunctionOutput(JTypes2(i)).Rows = 1
                            If SetupOutput Then
                                'prepare flex grid to display all junction data
                                FORMOutput.GRDLST_JunctionOutput(JTypes2(i)).Redraw = RedrawSettings.flexRDDirect
                            Else
                                FORMOutput.GRDLST_JunctionOutput(JTypes2(i)).Redraw = RedrawSettings.flexRDNone
                            End If
                        End If
                    End If
                Next i
            End With
        Else
            'only empty the grids, do not make tabs and init the flex grids
            For K = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
                ' Only pages with a positive tag are per-type grids; grid 0 was already reset to
                ' one row above.
                JctTypeIdx = CType(FORMOutput.TAB_JunctionOutput.TabPages(K).Tag, Integer)
                If JctTypeIdx > 0 Then
                    FORMOutput.GRDLST_JunctionOutput(JctTypeIdx).Rows = 1
                End If
            Next K
        End If


        'build up content for each row in the flex grid
        For RowNum = 1 To Col
            ' Text-only parameters come from the input data unchanged. Numeric parameters are
            ' fetched as doubles and formatted, and each cell is followed by a tab so that the
            ' finished string splits into grid columns.
            If JctOutputParams(AllParamIDs(RowNum)).TextOnlyOutput Then
                ReDim TextCol(NumItems)
                GetJctInputVars(TextCol, AllParamIDs(RowNum), -1, -1)
                For ArrPos = 1 To NumItems
                    AllParamItems(ArrPos) = AllParamItems(ArrPos) & TextCol(ArrPos) & vbTab
                Next ArrPos
            Else
                ReDim ColArr(NumItems)
                GetJctOutputVars(ColArr, AllParamIDs(RowNum), AllParamCols(RowNum), -1, True, TimeStep, ScenEndFlag, 3)
                ' Small and Large are taken over the whole column, so every row in that column is
                ' formatted against the same range.
                Find_MaxMin_AbsoluteValues_In_Array(ColArr, NumItems, Small, Large)
                For ArrPos = 1 To NumItems
                    ' Values above the special-output flag are real numbers; values at or below it
                    ' are flag codes and are shown as the matching special text instead.
                    If ColArr(ArrPos) > GetSpecialOutputFlags(0, True) Then
                        AllParamItems(ArrPos) = AllParamItems(ArrPos) & FormattedNumber((ColArr(ArrPos)), Small, Large, COMPDATA.OutputData.Digits) & vbTab
                    Else
                        AllParamItems(ArrPos) = AllParamItems(ArrPos) & GetSpecialOutputText(ColArr(ArrPos)) & vbTab
                    End If
                Next ArrPos
            End If
        Next RowNum

        Err.Clear()

        ReDim NumJctsPerType(29)
        With FORMOutput.GRDLST_JunctionOutput(0) 'adding records for combined junction tab
            .Tag = FORMOutput.GridTagJct
            For ArrPos = 1 To NumItems
                ' The row name comes first and is followed by a tab, so the name lands in column 0
                ' and the parameter values in columns 1 to Col.
                NewLine = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeJct, ArrPos, ScenEndFlag, TimeStep) & vbTab & AllParamItems(ArrPos)
                .AddItem(NewLine)
                .InitCellDataStructForRow(ArrPos)
                ' RowData keeps the object index for each row. It is used here to find the
                ' junction type and later to group rows that belong to the same object.
                CurrentScen = MSJctOutput.CurrentScenarioObjIndex(ArrPos)
                .RowData(ArrPos) = CurrentScen
                JctTypeIdx = JctObj(CurrentScen).JctType
                'add information to each junction object specific sheet
                NumJctsPerType(JctTypeIdx) = NumJctsPerType(JctTypeIdx) + 1
                With FORMOutput.GRDLST_JunctionOutput(JctTypeIdx)
                    .AddItem(NewLine)
                    ' The per-type counter gives the index of the row just added, which matches
                    ' Rows - 1 for a grid that was reset to only its header row.
                    .InitCellDataStructForRow(NumJctsPerType(JctTypeIdx))
                    .RowData(.Rows - 1) = CurrentScen
                    If LastScen = False Then
                        ' Outside the multi-scenario layout the new row's data cells are painted
                        ' white.
                        SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(JctTypeIdx), Color.White, .Rows - 1, 1, .Rows - 1, Col)
                    End If
                End With
            Next ArrPos
        End With

        ' The combined tab was added first, so K = 0 fills grid 0's headers before the type grids
        ' copy their header text from it.
        For K = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
            'set column headers and column parameters
            JctTypeIdx = CType(FORMOutput.TAB_JunctionOutput.TabPages(K).Tag, Integer)
            If JctTypeIdx >= 0 Then
                With FORMOutput.GRDLST_JunctionOutput(JctTypeIdx)
                    ' The combined grid's corner cell reads "Jct"; a type grid's corner shows the
                    ' translated type name, split onto two lines when SplitTextInTwo returns a
                    ' second part.
                    If JctTypeIdx = 0 Then
                        .Tag = FORMOutput.GridTagJct
                    Else
                        .Tag = FORMOutput(JctTypeIdx)       'used to re-populate grid
                    End If
                    .ColData(0) = 0
                    If JctTypeIdx = 0 Then
                        'Nomanclature Column into the first column
                        If TimeStep < 0 Then
                            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                        Else
                            ' When a time step is given, the corner cell stacks "Time:", the time
                            ' text and the label on three lines.
                            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":" & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                        End If
                    Else
                        If TimeStep < 0 Then
                            NewLine = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, COMPDATA.JunctionTypeText(JctTypeIdx), "", "", "", "")
                            SplitTextInTwo(NewLine, txt1, tmpDSpltNm)
                            NewLine = txt1
                            If Len(tmpDSpltNm) > 0 Then
                                NewLine = NewLine & vbCrLf & tmpDSpltNm
                            End If
                            .TextMatrix(0, 0) = NewLine
                        Else
                            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":" & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, COMPDATA.JunctionTypeText(JctTypeIdx), "", "", "", "")
                        End If
                    End If
                    CurrentScen = 0
                    For J1 = 1 To Col
                        .Col = J1
                        .Row = 0
                        If JctTypeIdx = 0 Then
                            ' With WrapHeaders 0 the single-line header with units is used.
                            ' Otherwise the column is autosized once with an empty header and once
                            ' with the header without units. If the header alone makes the column
                            ' wider, the three-line header is used instead.
                            If SetupOutput And COMPDATA.OutputData.WrapHeaders = 0 Then
                                .Text = COMPDATA.JctOutputParams(AllParamIDs(J1)).HeaderText(AllParamCols(J1))
                            ElseIf SetupOutput Then
                                .Text = ""
                                .AutoSizeCol(J1)
                                col1 = FORMOutput.GRDLST_JunctionOutput(JctTypeIdx).ColumnCollection(.Col).Width
                                .Text = COMPDATA.JctOutputParams(AllParamIDs(J1)).HeaderNoUnits
                                .AutoSizeCol(J1)
                                col2 = FORMOutput.GRDLST_JunctionOutput(JctTypeIdx).ColumnCollection(.Col).Width
                                If col2 > col1 Then
                                    .Text = COMPDATA.JctOutputParams(AllParamIDs(J1)).HeaderText3Lines(AllParamCols(J1))
                                Else
                                    .Text = COMPDATA.JctOutputParams(AllParamIDs(J1))(AllParamCols(J1))
                                End If
                            End If
                        Else
                            ' Type grids reuse the header text already placed in grid 0; on a
                            ' refresh their existing headers are left unchanged.
                            If SetupOutput Then
                                .TextMatrix(0, J1) = FORMOutput.GRDLST_JunctionOutput(0).TextMatrix(0, J1)
                            End If
                        End If
                        .AutoSizeCol(J1)
                    Next J1

                    If LastScen Then
                        SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(JctTypeIdx), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)      'init column alignment
                        .Row = 0
                        .Col = 0
                    Else
                        SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(JctTypeIdx), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)       'init column alignment
                    End If

                    If LastScen = True Then
                        .AutoSizeCol(0)
                        ' Column 0 gets 20 extra units in the multi-scenario layout, where the
                        ' outline bar is drawn in that column.
                        .ColWidth(0) = .ColWidth(0) + 20
                    Else
                        .AutoSizeCol(0)
                    End If
                    For J1 = 1 To Col
                        ' Numeric columns are right-aligned and text-only columns are
                        ' left-aligned.
                        If JctOutputParams(AllParamIDs(J1)).TextOnlyOutput = False Then
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(JctTypeIdx), TextAlignEnum.RightBottom, J1, 1, TextAlignEnum.CenterTop)
                        Else
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(JctTypeIdx), TextAlignEnum.LeftBottom, J1, 1, TextAlignEnum.CenterTop)
                        End If
                        'set the column data to the unit type for the parameter
                        With JctOutputParams(AllParamIDs(J1))
                            ' ColData holds the unit index for the column's display units, or -1
                            ' when the parameter has no unit type.
                            If .UnitType >= 0 Then
                                ArrPos = UNITS.GetUnitIndex(.UnitType, AllParamCols(J1))
                            Else
                                ArrPos = -1
                            End If
                        End With
                        .ColData(J1) = ArrPos
                    Next J1
                    'create outline subtotal so one can expand and show detail for each junction in the All junction tab
                    If LastScen = True Then
                        For ArrPos = 1 To .Rows - 1
                            ' A row starts a new group whenever its object index differs from the
                            ' row above. For example, RowData 5, 5, 7 makes rows 1 and 3 subtotal
                            ' rows, and row 2 becomes detail under row 1. CurrentScen starts at 0,
                            ' so row 1 always opens a group unless its object index is 0.
                            If CurrentScen <> .RowData(ArrPos) Then
                                .OutlineCol = 0
                                .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                                .IsSubtotal(ArrPos) = True

                                ' A top border is drawn at the first row of each group to separate
                                ' objects visually.
                                .DrawTopBorder(ArrPos, 0, ArrPos, Col, 1)

                            Else
                                .IsSubtotal(ArrPos) = False
                            End If
                            CurrentScen = .RowData(ArrPos)
                        Next ArrPos
                    End If

                    .Row = -1
                    .Col = -1           'prevents different row color on two rows at once
                    ' The view is scrolled back to the first data row and column.
                    .TopRow = 1
                    .LeftCol = 1
                End With
            End If
        Next K

        ' This restores drawing on every junction grid that was switched off at the start of a
        ' refresh.
        If SetupOutput = False Then
            For K = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
                JctTypeIdx = CType(FORMOutput.TAB_JunctionOutput.TabPages(K).Tag, Integer)
                If JctTypeIdx >= 0 Then
                    FORMOutput.GRDLST_JunctionOutput(JctTypeIdx).Redraw = RedrawSettings.flexRDDirect
                End If
            Next K
        End If

        ' The loss grid is filled only when output parameter 6, 11 or 38 is selected; otherwise a
        ' rebuild removes its tab and hides its grid.
        If IsJctOutputParameterUsed(6) Or IsJctOutputParameterUsed(11) Or IsJctOutputParameterUsed(38) Then
            PrintJunctionLossToGrid(SetupOutput, TimeStep)
        Else
            If SetupOutput Then
                RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Loss_Table")
                FORMOutput.GRD_JunctionLoss.Visible = False
            End If
        End If

JctTransientOutput:
        ' Transient junction data needs a transient analysis, at least one transient parameter and
        ' a solver run without errors. The tab is only rebuilt when SetupOutput is True; in every
        ' other case the transient tab is removed and its grid hidden.
        If FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS And COMPDATA.OutputData.NumJctTransParamsUsed > 0 And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then
                DispJctTransientData()
            End If
        Else
            RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Transient_Data")
            FORMOutput.GRD_JunctionTransient.Visible = False
        End If

    End Sub
#End Region
    Private Sub ChkExtrapolatedTransientData()
        Exit Sub

    End Sub
End Module
