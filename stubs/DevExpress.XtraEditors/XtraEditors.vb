' Stand-in for DevExpress.XtraEditors (the range control and the group control) and DevExpress.XtraTreeList (tree list):
' the range control shows the whole range of its client (a chart) and the part selected in it;
' dragging over it selects a new part and hands it to the client.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraEditors

    ''' <summary>A selected range of a RangeControl.</summary>
    Public Class RangeControlRange
        Public Property Minimum As Object
        Public Property Maximum As Object
        Public Property Owner As RangeControl

        Public Sub New()
        End Sub

        Public Sub New(ByVal minimum As Object, ByVal maximum As Object)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub
    End Class

    ''' <summary>A strip under a chart that selects the part of its X range that the chart shows.</summary>
    Public Class RangeControl
        Inherits Control
        Implements ISupportInitialize

        Private mClient As Object
        Private mSelected As RangeControlRange
        Private mDragFrom As Integer = -1
        Private mDragTo As Integer

        ''' <summary>
        ''' This factor is stored but never read in this stub, whereas the DevExpress RangeControl
        ''' uses it to cap how far its visible range can be scaled.
        ''' </summary>
        Public Property VisibleRangeMaximumScaleFactor As Double = 1.0


        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>The control whose range is shown; a chart hands its X range through IRangeControlClient.</summary>
        Public Property Client As Object
            Get
                Return mClient
            End Get
            Set(value As Object)
                mClient = value
                Invalidate()
            End Set
        End Property

        Public Property SelectedRange As RangeControlRange
            Get
                Return mSelected
            End Get
            Set(value As RangeControlRange)
                mSelected = value
                If value IsNot Nothing Then value.Owner = Me
                Invalidate()
            End Set
        End Property

        Private Function TotalRange(ByRef min As Double, ByRef max As Double) As Boolean
            Dim c As IRangeControlClient = TryCast(mClient, IRangeControlClient)
            If c Is Nothing OrElse Not c.GetRangeLimits(min, max) OrElse max <= min Then Return False
            Return True
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim r As Rectangle = Me.ClientRectangle
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, r)
            Dim min, max As Double
            Dim sel As Rectangle = Rectangle.Empty
            If mDragFrom >= 0 Then
                sel = Rectangle.FromLTRB(Math.Min(mDragFrom, mDragTo), 0, Math.Max(mDragFrom, mDragTo), r.Height)
            ElseIf TotalRange(min, max) AndAlso mSelected IsNot Nothing Then
                Dim a As Double = ToDouble(mSelected.Minimum, min)
                Dim b As Double = ToDouble(mSelected.Maximum, max)
                Dim x1 As Integer = CInt((Math.Max(a, min) - min) / (max - min) * r.Width)
                Dim x2 As Integer = CInt((Math.Min(b, max) - min) / (max - min) * r.Width)
                sel = Rectangle.FromLTRB(Math.Max(0, x1), 0, Math.Min(r.Width, x2), r.Height)
            End If
            If sel.Width > 0 Then
                Using b As New SolidBrush(Color.FromArgb(80, SystemColors.Highlight))
                    e.Graphics.FillRectangle(b, sel)
                End Using
                e.Graphics.DrawRectangle(SystemPens.Highlight, sel.X, sel.Y, sel.Width - 1, sel.Height - 1)
            End If
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, r.Width - 1, r.Height - 1)
        End Sub

        Private Shared Function ToDouble(ByVal value As Object, ByVal fallback As Double) As Double
            If value Is Nothing Then Return fallback
            Dim d As Double
            If Double.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
            Return fallback
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                mDragFrom = e.X
                mDragTo = e.X
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mDragFrom >= 0 Then
                mDragTo = Math.Max(0, Math.Min(Me.Width, e.X))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If mDragFrom >= 0 Then
                Dim min, max As Double
                If Math.Abs(mDragTo - mDragFrom) > 2 AndAlso Me.Width > 0 AndAlso TotalRange(min, max) Then
                    Dim a As Double = min + Math.Min(mDragFrom, mDragTo) / Me.Width * (max - min)
                    Dim b As Double = min + Math.Max(mDragFrom, mDragTo) / Me.Width * (max - min)
                    SelectedRange = New RangeControlRange(a, b)
                    CType(mClient, IRangeControlClient).SetSelectedRange(a, b)
                End If
                mDragFrom = -1
                Invalidate()
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A captioned group box that holds the controls put into it.</summary>
    Public Class GroupControl
        Inherits GroupBox
    End Class

End Namespace

Namespace DevExpress.XtraTreeList

    ''' <summary>A tree list: a Windows Forms tree view with columns.</summary>
    Public Class TreeList
        Inherits TreeView

        Public ReadOnly Property Columns As New List(Of Columns.TreeListColumn)
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class OptionsColumn
        Public Property FixedWidth As Boolean
    End Class

    ''' <summary>A column of a tree list.</summary>
    Public Class TreeListColumn
        Public Property Width As Integer = 75
        Public Property Visible As Boolean = True
        Public ReadOnly Property OptionsColumn As New OptionsColumn
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    ''' <summary>A node of a TreeList; the value of its first column is its text.</summary>
    Public Class TreeListNode
        Inherits TreeNode

        Public Sub SetValue(ByVal column As Object, ByVal value As Object)
            If column Is Nothing Then Return
            Dim list As TreeList = TryCast(Me.TreeView, TreeList)
            ' Only the first column's value reaches the node, as its text, and values given for
            ' any other column are dropped, unlike the DevExpress TreeList, which keeps a separate
            ' cell value for every column of a node.
            If list Is Nothing OrElse list.Columns.Count = 0 OrElse list.Columns(0) Is column Then Me.Text = Convert.ToString(value)
        End Sub

        Public Shadows ReadOnly Property Nodes As TreeListNodes
            Get
                Return New TreeListNodes(MyBase.Nodes)
            End Get
        End Property
    End Class

    ''' <summary>The child nodes of a node, as tree list nodes.</summary>
    Public Class TreeListNodes
        Implements IEnumerable

        Private ReadOnly mNodes As TreeNodeCollection

        Friend Sub New(ByVal nodes As TreeNodeCollection)
            mNodes = nodes
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mNodes.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As TreeListNode
            Get
                Return CType(mNodes(index), TreeListNode)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mNodes.GetEnumerator()
        End Function
    End Class

End Namespace
