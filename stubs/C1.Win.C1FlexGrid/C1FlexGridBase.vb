' Stand-in for the ComponentOne FlexGrid library (C1.Win.C1FlexGrid): the grid control itself.
' A plain custom-painted Windows Forms control that holds its cells, paints them, scrolls,
' lets the user select, edit and drag columns where the program allows, and raises the events
' the program handles.
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Imitates the grid as a custom-painted Windows Forms control. Rows and columns live in two
    ''' lists, and each row holds per-cell data for text and formatting. A table of row tops and
    ''' column lefts is rebuilt only after LayoutChanged marks it dirty, and scrolling, hit testing
    ''' and painting all read that table. Mouse and key handlers move the cursor and selection, drag
    ''' or resize columns and toggle check boxes. They can also open a text box or combo box editor,
    ''' and FinishEditing validates, stores and removes that editor. Several settings that the
    ''' library acts on are only stored here.
    ''' </summary>
    Public Class C1FlexGridBase
        Inherits Control

        Implements System.ComponentModel.ISupportInitialize

        Friend mRowList As New List(Of Row)
        Friend mColList As New List(Of Column)
        Private mFixedRows As Integer = 1
        Private mFixedCols As Integer = 1
        Private mRow As Integer = -1
        Private mCol As Integer = -1
        Private mRowSel As Integer = -1
        Private mColSel As Integer = -1
        Private mMouseRow As Integer = -1
        Private mMouseCol As Integer = -1

        Private mVBar As New VScrollBar
        Private mHBar As New HScrollBar
        Private mScrollX As Integer
        Private mScrollY As Integer
        Private mRowTops() As Integer = {0}
        Private mColLefts() As Integer = {0}
        Private mLayoutDirty As Boolean = True
        Private mUpdating As Integer

        Private mEditor As Control
        Private mEditRow As Integer = -1
        Private mEditCol As Integer = -1
        Private mEnding As Boolean

        Private mDragMode As Integer ' 0 none, 1 selecting, 2 column move, 3 column resize
        Private mDragCol As Integer
        Private mDragStartX As Integer
        Private mDragStartWidth As Integer

        Private mAllowEditing As Boolean
        Private mAllowSelection As Boolean = True
        Private mAllowDragging As AllowDraggingEnum = AllowDraggingEnum.None
        Private mAllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Private mHighLight As HighLightEnum = HighLightEnum.Always
        Private mDrawMode As DrawModeEnum = DrawModeEnum.Normal
        Private mScrollBars As ScrollBars = ScrollBars.Both
        Private mBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private mBackColorFixed As Color = SystemColors.Control
        Private mBackColorBkg As Color = SystemColors.AppWorkspace
        Private mGridColor As Color = SystemColors.ControlDark
        Private mGridColorFixed As Color = SystemColors.ControlDark
        Private mExtendLastCol As Boolean
        Private mWordWrap As Boolean
        Private mComboList As String = ""
        Private mOutlineCol As Integer = -1
        Friend mShowOutline As Boolean
        Friend mSpill As Boolean
        Private mStyles As New CellStyleCollection
        Private mColumns As ColumnCollection

        Public Event BeforeEdit As EventHandler(Of RowColEventArgs)
        Public Event SetupEditor As EventHandler(Of RowColEventArgs)
        Public Event AfterEdit As EventHandler(Of RowColEventArgs)
        Public Event ValidateEdit As EventHandler(Of ValidateEditEventArgs)
        Public Event KeyDownEdit As EventHandler(Of KeyEditEventArgs)
        Public Event ComboCloseUp As EventHandler(Of RowColEventArgs)
        Public Event BeforeMouseDown As EventHandler(Of BeforeMouseDownEventArgs)
        Public Event SelChange As EventHandler

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            mColumns = New ColumnCollection(Me)
            ' Only these three named styles exist, and painting never reads them: cell colours
            ' come from BackColor, BackColorFixed, per-cell colours and system colours. In the
            ' library, the style collection holds further built-in styles, and cells are painted
            ' from them.
            mStyles.Add(New CellStyle("Normal"))
            mStyles.Add(New CellStyle("Fixed"))
            mStyles.Add(New CellStyle("Highlight"))
            mVBar.Dock = DockStyle.Right
            mHBar.Dock = DockStyle.Bottom
            mVBar.Visible = False
            mHBar.Visible = False
            mVBar.TabStop = False
            mHBar.TabStop = False
            AddHandler mVBar.ValueChanged, AddressOf ScrollBarMoved
            AddHandler mHBar.ValueChanged, AddressOf ScrollBarMoved
            Controls.Add(mVBar)
            Controls.Add(mHBar)
            Size = New Size(240, 150)
        End Sub

#Region "Storage"

        ''' <summary>Puts the cursor on the first scrollable cell, without raising events.</summary>
        Friend Sub InitCursor()
            mRow = Math.Min(mFixedRows, mRowList.Count - 1)
            mCol = Math.Min(mFixedCols, mColList.Count - 1)
            mRowSel = mRow
            mColSel = mCol
        End Sub

        Friend Sub SetRowCount(ByVal n As Integer)
            If n < 0 Then n = 0
            If n = mRowList.Count Then Return
            FinishEditing(False)
            While mRowList.Count < n
                mRowList.Add(New Row)
            End While
            If mRowList.Count > n Then mRowList.RemoveRange(n, mRowList.Count - n)
            ClampCursor()
            LayoutChanged()
        End Sub

        Friend Sub SetColCount(ByVal n As Integer)
            If n < 0 Then n = 0
            If n = mColList.Count Then Return
            FinishEditing(False)
            While mColList.Count < n
                mColList.Add(New Column(Me))
            End While
            If mColList.Count > n Then
                For Each cl As Column In mColList.GetRange(n, mColList.Count - n)
                    For Each rw As Row In mRowList
                        If rw.Cells IsNot Nothing Then rw.Cells.Remove(cl)
                    Next
                Next
                mColList.RemoveRange(n, mColList.Count - n)
            End If
            ClampCursor()
            LayoutChanged()
        End Sub

        Private Sub ClampCursor()
            If mRow >= mRowList.Count Then mRow = mRowList.Count - 1
            If mRowSel >= mRowList.Count Then mRowSel = mRowList.Count - 1
            If mCol >= mColList.Count Then mCol = mColList.Count - 1
            If mColSel >= mColList.Count Then mColSel = mColList.Count - 1
        End Sub

        Friend Function ValidCell(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= 0 AndAlso c >= 0 AndAlso r < mRowList.Count AndAlso c < mColList.Count
        End Function

        Friend Function CellAt(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As CellData
            If Not ValidCell(r, c) Then
                If create Then Throw New ArgumentOutOfRangeException("row/col", "Cell (" & r & "," & c & ") is outside the grid.")
                Return Nothing
            End If
            Return mRowList(r).GetCell(mColList(c), create)
        End Function

        Friend Function CellText(ByVal r As Integer, ByVal c As Integer) As String
            Dim cd As CellData = CellAt(r, c, False)
            If cd Is Nothing Then Return ""
            Return cd.Text
        End Function

        Friend Sub SetCellText(ByVal r As Integer, ByVal c As Integer, ByVal value As Object)
            Dim s As String = ""
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then s = CStr(value)
            CellAt(r, c, True).Text = s
            Repaint()
        End Sub

        ''' <summary>Puts tab-separated fields into the columns of a row, and lines into rows, from (r, c) on.</summary>
        Friend Sub FillFromText(ByVal r As Integer, ByVal c As Integer, ByVal text As String, ByVal lastRow As Integer, ByVal lastCol As Integer)
            If text Is Nothing Then text = ""
            Dim lines() As String = text.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Split(CChar(vbCr))
            For i As Integer = 0 To lines.Length - 1
                Dim rr As Integer = r + i
                If rr > lastRow OrElse rr >= mRowList.Count Then Exit For
                Dim fields() As String = lines(i).Split(CChar(vbTab))
                For j As Integer = 0 To fields.Length - 1
                    Dim cc As Integer = c + j
                    If cc > lastCol OrElse cc >= mColList.Count Then Exit For
                    CellAt(rr, cc, True).Text = fields(j)
                Next
            Next
            Repaint()
        End Sub

        Friend Function InsertRow(ByVal text As String, ByVal index As Integer) As Row
            FinishEditing(False)
            Dim rw As New Row
            If index < 0 OrElse index > mRowList.Count Then index = mRowList.Count
            mRowList.Insert(index, rw)
            If mRow >= index Then mRow += 1
            If mRowSel >= index Then mRowSel += 1
            FillFromText(index, 0, If(text, "").Replace(vbCr, "").Replace(vbLf, ""), index, mColList.Count - 1)
            LayoutChanged()
            Return rw
        End Function

        Friend Sub DeleteRow(ByVal index As Integer)
            FinishEditing(False)
            mRowList.RemoveAt(index)
            ClampCursor()
            LayoutChanged()
        End Sub

        Friend Sub MoveColumn(ByVal fromIndex As Integer, ByVal toIndex As Integer)
            If fromIndex = toIndex Then Return
            FinishEditing(False)
            Dim cl As Column = mColList(fromIndex)
            mColList.RemoveAt(fromIndex)
            mColList.Insert(toIndex, cl)
            LayoutChanged()
        End Sub

        ''' <summary>Clears the text and data (what 1) and/or formatting (what 2); 0 is both.</summary>
        Friend Sub ClearCells(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal what As Integer)
            FinishEditing(False)
            For r As Integer = Math.Max(r1, 0) To Math.Min(r2, mRowList.Count - 1)
                For c As Integer = Math.Max(c1, 0) To Math.Min(c2, mColList.Count - 1)
                    Dim cd As CellData = CellAt(r, c, False)
                    If cd Is Nothing Then Continue For
                    If what = 0 OrElse what = 1 OrElse what = 3 Then
                        cd.Text = ""
                        If what <> 1 Then cd.Data = Nothing
                    End If
                    If what = 0 OrElse what = 2 Then
                        cd.BackColor = Color.Empty
                        cd.ForeColor = Color.Empty
                        cd.Alignment = -1
                        cd.PictureAlignment = -1
                        cd.FontBold = False
                        cd.Checked = 0
                    End If
                Next
            Next
            Repaint()
        End Sub

#End Region

#Region "Properties the program sets"

        Public Property FixedRows() As Integer
            Get
                Return mFixedRows
            End Get
            Set(ByVal value As Integer)
                mFixedRows = Math.Max(0, value)
                LayoutChanged()
            End Set
        End Property

        Public Property FixedCols() As Integer
            Get
                Return mFixedCols
            End Get
            Set(ByVal value As Integer)
                mFixedCols = Math.Max(0, value)
                LayoutChanged()
            End Set
        End Property

        ''' <summary>The cursor row; setting it also collapses the selection to that row.</summary>
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                If value >= mRowList.Count Then Throw New ArgumentOutOfRangeException("Row")
                mRow = Math.Max(-1, value)
                mRowSel = mRow
                SelectionChanged()
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                If value >= mColList.Count Then Throw New ArgumentOutOfRangeException("Col")
                mCol = Math.Max(-1, value)
                mColSel = mCol
                SelectionChanged()
            End Set
        End Property

        Public Property RowSel() As Integer
            Get
                Return mRowSel
            End Get
            Set(ByVal value As Integer)
                If value >= mRowList.Count Then Throw New ArgumentOutOfRangeException("RowSel")
                mRowSel = Math.Max(-1, value)
                SelectionChanged()
            End Set
        End Property

        Public Property ColSel() As Integer
            Get
                Return mColSel
            End Get
            Set(ByVal value As Integer)
                If value >= mColList.Count Then Throw New ArgumentOutOfRangeException("ColSel")
                mColSel = Math.Max(-1, value)
                SelectionChanged()
            End Set
        End Property

        Public ReadOnly Property Selection() As CellRange
            Get
                If mRow < 0 OrElse mCol < 0 Then Return New CellRange(-1, -1, -1, -1)
                If Not mAllowSelection Then Return New CellRange(mRow, mCol, mRow, mCol)
                Return New CellRange(mRow, mCol, If(mRowSel < 0, mRow, mRowSel), If(mColSel < 0, mCol, mColSel))
            End Get
        End Property

        ''' <summary>Selects a range: the cursor goes to (row1, col1) and the selection reaches (row2, col2).</summary>
        Public Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            Row = row1
            Col = col1
            RowSel = row2
            ColSel = col2
            ShowCell(row1, col1)
        End Sub

        Public Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer)
            [Select](row1, col1, row1, col1)
        End Sub

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(row1, col1, row2, col2)
        End Function

        Public ReadOnly Property MouseRow() As Integer
            Get
                Return mMouseRow
            End Get
        End Property

        Public ReadOnly Property ColumnCollection() As ColumnCollection
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return mStyles
            End Get
        End Property

        ''' <summary>The style given to a single cell, or Nothing when the cell uses the grid's own.</summary>
        Public Function GetCellStyle(ByVal r As Integer, ByVal c As Integer) As CellStyle
            Dim cd As CellData = CellAt(r, c, False)
            If cd Is Nothing Then Return Nothing
            Return cd.Style
        End Function

        Public Property AllowEditing() As Boolean
            Get
                Return mAllowEditing
            End Get
            Set(ByVal value As Boolean)
                mAllowEditing = value
                If Not value Then FinishEditing(False)
            End Set
        End Property

        Public Property AllowSelection() As Boolean
            Get
                Return mAllowSelection
            End Get
            Set(ByVal value As Boolean)
                mAllowSelection = value
                Repaint()
            End Set
        End Property

        Public Property AllowDragging() As AllowDraggingEnum
            Get
                Return mAllowDragging
            End Get
            Set(ByVal value As AllowDraggingEnum)
                mAllowDragging = value
            End Set
        End Property

        Public Property AllowResizing() As AllowResizingEnum
            Get
                Return mAllowResizing
            End Get
            Set(ByVal value As AllowResizingEnum)
                mAllowResizing = value
            End Set
        End Property

        ''' <summary>
        ''' Stored only. A click on a column header here selects that column and never sorts it,
        ''' unlike the library, where AllowSorting lets header clicks sort the grid.
        ''' </summary>
        Public Property AllowSorting() As AllowSortingEnum

        ''' <summary>
        ''' Stored only. Nothing here reads this value; text spilling depends on the mSpill field
        ''' instead. The library merges cells according to AllowMerging.
        ''' </summary>
        Public Property AllowMerging() As AllowMergingEnum

        Public Property HighLight() As HighLightEnum
            Get
                Return mHighLight
            End Get
            Set(ByVal value As HighLightEnum)
                mHighLight = value
                Repaint()
            End Set
        End Property

        Public Property DrawMode() As DrawModeEnum
            Get
                Return mDrawMode
            End Get
            Set(ByVal value As DrawModeEnum)
                mDrawMode = value
                Repaint()
            End Set
        End Property

        Public Property VisualStyle() As VisualStyle = VisualStyle.Custom

        Public Property EditOptions() As EditFlags

        ''' <summary>
        ''' Stored only, so no cell button is ever painted here. The library shows drop-down or
        ''' ellipsis buttons on editable cells according to this value.
        ''' </summary>
        Public Property ShowButtons() As ShowButtonsEnum

        ''' <summary>
        ''' Stored only, so no sort indicator is drawn in any column header. The library shows one
        ''' according to this value.
        ''' </summary>
        Public Property ShowSortPosition() As ShowSortPositionEnum

        Public Property ScrollBars() As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                mScrollBars = value
                LayoutChanged()
            End Set
        End Property

        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                mBorderStyle = value
                LayoutChanged()
            End Set
        End Property

        Public Property BackColorFixed() As Color
            Get
                Return mBackColorFixed
            End Get
            Set(ByVal value As Color)
                mBackColorFixed = value
                Repaint()
            End Set
        End Property

        Public Property BackColorBkg() As Color
            Get
                Return mBackColorBkg
            End Get
            Set(ByVal value As Color)
                mBackColorBkg = value
                Repaint()
            End Set
        End Property

        Public Property GridColorFixed() As Color
            Get
                Return mGridColorFixed
            End Get
            Set(ByVal value As Color)
                mGridColorFixed = value
                Repaint()
            End Set
        End Property

        Public Property ExtendLastCol() As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                mExtendLastCol = value
                LayoutChanged()
            End Set
        End Property

        Public Property WordWrap() As Boolean
            Get
                Return mWordWrap
            End Get
            Set(ByVal value As Boolean)
                mWordWrap = value
                Repaint()
            End Set
        End Property

        ''' <summary>Choices offered by the cell editor, separated by "|"; empty means a text box.</summary>
        Public Property ComboList() As String
            Get
                Return mComboList
            End Get
            Set(ByVal value As String)
                ' Any non-empty list gives a combo box whose style depends only on whether the
                ' current text is one of the items. The library reads markers in the list instead:
                ' a leading "|" makes the drop-down editable and "..." gives an ellipsis button.
                ' This stub treats such markers as ordinary items.
                mComboList = If(value, "")
            End Set
        End Property

        Public Property OutlineCol() As Integer
            Get
                Return mOutlineCol
            End Get
            Set(ByVal value As Integer)
                mOutlineCol = value
                Repaint()
            End Set
        End Property

        Private mTreeColor As Color = Color.DarkGray
        Public Property TreeColor() As Color
            Get
                Return mTreeColor
            End Get
            Set(ByVal value As Color)
                mTreeColor = value
                Repaint()
            End Set
        End Property

        Public Property NodeOpenPicture() As Image

        Public Property NodeClosedPicture() As Image

        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub

        Public Sub EndUpdate()
            If mUpdating > 0 Then mUpdating -= 1
            If mUpdating = 0 Then LayoutChanged()
        End Sub

        Friend Property RedrawOn() As Boolean
            Get
                Return mUpdating = 0
            End Get
            Set(ByVal value As Boolean)
                mUpdating = If(value, 0, 1)
                If value Then LayoutChanged()
            End Set
        End Property

        ''' <summary>The cell editor while a cell is being edited, else Nothing.</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return mEditor
            End Get
        End Property

        ''' <summary>The editor's text during an edit, else the text of the cursor cell.</summary>
        Public Property EditText() As String
            Get
                If mEditor IsNot Nothing Then Return mEditor.Text
                Return CellText(mRow, mCol)
            End Get
            Set(ByVal value As String)
                If mEditor IsNot Nothing Then mEditor.Text = value
            End Set
        End Property

        ''' <summary>The text of the cursor cell.</summary>
        Public Overrides Property Text() As String
            Get
                Return CellText(mRow, mCol)
            End Get
            Set(ByVal value As String)
                If ValidCell(mRow, mCol) Then SetCellText(mRow, mCol, value)
            End Set
        End Property

        ''' <summary>The selection as text: tabs between columns, carriage returns between rows.</summary>
        Public Property Clip() As String
            Get
                Dim sel As CellRange = Selection
                Dim sb As New System.Text.StringBuilder
                For r As Integer = sel.r1 To sel.r2
                    If r > sel.r1 Then sb.Append(vbCr)
                    For c As Integer = sel.c1 To sel.c2
                        If c > sel.c1 Then sb.Append(vbTab)
                        sb.Append(CellText(r, c))
                    Next
                Next
                Return sb.ToString()
            End Get
            Set(ByVal value As String)
                Dim sel As CellRange = Selection
                If sel.r1 < 0 Then Return
                FillFromText(sel.r1, sel.c1, value, sel.r2, sel.c2)
            End Set
        End Property

        ''' <summary>Back colour of every selected cell.</summary>
        Public Property CellBackColor() As Color
            Get
                Dim cd As CellData = CellAt(mRow, mCol, False)
                If cd Is Nothing OrElse cd.BackColor.IsEmpty Then Return BackColor
                Return cd.BackColor
            End Get
            Set(ByVal value As Color)
                Dim sel As CellRange = Selection
                If sel.r1 < 0 Then Return
                For r As Integer = sel.r1 To sel.r2
                    For c As Integer = sel.c1 To sel.c2
                        CellAt(r, c, True).BackColor = value
                    Next
                Next
                Repaint()
            End Set
        End Property

        ''' <summary>Sets the check box of a cell.</summary>
        Public Sub SetCellCheck(ByVal r As Integer, ByVal c As Integer, ByVal check As CheckEnum)
            ' Every value other than Checked stores the unchecked state. So None keeps the box
            ' visible and Grayed shows as plainly unchecked. In the library, None removes the
            ' check box and Grayed shows a grayed box.
            CellAt(r, c, True).Checked = If(check = CheckEnum.Checked, 1, 2)
            Repaint()
        End Sub

        ''' <summary>A picture of a range of cells as the grid paints them.</summary>
        Public Function CreateImage(ByVal rg As CellRange) As Image
            EnsureLayout()
            Dim w As Integer = Math.Max(1, mColLefts(rg.c2 + 1) - mColLefts(rg.c1))
            Dim h As Integer = Math.Max(1, mRowTops(rg.r2 + 1) - mRowTops(rg.r1))
            Dim bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(BackColor)
                For r As Integer = rg.r1 To rg.r2
                    Dim rh As Integer = mRowTops(r + 1) - mRowTops(r)
                    If rh <= 0 Then Continue For
                    For c As Integer = rg.c1 To rg.c2
                        Dim cw As Integer = mColLefts(c + 1) - mColLefts(c)
                        If cw <= 0 Then Continue For
                        PaintCell(g, r, c, New Rectangle(mColLefts(c) - mColLefts(rg.c1), mRowTops(r) - mRowTops(rg.r1), cw, rh), False)
                    Next
                Next
            End Using
            Return bmp
        End Function

#End Region

#Region "Sizes and outline"

        Friend ReadOnly Property DefaultRowHeight() As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Friend ReadOnly Property DefaultColWidth() As Integer
            Get
                Return 64
            End Get
        End Property

        Friend Function RowHeightOf(ByVal r As Integer) As Integer
            Dim h As Integer = mRowList(r).Height
            If h < 0 Then Return DefaultRowHeight
            Return h
        End Function

        ''' <summary>Width of the text in a cell, or its height when measuring rows.</summary>
        Friend Function MeasureCell(ByVal r As Integer, ByVal c As Integer, ByVal width As Integer) As Size
            Dim cd As CellData = CellAt(r, c, False)
            If cd Is Nothing Then Return Size.Empty
            Dim key As String = Nothing
            If mMeasureCache IsNot Nothing Then
                key = cd.FontBold & "|" & cd.Checked & "|" & width & "|" & cd.Text
                If mMeasureCache.ContainsKey(key) Then Return mMeasureCache(key)
            End If
            Dim f As Font = Font
            If cd.FontBold Then f = New Font(Font, FontStyle.Bold)
            Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix
            Dim sz As Size
            If width > 0 Then
                sz = TextRenderer.MeasureText(cd.Text, f, New Size(width, Integer.MaxValue), flags Or TextFormatFlags.WordBreak)
            Else
                sz = TextRenderer.MeasureText(cd.Text, f, Size.Empty, flags)
            End If
            If cd.Text.Length = 0 Then sz = New Size(0, f.Height)
            If cd.Checked <> 0 Then sz.Width += 16
            If f IsNot Font Then f.Dispose()
            If key IsNot Nothing Then mMeasureCache(key) = sz
            Return sz
        End Function

        ' Sizes already measured during one auto-size call; texts repeat often in a column.
        Private mMeasureCache As Dictionary(Of String, Size)

        Friend Sub AutoSizeColumns(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal extra As Integer)
            mMeasureCache = New Dictionary(Of String, Size)
            For c As Integer = Math.Max(0, c1) To Math.Min(c2, mColList.Count - 1)
                Dim w As Integer = 0
                For r As Integer = Math.Max(0, r1) To Math.Min(r2, mRowList.Count - 1)
                    If mRowList(r).Hidden Then Continue For
                    w = Math.Max(w, MeasureCell(r, c, 0).Width)
                Next
                mColList(c).WidthValue = w + 8 + extra
            Next
            mMeasureCache = Nothing
            LayoutChanged()
        End Sub

        Friend Sub AutoSizeRowRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal extra As Integer)
            EnsureLayout()
            For r As Integer = Math.Max(0, r1) To Math.Min(r2, mRowList.Count - 1)
                Dim h As Integer = DefaultRowHeight - 4
                For c As Integer = Math.Max(0, c1) To Math.Min(c2, mColList.Count - 1)
                    Dim w As Integer = 0
                    If mWordWrap Then w = Math.Max(1, mColList(c).Width - 4)
                    h = Math.Max(h, MeasureCell(r, c, w).Height)
                Next
                mRowList(r).Height = h + 4 + extra
            Next
            LayoutChanged()
        End Sub

        ''' <summary>Rows shown: not hidden and not inside a collapsed outline node.</summary>
        Private Function ComputeVisibleRows() As Boolean()
            Dim vis(mRowList.Count - 1) As Boolean
            Dim levels As New List(Of Integer)
            Dim hides As New List(Of Boolean)
            For r As Integer = 0 To mRowList.Count - 1
                Dim rw As Row = mRowList(r)
                If r < mFixedRows Then
                    vis(r) = Not rw.Hidden
                    Continue For
                End If
                If rw.IsNode Then
                    While levels.Count > 0 AndAlso levels(levels.Count - 1) >= rw.Level
                        levels.RemoveAt(levels.Count - 1)
                        hides.RemoveAt(hides.Count - 1)
                    End While
                End If
                Dim parentHides As Boolean = hides.Count > 0 AndAlso hides(hides.Count - 1)
                vis(r) = Not rw.Hidden AndAlso Not parentHides
                If rw.IsNode Then
                    levels.Add(rw.Level)
                    hides.Add(parentHides OrElse rw.Collapsed)
                End If
            Next
            Return vis
        End Function

        Friend Function NodeList() As Node()
            Dim lst As New List(Of Node)
            For r As Integer = mFixedRows To mRowList.Count - 1
                If mRowList(r).IsNode Then lst.Add(New Node(Me, mRowList(r)))
            Next
            Return lst.ToArray()
        End Function

#End Region

#Region "Layout and scrolling"

        ''' <summary>Sizes or shown rows changed: the layout is worked out again when next needed.</summary>
        Friend Sub LayoutChanged()
            mLayoutDirty = True
            If mUpdating = 0 Then Invalidate()
        End Sub

        Friend Sub Repaint()
            If mUpdating = 0 Then Invalidate()
        End Sub

        Friend Function ColLeft(ByVal c As Integer) As Integer
            EnsureLayout()
            If c < 0 Then Return 0
            Return mColLefts(Math.Min(c, mColLefts.Length - 1))
        End Function

        Private ReadOnly Property BorderWidth() As Integer
            Get
                Return If(mBorderStyle = Util.BaseControls.BorderStyleEnum.None, 0, 1)
            End Get
        End Property

        ''' <summary>The area the cells are painted in: inside the border and scroll bars.</summary>
        Private Function CellArea() As Rectangle
            Dim b As Integer = BorderWidth
            Dim rc As New Rectangle(b, b, ClientSize.Width - 2 * b, ClientSize.Height - 2 * b)
            If mVBar.Visible Then rc.Width -= mVBar.Width
            If mHBar.Visible Then rc.Height -= mHBar.Height
            Return rc
        End Function

        Friend Sub EnsureLayout()
            If Not mLayoutDirty Then Return
            mLayoutDirty = False
            Dim vis() As Boolean = ComputeVisibleRows()
            ReDim mRowTops(mRowList.Count)
            For r As Integer = 0 To mRowList.Count - 1
                mRowTops(r + 1) = mRowTops(r) + If(vis(r), RowHeightOf(r), 0)
            Next
            ReDim mColLefts(mColList.Count)
            For c As Integer = 0 To mColList.Count - 1
                mColLefts(c + 1) = mColLefts(c) + Math.Max(0, mColList(c).Width)
            Next
            UpdateScrollBars()
        End Sub

        Private Function FixedHeight() As Integer
            Return mRowTops(Math.Min(mFixedRows, mRowList.Count))
        End Function

        Private Function FixedWidth() As Integer
            Return mColLefts(Math.Min(mFixedCols, mColList.Count))
        End Function

        Private Sub UpdateScrollBars()
            Dim b As Integer = BorderWidth
            Dim totalW As Integer = mColLefts(mColList.Count)
            Dim totalH As Integer = mRowTops(mRowList.Count)
            Dim availW As Integer = ClientSize.Width - 2 * b
            Dim availH As Integer = ClientSize.Height - 2 * b
            Dim needV As Boolean = totalH > availH
            Dim needH As Boolean = totalW > availW - If(needV, mVBar.Width, 0)
            If needH AndAlso Not needV Then needV = totalH > availH - mHBar.Height
            needV = needV AndAlso (mScrollBars = ScrollBars.Vertical OrElse mScrollBars = ScrollBars.Both)
            needH = needH AndAlso (mScrollBars = ScrollBars.Horizontal OrElse mScrollBars = ScrollBars.Both)
            mVBar.Visible = needV
            mHBar.Visible = needH
            Dim area As Rectangle = CellArea()
            Dim maxY As Integer = Math.Max(0, totalH - area.Height)
            Dim maxX As Integer = Math.Max(0, totalW - area.Width)
            mScrollY = Math.Min(mScrollY, maxY)
            mScrollX = Math.Min(mScrollX, maxX)
            If needV Then
                mVBar.Maximum = totalH - FixedHeight()
                mVBar.LargeChange = Math.Max(1, area.Height - FixedHeight())
                mVBar.SmallChange = DefaultRowHeight
                mVBar.Value = Math.Max(0, Math.Min(mScrollY, mVBar.Maximum))
            Else
                mScrollY = 0
            End If
            If needH Then
                mHBar.Maximum = totalW - FixedWidth()
                mHBar.LargeChange = Math.Max(1, area.Width - FixedWidth())
                mHBar.SmallChange = 20
                mHBar.Value = Math.Max(0, Math.Min(mScrollX, mHBar.Maximum))
            Else
                mScrollX = 0
            End If
        End Sub

        Private Sub ScrollBarMoved(ByVal sender As Object, ByVal e As EventArgs)
            Dim sb As ScrollBars
            If sender Is mVBar Then
                If mScrollY = mVBar.Value Then Return
                mScrollY = mVBar.Value
                sb = ScrollBars.Vertical
            Else
                If mScrollX = mHBar.Value Then Return
                mScrollX = mHBar.Value
                sb = ScrollBars.Horizontal
            End If
            FinishEditing(True)
            Invalidate()
            ' OnScroll has an empty body in this class, so without an override no scroll
            ' notification reaches anyone. The library raises BeforeScroll and AfterScroll events
            ' that handlers can subscribe to.
            OnScroll(sb)
        End Sub

        Private Sub ScrollTo(ByVal x As Integer, ByVal y As Integer)
            If mVBar.Visible Then
                mVBar.Value = Math.Max(0, Math.Min(y, mVBar.Maximum - mVBar.LargeChange + 1))
            End If
            If mHBar.Visible Then
                mHBar.Value = Math.Max(0, Math.Min(x, mHBar.Maximum - mHBar.LargeChange + 1))
            End If
        End Sub

        ''' <summary>Called when the grid scrolls.</summary>
        Protected Overridable Sub OnScroll(ByVal sb As ScrollBars)
        End Sub

        ''' <summary>The first scrollable row at the top of the view.</summary>
        Public Property TopRow() As Integer
            Get
                EnsureLayout()
                Dim y As Integer = FixedHeight() + mScrollY
                For r As Integer = mFixedRows To mRowList.Count - 1
                    If mRowTops(r + 1) > y Then Return r
                Next
                Return mRowList.Count - 1
            End Get
            Set(ByVal value As Integer)
                EnsureLayout()
                If value < mFixedRows OrElse value >= mRowList.Count Then Return
                ScrollTo(mScrollX, mRowTops(value) - FixedHeight())
            End Set
        End Property

        Public Property LeftCol() As Integer
            Get
                EnsureLayout()
                Dim x As Integer = FixedWidth() + mScrollX
                For c As Integer = mFixedCols To mColList.Count - 1
                    If mColLefts(c + 1) > x Then Return c
                Next
                Return mColList.Count - 1
            End Get
            Set(ByVal value As Integer)
                EnsureLayout()
                If value < mFixedCols OrElse value >= mColList.Count Then Return
                ScrollTo(mColLefts(value) - FixedWidth(), mScrollY)
            End Set
        End Property

        ''' <summary>Scrolls so that a cell is in view.</summary>
        Friend Sub ShowCell(ByVal r As Integer, ByVal c As Integer)
            If Not IsHandleCreated OrElse Not ValidCell(r, c) Then Return
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            Dim y As Integer = mScrollY
            Dim x As Integer = mScrollX
            If r >= mFixedRows Then
                Dim top As Integer = mRowTops(r) - FixedHeight()
                Dim bottom As Integer = mRowTops(r + 1) - FixedHeight()
                Dim viewH As Integer = area.Height - FixedHeight()
                If top < y Then
                    y = top
                ElseIf bottom > y + viewH Then
                    y = bottom - viewH
                End If
            End If
            If c >= mFixedCols Then
                Dim lft As Integer = mColLefts(c) - FixedWidth()
                Dim rgt As Integer = mColLefts(c + 1) - FixedWidth()
                Dim viewW As Integer = area.Width - FixedWidth()
                If lft < x Then
                    x = lft
                ElseIf rgt > x + viewW Then
                    x = Math.Min(lft, rgt - viewW)
                End If
            End If
            ScrollTo(x, y)
        End Sub

        ''' <summary>Where a cell is on screen; Width or Height 0 when it is not shown.</summary>
        Friend Function CellRect(ByVal r As Integer, ByVal c As Integer) As Rectangle
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            Dim y As Integer = mRowTops(r) + area.Top
            If r >= mFixedRows Then y -= mScrollY
            Dim x As Integer = mColLefts(c) + area.Left
            If c >= mFixedCols Then x -= mScrollX
            Dim w As Integer = mColLefts(c + 1) - mColLefts(c)
            If mExtendLastCol AndAlso c = mColList.Count - 1 Then w = Math.Max(w, area.Right - x)
            Return New Rectangle(x, y, w, mRowTops(r + 1) - mRowTops(r))
        End Function

        ''' <summary>The cell under a point, or -1.</summary>
        Friend Sub HitTest(ByVal pt As Point, ByRef r As Integer, ByRef c As Integer)
            EnsureLayout()
            r = -1
            c = -1
            Dim area As Rectangle = CellArea()
            If Not area.Contains(pt) Then Return
            Dim y As Integer = pt.Y - area.Top
            If y >= FixedHeight() Then y += mScrollY
            Dim x As Integer = pt.X - area.Left
            If x >= FixedWidth() Then x += mScrollX
            For i As Integer = 0 To mRowList.Count - 1
                If y >= mRowTops(i) AndAlso y < mRowTops(i + 1) Then
                    r = i
                    Exit For
                End If
            Next
            For i As Integer = 0 To mColList.Count - 1
                If x >= mColLefts(i) AndAlso x < mColLefts(i + 1) Then
                    c = i
                    Exit For
                End If
            Next
            If c < 0 AndAlso mExtendLastCol AndAlso mColList.Count > 0 AndAlso x >= mColLefts(mColList.Count) Then c = mColList.Count - 1
            If r < 0 Then c = -1
            If c < 0 Then r = -1
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            mLayoutDirty = True
            EnsureLayout()
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            LayoutChanged()
        End Sub

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mUpdating > 0 Then Return
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = CellArea()
            Using bk As New SolidBrush(mBackColorBkg)
                g.FillRectangle(bk, ClientRectangle)
            End Using
            If mRowList.Count > 0 AndAlso mColList.Count > 0 Then
                Dim fh As Integer = FixedHeight()
                Dim fw As Integer = FixedWidth()
                ' Scrollable cells, then fixed columns, fixed rows and the corner on top.
                PaintBlock(g, Rectangle.Intersect(area, New Rectangle(area.Left + fw, area.Top + fh, area.Width - fw, area.Height - fh)), mFixedRows, mRowList.Count - 1, mFixedCols, mColList.Count - 1)
                PaintBlock(g, Rectangle.Intersect(area, New Rectangle(area.Left, area.Top + fh, fw, area.Height - fh)), mFixedRows, mRowList.Count - 1, 0, mFixedCols - 1)
                PaintBlock(g, Rectangle.Intersect(area, New Rectangle(area.Left + fw, area.Top, area.Width - fw, fh)), 0, mFixedRows - 1, mFixedCols, mColList.Count - 1)
                PaintBlock(g, Rectangle.Intersect(area, New Rectangle(area.Left, area.Top, fw, fh)), 0, mFixedRows - 1, 0, mFixedCols - 1)
            End If
            If mDragMode = 2 Then
                Dim target As Integer = DropColumn(PointToClient(Cursor.Position).X)
                If target >= 0 Then
                    Dim x As Integer = If(target < mColList.Count, CellRect(0, target).Left, CellRect(0, mColList.Count - 1).Right)
                    g.FillRectangle(Brushes.Red, x - 1, area.Top, 3, area.Height)
                End If
            End If
            If BorderWidth > 0 Then
                Dim bs As ButtonBorderStyle = If(mBorderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle, ButtonBorderStyle.Solid, If(mBorderStyle = Util.BaseControls.BorderStyleEnum.Raised3D, ButtonBorderStyle.Outset, ButtonBorderStyle.Inset))
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, bs)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintBlock(ByVal g As Graphics, ByVal clip As Rectangle, ByVal r1 As Integer, ByVal r2 As Integer, ByVal c1 As Integer, ByVal c2 As Integer)
            If clip.Width <= 0 OrElse clip.Height <= 0 OrElse r2 < r1 OrElse c2 < c1 Then Return
            Dim saved As Drawing2D.GraphicsState = g.Save()
            g.SetClip(clip)
            If r1 >= mFixedRows Then
                ' First row reaching into view, by bisection over the row tops.
                Dim lo As Integer = r1
                Dim hi As Integer = r2
                Dim y As Integer = FixedHeight() + mScrollY
                While lo < hi
                    Dim mid As Integer = (lo + hi) \ 2
                    If mRowTops(mid + 1) > y Then hi = mid Else lo = mid + 1
                End While
                r1 = lo
            End If
            For r As Integer = r1 To r2
                If mRowTops(r + 1) = mRowTops(r) Then Continue For
                Dim rowRc As Rectangle = CellRect(r, c1)
                If rowRc.Bottom <= clip.Top Then Continue For
                If rowRc.Top >= clip.Bottom Then Exit For
                Dim c As Integer = c1
                While c <= c2
                    Dim rc As Rectangle = CellRect(r, c)
                    If rc.Width > 0 AndAlso rc.Right > clip.Left AndAlso rc.Left < clip.Right Then
                        c = PaintCellSpill(g, r, c, c2, rc)
                    End If
                    c += 1
                End While
            Next
            g.Restore(saved)
        End Sub

        ''' <summary>Paints a cell; with spill merging its text may run over empty cells to its right,
        ''' which are painted with it. Returns the last column painted.</summary>
        Private Function PaintCellSpill(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal cLast As Integer, ByVal rc As Rectangle) As Integer
            Dim last As Integer = c
            If mSpill AndAlso r >= mFixedRows AndAlso CellText(r, c).Length > 0 Then
                Dim need As Integer = MeasureCell(r, c, 0).Width + 4
                Dim wide As Rectangle = rc
                While wide.Width < need AndAlso last < cLast AndAlso CellText(r, last + 1).Length = 0
                    last += 1
                    Dim nrc As Rectangle = CellRect(r, last)
                    PaintCell(g, r, last, nrc, True)
                    wide.Width = nrc.Right - wide.Left
                End While
                If last > c Then
                    DrawCellParts(g, r, c, rc, "", Nothing, DrawCellFlags.Background Or DrawCellFlags.Border)
                    Dim cd As CellData = CellAt(r, c, False)
                    Using br As New SolidBrush(If(cd.ForeColor.IsEmpty, ForeColor, cd.ForeColor))
                        Dim sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(cd.Text, Font, br, New RectangleF(wide.Left + 2, wide.Top, wide.Width - 4, wide.Height), sf)
                        sf.Dispose()
                    End Using
                    Return last
                End If
            End If
            PaintCell(g, r, c, rc, True)
            Return last
        End Function

        Private Sub PaintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal onScreen As Boolean)
            Dim txt As String = CellText(r, c)
            Dim done As Boolean = False
            If mDrawMode = DrawModeEnum.OwnerDraw Then
                Dim e As New OwnerDrawCellEventArgs(Me, g, r, c, rc, txt, Nothing)
                ' Only a subclass overriding OnOwnerDrawCell takes part in owner drawing, because
                ' no OwnerDrawCell event is raised here. In the library, OwnerDraw mode raises
                ' OwnerDrawCell for handlers, which can paint the cell or leave it to the grid.
                OnOwnerDrawCell(e)
                done = e.Handled
            End If
            If Not done Then DrawCellParts(g, r, c, rc, txt, Nothing, DrawCellFlags.All)
            If onScreen AndAlso mShowOutline AndAlso c = mOutlineCol AndAlso r >= mFixedRows AndAlso mRowList(r).IsNode Then
                Dim box As Rectangle = OutlineButton(rc)
                g.FillRectangle(SystemBrushes.Window, box)
                Using p As New Pen(mTreeColor)
                    g.DrawRectangle(p, box)
                    Dim my As Integer = box.Top + box.Height \ 2
                    Dim mx As Integer = box.Left + box.Width \ 2
                    g.DrawLine(Pens.Black, box.Left + 2, my, box.Right - 2, my)
                    If mRowList(r).Collapsed Then g.DrawLine(Pens.Black, mx, box.Top + 2, mx, box.Bottom - 2)
                End Using
            End If
        End Sub

        Private Function OutlineButton(ByVal rc As Rectangle) As Rectangle
            Return New Rectangle(rc.Left + 3, rc.Top + (rc.Height - 9) \ 2, 8, 8)
        End Function

        ''' <summary>Paints a cell, or parts of it, the grid's own way.</summary>
        Friend Sub DrawCellParts(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal txt As String, ByVal img As Image, ByVal flags As DrawCellFlags)
            Dim cd As CellData = CellAt(r, c, False)
            Dim isFixed As Boolean = r < mFixedRows OrElse c < mFixedCols
            ' Only Never is tested, so WithFocus highlights exactly like Always, even while
            ' another control has focus. In the library, WithFocus shows the highlight only while
            ' the grid has focus.
            Dim selected As Boolean = Not isFixed AndAlso mHighLight <> HighLightEnum.Never AndAlso _
                (Selection.Contains(r, c) OrElse mRowList(r).Selected)
            If (flags And DrawCellFlags.Background) <> 0 Then
                Dim bc As Color
                If selected Then
                    bc = SystemColors.Highlight
                ElseIf cd IsNot Nothing AndAlso Not cd.BackColor.IsEmpty Then
                    bc = cd.BackColor
                ElseIf isFixed Then
                    bc = mBackColorFixed
                Else
                    bc = BackColor
                End If
                Using br As New SolidBrush(bc)
                    g.FillRectangle(br, rc)
                End Using
            End If
            If (flags And DrawCellFlags.Content) <> 0 Then
                Dim inner As Rectangle = Rectangle.Inflate(rc, -2, -1)
                Dim align As Integer = -1
                If cd IsNot Nothing Then align = cd.Alignment
                If align < 0 Then align = If(r < mFixedRows, mColList(c).FixedAlignment, mColList(c).Alignment)
                If cd IsNot Nothing AndAlso cd.Checked <> 0 Then
                    Dim pa As Integer = If(cd.PictureAlignment < 0, 1, cd.PictureAlignment)
                    Dim bx As New Rectangle(0, rc.Top + (rc.Height - 13) \ 2, 13, 13)
                    Select Case pa \ 3
                        Case 0 : bx.X = inner.Left : inner.X += 16 : inner.Width -= 16
                        Case 1 : bx.X = rc.Left + (rc.Width - 13) \ 2
                        Case Else : bx.X = inner.Right - 13 : inner.Width -= 16
                    End Select
                    Dim st As ButtonState = ButtonState.Normal
                    If cd.Checked = 1 OrElse cd.Checked = 3 Then st = ButtonState.Checked
                    If cd.Checked = 5 Then st = ButtonState.Checked Or ButtonState.Inactive
                    ControlPaint.DrawCheckBox(g, bx, st Or ButtonState.Flat)
                End If
                If img IsNot Nothing Then
                    g.DrawImage(img, inner.Left, rc.Top + (rc.Height - img.Height) \ 2, img.Width, img.Height)
                    inner.X += img.Width + 2
                    inner.Width -= img.Width + 2
                End If
                If Not String.IsNullOrEmpty(txt) Then
                    If align < 0 OrElse align > 8 Then align = If(IsNumeric(txt), 7, 1)
                    Dim fc As Color = ForeColor
                    If selected Then
                        fc = SystemColors.HighlightText
                    ElseIf cd IsNot Nothing AndAlso Not cd.ForeColor.IsEmpty Then
                        fc = cd.ForeColor
                    End If
                    Dim sf As New StringFormat()
                    sf.Alignment = CType(align \ 3, StringAlignment)
                    sf.LineAlignment = CType(align Mod 3, StringAlignment)
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    If Not mWordWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
                    Dim f As Font = Font
                    If cd IsNot Nothing AndAlso cd.FontBold Then f = New Font(Font, FontStyle.Bold)
                    Using br As New SolidBrush(fc)
                        g.DrawString(txt, f, br, inner, sf)
                    End Using
                    If f IsNot Font Then f.Dispose()
                    sf.Dispose()
                End If
            End If
            If (flags And DrawCellFlags.Border) <> 0 Then
                Using p As New Pen(If(isFixed, mGridColorFixed, mGridColor))
                    g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
                    g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                End Using
            End If
        End Sub

        ''' <summary>Called for each cell when DrawMode is OwnerDraw.</summary>
        Protected Overridable Sub OnOwnerDrawCell(ByVal e As OwnerDrawCellEventArgs)
        End Sub

