' Provides a header label with a small "+"/"-" button docked on its left that collapses or expands
' up to two associated controls. Clicking either the button or the label itself flips the
' collapsed flag, which sets the glyph, the header text and the button tooltip, shows or hides the
' left and right controls, and then raises Collapse with the new state. After every change the
' label and its parent are laid out and repainted again. The control starts collapsed, and
' SuppressButtonClick turns off toggling by click.
Option Compare Text
Option Explicit On
Option Strict On

Public Class AFTTableLayoutLabelWithButton
    Inherits Label
    ''' <summary>
    ''' The constructor adds this instance to Controls and wires its Click, MouseHover and
    ''' MouseLeave handlers; a Label assigned later through the setter gets neither.
    ''' </summary>
    Private _AFTCollapseButton As Label = New Label
    Public Property AFTCollapseButton() As Label
        Get
            Return _AFTCollapseButton
        End Get
        Set(ByVal value As Label)
            _AFTCollapseButton = value
        End Set
    End Property
    ''' <summary>
    ''' Optional; when Nothing, the setter simply skips it.
    ''' </summary>
    Private _AFTCollapseControlRight As Control
    Public Property AFTCollapseControlRight() As Control
        Get
            Return _AFTCollapseControlRight
        End Get
        Set(ByVal value As Control)
            _AFTCollapseControlRight = value
        End Set
    End Property
    Private _AFTCollapseControlLeft As Control
    Public Property AFTCollapseControlLeft() As Control
        Get
            Return _AFTCollapseControlLeft
        End Get
        Set(ByVal value As Control)
            _AFTCollapseControlLeft = value
        End Set
    End Property
    Private _AFTListControl As Control

    Public Property AFTListControl() As Control
        Get
            Return _AFTListControl
        End Get
        Set(ByVal value As Control)
            _AFTListControl = value
        End Set
    End Property
    ''' <summary>
    ''' Header text shown while collapsed, even though the name suggests the opposite state.
    ''' </summary>
    Private _AFTCollapseText As String = "Expand"
    Public Property AFTCollapseText() As String
        Get
            Return _AFTCollapseText
        End Get
        Set(ByVal value As String)
            _AFTCollapseText = value
        End Set
    End Property
    ''' <summary>
    ''' Header text shown while expanded.
    ''' </summary>
    Private _AFTExpandText As String = "Collapse"
    Public Property AFTExpandText() As String
        Get
            Return _AFTExpandText
        End Get
        Set(ByVal value As String)
            _AFTExpandText = value
        End Set
    End Property

    Private _AFTDisplayAllItems As Boolean = False
    Public Property AFTDisplayAllItems() As Boolean
        Get
            Return _AFTDisplayAllItems
        End Get
        Set(ByVal value As Boolean)
            _AFTDisplayAllItems = value
        End Set
    End Property

    ''' <summary>
    ''' Argument is the state after the toggle: True means now collapsed.
    ''' </summary>
    Public Event Collapse(ByVal collapsed As Boolean)

    Private _AFTCollapseTip As String = ""

    Public Property AFTCollapseTip() As String
        Get
            Return _AFTCollapseTip
        End Get
        Set(ByVal value As String)
            _AFTCollapseTip = value
        End Set
    End Property

    Private _AFTExpandTip As String = ""
    Public Property AFTExpandTip() As String
        Get
            Return _AFTExpandTip
        End Get
        Set(ByVal value As String)
            _AFTExpandTip = value
        End Set
    End Property

    ''' <summary>
    ''' When True, clicks on the button and on the label leave the state unchanged and raise no
    ''' event.
    ''' </summary>
    Public Property SuppressButtonClick() As Boolean = False

    Private AFTCollapseButtonToolTip As ToolTip = New ToolTip
    ''' <summary>
    ''' True means collapsed; the constructor assigns True again so glyph, text and tooltip start in
    ''' agreement.
    ''' </summary>
    Dim mCollapse As Boolean = True
    ''' <summary>
    ''' Setting the same value again still reapplies visibility, text and layout.
    ''' </summary>
    Friend Property AFTCollapse() As Boolean
        Get
            Return mCollapse
        End Get
        Set(ByVal value As Boolean)
            mCollapse = value

            If mCollapse = True Then
                AFTCollapseButton.Text = "+"
                Call UpdateText()
                ' In the designer, collapsing keeps the linked controls visible so they stay
                ' editable; expanding shows them in all modes.
                If Me.DesignMode = True Then
                Else
                    If AFTCollapseControlLeft IsNot Nothing Then
                        AFTCollapseControlLeft.Visible = False
                    End If
                    If AFTCollapseControlRight IsNot Nothing Then
                        AFTCollapseControlRight.Visible = False
                    End If
                End If

            Else
                AFTCollapseButton.Text = "-"

                If AFTCollapseControlLeft IsNot Nothing Then
                    AFTCollapseControlLeft.Visible = True
                End If
                If AFTCollapseControlRight IsNot Nothing Then
                    AFTCollapseControlRight.Visible = True
                End If
                Call UpdateText()
            End If


            ' The empty Catch means any exception here, such as a Parent that has no Parent of its
            ' own, is ignored and the setter still completes.
            Try
                Me.PerformLayout()
                If Me.Parent IsNot Nothing Then
                    Me.Parent.PerformLayout()
                    Me.Parent.Invalidate()
                    Me.Parent.Parent.Invalidate()
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads mCollapse directly, so it must run after the field is set; the setter calls it in both
    ''' branches.
    ''' </summary>
    Friend Sub UpdateText()
        Try
            If mCollapse = True Then
                Me.Text = Me.AFTCollapseText
                AFTCollapseButtonToolTip.SetToolTip(Me.AFTCollapseButton, AFTCollapseTip)
            Else
                Me.Text = Me.AFTExpandText
                AFTCollapseButtonToolTip.SetToolTip(Me.AFTCollapseButton, AFTExpandTip)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Sub New()
        MyBase.New()
        Me.Controls.Add(AFTCollapseButton)
        AddHandler Me.AFTCollapseButton.Click, AddressOf ButtonClick
        AddHandler Me.AFTCollapseButton.MouseHover, AddressOf MouseHover
        AddHandler Me.AFTCollapseButton.MouseLeave, AddressOf MouseLeave

        ' The label's own Click is routed to the same handler, so clicking anywhere on the header
        ' toggles it.
        AddHandler Me.Click, AddressOf ButtonClick

        ' At this point both linked controls are still Nothing, so this only sets the "+" glyph,
        ' text and tooltip.
        Me.AFTCollapse = True

    End Sub

    ''' <summary>
    ''' Reapplied on every layout pass; the bold font is rebuilt from the label's current Font, so a
    ''' font change reaches the button at the next layout.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
        Me.AFTCollapseButton.Width = 16

        Me.AFTCollapseButton.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.AFTCollapseButton.Font = New Font(Me.Font, FontStyle.Bold)
        Me.AFTCollapseButton.Dock = DockStyle.Left
    End Sub

    ''' <summary>
    ''' Toggles through the AFTCollapse setter so visibility and text update before the event
    ''' reports the new state.
    ''' </summary>
    Friend Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)

        If Me.SuppressButtonClick = True Then
            'Do not process do nothing
        Else
            Me.AFTCollapse = Not AFTCollapse
            RaiseEvent Collapse(AFTCollapse)
        End If

    End Sub

    Private Sub MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        AFTCollapseButton.BackColor = SystemColors.ControlDark
    End Sub
    ''' <summary>
    ''' Restores the label's current BackColor rather than whatever colour the button had before the
    ''' hover.
    ''' </summary>
    Private Sub MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        AFTCollapseButton.BackColor = Me.BackColor
    End Sub
End Class
