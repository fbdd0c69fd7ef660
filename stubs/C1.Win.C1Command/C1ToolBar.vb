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

        Public Event Popup As EventHandler

        Public Sub New()
            mStrip = New ContextMenuStrip()
            mLinks = New C1CommandLinks(Me)
        End Sub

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

        Friend Sub RaisePopup()
            OnPopup(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnPopup(ByVal e As EventArgs)
            RaiseEvent Popup(Me, e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mStrip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A command menu that also pops up by itself over a control.</summary>
    Public Class C1ContextMenu
        Inherits C1CommandMenu

        ''' <summary>Pops the menu up at a point of the control's client area.</summary>
        Public Sub ShowContextMenu(ByVal control As Control, ByVal pos As Point)
            Strip.OwnerItem = Nothing
            RaisePopup()
            Strip.Show(control, pos)
        End Sub
    End Class

    ''' <summary>The form's menu bar.</summary>
    Public Class C1MainMenu
        Inherits MenuStrip
        Implements ILinkOwner, ISupportInitialize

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

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A toolbar of command links.</summary>
    Public Class C1ToolBar
        Inherits ToolStrip
        Implements ILinkOwner, ISupportInitialize

        Private ReadOnly mLinks As C1CommandLinks
        Private mHolder As C1CommandHolder

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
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
                Return False
            End Get
        End Property

        Friend ReadOnly Property Links() As C1CommandLinks Implements ILinkOwner.Links
            Get
                Return mLinks
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel along a form's edge that holds toolbars.</summary>
    Public Class C1CommandDock
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            Dock = DockStyle.Top
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
