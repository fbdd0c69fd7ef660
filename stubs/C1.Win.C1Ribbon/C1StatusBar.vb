' Stand-in for ComponentOne C1.Win.C1Ribbon (status bar and its items).
' Own code written from the program's callers: the status bar is a Windows Forms StatusStrip and
' its items are strip items.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Ribbon

    Public Enum VisualStyle
        Custom
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
        Windows7
    End Enum

    ''' <summary>A status bar of ribbon items.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip

        Private mVisualStyle As VisualStyle = VisualStyle.Office2010Silver

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                ' The value is only stored: this stub's look comes from the strip's renderer
                ' whatever the value, whereas the ComponentOne status bar repaints itself in the
                ' chosen visual style.
                mVisualStyle = value
            End Set
        End Property
    End Class

    ''' <summary>An item of a status bar: text and image drawn by the strip's renderer.</summary>
    Public Class RibbonItem
        Inherits ToolStripItem

        ''' <summary>The status bar that shows this item.</summary>
        Public ReadOnly Property StatusBar() As C1StatusBar
            Get
                Return TryCast(Owner, C1StatusBar)
            End Get
        End Property

        Public Property ToolTip() As String
            Get
                Return ToolTipText
            End Get
            Set(ByVal value As String)
                ToolTipText = value
            End Set
        End Property

        ''' <summary>The item's small image.</summary>
        Public Property SmallImage() As Image
            Get
                Return Image
            End Get
            Set(ByVal value As Image)
                Image = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Owner Is Nothing Then Exit Sub
            Dim r As ToolStripRenderer = Owner.Renderer
            Dim area As New Rectangle(Point.Empty, Size)
            Dim textRect As Rectangle = area
            If Image IsNot Nothing Then
                Dim imgRect As New Rectangle(2, (Height - Image.Height) \ 2, Image.Width, Image.Height)
                r.DrawItemImage(New ToolStripItemImageRenderEventArgs(e.Graphics, Me, Image, imgRect))
                textRect = New Rectangle(imgRect.Right + 2, 0, Math.Max(0, Width - imgRect.Right - 2), Height)
            End If
            If Text <> "" Then
                Dim args As New ToolStripItemTextRenderEventArgs(e.Graphics, Me, Text, textRect, ForeColor, Font, TextAlign)
                args.TextFormat = args.TextFormat Or TextFormatFlags.SingleLine
                r.DrawItemText(args)
            End If
        End Sub
    End Class

    ''' <summary>A status bar text.</summary>
    Public Class RibbonLabel
        Inherits RibbonItem
    End Class

    ''' <summary>A line between status bar items.</summary>
    Public Class RibbonSeparator
        Inherits RibbonItem

        Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
            Return New Size(6, MyBase.GetPreferredSize(constrainingSize).Height)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim x As Integer = Width \ 2
            e.Graphics.DrawLine(SystemPens.ControlDark, x, 3, x, Height - 4)
        End Sub
    End Class

    Public Class DrawItemEventArgs
        Inherits EventArgs

        Private ReadOnly mGraphics As Graphics
        Private ReadOnly mBounds As Rectangle
        Private ReadOnly mItem As RibbonItem

        Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal item As RibbonItem)
            mGraphics = graphics
            mBounds = bounds
            mItem = item
        End Sub

        Public ReadOnly Property Graphics() As Graphics
            Get
                Return mGraphics
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return mBounds
            End Get
        End Property

        ''' <summary>Paints the item's usual background.</summary>
        Public Sub DrawBackground()
            If mItem.Owner IsNot Nothing Then
                mItem.Owner.Renderer.DrawButtonBackground(New ToolStripItemRenderEventArgs(mGraphics, mItem))
            End If
        End Sub
    End Class

    Public Delegate Sub DrawItemEventHandler(ByVal sender As Object, ByVal e As DrawItemEventArgs)

    ''' <summary>A clickable status bar item; a DrawItem handler, when there is one, paints it.</summary>
    Public Class RibbonButton
        Inherits RibbonItem

        Private mDrawItem As DrawItemEventHandler

        Public Custom Event DrawItem As DrawItemEventHandler
            AddHandler(ByVal value As DrawItemEventHandler)
                mDrawItem = CType([Delegate].Combine(mDrawItem, value), DrawItemEventHandler)
                Invalidate()
            End AddHandler
            RemoveHandler(ByVal value As DrawItemEventHandler)
                mDrawItem = CType([Delegate].Remove(mDrawItem, value), DrawItemEventHandler)
                Invalidate()
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As DrawItemEventArgs)
                If mDrawItem IsNot Nothing Then mDrawItem.Invoke(sender, e)
            End RaiseEvent
        End Event

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mDrawItem Is Nothing Then
                If Owner IsNot Nothing Then Owner.Renderer.DrawButtonBackground(New ToolStripItemRenderEventArgs(e.Graphics, Me))
                MyBase.OnPaint(e)
            Else
                RaiseEvent DrawItem(Me, New DrawItemEventArgs(e.Graphics, New Rectangle(Point.Empty, Size), Me))
            End If
        End Sub
    End Class

    ''' <summary>A status bar item hosting a Windows Forms control.</summary>
    Public Class RibbonControlHost
        Inherits ToolStripControlHost

        Public Sub New(ByVal c As Control)
            MyBase.New(c)
        End Sub

        Public Property ToolTip() As String
            Get
                Return ToolTipText
            End Get
            Set(ByVal value As String)
                ToolTipText = value
            End Set
        End Property
    End Class

End Namespace
