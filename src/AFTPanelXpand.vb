' A collapsible panel control whose top strip is a toolbar carrying one command that shows the
' caption and an expanded or collapsed image. Clicking the strip toggles IsExpanded, which runs
' ChangeView: it shrinks the panel to the header height or restores the height OnSizeChanged last
' recorded, re-lays out the header through SetHeader, and raises PanelContracted or PanelExpanded.
' The shared helpers drive a parent holding three such panels and two splitters, picked out by a
' digit in each control name. SetupPanels must run first so that each state change reaches
' panelSized, which re-docks the group.
Option Compare Text
Imports C1.Win.C1Command
Imports CodeBase.CommonStrings
Public Class AFTPanelXpand
    Inherits Panel
    ' Windows Control /Classes
    Dim mHeaderBar As New C1ToolBar ' The Header Portion of the Panel
    ''' <summary>
    ''' Its Text carries the caption, and its Image carries the expanded or collapsed picture chosen
    ''' by the IsExpanded setter.
    ''' </summary>
    Dim mCommand As New C1Command()  ' The Actual Command used by the Toolbar
    ''' <summary>
    ''' Owned by this panel from the constructor on; the header bar resolves its command link
    ''' through this holder.
    ''' </summary>
    Dim mCommandHolder As New C1CommandHolder() ' Command Holder container fo the mCommand
    ''' <summary>
    ''' ButtonLook on this link decides whether the header shows text, image or both, and the
    ''' IsExpanded setter and SetHeader rewrite it on every change.
    ''' </summary>
    Dim mCommandLink As New C1CommandLink ' Command Link Container... This is added to the Toolbar Buttons
    '
    ' Declare Properties
    Dim mBorderColor As System.Drawing.Color

    ' Program LOGIC #1
    'The CommandLink is added to the Toolbar's CommandLinks collection and the Click Event is wired in
    'the constructor

    Sub New()
        ' Field initializers have already created the toolbar, command, holder and link by the
        ' time this body runs, so the CommandHolder and CommandLink properties can be used here.
        MyBase.New()
        'The Toolbar is Add to the Controls Collection...remember it is on top of the PANEL in the Z Order
        mHeaderBar.AutoSize = False
        mHeaderBar.CommandHolder = CommandHolder
        mHeaderBar.CommandLinks.AddRange(New C1CommandLink() {CommandLink})
        '
        mHeaderBar.Dock = DockStyle.Top
        mHeaderBar.Location = New System.Drawing.Point(0, 0)
        mHeaderBar.Movable = False
        mHeaderBar.Name = "C1ToolBar1"
        mHeaderBar.Size = New System.Drawing.Size(759, 24)
        mHeaderBar.Text = "C1ToolBar1"
        mHeaderBar.Dock = DockStyle.Top
        mHeaderBar.SendToBack()
        mHeaderBar.Visible = True
        '
        mHeaderBar.Border.DarkColor = mBorderColor
        mHeaderBar.Border.Style = BorderStyleEnum.None
        mHeaderBar.Border.Width = 1
        '
        mCommandHolder.Commands.Add(mCommand)
        mCommandHolder.Owner = Me
        '
        mCommandLink.ButtonLook = ButtonLookFlags.TextAndImage
        mCommandLink.Command = mCommand
        '
        mCommand.Name = "mCommand"
        mCommand.Text = "AFTPanelXpand"
        ' Only the toolbar's Click is wired, so a click anywhere on the header strip toggles
        ' IsExpanded through ToolBarClick.
        AddHandler mHeaderBar.Click, New System.EventHandler(AddressOf ToolBarClick)
        '
        Me.mCaption = "AFTPanelXpand"
        '
        Me.Controls.Add(mHeaderBar)
        '
        Me.Name = "AFTPanelXPand"
        Me.Size = New System.Drawing.Size(208, 150)
        '
        Me.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.Text = "AFTPanelXPand"
        Me.HeaderHeight = 25
        ' This runs ChangeView, which sets Height to mExpandedHeight, still 0 here, because
        ' OnSizeChanged records heights only while expanded and the earlier Size assignment
        ' happened while collapsed.
        Me.IsExpanded = True
        ' Restores the 150 lost in the previous step; the panel is now expanded, so OnSizeChanged
        ' stores 150 as the height to restore on later expands.
        Me.Height = 150
        Me.Invalidate()
    End Sub
    'EVENTS Panel Fully Contracted/Expanded
    Public Event PanelContracted(ByVal p As AFTPanelXpand)
    ''' <summary>
    ''' ChangeView raises both events on every IsExpanded assignment, even one that keeps the same
    ''' value, such as the reassignment made by the image setters; SetupPanels subscribes panelSized
    ''' to both.
    ''' </summary>
    Public Event PanelExpanded(ByVal p As AFTPanelXpand)
    'PROPERTIES Declarations
    'Windows Forms Controls
    'The Toolbar that shows Text AND implements the Actions functionality
    Public ReadOnly Property HeaderBar() As C1ToolBar
        Get
            ' Callers can style the bar, but SetHeader and the IsExpanded setter overwrite its
            ' dock, border, height and button look on each state change or resize.
            Return mHeaderBar
        End Get
    End Property
    ' The Command Used in the Toolbar
    Public ReadOnly Property Command() As C1Command
        Get
            Return mCommand
        End Get
    End Property
    ' The CommandHolder Associated with the Command
    Public ReadOnly Property CommandHolder() As C1CommandHolder
        Get
            Return mCommandHolder
        End Get
    End Property
    ' The COmmandLink Control that contains the command that will be displayed in the Toolbar
    Public ReadOnly Property CommandLink() As C1CommandLink
        Get
            Return mCommandLink
        End Get
    End Property

    'Color of the border displayed around control and panel window.
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Color of the border displayed around control and panel window.")> _
Public Property BorderColor() As System.Drawing.Color
        Get
            Return mBorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mBorderColor = value
            ' Kept in step so the header's underline matches the perimeter lines OnPaint draws
            ' with this color.
            mHeaderBar.Border.DarkColor = mBorderColor
        End Set
    End Property
    'Get/Set which borders that should be visible.
    <System.ComponentModel.Category("_AFT")> _
    Public Property BorderTop() As Boolean
    'Get/Set which borders that should be visible.
    <System.ComponentModel.Category("_AFT")> _
    Public Property BorderBottom() As Boolean
    'Get/Set which borders that should be visible.
    <System.ComponentModel.Category("_AFT")> _
    Public Property BorderLeft() As Boolean
    'Get/Set which borders that should be visible.
    <System.ComponentModel.Category("_AFT")> _
    Public Property BorderRight() As Boolean
    <System.ComponentModel.Category("_AFT")> _
    Public Property BorderUnderHeader() As Boolean

    'The distance between the upper n and lower edge of the control,
    'specified by the mouse while resizing the control.
    <System.ComponentModel.Description("Maximum Height."), System.ComponentModel.Category("_AFT")> _
    Public Property HeightMax() As Integer
        Get
            ' Read back from MaximumSize, so a value set directly on MaximumSize is reported here
            ' too; the setter keeps the existing MaximumSize width.
            Return Me.MaximumSize.Height
        End Get
        Set(ByVal value As Integer)
            Me.MaximumSize = New Size(Me.MaximumSize.Width, value)
            mHeightMax = value
        End Set
    End Property

    Private mHeightMax As Integer = 0
    'The distance between the upper n and lower edge of the control,
    'specified by the mouse while resizing the control.
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Maximum Height.")> _
    Public Property HeightMin() As Integer
        Get
            Return Me.MinimumSize.Height
        End Get
        Set(ByVal value As Integer)
            Me.MinimumSize = New Size(Me.MinimumSize.Width, value)
            ' Stored separately because ChangeView zeroes the MinimumSize height on collapse and
            ' restores it from this value on expand, unless ExpandToFillContainer is set.
            mHeightMin = value
        End Set
    End Property

    Private mHeightMin As Integer = 0
    'Is panel going to fill the entire container it is placed inside of when expanded?
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Expand to Fill Container")> _
    Public Property ExpandToFillContainer() As Boolean

    'Text that is displayed as caption in text area.
    Private mCaption As String
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Text that is displayed as caption in text area.")> _
    Public Property Caption() As String
        Get
            Return mCaption
        End Get
        Set(ByVal value As String)
            mCaption = value
            ' The command text is what the header shows; SetHeader copies mCaption onto the
            ' command again each time it runs.
            mCommand.Text = value
        End Set
    End Property

    'Height of the area where Text is displayed.
    Private mHeaderHeight As Integer = 25
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Height of the area where text is displayed.")> _
    Public Property HeaderHeight() As Integer
        Get
            Return mHeaderHeight
        End Get
        Set(ByVal value As Integer)
            ' Only the bar changes now; the panel takes this height on the next collapse, and
            ' SetHeader later makes the bar two pixels shorter, so 25 gives a 23-pixel bar.
            mHeaderBar.Height = value
            mHeaderHeight = value
        End Set
    End Property
    '
    ' Is the panel visible...Expanded or Contracted.
    Private mIsExpanded As Boolean
    <System.ComponentModel.Description("Is the panel visible...Expanded or Contracted."), System.ComponentModel.Category("_AFT")> _
    Public Property IsExpanded() As Boolean
        Get
            Return mIsExpanded
        End Get
        Set(ByVal value As Boolean)
            ' When the image for the new state is Nothing, the command keeps whatever image it had
            ' before, but the link switches to text only.
            Dim valBool As Boolean = value
            If valBool = True Then
                If Me.ExpandedImage Is Nothing Then
                    'Expanded and no image...show text only.
                    mCommandLink.ButtonLook = ButtonLookFlags.Text
                Else
                    'Expanded and image is displayed in the command.
                    mCommandLink.ButtonLook = ButtonLookFlags.TextAndImage
                    mCommand.Image = ExpandedImage
                End If
            Else
                If Me.CollapsedImage Is Nothing Then
                    'Collapsed and no image...show text only.
                    mCommandLink.ButtonLook = ButtonLookFlags.Text
                Else
                    'Collapsed and image is displayed in the command.
                    mCommandLink.ButtonLook = ButtonLookFlags.TextAndImage
                    mCommand.Image = CollapsedImage
                End If
            End If
            ' mIsExpanded must change before ChangeView resizes the panel, so that on collapse
            ' OnSizeChanged does not record the header height as the expanded height.
            mIsExpanded = value
            ChangeView()
        End Set
    End Property
    '
    ' Whether to display the Header or not
    Private mHasHeader As Boolean
    ''' <summary>
    ''' The field starts as False, so by default the constructor's IsExpanded assignment already
    ''' lays the header out in the headerless style.
    ''' </summary>
    <System.ComponentModel.Description("Is the panel visible...Expanded or Contracted."), System.ComponentModel.Category("_AFT")> _
    Public Property HasHeader() As Boolean
        Get
            Return mHasHeader
        End Get
        Set(ByVal value As Boolean)
            mHasHeader = value
            SetHeader(mHasHeader)
            Me.ChangeView()
        End Set
    End Property
    ''' <summary>
    ''' With Header true the bar is a docked strip with the panel's back color, a raised bottom
    ''' edge, text and image. With Header false an expanded panel keeps only a floating image button
    ''' at the padding corner, while a collapsed panel gets the same docked strip, so the caption
    ''' stays visible. HasHeader, ChangeView and OnSizeChanged all call this, so direct changes to
    ''' the bar are overwritten on the next resize or toggle.
    ''' </summary>
    Public Sub SetHeader(ByVal Header As Boolean)
        If Header = True Then
            mHeaderBar.Dock = DockStyle.Top
            ' Docking is laid out from the back of the z-order forward, so sending the bar to the
            ' back makes it claim the top edge before the panel's other docked children.
            mHeaderBar.SendToBack()
            mCommand.Text = mCaption
            mCommandLink.ButtonLook = ButtonLookFlags.TextAndImage
            mHeaderBar.BackColor = Me.BackColor
            mHeaderBar.Border.Style = BorderStyleEnum.Raised3D
            mHeaderBar.Border.BottomEdge = True
            mHeaderBar.Border.TopEdge = False
            mHeaderBar.Border.LeftEdge = False
            mHeaderBar.Border.RightEdge = False
            mHeaderBar.Border.DarkColor = mBorderColor
            ' Two pixels less than HeaderHeight, so 25 gives 23; a collapsed panel itself is set
            ' to the full HeaderHeight by ChangeView.
            mHeaderBar.Height = HeaderHeight - 2
        Else
            mHeaderBar.AutoSize = True
            mHeaderBar.BackColor = System.Drawing.Color.Transparent
            ' Brought to the front so the small button is drawn over the panel content, and placed
            ' inside the Padding corner instead of being docked.
            mHeaderBar.BringToFront()
            mHeaderBar.Location = New System.Drawing.Point(Padding.Left, Padding.Top)
            mCommand.Text = mCaption

            If mIsExpanded Then
                ' Expanded and headerless: the bar is undocked with image only, so the content
                ' keeps the whole panel area.
                mCommandLink.ButtonLook = ButtonLookFlags.Image
                mHeaderBar.Dock = DockStyle.None
                mHeaderBar.Size = New Size(0, 0)
                mHeaderBar.Border.Style = BorderStyleEnum.None
            Else
                ' Collapsed and headerless: the same docked, underlined strip as the header case.
                mHeaderBar.Border.Style = BorderStyleEnum.Raised3D
                mHeaderBar.Border.BottomEdge = True
                mHeaderBar.Border.TopEdge = False
                mHeaderBar.Border.LeftEdge = False
                mHeaderBar.Border.RightEdge = False
                mHeaderBar.Border.DarkColor = mBorderColor
                mCommandLink.ButtonLook = ButtonLookFlags.TextAndImage
                mHeaderBar.Height = HeaderHeight - 2
                mHeaderBar.Dock = DockStyle.Top
            End If
        End If
    End Sub

    '
    Private mExpandedImage As System.Drawing.Image
    'Image
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Image used to denote expand command.")> _
    Public Property ExpandedImage() As System.Drawing.Image
        Get
            Return mExpandedImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            mExpandedImage = value
            ' Reassigning the current state refreshes the command image and look, but it also runs
            ' ChangeView, which resizes the panel and raises PanelExpanded or PanelContracted.
            IsExpanded = mIsExpanded
        End Set
    End Property
    '
    Private mCollapsedImage As System.Drawing.Image
    'Image
    <System.ComponentModel.Category("_AFT"), System.ComponentModel.Description("Image used to denote contract command.")> _
    Public Property CollapsedImage() As System.Drawing.Image
        Get
            Return mCollapsedImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            mCollapsedImage = value
            IsExpanded = mIsExpanded
        End Set
    End Property
    '
    Private mExpandedHeight As Integer
    ''' <summary>
    ''' The state ChangeView last applied, which lets it tell a real collapse from a repeated one.
    ''' </summary>
    Private mViewExpanded As Boolean
    <System.ComponentModel.Category("_AFT")> _
    Public Property ExpandedHeight() As Integer
        Get
            Return mExpandedHeight
        End Get
        Set(ByVal value As Integer)
            ' Takes effect on the next expand; while expanded, OnSizeChanged overwrites it on any
            ' resize.
            mExpandedHeight = value
        End Set
    End Property
    '
    'METHODS
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        'PERIMETER Rectangle
        Using borderPen As New System.Drawing.Pen(BorderColor)
        If BorderTop Then
            ' Lines are drawn on the panel's own surface, so a child docked over an edge hides
            ' that part of the border.
            e.Graphics.DrawLine(borderPen, 0, 0, Me.Width, 0)
        End If
        If BorderLeft Then
            e.Graphics.DrawLine(borderPen, 0, 0, 0, Me.Height)
        End If
        If BorderRight Then
            ' Width - 1 places the line on the last visible pixel column; Width itself would fall
            ' outside the client area.
            e.Graphics.DrawLine(borderPen, Me.Width - 1, 0, Me.Width - 1, Me.Height)
        End If
        ' The bottom line is drawn only while expanded, so a collapsed panel ends at its header.
        If mIsExpanded = True Then
            If BorderBottom Then
                e.Graphics.DrawLine(borderPen, 0, Me.Height - 1, Me.Width, Me.Height - 1)
            End If
        End If
        End Using
    End Sub

    Private Sub CommandClick(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs)
        IsExpanded = Not IsExpanded
    End Sub
    Private Sub ToolBarClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Wired to the header bar's Click in the constructor; the toggle runs ChangeView and
        ' raises the matching event.
        IsExpanded = Not IsExpanded
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' While expanded, every resize, including splitter drags and the Height assignments in the
        ' shared helpers, becomes the height to restore on the next expand.
        If mIsExpanded = True Then
            mExpandedHeight = Me.Height
            Invalidate()
        End If
        SetHeader(mHasHeader)
    End Sub
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' Keeps the header bar last in the z-order after each child is added, so with Dock Top it
        ' stays above newly docked content.
        mHeaderBar.SendToBack()
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
    End Sub
    '
    Private Sub ChangeView()
        ' Example: an expanded panel at 150 with HeaderHeight 25 collapses to 25 and stores 150;
        ' expanding sets Height back to 150.
        If IsExpanded = False Then
            'Remember current height
            If mViewExpanded Then mExpandedHeight = Me.Height
            ' Zeroing the minimum height lets the panel shrink to HeaderHeight even when HeightMin
            ' is larger.
            Me.MinimumSize = New Size(Me.MinimumSize.Width, 0)

            'so that it will fill container container
            If Me.ExpandToFillContainer = True Then
                ' A panel set to fill is docked Top while collapsed, so it takes only its header
                ' height instead of the whole container.
                Me.Dock = DockStyle.Top
            End If

            Me.Height = Me.HeaderHeight

            RaiseEvent PanelContracted(Me)
        Else
            ' The stored height is applied before docking; with Fill, the dock then decides the
            ' real height.
            Me.Height = mExpandedHeight
            If Me.ExpandToFillContainer Then
                Me.Dock = DockStyle.Fill
            Else
                Me.MinimumSize = New Size(Me.MinimumSize.Width, mHeightMin)
            End If
            RaiseEvent PanelExpanded(Me)
        End If
        ' Records the state just applied and then lays out the header for it.
        mViewExpanded = mIsExpanded
        SetHeader(mHasHeader)
        Invalidate()
    End Sub

    Private Sub Expand()
        IsExpanded = True
    End Sub
    '
    Private Sub Contract()
        IsExpanded = False
    End Sub
    'UTIL
    Public Shared Sub SetupPanels(ByVal p As Control)
        ' Only direct children of p are subscribed; calling this twice for one container adds each
        ' handler twice, so panelSized runs twice per change.
        For Each ctl As Control In p.Controls
            If TypeOf ctl Is AFTPanelXpand Then
                AddHandler CType(ctl, AFTPanelXpand).PanelContracted, AddressOf panelSized
                AddHandler CType(ctl, AFTPanelXpand).PanelExpanded, AddressOf panelSized
            End If
        Next
    End Sub
    ''' <summary>
    ''' If all three panels are expanded they all collapse; otherwise all expand and each gets a
    ''' third of p's height. GetControls must find all three panels, since they are used without a
    ''' Nothing check.
    ''' </summary>
    Public Shared Sub ExpandOrCollpase(ByVal p As Control)
        Dim p1, p2, p3 As AFTPanelXpand
        Dim s1, s2 As Splitter
        GetControls(p, p1, p2, p3, s1, s2)
        If p1.IsExpanded = True And p2.IsExpanded = True And p3.IsExpanded = True Then
            p1.IsExpanded = False
            p2.IsExpanded = False
            p3.IsExpanded = False
        Else
            p1.IsExpanded = True
            p2.IsExpanded = True
            p3.IsExpanded = True
            ' The / operator yields a Double that is rounded when assigned to the Integer Height,
            ' so a 301-pixel container gives 100.33 and each panel gets 100; OnSizeChanged then
            ' stores 100 as the expanded height.
            p1.Height = (p.Height) / 3
            p2.Height = (p.Height) / 3
            p3.Height = (p.Height) / 3
        End If
    End Sub
    Public Shared Sub ExpandAllPanels(ByVal p As Control, ByVal IgnoreCollapsed As Boolean)
        ' Subroutine
        'Parameters
        ' p=>Container of the Panel & Splitter Components
        ' p1..>Panel 1
        ' p2..>Panel 2
        ' p3..>Panel 3
        ' s1..>Splitter 1
        ' s2..>Splitter 2
        'Find Components on a Control Object
        Dim p1, p2, p3 As AFTPanelXpand
        Dim s1, s2 As Splitter
        GetControls(p, p1, p2, p3, s1, s2)
        ' True expands every collapsed panel and splits p's height in thirds.
        If IgnoreCollapsed = True Then
            If p1.IsExpanded = False Then p1.IsExpanded = True
            If p2.IsExpanded = False Then p2.IsExpanded = True
            If p3.IsExpanded = False Then p3.IsExpanded = True
            p1.Height = (p.Height) / 3
            p2.Height = (p.Height) / 3
            p3.Height = (p.Height) / 3
        Else
            ' Otherwise collapsed panels stay collapsed, and the expanded ones are resized
            ' according to how many are collapsed.
            Dim ContractedCount As Integer = 0
            If p1.IsExpanded = False Then ContractedCount += 1
            If p2.IsExpanded = False Then ContractedCount += 1
            If p3.IsExpanded = False Then ContractedCount += 1
            Select Case ContractedCount

                Case 3
                    'ALL COLLAPSED....GET OUT...
                    Exit Sub
                Case 0
                    'ALL are already expanded...
                    p1.Height = (p.Height) / 3
                    p2.Height = (p.Height) / 3
                    p3.Height = (p.Height) / 3
                ' One collapsed: each expanded panel gets half, so with p.Height 300 and p2
                ' collapsed, p1 and p3 get 150 each.
                Case 1
                    If p1.IsExpanded = True Then
                        p1.Height = (p.Height) / 2
                    End If
                    If p2.IsExpanded = True Then
                        p2.Height = (p.Height) / 2

                    End If
                    If p3.IsExpanded = True Then
                        p3.Height = (p.Height) / 2
                    End If
                ' Two collapsed: heights are left as they are.
                Case 2

            End Select
        End If
    End Sub
    Public Shared Sub GetControls(ByRef p As Control, ByRef p1 As AFTPanelXpand, ByRef p2 As AFTPanelXpand, ByRef p3 As AFTPanelXpand, ByRef s1 As Splitter, ByRef s2 As Splitter)
        ' Sorts p's direct children by a digit in their Name, testing 1 before 2 and 3, so a name
        ' like Panel12 fills p1. When two children match one slot, the later one in Controls wins;
        ' a slot with no match keeps whatever the caller passed in.
        For Each ctl As Control In p.Controls
            If TypeOf ctl Is AFTPanelXpand Then
                If ctl.Name.Contains("1") Then
                    p1 = ctl
                ElseIf ctl.Name.Contains("2") Then
                    p2 = ctl
                ElseIf ctl.Name.Contains("3") Then
                    p3 = ctl
                End If
            ElseIf TypeOf ctl Is Splitter Then
                If ctl.Name.Contains("1") Then
                    s1 = ctl
                ElseIf ctl.Name.Contains("2") Then
                    s2 = ctl
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Redocks the whole group whenever any panel changes state: the three IsExpanded values form a
    ''' key such as TRUEFALSETRUE, and each case sets dock, z-order and which splitters can be
    ''' dragged. p must have a Parent holding all three panels and both splitters, since none is
    ''' checked for Nothing.
    ''' </summary>
    Public Shared Sub panelSized(ByVal p As AFTPanelXpand)
        ' p => is the AFTPanelXpand that has changed
        Dim p1, p2, p3 As AFTPanelXpand
        Dim s1, s2 As Splitter
        Dim PanelCondition As Integer = 0

        ' Suspending layout lets the many Dock and z-order changes apply in one pass at
        ' ResumeLayout.
        p.Parent.SuspendLayout()
        GetControls(p.Parent, p1, p2, p3, s1, s2)
        ' Boolean.ToString gives True or False, Option Compare Text makes the comparison ignore
        ' case, and each of the eight combinations has a case.
        Select Case ToUpperAFT(p1.IsExpanded.ToString + p2.IsExpanded.ToString + p3.IsExpanded.ToString)
            ' Docking runs from the back of the z-order forward, so bringing p1, s1, p2, s2 and p3
            ' to the front in that order stacks p1 at the top with each splitter under its panel,
            ' and p3 fills the rest.
            Case "TRUETRUETRUE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = True
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Top
                p2.BringToFront()
                s2.Enabled = True
                s2.Dock = DockStyle.Top
                s2.BringToFront()
                p3.Dock = DockStyle.Fill
                p3.BringToFront()
                PanelCondition = 3
            ' Sending s2 and then p3 to the back makes p3 the backmost control, so it docks to the
            ' bottom first with s2 just above it, and p2 fills between s1 and s2.
            Case "TRUETRUEFALSE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = True
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Fill
                p2.BringToFront()
                s2.Dock = DockStyle.Bottom
                s2.Enabled = False
                s2.SendToBack()
                p3.Dock = DockStyle.Bottom
                p3.SendToBack()
                PanelCondition = 2
            ' Only p1 is expanded: it fills, while the collapsed p2 and p3 stack at the bottom
            ' with both splitters disabled.
            Case "TRUEFALSEFALSE"
                p1.Dock = DockStyle.Fill
                p1.BringToFront()
                s1.Enabled = False
                s1.Dock = DockStyle.Bottom
                s1.SendToBack()
                p2.Dock = DockStyle.Bottom
                p2.SendToBack()
                s2.Enabled = False
                s2.Dock = DockStyle.Bottom
                s2.SendToBack()
                p3.Dock = DockStyle.Bottom
                p3.SendToBack()
                PanelCondition = 1
            Case "TRUEFALSETRUE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = True
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Top
                p2.BringToFront()
                s2.Enabled = False
                s2.Dock = DockStyle.Top
                s2.BringToFront()
                p3.Dock = DockStyle.Fill
                p3.BringToFront()
                PanelCondition = 2
            Case "FALSETRUETRUE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = False
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Top
                p2.BringToFront()
                s2.Enabled = True
                s2.Dock = DockStyle.Top
                s2.BringToFront()
                p3.Dock = DockStyle.Fill
                p3.BringToFront()
                PanelCondition = 2
            Case "FALSETRUEFALSE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = False
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Fill
                p2.BringToFront()
                s2.Enabled = False
                s2.Dock = DockStyle.Bottom
                s2.SendToBack()
                p3.Dock = DockStyle.Bottom
                p3.SendToBack()
                PanelCondition = 1
            Case "FALSEFALSETRUE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = False
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Top
                p2.BringToFront()
                s2.Enabled = False
                s2.Dock = DockStyle.Top
                s2.BringToFront()
                p3.Dock = DockStyle.Fill
                p3.BringToFront()
                PanelCondition = 1
            ' All collapsed: every control docks Top, so the three headers stack at the top and
            ' the rest of the container stays empty.
            Case "FALSEFALSEFALSE"
                p1.Dock = DockStyle.Top
                p1.BringToFront()
                s1.Enabled = False
                s1.Dock = DockStyle.Top
                s1.BringToFront()
                p2.Dock = DockStyle.Top
                p2.BringToFront()
                s2.Enabled = False
                s2.Dock = DockStyle.Top
                s2.BringToFront()
                p3.Dock = DockStyle.Top
                p3.BringToFront()
                PanelCondition = 1
            Case Else
                MsgBox("Not set")
        End Select
        ' Passing True performs the pending layout at once with the new docking.
        p.Parent.ResumeLayout(True)
    End Sub
End Class
