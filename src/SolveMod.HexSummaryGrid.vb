' Builds the heat exchanger summary table on the output form. It reads the chosen parameter
' columns from the display order, fetches a text or numeric value for each result row, and joins
' each row into one tab-separated string. On a setup pass it then creates the tab page and loads
' the grid; on a refresh pass it only overwrites the existing cells. Afterwards it groups rows by
' scenario, sizes and aligns the headers, and shows or removes the transient tab depending on the
' analysis type and solver status.
Option Compare Text

Imports GlobalMod
Imports AFT
Imports CodeBase.CommonNumbers
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports C1.Win.C1FlexGrid.Classic

Partial Module SolveMod


    ''' <summary>
    ''' When SetupOutput is True the tab and grid are built from scratch; when False only the cell
    ''' text is rewritten, so a setup pass must have run first. A TimeStep of -1 means no
    ''' time-specific values, while a non-negative step is passed to the value fetchers and adds the
    ''' time to the corner header.
    ''' </summary>
    Private Sub DispGenHexData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        ' ***************************************************************
        ' *********** DISPLAY GENERAL SYSTEM HexSum DATA ****************
        ' ***************************************************************
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim Col() As Integer
        Dim L As Integer
        Dim M As Integer
        Dim ColText() As String
        Dim MaxValue, MinValue As Double
        Dim TempDbl() As Double
        Dim TempStr() As String
        Dim TempStr2() As String
        Dim Index() As Integer
        Dim J1, J2 As Integer
        Dim ColPlacement As Integer
        Dim ColValue As Integer
        Dim TempStr1 As String
        Dim MultiScenUnitsMixed As Boolean
        Dim ShowMultiScenZones As Boolean

        ' Displaying scenarios along one row turns off scenario zones and outline grouping; any
        ' other mode groups rows by scenario with outline bars further down.
        If COMPDATA.OutputData.MultiScenDisplay = MultiScenDisplayEnum.MultiScenDisplayAlongOneRow Then
            ShowMultiScenZones = False
            MultiScenUnitsMixed = False   'control status of multi-scen unit consistency bar in the column headers
        Else
            ShowMultiScenZones = True
            MultiScenUnitsMixed = True
        End If

        ' This early exit also skips the transient tab handling at the end of the method.
        If Not COMPDATA.OutputData.HexDetail = True Or COMPDATA.NumberOfComponentTypes(15) = 0 Then Exit Sub

        If COMPDATA.OutputData.NumHexSumParamsUsed <> 0 Then    'Otherwise do not display table
            FORMMDI.displayStatus("Preparing Output -- Heat Exchanger Results")
            Application.DoEvents()

            ' The arrays are 1-based and index 0 is unused. K ends equal to NumHexSumParamsUsed,
            ' and GridColumn records where each parameter lands. For example, the third parameter
            ' goes in grid column 3, because column 0 holds the row label.
            ReDim Col(COMPDATA.OutputData.NumHexSumParamsUsed)
            ReDim ColText(COMPDATA.OutputData.NumHexSumParamsUsed)

            K = 0
            For I = 1 To COMPDATA.OutputData.NumHexSumParamsUsed
                K = K + 1       ' Each column has increasing by one value
                Col(K) = COMPDATA.OutputData.DisplayOrderHexSum(I).ParamID
                ColText(K) = COMPDATA.OutputData.DisplayOrderHexSum(I).OutputDisplayUnits
                COMPDATA.OutputData.DisplayOrderHexSum(I).GridColumn = K
            Next I

            ' Total number of HexSums
            J = MSHexSumOutput.NumItems
            If J = 0 Then Exit Sub 'Don't display table

            ' Index maps row positions 1..J to the item indices held by MSHexSumOutput. M = J + 1
            ' counts the data rows plus header row 0.
            ReDim Index(J)
            For L = 1 To J
                Index(L) = MSHexSumOutput(L)
            Next L
            M = J + 1

            If J = 0 Then Exit Sub 'Don't display table

            ' TempStr(I) accumulates one row with a field and trailing tab per column, so two
            ' columns give "a<tab>b<tab>".
            ReDim TempStr(J)
            For L = 1 To K
                If COMPDATA.HexSumOutputParams(Col(L)).TextOnlyOutput = True Then
                    ' This parameter is text only
                    ReDim TempStr2(J)
                    GetHexSumTextOnlyVars(J, Index, TempStr2, Col(L), -1)
                    For I = 1 To J
                        TempStr(I) = TempStr(I) & TempStr2(I) & vbTab
                    Next I
                Else
                    ReDim TempDbl(J)
                    GetHexSumOutputVars(J, Index, TempDbl, Col(L), ColText(L), -1, True, TimeStep, ShowMultiScenZones)
                    ' The min and max absolute values of the column are passed to FormattedNumber,
                    ' so the values in one column are formatted against a shared scale.
                    Find_MaxMin_AbsoluteValues_In_Array(TempDbl, J, MinValue, MaxValue)
                    For I = 1 To J
                        ColValue = Index(I)
                        ' Values not greater than GetSpecialOutputFlags(0, True) are treated as
                        ' flag codes and shown as their special text instead of a number.
                        If TempDbl(I) > GetSpecialOutputFlags(0, True) Then
                            TempStr(I) = TempStr(I) & FormattedNumber(TempDbl(I), MinValue, MaxValue, COMPDATA.OutputData.Digits) & vbTab
                        Else
                            TempStr(I) = TempStr(I) & GetSpecialOutputText(TempDbl(I)) & vbTab
                        End If
                    Next I
                End If
            Next L

            Err.Clear()

            ' The tab page wraps summary grid 5 and is added only on the setup pass; a refresh
            ' reuses the existing page.
            If SetupOutput Then
                'add tab to the output form
                With FORMOutput.TAB_GeneralOutput
                    Dim pg As New C1.Win.C1Command.C1DockingTabPage
                    With pg

                        'name the page
                        .Name = "Heat_Exchanger_Summary"

                        'display the text in the page
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Heat Exchanger Summary", "", "", "", "")

                        .Tag = FORMOutput.GridTagSummary(5)

                        'add a grid control
                        .Controls.Add(FORMOutput.GRDLST_Summary(5))

                        'pass in real values
                        .BackColor = System.Drawing.SystemColors.Control

                    End With

                    .TabPages.Add(pg)

                End With
            End If

            With FORMOutput.GRDLST_Summary(5)
                ' Load Grid
                If SetupOutput = True Then

                    ' Load Grid
                    .Visible = False
                    .Clear()
                    .Tag = FORMOutput.GridTagSummary(5)
                    .Dock = DockStyle.Fill
                    .InitAFTGrid(FORMOutput.Name, True)

                    ColValue = 0
                    ' Row 0 holds the headers and column 0 holds the row label, hence J + 1 rows
                    ' and K + 1 columns.
                    .Rows = M
                    .Cols = K + 1

                End If
                For I = 1 To J
                    If SetupOutput = True Then
                        ' Load Grid
                        TempStr(I) = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeHexSummary, I, ShowMultiScenZones, TimeStep) & vbTab & TempStr(I)
                        .Cell(CellPropertySettings.flexcpText, I, 0, I, .Cols - 1) = TempStr(I)
                        .InitCellDataStructForRow(I)
                    Else
                        ' The refresh path selects columns 0..K of the row and assigns Clip, which
                        ' spreads the tab-separated text across the selected cells without
                        ' clearing the grid.
                        .Row = I
                        .RowSel = I
                        .Col = 0
                        .ColSel = K
                        .Clip = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeHexSummary, I, ShowMultiScenZones, TimeStep) & vbTab & TempStr(I)
                    End If
                    ' RowData keeps each row's scenario object index; the next loop compares
                    ' consecutive values to find scenario boundaries.
                    .RowData(I) = MSHexSumOutput.CurrentScenarioObjIndex(I)
                Next I

                For I = 1 To J
                    ' Break-up and color in each solve pass
                    If MultiScenUnitsMixed = False Then
                        SetGridCellColor(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridHex), System.Drawing.Color.White, I, 1, I, K)
                    End If
                    If MultiScenUnitsMixed = True Then
                        ' ColValue starts at 0, so the first row always opens a group. For
                        ' example, RowData values 1, 1, 2 mark rows 1 and 3 as subtotal rows with
                        ' a top border.
                        If ColValue <> .RowData(I) Then
                            .OutlineCol = 0
                            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(I) = True
                            .DrawTopBorder(I, 0, I, K, 1)
                        Else
                            .IsSubtotal(I) = False
                        End If
                        ColValue = .RowData(I)
                    End If
                Next I

                ' A single row means only the header exists, so the tab is removed.
                If .Rows = 1 Then
                    .Visible = False
                    With FORMOutput
                        CommonControls.RemoveTabFromTabStrip(.TAB_GeneralOutput, "Heat_Exchanger_Summary")
                    End With
                    Exit Sub
                End If

                .Row = 0
                .Col = 0
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Else
                    TempStr1 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                    TempStr1 = TempStr1 & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                    .Text = TempStr1
                End If

                For I = 1 To K
                    .Col = I
                    .Row = 0

                    ' When headers wrap, the column is auto-sized once with empty text and again
                    ' with the header without units. If the header alone widens the column, the
                    ' three-line header form is used.
                    If COMPDATA.OutputData.WrapHeaders = 0 Then
                        .Text = COMPDATA.HexSumOutputParams(Col(I)).HeaderText(ColText(I))
                    Else
                        .Text = ""
                        .AutoSizeCol(I)
                        J1 = FORMOutput.GRDLST_Summary(5).ColumnCollection(.Col).Width
                        .Text = COMPDATA.HexSumOutputParams(Col(I)).HeaderNoUnits
                        .AutoSizeCol(I)
                        J2 = FORMOutput.GRDLST_Summary(5).ColumnCollection(.Col).Width
                        If J2 > J1 Then
                            .Text = COMPDATA.HexSumOutputParams(Col(I)).HeaderText3Lines(ColText(I))
                        Else
                            .Text = COMPDATA.HexSumOutputParams(Col(I))(ColText(I))
                        End If
                    End If

                    .AutoSizeCol(I)
                    If COMPDATA.HexSumOutputParams(Col(I)).TextOnlyOutput = False Then
                        SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridHex), TextAlignEnum.RightBottom, I, 1, TextAlignEnum.CenterTop)
                    Else
                        SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridHex), TextAlignEnum.LeftBottom, I, 1, TextAlignEnum.CenterTop)
                    End If
                    With COMPDATA.HexSumOutputParams(Col(I))
                        ' A negative UnitType means the parameter has no unit, and ColData holds
                        ' -1; otherwise ColData holds the index of the chosen display units.
                        If .UnitType >= 0 Then
                            ColPlacement = GetUnitIndex(.UnitType, ColText(I))
                        Else
                            ColPlacement = -1
                        End If
                    End With
                    .ColData(I) = ColPlacement
                Next I

                'set justification and column width
                If SetupOutput = True Then
                    If MultiScenUnitsMixed Then
                        SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridHex), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridHex), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If
                ' Column 0 gets 20 extra width when grouping is on, leaving room for the outline
                ' bar beside the labels.
                If MultiScenUnitsMixed Then
                    .AutoSizeCol(0)
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    .AutoSizeCol(0)
                End If
                ' Clear Selection
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
                .Visible = True

            End With
        End If

        'Display Heat Exchanger Transient Data
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput = True Then
                DispGenHexTransientData()
            End If
        Else
            With FORMOutput
                CommonControls.RemoveTabFromTabStrip(.TAB_GeneralOutput, "Heat_Exchanger_Transient")
            End With
        End If


    End Sub


End Module
