' Builds and maintains sectioned checkbox grids: section header rows are subtotal rows with a
' tri-state box in column 0, and the data rows under them carry a two-state box in column 1.
' AddGEGridSection and AddGEGridRow append those rows, while SetCheckedRows pushes a state down
' through a section and SetHeaderRow or SetHeaderRowByColumn recompute the header box from the
' rows beneath it. Section bounds are found two ways: by IsSubtotal in SetCheckedRows, and by
' RowData equal to 0 in the header routines. GridSelect sets boxes in bulk, ShowDataChangesOnGrid
' marks cells whose text differs from the cell above, and the remaining routines position forms or
' fill a list box from a tree.
Option Compare Text
Imports CodeBase.MathUtility
Imports CodeBase.GridUtility
Imports CodeBase.CommonControls
Imports CodeBase.GeneralUtility
Imports CodeBase.VBMath
Partial Module CommonControls


    ''' <summary>
    ''' Gives every row after r the same checked state in column c (column 1 by default), stopping
    ''' at the next subtotal row or the grid's end. Row r itself is left alone. For example, r = 3
    ''' with the next subtotal at row 7 sets rows 4, 5 and 6.
    ''' </summary>
    Public Sub SetCheckedRows(ByVal grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal r As Integer, ByVal checked As C1.Win.C1FlexGrid.Classic.CellCheckedSettings, Optional ByVal c As Integer = 1)

        Dim rr As Integer
        For rr = r + 1 To grd.Rows - 1
            If grd.IsSubtotal(rr) = True Then Exit For
            grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rr, c) = checked

        Next

    End Sub
    ''' <summary>
    ''' Recomputes the column 0 tri-state box of the block that holds row r, taking row r's column 1
    ''' state as the reference. If every row in the block matches a checked r, the header gets
    ''' flexTSUnchecked. If every row matches an unchecked r, it gets flexTSGrayed. Any mismatch
    ''' gives flexTSChecked.
    ''' </summary>
    Public Sub SetHeaderRow(ByVal grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal r As Integer)

        ' Stays True only while no row in the block differs from the reference state.
        Dim check0 As Boolean = True
        Dim rr As Integer
        Dim sel0, sel As Boolean
        Dim x As Integer
        ' Only flexChecked counts as selected; unchecked, tri-state and no-checkbox cells all
        ' count as not selected.
        If grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
            sel0 = True
        Else
            sel0 = False
        End If

        ' Walks up from r itself to the first row whose RowData is 0, which is taken as the
        ' block's start x. If r has RowData 0, x is r. If no such row exists, the loop still ends
        ' with x = 0.
        For rr = r To 0 Step -1
            x = rr
            If grd.RowData(rr) = 0 Then

                Exit For
            End If
        Next
        ' The block runs from x + 1 until the next row with RowData 0 or the end of the grid; row
        ' r is compared against itself on the way.
        For rr = x + 1 To grd.Rows - 1
            If grd.RowData(rr) = 0 Then

                Exit For
            End If

            If grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rr, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                sel = True
            Else
                sel = False
            End If

            ' The first mismatch settles the result, so the rest of the block is not read.
            If sel0 <> sel Then
                check0 = False

                Exit For
            End If

        Next

        ' Worked case: three rows, all checked with r checked, leave check0 True and sel0 True, so
        ' the header becomes flexTSUnchecked.
        If check0 = True Then
            If sel0 = True Then

                grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSUnchecked
            Else

                grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed
            End If
        Else

            grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSChecked
        End If


    End Sub
    ''' <summary>
    ''' Same block search and comparison as SetHeaderRow, but it reads the reference and rows from
    ''' column c and writes the result into column c of the block's start row, not into column 0.
    ''' </summary>
    Public Sub SetHeaderRowByColumn(ByVal grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal r As Integer, ByVal c As Integer)

        Dim check0 As Boolean = True
        Dim rr As Integer
        Dim sel0, sel As Boolean
        Dim x As Integer
        If grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, c) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
            sel0 = True
        Else
            sel0 = False
        End If

        For rr = r To 0 Step -1
            x = rr
            If grd.RowData(rr) = 0 Then

                Exit For
            End If
        Next
        For rr = x + 1 To grd.Rows - 1
            If grd.RowData(rr) = 0 Then

                Exit For
            End If

            If grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rr, c) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                sel = True
            Else
                sel = False
            End If

            If sel0 <> sel Then
                check0 = False

                Exit For
            End If

        Next

        If check0 = True Then
            If sel0 = True Then

                grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, c) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSUnchecked
            Else

                grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, c) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed
            End If
        Else

            grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, x, c) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSChecked
        End If


    End Sub
    ''' <summary>
    ''' Appends a section header row and styles it; every argument is passed by reference, and no
    ''' value is assigned to the Boolean result.
    ''' </summary>
    Public Function AddGEGridSection(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                    ByRef SectionLabel As String, _
                                    Optional ByRef ComboBoxType As Integer = 0, _
                                    Optional ByRef GEDataType As Integer = 0) As Boolean
        With GEGrid
            ' Tabs split the text into cells, so the label lands in column 0 and the next four
            ' cells are empty.
            .AddItem(SectionLabel & vbTab & vbTab & vbTab & vbTab)
            ' Marking the row as a subtotal makes it a stop point for SetCheckedRows.
            .IsSubtotal(.Rows - 1) = True
            .RowOutlineLevel(.Rows - 1) = -1
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, .Rows - 1, 0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, .Rows - 1, 0) = True
            ' ComboBoxType is kept as cell data in column 2, where AddGEGridRow stores the same
            ' value for data rows.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, .Rows - 1, 2) = ComboBoxType
            ' Header boxes start grayed, which is what SetHeaderRow writes for a block whose rows
            ' are all unchecked.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, .Rows - 1, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed
            ' The range form of Cell colors the whole row, from column 0 to the last column, in
            ' one call.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, .Rows - 1, 0, .Rows - 1, .Cols - 1) = Drawing.Color.LightSteelBlue
            ' With the default GEDataType of 0, this row counts as a block boundary for
            ' SetHeaderRow and SetHeaderRowByColumn.
            .RowData(.Rows - 1) = GEDataType
        End With
    End Function
    'Adds a row to a GeneralEvalGrid
    'DataLabel is the left column name
    'DataValue is the value
    'GEDataType is written to the RowData column that is hidden
    'ComboText is an option text which can be sent for special reasons.
    Public Function AddGEGridRow(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                   ByRef DataLabel As String, _
                                   ByRef DataValue As Object, _
                                   Optional ByRef ComboBoxType As Integer = 0, _
                                    Optional ByRef GEDataType As Integer = 0, _
                                   Optional ByRef ComboText As String = "") As Object
        ' Three leading tabs leave columns 0 to 2 empty, which puts DataLabel in column 3 and
        ' DataValue in column 4.
        With GEGrid
            .AddItem(vbTab & vbTab & vbTab & DataLabel & vbTab & DataValue)
            .IsSubtotal(.Rows - 1) = False
            ' Level 1 places the row beneath the preceding header, whose level is -1.
            .RowOutlineLevel(.Rows - 1) = 1
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPictureAlignment, .Rows - 1, 1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
            ' Every new data row starts unchecked in column 1, the column that SetHeaderRow reads.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, .Rows - 1, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, .Rows - 1, 2) = ComboBoxType
            ' The value text in column 4 turns blue unless the cell's background is already blue,
            ' in which case the window text color keeps it readable.
            If CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, .Rows - 1, 4), Drawing.Color) <> Drawing.Color.Blue Then
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, .Rows - 1, 4) = Drawing.Color.Blue
            Else
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, .Rows - 1, 4) = Drawing.SystemColors.WindowText
            End If
            ' The row's RowData comes from GEDataType; a value of 0 also makes this row a boundary
            ' for the header routines.
            .RowData(.Rows - 1) = GEDataType
            'Load combo index
            If ComboText <> "" Then
                .TextMatrix(.Rows - 1, 2) = ComboText
            End If
        End With
    End Function
    ''' <summary>
    ''' Hides the grid, expands every collapsed row it visits, sets checkboxes according to Setting,
    ''' then refreshes and shows the grid again. A Setting outside -1 to 3 changes no boxes, but the
    ''' grid is still hidden, refreshed and shown.
    ''' </summary>
    Public Sub GridSelect(ByVal Setting As Integer, _
                       ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                       Optional ByRef ItemDataIsObjIndex As Boolean = True)

        Dim a As Integer
        Dim r As Integer
        Dim i As Integer
        With Grid1
            ' Keeping the grid hidden during the cell loops lets it be redrawn once, at the
            ' Refresh and Visible calls at the end.
            .Visible = False
            Select Case Setting
                'Option -1 means that everything is selected
                Case -1
                    ' Setting -1 checks every cell that already has a box, whether in a subtotal
                    ' row or a data row; both branches set the same value.
                    For a = 0 To .Cols - 1 Step 1
                        For r = 0 To .Rows - 1 Step 1
                            If .IsCollapsed(r) = True Then
                                .IsCollapsed(r) = False
                            End If
                            ' Cells without a checkbox are skipped, so no new boxes appear.
                            If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) <> C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then
                                If .IsSubtotal(r) Then
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                                Else
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                                End If
                            End If
                        Next r

                    Next a

                ' Setting 0 unchecks every cell that already has a box; both branches write the
                ' same value.
                Case 0
                    'Option 0 means that nothing is selected
                    For a = 0 To .Cols - 1
                        For r = 0 To .Rows - 1
                            If .IsCollapsed(r) = True Then
                                .IsCollapsed(r) = False
                            End If
                            If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) <> C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then
                                If .IsSubtotal(r) Then
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                                Else
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                                End If
                            End If
                        Next r

                    Next a
                ' Setting 1 swaps two-state boxes, swaps flexTSUnchecked and flexTSGrayed, and
                ' leaves flexTSChecked and cells without a box as they are.
                Case 1
                    'Option 1 means that everything is reversed
                    For a = 0 To .Cols - 1
                        For r = 0 To .Rows - 1
                            If .IsCollapsed(r) = True Then
                                .IsCollapsed(r) = False
                            End If
                            'if only the boxes can be flipped over
                            If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked Then
                                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                            ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                            ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSChecked Then
                                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSChecked
                            ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSUnchecked Then
                                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed
                            ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed Then
                                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSUnchecked
                            End If
                        Next r

                    Next a
                ' Setting 2 skips row 0 and column 0, and copies PipeObj(RowData).Selected into
                ' each box. Every visited row with a box therefore needs RowData to be a valid
                ' PipeObj index.
                Case 2
                    For a = 1 To .Cols - 1
                        For r = 1 To .Rows - 1
                            If .IsCollapsed(r) = True Then
                                .IsCollapsed(r) = False
                            End If
                            If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) <> C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then
                                'Study the rowdata for index to array
                                i = .RowData(r)

                                If PipeObj(i).Selected = True Then
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                                Else
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                                End If
                            End If
                        Next r

                    Next a
                ' Setting 3 works like setting 2 but reads JctObj, so RowData must be a valid
                ' JctObj index.
                Case 3
                    For a = 1 To .Cols - 1
                        For r = 1 To .Rows - 1
                            If .IsCollapsed(r) = True Then
                                .IsCollapsed(r) = False
                            End If
                            If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) <> C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then
                                'Study the rowdata for index to array
                                i = .RowData(r)

                                If JctObj(i).Selected = True Then
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                                Else
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, a) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                                End If
                            End If
                        Next r

                    Next a

            End Select

            .Refresh()
            .Visible = True
        End With
    End Sub
    ''' <summary>
    ''' Marks each cell whose text differs from the cell directly above it, column by column from
    ''' column 1. The marking style follows COMPDATA.MDPref.DataChangeType: 1 colors, 2 draws
    ''' borders, 3 does both. A row with RowData above 0 ends a run, so the row after it is never
    ''' compared with it.
    ''' </summary>
    Public Sub ShowDataChangesOnGrid(ByRef LocalGrid As AFTGrid, _
                            Optional ByRef CheckOnlyRow As Integer = 0, _
                            Optional ByRef NormalRowColor As Drawing.Color = Nothing)

        '//TYPE 1 COLOR THEM CHANGES DATA IS SHOWN IN DATA COLOR
        '//TYPE 2 COLOR THEM TEXT IS DARKENED INCLUDES PUTTING BORDER ON BOTTOM IF SUBTOTAL/BLANK IS TRUE(BLANK/)
        '//TYPE 3 SELECTS CELLS UNDER DECISION COLOR SAYS IF NOT DECISION, COLORS EACH CHANGE
        If NormalRowColor = Nothing Then
            NormalRowColor = Drawing.Color.White
        End If
        Dim SkipRowBorder As Integer
        Dim TL0 As String
        Dim R1 As Integer
        Dim firstloop As Boolean
        Dim C, RC, R0 As Integer
        Dim txtrev As String
        Dim RowColor As Drawing.Color = Drawing.Color.White

        ' CheckOnlyRow 0 scans rows 1 to the last row. A value of 1 does nothing, because row 1
        ' has no row above it to compare within range. Any larger n compares only row n with row n
        ' - 1.
        If CheckOnlyRow = 0 Then
            R0 = 1
            R1 = LocalGrid.Rows - 1
        ElseIf CheckOnlyRow = 1 Then
            Exit Sub
        Else
            ' When row n - 1 has RowData above 0 it ends a run, so row n has nothing to compare
            ' with and nothing is marked.
            If LocalGrid.RowData(CheckOnlyRow - 1) > 0 Then
                Exit Sub
            Else
                R0 = CheckOnlyRow - 1
                R1 = CheckOnlyRow
                ' In single-row mode an unchanged row n is repainted with NormalRowColor, which
                ' clears an earlier change color.
                RowColor = NormalRowColor
            End If
        End If

        With LocalGrid
            For C = 1 To .Cols - 1
                txtrev = ""
                firstloop = True
                For RC = R0 To R1
                    TL0 = .TextMatrix(RC, C)
                    ' firstloop keeps the first row of each run from being compared with the empty
                    ' txtrev. Example: column texts "A", "A", "B" in rows 1 to 3 with RowData 0
                    ' mark only row 3.
                    If TL0 <> txtrev And firstloop = False Then 'SECOND THROUGH TIME'TL IS TL0
                        Select Case COMPDATA.MDPref.DataChangeType
                            Case 1
                                SetGridCellColor(LocalGrid, COMPDATA.MDPref.DataChangeColor, RC, C)
                            Case 2
                                .Row = RC
                                .Col = C
                                ' The value handed to DrawBottomBorder is 1 for a row with RowData
                                ' above 0 that is not the last row, and 0 otherwise.
                                If .RowData(RC) > 0 And RC < .Rows - 1 Then
                                    SkipRowBorder = 1
                                Else
                                    SkipRowBorder = 0
                                End If
                                .DrawOutlineBorder(.Row, .Col, 1)
                                .DrawBottomBorder(.Row, .Col, SkipRowBorder)
                            Case 3
                                'Don't allow a prev column change of color
                                SetGridCellColor(LocalGrid, COMPDATA.MDPref.DataChangeColor, RC, C)
                                .Row = RC
                                .Col = C
                                If .RowData(RC) > 0 And RC < .Rows - 1 Then
                                    SkipRowBorder = 1
                                Else
                                    SkipRowBorder = 0
                                End If
                                .DrawOutlineBorder(.Row, .Col, 1)
                                .DrawBottomBorder(.Row, .Col, SkipRowBorder)
                        End Select
                    ElseIf CheckOnlyRow = RC Then
                        Select Case COMPDATA.MDPref.DataChangeType
                            Case 1
                                SetGridCellColor(LocalGrid, RowColor, RC, C)
                            Case 2
                                'Don't allow a prev column change of color
                                .Row = RC
                                .Col = C
                                If .RowData(RC) > 0 And RC < .Rows - 1 Then
                                    SkipRowBorder = 1
                                Else
                                    SkipRowBorder = 0
                                End If
                                .DrawOutlineBorder(.Row, .Col, 1)
                                .DrawBottomBorder(.Row, .Col, SkipRowBorder)
                            Case 3
                                SetGridCellColor(LocalGrid, RowColor, RC, C)
                                .Row = RC
                                .Col = C
                                If .RowData(RC) > 0 And RC < .Rows - 1 Then
                                    SkipRowBorder = 1
                                Else
                                    SkipRowBorder = 0
                                End If
                                .DrawOutlineBorder(.Row, .Col, 1)
                                .DrawBottomBorder(.Row, .Col, SkipRowBorder)
                            Case Else
                                'Don't allow a prev column change of color
                        End Select
                    End If
                    txtrev = TL0
                    firstloop = False
                    ' After a row with RowData above 0, comparison restarts, so the next row only
                    ' becomes the reference and is not marked.
                    If .RowData(RC) > 0 Then
                        txtrev = ""
                        firstloop = True
                    End If
                Next RC

            Next C
            ' Row and Col were moved onto each marked cell for the border calls; they end at -1
            ' rather than on the last marked cell.
            .Row = -1
            .Col = -1
        End With

    End Sub

    ''' <summary>
    ''' Places ThisForm so that its center matches OwnerForm's center; only X and Y are applied, so
    ''' the zero width and height are ignored. Example: owner Left 100 and Width 800 give a center
    ''' of 500, so a 300-wide form gets Left 350.
    ''' </summary>
    Public Sub ShowFormCenterOwner(ByRef OwnerForm As Form, ByRef ThisForm As Form)
        Dim theXC, theYC As Single
        ''''''''''''''''''''''MANUALLY CENTER FORMS FOR NON-MODAL CALLS

        'DEFINE THIS FORMS LOCATION
        With OwnerForm
            theXC = .Left + (.Width / 2)
            theYC = .Top + (.Height / 2)
        End With

        'LOCATE THE FORM.
        With ThisForm
            .SetBounds(theXC - (.Width / 2), theYC - (.Height / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        End With

    End Sub
    ''' <summary>
    ''' Marks Row as a subtotal row at outline level lvl; Col is not read. The comments below
    ''' describe building a grid section by section in this way.
    ''' </summary>
    Public Sub SetGridOutlineLevel(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                   ByRef Row As Integer, _
                                   ByRef Col As Integer, _
                                   ByRef lvl As Integer)
        'USE THIS TO BUILD A GRID FROM BACK TO FRONT
        'THIS WILL PROPERLY INDEX ALL SECTIONS OF A GRID
        'IF YOU START AT THE BEGINNING AND PLACE EACH SECTION CORRECTLY
        'THIS REMOVES THE AUTO INDEXING THAT MESSES UP INDEX OF HEIRARCHY

        With LocalGrid
            .IsSubtotal(Row) = True
            .RowOutlineLevel(Row) = lvl
            If lvl = 0 Then Exit Sub

        End With

    End Sub
    ''' <summary>
    ''' Adds the text of each descendant of LocalTreeNode to the list box, depth first, with each
    ''' child followed at once by its own children. Indentation is 5 spaces per level, so a call
    ''' with TreeLevel 0 indents children by 5 spaces and grandchildren by 10.
    ''' </summary>
    Private Sub FillBranch(ByRef LocalTreeNode As TreeNode, _
                        ByRef LocalListBox As AFTListBox, _
                         ByVal TreeLevel As Integer)

        Dim bnode As New TreeNode

        ' When EXE_Mode is True, any error in this routine is passed over and the next statement
        ' runs.
        If EXE_Mode = True Then On Error Resume Next
        TreeLevel = TreeLevel + 1

        Dim Tab As String
        Dim LineSpacing As Integer = 5
        ' TreeLevel was raised before this line, so the direct children of the starting node
        ' already get one step of indent.
        Tab = Space(LineSpacing * TreeLevel)
        With LocalTreeNode
            If .Nodes.Count > 0 Then
                Dim L As Integer
                For L = 0 To LocalTreeNode.Nodes.Count - 1
                    bnode = .Nodes(L)
                    LocalListBox.AFTListAdd(Tab & LocalTreeNode.Nodes(L).Text, -1)
                    FillBranch(bnode, LocalListBox, TreeLevel)
                Next L

            End If
        End With
    End Sub

    ''' <summary>
    ''' The body is empty, so a call leaves the form where it is.
    ''' </summary>
    Public Sub CenterForm(ByRef ThisForm As System.Windows.Forms.Form)

    End Sub
    ''' <summary>
    ''' Centers the form over FORMMDI, then pulls it back onto the primary screen. Example: FORMMDI
    ''' Left 0 and Width 1000 with a 400-wide form give Left 300. The right and bottom checks run
    ''' last, so a form larger than the screen ends with a negative Left or Top.
    ''' </summary>
    Public Sub CenterFormMDI(ByRef ThisForm As System.Windows.Forms.Form)
        With ThisForm
            .SetBounds(FORMMDI.Left + ((FORMMDI.Width - .Width) / 2), FORMMDI.Top + ((FORMMDI.Height - .Height) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            If .Left < 0 Then .Left = 0
            If .Top < 0 Then .Top = 0
            If .Left + .Width > Screen.PrimaryScreen.Bounds.Width Then .Left = Screen.PrimaryScreen.Bounds.Width - .Width
            If .Top + .Height > Screen.PrimaryScreen.Bounds.Height Then .Top = Screen.PrimaryScreen.Bounds.Height - .Height
        End With
    End Sub

End Module
