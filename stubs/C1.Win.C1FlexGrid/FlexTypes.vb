' Stand-in for the ComponentOne FlexGrid library (C1.Win.C1FlexGrid): the enums, event
' arguments, rows, columns, ranges and styles that the program's grids use.
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2010Silver = 1
    End Enum

    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
    End Enum

    Public Enum AllowSortingEnum
        None = 0
    End Enum

    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
    End Enum

    Public Enum AllowMergingEnum
        None = 0
    End Enum

    Public Enum AutoSizeFlags
        None = 0
    End Enum

    Public Enum CheckEnum
        Checked = 1
        Unchecked = 2
    End Enum

    <Flags()> Public Enum ClearFlags
        Content = 1
    End Enum

    <Flags()> Public Enum DrawCellFlags
        Background = 1
        Border = 2
        Content = 4
        All = 7
    End Enum

    Public Enum DrawModeEnum
        Normal = 0
        OwnerDraw = 1
    End Enum

    <Flags()> Public Enum EditFlags
        None = 0
    End Enum

    Public Enum HighLightEnum
        Never = 0
        Always = 1
        flexHighlightNever = Never
    End Enum

    Public Enum ShowButtonsEnum
        Never = 0
        Always = 1
    End Enum

    Public Enum ShowSortPositionEnum
        None = 0
    End Enum

    ''' <summary>Row and column of a grid event; Cancel stops what the grid was about to do.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal r As Integer, ByVal c As Integer)
            Row = r
            Col = c
        End Sub
    End Class

    ''' <summary>Raised before an edit is stored; Cancel keeps the editor open.</summary>
    Public Class ValidateEditEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal r As Integer, ByVal c As Integer)
            Row = r
            Col = c
        End Sub
    End Class

    ''' <summary>Raised before the grid handles a mouse press; Cancel leaves it unhandled.</summary>
    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs
        Public Button As MouseButtons
        Public X As Integer
        Public Y As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal e As MouseEventArgs)
            Button = e.Button
            X = e.X
            Y = e.Y
        End Sub
    End Class

    ''' <summary>A key pressed in the cell editor.</summary>
    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public Sub New(ByVal keyData As Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    ''' <summary>One cell about to be painted. Set Handled when the cell is fully drawn.</summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Private mGrid As C1FlexGridBase
        Public ReadOnly Graphics As Graphics
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer
        Public ReadOnly Bounds As Rectangle
        Public Text As String
        Public Image As Image
        Public Handled As Boolean

        Friend Sub New(ByVal grid As C1FlexGridBase, ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal txt As String, ByVal img As Image)
            mGrid = grid
            Graphics = g
            Row = r
            Col = c
            Bounds = rc
            Text = txt
            Image = img
        End Sub

        ''' <summary>Paints the given parts of the cell the grid's own way.</summary>
        Public Sub DrawCell(ByVal flags As DrawCellFlags)
            mGrid.DrawCellParts(Graphics, Row, Col, Bounds, Text, Image, flags)
        End Sub
    End Class

    ''' <summary>A rectangle of cells; the corners are kept in order.</summary>
    Public Structure CellRange
        Friend r1 As Integer
        Friend c1 As Integer
        Friend r2 As Integer
        Friend c2 As Integer

        ''' <summary>
        ''' Unlike C1FlexGrid, whose CellRange keeps r1/c1 and r2/c2 as given (a selection's anchor
        ''' may lie below or right of its other corner, and Normalize puts them in order), this stub
        ''' sorts the corners here, so r1 &lt;= r2 and c1 &lt;= c2 always hold.
        ''' </summary>
        Friend Sub New(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            r1 = Math.Min(row1, row2)
            r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2)
            c2 = Math.Max(col1, col2)
        End Sub

        Public Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= r1 AndAlso row <= r2 AndAlso col >= c1 AndAlso col <= c2 AndAlso r1 >= 0 AndAlso c1 >= 0
        End Function
    End Structure

    ''' <summary>A named style of the grid.</summary>
    Public Class CellStyle
        Private mName As String
        Friend Sub New(ByVal n As String)
            mName = n
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property
    End Class

    Public Class CellStyleCollection
        Private mList As New List(Of CellStyle)
        Friend Sub Add(ByVal s As CellStyle)
            mList.Add(s)
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As CellStyle
            Get
                Return mList(index)
            End Get
        End Property
    End Class

    ''' <summary>What one cell holds.</summary>
    Friend Class CellData
        Friend Text As String = ""
        Friend Data As Object
        Friend Checked As Integer
        Friend BackColor As Color = Color.Empty
        Friend ForeColor As Color = Color.Empty
        Friend Alignment As Integer = -1
        Friend PictureAlignment As Integer = -1
        Friend FontBold As Boolean
        Friend Style As CellStyle
    End Class

    ''' <summary>A grid row: its cells (kept by column, so columns can move), height and outline state.</summary>
    Public Class Row
        Friend Cells As Dictionary(Of Column, CellData)
        Friend Height As Integer = -1
        Friend Hidden As Boolean
        Friend UserData As Object
        Friend Level As Integer
        Friend IsNode As Boolean
        Friend Collapsed As Boolean
        Friend Selected As Boolean

        Friend Function GetCell(ByVal col As Column, ByVal create As Boolean) As CellData
            Dim cd As CellData = Nothing
            If Cells IsNot Nothing AndAlso Cells.TryGetValue(col, cd) Then Return cd
            If Not create Then Return Nothing
            If Cells Is Nothing Then Cells = New Dictionary(Of Column, CellData)
            cd = New CellData
            Cells(col) = cd
            Return cd
        End Function
    End Class

    ''' <summary>A grid column: width, position and column-wide settings.</summary>
    Public Class Column
        Friend Grid As C1FlexGridBase
        Friend WidthValue As Integer = -1
        Friend Alignment As Integer = -1
        Friend FixedAlignment As Integer = -1
        Friend UserData As Object

        Friend Sub New(ByVal g As C1FlexGridBase)
            Grid = g
        End Sub

        Public Property Width() As Integer
            Get
                If WidthValue < 0 Then Return Grid.DefaultColWidth
                Return WidthValue
            End Get
            Set(ByVal value As Integer)
                WidthValue = value
                Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>Distance from the grid's first column to this column's left edge.</summary>
        Public ReadOnly Property Left() As Integer
            Get
                Return Grid.ColLeft(Grid.mColList.IndexOf(Me))
            End Get
        End Property

        Public Property AllowEditing() As Boolean = True
    End Class

    Public Class ColumnCollection
        Private mGrid As C1FlexGridBase
        Friend Sub New(ByVal g As C1FlexGridBase)
            mGrid = g
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return mGrid.mColList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return mGrid.mColList(index)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Private mGrid As C1FlexGridBase
        Friend Sub New(ByVal g As C1FlexGridBase)
            mGrid = g
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return mGrid.mRowList.Count
            End Get
        End Property
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
        Light3D = 2
        Raised3D = 3
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid

    ''' <summary>An outline node: a row marked as a subtotal (group heading) row.</summary>
    Public Class Node
        Private mGrid As C1FlexGridBase
        Private mRow As Row
        Friend Sub New(ByVal g As C1FlexGridBase, ByVal r As Row)
            mGrid = g
            mRow = r
        End Sub
        Public Property Collapsed() As Boolean
            Get
                Return mRow.Collapsed
            End Get
            Set(ByVal value As Boolean)
                mRow.Collapsed = value
                mGrid.LayoutChanged()
            End Set
        End Property
    End Class

End Namespace
