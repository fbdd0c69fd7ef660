' Builds the summary output pages. DispGenTankData collects each configured tank parameter column
' by column into tab-separated row strings, then either creates the "Reservoir_Summary" tab and
' grid (SetupOutput True) or rewrites the rows of that grid, and finally sets headers, alignment
' and widths. DispGenPress scans every pipe for the extreme static pressures and lists them for
' steady analyses. SetPipeOrientation hands orientation to each pipe, and DispGenPFAData hosts and
' fills the pulsation list. A call with SetupOutput False expects an earlier setup call to have
' already sized the grid. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Module SolveMod


#Region "General Output Functions"

    ''' <summary>
    ''' Fills the reservoir summary grid: row 0 holds headers, rows 1..NumTanks hold one item from
    ''' MSTankSumOutput each, column 0 holds the row label and columns 1..j hold one configured
    ''' parameter each. A TimeStep below zero gives a plain "Jct" corner header; any other value
    ''' adds the time text for that step.
    ''' </summary>
    Private Sub DispGenTankData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim MaxCFound As Double
        Dim PrevNodeNum As Integer
        Dim MinCFound As Double
        Dim MiscString As String
        Dim ShowOverallMaxMin As Boolean
        Dim ShowColMaxMinFlags As Boolean
        Dim ColTankIDArray() As Integer
        Dim ColUnitsArray() As String
        Dim TextArray() As String
        Dim TextArray2() As String
        Dim OutputVariableArray() As Double
        Dim TankJuncNumList() As Integer
        Dim NumTanks As Integer
        Dim NumRows As Integer
        Dim UnitIndex As Integer

        Dim MinCol As Integer
        Dim NoUnitsCol As Integer

        ' The along-one-row multi-scenario layout turns off both the per-column max/min flags
        ' passed to the value getters and the row grouping drawn further down.
        If COMPDATA.OutputData.MultiScenDisplay = MultiScenDisplayEnum.MultiScenDisplayAlongOneRow Then
            ShowColMaxMinFlags = False
            ShowOverallMaxMin = False
        Else
            ShowColMaxMinFlags = True
            ShowOverallMaxMin = True
        End If

        ' Continues only when the tank detail type is JctDetailNone and at least one tank exists.
        If COMPDATA.OutputData.TankDetail <> JctDetailTypeEnum.JctDetailNone Or COMPDATA.NumberOfComponentTypes(ObjTypeEnum.objTypeTank) = 0 Then
            Exit Sub
        End If


        'Find the number of columns to put the data in
        If COMPDATA.OutputData.NumTankSumParamsUsed = 0 Then Exit Sub

        ' The arrays are 1-based and slot 0 stays unused; after the loop j equals
        ' NumTankSumParamsUsed and serves as the data column count for the rest of the routine.
        ReDim ColTankIDArray(COMPDATA.OutputData.NumTankSumParamsUsed)
        ReDim ColUnitsArray(COMPDATA.OutputData.NumTankSumParamsUsed)

        For i = 1 To COMPDATA.OutputData.NumTankSumParamsUsed
            j = j + 1
            ColTankIDArray(j) = COMPDATA.OutputData.DisplayOrderTankSum(i).ParamID
            ColUnitsArray(j) = COMPDATA.OutputData.DisplayOrderTankSum(i).OutputDisplayUnits
            ' Writes each parameter's grid column back into its display-order entry, so the
            ' parameter can later be matched to its column.
            COMPDATA.OutputData.DisplayOrderTankSum(i).GridColumn = j
        Next i

        'Figure out which junctions should be displayed, -1 = objected not in scenarios to output
        NumTanks = MSTankSumOutput.NumItems
        If NumTanks = 0 Then Exit Sub

        ' A 1-based copy of the output item list, passed unchanged to every value getter below.
        ReDim TankJuncNumList(NumTanks)
        For i = 1 To NumTanks
            TankJuncNumList(i) = MSTankSumOutput(i)
        Next i

        'NumRows is the total number of rows in the output table
        NumRows = NumTanks + 1

        'Now go through and put in the junction numbers (and other header text)
        'Only go through junctions if have anything to put there
        If NumTanks = 0 Then Exit Sub

        'Setup array for text output
        ReDim TextArray(NumTanks)
        ' Each pass adds one cell plus a tab to every row string, so after the loop TextArray(k)
        ' holds row k's data cells in column order. For example, a numeric column then a text
        ' column could give "12.3<tab>Full<tab>".
        For i = 1 To j
            If COMPDATA.TankSumOutputParams(ColTankIDArray(i)).TextOnlyOutput = True Then
                ' Text-only parameters return strings directly and skip numeric formatting.
                ReDim TextArray2(NumTanks)
                Call GetTankSumTextOnlyVars(NumTanks, TankJuncNumList, TextArray2, ColTankIDArray(i), -1)
                For k = 1 To NumTanks
                    TextArray(k) = TextArray(k) & TextArray2(k) & vbTab
                Next k
            Else
                ReDim OutputVariableArray(NumTanks)

                Call GetTankSumOutputVars(NumTanks, TankJuncNumList, OutputVariableArray, ColTankIDArray(i), ColUnitsArray(i), -1, True, TimeStep, ShowColMaxMinFlags)

                ' The smallest and largest absolute values in the column go to FormattedNumber,
                ' which lets it format every cell in the column against the same range.
                Find_MaxMin_AbsoluteValues_In_Array(OutputVariableArray, NumTanks, MinCFound, MaxCFound)
                For k = 1 To NumTanks
                    PrevNodeNum = TankJuncNumList(k)
                    ' Values at or below the special-output threshold are flags rather than data,
                    ' so they are replaced by their special text instead of a number.
                    If OutputVariableArray(k) > GetSpecialOutputFlags(0, True) Then
                        TextArray(k) = TextArray(k) & FormattedNumber(OutputVariableArray(k), MinCFound, MaxCFound, COMPDATA.OutputData.Digits) & vbTab
                    Else
                        TextArray(k) = TextArray(k) & GetSpecialOutputText(OutputVariableArray(k)) & vbTab
                    End If
                Next k
            End If
        Next i


        ' Clears the VB Err object so an error state set while gathering values does not carry
        ' past this point.
        Err.Clear()

        'Setup header for data
        If SetupOutput = True Then
            With FORMOutput.TAB_GeneralOutput
                Dim TabPageTmp As New C1.Win.C1Command.C1DockingTabPage
                'Setup page
                With TabPageTmp
                    ' This name is what RemoveTabFromTabStrip looks up when the grid turns out to
                    ' have only its header row.
                    .Name = "Reservoir_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Reservoir Summary", "", "", "", "")
                    .Tag = FORMOutput.GridTagSummary(7)
                    .Controls.Add(FORMOutput.GRDLST_Summary(7))
                    .BackColor = SystemColors.Control
                End With
                .TabPages.Add(TabPageTmp)
            End With
        End If

        With FORMOutput.GRDLST_Summary(7)
            If SetupOutput = True Then
                'Hide the grid while setting up
                .Visible = False
                .Clear()
                'Setup name for objects
                .Tag = FORMOutput.GridTagSummary(7)
                .Dock = System.Windows.Forms.DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                PrevNodeNum = 0
                ' Shrinking to the header row first drops any rows from earlier use before the
                ' grid grows to one header row plus one row per tank.
                .Rows = 1
                .Rows = NumRows
                .Cols = j + 1
            End If

            For i = 1 To NumTanks

                If SetupOutput = True Then
                    ' Puts the row label in front of the data cells. Assigning the whole
                    ' tab-separated string to the range of columns 0 through Cols-1 spreads it one
                    ' field per cell.
                    TextArray(i) = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeTankSummary, i, ShowColMaxMinFlags, TimeStep) & vbTab & TextArray(i)
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, i, 0, i, .Cols - 1) = TextArray(i)
                    .InitCellDataStructForRow(i)
                Else
                    ' Update path: selects columns 0..j of row i and assigns Clip, which fills the
                    ' selected cells from the tab-separated text, leaving the existing layout in
                    ' place.
                    .Row = i
                    .RowSel = i
                    .Col = 0
                    .ColSel = j
                    .Clip = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypeTankSummary, i, ShowColMaxMinFlags, TimeStep) & vbTab & TextArray(i)
                End If
                ' The current scenario object index stored in RowData is the key that the grouping
                ' loop below compares between rows.
                .RowData(i) = MSTankSumOutput.CurrentScenarioObjIndex(i)
            Next i

            'Draw a grid line for every change in value
            For i = 1 To NumTanks
                ' Data cells are painted white only when the grouping is off, that is, in the
                ' along-one-row layout.
                If ShowOverallMaxMin Then
                    'Don't setup bar along the left since only one junction # for all scenarios
                Else
                    'Set background color of cell to white if applicable
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridTank), System.Drawing.Color.White, i, 1, i, j)
                End If
                'Draw the grid line
                If ShowOverallMaxMin Then
                    ' Rows sharing a RowData value form one group, and each change of value starts
                    ' a new group with a subtotal flag and a top border. For example, RowData
                    ' values 4, 4, 7 mark rows 1 and 3, provided the first value differs from
                    ' PrevNodeNum.
                    If PrevNodeNum <> .RowData(i) Then
                        .OutlineCol = 0
                        .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(i) = True
                        .DrawTopBorder(i, 0, i, j, 1)
                    Else
                        .IsSubtotal(i) = False
                    End If
                    PrevNodeNum = .RowData(i)
                End If
            Next i

            'Resize columns
            'Don't setup grid if only table label (Row 0) is present
            If .Rows = 1 Then
                ' A grid holding only its header row loses its tab and keeps Visible False.
                CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Reservoir_Summary")
                'Don't display the grid
            Else
                .Row = 0
                .Col = 0
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Else
                    MiscString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                    ' Builds a three-line corner header: "Time:", the text for this time step,
                    ' then "Jct".
                    MiscString = MiscString & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                    MiscString = MiscString & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                    .Text = MiscString
                End If
                For i = 1 To j
                    'Add in units to column headings
                    .Col = i
                    .Row = 0
                    ' With WrapHeaders 0 the header is one line with units. Otherwise the column
                    ' is measured twice, with an empty header (data only) and with the header
                    ' without units. A three-line header is used only when the unitless label is
                    ' wider than the data, for example 90 against 60; otherwise the header with
                    ' units is used.
                    If COMPDATA.OutputData.WrapHeaders = 0 Then
                        .Text = COMPDATA.TankSumOutputParams(ColTankIDArray(i)).HeaderText(ColUnitsArray(i))
                    Else
                        ' Make sure each column is big enough for the data, the text,
                        ' and the column wrap (no units to the head label) and see which is bigger
                        .Text = ""
                        ' Autosizing with an empty header gives the width that the data alone
                        ' needs.
                        .AutoSizeCol(i)
                        MinCol = FORMOutput.GRDLST_Summary(7).ColumnCollection(.Col).Width
                        .Text = COMPDATA.TankSumOutputParams(ColTankIDArray(i)).HeaderNoUnits
                        .AutoSizeCol(i)
                        NoUnitsCol = FORMOutput.GRDLST_Summary(7).ColumnCollection(.Col).Width
                        If NoUnitsCol > MinCol Then
                            .Text = COMPDATA.TankSumOutputParams(ColTankIDArray(i)).HeaderText3Lines(ColUnitsArray(i))
                        Else
                            ' Column length is determined by the data column with units
                            .Text = COMPDATA.TankSumOutputParams(ColTankIDArray(i))(ColUnitsArray(i))
                        End If
                    End If
                    ' Final width uses whichever header text was chosen above.
                    .AutoSizeCol(i)

                    ' Numeric columns align right and text-only columns align left; both apply
                    ' CenterTop to the header.
                    If COMPDATA.TankSumOutputParams(ColTankIDArray(i)).TextOnlyOutput = False Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridTank), TextAlignEnum.RightBottom, i, 1, TextAlignEnum.CenterTop)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridTank), TextAlignEnum.LeftBottom, i, 1, TextAlignEnum.CenterTop)
                    End If

                    With COMPDATA.TankSumOutputParams(ColTankIDArray(i))
                        ' A negative UnitType means the parameter has no unit, so the column
                        ' stores -1 instead of a unit index.
                        If (.UnitType >= 0) Then
                            UnitIndex = GetUnitIndex(.UnitType, ColUnitsArray(i))
                        Else
                            UnitIndex = -1
                        End If
                    End With

                    .ColData(i) = UnitIndex
                Next i

                'Setup justification
                If SetupOutput = True Then
                    ' Sets the label column's alignment: left-aligned with the grouping, centered
                    ' without it.
                    If ShowOverallMaxMin Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridTank), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridTank), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If

                'Readjust size of the column
                .Col = 0
                If ShowOverallMaxMin Then
                    .AutoSizeCol(0)
                    ' The extra 20 leaves room for the outline bar set on column 0 when rows are
                    ' grouped.
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    .AutoSizeCol(0)
                End If

                ' Setting Row and Col to -1 leaves no cell selected.
                .Row = -1
                .Col = -1

                'Set Top left cell again to make it look pretty
                .TopRow = 1
                .LeftCol = 1

                'Done setup of grid so can display it
                .Visible = True
            End If
        End With

    End Sub

    Private Sub DispGenJctDeltas()

    End Sub

    Private Sub DispGenJetPump()

    End Sub

    ''' <summary>
    ''' Finds the highest and lowest static pressure over all pipes and lists both, but only for
    ''' steady analyses. The mode index picks the location label from TmpString: 1 Inlet, 2 Outlet,
    ''' 3 Intermediate Elevation.
    ''' </summary>
    Private Sub DispGenPress()

        Dim p As Integer
        Dim MaxModeOfMax As Integer
        Dim MaxPressNum As Integer
        Dim MaxMaxPress As Double
        Dim MaxPress As Single
        Dim MaxPressMode As Single
        Dim MinPressMode As Single
        Dim MinModeOfMin As Integer
        Dim MinPressNum As Integer
        Dim SegmentConsidered As Boolean
        Dim MinMaxPress As Double
        Dim MinPress As Single
        Dim TmpString(3) As String

        FORMOutput.LST_GeneralOutput.Items.Add("")

        'Create the text header
        TmpString(1) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "")
        TmpString(2) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "")
        TmpString(3) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Intermediate Elevation", "", "", "", "")

        'Need to find which pipe has the low and high pressures
        MinMaxPress = 1.0E+30
        MaxMaxPress = -MinMaxPress
        For p = 1 To MaxPipeIndex
            ' Intermediate segment extremes are read only for pipes with more than one length
            ' segment, and only those pipes are compared against them below.
            If PipeObj(p).NumLengthSegments > 1 Then
                SegmentConsidered = True
                MinPressMode = MaxMinPipePress(p, 6, False, False)
                MaxPressMode = MaxMinPipePress(p, 5, False, False)
            Else
                SegmentConsidered = False
            End If
            MaxPress = MaxMinPipePress(p, 1, False, False)
            ' Values at or below the special-output threshold are skipped, so a pipe without valid
            ' results cannot set either extreme.
            If MaxPress > GetSpecialOutputFlags(0, True) Then
                ' Both the inlet and the outlet values are tested against both running extremes,
                ' so a single pipe end can supply the maximum, the minimum or both.
                If MaxPress > MaxMaxPress Then
                    MaxMaxPress = MaxPress
                    MaxPressNum = PipeObj(p).Number
                    MaxModeOfMax = 1
                End If
                If MaxPress < MinMaxPress Then
                    MinMaxPress = MaxPress
                    MinPressNum = PipeObj(p).Number
                    MinModeOfMin = 1
                End If
            End If
            MinPress = MaxMinPipePress(p, 2, False, False)
            If MinPress > GetSpecialOutputFlags(0, True) Then
                If MinPress > MaxMaxPress Then
                    MaxMaxPress = MinPress
                    MaxPressNum = PipeObj(p).Number
                    MaxModeOfMax = 2
                End If
                If MinPress < MinMaxPress Then
                    MinMaxPress = MinPress
                    MinPressNum = PipeObj(p).Number
                    MinModeOfMin = 2
                End If
            End If

            'If Elevation profile is determined by segments(more than 1 segment) then print out max and min of segment press as well
            '(button beside Determined by Segments )
            If SegmentConsidered = True Then
                ' A segment extreme replaces the current maximum only if it is larger and
                ' NearRealNumbers reports the two as not near equal. A practically equal value
                ' therefore keeps the inlet or outlet label.
                If NearRealNumbers(MaxMaxPress, MaxPressMode, 0.99999) = False AndAlso MaxPressMode > MaxMaxPress Then
                    MaxMaxPress = MaxPressMode
                    MaxPressNum = PipeObj(p).Number
                    MaxModeOfMax = 3
                End If

                If NearRealNumbers(MinMaxPress, MinPressMode, 0.99999) = False AndAlso MinPressMode < MinMaxPress Then
                    MinMaxPress = MinPressMode
                    MinPressNum = PipeObj(p).Number
                    MinModeOfMin = 3
                End If
            End If
        Next p

        'Print out the low and high pressures
        MaxMaxPress = ConvertPressure(MaxMaxPress, "", COMPDATA.ParameterData.PreferredUnits(6), -1)
        MinMaxPress = ConvertPressure(MinMaxPress, "", COMPDATA.ParameterData.PreferredUnits(6), -1)
        If MaxModeOfMax > 0 AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ' The formatted pressure with its unit fills the xxxx placeholder, and the pipe number
            ' with its location label fills yyyy. The value's absolute size serves as both the min
            ' and max for formatting.
            Dim MiscString As String = LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Maximum Static Pressure is xxxx at Pipe yyyy", FormattedNumber(MaxMaxPress, System.Math.Abs(MaxMaxPress), System.Math.Abs(MaxMaxPress), COMPDATA.OutputData.Digits) & " " & Trim(COMPDATA.ParameterData.PreferredUnits(6)), ToSTR(MaxPressNum) & TmpString(MaxModeOfMax), "", "")
            FORMOutput.LST_GeneralOutput.Items.Add(MiscString)
        End If
        If MinModeOfMin > 0 AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            Dim MiscString As String = LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Minimum Static Pressure is xxxx at Pipe yyyy", FormattedNumber(MinMaxPress, System.Math.Abs(MinMaxPress), System.Math.Abs(MinMaxPress), COMPDATA.OutputData.Digits) & " " & Trim(COMPDATA.ParameterData.PreferredUnits(6)), ToSTR(MinPressNum) & TmpString(MinModeOfMin), "", "")
            FORMOutput.LST_GeneralOutput.Items.Add(MiscString)
        End If

    End Sub

    ''' <summary>
    ''' Applies orientation one pipe at a time, indices 1 through MaxPipeIndex, each pipe using its
    ''' own setting.
    ''' </summary>
    Private Sub SetPipeOrientation()
        Dim p As Integer

        'For each pipe object check the flag that says inlet end >= outlet end is true and do it
        For p = 1 To MaxPipeIndex
            PipeObj(p).SetPipeOrientation()
        Next p

    End Sub

    ''' <summary>
    ''' Shows the pulsation summary. The tab page is created only when SetupOutput is True, but
    ''' GeneralPFAInfo refills the list on every call.
    ''' </summary>
    Private Sub DispGenPFAData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        FORMMDI.displayStatus("Preparing Output -- PFA Results")
        ' Processes pending window messages so the status text can repaint before the list is
        ' filled.
        Application.DoEvents()

        'Setup header for data
        If SetupOutput = True Then
            With FORMOutput.TAB_GeneralOutput
                Dim TabPageTmp As New C1.Win.C1Command.C1DockingTabPage
                'Setup page
                With TabPageTmp
                    .Name = "Pulsation_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pulsation Summary", "", "", "", "")
                    .Tag = "Pulsation Summary"
                    .Controls.Add(FORMOutput.LST_PFA)
                    .BackColor = SystemColors.Control
                End With
                FORMOutput.LST_PFA.Dock = System.Windows.Forms.DockStyle.Fill
                .TabPages.Add(TabPageTmp)
            End With
        End If
        OUTPUT.GeneralPFAInfo(FORMOutput.LST_PFA, True)
    End Sub
#End Region

End Module
