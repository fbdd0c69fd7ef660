' Stand-in for ComponentOne C1.Win.C1Command (commands, command links, command holder).
' Own code written from the program's callers: a command keeps its state and shows it on every
' Windows Forms strip item that a C1CommandLink made for it; clicking such an item raises Click.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As ClickEventArgs)

    ''' <summary>Arguments of C1Command.Click: the link (menu or toolbar item) that was clicked.</summary>
    Public Class ClickEventArgs
        Inherits EventArgs

        Private mCallerLink As C1CommandLink

        Public Sub New(ByVal callerLink As C1CommandLink)
            mCallerLink = callerLink
        End Sub

        Public ReadOnly Property CallerLink() As C1CommandLink
            Get
                Return mCallerLink
            End Get
        End Property
    End Class

    ''' <summary>A command: text, image, state and a Click event, shown through its links.</summary>
    Public Class C1Command
        Inherits Component

        Private mName As String = ""
        Private mText As String = ""
        Private mToolTipText As String = ""
        Private mShortcutText As String = ""
        Private mImage As Image
        Private mEnabled As Boolean = True
        Private mVisible As Boolean = True
        Private mChecked As Boolean
        Private mPressed As Boolean
        Private mShortcut As Shortcut = Shortcut.None
        Private mDropDown As Boolean
        Private mShowTextAsToolTip As Boolean
        Private mUserData As Object
        Private mContextMenu As C1ContextMenu
        Private ReadOnly mLinks As New List(Of C1CommandLink)

        Public Event Click As ClickEventHandler
        Public Event VisibleChanged As EventHandler

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                RefreshLinks()
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                Return mToolTipText
            End Get
            Set(ByVal value As String)
                mToolTipText = value
                RefreshLinks()
            End Set
        End Property

        Public Property ShortcutText() As String
            Get
                Return mShortcutText
            End Get
            Set(ByVal value As String)
                mShortcutText = value
                RefreshLinks()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                RefreshLinks()
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                RefreshLinks()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                If value = mVisible Then Exit Property
                mVisible = value
                RefreshLinks()
                RaiseEvent VisibleChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Checked() As Boolean
            Get
                Return mChecked
            End Get
            Set(ByVal value As Boolean)
                mChecked = value
                RefreshLinks()
            End Set
        End Property

        ''' <summary>A toolbar button shown pushed in; shown like Checked.</summary>
        Public Property Pressed() As Boolean
            Get
                Return mPressed
            End Get
            Set(ByVal value As Boolean)
                mPressed = value
                RefreshLinks()
            End Set
        End Property

        Public Property Shortcut() As Shortcut
            Get
                Return mShortcut
            End Get
            Set(ByVal value As Shortcut)
                mShortcut = value
                RefreshLinks()
            End Set
        End Property

        ''' <summary>On a toolbar the button opens the command's menu.</summary>
        Public Property DropDown() As Boolean
            Get
                Return mDropDown
            End Get
            Set(ByVal value As Boolean)
                mDropDown = value
            End Set
        End Property

        ''' <summary>The command's text serves as the tooltip of its links that have none.</summary>
        Public Property ShowTextAsToolTip() As Boolean
            Get
                Return mShowTextAsToolTip
            End Get
            Set(ByVal value As Boolean)
                mShowTextAsToolTip = value
                RefreshLinks()
            End Set
        End Property

        ''' <summary>Any value the program keeps with the command.</summary>
        Public Property UserData() As Object
            Get
                Return mUserData
            End Get
            Set(ByVal value As Object)
                mUserData = value
            End Set
        End Property

        ''' <summary>The context menu that belongs to this command.</summary>
        Public Property C1ContextMenu() As C1ContextMenu
            Get
                Return mContextMenu
            End Get
            Set(ByVal value As C1ContextMenu)
                mContextMenu = value
            End Set
        End Property

        ''' <summary>The links that show this command.</summary>
        Friend ReadOnly Property Links() As List(Of C1CommandLink)
            Get
                Return mLinks
            End Get
        End Property

        Friend Sub RefreshLinks()
            For Each link As C1CommandLink In mLinks
                link.ApplyState()
            Next
        End Sub

        ''' <summary>Raises Click; e names the link that was chosen.</summary>
        Friend Sub Invoke(ByVal e As ClickEventArgs)
            RaiseEvent Click(Me, e)
        End Sub
    End Class

    ''' <summary>A command that shows a Windows Forms control on a toolbar.</summary>
    Public Class C1CommandControl
        Inherits C1Command

        Private mControl As Control

        Public Property Control() As Control
            Get
                Return mControl
            End Get
            Set(ByVal value As Control)
                If value Is mControl Then Exit Property
                mControl = value
                For Each link As C1CommandLink In Links
                    link.Rebuild()
                Next
            End Set
        End Property
    End Class

    ''' <summary>Holds a form's commands and runs their shortcut keys while that form is active.</summary>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize, IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_SYSKEYDOWN As Integer = &H104

        Private ReadOnly mCommands As New ArrayList()
        Private mOwner As Control
        Private mFiltering As Boolean

        Public ReadOnly Property Commands() As ArrayList
            Get
                Return mCommands
            End Get
        End Property

        Public Property Owner() As Control
            Get
                Return mOwner
            End Get
            Set(ByVal value As Control)
                mOwner = value
                If mOwner IsNot Nothing AndAlso Not mFiltering Then
                    Application.AddMessageFilter(Me)
                    mFiltering = True
                End If
            End Set
        End Property

        ''' <summary>The context menu pops up when the control is right-clicked.</summary>
        Public Sub SetC1ContextMenu(ByVal control As Control, ByVal menu As C1ContextMenu)
            control.ContextMenuStrip = If(menu Is Nothing, Nothing, menu.Strip)
        End Sub

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_SYSKEYDOWN Then Return False
            Dim keys As Keys = CType(m.WParam.ToInt32() And &HFFFF, Keys) Or Control.ModifierKeys
            If keys = (keys And Keys.Modifiers) OrElse mOwner Is Nothing Then Return False
            ' only for keys typed into the owner's window (an MDI child's controls have it as top level too)
            Dim target As Control = Control.FromChildHandle(m.HWnd)
            If target Is Nothing OrElse target.TopLevelControl IsNot mOwner.TopLevelControl Then Return False
            For Each cmd As C1Command In mCommands
                If cmd Is Nothing Then Continue For
                If cmd.Shortcut <> Shortcut.None AndAlso CType(cmd.Shortcut, Keys) = keys AndAlso cmd.Enabled AndAlso cmd.Visible Then
                    ' a shortcut reaches the command as through its first link
                    cmd.Invoke(New ClickEventArgs(If(cmd.Links.Count > 0, cmd.Links(0), Nothing)))
                    Return True
                End If
            Next
            Return False
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If mFiltering Then
                Application.RemoveMessageFilter(Me)
                mFiltering = False
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