#End Region

#Region "Selection, mouse and keys"

        Private Sub SelectionChanged()
            Repaint()
            OnSelChange(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnSelChange(ByVal e As EventArgs)
            RaiseEvent SelChange(Me, e)
        End Sub

        Protected Overridable Sub OnMouseEnterCell(ByVal e As RowColEventArgs)
        End Sub

        Protected Overridable Sub OnMouseLeaveCell(ByVal e As RowColEventArgs)
        End Sub

        Private Sub MoveCursor(ByVal r As Integer, ByVal c As Integer, ByVal extend As Boolean)
            If Not ValidCell(r, c) Then Return
            If extend AndAlso mAllowSelection AndAlso mRow >= 0 AndAlso mCol >= 0 Then
                mRowSel = r
                mColSel = c
            Else
                mRow = r
                mCol = c
                mRowSel = r
                mColSel = c
            End If
            ShowCell(r, c)
            SelectionChanged()
        End Sub

        ''' <summary>The next shown row from r in direction dir, staying out of the fixed rows.</summary>
        Private Function NextShownRow(ByVal r As Integer, ByVal dir As Integer, ByVal count As Integer) As Integer
            EnsureLayout()
            Dim result As Integer = r
            Dim i As Integer = r
            While count > 0
                i += dir
                If i < mFixedRows OrElse i >= mRowList.Count Then Exit While
                If mRowTops(i + 1) > mRowTops(i) Then
                    result = i
                    count -= 1
                End If
            End While
            Return result
        End Function

        Private Function NextShownCol(ByVal c As Integer, ByVal dir As Integer) As Integer
            EnsureLayout()
            Dim i As Integer = c + dir
            While i >= mFixedCols AndAlso i < mColList.Count
                If mColLefts(i + 1) > mColLefts(i) Then Return i
                i += dir
            End While
            Return c
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim bm As New BeforeMouseDownEventArgs(e)
            RaiseEvent BeforeMouseDown(Me, bm)
            If bm.Cancel Then Return
            If Not Focused Then Focus()
            FinishEditing(True)
            If mEditor IsNot Nothing Then Return
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If e.Button = MouseButtons.Left AndAlso r >= 0 Then
                Dim rc As Rectangle = CellRect(r, c)
                ' Any value other than None lets the edges of the header cells resize columns,
                ' including Rows, and no row edge is ever dragged. In the library, Rows resizes
                ' rows only and Both resizes both.
                If r < mFixedRows AndAlso mAllowResizing <> AllowResizingEnum.None Then
                    Dim edgeCol As Integer = -1
                    If e.X >= rc.Right - 3 Then edgeCol = c
                    If e.X <= rc.Left + 2 AndAlso c > 0 Then edgeCol = c - 1
                    If edgeCol >= 0 Then
                        mDragMode = 3
                        mDragCol = edgeCol
                        mDragStartX = e.X
                        mDragStartWidth = mColList(edgeCol).Width
                        MyBase.OnMouseDown(e)
                        Return
                    End If
                End If
                If mShowOutline AndAlso c = mOutlineCol AndAlso r >= mFixedRows AndAlso mRowList(r).IsNode AndAlso _
                        OutlineButton(rc).Contains(e.Location) Then
                    mRowList(r).Collapsed = Not mRowList(r).Collapsed
                    LayoutChanged()
                ElseIf r < mFixedRows AndAlso c >= mFixedCols Then
                    ' Only exactly Columns starts a column drag, so Both moves nothing here and
                    ' rows can never be dragged. In the library, Rows and Both also let the user
                    ' move rows.
                    If mAllowDragging = AllowDraggingEnum.Columns Then
                        mDragMode = 2
                        mDragCol = c
                        mDragStartX = e.X
                    End If
                    Dim last As Integer = mRowList.Count - 1
                    If last >= mFixedRows Then
                        mRow = NextShownRow(mFixedRows - 1, 1, 1)
                        mRowSel = last
                        mCol = c
                        mColSel = c
                        SelectionChanged()
                    End If
                ElseIf c < mFixedCols AndAlso r >= mFixedRows Then
                    If mColList.Count > mFixedCols Then
                        mRow = r
                        mRowSel = r
                        mCol = mFixedCols
                        mColSel = mColList.Count - 1
                        SelectionChanged()
                    End If
                ElseIf r >= mFixedRows AndAlso c >= mFixedCols Then
                    MoveCursor(r, c, (ModifierKeys And Keys.Shift) = Keys.Shift)
                    mDragMode = 1
                    Dim cd As CellData = CellAt(r, c, False)
                    If cd IsNot Nothing AndAlso cd.Checked <> 0 AndAlso CanEdit(r, c) Then ToggleCheck(r, c)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r <> mMouseRow OrElse c <> mMouseCol Then
                ' OnMouseEnterCell and OnMouseLeaveCell have empty bodies here. Unlike the
                ' library, no MouseEnterCell or MouseLeaveCell event reaches handlers unless a
                ' subclass overrides these methods.
                If mMouseRow >= 0 Then OnMouseLeaveCell(New RowColEventArgs(mMouseRow, mMouseCol))
                mMouseRow = r
                mMouseCol = c
                If r >= 0 Then OnMouseEnterCell(New RowColEventArgs(r, c))
            End If
            Select Case mDragMode
                Case 1
                    If e.Button = MouseButtons.Left AndAlso r >= mFixedRows AndAlso c >= mFixedCols AndAlso _
                            (r <> mRowSel OrElse c <> mColSel) Then MoveCursor(r, c, True)
                Case 2
                    Invalidate()
                Case 3
                    mColList(mDragCol).WidthValue = Math.Max(0, mDragStartWidth + e.X - mDragStartX)
                    LayoutChanged()
            End Select
            If mDragMode = 0 AndAlso r >= 0 AndAlso r < mFixedRows AndAlso mAllowResizing <> AllowResizingEnum.None Then
                Dim rc As Rectangle = CellRect(r, c)
                Cursor = If(e.X >= rc.Right - 3 OrElse (e.X <= rc.Left + 2 AndAlso c > 0), Cursors.VSplit, Cursors.Default)
            ElseIf mDragMode = 0 Then
                Cursor = Cursors.Default
            End If
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>The column a dragged column would be put before (Count for the end), or -1.</summary>
        Private Function DropColumn(ByVal x As Integer) As Integer
            For c As Integer = mFixedCols To mColList.Count - 1
                Dim rc As Rectangle = CellRect(0, c)
                If rc.Width > 0 AndAlso x < rc.Left + rc.Width \ 2 Then Return c
            Next
            Return mColList.Count
        End Function

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If mDragMode = 2 AndAlso Math.Abs(e.X - mDragStartX) > 4 Then
                Dim target As Integer = DropColumn(e.X)
                If target > mDragCol Then target -= 1
                If target >= mFixedCols Then
                    MoveColumn(mDragCol, target)
                    mCol = target
                    mColSel = target
                    SelectionChanged()
                End If
            End If
            If mDragMode = 2 Then Invalidate()
            mDragMode = 0
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            If mMouseRow >= 0 Then OnMouseLeaveCell(New RowColEventArgs(mMouseRow, mMouseCol))
            mMouseRow = -1
            mMouseCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            Dim r, c As Integer
            HitTest(PointToClient(Cursor.Position), r, c)
            If r >= mFixedRows AndAlso c >= mFixedCols AndAlso r = mRow AndAlso c = mCol Then StartEditing(r, c, Nothing)
            MyBase.OnDoubleClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            If mVBar.Visible Then ScrollTo(mScrollX, mScrollY - Math.Sign(e.Delta) * 3 * DefaultRowHeight)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Enter
                    Return True
                Case Keys.Tab
                    Return mTabCells
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' A character typed into an editable cell starts the editor (OnKeyPress), not the form's mnemonics.
        Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
            Return (Not Char.IsControl(charCode) AndAlso CanEdit(mRow, mCol)) OrElse MyBase.IsInputChar(charCode)
        End Function

        Friend mTabCells As Boolean

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mRowList.Count <= mFixedRows OrElse mColList.Count <= mFixedCols Then Return
            Dim r As Integer = If(e.Shift AndAlso mRowSel >= 0, mRowSel, mRow)
            Dim c As Integer = If(e.Shift AndAlso mColSel >= 0, mColSel, mCol)
            If r < mFixedRows Then r = NextShownRow(mFixedRows - 1, 1, 1)
            If c < mFixedCols Then c = mFixedCols
            Dim page As Integer = Math.Max(1, (CellArea().Height - FixedHeight()) \ DefaultRowHeight)
            Select Case e.KeyCode
                Case Keys.Up : r = NextShownRow(r, -1, 1)
                Case Keys.Down : r = NextShownRow(r, 1, 1)
                Case Keys.Left : c = NextShownCol(c, -1)
                Case Keys.Right : c = NextShownCol(c, 1)
                Case Keys.PageUp : r = NextShownRow(r, -1, page)
                Case Keys.PageDown : r = NextShownRow(r, 1, page)
                Case Keys.Home : c = mFixedCols
                Case Keys.End : c = mColList.Count - 1
                Case Keys.Tab
                    c = NextShownCol(c, If(e.Shift, -1, 1))
                    MoveCursor(r, c, False)
                    e.Handled = True
                    Return
                Case Keys.F2, Keys.Enter
                    If mRow >= mFixedRows AndAlso mCol >= mFixedCols Then StartEditing(mRow, mCol, Nothing)
                    e.Handled = True
                    Return
                Case Keys.Space
                    Dim cd As CellData = CellAt(mRow, mCol, False)
                    If cd IsNot Nothing AndAlso cd.Checked <> 0 AndAlso CanEdit(mRow, mCol) Then ToggleCheck(mRow, mCol)
                    Return
                Case Else
                    Return
            End Select
            MoveCursor(r, c, e.Shift)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c Then Return
            If mRow >= mFixedRows AndAlso mCol >= mFixedCols Then
                StartEditing(mRow, mCol, e.KeyChar.ToString())
                e.Handled = True
            End If
        End Sub

#End Region

#Region "Editing"

        Friend Property EditableLevel() As Integer
            Get
                Return If(mAllowEditing, 2, 0)
            End Get
            Set(ByVal value As Integer)
                AllowEditing = value <> 0
            End Set
        End Property

        Private Function CanEdit(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return mAllowEditing AndAlso ValidCell(r, c) AndAlso r >= mFixedRows AndAlso c >= mFixedCols AndAlso mColList(c).AllowEditing
        End Function

        Private Sub ToggleCheck(ByVal r As Integer, ByVal c As Integer)
            Dim be As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, be)
            If be.Cancel Then Return
            Dim cd As CellData = CellAt(r, c, True)
            Select Case cd.Checked
                Case 1 : cd.Checked = 2
                Case 2 : cd.Checked = 1
                Case 3 : cd.Checked = 4
                Case 4, 5 : cd.Checked = 3
            End Select
            Repaint()
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        ''' <summary>Opens the editor on a cell when the grid and the program allow it.</summary>
        Friend Sub StartEditing(ByVal r As Integer, ByVal c As Integer, ByVal firstChar As String)
            If Not CanEdit(r, c) OrElse mEditor IsNot Nothing Then Return
            Dim cdChk As CellData = CellAt(r, c, False)
            If cdChk IsNot Nothing AndAlso cdChk.Checked <> 0 Then Return
            Dim be As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, be)
            If be.Cancel Then Return
            ShowCell(r, c)
            Dim current As String = CellText(r, c)
            Dim ed As Control
            If mComboList.Length > 0 Then
                Dim cb As New ComboBox
                cb.Items.AddRange(mComboList.Split("|"c))
                If cb.Items.Contains(current) Then
                    cb.DropDownStyle = ComboBoxStyle.DropDownList
                    cb.SelectedItem = current
                Else
                    cb.DropDownStyle = ComboBoxStyle.DropDown
                    cb.Text = current
                End If
                AddHandler cb.DropDownClosed, AddressOf EditorComboClosed
                ed = cb
            Else
                Dim tb As New TextBox
                tb.BorderStyle = System.Windows.Forms.BorderStyle.None
                tb.Text = If(firstChar, current)
                ed = tb
            End If
            ed.Font = Font
            Dim rc As Rectangle = CellRect(r, c)
            ed.Bounds = New Rectangle(rc.Left + 1, rc.Top + 1, Math.Max(10, rc.Width - 2), Math.Max(10, rc.Height - 2))
            mEditor = ed
            mEditRow = r
            mEditCol = c
            RaiseEvent SetupEditor(Me, New RowColEventArgs(r, c))
            AddHandler ed.KeyDown, AddressOf EditorKeyDown
            AddHandler ed.Leave, AddressOf EditorLeave
            Controls.Add(ed)
            ed.BringToFront()
            ed.Focus()
            If TypeOf ed Is TextBox Then
                Dim tb As TextBox = CType(ed, TextBox)
                If firstChar IsNot Nothing Then tb.SelectionStart = tb.TextLength Else tb.SelectAll()
            End If
        End Sub

        ''' <summary>Ends an edit: with save the text is validated (ValidateEdit may keep the editor open) and stored.
        ''' Returns False when the editor stays open.</summary>
        Friend Function FinishEditing(ByVal save As Boolean) As Boolean
            If mEditor Is Nothing OrElse mEnding Then Return True
            mEnding = True
            Try
                Dim r As Integer = mEditRow
                Dim c As Integer = mEditCol
                If save Then
                    Dim ve As New ValidateEditEventArgs(r, c)
                    RaiseEvent ValidateEdit(Me, ve)
                    If ve.Cancel Then
                        mEditor.Focus()
                        Return False
                    End If
                    If ValidCell(r, c) Then CellAt(r, c, True).Text = mEditor.Text
                End If
                Dim ed As Control = mEditor
                mEditor = Nothing
                mEditRow = -1
                mEditCol = -1
                Dim hadFocus As Boolean = ed.ContainsFocus
                Controls.Remove(ed)
                ed.Dispose()
                If hadFocus Then Focus()
                Invalidate()
                If save Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return True
            Finally
                mEnding = False
            End Try
        End Function

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            RaiseEvent KeyDownEdit(Me, New KeyEditEventArgs(e.KeyData))
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    e.SuppressKeyPress = True
                    FinishEditing(True)
                Case Keys.Escape
                    e.Handled = True
                    e.SuppressKeyPress = True
                    FinishEditing(False)
                Case Keys.Tab
                    e.Handled = True
                    e.SuppressKeyPress = True
                    If FinishEditing(True) Then MoveCursor(mRow, NextShownCol(mCol, If(e.Shift, -1, 1)), False)
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is TextBox Then
                        e.Handled = True
                        If FinishEditing(True) Then MoveCursor(NextShownRow(mRow, If(e.KeyCode = Keys.Up, -1, 1), 1), mCol, False)
                    End If
            End Select
        End Sub

        Private Sub EditorLeave(ByVal sender As Object, ByVal e As EventArgs)
            If sender Is mEditor Then FinishEditing(True)
        End Sub

        ''' <summary>After the list closes the choice is still only in the editor; a picked item is
        ''' then stored once the list has finished closing.</summary>
        Private Sub EditorComboClosed(ByVal sender As Object, ByVal e As EventArgs)
            If sender IsNot mEditor Then Return
            RaiseEvent ComboCloseUp(Me, New RowColEventArgs(mEditRow, mEditCol))
            If CType(sender, ComboBox).SelectedIndex >= 0 Then
                BeginInvoke(New Action(Sub() If sender Is mEditor Then FinishEditing(True)))
            End If
        End Sub

#End Region


        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
