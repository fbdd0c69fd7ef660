' Stand-in for DevExpress.XtraBars.Docking2010 (document manager with a tabbed view): the view fills
' the manager's container and shows each document group as a Windows Forms TabControl; a document
' is a tab that hosts its control (a dock panel of the same form, found by ControlName). Tabs are
' activated, moved between groups, reordered, floated on a double-click and docked back.
Imports System.Linq
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed

Namespace DevExpress.XtraBars.Docking2010

    Public Class ButtonEventArgs
        Inherits EventArgs
    End Class

    Public Class ViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseView)
        Public Sub AddRange(ByVal views As BaseView())
            For Each v As BaseView In views
                If Not Contains(v) Then Add(v)
            Next
        End Sub
    End Class

    ''' <summary>Shows the documents of its view inside its container control.</summary>
    Public Class DocumentManager
        Inherits Component
        Implements ISupportInitialize

        Private Shared ReadOnly mManagers As New List(Of DocumentManager)
        Private mContainer As ContainerControl
        Private mView As BaseView
        Friend ReadOnly Host As New Panel With {.Dock = DockStyle.Fill}
        Private mBuilt As Boolean

        Public Property BarAndDockingController As DevExpress.XtraBars.BarAndDockingController
        Public ReadOnly Property ViewCollection As New ViewCollection

        Public Event DocumentActivate(ByVal sender As Object, ByVal e As DocumentEventArgs)

        Public Sub New()
            SyncLock mManagers
                mManagers.Add(Me)
            End SyncLock
            AddHandler Host.Resize, Sub() If mView IsNot Nothing Then mView.Arrange()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Friend Shared Function FindFor(ByVal container As Control) As DocumentManager
            If container Is Nothing Then Return Nothing
            SyncLock mManagers
                For Each m As DocumentManager In mManagers
                    If m.mContainer Is container Then Return m
                Next
            End SyncLock
            Return Nothing
        End Function

        Public Property ContainerControl As ContainerControl
            Get
                Return mContainer
            End Get
            Set(value As ContainerControl)
                If Host.Parent IsNot Nothing Then Host.Parent.Controls.Remove(Host)
                mContainer = value
                If value IsNot Nothing Then
                    value.Controls.Add(Host)
                    Host.BringToFront()
                End If
            End Set
        End Property

        Public Property View As BaseView
            Get
                Return mView
            End Get
            Set(value As BaseView)
                mView = value
                If value IsNot Nothing Then
                    value.Manager = Me
                    If Not ViewCollection.Contains(value) Then ViewCollection.Add(value)
                End If
            End Set
        End Property

        Friend ReadOnly Property DockManager As DockManager
            Get
                Return DockManager.FindFor(mContainer)
            End Get
        End Property

        Friend Function ResolveControl(ByVal name As String) As Control
            If String.IsNullOrEmpty(name) Then Return Nothing
            Dim dm As DockManager = Me.DockManager
            If dm IsNot Nothing Then
                Dim p As DockPanel = dm.FindPanel(name)
                If p IsNot Nothing Then Return p
            End If
            If mContainer IsNot Nothing Then
                Dim found As Control() = mContainer.Controls.Find(name, True)
                If found.Length > 0 Then Return found(0)
            End If
            Return Nothing
        End Function

        ''' <summary>Builds the tabs once the designer has set everything.</summary>
        Friend Sub Build()
            If mBuilt OrElse mView Is Nothing Then Exit Sub
            mBuilt = True
            mView.Build()
        End Sub

        ''' <summary>Makes a dock panel a tab again, under its document or a new one.</summary>
        Friend Sub DockAsDocument(ByVal panel As DockPanel)
            Build()
            If mView IsNot Nothing Then mView.DockPanelAsDocument(panel)
        End Sub

        Friend Sub SetDocumentShown(ByVal panel As DockPanel, ByVal shown As Boolean)
            Build()
            If mView IsNot Nothing Then mView.SetShown(panel, shown)
        End Sub

        Friend Sub OnDocumentActivate(ByVal doc As BaseDocument)
            RaiseEvent DocumentActivate(Me, New DocumentEventArgs(doc))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Build()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            SyncLock mManagers
                mManagers.Remove(Me)
            End SyncLock
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views

    Public Class DocumentEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As BaseDocument
        Public Sub New(ByVal document As BaseDocument)
            Me.Document = document
        End Sub
    End Class

    Public Class DocumentCancelEventArgs
        Inherits DocumentEventArgs
        Public Property Cancel As Boolean
        Public Sub New(ByVal document As BaseDocument)
            MyBase.New(document)
        End Sub
    End Class

    Public Class DocumentProperties
        Public Property AllowClose As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowFloat As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowFloatOnDoubleClick As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowActivate As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class DocumentCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseDocument)
        Public Sub AddRange(ByVal docs As BaseDocument())
            For Each d As BaseDocument In docs
                If Not Contains(d) Then Add(d)
            Next
        End Sub
    End Class

    ''' <summary>A document: a caption and image over the control it shows.</summary>
    Public Class BaseDocument
        Inherits Component
        Implements ISupportInitialize

        Private mCaption As String = ""
        Private mImage As Image
        Private mControl As Control
        Friend View As BaseView
        Friend Page As TabPage
        Friend Floating As Boolean

        Public Property ControlName As String = ""
        Public Property FloatLocation As Point = New Point(100, 100)
        Public Property FloatSize As Size = New Size(400, 300)
        Public ReadOnly Property Properties As New DocumentProperties
        Public Property Tag As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = If(value, "")
                If Page IsNot Nothing Then Page.Text = mCaption
            End Set
        End Property

        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(value As Image)
                mImage = value
                If View IsNot Nothing Then View.ShowImage(Me)
            End Set
        End Property

        ''' <summary>The hosted control; looked up by ControlName when not set.</summary>
        Public Property Control As Control
            Get
                If mControl Is Nothing AndAlso View IsNot Nothing AndAlso View.Manager IsNot Nothing Then
                    mControl = View.Manager.ResolveControl(ControlName)
                End If
                Return mControl
            End Get
            Set(value As Control)
                mControl = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The base of views: documents, activation, floating and their events.</summary>
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Friend Manager As DocumentManager
        Private mActive As BaseDocument
        Private mUpdates As Integer

        Public ReadOnly Property Documents As New DocumentCollection
        ''' <summary>The documents now floating in their own windows.</summary>
        Public ReadOnly Property FloatPanels As New List(Of BaseDocument)
        ''' <summary>
        ''' Appearance is only held by this stub and is not applied to the TabControl rows, unlike
        ''' the real view, which uses it when painting its documents.
        ''' </summary>
        Public ReadOnly Property Appearance As New AppearanceObject

        Public Event DocumentActivated(ByVal sender As Object, ByVal e As DocumentEventArgs)
        Public Event DocumentClosing(ByVal sender As Object, ByVal e As DocumentCancelEventArgs)
        Public Event BeginFloating(ByVal sender As Object, ByVal e As DocumentCancelEventArgs)
        Public Event Floating(ByVal sender As Object, ByVal e As DocumentEventArgs)
        Public Event EndFloating(ByVal sender As Object, ByVal e As DocumentEventArgs)
        Public Event EndDocking(ByVal sender As Object, ByVal e As DocumentEventArgs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property ActiveDocument As BaseDocument
            Get
                Return mActive
            End Get
        End Property

        ''' <summary>The area the view fills, in its container's coordinates.</summary>
        Public ReadOnly Property Bounds As Rectangle
            Get
                If Manager Is Nothing Then Return Rectangle.Empty
                Return Manager.Host.Bounds
            End Get
        End Property

        Public Sub BeginUpdate()
            mUpdates += 1
            If Manager IsNot Nothing Then Manager.Host.SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            If mUpdates > 0 Then mUpdates -= 1
            If Manager IsNot Nothing Then
                Manager.Host.ResumeLayout(True)
                If mUpdates = 0 Then Arrange()
            End If
        End Sub

        Friend ReadOnly Property IsUpdating As Boolean
            Get
                Return mUpdates > 0
            End Get
        End Property

        ''' <summary>Shows and activates the document that hosts the control.</summary>
        Public Function ActivateDocument(ByVal control As Control) As Boolean
            If Manager IsNot Nothing Then Manager.Build()
            For Each d As BaseDocument In Documents
                If d.Control Is control Then
                    ActivateDocumentCore(d)
                    Return True
                End If
            Next
            Return False
        End Function

        Friend Sub ActivateDocumentCore(ByVal doc As BaseDocument)
            If doc.Floating Then
                Dim p As DockPanel = TryCast(doc.Control, DockPanel)
                If p IsNot Nothing AndAlso p.FloatForm IsNot Nothing Then p.FloatForm.Activate()
                OnActivated(doc)
            Else
                SelectDocument(doc)
            End If
        End Sub

        Friend Sub OnActivated(ByVal doc As BaseDocument)
            mActive = doc
            RaiseEvent DocumentActivated(Me, New DocumentEventArgs(doc))
            If Manager IsNot Nothing Then Manager.OnDocumentActivate(doc)
        End Sub

        Friend Function OnClosing(ByVal doc As BaseDocument) As Boolean
            Dim e As New DocumentCancelEventArgs(doc)
            RaiseEvent DocumentClosing(Me, e)
            Return e.Cancel
        End Function

        ''' <summary>Floats a document in its own window, if the handlers let it.</summary>
        Friend Sub FloatDocument(ByVal doc As BaseDocument)
            If doc.Floating OrElse doc.Properties.AllowFloat = DefaultBoolean.False Then Exit Sub
            Dim panel As DockPanel = TryCast(doc.Control, DockPanel)
            If panel Is Nothing Then Exit Sub
            Dim e As New DocumentCancelEventArgs(doc)
            RaiseEvent BeginFloating(Me, e)
            If e.Cancel Then Exit Sub
            RemovePage(doc)
            doc.Floating = True
            If Not FloatPanels.Contains(doc) Then FloatPanels.Add(doc)
            panel.FloatLocation = doc.FloatLocation
            panel.FloatSize = doc.FloatSize
            panel.Dock = DockingStyle.Float
            RaiseEvent Floating(Me, New DocumentEventArgs(doc))
            RaiseEvent EndFloating(Me, New DocumentEventArgs(doc))
            Arrange()
        End Sub

        ''' <summary>Brings a floating or new panel back as a tab.</summary>
        Friend Sub DockPanelAsDocument(ByVal panel As DockPanel)
            Dim doc As BaseDocument = Nothing
            For Each d As BaseDocument In Documents
                If d.Control Is panel OrElse String.Equals(d.ControlName, panel.Name, StringComparison.OrdinalIgnoreCase) Then doc = d
            Next
            If doc Is Nothing Then
                doc = CreateDocument(panel)
                Documents.Add(doc)
            End If
            doc.View = Me
            doc.Control = panel
            Dim wasFloating As Boolean = doc.Floating
            doc.Floating = False
            FloatPanels.Remove(doc)
            ShowPage(doc)
            If wasFloating Then RaiseEvent EndDocking(Me, New DocumentEventArgs(doc))
            Arrange()
        End Sub

        Friend Sub SetShown(ByVal panel As DockPanel, ByVal shown As Boolean)
            For Each d As BaseDocument In Documents
                If d.Control Is panel AndAlso Not d.Floating Then
                    If shown Then ShowPage(d) Else RemovePage(d)
                End If
            Next
            Arrange()
        End Sub

        Friend MustOverride Function CreateDocument(ByVal control As Control) As BaseDocument
        Friend MustOverride Sub Build()
        Friend MustOverride Sub Arrange()
        Friend MustOverride Sub SelectDocument(ByVal doc As BaseDocument)
        Friend MustOverride Sub ShowPage(ByVal doc As BaseDocument)
        Friend MustOverride Sub RemovePage(ByVal doc As BaseDocument)
        Friend MustOverride Sub ShowImage(ByVal doc As BaseDocument)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views.Tabbed

    Public Class Document
        Inherits BaseDocument

        Friend Group As DocumentGroup

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class DocumentGroupItems
        Inherits System.Collections.ObjectModel.Collection(Of Document)
        Public Sub AddRange(ByVal docs As Document())
            For Each d As Document In docs
                If Not Contains(d) Then Add(d)
            Next
        End Sub
    End Class

    Public Class DocumentGroupProperties
        Public Property ShowDocumentSelectorButton As DefaultBoolean = DefaultBoolean.Default
    End Class

    ''' <summary>One row of tabs: a TabControl over the group's documents in their order.</summary>
    Public Class DocumentGroup
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property Items As New DocumentGroupItems
        Public ReadOnly Property Properties As New DocumentGroupProperties
        Friend ReadOnly Tabs As New TabControl With {.ImageList = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}}

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class DocumentGroupCollection
        Inherits System.Collections.ObjectModel.Collection(Of DocumentGroup)
        Public Sub AddRange(ByVal groups As DocumentGroup())
            For Each g As DocumentGroup In groups
                If Not Contains(g) Then Add(g)
            Next
        End Sub
    End Class

    Public Class PageAppearance
        ''' <summary>
        ''' These header appearances are only held here, and the stub's tabs are drawn by Windows
        ''' Forms as usual; the real tabbed view paints its page headers from them.
        ''' </summary>
        Public ReadOnly Property Header As New AppearanceObject
        Public ReadOnly Property HeaderActive As New AppearanceObject
        Public ReadOnly Property HeaderSelected As New AppearanceObject
    End Class

    Public Class DefaultDocumentGroupProperties
        ''' <summary>
        ''' HeaderButtons and HeaderButtonsShowMode are stored but not applied in this stub, so the
        ''' Windows Forms tabs show no header buttons, while the real tabbed view uses these
        ''' settings to choose which header buttons appear and when.
        ''' </summary>
        Public Property HeaderButtons As DevExpress.XtraTab.TabButtons = DevExpress.XtraTab.TabButtons.Default
        Public Property HeaderButtonsShowMode As DevExpress.XtraTab.TabButtonShowMode = DevExpress.XtraTab.TabButtonShowMode.Default
        ''' <summary>
        ''' This flag is ignored here, and no document selector button is shown. The real view
        ''' offers that button in the group header when the flag is set.
        ''' </summary>
        Public Property ShowDocumentSelectorButton As Boolean = True
    End Class

    ''' <summary>Moves documents within and between the groups of a tabbed view.</summary>
    Public Class TabbedViewController
        Private ReadOnly mView As TabbedView

        Friend Sub New(ByVal view As TabbedView)
            mView = view
        End Sub

        ''' <summary>Moves the document to the given place among its group's tabs.</summary>
        Public Function Move(ByVal document As Document, ByVal index As Integer) As Boolean
            If document Is Nothing OrElse document.Group Is Nothing Then Return False
            Dim g As DocumentGroup = document.Group
            g.Items.Remove(document)
            index = Math.Max(0, Math.Min(index, g.Items.Count))
            g.Items.Insert(index, document)
            mView.RebuildTabs(g)
            Return True
        End Function

        ''' <summary>Starts a new group beside the others and moves the document into it.</summary>
        Public Function CreateNewDocumentGroup(ByVal document As BaseDocument, ByVal orientation As Orientation) As Boolean
            Dim d As Document = TryCast(document, Document)
            If d Is Nothing OrElse d.Floating Then Return False
            mView.Orientation = orientation
            Dim g As New DocumentGroup
            mView.DocumentGroups.Add(g)
            mView.MoveTo(d, g)
            Return True
        End Function

        ''' <summary>Moves the document into the next (or the previous) group.</summary>
        Public Function MoveToDocumentGroup(ByVal document As BaseDocument, ByVal [next] As Boolean) As Boolean
            Dim d As Document = TryCast(document, Document)
            If d Is Nothing OrElse d.Group Is Nothing Then Return False
            Dim i As Integer = mView.DocumentGroups.IndexOf(d.Group) + If([next], 1, -1)
            If i < 0 OrElse i >= mView.DocumentGroups.Count Then Return False
            mView.MoveTo(d, mView.DocumentGroups(i))
            Return True
        End Function

        ''' <summary>Puts every document back into one group.</summary>
        Public Sub ResetLayout()
            If mView.DocumentGroups.Count = 0 Then Exit Sub
            Dim first As DocumentGroup = mView.DocumentGroups(0)
            For Each g As DocumentGroup In mView.DocumentGroups.ToArray()
                If g IsNot first Then
                    For Each d As Document In g.Items.ToArray()
                        mView.MoveTo(d, first)
                    Next
                End If
            Next
            mView.RemoveEmptyGroups()
        End Sub
    End Class

    ''' <summary>Shows documents as tabs, one TabControl a group, side by side or stacked.</summary>
    Public Class TabbedView
        Inherits BaseView

        Private mController As TabbedViewController
        Private mSelecting As Boolean

        Public ReadOnly Property DocumentGroups As New DocumentGroupCollection
        Public ReadOnly Property AppearancePage As New PageAppearance
        Public ReadOnly Property DocumentGroupProperties As New DefaultDocumentGroupProperties
        Friend Orientation As Orientation = Orientation.Horizontal

        Public Sub New()
            mController = New TabbedViewController(Me)
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
            mController = New TabbedViewController(Me)
        End Sub

        Public ReadOnly Property Controller As TabbedViewController
            Get
                Return mController
            End Get
        End Property

        Friend Overrides Function CreateDocument(ByVal control As Control) As BaseDocument
            Return New Document With {.Caption = control.Text, .ControlName = control.Name, .Control = control}
        End Function

        Friend Overrides Sub Build()
            If DocumentGroups.Count = 0 Then DocumentGroups.Add(New DocumentGroup)
            For Each g As DocumentGroup In DocumentGroups
                For Each d As Document In g.Items
                    d.Group = g
                Next
            Next
            For Each bd As BaseDocument In Documents
                bd.View = Me
                Dim d As Document = TryCast(bd, Document)
                If d IsNot Nothing AndAlso d.Group Is Nothing Then
                    d.Group = DocumentGroups(0)
                    DocumentGroups(0).Items.Add(d)
                End If
            Next
            For Each g As DocumentGroup In DocumentGroups
                HookGroup(g)
                RebuildTabs(g)
            Next
            Arrange()
        End Sub

        Private Sub HookGroup(ByVal g As DocumentGroup)
            If g.Tabs.Tag IsNot Nothing Then Exit Sub
            g.Tabs.Tag = g
            g.Tabs.Dock = DockStyle.None
            AddHandler g.Tabs.Selecting, AddressOf Tabs_Selecting
            AddHandler g.Tabs.Selected, AddressOf Tabs_Selected
            AddHandler g.Tabs.MouseDoubleClick, AddressOf Tabs_MouseDoubleClick
            AddHandler g.Tabs.Enter, AddressOf Tabs_Enter
        End Sub

        ''' <summary>A tab is shown for a document that is docked, not floating, and whose panel is not hidden.</summary>
        Private Shared Function IsShown(ByVal d As Document) As Boolean
            If d.Floating Then Return False
            Dim p As DockPanel = TryCast(d.Control, DockPanel)
            If p IsNot Nothing Then
                If Not p.DockedAsTabbedDocument Then Return False
                If p.Visibility = DockVisibility.Hidden Then Return False
            End If
            Return True
        End Function

        ''' <summary>Remakes a group's tabs in the order of its items.</summary>
        Friend Sub RebuildTabs(ByVal g As DocumentGroup)
            Dim selected As TabPage = g.Tabs.SelectedTab
            mSelecting = True
            Try
                g.Tabs.SuspendLayout()
                Dim pages As New List(Of TabPage)
                For Each d As Document In g.Items
                    If IsShown(d) Then
                        If d.Page Is Nothing Then d.Page = New TabPage With {.Tag = d, .UseVisualStyleBackColor = True}
                        d.Page.Text = d.Caption
                        Dim c As Control = d.Control
                        If c IsNot Nothing AndAlso c.Parent IsNot d.Page Then
                            If c.Parent IsNot Nothing Then c.Parent.Controls.Remove(c)
                            c.Dock = DockStyle.None
                            CType(c, Control).Dock = DockStyle.Fill
                            d.Page.Controls.Add(c)
                            c.Visible = True
                        End If
                        pages.Add(d.Page)
                    End If
                Next
                For Each p As TabPage In g.Tabs.TabPages.Cast(Of TabPage).ToArray()
                    If Not pages.Contains(p) Then g.Tabs.TabPages.Remove(p)
                Next
                For i As Integer = 0 To pages.Count - 1
                    If g.Tabs.TabPages.IndexOf(pages(i)) <> i Then
                        g.Tabs.TabPages.Remove(pages(i))
                        g.Tabs.TabPages.Insert(i, pages(i))
                    End If
                Next
                For Each d As Document In g.Items
                    ShowImage(d)
                Next
                If selected IsNot Nothing AndAlso g.Tabs.TabPages.Contains(selected) Then g.Tabs.SelectedTab = selected
                g.Tabs.ResumeLayout()
            Finally
                mSelecting = False
            End Try
        End Sub

        Friend Overrides Sub ShowImage(ByVal doc As BaseDocument)
            Dim d As Document = TryCast(doc, Document)
            If d Is Nothing OrElse d.Page Is Nothing OrElse d.Group Is Nothing Then Exit Sub
            Dim key As String = "doc" & d.GetHashCode().ToString()
            Dim images As ImageList = d.Group.Tabs.ImageList
            If images.Images.ContainsKey(key) Then images.Images.RemoveByKey(key)
            If d.Image IsNot Nothing Then
                images.Images.Add(key, d.Image)
                d.Page.ImageKey = key
            Else
                d.Page.ImageKey = ""
            End If
        End Sub

        Friend Sub MoveTo(ByVal d As Document, ByVal target As DocumentGroup)
            Dim old As DocumentGroup = d.Group
            If old Is target Then Exit Sub
            If old IsNot Nothing Then
                old.Items.Remove(d)
                If d.Page IsNot Nothing AndAlso old.Tabs.TabPages.Contains(d.Page) Then old.Tabs.TabPages.Remove(d.Page)
                If d.Page IsNot Nothing Then d.Page.ImageKey = ""
            End If
            d.Group = target
            target.Items.Add(d)
            HookGroup(target)
            If old IsNot Nothing Then RebuildTabs(old)
            RebuildTabs(target)
            RemoveEmptyGroups()
            Arrange()
        End Sub

        Friend Sub RemoveEmptyGroups()
            For Each g As DocumentGroup In DocumentGroups.ToArray()
                If g.Items.Count = 0 AndAlso DocumentGroups.Count > 1 Then
                    DocumentGroups.Remove(g)
                    If g.Tabs.Parent IsNot Nothing Then g.Tabs.Parent.Controls.Remove(g.Tabs)
                End If
            Next
            Arrange()
        End Sub

        ''' <summary>Lays the groups out over the view's area in equal parts.</summary>
        Friend Overrides Sub Arrange()
            If Manager Is Nothing OrElse IsUpdating Then Exit Sub
            Dim host As Panel = Manager.Host
            Dim groups As New List(Of DocumentGroup)
            For Each g As DocumentGroup In DocumentGroups
                If g.Tabs.TabPages.Count > 0 OrElse groups.Count = 0 Then groups.Add(g)
            Next
            For Each g As DocumentGroup In DocumentGroups
                If Not groups.Contains(g) AndAlso g.Tabs.Parent Is host Then host.Controls.Remove(g.Tabs)
            Next
            Dim area As Rectangle = host.ClientRectangle
            For i As Integer = 0 To groups.Count - 1
                Dim t As TabControl = groups(i).Tabs
                If t.Parent IsNot host Then host.Controls.Add(t)
                If Orientation = Orientation.Horizontal Then
                    ' Groups always get equal shares, with the remainder added to the last one.
                    ' For example, a 1000-pixel width over 3 groups gives 333, 333 and 334. There
                    ' is no splitter between groups in this stub, unlike the real view, where the
                    ' user can resize groups.
                    Dim w As Integer = area.Width \ groups.Count
                    t.Bounds = New Rectangle(area.Left + i * w, area.Top, If(i = groups.Count - 1, area.Width - i * w, w), area.Height)
                Else
                    Dim h As Integer = area.Height \ groups.Count
                    t.Bounds = New Rectangle(area.Left, area.Top + i * h, area.Width, If(i = groups.Count - 1, area.Height - i * h, h))
                End If
            Next
        End Sub

        Friend Overrides Sub SelectDocument(ByVal doc As BaseDocument)
            Dim d As Document = TryCast(doc, Document)
            If d Is Nothing OrElse d.Group Is Nothing Then Exit Sub
            If d.Page Is Nothing OrElse Not d.Group.Tabs.TabPages.Contains(d.Page) Then RebuildTabs(d.Group)
            If d.Page Is Nothing Then Exit Sub
            If d.Group.Tabs.SelectedTab Is d.Page Then
                ' The document shown is activated once; it is not activated again while active.
                If d IsNot ActiveDocument Then OnActivated(d)
            Else
                d.Group.Tabs.SelectedTab = d.Page
            End If
        End Sub

        Friend Overrides Sub ShowPage(ByVal doc As BaseDocument)
            Dim d As Document = TryCast(doc, Document)
            If d Is Nothing Then Exit Sub
            If d.Group Is Nothing Then
                If DocumentGroups.Count = 0 Then DocumentGroups.Add(New DocumentGroup)
                d.Group = DocumentGroups(0)
                d.Group.Items.Add(d)
                HookGroup(d.Group)
            End If
            RebuildTabs(d.Group)
        End Sub

        ''' <summary>Makes a document for the control and shows it as a tab.</summary>
        Public Function AddDocument(ByVal control As Control) As BaseDocument
            Dim doc As BaseDocument = CreateDocument(control)
            Documents.Add(doc)
            Build()
            Return doc
        End Function

        ''' <summary>Takes the document that hosts the control away, with its tab.</summary>
        Public Sub RemoveDocument(ByVal control As Control)
            For Each d As Document In Documents.OfType(Of Document)().Where(Function(x) x.Control Is control).ToList()
                RemovePage(d)
                If d.Group IsNot Nothing Then d.Group.Items.Remove(d)
                Documents.Remove(d)
            Next
            Arrange()
        End Sub

        Friend Overrides Sub RemovePage(ByVal doc As BaseDocument)
            Dim d As Document = TryCast(doc, Document)
            If d Is Nothing OrElse d.Group Is Nothing OrElse d.Page Is Nothing Then Exit Sub
            ' Mono moves the focus out of a removed page before it mends its selected index (the row's
            ' Enter then reads a page past its last): the row takes the focus first.
            Dim Holder As IContainerControl = d.Group.Tabs.GetContainerControl()
            If Holder IsNot Nothing AndAlso d.Page.Contains(Holder.ActiveControl) Then d.Group.Tabs.Select()
            If d.Group.Tabs.TabPages.Contains(d.Page) Then d.Group.Tabs.TabPages.Remove(d.Page)
        End Sub

        Private Shared Function DocOf(ByVal page As TabPage) As Document
            If page Is Nothing Then Return Nothing
            Return TryCast(page.Tag, Document)
        End Function

        Private Sub Tabs_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs)
            If mSelecting Then Exit Sub
            Dim d As Document = DocOf(e.TabPage)
            If d IsNot Nothing AndAlso d.Properties.AllowActivate = DefaultBoolean.False Then e.Cancel = True
        End Sub

        Private Sub Tabs_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs)
            If mSelecting Then Exit Sub
            Dim d As Document = DocOf(e.TabPage)
            If d IsNot Nothing Then OnActivated(d)
        End Sub

        Private Sub Tabs_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim d As Document = DocOf(CType(sender, TabControl).SelectedTab)
            If d IsNot Nothing AndAlso d IsNot ActiveDocument Then OnActivated(d)
        End Sub

        Private Sub Tabs_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim t As TabControl = CType(sender, TabControl)
            For i As Integer = 0 To t.TabPages.Count - 1
                If t.GetTabRect(i).Contains(e.Location) Then
                    Dim d As Document = DocOf(t.TabPages(i))
                    If d IsNot Nothing AndAlso d.Properties.AllowFloatOnDoubleClick <> DefaultBoolean.False Then FloatDocument(d)
                    Exit Sub
                End If
            Next
        End Sub
    End Class

End Namespace
