' Builds or refreshes the valve summary grid on the output form, with one row per valve and one
' column per chosen valve parameter. DispGenVlvData reads the column order from
' COMPDATA.OutputData.DisplayOrderValveSum and fetches each parameter's values for every valve in
' MSValveSumOutput. It turns each valve's values into one tab-separated text row. With SetupOutput
' true it creates a docking tab, resets summary grid 3 and adds the rows. With SetupOutput false
' it overwrites rows 1 to NumValves in place, so the grid must already hold them from an earlier
' setup call.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

Partial Module SolveMod


    Private Sub DispGenVlvData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim ValveUnitNames() As String
        Dim i As Integer
        Dim Cntr As Integer
        Dim NumValves As Integer
        Dim NumParams As Integer
        Dim AllValvesData_AsText() As String
        Dim ParamIDs() As Integer
        Dim ValveIDs() As Integer
        Dim Max As Double
        Dim Min As Double
        Dim LastObjID As Integer
        Dim row As C1.Win.C1FlexGrid.Row
        Dim LineStr As String
        Dim GridCount As Integer
        Dim PrevColWidth As Integer
        Dim NewColWidth As Integer
        Dim TabPageValveSum As C1.Win.C1Command.C1DockingTabPage
        Dim ShowScenario As Boolean
        Dim ShowSpecial As Boolean
        Dim UnitIndex As Integer

        ' A nonzero MultiScenDisplay turns on both the special-condition symbols and the grouping
        ' of rows by scenario object further down.
        If COMPDATA.OutputData.MultiScenDisplay = 0 Then
            ShowSpecial = False
            ShowScenario = False
        Else
            ShowSpecial = True
            ShowScenario = True
        End If

        ' The grid is built only when ValveDetail is -1 and at least one valve is listed for the
        ' summary.
        If COMPDATA.OutputData.ValveDetail <> -1 Or MSValveSumOutput.NumItems = 0 Then Return

        If COMPDATA.OutputData.NumValveSumParamsUsed = 0 Then Return

        FORMMDI.displayStatus("Preparing Output -- Valve Results")
        System.Windows.Forms.Application.DoEvents()


        GridCount = 0
        ' The arrays are 1-based and index 0 is unused. GridCount always equals i here, so the
        ' columns follow the display order. Writing GridColumn back records where each parameter
        ' lands; the third display entry goes to grid column 3.
        ReDim ParamIDs(COMPDATA.OutputData.NumValveSumParamsUsed)
        ReDim ValveUnitNames(COMPDATA.OutputData.NumValveSumParamsUsed)

        '-------Set sequence for columns
        For i = 1 To COMPDATA.OutputData.NumValveSumParamsUsed
            GridCount = GridCount + 1
            ParamIDs(GridCount) = COMPDATA.OutputData.DisplayOrderValveSum(i).ParamID
            ValveUnitNames(GridCount) = COMPDATA.OutputData.DisplayOrderValveSum(i).OutputDisplayUnits
            COMPDATA.OutputData.DisplayOrderValveSum(i).GridColumn = GridCount
        Next i

        NumValves = MSValveSumOutput.NumItems
        If NumValves = 0 Then Return

        ReDim ValveIDs(NumValves)
        For Cntr = 1 To NumValves
            ValveIDs(Cntr) = MSValveSumOutput(Cntr)
        Next Cntr

        NumParams = NumValves + 1

        If NumValves = 0 Then Return

        ' Each row string gains one tab-terminated cell per parameter. With two parameters a row
        ' ends up as value, tab, value, tab, and column 0 is prepended later.
        ReDim AllValvesData_AsText(NumValves)
        For i = 1 To GridCount
            If COMPDATA.ValveSumOutputParams(ParamIDs(i)).TextOnlyOutput Then
                Dim TextData() As String
                ReDim TextData(NumValves)
                Call GetValveSumTextOnlyVars(NumValves, ValveIDs, TextData, ParamIDs(i), -1, -1)
                For Cntr = 1 To NumValves
                    AllValvesData_AsText(Cntr) = AllValvesData_AsText(Cntr) & TextData(Cntr) & vbTab
                Next Cntr
            Else
                Dim Data() As Double
                ReDim Data(NumValves)
                GetValveSumOutputVars(NumValves, ValveIDs, Data, ParamIDs(i), ValveUnitNames(i), -1, True, TimeStep, ShowSpecial)
                ' The Min and Max found over this parameter's data are passed with Digits to
                ' FormattedNumber, so each value is formatted against the range of its own column.
                Find_MaxMin_AbsoluteValues_In_Array(Data, NumValves, Min, Max)
                For Cntr = 1 To NumValves
                    ' Values at or below GetSpecialOutputFlags(0, True) are treated as flags and
                    ' shown as text from GetSpecialOutputText instead of as numbers.
                    If Data(Cntr) > GetSpecialOutputFlags(0, True) Then
                        AllValvesData_AsText(Cntr) = AllValvesData_AsText(Cntr) & FormattedNumber(Data(Cntr), Min, Max, COMPDATA.OutputData.Digits) & vbTab
                    Else
                        AllValvesData_AsText(Cntr) = AllValvesData_AsText(Cntr) & GetSpecialOutputText(Data(Cntr)) & vbTab
                    End If
                Next Cntr
            End If
        Next i

        Err.Clear()


        '-------Set AFT Grid Row Titles
        If SetupOutput Then

            ' The new tab hosts summary grid 3 and takes GridTagSummary(3) as its tag, the same
            ' tag the grid itself gets below.
            TabPageValveSum = New C1.Win.C1Command.C1DockingTabPage
            With TabPageValveSum
                .Name = "Valve_Summary"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "Valve Summary", "", "", "", "")
                .Tag = FORMOutput.GridTagSummary(3)
                .Controls.Add(FORMOutput.GRDLST_Summary(3))
                .BackColor = System.Drawing.SystemColors.Control
            End With
            FORMOutput.TAB_GeneralOutput.TabPages.Add(TabPageValveSum)

        End If

        With FORMOutput.GRDLST_Summary(3)

            If SetupOutput Then
                ' The grid stays hidden while it is filled and is shown again at the end. It is
                ' reset to the header row alone, plus column 0 for the row titles.
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagSummary(3)
                .Dock = System.Windows.Forms.DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                LastObjID = 0
                .Rows = 1
                .Cols = GridCount + 1
            End If

            For Cntr = 1 To NumValves
                If SetupOutput Then
                    ' AddItem appends after the header row, so valve Cntr lands in grid row Cntr.
                    ' The refresh branch relies on that when it addresses rows by index.
                    LineStr = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeValveSummary, Cntr, ShowSpecial, TimeStep) & vbTab & AllValvesData_AsText(Cntr)
                    row = .AddItem(LineStr)
                    .InitCellDataStructForRow(Cntr)
                Else
                    ' Selecting row Cntr across columns 0 to GridCount and assigning Clip replaces
                    ' the whole row's text at once, in the same tab-separated layout.
                    .Row = Cntr
                    .RowSel = Cntr
                    .Col = 0
                    .ColSel = GridCount
                    .Clip = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeValveSummary, Cntr, ShowSpecial, TimeStep) & vbTab & AllValvesData_AsText(Cntr)
                End If
                ' RowData holds each row's scenario object index, which the grouping pass below
                ' compares.
                .RowData(Cntr) = MSValveSumOutput.CurrentScenarioObjIndex(Cntr)
            Next Cntr

            For Cntr = 1 To NumValves
                ' Without scenario display the data cells are simply painted white.
                If ShowScenario = False Then CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridValve), System.Drawing.Color.White, Cntr, 1, Cntr, GridCount)
                If ShowScenario Then
                    ' The first row of each run of equal RowData becomes an outline subtotal with
                    ' a top border. RowData 5, 5, 7 marks rows 1 and 3.
                    If LastObjID <> .RowData(Cntr) Then
                        .OutlineCol = 0
                        .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(Cntr) = True
                        .DrawTopBorder(Cntr, 0, Cntr, GridCount, 1)
                    Else
                        .IsSubtotal(Cntr) = False
                    End If
                    LastObjID = .RowData(Cntr)
                End If
            Next Cntr

            ' A grid left with only its header row holds no valves, so its tab is taken off the
            ' tab strip.
            If .Rows = 1 Then
                CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Valve_Summary")
            Else
                .Row = 0
                .Col = 0
                ' A negative TimeStep gives a plain "Jct" corner label. Otherwise the label has
                ' three lines: "Time:", the time text and "Jct".
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Else
                    LineStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                    LineStr = LineStr & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                    LineStr = LineStr & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                    .Text = LineStr
                End If
                For Cntr = 1 To GridCount
                    .Col = Cntr
                    .Row = 0
                    ' On refresh the header text is left as it is. With wrapping on, the column is
                    ' sized twice, first with an empty header and then with the header without
                    ' units. If the header alone widens the column, the three-line header is used;
                    ' otherwise the default indexed header is used.
                    If SetupOutput And (COMPDATA.OutputData.WrapHeaders = 0) Then
                        .Text = COMPDATA.ValveSumOutputParams(ParamIDs(Cntr)).HeaderText(ValveUnitNames(Cntr))
                    Else
                        If SetupOutput Then
                            .Text = ""
                            .AutoSizeCol(Cntr)
                            PrevColWidth = FORMOutput.GRDLST_Summary(3).ColumnCollection(.Col).Width
                            .Text = COMPDATA.ValveSumOutputParams(ParamIDs(Cntr)).HeaderNoUnits
                            .AutoSizeCol(Cntr)
                            NewColWidth = FORMOutput.GRDLST_Summary(3).ColumnCollection(.Col).Width
                            If NewColWidth > PrevColWidth Then
                                .Text = COMPDATA.ValveSumOutputParams(ParamIDs(Cntr)).HeaderText3Lines(ValveUnitNames(Cntr))
                            Else
                                .Text = COMPDATA.ValveSumOutputParams(ParamIDs(Cntr))(ValveUnitNames(Cntr))
                            End If
                        End If
                    End If
                    .AutoSizeCol(Cntr)

                    ' Numeric columns align right and text columns align left. The header row is
                    ' centred at the top in both cases.
                    If COMPDATA.ValveSumOutputParams(ParamIDs(Cntr)).TextOnlyOutput = False Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridValve), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Cntr, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridValve), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, Cntr, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                    With COMPDATA.ValveSumOutputParams(ParamIDs(Cntr))
                        ' ColData keeps the display unit's index for each column, or -1 when the
                        ' parameter has no unit type.
                        If .UnitType >= 0 Then
                            UnitIndex = GetUnitIndex(.UnitType, ValveUnitNames(Cntr))
                        Else
                            UnitIndex = -1
                        End If
                    End With
                    .ColData(Cntr) = UnitIndex
                Next Cntr

                If SetupOutput Then
                    If ShowScenario = True Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridValve), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridValve), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                End If

                If ShowScenario Then
                    .AutoSizeCol(0)
                    ' The extra 20 width in column 0 leaves room for the outline bar drawn when
                    ' rows are grouped.
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    .AutoSizeCol(0)
                End If
                ' Clearing the current cell and scrolling to the first data cell before showing
                ' the grid leaves the view at the top left.
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1

                .Visible = True
            End If
        End With
    End Sub


End Module
