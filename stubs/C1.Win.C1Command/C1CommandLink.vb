' Stand-in for ComponentOne C1.Win.C1Command (command links and the menus and toolbars that hold them).
' Own code written from the program's callers. Menus and toolbars are Windows Forms strips; each
' C1CommandLink puts one strip item for its command into the strip of its owner.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    ''' <summary>What a link's toolbar button shows.</summary>
    <Flags()>
    Public Enum ButtonLookFlags
        [Default] = 0
        Text = 1
        Image = 2
        TextAndImage = 3
    End Enum

    ''' <summary>An owner of command links: a toolbar, the main menu or a command menu.</summary>
    Friend Interface ILinkOwner
        ReadOnly Property LinkStrip() As ToolStrip
        ReadOnly Property IsMenu() As Boolean
        ReadOnly Property Links() As C1CommandLinks
    End Interface

    ''' <summary>Puts a command into a menu or a toolbar.</summary>
    Public Class C1CommandLink
        Inherits Component

        Private mCommand As C1Command
        Private mOwner As ILinkOwner
        Private mText As String
        Private mToolTipText As String
        Private mDelimiter As Boolean
        Private mSortOrder As Integer
        Private mButtonLook As ButtonLookFlags = ButtonLookFlags.Default
        Private mOwnerDraw As Boolean
        Private mHidden As Boolean
        Private mItem As ToolStripItem
        Private mSeparator As ToolStripSeparator

        Public Property Command() As C1Command
            Get
                Return mCommand
            End Get
            Set(ByVal value As C1Command)
                If mCommand Is value Then Exit Property
                If mCommand IsNot Nothing Then mCommand.Links.Remove(Me)
                mCommand = value
                If mCommand IsNot Nothing Then mCommand.Links.Add(Me)
                Rebuild()
            End Set
        End Property

        ''' <summary>The toolbar or menu that holds this link.</summary>
        Public ReadOnly Property Owner() As Component
            Get
                Return CType(mOwner, Component)
            End Get
        End Property

        ''' <summary>Text of this link; the command's text when not set.</summary>
        Public Property Text() As String
            Get
                If mText Is Nothing AndAlso mCommand IsNot Nothing Then Return mCommand.Text
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                ApplyState()
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                If mToolTipText Is Nothing AndAlso mCommand IsNot Nothing Then
                    If mCommand.ToolTipText = "" AndAlso mCommand.ShowTextAsToolTip Then Return Me.Text
                    Return mCommand.ToolTipText
                End If
                Return mToolTipText
            End Get
            Set(ByVal value As String)
                mToolTipText = value
                ApplyState()
            End Set
        End Property

        ''' <summary>A separator stands before this link.</summary>
        Public Property Delimiter() As Boolean
            Get
                Return mDelimiter
            End Get
            Set(ByVal value As Boolean)
                mDelimiter = value
                ApplyState()
                If mOwner IsNot Nothing Then C1CommandLinks.Arrange(mOwner)
            End Set
        End Property

        Public Property SortOrder() As Integer
            Get
                Return mSortOrder
            End Get
            Set(ByVal value As Integer)
                mSortOrder = value
            End Set
        End Property

        Public Property ButtonLook() As ButtonLookFlags
            Get
                Return mButtonLook
            End Get
            Set(ByVal value As ButtonLookFlags)
                mButtonLook = value
                ApplyState()
            End Set
        End Property

        ''' <summary>The program paints this link itself.</summary>
        Public Property OwnerDraw() As Boolean
            Get
                Return mOwnerDraw
            End Get
            Set(ByVal value As Boolean)
                mOwnerDraw = value
            End Set
        End Property

        ''' <summary>Taken off its toolbar by the user (C1CustomizerForm).</summary>
        Friend Property Hidden() As Boolean
            Get
                Return mHidden
            End Get
            Set(ByVal value As Boolean)
                mHidden = value
                ApplyState()
            End Set
        End Property

        Friend ReadOnly Property LinkOwner() As ILinkOwner
            Get
                Return mOwner
            End Get
        End Property

        ''' <summary>The strip item that shows this link (Nothing until it has an owner and a command).</summary>
        Friend ReadOnly Property Item() As ToolStripItem
            Get
                Return mItem
            End Get
        End Property

        Friend ReadOnly Property Separator() As ToolStripSeparator
            Get
                If mSeparator Is Nothing Then
                    mSeparator = New ToolStripSeparator()
                    ApplyState()
                End If
                Return mSeparator
            End Get
        End Property

        Friend Sub SetOwner(ByVal owner As ILinkOwner)
            mOwner = owner
            Rebuild()
        End Sub

        ''' <summary>Makes the strip item fitting the owner and the command, and puts it in place.</summary>
        Friend Sub Rebuild()
            Dim old As ToolStripItem = mItem
            mItem = Nothing
            If old IsNot Nothing Then
                If TypeOf old Is ToolStripControlHost Then
                    ' the hosted control belongs to the command; free it for the new item
                    Dim host As ToolStripControlHost = CType(old, ToolStripControlHost)
                    If host.Owner IsNot Nothing Then host.Owner.Items.Remove(host)
                    host.Control.Parent = Nothing
                End If
            End If
            If mOwner IsNot Nothing AndAlso mCommand IsNot Nothing Then
                mItem = CreateItem()
                mItem.Tag = Me
                ApplyState()
            End If
            If mOwner IsNot Nothing Then C1CommandLinks.Arrange(mOwner)
        End Sub

        Private Function CreateItem() As ToolStripItem
            Dim menuCmd As C1CommandMenu = TryCast(mCommand, C1CommandMenu)
            Dim ctlCmd As C1CommandControl = TryCast(mCommand, C1CommandControl)
            If ctlCmd IsNot Nothing AndAlso ctlCmd.Control IsNot Nothing Then
                Return New ToolStripControlHost(ctlCmd.Control)
            End If
            Dim item As ToolStripItem
            If menuCmd IsNot Nothing Then
                Dim dd As ToolStripDropDownItem
                If mOwner.IsMenu Then
                    dd = New ToolStripMenuItem()
                Else
                    dd = New ToolStripDropDownButton()
                End If
                dd.DropDown = menuCmd.Strip
                AddHandler dd.DropDownOpening, AddressOf ItemDropDownOpening
                item = dd
            ElseIf mOwner.IsMenu Then
                item = New ToolStripMenuItem()
            Else
                item = New ToolStripButton()
            End If
            AddHandler item.Click, AddressOf ItemClick
            Return item
        End Function

        Private Sub ItemDropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
            ' a command menu's drop-down may be shown by several links: it belongs to the opening one
            Dim menuCmd As C1CommandMenu = TryCast(mCommand, C1CommandMenu)
            If menuCmd IsNot Nothing Then menuCmd.OpeningFrom(CType(sender, ToolStripItem))
            ' a menu of the main menu bar is clicked as it opens
            If menuCmd IsNot Nothing AndAlso TypeOf mOwner Is C1MainMenu AndAlso menuCmd.Enabled Then menuCmd.Invoke(New ClickEventArgs(Me))
        End Sub

        Private Sub ItemClick(ByVal sender As Object, ByVal e As EventArgs)
            If mCommand Is Nothing OrElse Not mCommand.Enabled Then Exit Sub
            Dim dd As ToolStripDropDownItem = TryCast(sender, ToolStripDropDownItem)
            ' an item that opens a menu of links is not a command of its own
            If dd IsNot Nothing AndAlso dd.HasDropDownItems Then Exit Sub
            ' the menu is gone from the screen before its command runs (a command may capture the screen)
            Dim menu As ToolStripDropDown = TryCast(CType(sender, ToolStripItem).Owner, ToolStripDropDown)
            Do While menu IsNot Nothing AndAlso menu.OwnerItem IsNot Nothing AndAlso TypeOf menu.OwnerItem.Owner Is ToolStripDropDown
                menu = CType(menu.OwnerItem.Owner, ToolStripDropDown)
            Loop
            If menu IsNot Nothing Then
                menu.Close(ToolStripDropDownCloseReason.ItemClicked)
                Application.DoEvents()
            End If
            mCommand.Invoke(New ClickEventArgs(Me))
        End Sub

        ''' <summary>Shows the command's state on the strip item.</summary>
        Friend Sub ApplyState()
            If mSeparator IsNot Nothing Then mSeparator.Available = mDelimiter AndAlso Not mHidden AndAlso (mCommand Is Nothing OrElse mCommand.Visible)
            If mItem Is Nothing OrElse mCommand Is Nothing Then Exit Sub
            If Not TypeOf mItem Is ToolStripControlHost Then mItem.Text = Me.Text
            mItem.ToolTipText = Me.ToolTipText
            mItem.Image = mCommand.Image
            mItem.Enabled = mCommand.Enabled
            mItem.Available = mCommand.Visible AndAlso Not mHidden
            ' Mono leaves a hosted control showing (over the items below it) when its item is hidden.
            If TypeOf mItem Is ToolStripControlHost Then CType(mItem, ToolStripControlHost).Control.Visible = mCommand.Visible AndAlso Not mHidden
            Dim isOn As Boolean = mCommand.Checked OrElse mCommand.Pressed
            If TypeOf mItem Is ToolStripMenuItem Then
                Dim mi As ToolStripMenuItem = CType(mItem, ToolStripMenuItem)
                mi.Checked = isOn
                ' the command holder runs the shortcut; the menu only shows it
                Dim shown As String = mCommand.ShortcutText
                If shown = "" AndAlso mCommand.Shortcut <> Shortcut.None Then
                    shown = TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(mCommand.Shortcut, Keys))
                End If
                mi.ShortcutKeyDisplayString = If(shown = "", Nothing, shown)
                mi.ShowShortcutKeys = (shown <> "")
            ElseIf TypeOf mItem Is ToolStripButton Then
                CType(mItem, ToolStripButton).Checked = isOn
            End If
            If Not mOwner.IsMenu AndAlso Not TypeOf mItem Is ToolStripControlHost Then
                Select Case mButtonLook
                    Case ButtonLookFlags.Text
                        mItem.DisplayStyle = ToolStripItemDisplayStyle.Text
                    Case ButtonLookFlags.TextAndImage
                        mItem.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    Case ButtonLookFlags.Image
                        mItem.DisplayStyle = ToolStripItemDisplayStyle.Image
                    Case Else
                        ' a toolbar shows the image alone, the text when there is no image
                        mItem.DisplayStyle = If(mCommand.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
                End Select
            End If
        End Sub
    End Class

    ''' <summary>The links of a toolbar or menu, in the order they show.</summary>
    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)

        Private ReadOnly mOwner As ILinkOwner

        Friend Sub New(ByVal owner As ILinkOwner)
            mOwner = owner
        End Sub

        Public Sub AddRange(ByVal links() As C1CommandLink)
            For Each link As C1CommandLink In links
                Add(link)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C1CommandLink)
            ' a link shows in one place: it leaves the links it was in
            If item.LinkOwner IsNot Nothing AndAlso item.LinkOwner IsNot mOwner Then item.LinkOwner.Links.Remove(item)
            MyBase.InsertItem(index, item)
            item.SetOwner(mOwner)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C1CommandLink)
            Dim old As C1CommandLink = Me(index)
            MyBase.SetItem(index, item)
            old.SetOwner(Nothing)
            item.SetOwner(mOwner)
            Arrange(mOwner)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim old As C1CommandLink = Me(index)
            MyBase.RemoveItem(index)
            old.SetOwner(Nothing)
            Arrange(mOwner)
        End Sub

        Protected Overrides Sub ClearItems()
            Dim olds As New List(Of C1CommandLink)(Me)
            MyBase.ClearItems()
            For Each link As C1CommandLink In olds
                link.SetOwner(Nothing)
            Next
            Arrange(mOwner)
        End Sub

        ''' <summary>Puts the owner's strip items in the order of its links.</summary>
        Friend Shared Sub Arrange(ByVal owner As ILinkOwner)
            Dim strip As ToolStrip = owner.LinkStrip
            Dim wanted As New List(Of ToolStripItem)
            For Each link As C1CommandLink In owner.Links
                If link.Item Is Nothing Then Continue For
                If link.Delimiter AndAlso wanted.Count > 0 Then wanted.Add(link.Separator)
                wanted.Add(link.Item)
            Next
            strip.SuspendLayout()
            For i As Integer = strip.Items.Count - 1 To 0 Step -1
                If Not wanted.Contains(strip.Items(i)) Then strip.Items.RemoveAt(i)
            Next
            For i As Integer = 0 To wanted.Count - 1
                If i < strip.Items.Count AndAlso strip.Items(i) Is wanted(i) Then Continue For
                If strip.Items.Contains(wanted(i)) Then strip.Items.Remove(wanted(i))
                strip.Items.Insert(i, wanted(i))
            Next
            strip.ResumeLayout()
        End Sub
    End Class

End Namespace
