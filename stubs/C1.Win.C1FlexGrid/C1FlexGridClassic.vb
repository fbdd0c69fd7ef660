' Stand-in for the ComponentOne FlexGrid library (C1.Win.C1FlexGrid.Classic): the grid with the
' row/column/cell-property surface (Rows and Cols as counts, TextMatrix, Cell, RowData, ...).
Imports System.Drawing
Imports C1.Win.C1FlexGrid

Namespace C1.Win.C1FlexGrid.Classic

    Public Enum CellCheckedSettings
        flexNoCheckbox = 0
        flexChecked = 1
        flexUnchecked = 2
        flexTSChecked = 3
        flexTSUnchecked = 4
        flexTSGrayed = 5
    End Enum

    Public Enum CellPropertySettings
        flexcpText = 0
        flexcpAlignment = 1
        flexcpBackColor = 2
        flexcpForeColor = 3
        flexcpFontBold = 4
        flexcpPictureAlignment = 5
        flexcpChecked = 6
        flexcpData = 7
    End Enum

    Public Enum AlignmentSettings
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterTop = 3
        flexAlignCenterCenter = 4
        flexAlignCenterBottom = 5
        flexAlignRightCenter = 7
        flexAlignRightBottom = 8
    End Enum

    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    Public Enum OutlineBarSettings
        flexOutlineBarNone = 0
        flexOutlineBarSimple = 2
    End Enum

    Public Enum RedrawSettings
        flexRDNone = 0
        flexRDDirect = 1
    End Enum

    Public Enum TabBehaviorSettings
        flexTabControls = 0
        flexTabCells = 1
    End Enum

    Public Enum TextStyleSettings
        flexTextFlat = 0
        flexTextInsetLight = 3
    End Enum

    Public Enum MergeSettings
        flexMergeNever = 0
        flexMergeSpill = 6
    End Enum

    Public Enum GridStyleSettings
        flexGridFlatHorz = 5
    End Enum

    Public Enum ClearWhereSettings
        flexClearEverywhere = 0
        flexClearScrollable = 1
        flexClearSelection = 2
    End Enum

    Public Enum ClearWhatSettings
        flexClearEverything = 0
        flexClearText = 1
    End Enum

    ''' <summary>The accessor methods (get_X / set_X) of the grid's indexed properties.</summary>
    Public Class C1FlexGridClassicBase
        Inherits C1FlexGridBase

        Public Function get_TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            If Not ValidCell(row, col) Then Throw New ArgumentOutOfRangeException("row/col")
            Return CellText(row, col)
        End Function

        Public Sub set_TextMatrix(ByVal row As Integer, ByVal col As Integer, ByVal value As String)
            SetCellText(row, col, value)
        End Sub

        Public Sub set_FixedAlignment(ByVal col As Integer, ByVal value As AlignmentSettings)
            mColList(col).FixedAlignment = value
            Repaint()
        End Sub

        Public Sub set_ColAlignment(ByVal col As Integer, ByVal value As AlignmentSettings)
            mColList(col).Alignment = value
            Repaint()
        End Sub

        Public Function get_ColWidth(ByVal col As Integer) As Integer
            Return mColList(col).Width
        End Function

        Public Sub set_ColWidth(ByVal col As Integer, ByVal value As Integer)
            mColList(col).Width = value
        End Sub

        Public Function get_RowHeight(ByVal row As Integer) As Integer
            Return RowHeightOf(row)
        End Function

        Public Sub set_RowHeight(ByVal row As Integer, ByVal value As Integer)
            mRowList(row).Height = value
            LayoutChanged()
        End Sub

        Public Function get_RowData(ByVal row As Integer) As Object
            Return mRowList(row).UserData
        End Function

        Public Sub set_RowData(ByVal row As Integer, ByVal value As Object)
            mRowList(row).UserData = value
        End Sub

        Public Function get_RowHidden(ByVal row As Integer) As Boolean
            Return mRowList(row).Hidden
        End Function

        Public Sub set_ColData(ByVal col As Integer, ByVal value As Object)
            mColList(col).UserData = value
        End Sub

        ''' <summary>Moves a column to a new position.</summary>
        Public Sub set_ColPosition(ByVal col As Integer, ByVal position As Integer)
            MoveColumn(col, position)
        End Sub

    End Class

    Public Class C1FlexGridClassic
        Inherits C1FlexGridClassicBase

        Private mTabBehavior As TabBehaviorSettings
        Private mOutlineBar As OutlineBarSettings
        Private mMergeCells As MergeSettings
        Private mColumnInfo As String = ""

        Public Sub New()
            MyBase.New()
            SetRowCount(50)
            SetColCount(10)
            InitCursor()
        End Sub

        Public Property Rows() As Integer
            Get
                Return mRowList.Count
            End Get
            Set(ByVal value As Integer)
                SetRowCount(value)
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return mColList.Count
            End Get
            Set(ByVal value As Integer)
                SetColCount(value)
            End Set
        End Property

        ''' <summary>"count,fixed,..." column layout from the designer: sets Cols and FixedCols.</summary>
        Public Property ColumnInfo() As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = If(value, "")
                Dim parts() As String = mColumnInfo.Split(","c)
                Dim n As Integer
                If parts.Length > 1 AndAlso Integer.TryParse(parts(0), n) Then Cols = n
                If parts.Length > 1 AndAlso Integer.TryParse(parts(1), n) Then FixedCols = n
            End Set
        End Property

        Public Property StyleInfo() As String = ""

        Public Shadows Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Return get_TextMatrix(row, col)
            End Get
            Set(ByVal value As String)
                set_TextMatrix(row, col, value)
            End Set
        End Property

        ''' <summary>The text of a cell.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return get_TextMatrix(row, col)
            End Get
            Set(ByVal value As Object)
                SetCellText(row, col, value)
            End Set
        End Property

        ''' <summary>A property of one cell, or of every cell in a range when row2 and col2 are given.
        ''' Text given to a range as tab/line separated fields is spread over its cells.</summary>
        Public Property Cell(ByVal setting As CellPropertySettings, ByVal row1 As Integer, ByVal col1 As Integer, _
                             Optional ByVal row2 As Integer = -1, Optional ByVal col2 As Integer = -1) As Object
            Get
                Dim cd As CellData = CellAt(row1, col1, False)
                If Not ValidCell(row1, col1) Then Throw New ArgumentOutOfRangeException("row/col")
                Select Case setting
                    Case CellPropertySettings.flexcpText
                        Return CellText(row1, col1)
                    Case CellPropertySettings.flexcpData
                        If cd Is Nothing Then Return Nothing
                        Return cd.Data
                    Case CellPropertySettings.flexcpChecked
                        Return CType(If(cd Is Nothing, 0, cd.Checked), CellCheckedSettings)
                    Case CellPropertySettings.flexcpBackColor
                        If cd Is Nothing OrElse cd.BackColor.IsEmpty Then Return If(row1 < FixedRows OrElse col1 < FixedCols, BackColorFixed, BackColor)
                        Return cd.BackColor
                    Case CellPropertySettings.flexcpForeColor
                        If cd Is Nothing OrElse cd.ForeColor.IsEmpty Then Return ForeColor
                        Return cd.ForeColor
                    Case CellPropertySettings.flexcpAlignment
                        Dim a As Integer = If(cd Is Nothing, -1, cd.Alignment)
                        If a < 0 Then a = If(row1 < FixedRows, mColList(col1).FixedAlignment, mColList(col1).Alignment)
                        Return CType(a, AlignmentSettings)
                    Case CellPropertySettings.flexcpFontBold
                        Return cd IsNot Nothing AndAlso cd.FontBold
                    Case Else
                        Return CType(If(cd Is Nothing, -1, cd.PictureAlignment), AlignmentSettings)
                End Select
            End Get
            Set(ByVal value As Object)
                If row2 < 0 Then row2 = row1
                If col2 < 0 Then col2 = col1
                Dim rg As New CellRange(row1, col1, row2, col2)
                If setting = CellPropertySettings.flexcpText AndAlso (rg.r1 <> rg.r2 OrElse rg.c1 <> rg.c2) Then
                    Dim s As String = If(value Is Nothing, "", CStr(value))
                    If s.IndexOfAny(New Char() {CChar(vbTab), CChar(vbCr), CChar(vbLf)}) >= 0 Then
                        FillFromText(rg.r1, rg.c1, s, rg.r2, rg.c2)
                        Return
                    End If
                End If
                For r As Integer = rg.r1 To rg.r2
                    For c As Integer = rg.c1 To rg.c2
                        Dim cd As CellData = CellAt(r, c, True)
                        Select Case setting
                            Case CellPropertySettings.flexcpText
                                cd.Text = If(value Is Nothing, "", CStr(value))
                            Case CellPropertySettings.flexcpData
                                cd.Data = value
                            Case CellPropertySettings.flexcpChecked
                                cd.Checked = CInt(value)
                            Case CellPropertySettings.flexcpBackColor
                                cd.BackColor = CType(value, Color)
                            Case CellPropertySettings.flexcpForeColor
                                cd.ForeColor = CType(value, Color)
                            Case CellPropertySettings.flexcpAlignment
                                cd.Alignment = CInt(value)
                            Case CellPropertySettings.flexcpFontBold
                                cd.FontBold = CBool(value)
                            Case CellPropertySettings.flexcpPictureAlignment
                                cd.PictureAlignment = CInt(value)
                        End Select
                    Next
                Next
                Repaint()
            End Set
        End Property

        ''' <summary>The check box state of the cursor cell.</summary>
        Public Property CellChecked() As CellCheckedSettings
            Get
                Return CType(Cell(CellPropertySettings.flexcpChecked, Row, Col), CellCheckedSettings)
            End Get
            Set(ByVal value As CellCheckedSettings)
                Cell(CellPropertySettings.flexcpChecked, Row, Col) = value
            End Set
        End Property

        Public Shadows Property FixedAlignment(ByVal col As Integer) As AlignmentSettings
            Get
                Return CType(mColList(col).FixedAlignment, AlignmentSettings)
            End Get
            Set(ByVal value As AlignmentSettings)
                set_FixedAlignment(col, value)
            End Set
        End Property

        Public Shadows Property ColAlignment(ByVal col As Integer) As AlignmentSettings
            Get
                Return CType(mColList(col).Alignment, AlignmentSettings)
            End Get
            Set(ByVal value As AlignmentSettings)
                set_ColAlignment(col, value)
            End Set
        End Property

        Public Shadows Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return get_ColWidth(col)
            End Get
            Set(ByVal value As Integer)
                set_ColWidth(col, value)
            End Set
        End Property

        Public Shadows Property RowHeight(ByVal row As Integer) As Integer
            Get
                Return get_RowHeight(row)
            End Get
            Set(ByVal value As Integer)
                set_RowHeight(row, value)
            End Set
        End Property

        Public Shadows Property RowData(ByVal row As Integer) As Object
            Get
                Return get_RowData(row)
            End Get
            Set(ByVal value As Object)
                set_RowData(row, value)
            End Set
        End Property

        Public Shadows Property RowHidden(ByVal row As Integer) As Boolean
            Get
                Return get_RowHidden(row)
            End Get
            Set(ByVal value As Boolean)
                mRowList(row).Hidden = value
                LayoutChanged()
            End Set
        End Property

        Public Shadows Property ColData(ByVal col As Integer) As Object
            Get
                Return mColList(col).UserData
            End Get
            Set(ByVal value As Object)
                set_ColData(col, value)
            End Set
        End Property

        Public Shadows Property ColPosition(ByVal col As Integer) As Integer
            Get
                Return col
            End Get
            Set(ByVal value As Integer)
                set_ColPosition(col, value)
            End Set
        End Property

        ''' <summary>Marks a row as an outline node (group heading).</summary>
        Public Property IsSubtotal(ByVal row As Integer) As Boolean
            Get
                Return mRowList(row).IsNode
            End Get
            Set(ByVal value As Boolean)
                mRowList(row).IsNode = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>A collapsed node hides the rows of its group.</summary>
        Public Property IsCollapsed(ByVal row As Integer) As Boolean
            Get
                Return mRowList(row).Collapsed
            End Get
            Set(ByVal value As Boolean)
                mRowList(row).Collapsed = value
                LayoutChanged()
            End Set
        End Property

        Public Property IsSelected(ByVal row As Integer) As Boolean
            Get
                Return mRowList(row).Selected
            End Get
            Set(ByVal value As Boolean)
                mRowList(row).Selected = value
                Repaint()
            End Set
        End Property

        Public Property RowOutlineLevel(ByVal row As Integer) As Integer
            Get
                Return mRowList(row).Level
            End Get
            Set(ByVal value As Integer)
                mRowList(row).Level = value
                LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property Nodes() As Node()
            Get
                Return NodeList()
            End Get
        End Property

        Public Property OutlineBar() As OutlineBarSettings
            Get
                Return mOutlineBar
            End Get
            Set(ByVal value As OutlineBarSettings)
                mOutlineBar = value
                mShowOutline = value <> OutlineBarSettings.flexOutlineBarNone
                Repaint()
            End Set
        End Property

        Public Property MergeCells() As MergeSettings
            Get
                Return mMergeCells
            End Get
            Set(ByVal value As MergeSettings)
                mMergeCells = value
                mSpill = value = MergeSettings.flexMergeSpill
                Repaint()
            End Set
        End Property

        ''' <summary>
        ''' In this stub GridLines only stores the value and has no effect on drawing, unlike the
        ''' ComponentOne grid, where it changes how grid lines are painted.
        ''' </summary>
        Public Property GridLines() As GridStyleSettings

        ''' <summary>
        ''' TextStyle only stores the value here and does not change how cell text is drawn, unlike
        ''' the ComponentOne grid.
        ''' </summary>
        Public Property TextStyle() As TextStyleSettings

        Public Property TabBehavior() As TabBehaviorSettings
            Get
                Return mTabBehavior
            End Get
            Set(ByVal value As TabBehaviorSettings)
                mTabBehavior = value
                mTabCells = value = TabBehaviorSettings.flexTabCells
            End Set
        End Property

        Public Property Editable() As EditableSettings
            Get
                Return CType(EditableLevel, EditableSettings)
            End Get
            Set(ByVal value As EditableSettings)
                EditableLevel = value
            End Set
        End Property

        ''' <summary>flexRDNone stops painting until it is set back.</summary>
        Public Property Redraw() As RedrawSettings
            Get
                Return If(RedrawOn, RedrawSettings.flexRDDirect, RedrawSettings.flexRDNone)
            End Get
            Set(ByVal value As RedrawSettings)
                RedrawOn = value <> RedrawSettings.flexRDNone
            End Set
        End Property

        ''' <summary>
        ''' FrozenRows only stores the number in this stub; in the ComponentOne grid that many rows
        ''' below the fixed rows stay in place while the grid scrolls.
        ''' </summary>
        Public Property FrozenRows() As Integer

        ''' <summary>Adds a row from tab-separated text, at the end or at index.</summary>
        Public Function AddItem(ByVal item As String) As Row
            Return InsertRow(item, -1)
        End Function

        Public Function AddItem(ByVal item As String, ByVal index As Integer) As Row
            Return InsertRow(item, index)
        End Function

        Public Sub RemoveItem(ByVal index As Integer)
            DeleteRow(index)
        End Sub

        ''' <summary>Clears every cell's text, data and formatting.</summary>
        Public Sub Clear()
            ClearCells(0, 0, Rows - 1, Cols - 1, 0)
        End Sub

        ''' <summary>
        ''' The flags argument is ignored in this stub, so every call clears the whole grid the same
        ''' way; the ComponentOne grid clears only what the given ClearFlags select.
        ''' </summary>
        Public Sub Clear(ByVal flags As ClearFlags)
            ClearCells(0, 0, Rows - 1, Cols - 1, 3)
        End Sub

        Public Sub Clear(ByVal where As ClearWhereSettings, ByVal what As ClearWhatSettings)
            Select Case where
                Case ClearWhereSettings.flexClearScrollable
                    ClearCells(FixedRows, FixedCols, Rows - 1, Cols - 1, what)
                Case ClearWhereSettings.flexClearSelection
                    Dim sel As CellRange = Selection
                    If sel.r1 >= 0 Then ClearCells(sel.r1, sel.c1, sel.r2, sel.c2, what)
                Case Else
                    ClearCells(0, 0, Rows - 1, Cols - 1, what)
            End Select
        End Sub

        Public Sub AutoSizeCol(ByVal col As Integer)
            AutoSizeColumns(0, col, Rows - 1, col, 0)
        End Sub

        Public Sub AutoSizeCols()
            AutoSizeColumns(0, 0, Rows - 1, Cols - 1, 0)
        End Sub

        Public Sub AutoSizeCols(ByVal col1 As Integer, ByVal col2 As Integer, ByVal extraSpace As Integer)
            AutoSizeColumns(0, col1, Rows - 1, col2, extraSpace)
        End Sub

        ''' <summary>Fits columns col1 to col2 to the text of rows row1 to row2.</summary>
        Public Sub AutoSizeCols(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer, _
                                ByVal extraSpace As Integer, ByVal flags As AutoSizeFlags)
            ' The flags argument is ignored here, unlike the ComponentOne grid, where
            ' AutoSizeFlags change how the column sizes are measured.
            AutoSizeColumns(row1, col1, row2, col2, extraSpace)
        End Sub

        ''' <summary>Fits a column to its text.</summary>
        Public Shadows Sub AutoSize(ByVal col As Integer)
            AutoSizeCol(col)
        End Sub

        Public Sub AutoSizeRows()
            AutoSizeRowRange(0, 0, Rows - 1, Cols - 1, 0)
        End Sub

        Public Sub AutoSizeRows(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer, _
                                ByVal extraSpace As Integer, ByVal flags As AutoSizeFlags)
            ' The flags argument is ignored here, unlike the ComponentOne grid, where
            ' AutoSizeFlags change how the row sizes are measured.
            AutoSizeRowRange(row1, col1, row2, col2, extraSpace)
        End Sub

    End Class

End Namespace
