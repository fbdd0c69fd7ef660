' Builds the cost report grid and the cost summary lines of the general output list from the
' current pipe and junction costs. First it lays out a row list: pipes, optional per-pipe loss
' rows, and junctions grouped by junction type, each marked shown or hidden from the output
' settings. It then picks the cost types to total and has CalcAllCosts compute them before any
' per-object cost is read. One pass over the row list writes a subtotal header for each group, a
' line for each shown object and an unshown line per group, while keeping converted display totals
' and raw totals split into in-sizing and not-in-sizing amounts. Summary rows are then inserted
' near the top, headers are set, and the same raw totals are converted again for the text lines
' added to the output list.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Module Optimization
	
	
	''' <summary>
	''' PipeIndexFromRow and JctIndexFromRow map a 1-based display position to a pipe or junction
	''' index, and are read from 1 up to MaxPipeIndex and MaxJctIndex, so each must hold at least
	''' that many entries. The order they give is the order in which objects appear inside each
	''' group of the report. Neither array is written here, despite being passed ByRef.
	''' </summary>
	Public Sub DisplayCostReport(ByRef PipeIndexFromRow() As Integer, ByRef JctIndexFromRow() As Integer)
        ' These receive the junction type list from FillJctTypeArray and are indexed from 1 up to
        ' the count it returns in NumberOfStreams; only JctTypeID is read afterwards, to pick the
        ' junctions of each type.
        Dim JctType(29) As String
        Dim JctTypeID(29) As Integer
        ' In EXE_Mode a runtime error does not stop the routine: execution carries on with the
        ' next statement, so a failing call can leave the grid partly filled rather than raising.
        If EXE_Mode Then On Error Resume Next
        Dim CostReportOutputOnly, HiliteOptimized, DontShowZeroCosts As Boolean
        Dim GroupPipeCosts, SubtotalOutputOnly As Boolean
        ' The display switches are copied once from OutputData. ShowOptOnly hides objects below
        ' optimisation level 3. HighlightOpt colours objective columns on in-sizing rows.
        ' DontShowZeroCost drops rows and groups whose total is zero. GroupPipeCosts keeps each
        ' pipe's loss row inside the pipe group. ShowSubTotalsOnly suppresses item and unshown
        ' rows.
        CostReportOutputOnly = OutputData.ShowOptOnly
        HiliteOptimized = OutputData.HighlightOpt
        DontShowZeroCosts = OutputData.DontShowZeroCost
        GroupPipeCosts = OutputData.GroupPipeCosts
        SubtotalOutputOnly = OutputData.ShowSubTotalsOnly
        Dim GroupData As Boolean
        Dim num_objects, TotalNumObjects As Integer
        Dim j1, NumberOfStreams, NumberOfCostTypes As Integer
        Dim k, jj, itype As Integer
        Dim JunctionNumber, PipeNumber As Integer
        Dim FoundCostType As Boolean
        Dim SkipPrintTotal, SkipPrintSubtotal As Boolean
        Dim SubstrName As String
        Dim tempstr, SubBaseStr As String
        Dim TotalUnitValue As Single
        Dim all_cost1(), tempvalue(), all_cost2() As Single
        Dim CostUnits As String
        Dim tindex As Integer
        Dim ThisObjPrintValue, ThisObjPrintSubtot As Single
        Dim TotalSubtotal As Double
        Dim AutomatedSizingUsed As Boolean
        Dim SubDigits As Integer
        Dim all_per1(), row_grand_total() As Single
        Dim grid_param_id() As String
        Dim colnum As Integer
        Dim ItemValue As Single
        Dim this_cost_type, number_of_cr_cols As Integer
        Dim CostTypeSet() As optobjCostTypeEnum
        Dim enum_cost_type As Integer
        Dim cost_type_index As Integer
        Dim ResultCol As Integer
        Dim output_param_id() As Integer
        Dim grid_col_type() As optobjCostTypeEnum
        Dim grid_col_header1, grid_col_header2, grid_col_units() As String
        Dim UnitConversion As Single
        Dim ShowRecurCostTypes() As Boolean
        Dim ObjectiveCostUnshown, ObjectiveCostShown As Single
        Dim SolvedObjectiveCostUnshown, SolvedObjectiveCostShown As Single
        Dim ThisUnitValue, one_unit As Single
        Dim DummyOutputUnits As String
        Dim UnitStyle As unitstyleEnum
        Dim ReportRow() As Integer
        Dim RowObjType() As Integer
        Dim ObjectInSizing() As Boolean
        Dim LastSubtotalID As Integer
        Dim RowID As Integer
        Dim ThisObjType As objtypesEnum
        Dim SubtotalReportRow As Integer
        Dim boolInitialchildRowForSubtotal As Boolean
        Dim num_decimal, num_decimal2 As Integer
        Dim FormatString, FormatString2 As String

        UnitStyle = OutputData.UnitStyle
        num_decimal = OutputData.SubtotalNumDecimal
        num_decimal2 = OutputData.ItemsNumDecimal
        ' Two number formats are built: FormatString, from SubtotalNumDecimal, is used for
        ' subtotal, grand total and summary values; FormatString2, from ItemsNumDecimal, is used
        ' for per-object cells and unshown rows.
        FormatString = BuildFormatString(num_decimal)
        FormatString2 = BuildFormatString(num_decimal2)
        ' GroupData is fixed to True here, so every block guarded by it runs: subtotal headers,
        ' the grand total row and the summary rows.
        GroupData = True
        ' The row list is sized for one pipe row and one loss row per pipe plus one row per
        ' junction. For example, 10 pipes and 4 junctions give 24 slots, with slot 0 unused.
        TotalNumObjects = (2 * MaxPipeIndex) + MaxJctIndex

        ' Parallel arrays over report rows, filled from slot 1. RowObjType holds the row kind: 2
        ' for a pipe, 5 for a pipe's loss row, and the negated junction type ID for a junction.
        ' ReportRow holds the pipe or junction index. ObjectInSizing holds whether the row is
        ' shown in the report, whatever its name suggests. RowID ends as the count of slots used.
        ReDim RowObjType(TotalNumObjects)
        ReDim ReportRow(TotalNumObjects)
        ReDim ObjectInSizing(TotalNumObjects)

        ' The two objective accumulators sum raw per-object values of real cost columns. Shown
        ' collects the in-sizing part and Unshown the rest, and both feed the totals at the end.
        RowID = 0
        ObjectiveCostShown = 0.0#
        ObjectiveCostUnshown = 0.0#
        boolInitialchildRowForSubtotal = False
        ' With cost level 0 the grid is cleared down to its header row and the routine returns
        ' before anything is written to the general output list.
        If CostSettings.CostLevel = 0 Then
            With FORMOutput.GRD_CostReport
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub
        End If

        ' First pass over pipes in display order. Each pipe always gets a row, whether it is shown
        ' or hidden; hidden rows still contribute to their group's unshown line.
        For jj = 1 To MaxPipeIndex
            PipeNumber = PipeIndexFromRow(jj)
            RowID = RowID + 1
            RowObjType(RowID) = 2
            ReportRow(RowID) = PipeNumber
            If PipeObj(PipeNumber).ShowInOutput Then
                ObjectInSizing(RowID) = True
            Else
                ObjectInSizing(RowID) = False
            End If

            ' A row is shown only when ShowInOutput is set and, if ShowOptOnly is on, the pipe's
            ' OptimizeFlag is 3 or more. For example, ShowInOutput True with OptimizeFlag 2 and
            ' ShowOptOnly on gives a hidden row.
            If (PipeObj(PipeNumber).OptimizeFlag < 3) And ObjectInSizing(RowID) And CostReportOutputOnly Then ObjectInSizing(RowID) = False

            ' When grouping pipe costs, a pipe's loss row is placed straight after its pipe row,
            ' and only when AddnlLossExist reports losses for that pipe. The group logic below
            ' relies on this adjacency.
            If GroupPipeCosts Then
                If AddnlLossExist(PipeNumber) Then
                    RowID = RowID + 1
                    RowObjType(RowID) = 5
                    ReportRow(RowID) = PipeNumber
                    If PipeObj(PipeNumber).ShowInOutput Then
                        ObjectInSizing(RowID) = True
                    Else
                        ObjectInSizing(RowID) = False
                    End If
                    If (PipeObj(PipeNumber).OptimizeFlag < 3) And ObjectInSizing(RowID) And CostReportOutputOnly Then ObjectInSizing(RowID) = False
                End If
            End If
        Next jj

        ' Junction rows are added type by type, in the order FillJctTypeArray returns. Types with
        ' no component types are skipped, and junctions whose type is not in the list get no row.
        ' This keeps all junctions of one type contiguous, which the group-change test in the main
        ' loop depends on.
        Call FillJctTypeArray(NumberOfStreams, JctType, JctTypeID, True, True, True)
        For j1 = 1 To NumberOfStreams
            If NumberOfComponentTypes(JctTypeID(j1)) > 0 Then
                For k = 1 To MaxJctIndex
                    JunctionNumber = JctIndexFromRow(k)
                    If JctObj(JunctionNumber).JctType = JctTypeID(j1) Then
                        RowID = RowID + 1
                        RowObjType(RowID) = -JctTypeID(j1)
                        ReportRow(RowID) = JunctionNumber
                        If JctObj(JunctionNumber).ShowInOutput Then
                            ObjectInSizing(RowID) = True
                        Else
                            ObjectInSizing(RowID) = False
                        End If
                        If (JctObj(JunctionNumber).JctOptimizationLevel < 3) And ObjectInSizing(RowID) And CostReportOutputOnly Then ObjectInSizing(RowID) = False
                    End If
                Next k
            End If
        Next j1

        ' Without pipe grouping, all loss rows come after every junction row, so the losses form
        ' their own group with their own subtotal.
        If Not GroupPipeCosts Then
            For jj = 1 To MaxPipeIndex
                PipeNumber = PipeIndexFromRow(jj)

                If AddnlLossExist(PipeNumber) Then
                    RowID = RowID + 1
                    RowObjType(RowID) = 5
                    ReportRow(RowID) = PipeNumber
                    If PipeObj(PipeNumber).ShowInOutput Then
                        ObjectInSizing(RowID) = True
                    Else
                        ObjectInSizing(RowID) = False
                    End If
                    If (PipeObj(PipeNumber).OptimizeFlag < 3) And ObjectInSizing(RowID) And CostReportOutputOnly Then ObjectInSizing(RowID) = False
                End If
            Next jj
        End If

        ' No rows at all, for example an empty model, gives the same header-only grid and an early
        ' return.
        If RowID = 0 Then
            With FORMOutput.GRD_CostReport
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub
        End If

        ' CostTypeSet, 1-based, lists the cost types to compute and total. For monetary data with
        ' automated sizing it is fixed at four entries: enum values 1 to 3, then Operation (Option
        ' Strict Off lets the integer loop assign enum values). Otherwise it copies the user's
        ' cost types. Engineering data uses only the first configured type.
        Select Case CostSettings.CostDataType
            Case optobjCategoryEnum.optobjCatMonetary
                If IsAutomatedSizingUsedAny() Then
                    NumberOfCostTypes = 4
                    ReDim CostTypeSet(NumberOfCostTypes)
                    For enum_cost_type = 1 To NumberOfCostTypes - 1
                        CostTypeSet(enum_cost_type) = enum_cost_type
                    Next enum_cost_type
                    CostTypeSet(NumberOfCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
                Else
                    NumberOfCostTypes = CostSettings.NumCostTypes
                    ReDim CostTypeSet(NumberOfCostTypes)
                    For enum_cost_type = 1 To NumberOfCostTypes
                        CostTypeSet(enum_cost_type) = CostSettings.CostType(enum_cost_type)
                    Next enum_cost_type
                End If
            Case optobjCategoryEnum.optobjCatEngineering
                NumberOfCostTypes = 1
                ReDim CostTypeSet(NumberOfCostTypes)
                CostTypeSet(NumberOfCostTypes) = CostSettings.CostType(1)
        End Select

        ' CalcAllCosts must run before the GetObjCostValue and GetCostForType reads below, which
        ' take their values from it. It is given exactly the types chosen above, and fills
        ' TotalSubtotal.
        Call CalcAllCosts(NumberOfCostTypes, CostTypeSet, TotalSubtotal, True, True)

        ' One report column is built for each parameter in the user's display order. The
        ' per-column arrays are 1-based, and grid column = parameter column + SubDigits - 1.
        number_of_cr_cols = OutputData.NumCostReportParamsUsed
        ReDim output_param_id(number_of_cr_cols)
        ReDim grid_col_type(number_of_cr_cols)
        ReDim grid_param_id(number_of_cr_cols)
        ReDim ShowRecurCostTypes(number_of_cr_cols)
        ReDim grid_col_units(number_of_cr_cols)
        CostUnits = CostSettings.UserCostUnits
        ' When the stored user cost units are not known to UnitsExist, SetUserCostReportUnits
        ' resets them and they are read again. Every column uses these units.
        If Not UnitsExist(CostUnits) Then
            Call SetUserCostReportUnits()
            CostUnits = CostSettings.UserCostUnits
        End If
        For this_cost_type = 1 To number_of_cr_cols
            output_param_id(this_cost_type) = OutputData.DisplayOrderCostReport(this_cost_type).ParamID
            grid_col_units(this_cost_type) = CostUnits
            ' Each parameter's grid column is written back into the shared OutputData entry, so
            ' other code reading DisplayOrderCostReport sees where the column landed in this
            ' report.
            OutputData.DisplayOrderCostReport(this_cost_type).GridColumn = this_cost_type
            ' Parameter IDs 10, 11, 13 and 15 map to monetary cost types and 20 to 23 to
            ' engineering ones. Every other ID, including the text columns and the derived
            ' subtotal and total columns, gets 0, which later marks it as not a real cost type.
            Select Case output_param_id(this_cost_type)
                Case 10
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeMaterial
                Case 11
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeInstallation
                Case 13
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeMaintenance
                Case 15
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeOperation
                Case 20
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeFlowVolume
                Case 21
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypeInnerSurface
                Case 22
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypePipeWeight
                Case 23
                    grid_col_type(this_cost_type) = optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                Case Else
                    grid_col_type(this_cost_type) = 0
            End Select
            ' A column counts as an objective column only when its cost type appears in
            ' OptimizationData's objective cost types. This flag decides both highlighting and
            ' whether an in-sizing object's value goes to the in-sizing bucket.
            If grid_col_type(this_cost_type) = 0 Then
                ShowRecurCostTypes(this_cost_type) = False
            Else
                ShowRecurCostTypes(this_cost_type) = False
                For enum_cost_type = 1 To OptimizationData.NumObjectiveCostTypes
                    If grid_col_type(this_cost_type) = OptimizationData.ObjectiveCostType(enum_cost_type) Then
                        ShowRecurCostTypes(this_cost_type) = True
                        Exit For
                    End If
                Next enum_cost_type
            End If
        Next this_cost_type


        ' all_cost1 holds the current group's converted display totals, and hidden amounts are
        ' added to it when the group closes. tempvalue holds the hidden objects' converted amounts
        ' for the current group. row_grand_total sums closed groups. all_cost2 and all_per1 hold
        ' raw, unconverted in-sizing and not-in-sizing totals per column.
        ReDim all_cost1(number_of_cr_cols)
        ReDim tempvalue(number_of_cr_cols)
        ReDim row_grand_total(number_of_cr_cols)
        ReDim all_cost2(number_of_cr_cols)
        ReDim all_per1(number_of_cr_cols)

        With FORMOutput.GRD_CostReport
            .MergeCells = MergeSettings.flexMergeSpill
            .GridLines = GridStyleSettings.flexGridFlatHorz
            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
            .OutlineCol = 0
            .Visible = False
            .Clear()
            .InitAFTGrid(FORMOutput.Name, True)
            .Rows = 1
            ' With ShowSubTotalsOnly, labels go in grid column 0 (SubDigits 1). Otherwise column 0
            ' is left for the "o" marker or an empty cell, labels go in column 1, and SubstrName
            ' is a tab that shifts AddItem text one cell to the right.
            If SubtotalOutputOnly Then
                SubstrName = ""
                SubDigits = 1
            Else
                SubstrName = vbTab
                SubDigits = 2
            End If
            .Cols = number_of_cr_cols + SubDigits

            ' Grid row 1 is reserved for the grand total of all shown costs. Only its label is
            ' written now; its values are written after the loop, once every group's subtotal has
            ' been added to row_grand_total.
            If GroupData Then
                .AddItem("")
                .InitCellDataStructForRow(.Rows - 1)
                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total of All Shown Costs", "", "", "", "")
                .TextMatrix(.Rows - 1, SubDigits - 1) = SubBaseStr
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, .Rows - 1, SubDigits - 1)
            End If

            For tindex = 0 To number_of_cr_cols
                row_grand_total(tindex) = 0.0#
                all_cost2(tindex) = 0.0#
                all_per1(tindex) = 0.0#
            Next
            ' The -9999 sentinel means no group is open yet, so the first row opens a group
            ' without trying to close a previous one.
            LastSubtotalID = -9999
            For num_objects = 1 To RowID
                SkipPrintTotal = False
                ' In grouped mode LastSubtotalID changes only when a group opens, so it stays 2
                ' through the pipe group and loss rows (5) after a pipe do not start a new group.
                ' For example, kinds 2,5,2,2,-3,-3 give two groups: pipes with their losses, and
                ' junction type 3. Any other change of kind opens a new group.
                If GroupPipeCosts Then
                    If LastSubtotalID = -9999 Then
                        SkipPrintTotal = True
                    ElseIf LastSubtotalID <> RowObjType(num_objects) Then
                        If LastSubtotalID = 2 Then
                            If RowObjType(num_objects) = 5 Then
                                SkipPrintTotal = False
                            Else
                                SkipPrintTotal = True
                            End If
                        Else
                            SkipPrintTotal = True
                        End If
                    Else
                        SkipPrintTotal = False
                    End If
                Else
                    ' Ungrouped, every change of row kind opens a group. For example,
                    ' 2,2,-4,-4,-7,5,5 gives pipe, junction type 4, junction type 7 and losses
                    ' groups.
                    If LastSubtotalID <> RowObjType(num_objects) Then SkipPrintTotal = True
                End If
                If SkipPrintTotal Then
                    ' Closing the previous group. The unshown line, if any, is appended after that
                    ' group's items, and then the subtotal values go back into the group's header
                    ' row.
                    If Not (LastSubtotalID = -9999) And GroupData Then
                        ' SkipPrintSubtotal is set when at least one hidden object fell in the
                        ' group. Their converted amounts in tempvalue are listed on one "Unshown
                        ' ..." line, formatted like items, and folded into all_cost1 so the
                        ' subtotal covers hidden objects too.
                        If SkipPrintSubtotal Then
                            If LastSubtotalID = 2 Then
                                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown Pipe(s)", "", "", "", "")
                            ElseIf LastSubtotalID = 5 Then
                                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown Losses", "", "", "", "")
                            Else
                                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Math.Abs(LastSubtotalID)), "", "", "", "") & "(s)"
                            End If
                            ThisObjPrintSubtot = 0.0#
                            For tindex = 1 To number_of_cr_cols
                                If CostReportOutputParams(OutputData.DisplayOrderCostReport(tindex).ParamID).TextOnlyOutput Then
                                    SubBaseStr = SubBaseStr & vbTab
                                Else
                                    SubBaseStr = SubBaseStr & vbTab & FormatCostValue(tempvalue(tindex), UnitStyle, -1, FormatString2)
                                    all_cost1(tindex) = all_cost1(tindex) + tempvalue(tindex)
                                    ThisObjPrintSubtot = ThisObjPrintSubtot + tempvalue(tindex)
                                End If
                            Next
                            ' The unshown line is added only when its non-text total is positive
                            ' or zero rows are allowed, and never in subtotals-only mode. Its
                            ' amounts are already in all_cost1 either way.
                            If ThisObjPrintSubtot > 0 Or Not DontShowZeroCosts Then
                                If Not SubtotalOutputOnly Then
                                    .AddItem(SubstrName & SubBaseStr)
                                    .InitCellDataStructForRow(.Rows - 1)
                                End If
                            End If
                        End If
                        ' Subtotals are written into the header row created when the group opened,
                        ' so each subtotal appears above its items. Text-only parameters get no
                        ' value.
                        ThisObjPrintSubtot = 0.0#
                        For tindex = 1 To number_of_cr_cols
                            If Not CostReportOutputParams(OutputData.DisplayOrderCostReport(tindex).ParamID).TextOnlyOutput Then
                                .TextMatrix(SubtotalReportRow, tindex + SubDigits - 1) = FormatCostValue(all_cost1(tindex), UnitStyle, -1, FormatString)
                                ThisObjPrintSubtot = ThisObjPrintSubtot + all_cost1(tindex)
                            End If
                        Next
                        If ThisObjPrintSubtot > 0.0# Or Not DontShowZeroCosts Then
                            Call SetGridCellBold(FORMOutput.GRD_CostReport, True, SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1)
                            Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, SubtotalReportRow, SubDigits - 1)
                            ' In subtotals-only mode only the first visible subtotal row gets a
                            ' top border; otherwise each visible subtotal gets a thick top and
                            ' thin bottom border. The flag records that a border has been drawn.
                            If Not SubtotalOutputOnly Or Not boolInitialchildRowForSubtotal Then
                                .Select(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1)
                                If SubtotalOutputOnly Then
                                    Call .DrawTopBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 2)
                                Else
                                    Call .DrawTopBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 2)
                                    Call .DrawBottomBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 1)
                                End If
                                boolInitialchildRowForSubtotal = True
                            End If
                            ' Only subtotals kept in the grid feed the grand total. For example, a
                            ' pipe group with 100 shown and 30 hidden has a subtotal of 130; add a
                            ' junction group of 50 and row 1 later shows 180.
                            For colnum = 1 To number_of_cr_cols
                                row_grand_total(colnum) = row_grand_total(colnum) + all_cost1(colnum)
                            Next
                        Else
                            ' A zero subtotal with DontShowZeroCost removes only the header row;
                            ' item rows already added below it stay.
                            .RemoveItem(SubtotalReportRow)
                        End If
                    End If
                    ' The new group's header label comes from its first row's kind. In grouped
                    ' mode that is a pipe, so the combined pipe-and-loss group is labelled as the
                    ' pipe subtotal.
                    If GroupData Then
                        If RowObjType(num_objects) = 2 Then
                            SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Pipe Subtotal", "", "", "", "")
                        ElseIf RowObjType(num_objects) = 5 Then
                            SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Fitting Loss Subtotal", "", "", "", "")
                        Else
                            SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Math.Abs(RowObjType(num_objects))), "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Subtotal", "", "", "", "")
                        End If
                        ' SubtotalReportRow keeps the header row's index so the subtotal can be
                        ' written there when this group closes, after its items have been
                        ' appended.
                        .AddItem("")
                        .InitCellDataStructForRow(.Rows - 1)
                        SubtotalReportRow = .Rows - 1
                        .TextMatrix(SubtotalReportRow, SubDigits - 1) = SubBaseStr
                        Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, SubtotalReportRow, SubDigits - 1)
                    End If
                    ' Per-group accumulators are cleared only when a group opens. Without this,
                    ' one group's amounts would spill into the next subtotal and unshown line.
                    LastSubtotalID = RowObjType(num_objects)
                    For tindex = 0 To number_of_cr_cols
                        all_cost1(tindex) = 0.0#
                        tempvalue(tindex) = 0.0#
                    Next
                    SkipPrintSubtotal = False
                End If
                ' Pipe and loss rows share this branch; the label uses the pipe number, and loss
                ' rows add a translated "Losses" suffix.
                If RowObjType(num_objects) = 2 Or RowObjType(num_objects) = 5 Then
                    If RowObjType(num_objects) = 2 Then
                        SubBaseStr = "P" & ToSTR(PipeObj(ReportRow(num_objects)).Number)
                    ElseIf RowObjType(num_objects) = 5 Then
                        SubBaseStr = "P" & ToSTR(PipeObj(ReportRow(num_objects)).Number) & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses", "", "", "", "") & ")"
                    End If
                    ThisObjPrintValue = 0.0#
                    ' The row kind (pipe or loss) is passed to GetObjCostValue, so a pipe's row
                    ' and its loss row are queried for the same pipe with different kinds.
                    ThisObjType = RowObjType(num_objects)
                    ' OptimizeFlag of 3 or more marks the pipe as part of automated sizing. This
                    ' drives the "o" marker, the highlighting and the in-sizing totals.
                    If PipeObj(ReportRow(num_objects)).OptimizeFlag >= 3 Then
                        AutomatedSizingUsed = True
                    Else
                        AutomatedSizingUsed = False
                    End If
                    ' For each column, ItemValue receives the raw value used for in-sizing totals,
                    ' UnitConversion the value converted to display units, and grid_param_id the
                    ' cell text.
                    For colnum = 1 To number_of_cr_cols
                        Select Case output_param_id(colnum)

                            Case 1
                                ItemValue = 0.0#
                                If RowObjType(num_objects) = 2 Then
                                    grid_param_id(colnum) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "")
                                ElseIf RowObjType(num_objects) = 5 Then
                                    grid_param_id(colnum) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Fitting", "", "", "", "")
                                End If
                            Case 2
                                ItemValue = 0.0#
                                grid_param_id(colnum) = PipeObj(ReportRow(num_objects)).Name
                            ' Monetary columns are scaled by the factor Convert_From_USDollars
                            ' gives for the report units, so values are held raw in US dollars and
                            ' converted only for display.
                            Case 10, 11, 13 'material, install maint costs
                                ItemValue = GetObjCostValue(0, objtypesEnum.objtypePipe, ReportRow(num_objects), grid_col_type(colnum), ThisObjType)
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * ItemValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)

                            ' Engineering columns go through ConvertEngCostValue with the column's
                            ' cost type, because each engineering quantity has its own unit
                            ' conversion.
                            Case 20, 21, 22, 23 'eng costs
                                ItemValue = GetObjCostValue(0, objtypesEnum.objtypePipe, ReportRow(num_objects), grid_col_type(colnum), ThisObjType)
                                UnitConversion = ConvertEngCostValue(grid_col_type(colnum), ItemValue, grid_col_units(colnum))
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)

                            ' The non-recurring subtotal adds material and installation only from
                            ' columns present in the report. For example, with material 100 and
                            ' installation 50 it gives 150; if the installation column is not
                            ' chosen it gives 100.
                            Case 12
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 10, 11 'material, install costs
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypePipe, ReportRow(num_objects), grid_col_type(itype), ThisObjType)
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue

                            ' For pipe and loss rows the operation column is always zero;
                            ' operation cost is read only for junction rows.
                            Case 15
                                ItemValue = 0
                                UnitConversion = 0
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)

                            ' The recurring subtotal for pipes sums only the maintenance columns
                            ' present in the report.
                            Case 16
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 13 'maintenance costs
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypePipe, ReportRow(num_objects), grid_col_type(itype), ThisObjType)
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue

                            ' The total column sums material, installation and maintenance columns
                            ' present in the report. A subtotal column (12) contributes nothing,
                            ' so values are not counted twice.
                            Case 17
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 10, 11, 13 'material, install maint costs
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypePipe, ReportRow(num_objects), grid_col_type(itype), ThisObjType)
                                        Case 12
                                            ThisUnitValue = 0.0#
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue
                        End Select

                        ' Shown rows add to the group total and append their cell text. Hidden
                        ' rows only add to tempvalue and flag the group so that an unshown line is
                        ' written when it closes.
                        If ObjectInSizing(num_objects) Then
                            all_cost1(colnum) = all_cost1(colnum) + UnitConversion
                            SubBaseStr = SubBaseStr & vbTab & grid_param_id(colnum)
                            ThisObjPrintValue = ThisObjPrintValue + ItemValue
                        Else
                            SkipPrintSubtotal = True
                            tempvalue(colnum) = tempvalue(colnum) + UnitConversion
                        End If
                        ' An in-sizing object's value goes to the in-sizing bucket only in
                        ' objective columns. Every other column, including derived subtotals, goes
                        ' to the not-in-sizing bucket, which is why derived columns are recomputed
                        ' from their components after the loop.
                        If AutomatedSizingUsed And ShowRecurCostTypes(colnum) Then
                            all_cost2(colnum) = all_cost2(colnum) + ItemValue
                            ' Only real cost-type columns (nonzero type) feed the objective
                            ' accumulators, so derived subtotal and total columns are not counted
                            ' a second time.
                            If grid_col_type(colnum) > 0 Then
                                ObjectiveCostShown = ObjectiveCostShown + ItemValue
                            End If
                        Else
                            all_per1(colnum) = all_per1(colnum) + ItemValue
                            If grid_col_type(colnum) > 0 Then
                                ObjectiveCostUnshown = ObjectiveCostUnshown + ItemValue
                            End If
                        End If
                    Next colnum
                Else
                    ' Junction rows mirror the pipe branch with these differences: the junction
                    ' optimisation level decides in-sizing, operation cost (15) is read, the
                    ' recurring subtotal includes operation, and engineering columns are zero.
                    SubBaseStr = "J" & ToSTR(JctObj(ReportRow(num_objects)).Number)
                    ThisObjPrintValue = 0.0#
                    If JctObj(ReportRow(num_objects)).JctOptimizationLevel >= 3 Then
                        AutomatedSizingUsed = True
                    Else
                        AutomatedSizingUsed = False
                    End If
                    For colnum = 1 To number_of_cr_cols
                        Select Case output_param_id(colnum)
                            Case 1
                                ItemValue = 0.0#
                                grid_param_id(colnum) = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Math.Abs(RowObjType(num_objects))), "", "", "", "")
                            Case 2
                                ItemValue = 0.0#
                                grid_param_id(colnum) = JctObj(ReportRow(num_objects)).Name
                            Case 10, 11, 13, 15 'material, install maint costs
                                ' Junction costs are requested with the junction object type, and
                                ' the pipe kind is passed as the last argument for every junction
                                ' row.
                                ItemValue = GetObjCostValue(0, objtypesEnum.objtypeJct, ReportRow(num_objects), grid_col_type(colnum), objtypesEnum.objtypePipe)
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * ItemValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                            Case 12
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 10, 11 'material, install costs
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypeJct, ReportRow(num_objects), grid_col_type(itype), objtypesEnum.objtypePipe)
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue
                            ' For junctions the recurring subtotal covers maintenance and
                            ' operation columns present in the report; the total column adds
                            ' material, installation, maintenance and operation.
                            Case 16
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 13, 15
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypeJct, ReportRow(num_objects), grid_col_type(itype), objtypesEnum.objtypePipe)
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue
                            Case 17
                                TotalUnitValue = 0.0#
                                For itype = 1 To number_of_cr_cols
                                    Select Case output_param_id(itype)
                                        Case 10, 11, 13, 15
                                            ThisUnitValue = GetObjCostValue(0, objtypesEnum.objtypeJct, ReportRow(num_objects), grid_col_type(itype), objtypesEnum.objtypePipe)
                                        Case Else
                                            ThisUnitValue = 0.0#
                                    End Select
                                    TotalUnitValue = TotalUnitValue + ThisUnitValue
                                Next itype
                                UnitConversion = Convert_From_USDollars(grid_col_units(colnum)) * TotalUnitValue
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                                ItemValue = TotalUnitValue
                            ' Engineering quantities are written as zero for junctions and
                            ' contribute nothing to any total.
                            Case 20, 21, 22, 23
                                ItemValue = 0.0#
                                UnitConversion = 0.0#
                                grid_param_id(colnum) = FormatCostValue(UnitConversion, UnitStyle, -1, FormatString2)
                        End Select

                        If ObjectInSizing(num_objects) Then
                            all_cost1(colnum) = all_cost1(colnum) + UnitConversion
                            SubBaseStr = SubBaseStr & vbTab & grid_param_id(colnum)
                            ThisObjPrintValue = ThisObjPrintValue + ItemValue
                        Else
                            SkipPrintSubtotal = True
                            tempvalue(colnum) = tempvalue(colnum) + UnitConversion
                        End If
                        If AutomatedSizingUsed And ShowRecurCostTypes(colnum) Then
                            all_cost2(colnum) = all_cost2(colnum) + ItemValue
                            If grid_col_type(colnum) > 0 Then
                                ObjectiveCostShown = ObjectiveCostShown + ItemValue
                            End If
                        Else
                            all_per1(colnum) = all_per1(colnum) + ItemValue
                            If grid_col_type(colnum) > 0 Then ObjectiveCostUnshown = ObjectiveCostUnshown + ItemValue
                        End If
                    Next colnum
                End If
                ' Item rows are added only for shown objects outside subtotals-only mode. With
                ' DontShowZeroCost, the row needs a positive sum of raw column values.
                If ObjectInSizing(num_objects) And Not SubtotalOutputOnly Then
                    If ThisObjPrintValue > 0.0# Or Not DontShowZeroCosts Then
                        ' In-sizing objects get "o" in grid column 0 instead of an empty cell, so
                        ' they stand out in the list.
                        If AutomatedSizingUsed And Not SubtotalOutputOnly Then
                            .AddItem("o" & vbTab & SubBaseStr)
                        Else
                            .AddItem(SubstrName & SubBaseStr)
                        End If
                        .InitCellDataStructForRow(.Rows - 1)
                        ' With HighlightOpt, only the objective columns of an in-sizing row are
                        ' coloured light green, using the grid column offset by SubDigits.
                        If AutomatedSizingUsed And HiliteOptimized Then
                            For colnum = 1 To number_of_cr_cols
                                If ShowRecurCostTypes(colnum) Then
                                    Call SetGridCellColor(FORMOutput.GRD_CostReport, System.Drawing.Color.LightGreen, .Rows - 1, colnum + SubDigits - 1)
                                End If
                            Next
                        End If
                    End If

                End If
            Next num_objects

            ' After the loop the last group is still open. Its unshown line is written here, the
            ' same way as when a group closes inside the loop.
            If SkipPrintSubtotal And GroupData Then
                If LastSubtotalID = 2 Then
                    SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes", "", "", "", "")
                ElseIf LastSubtotalID = 5 Then
                    SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses", "", "", "", "")
                Else
                    SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " &
                          LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Math.Abs(LastSubtotalID)), "", "", "", "") & "(s)"
                End If
                ThisObjPrintSubtot = 0.0#
                For tindex = 1 To number_of_cr_cols
                    If CostReportOutputParams(OutputData.DisplayOrderCostReport(tindex).ParamID).TextOnlyOutput Then
                        SubBaseStr = SubBaseStr & vbTab
                    Else
                        SubBaseStr = SubBaseStr & vbTab & FormatCostValue(tempvalue(tindex), UnitStyle, -1, FormatString2)
                        all_cost1(tindex) = all_cost1(tindex) + tempvalue(tindex)
                        ThisObjPrintSubtot = ThisObjPrintSubtot + tempvalue(tindex)
                    End If
                Next
                If ThisObjPrintSubtot > 0.0# Or Not DontShowZeroCosts Then
                    If Not SubtotalOutputOnly Then
                        .AddItem(SubstrName & SubBaseStr)
                        .InitCellDataStructForRow(.Rows - 1)
                    End If
                End If
            End If


            ' The subtotal of the last group is written to its header row here. It must follow the
            ' unshown line above, which adds the hidden amounts into all_cost1.
            If GroupData Then
                ThisObjPrintSubtot = 0.0#
                For tindex = 1 To number_of_cr_cols
                    If Not CostReportOutputParams(OutputData.DisplayOrderCostReport(tindex).ParamID).TextOnlyOutput Then
                        .TextMatrix(SubtotalReportRow, tindex + SubDigits - 1) = FormatCostValue(all_cost1(tindex), UnitStyle, -1, FormatString)
                        ThisObjPrintSubtot = ThisObjPrintSubtot + all_cost1(tindex)
                    End If
                Next
                If ThisObjPrintSubtot > 0.0# Or Not DontShowZeroCosts Then
                    Call SetGridCellBold(FORMOutput.GRD_CostReport, True, SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1)
                    Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, SubtotalReportRow, 0)
                    If Not SubtotalOutputOnly Or Not boolInitialchildRowForSubtotal Then
                        .Select(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1)
                        If SubtotalOutputOnly Then
                            Call .DrawTopBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 2)
                        Else
                            Call .DrawTopBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 2)
                            Call .DrawBottomBorder(SubtotalReportRow, 0, SubtotalReportRow, .Cols - 1, 1)
                        End If
                        boolInitialchildRowForSubtotal = True
                    End If
                    .Select(0, 0, 0, 0)
                    For colnum = 1 To number_of_cr_cols
                        row_grand_total(colnum) = row_grand_total(colnum) + all_cost1(colnum)
                    Next
                Else
                    .RemoveItem(SubtotalReportRow)
                End If
            End If

            ' Row 1 receives the grand total of all kept subtotals. This happens before any rows
            ' are inserted above it, because those insertions move it down.
            If GroupData Then
                For j1 = 1 To number_of_cr_cols
                    If Not CostReportOutputParams(OutputData.DisplayOrderCostReport(j1).ParamID).TextOnlyOutput Then
                        .TextMatrix(1, j1 + SubDigits - 1) = FormatCostValue(row_grand_total(j1), UnitStyle, -1, FormatString)
                    End If
                Next
                Call SetGridCellBold(FORMOutput.GRD_CostReport, True, 1, 0, 1, .Cols - 1)
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 1, 1)
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, 1, 2)
                .Select(0, 0, 0, 0)
                ' With automated sizing, rows for in-sizing and not-in-sizing totals are inserted
                ' at positions 2 and 3, directly under the grand total. Their values are filled in
                ' the next loop, which writes to rows 2 and 3 and so must run before any insertion
                ' at row 1.
                If IsAutomatedSizingUsedAny() Then
                    .AddGridRowAt("", 2)
                    .TextMatrix(2, SubDigits - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Items In Sizing", "", "", "", "")
                    Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, 2, SubDigits - 1)
                    .AddGridRowAt("", 3)
                    .TextMatrix(3, SubDigits - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Items Not In Sizing", "", "", "", "")
                    Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, 3, SubDigits - 1)
                End If
            End If

            ' Derived columns are recomputed from their component columns' raw buckets, because
            ' their own per-object values all landed in the not-in-sizing bucket. For example,
            ' material in-sizing 80 and installation in-sizing 20 make the non-recurring in-sizing
            ' value 100.
            For j1 = 1 To number_of_cr_cols
                If Not CostReportOutputParams(OutputData.DisplayOrderCostReport(j1).ParamID).TextOnlyOutput Then
                    If output_param_id(j1) = 12 Then
                        all_cost2(j1) = 0.0#
                        all_per1(j1) = 0.0#
                        For colnum = 1 To number_of_cr_cols
                            Select Case output_param_id(colnum)
                                Case 10 'material costs
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                                Case 11 'installation costs
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                            End Select
                        Next colnum
                    ElseIf output_param_id(j1) = 16 Then
                        all_cost2(j1) = 0.0#
                        all_per1(j1) = 0.0#
                        For colnum = 1 To number_of_cr_cols
                            Select Case output_param_id(colnum)
                                Case 13 'maintenance costs
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                                Case 14 'annualized data
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                                Case 15 'operating cost
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                            End Select
                        Next colnum
                    ElseIf output_param_id(j1) = 17 Then
                        all_cost2(j1) = 0.0#
                        all_per1(j1) = 0.0#
                        For colnum = 1 To number_of_cr_cols
                            Select Case output_param_id(colnum)
                                Case 10
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)

                                Case 11
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                                Case 13
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)

                                Case 14
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                                Case 15
                                    all_cost2(j1) = all_cost2(j1) + all_cost2(colnum)
                                    all_per1(j1) = all_per1(j1) + all_per1(colnum)
                            End Select
                        Next colnum
                    End If
                    ' The raw in-sizing and not-in-sizing totals are converted here with the same
                    ' rule as the cells: a US dollar factor for monetary data, or
                    ' ConvertEngCostValue with the single cost type for engineering data.
                    If IsAutomatedSizingUsedAny() Then
                        If GroupData Then
                            If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                                ItemValue = Convert_From_USDollars(grid_col_units(j1)) * all_cost2(j1)
                            ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                                ItemValue = ConvertEngCostValue(CostTypeSet(1), all_cost2(j1), grid_col_units(j1))
                            End If
                            .TextMatrix(2, j1 + SubDigits - 1) = FormatCostValue(ItemValue, UnitStyle, -1, FormatString)
                            If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                                ItemValue = Convert_From_USDollars(grid_col_units(j1)) * all_per1(j1)
                            ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                                ItemValue = ConvertEngCostValue(CostTypeSet(1), all_per1(j1), grid_col_units(j1))
                            End If
                            .TextMatrix(3, j1 + SubDigits - 1) = FormatCostValue(ItemValue, UnitStyle, -1, FormatString)
                        End If

                    End If
                End If
            Next

            If IsAutomatedSizingUsedAny() Then
                If GroupData Then
                    Call SetGridCellBold(FORMOutput.GRD_CostReport, True, 2, 0, 3, .Cols - 1)
                    Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 2, SubDigits - 1)
                    Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 3, SubDigits - 1)

                    .Select(0, 0, 0, 0)
                End If
            End If

            ' Cost types that have no column of their own in the report are totalled directly from
            ' every object, so the overall totals still include them. For example, if operation is
            ' in CostTypeSet but the report has no operation column, every pipe's and junction's
            ' operation cost is summed here.
            SolvedObjectiveCostShown = 0.0#
            SolvedObjectiveCostUnshown = 0.0#
            For cost_type_index = 1 To NumberOfCostTypes
                FoundCostType = False
                For j1 = 1 To number_of_cr_cols
                    If CostTypeSet(cost_type_index) = grid_col_type(j1) Then
                        num_objects = j1
                        FoundCostType = True
                        Exit For
                    End If
                Next j1
                ' Only cost types without a matching column are summed here, because matched types
                ' were already counted object by object in the main loop. A type counts as
                ' in-sizing only when it is an objective type.
                If Not FoundCostType Then
                    If IsAutomatedSizingUsedAny() Then
                        AutomatedSizingUsed = False
                        For enum_cost_type = 1 To OptimizationData.NumObjectiveCostTypes
                            If CostTypeSet(cost_type_index) = OptimizationData.ObjectiveCostType(enum_cost_type) Then
                                AutomatedSizingUsed = True
                                Exit For
                            End If
                        Next enum_cost_type
                        ' Each pipe contributes both its pipe part and its additional-loss part.
                        ' It is in-sizing when the type is an objective type and the pipe's
                        ' OptimizeFlag is 3 or more.
                        For k = 1 To MaxPipeIndex
                            PipeNumber = PipeIndexFromRow(k)
                            ItemValue = PipeObj(PipeNumber).GetCostForType(CostTypeSet(cost_type_index), objtypesEnum.objtypePipe)
                            ItemValue = ItemValue + PipeObj(PipeNumber).GetCostForType(CostTypeSet(cost_type_index), objtypesEnum.objtypeAddLoss)
                            If AutomatedSizingUsed And (PipeObj(PipeNumber).OptimizeFlag >= 3) Then
                                SolvedObjectiveCostShown = SolvedObjectiveCostShown + ItemValue
                            Else
                                SolvedObjectiveCostUnshown = SolvedObjectiveCostUnshown + ItemValue
                            End If
                        Next k
                        For k = 1 To MaxJctIndex
                            JunctionNumber = JctIndexFromRow(k)
                            ItemValue = JctObj(JunctionNumber).GetCostForType(CostTypeSet(cost_type_index))
                            If AutomatedSizingUsed And (JctObj(JunctionNumber).JctOptimizationLevel >= 3) Then
                                SolvedObjectiveCostShown = SolvedObjectiveCostShown + ItemValue
                            Else
                                SolvedObjectiveCostUnshown = SolvedObjectiveCostUnshown + ItemValue
                            End If
                        Next k
                    Else
                        ' Without automated sizing, every value of an unmatched type counts as not
                        ' in sizing.
                        For k = 1 To MaxPipeIndex
                            PipeNumber = PipeIndexFromRow(k)
                            ItemValue = PipeObj(PipeNumber).GetCostForType(CostTypeSet(cost_type_index), objtypesEnum.objtypePipe)
                            ItemValue = ItemValue + PipeObj(PipeNumber).GetCostForType(CostTypeSet(cost_type_index), objtypesEnum.objtypeAddLoss)
                            SolvedObjectiveCostUnshown = SolvedObjectiveCostUnshown + ItemValue
                        Next k
                        For k = 1 To MaxJctIndex
                            JunctionNumber = JctIndexFromRow(k)
                            ItemValue = JctObj(JunctionNumber).GetCostForType(CostTypeSet(cost_type_index))
                            SolvedObjectiveCostUnshown = SolvedObjectiveCostUnshown + ItemValue
                        Next k
                    End If
                End If
            Next cost_type_index

            ' ResultCol is the column that holds the summary amounts. For monetary data it is the
            ' total column (17), or a new total column appended at the right. For engineering data
            ' it is the column of the single cost type, and stays -1 if there is none.
            ResultCol = -1
            If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                For j1 = 1 To number_of_cr_cols
                    If output_param_id(j1) = 17 Then
                        ResultCol = j1
                        Exit For
                    End If
                Next j1
                ' A total column is appended when the user did not pick one. The grid, the column
                ' count and the arrays used later grow by one, and the header loop below labels
                ' the new column as the total.
                If ResultCol = -1 Then
                    .Cols = .Cols + 1
                    number_of_cr_cols = number_of_cr_cols + 1
                    ResultCol = number_of_cr_cols
                    ReDim Preserve output_param_id(number_of_cr_cols)
                    ReDim Preserve grid_col_type(number_of_cr_cols)
                    ReDim Preserve grid_col_units(number_of_cr_cols)
                    output_param_id(number_of_cr_cols) = 17
                    grid_col_type(number_of_cr_cols) = 0
                    grid_col_units(number_of_cr_cols) = CostUnits
                End If
            ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                For j1 = 1 To number_of_cr_cols
                    If grid_col_type(j1) = CostTypeSet(1) Then
                        ResultCol = j1
                        Exit For
                    End If
                Next j1
            End If

            ' Summary rows are each inserted at row 1, so later inserts push earlier ones down.
            ' The final order from the top is: total of all model costs, unshown items in
            ' objective, unshown items not in sizing, then the shown-cost grand total.
            If SolvedObjectiveCostUnshown > 0.0# And ResultCol > 0 And GroupData Then
                .AddGridRowAt("", 1)
                If IsAutomatedSizingUsedAny() Then
                    SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Items Not In Sizing", "", "", "", "")
                Else
                    SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Items", "", "", "", "")
                End If
                .TextMatrix(1, SubDigits - 1) = SubBaseStr
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    ItemValue = Convert_From_USDollars(grid_col_units(ResultCol)) * SolvedObjectiveCostUnshown
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    ItemValue = ConvertEngCostValue(CostTypeSet(1), SolvedObjectiveCostUnshown, grid_col_units(ResultCol))
                End If
                .TextMatrix(1, ResultCol + SubDigits - 1) = FormatCostValue(ItemValue, UnitStyle, -1, FormatString)
                Call SetGridCellBold(FORMOutput.GRD_CostReport, True, 1, 0, 1, .Cols - 1)
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 1, SubDigits - 1)
                .Select(0, 0, 0, 0)
            End If

            ' Unmatched cost types of in-sizing objects are shown under the objective label, and
            ' only when their total is positive.
            If SolvedObjectiveCostShown > 0.0# And ResultCol > 0 And GroupData Then
                .AddGridRowAt("", 1)
                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Unshown", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Items In Objective", "", "", "", "")
                .TextMatrix(1, SubDigits - 1) = SubBaseStr
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    ItemValue = Convert_From_USDollars(grid_col_units(ResultCol)) * SolvedObjectiveCostShown
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    ItemValue = ConvertEngCostValue(CostTypeSet(1), SolvedObjectiveCostShown, grid_col_units(ResultCol))
                End If
                .TextMatrix(1, ResultCol + SubDigits - 1) = FormatCostValue(ItemValue, UnitStyle, -1, FormatString)
                Call SetGridCellBold(FORMOutput.GRD_CostReport, True, 1, 0, 1, .Cols - 1)
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 1, SubDigits - 1)
                .Select(0, 0, 0, 0)
            End If


            ' The model total is written only for monetary data, where ResultCol has a column by
            ' this point. It is placed last, so it ends up in row 1.
            If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary And GroupData Then
                .AddGridRowAt("", 1)
                SubBaseStr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL OF ALL MODEL COSTS", "", "", "", "")
                .TextMatrix(1, SubDigits - 1) = SubBaseStr
                ' The total adds every raw accumulator: matched columns in and out of sizing plus
                ' unmatched types. For example, 300 + 200 + 40 + 10 = 550 US dollars before
                ' conversion.
                ItemValue = ObjectiveCostShown + ObjectiveCostUnshown + SolvedObjectiveCostShown + SolvedObjectiveCostUnshown
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    ItemValue = Convert_From_USDollars(grid_col_units(ResultCol)) * ItemValue
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    ItemValue = ConvertEngCostValue(CostTypeSet(1), ItemValue, grid_col_units(ResultCol))
                End If

                .TextMatrix(1, ResultCol + SubDigits - 1) = FormatCostValue(ItemValue, UnitStyle, -1, FormatString)

                .DrawBottomBorder(1, 0, 1, .Cols - 1, 2)
                Call SetGridCellBold(FORMOutput.GRD_CostReport, True, 1, 0, 1, .Cols - 1)
                Call SetGridCellAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, 1, SubDigits - 1)
                .Select(0, 0, 0, 0)
            End If
        End With

        ' Header row 0 and column layout are set after all rows exist, so alignment applies to
        ' every row.
        With FORMOutput.GRD_CostReport
            Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)

            ' The units caption goes in the label column of the header. The unit style text is
            ' appended when values are not shown in whole units.
            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Table Units", "", "", "", "") & ":" & vbCrLf & CostUnits
            If UnitStyle <> unitstyleEnum.unitstyleWholeUnits Then
                tempstr = tempstr & " " & "(" & UNITS.GetUnitStyleText(UnitStyle) & ")"
            End If
            .TextMatrix(0, SubDigits - 1) = tempstr
            Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, SubDigits - 1, 1, TextAlignEnum.CenterCenter)

            ' Headers are set for every column, including a total column appended above, because
            ' number_of_cr_cols has already been increased.
            For colnum = 1 To number_of_cr_cols
                Select Case output_param_id(colnum)
                    Case 1
                        .TextMatrix(0, colnum + SubDigits - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type", "", "", "", "")
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                    Case 2
                        .TextMatrix(0, colnum + SubDigits - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Name", "", "", "", "")
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.LeftBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                    Case 10, 11, 13, 15, 20, 21, 22, 23
                        ' With header wrapping on, the cost type name is split into two parts;
                        ' only the first part is translated, and the second is appended as-is on a
                        ' new line when it is not empty.
                        If OutputData.WrapHeaders = 0 Then
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, GetObjectiveCostTypeNameFromID(grid_col_type(colnum), False), "", "", "", "")
                        Else
                            Call SplitTextInTwo(GetObjectiveCostTypeName(grid_col_type(colnum), False), grid_col_header1, grid_col_header2)
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, grid_col_header1, "", "", "", "")
                            If Len(grid_col_header2) > 0 Then
                                tempstr = tempstr & vbCrLf & grid_col_header2
                            Else
                                tempstr = tempstr
                            End If
                        End If
                        .TextMatrix(0, colnum + SubDigits - 1) = tempstr
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                    Case 12
                        If OutputData.WrapHeaders = 0 Then
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "")
                        Else
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "")
                        End If
                        .TextMatrix(0, colnum + SubDigits - 1) = tempstr
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                    Case 16
                        If OutputData.WrapHeaders = 0 Then
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "")
                        Else
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "")
                        End If
                        .TextMatrix(0, colnum + SubDigits - 1) = tempstr
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                    Case 17
                        If OutputData.WrapHeaders = 0 Then
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL", "", "", "", "")
                        Else
                            tempstr = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL", "", "", "", "")
                        End If
                        .TextMatrix(0, colnum + SubDigits - 1) = tempstr
                        Call SetGridColAlignment(FORMOutput.GRD_CostReport, TextAlignEnum.RightBottom, colnum + SubDigits - 1, 1, TextAlignEnum.CenterCenter)
                End Select
            Next colnum

            ' When labels sit in column 1, column 0 with the markers is fixed, so it stays visible
            ' while scrolling. In subtotals-only mode no column is fixed.
            If SubDigits = 2 Then
                .FixedCols = 1
                Call SizeGridGeneric(FORMOutput.GRD_CostReport, 10, 0, False, False)
            Else
                .FixedCols = 0
            End If

            If output_param_id(1) = 1 Or output_param_id(1) = 2 Then
                .MergeCells = MergeSettings.flexMergeSpill
                Call SizeGridGeneric(FORMOutput.GRD_CostReport, 10, 0, False, False)
            Else
                Call SizeGridGeneric(FORMOutput.GRD_CostReport, 10, 0, False, False)
            End If

            ' Clearing the current cell and scrolling to row 1 and column 1 leaves the finished
            ' grid at its top-left with no selection.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

        ' The summary text lines go to the general output list after a blank separator line. They
        ' reuse the raw accumulators, scaled by the value of one base unit in the report units.
        With FORMOutput.LST_GeneralOutput
            .Items.Add("")
            If IsAutomatedSizingUsedAny() Then
                DummyOutputUnits = CostUnits
                If UnitStyle <> unitstyleEnum.unitstyleWholeUnits Then
                    DummyOutputUnits = DummyOutputUnits & " " & "(" & UNITS.GetUnitStyleText(UnitStyle) & ")"
                End If
                ' At optimisation level 4 or above the initial design's feasibility is reported.
                ' CSingle converts its stored objective value, which is printed without further
                ' unit scaling.
                If OptimizationData.OptimizeLevel >= 4 Then
                    If InitialObjectiveFeasible Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Initial design was feasible", "", "", "", "") & ".")
                    Else
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Initial design was infeasible", "", "", "", "") & ".")
                    End If
                    ItemValue = CSingle(InitialObjectiveValue, False, False)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total Cost Of Items In Sizing", "", "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Initial Design", "", "", "", "") & ") = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
                End If

                ' one_unit is the display value of one raw unit. For example, if
                ' Convert_From_USDollars gives 0.9 for the report units, a raw total of 1000
                ' prints as 900.
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    one_unit = Convert_From_USDollars(CostUnits)
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    one_unit = ConvertEngCostValue(CostTypeSet(1), 1.0, CostUnits)
                End If
                ' The continuous result is printed only at level 5 when Method is not 5, and is
                ' also multiplied by ObjScaleFactor.
                If OptimizationData.OptimizeLevel = 5 And Not OptimizationData.Method = 5 Then
                    ItemValue = CSng(one_unit * ContinuousObjective * OptimizationData.ObjScaleFactor)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total Cost Of Items In Sizing", "", "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Continuous", "", "", "", "") & ") = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
                End If
                ' The in-sizing total combines in-sizing amounts from report columns and from
                ' unmatched cost types. The not-in-sizing line uses their counterparts, and the
                ' final line uses all four.
                ItemValue = SolvedObjectiveCostShown + ObjectiveCostShown
                ItemValue = one_unit * ItemValue
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total Cost Of Items In Sizing", "", "", "", "") & " = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
                ItemValue = SolvedObjectiveCostUnshown + ObjectiveCostUnshown
                ItemValue = one_unit * ItemValue
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total Cost Of Items Not In Sizing", "", "", "", "") & " = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
                ItemValue = ObjectiveCostShown + ObjectiveCostUnshown + SolvedObjectiveCostShown + SolvedObjectiveCostUnshown
                ItemValue = one_unit * ItemValue
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total of All Model Costs", "", "", "", "") & " = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
            Else
                ' Without automated sizing only the overall model total is printed, using the same
                ' unit scaling as above.
                DummyOutputUnits = CostUnits
                If UnitStyle <> unitstyleEnum.unitstyleWholeUnits Then
                    DummyOutputUnits = DummyOutputUnits & " " & "(" & UNITS.GetUnitStyleText(UnitStyle) & ")"
                End If
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    one_unit = Convert_From_USDollars(CostUnits)
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    one_unit = ConvertEngCostValue(CostTypeSet(1), 1.0, CostUnits)
                End If
                ItemValue = ObjectiveCostShown + ObjectiveCostUnshown + SolvedObjectiveCostShown + SolvedObjectiveCostUnshown
                ItemValue = one_unit * ItemValue
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total of All Model Costs", "", "", "", "") & " = " & FormatCostValue(ItemValue, UnitStyle, -1, FormatString) & "  " & DummyOutputUnits)
            End If
        End With
    End Sub
End Module
