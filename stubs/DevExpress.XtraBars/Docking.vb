' Stand-in for DevExpress.XtraBars.Docking (dock manager and dock panels): panels are Windows Forms
' panels that host what is put into them through their ControlContainer, dock to a side of the
' manager's form, float in their own window, auto-hide to a strip, or live as a tabbed document
' of the DocumentManager of the same form. Captions are drawn through DockLayout and the painter.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Docking.Paint
Imports DevExpress.XtraBars.Docking.Helpers

Namespace DevExpress.XtraBars

    ''' <summary>Appearance and look-and-feel settings shared by bars and dock panels.</summary>
    Public Class BarAndDockingController
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property AppearancesDocking As New DockingAppearances
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property PropertiesBar As New BarProperties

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

    Public Class DockingAppearances
        Public ReadOnly Property ActiveTab As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property FloatFormCaption As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property FloatFormCaptionActive As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Panel As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property PanelCaption As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property PanelCaptionActive As New DevExpress.Utils.AppearanceObject
    End Class

    Public Class BarProperties
        Public Property AllowLinkLighting As Boolean = True
        Public Property DefaultGlyphSize As Size = New Size(16, 16)
        Public Property DefaultLargeGlyphSize As Size = New Size(32, 32)
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking

    Public Enum DockingStyle
        Float = 0
        Top = 1
        Bottom = 2
        Left = 3
        Right = 4
        Fill = 5
    End Enum

    Public Enum DockVisibility
        Visible = 0
        Hidden = 1
        AutoHide = 2
    End Enum

    Public Class DockPanelEventArgs
        Inherits EventArgs
        Public ReadOnly Property Panel As DockPanel
        Public Sub New(ByVal panel As DockPanel)
            Me.Panel = panel
        End Sub
    End Class

    Public Class DockPanelCancelEventArgs
        Inherits DockPanelEventArgs
        Public Property Cancel As Boolean
        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
        End Sub
    End Class

    Public Class EndDockingEventArgs
        Inherits DockPanelEventArgs
        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
        End Sub
    End Class

    Public Class ActivePanelChangedEventArgs
        Inherits DockPanelEventArgs
        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
        End Sub
    End Class

    Public Class SizingEventArgs
        Inherits DockPanelEventArgs
        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
        End Sub
    End Class

    Public Class VisibilityChangedEventArgs
        Inherits DockPanelEventArgs
        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
        End Sub
    End Class

    ''' <summary>A list with the AddRange the designer calls.</summary>
    Public Class DockPanelCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockPanel)

        Public Sub AddRange(ByVal panels As DockPanel())
            For Each p As DockPanel In panels
                If Not Contains(p) Then Add(p)
            Next
        End Sub
    End Class

    Public Class StringList
        Inherits List(Of String)
    End Class

    ''' <summary>
    ''' Owns the dock panels of one form: it places them on the form, raises the docking events and
    ''' knows which panel is active.
    ''' </summary>
    Public Class DockManager
        Inherits Component
        Implements ISupportInitialize

        Private Shared ReadOnly mManagers As New List(Of DockManager)
        Private mForm As ContainerControl
        Private mActivePanel As DockPanel

        Public Property Controller As DevExpress.XtraBars.BarAndDockingController
        Public ReadOnly Property RootPanels As New DockPanelCollection
        Public ReadOnly Property TopZIndexControls As New StringList

        Public Event ActivePanelChanged(ByVal sender As Object, ByVal e As ActivePanelChangedEventArgs)
        Public Event ClosingPanel(ByVal sender As Object, ByVal e As DockPanelCancelEventArgs)
        Public Event EndDocking(ByVal sender As Object, ByVal e As EndDockingEventArgs)
        Public Event Sizing(ByVal sender As Object, ByVal e As SizingEventArgs)
        Public Event StartDocking(ByVal sender As Object, ByVal e As DockPanelCancelEventArgs)

        Public Sub New()
            SyncLock mManagers
                mManagers.Add(Me)
            End SyncLock
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>The form or user control the panels dock to.</summary>
        Public Property Form As ContainerControl
            Get
                Return mForm
            End Get
            Set(value As ContainerControl)
                mForm = value
            End Set
        End Property

        ''' <summary>Every panel of this manager, docked, floating, hidden or tabbed.</summary>
        Public ReadOnly Property Panels As DockPanelCollection
            Get
                ' Panels returns the very same collection as RootPanels, so both list every
                ' registered panel; in the library RootPanels holds only the top-level panels,
                ' while Panels also holds those nested inside them.
                Return RootPanels
            End Get
        End Property

        ''' <summary>
        ''' In this stub ActivePanel is Friend and read-only, and it changes only through
        ''' SetActivePanel on a mouse press; the library's DockManager exposes it publicly with a
        ''' setter.
        ''' </summary>
        Friend ReadOnly Property ActivePanel As DockPanel
            Get
                Return mActivePanel
            End Get
        End Property

        Friend Shared Function FindFor(ByVal container As Control) As DockManager
            SyncLock mManagers
                For Each m As DockManager In mManagers
                    If m.Form Is container Then Return m
                Next
            End SyncLock
            Return Nothing
        End Function

        Friend Shared Function FindOwner(ByVal panel As DockPanel) As DockManager
            SyncLock mManagers
                For Each m As DockManager In mManagers
                    If m.RootPanels.Contains(panel) Then Return m
                Next
            End SyncLock
            Return Nothing
        End Function

        Friend Function FindPanel(ByVal name As String) As DockPanel
            For Each p As DockPanel In RootPanels
                If String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
            Return Nothing
        End Function

        Friend Sub Register(ByVal panel As DockPanel)
            If Not RootPanels.Contains(panel) Then RootPanels.Add(panel)
        End Sub

        Friend Sub SetActivePanel(ByVal panel As DockPanel)
            If panel Is mActivePanel Then Return
            mActivePanel = panel
            RaiseEvent ActivePanelChanged(Me, New ActivePanelChangedEventArgs(panel))
        End Sub

        Friend Function OnClosingPanel(ByVal panel As DockPanel) As Boolean
            Dim e As New DockPanelCancelEventArgs(panel)
            RaiseEvent ClosingPanel(Me, e)
            Return e.Cancel
        End Function

        Friend Function OnStartDocking(ByVal panel As DockPanel) As Boolean
            Dim e As New DockPanelCancelEventArgs(panel)
            RaiseEvent StartDocking(Me, e)
            Return e.Cancel
        End Function

        Friend Sub OnEndDocking(ByVal panel As DockPanel)
            RaiseEvent EndDocking(Me, New EndDockingEventArgs(panel))
        End Sub

        Friend Sub OnSizing(ByVal panel As DockPanel)
            RaiseEvent Sizing(Me, New SizingEventArgs(panel))
        End Sub

        ''' <summary>Puts every panel where its settings say, once the designer has set them all.</summary>
        Friend Sub PlacePanels()
            If mForm Is Nothing Then Return
            For Each p As DockPanel In RootPanels
                p.Manager = Me
                If Not p.DockedAsTabbedDocument Then p.ApplyDock()
            Next
        End Sub

        Private mInInit As Boolean

        ''' <summary>True once the panels may be placed: the form is set and the designer is done.</summary>
        Friend ReadOnly Property Ready As Boolean
            Get
                Return mForm IsNot Nothing AndAlso Not mInInit
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInInit = False
            PlacePanels()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            SyncLock mManagers
                mManagers.Remove(Me)
            End SyncLock
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The area of a dock panel that holds its content.</summary>
    <ToolboxItem(False)>
    Public Class ControlContainer
        Inherits Panel

        Public Sub New()
            Me.Dock = DockStyle.Fill
        End Sub
    End Class

    ''' <summary>What a panel lets the user do.</summary>
    Public Class DockPanelOptions
        Private ReadOnly mPanel As DockPanel
        Private mShowCloseButton As Boolean = True

        Friend Sub New(ByVal panel As DockPanel)
            mPanel = panel
        End Sub

        Public Property AllowDockBottom As Boolean = True
        Public Property AllowDockFill As Boolean = True
        Public Property AllowDockLeft As Boolean = True
        Public Property AllowDockRight As Boolean = True
        Public Property AllowDockTop As Boolean = True
        Public Property AllowDockAsTabbedDocument As Boolean = True
        Public Property ShowMaximizeButton As Boolean = True

        Public Property ShowCloseButton As Boolean
            Get
                Return mShowCloseButton
            End Get
            Set(value As Boolean)
                mShowCloseButton = value
                mPanel.Invalidate()
                If mPanel.FloatForm IsNot Nothing Then mPanel.FloatForm.ControlBox = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A dockable panel. Controls added to it go into its ControlContainer. It shows a caption
    ''' with the close button while docked to a side; dragging the caption floats it.
    ''' </summary>
    <DesignerCategory("")>
    Public Class DockPanel
        Inherits Panel

        Friend Const CaptionHeight As Integer = 20
        Private Const AutoHideWidth As Integer = 22

        Private mContainer As ControlContainer
        Private mDock As DockingStyle = DockingStyle.Float
        Private mVisibility As DockVisibility = DockVisibility.Visible
        Private mTabbed As Boolean
        Private mFloatForm As Form
        Private mDockLayout As DockLayout
        Private mManager As DockManager
        Private mDragStart As Point
        Private mDragging As Boolean
        Private mAutoHideExpanded As Boolean
        Private mAutoHideTimer As Timer

        Public ReadOnly Property Options As DockPanelOptions
        Public Property FloatVertical As Boolean
        Public Property ID As Guid = Guid.NewGuid()
        Public Property OriginalSize As Size
        Public Property SavedIndex As Integer
        Public Property SavedMdiDocument As Boolean
        Public Property FloatLocation As Point = New Point(100, 100)
        Public Property FloatSize As Size = New Size(300, 300)
        Public Property TabText As String = ""

        Public Event CustomButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.ButtonEventArgs)
        Public Event VisibilityChanged(ByVal sender As Object, ByVal e As VisibilityChangedEventArgs)

        Public Sub New()
            Options = New DockPanelOptions(Me)
            mDockLayout = New DockLayout(DockingStyle.Float, Me)
            Me.Padding = New Padding(0, CaptionHeight, 0, 0)
            Me.DoubleBuffered = True
        End Sub

        Protected Friend Sub New(ByVal createControlContainer As Boolean, ByVal dock As DockingStyle, ByVal dockManager As DockManager)
            Me.New()
            If createControlContainer Then Me.Controls.Add(New ControlContainer)
            If dockManager IsNot Nothing Then
                dockManager.Register(Me)
                mManager = dockManager
            End If
            Me.Dock = dock
        End Sub

        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New PanelControls(Me)
        End Function

        ''' <summary>Sends what is added to the panel on to its ControlContainer.</summary>
        Private Class PanelControls
            Inherits Control.ControlCollection

            Private ReadOnly mOwner As DockPanel

            Public Sub New(ByVal owner As DockPanel)
                MyBase.New(owner)
                mOwner = owner
            End Sub

            Public Overrides Sub Add(ByVal value As Control)
                If TypeOf value Is ControlContainer Then
                    If mOwner.mContainer Is Nothing Then
                        mOwner.mContainer = CType(value, ControlContainer)
                        value.Dock = DockStyle.Fill
                        MyBase.Add(value)
                        Exit Sub
                    End If
                End If
                mOwner.ControlContainer.Controls.Add(value)
            End Sub
        End Class

        ''' <summary>The inner area that holds the panel's content; made when first needed.</summary>
        Public ReadOnly Property ControlContainer As ControlContainer
            Get
                If mContainer Is Nothing Then Me.Controls.Add(New ControlContainer)
                Return mContainer
            End Get
        End Property

        Public Property DockLayout As DockLayout
            Get
                Return mDockLayout
            End Get
            Set(value As DockLayout)
                mDockLayout = value
                Invalidate()
            End Set
        End Property

        Friend Property Manager As DockManager
            Get
                If mManager Is Nothing Then mManager = DockManager.FindOwner(Me)
                Return mManager
            End Get
            Set(value As DockManager)
                mManager = value
            End Set
        End Property

        Public Property Image As Image

        ''' <summary>The window the panel floats in, Nothing while docked.</summary>
        Public ReadOnly Property FloatForm As Form
            Get
                Return mFloatForm
            End Get
        End Property

        ''' <summary>The side the panel docks to, or Float.</summary>
        Public Shadows Property Dock As DockingStyle
            Get
                Return mDock
            End Get
            Set(value As DockingStyle)
                mDock = value
                mTabbed = False
                ApplyDock()
            End Set
        End Property

        ''' <summary>True while the panel is a document tab of the DocumentManager.</summary>
        Public Property DockedAsTabbedDocument As Boolean
            Get
                Return mTabbed
            End Get
            Set(value As Boolean)
                If value = mTabbed AndAlso (Not value OrElse mFloatForm Is Nothing) Then Return
                mTabbed = value
                If value Then
                    CloseFloatForm()
                    Dim host As Control = If(Manager IsNot Nothing, Manager.Form, Nothing)
                    Dim dm As DevExpress.XtraBars.Docking2010.DocumentManager = DevExpress.XtraBars.Docking2010.DocumentManager.FindFor(host)
                    If dm IsNot Nothing Then dm.DockAsDocument(Me)
                Else
                    If mDock = DockingStyle.Fill Then mDock = DockingStyle.Float
                    ApplyDock()
                End If
            End Set
        End Property

        Public Property Visibility As DockVisibility
            Get
                Return mVisibility
            End Get
            Set(value As DockVisibility)
                If value = mVisibility Then Return
                mVisibility = value
                mAutoHideExpanded = False
                If mTabbed Then
                    Dim host As Control = If(Manager IsNot Nothing, Manager.Form, Nothing)
                    Dim dm As DevExpress.XtraBars.Docking2010.DocumentManager = DevExpress.XtraBars.Docking2010.DocumentManager.FindFor(host)
                    If dm IsNot Nothing Then dm.SetDocumentShown(Me, value <> DockVisibility.Hidden)
                Else
                    ApplyDock()
                End If
                RaiseEvent VisibilityChanged(Me, New VisibilityChangedEventArgs(Me))
            End Set
        End Property

        ''' <summary>Puts the panel on its manager's form by its Dock and Visibility.</summary>
        Friend Sub ApplyDock()
            If mTabbed Then Return
            ' Nothing moves while the designer is still setting the manager up.
            If Manager IsNot Nothing AndAlso Not Manager.Ready Then Return
            Dim host As Control = If(Manager IsNot Nothing, Manager.Form, Nothing)
            If mDock = DockingStyle.Float Then
                If mVisibility = DockVisibility.Hidden Then
                    If mFloatForm IsNot Nothing Then mFloatForm.Hide()
                    Exit Sub
                End If
                ShowFloating()
                Exit Sub
            End If
            CloseFloatForm()
            If host Is Nothing Then
                MyBase.Dock = ToDockStyle(mDock)
                Exit Sub
            End If
            If Me.Parent IsNot host Then
                If Me.Parent IsNot Nothing Then Me.Parent.Controls.Remove(Me)
                host.Controls.Add(Me)
            End If
            MyBase.Dock = ToDockStyle(mDock)
            ' Only Left and Right panels shrink to a strip in this stub; a Top or Bottom panel set
            ' to AutoHide keeps its height and only hides its content while collapsed, whereas the
            ' library auto-hides panels on all four sides.
            If mVisibility = DockVisibility.AutoHide AndAlso (mDock = DockingStyle.Left OrElse mDock = DockingStyle.Right) Then
                If OriginalSize.Width < AutoHideWidth * 2 Then OriginalSize = Me.Size
                Me.Width = If(mAutoHideExpanded, OriginalSize.Width, AutoHideWidth)
            ElseIf OriginalSize.Width > AutoHideWidth * 2 AndAlso Me.Width <= AutoHideWidth Then
                Me.Width = OriginalSize.Width
            End If
            If mContainer IsNot Nothing Then mContainer.Visible = Not Collapsed
            Invalidate()
            ' Docked side panels sit outside the tabbed area that fills the rest.
            If mDock <> DockingStyle.Fill Then Me.SendToBack()
            MyBase.Visible = mVisibility <> DockVisibility.Hidden
        End Sub

        Private Shared Function ToDockStyle(ByVal d As DockingStyle) As DockStyle
            Select Case d
                Case DockingStyle.Top : Return DockStyle.Top
                Case DockingStyle.Bottom : Return DockStyle.Bottom
                Case DockingStyle.Left : Return DockStyle.Left
                Case DockingStyle.Right : Return DockStyle.Right
                Case DockingStyle.Fill : Return DockStyle.Fill
                Case Else : Return DockStyle.None
            End Select
        End Function

        ''' <summary>Moves the panel into its own window at FloatLocation with FloatSize.</summary>
        Friend Sub ShowFloating()
            If mFloatForm Is Nothing Then
                mFloatForm = New Form With {
                    .FormBorderStyle = FormBorderStyle.SizableToolWindow,
                    .ShowInTaskbar = False,
                    .StartPosition = FormStartPosition.Manual,
                    .Text = Me.Text,
                    .ControlBox = Options.ShowCloseButton,
                    .Location = FloatLocation,
                    .ClientSize = FloatSize}
                AddHandler mFloatForm.FormClosing, AddressOf FloatForm_FormClosing
                AddHandler mFloatForm.LocationChanged, Sub() If mFloatForm IsNot Nothing Then FloatLocation = mFloatForm.Location
                Dim owner As Form = If(Manager IsNot Nothing AndAlso Manager.Form IsNot Nothing, Manager.Form.FindForm(), Nothing)
                If owner IsNot Nothing AndAlso owner IsNot mFloatForm Then mFloatForm.Owner = owner
            End If
            If Me.Parent IsNot mFloatForm Then
                If Me.Parent IsNot Nothing Then Me.Parent.Controls.Remove(Me)
                MyBase.Dock = DockStyle.Fill
                mFloatForm.Controls.Add(Me)
            End If
            MyBase.Visible = True
            mFloatForm.Show()
        End Sub

        Private Sub FloatForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If e.CloseReason <> CloseReason.UserClosing Then Return
            e.Cancel = True
            If Manager IsNot Nothing AndAlso Manager.OnClosingPanel(Me) Then Return
            Visibility = DockVisibility.Hidden
        End Sub

        Friend Sub CloseFloatForm()
            If mFloatForm Is Nothing Then Return
            Dim f As Form = mFloatForm
            mFloatForm = Nothing
            If Me.Parent Is f Then f.Controls.Remove(Me)
            RemoveHandler f.FormClosing, AddressOf FloatForm_FormClosing
            ' The window may be closing right now; it goes once that is over.
            f.BeginInvokeIfCreated(Sub() f.Dispose())
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If mFloatForm IsNot Nothing Then mFloatForm.Text = Me.Text
            Invalidate()
        End Sub

        ''' <summary>The caption strip, in client coordinates.</summary>
        Friend ReadOnly Property CaptionBounds As Rectangle
            Get
                Return New Rectangle(0, 0, Me.ClientSize.Width, CaptionHeight)
            End Get
        End Property

        Private ReadOnly Property CloseButtonBounds As Rectangle
            Get
                Return New Rectangle(Me.ClientSize.Width - CaptionHeight, 2, CaptionHeight - 4, CaptionHeight - 4)
            End Get
        End Property

        Private ReadOnly Property Collapsed As Boolean
            Get
                Return mVisibility = DockVisibility.AutoHide AndAlso Not mAutoHideExpanded AndAlso mFloatForm Is Nothing AndAlso Not mTabbed
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Collapsed Then
                ' The hidden panel shows its caption down the strip; pointing at it slides it out.
                Dim state As Drawing2D.GraphicsState = e.Graphics.Save()
                e.Graphics.TranslateTransform(AutoHideWidth - 4, 6)
                e.Graphics.RotateTransform(90)
                Using b As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(Me.Text, Me.Font, b, 0, 0)
                End Using
                e.Graphics.Restore(state)
                Return
            End If
            ' Captions always use the plain painter here, whatever skin the controller's
            ' LookAndFeel names; the library draws them in the active skin.
            Dim painter As DockElementsPainter = DockElementsPainter.Plain
            painter.CurrentGraphics = e.Graphics
            Try
                mDockLayout.DrawCaptionFor(painter)
            Finally
                painter.CurrentGraphics = Nothing
            End Try
            If Options.ShowCloseButton AndAlso mFloatForm Is Nothing Then
                Dim r As Rectangle = CloseButtonBounds
                Using pen As New Pen(Me.ForeColor, 1.5F)
                    e.Graphics.DrawLine(pen, r.Left + 4, r.Top + 4, r.Right - 4, r.Bottom - 4)
                    e.Graphics.DrawLine(pen, r.Left + 4, r.Bottom - 4, r.Right - 4, r.Top + 4)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Manager IsNot Nothing Then Manager.SetActivePanel(Me)
            If e.Button <> MouseButtons.Left Then Return
            If Options.ShowCloseButton AndAlso mFloatForm Is Nothing AndAlso CloseButtonBounds.Contains(e.Location) Then
                If Manager Is Nothing OrElse Not Manager.OnClosingPanel(Me) Then Visibility = DockVisibility.Hidden
                Exit Sub
            End If
            If CaptionBounds.Contains(e.Location) Then
                mDragStart = e.Location
                mDragging = True
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not mDragging OrElse mFloatForm IsNot Nothing Then Return
            If Math.Abs(e.X - mDragStart.X) + Math.Abs(e.Y - mDragStart.Y) < SystemInformation.DragSize.Width * 2 Then Return
            mDragging = False
            ' Dragging a docked caption floats the panel under the mouse.
            If Manager IsNot Nothing AndAlso Manager.OnStartDocking(Me) Then Return
            ' This stub can only float a panel by dragging it: it shows no docking guides and
            ' cannot drop the panel onto another side or into another panel, which a drag in the
            ' library can do.
            FloatSize = Me.ClientSize
            FloatLocation = Control.MousePosition - New Size(mDragStart.X, mDragStart.Y)
            Me.Dock = DockingStyle.Float
            If Manager IsNot Nothing Then Manager.OnEndDocking(Me)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mDragging = False
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            If Collapsed Then
                mAutoHideExpanded = True
                ApplyDock()
                Me.BringToFront()
                ' The panel slides back once the mouse has left it, also through its content.
                If mAutoHideTimer Is Nothing Then
                    mAutoHideTimer = New Timer With {.Interval = 400}
                    AddHandler mAutoHideTimer.Tick, AddressOf AutoHideTimer_Tick
                End If
                mAutoHideTimer.Start()
            End If
        End Sub

        Private Sub AutoHideTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
            If mVisibility <> DockVisibility.AutoHide OrElse Not mAutoHideExpanded Then
                mAutoHideTimer.Stop()
            ElseIf Not Me.ClientRectangle.Contains(Me.PointToClient(Control.MousePosition)) AndAlso Control.MouseButtons = MouseButtons.None Then
                mAutoHideTimer.Stop()
                mAutoHideExpanded = False
                ApplyDock()
            End If
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Manager IsNot Nothing AndAlso mFloatForm Is Nothing AndAlso Not mTabbed Then Manager.OnSizing(Me)
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            ' A panel on a side shows its caption; a floating one or a document tab does not need it.
            Dim caption As Integer = If(mTabbed OrElse mFloatForm IsNot Nothing, 0, CaptionHeight)
            If Me.Padding.Top <> caption Then Me.Padding = New Padding(0, caption, 0, 0)
        End Sub
    End Class

    Friend Module ControlExtensions
        <System.Runtime.CompilerServices.Extension>
        Friend Sub BeginInvokeIfCreated(ByVal c As Control, ByVal action As Action)
            If c.IsHandleCreated AndAlso Not c.IsDisposed Then
                c.BeginInvoke(action)
            ElseIf Not c.IsDisposed Then
                action()
            End If
        End Sub
    End Module

End Namespace

Namespace DevExpress.XtraBars.Docking.Helpers

    ''' <summary>Lays out a dock panel's caption and hands its drawing to the painter.</summary>
    Public Class DockLayout
        Private ReadOnly mPanel As DockPanel
        Private ReadOnly mDock As DockingStyle
        Private ReadOnly mSize As Size

        Public Sub New(ByVal dock As DockingStyle, ByVal panel As DockPanel)
            Me.New(dock, Size.Empty, panel)
        End Sub

        Public Sub New(ByVal dock As DockingStyle, ByVal size As Size, ByVal panel As DockPanel)
            mDock = dock
            mSize = size
            mPanel = panel
        End Sub

        Public ReadOnly Property Panel As DockPanel
            Get
                Return mPanel
            End Get
        End Property

        Friend Sub DrawCaptionFor(ByVal painter As DockElementsPainter)
            If mPanel.Padding.Top <= 0 Then Return
            DrawCaption(painter)
        End Sub

        Protected Overridable Sub DrawCaption(ByVal painter As DockElementsPainter)
            If painter.CurrentGraphics Is Nothing Then Return
            Dim active As Boolean = mPanel.Manager IsNot Nothing AndAlso mPanel.Manager.ActivePanel Is mPanel
            painter.DrawWindowCaption(New DrawWindowCaptionArgs(painter.CurrentGraphics, mPanel.CaptionBounds, mPanel.Text, mPanel.Image, active, mPanel.Font, mPanel.ForeColor))
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking.Paint

    Public Class DrawWindowCaptionArgs
        Inherits EventArgs

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Caption As String
        Public ReadOnly Property Image As Image
        Public ReadOnly Property Active As Boolean
        Public ReadOnly Property Font As Font
        Public ReadOnly Property ForeColor As Color

        Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal caption As String, ByVal image As Image, ByVal active As Boolean, ByVal font As Font, ByVal foreColor As Color)
            Me.Graphics = graphics
            Me.Bounds = bounds
            Me.Caption = caption
            Me.Image = image
            Me.Active = active
            Me.Font = font
            Me.ForeColor = foreColor
        End Sub
    End Class

    ''' <summary>Draws the parts of dock panels: here the caption strip.</summary>
    Public Class DockElementsPainter
        Friend Shared ReadOnly Plain As New DockElementsPainter
        Friend Property CurrentGraphics As Graphics

        Public Overridable Sub DrawWindowCaption(ByVal e As DrawWindowCaptionArgs)
            Dim g As Graphics = e.Graphics
            Using back As New SolidBrush(If(e.Active, SystemColors.ActiveCaption, SystemColors.Control))
                g.FillRectangle(back, e.Bounds)
            End Using
            Dim x As Integer = e.Bounds.Left + 4
            If e.Image IsNot Nothing Then
                g.DrawImage(e.Image, x, e.Bounds.Top + (e.Bounds.Height - 16) \ 2, 16, 16)
                x += 20
            End If
            Dim textRect As New Rectangle(x, e.Bounds.Top, e.Bounds.Right - x - DockPanel.CaptionHeight, e.Bounds.Height)
            TextRenderer.DrawText(g, e.Caption, e.Font, textRect, If(e.Active, SystemColors.ActiveCaptionText, e.ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.Left)
        End Sub
    End Class

    ''' <summary>The painter of a skin paint style; its window painter is made by CreateElementPainters.</summary>
    Public Class DockElementsSkinPainter
        Inherits DockElementsPainter

        Protected fWindowPainter As Object

        Public Sub New(ByVal paintStyle As DevExpress.XtraBars.Styles.SkinBarManagerPaintStyle)
            ' The paint style argument is not kept, and CreateElementPainters leaves the window
            ' painter Nothing, so this painter keeps the plain caption drawing it inherits; the
            ' library's skin painter builds skinned element painters from the style.
            CreateElementPainters()
        End Sub

        Public ReadOnly Property WindowPainter As Object
            Get
                Return fWindowPainter
            End Get
        End Property

        Protected Overridable Sub CreateElementPainters()
            fWindowPainter = Nothing
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Styles

    Public Class BarManagerPaintStyleCollection
        Inherits System.Collections.ObjectModel.Collection(Of SkinBarManagerPaintStyle)
    End Class

    ''' <summary>A named paint style; it makes the painter for dock elements.</summary>
    Public Class SkinBarManagerPaintStyle
        Protected fElementsPainter As DockElementsPainter

        Public Sub New(ByVal collection As BarManagerPaintStyleCollection)
            CreatePainters()
        End Sub

        Public Overridable ReadOnly Property Name As String
            Get
                Return "Skin"
            End Get
        End Property

        Protected Overridable Sub CreatePainters()
            fElementsPainter = New DockElementsSkinPainter(Me)
        End Sub
    End Class

End Namespace
