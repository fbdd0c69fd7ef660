' Stand-in for ComponentOne C1.Win.C1Command (command menus, context menu, main menu, toolbar, command dock).
' Own code written from the program's callers, on the Windows Forms strip classes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    ''' <summary>A command that opens a menu of command links.</summary>
    Public Class C1CommandMenu
        Inherits C1Command
        Implements ILinkOwner

        Private ReadOnly mLinks As C1CommandLinks
        Private ReadOnly mStrip As ContextMenuStrip
        Private mOpeningItem As ToolStripItem
        ''' <summary>
        ''' Only stored: this stub's drop-down always shows every link, unlike the library, which
        ''' hides links not used lately while this is set.
        ''' </summary>
        Private mHideNonRecentLinks As Boolean
        Private mVisualStyle As VisualStyle = VisualStyle.Custom
        Private mLargeMenuDisplay As LargeMenuDisplayEnum

        Public Event Popup As EventHandler
        Public Event Closed As EventHandler

        Public Sub New()
            mStrip = New ContextMenuStrip()
            mLinks = New C1CommandLinks(Me)
            AddHandler mStrip.Opening, AddressOf StripOpening
            AddHandler mStrip.Closed, AddressOf StripClosed
        End Sub

        Private Sub StripClosed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
            RaiseEvent Closed(Me, EventArgs.Empty)
        End Sub

        Public Property HideNonRecentLinks() As Boolean
            Get
                Return mHideNonRecentLinks
            End Get
            Set(ByVal value As Boolean)
                mHideNonRecentLinks = value
            End Set
        End Property

        Public Property ShowToolTips() As Boolean
            Get
                Return mStrip.ShowItemToolTips
            End Get
            Set(ByVal value As Boolean)
                mStrip.ShowItemToolTips = value
            End Set
        End Property

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                ' VisualStyle and LargeMenuDisplay are only stored here and change nothing on the
                ' drop-down, unlike the library, where they set how the menu is drawn.
                mVisualStyle = value
            End Set
        End Property

        Public Property LargeMenuDisplay() As LargeMenuDisplayEnum
            Get
                Return mLargeMenuDisplay
            End Get
            Set(ByVal value As LargeMenuDisplayEnum)
                mLargeMenuDisplay = value
            End Set
        End Property

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return mLinks
            End Get
        End Property

        Friend ReadOnly Property LinkStrip() As ToolStrip Implements ILinkOwner.LinkStrip
            Get
                Return mStrip
            End Get
        End Property

        Friend ReadOnly Property IsMenu() As Boolean Implements ILinkOwner.IsMenu
            Get
                Return True
            End Get
        End Property

        Friend ReadOnly Property Links() As C1CommandLinks Implements ILinkOwner.Links
            Get
                Return mLinks
            End Get
        End Property

        ''' <summary>The drop-down strip that shows the links.</summary>
        Friend ReadOnly Property Strip() As ContextMenuStrip
            Get
                Return mStrip
            End Get
        End Property

        ''' <summary>A link's item is about to show the drop-down.</summary>
        Friend Sub OpeningFrom(ByVal item As ToolStripItem)
            mOpeningItem = item
        End Sub

        Private Sub StripOpening(ByVal sender As Object, ByVal e As CancelEventArgs)
            ' the drop-down belongs to the item that opens it, or to no item when it pops up alone
            mStrip.OwnerItem = mOpeningItem
            mOpeningItem = Nothing
            RaiseEvent Popup(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mStrip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A command menu that also pops up by itself over a control.</summary>
    Public Class C1ContextMenu
        Inherits C1CommandMenu

        ''' <summary>Raised when an item of the menu is chosen.</summary>
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            AddHandler Strip.ItemClicked, Sub(sender As Object, e As ToolStripItemClickedEventArgs) RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Pops the menu up at a point of the control's client area.</summary>
        Public Sub ShowContextMenu(ByVal control As Control, ByVal pos As Point)
            Strip.Show(control, pos)
        End Sub
    End Class

    ''' <summary>The form's menu bar.</summary>
    Public Class C1MainMenu
        Inherits MenuStrip
        Implements ILinkOwner

        Private ReadOnly mLinks As C1CommandLinks
        Private mHolder As C1CommandHolder

        Public Sub New()
            mLinks = New C1CommandLinks(Me)
        End Sub

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return mLinks
            End Get
        End Property

        Public Property CommandHolder() As C1CommandHolder
            Get
                Return mHolder
            End Get
            Set(ByVal value As C1CommandHolder)
                mHolder = value
            End Set
        End Property

        Friend ReadOnly Property LinkStrip() As ToolStrip Implements ILinkOwner.LinkStrip
            Get
                Return Me
            End Get
        End Property

        Friend ReadOnly Property IsMenu() As Boolean Implements ILinkOwner.IsMenu
            Get
                Return True
            End Get
        End Property

        Friend ReadOnly Property Links() As C1CommandLinks Implements ILinkOwner.Links
            Get
                Return mLinks
            End Get
        End Property
    End Class

    ''' <summary>A toolbar of command links.</summary>
    Public Class C1ToolBar
        Inherits ToolStrip
        Implements ILinkOwner

        Private ReadOnly mLinks As C1CommandLinks
        Private mHolder As C1CommandHolder
        Private ReadOnly mBorder As New ToolBarBorder()
        Private mVisualStyle As VisualStyle = VisualStyle.Custom
        ''' <summary>
        ''' Kept but never used by OnPaint, so a button under the mouse takes the ordinary ToolStrip
        ''' highlight in this stub, not this colour as in the library.
        ''' </summary>
        Private mBackHiColor As Color = SystemColors.Highlight

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            mLinks = New C1CommandLinks(Me)
            AddHandler mBorder.Changed, AddressOf BorderChanged
        End Sub

        Private Sub BorderChanged(ByVal sender As Object, ByVal e As EventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            mBorder.Paint(e.Graphics, ClientRectangle)
        End Sub

        Public ReadOnly Property Border() As ToolBarBorder
            Get
                Return mBorder
            End Get
        End Property

        ''' <summary>The user may drag the toolbar by its grip.</summary>
        Public Property Movable() As Boolean
            Get
                Return GripStyle = ToolStripGripStyle.Visible
            End Get
            Set(ByVal value As Boolean)
                GripStyle = If(value, ToolStripGripStyle.Visible, ToolStripGripStyle.Hidden)
            End Set
        End Property

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                ' Only stored: the toolbar keeps the default ToolStrip look whatever style is set,
                ' unlike the library, where the visual style changes its drawing.
                mVisualStyle = value
            End Set
        End Property

        Public Property ShowToolTips() As Boolean
            Get
                Return ShowItemToolTips
            End Get
            Set(ByVal value As Boolean)
                ShowItemToolTips = value
            End Set
        End Property

        ''' <summary>Buttons that do not fit go on to further rows.</summary>
        Public Property Wrap() As Boolean
            Get
                Return LayoutStyle = ToolStripLayoutStyle.Flow
            End Get
            Set(ByVal value As Boolean)
                LayoutStyle = If(value, ToolStripLayoutStyle.Flow, ToolStripLayoutStyle.StackWithOverflow)
            End Set
        End Property

        ''' <summary>Back colour of a button under the mouse.</summary>
        Public Property BackHiColor() As Color
            Get
                Return mBackHiColor
            End Get
            Set(ByVal value As Color)
                mBackHiColor = value
            End Set
        End Property

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return mLinks
            End Get
        End Property

        Public Property CommandHolder() As C1CommandHolder
            Get
                Return mHolder
            End Get
            Set(ByVal value As C1CommandHolder)
                mHolder = value
            End Set
        End Property

        Friend ReadOnly Property LinkStrip() As ToolStrip Implements ILinkOwner.LinkStrip
            Get
                Return Me
            End Get
        End Property

        Friend ReadOnly Property IsMenu() As Boolean Implements ILinkOwner.IsMenu
            Get
                Return False
            End Get
        End Property

        Friend ReadOnly Property Links() As C1CommandLinks Implements ILinkOwner.Links
            Get
                Return mLinks
            End Get
        End Property
    End Class

    Public Enum LargeMenuDisplayEnum
        Auto
        Always
        Never
    End Enum

    Public Enum BorderStyleEnum
        None
        Raised3D
    End Enum

    ''' <summary>The border of a toolbar: its style, colour, width and which edges show.</summary>
    Public Class ToolBarBorder
        Private mStyle As BorderStyleEnum = BorderStyleEnum.None
        Private mDarkColor As Color = SystemColors.ControlDark
        Private mWidth As Integer = 1
        Private mLeftEdge As Boolean = True
        Private mTopEdge As Boolean = True
        Private mRightEdge As Boolean = True
        Private mBottomEdge As Boolean = True

        Friend Event Changed As EventHandler

        Public Property Style() As BorderStyleEnum
            Get
                Return mStyle
            End Get
            Set(ByVal value As BorderStyleEnum)
                mStyle = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property DarkColor() As Color
            Get
                Return mDarkColor
            End Get
            Set(ByVal value As Color)
                mDarkColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property LeftEdge() As Boolean
            Get
                Return mLeftEdge
            End Get
            Set(ByVal value As Boolean)
                mLeftEdge = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property TopEdge() As Boolean
            Get
                Return mTopEdge
            End Get
            Set(ByVal value As Boolean)
                mTopEdge = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property RightEdge() As Boolean
            Get
                Return mRightEdge
            End Get
            Set(ByVal value As Boolean)
                mRightEdge = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BottomEdge() As Boolean
            Get
                Return mBottomEdge
            End Get
            Set(ByVal value As Boolean)
                mBottomEdge = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Draws the shown edges inside the given bounds: light top and left, dark bottom and right.</summary>
        Friend Sub Paint(ByVal g As Graphics, ByVal r As Rectangle)
            If mStyle = BorderStyleEnum.None OrElse mWidth <= 0 Then Exit Sub
            Using lp As New Pen(SystemColors.ControlLightLight, mWidth), dp As New Pen(mDarkColor, mWidth)
                Dim h As Integer = mWidth \ 2
                If mTopEdge Then g.DrawLine(lp, r.Left, r.Top + h, r.Right - 1, r.Top + h)
                If mLeftEdge Then g.DrawLine(lp, r.Left + h, r.Top, r.Left + h, r.Bottom - 1)
                If mBottomEdge Then g.DrawLine(dp, r.Left, r.Bottom - 1 - h, r.Right - 1, r.Bottom - 1 - h)
                If mRightEdge Then g.DrawLine(dp, r.Right - 1 - h, r.Top, r.Right - 1 - h, r.Bottom - 1)
            End Using
        End Sub
    End Class

    ''' <summary>A panel along a form's edge that holds toolbars.</summary>
    Public Class C1CommandDock
        Inherits Panel
        Implements ISupportInitialize

        Private mId As Integer
        Private mAllowFloat As Boolean = True
        Private mAutoDockTop As Boolean = True
        Private mAutoDockBottom As Boolean = True
        Private mAutoDockLeft As Boolean = True
        Private mAutoDockRight As Boolean = True

        Public Sub New()
            ' the dock takes the height of the toolbars it shows
            Dock = DockStyle.Top
            AutoSize = True
            AutoSizeMode = AutoSizeMode.GrowAndShrink
        End Sub

        Public Property Id() As Integer
            Get
                Return mId
            End Get
            Set(ByVal value As Integer)
                mId = value
            End Set
        End Property

        ''' <summary>The user may tear the docked contents off into a floating window.</summary>
        Public Property AllowFloat() As Boolean
            Get
                Return mAllowFloat
            End Get
            Set(ByVal value As Boolean)
                mAllowFloat = value
            End Set
        End Property

        Public Property AutoDockTop() As Boolean
            Get
                Return mAutoDockTop
            End Get
            Set(ByVal value As Boolean)
                mAutoDockTop = value
            End Set
        End Property

        Public Property AutoDockBottom() As Boolean
            Get
                Return mAutoDockBottom
            End Get
            Set(ByVal value As Boolean)
                mAutoDockBottom = value
            End Set
        End Property

        Public Property AutoDockLeft() As Boolean
            Get
                Return mAutoDockLeft
            End Get
            Set(ByVal value As Boolean)
                mAutoDockLeft = value
            End Set
        End Property

        Public Property AutoDockRight() As Boolean
            Get
                Return mAutoDockRight
            End Get
            Set(ByVal value As Boolean)
                mAutoDockRight = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
