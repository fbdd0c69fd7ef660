' Provides a Panel that shows a grid of checkable ToolStrip buttons and reports the chosen
' alignment as a number, plus a combo box that paints itself as a push button. Initialize rebuilds
' the strip for the current style and stores each button's ContentAlignment value as text in its
' Tag. resizeTB runs at the end of Initialize and on every layout pass, and sizes the buttons so
' they fill the rows and columns. A click checks one button and raises ValueChanged; Value reads
' the checked button's Tag back, and the To* functions translate that number into other forms. The
' combo box tracks the mouse and drop-down state to pick the visual-style states it paints before
' the base paint runs.
Option Compare Text
Imports System.ComponentModel

''' <summary>
''' Only one button is checked at a time, because ButtonClick and the Value setter both call
''' UncheckAll before Check.
''' </summary>
Public Class RENVEVIAContentAlign
    Inherits Panel
    ''' <summary>
    ''' Raised only from a user click, never when Value is set in code.
    ''' </summary>
    Public Event ValueChanged(ByVal o As RENVEVIAContentAlign)

#Region "Properties"
    ''' <summary>
    ''' The default ContentAlignment style is in place before the constructor runs Initialize, so a
    ''' new control starts as a full 3x3 grid.
    ''' </summary>
    Private mRENVEVIAAlignSelectStyle As RENVEVIAAlignSelectEnum = RENVEVIAAlignSelectEnum.ContentAlignment
    <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
    Public Property RENVEVIAAlignSelectStyle() As RENVEVIAAlignSelectEnum
        Get
            Return mRENVEVIAAlignSelectStyle
        End Get
        Set(ByVal tb As RENVEVIAAlignSelectEnum)
            ' Initialize creates fresh, unchecked buttons, so changing the style clears the
            ' current selection.
            mRENVEVIAAlignSelectStyle = tb
            Initialize()
        End Set
    End Property

    ''' <summary>
    ''' Initialize replaces this strip with a new one each time, so a reference taken from Tools
    ''' before a rebuild points at a strip that is no longer on the panel.
    ''' </summary>
    Private mTools As New ToolStrip
    <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
    Public ReadOnly Property Tools() As ToolStrip
        Get
            Return mTools
        End Get
    End Property

    ''' <summary>
    ''' This is Color.Empty until it is set, and while it is empty the buttons use
    ''' SystemColors.Control.
    ''' </summary>
    <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
        Public Property ButtonColor() As Color

     <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
    Public Property ButtonSelectedForeColor() As Color = System.Drawing.Color.White

    Private mShowText As Boolean
    <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
    Public Property ShowText() As Boolean
        Get
            Return mShowText
        End Get
        Set(ByVal tb As Boolean)
            mShowText = tb
            ' A rebuild is needed because button text is only assigned when AddToolstripButtons
            ' creates the buttons.
            Initialize()
        End Set
    End Property

    <System.ComponentModel.Category("__RENVEVIAAlignSelect")> _
    Public Property Value() As Integer
        Get
            ' Returns the Tag of the first checked button, implicitly converted from its stored
            ' text to Integer, or -1 when nothing is checked or the conversion throws.
            Try
                For Each tsb As ToolStripButton In mTools.Items
                    If tsb.Checked Then
                        Return tsb.Tag
                    End If
                Next
                Return -1

            Catch ex As Exception

                Return -1
            End Try

        End Get
        Set(ByVal v As Integer)
            ' If no Tag matches v (for example -1), every button is left unchecked; exceptions are
            ' swallowed and the selection stays cleared.
            Try
                UncheckAll()
                For Each tsb As ToolStripButton In mTools.Items
                    If tsb.Tag = v Then
                        Check(tsb)
                        Exit For
                    End If
                Next

            Catch ex As Exception

            End Try

        End Set
    End Property

#End Region


    ''' <summary>
    ''' Returns the raw Value number as a ContentAlignment, so an empty selection comes back as -1,
    ''' which matches no member.
    ''' </summary>
    Public Function ToContentALignment() As System.Drawing.ContentAlignment
        Try
            Return Value
        Catch ex As Exception

            Return -1
        End Try
    End Function
    Public Function ToHorizontalALignment() As System.Windows.Forms.HorizontalAlignment
        Dim l As Windows.Forms.HorizontalAlignment
        ' Maps on column alone, so TopLeft, MiddleLeft and BottomLeft all give Left; -1, or 0 from
        ' the blank NoCenter slot, falls to Case Else.
        Select Case CType(Value, System.Drawing.ContentAlignment)
            Case System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.TopLeft
                l = Windows.Forms.HorizontalAlignment.Left

            Case System.Drawing.ContentAlignment.BottomCenter, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.TopCenter
                l = Windows.Forms.HorizontalAlignment.Center

            Case System.Drawing.ContentAlignment.BottomRight, System.Drawing.ContentAlignment.MiddleRight, System.Drawing.ContentAlignment.TopRight
                l = Windows.Forms.HorizontalAlignment.Right
            Case Else
                l = -1
        End Select
        Return l
    End Function
    Public Function ToVerticalALignment() As Integer
        Dim l As Integer

        ' Note the order: top gives 0, bottom gives 1 and middle gives 2, and anything else gives
        ' -1.
        Select Case CType(Value, System.Drawing.ContentAlignment)
            Case System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopRight
                l = 0
            Case System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.MiddleRight
                l = 2

            Case System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.BottomCenter, System.Drawing.ContentAlignment.BottomRight
                l = 1
            Case Else
                l = -1
        End Select
        Return l
    End Function
    Public Function ToDegree() As Integer
        Dim l As Integer
        ' Angles go clockwise from TopCenter in 45-degree steps, e.g. MiddleRight is two steps on,
        ' giving 90; MiddleCenter has no direction and shares -1 with an empty selection.
        Select Case CType(Value, System.Drawing.ContentAlignment)
            Case System.Drawing.ContentAlignment.TopCenter
                l = 0
            Case System.Drawing.ContentAlignment.TopLeft
                l = 315
            Case System.Drawing.ContentAlignment.TopRight
                l = 45
            Case System.Drawing.ContentAlignment.MiddleCenter
                l = -1
            Case System.Drawing.ContentAlignment.MiddleLeft
                l = 270
            Case System.Drawing.ContentAlignment.MiddleRight
                l = 90
            Case System.Drawing.ContentAlignment.BottomLeft
                l = 225
            Case System.Drawing.ContentAlignment.BottomCenter
                l = 180
            Case System.Drawing.ContentAlignment.BottomRight
                l = 135
            Case Else
                l = -1
        End Select
        Return l
    End Function

    ''' <summary>
    ''' For any other style this always returns False.
    ''' </summary>
    Public Function ToBoolean() As Boolean
        If RENVEVIAAlignSelectStyle = RENVEVIAAlignSelectEnum.LeftOrRight Then
            ' 1, 16 and 256 are the ContentAlignment values of the left column: TopLeft, MiddleLeft
            ' and BottomLeft.
            If Value = 1 OrElse Value = 16 OrElse Value = 256 Then
                Return True
            Else
                Return False
            End If
        End If
        If RENVEVIAAlignSelectStyle = RENVEVIAAlignSelectEnum.TopOrBottom Then
            Select Case CType(Value, System.Drawing.ContentAlignment)
                ' True for any value in the top row.
                Case System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.TopRight
                    Return True
            End Select
            Return False
        End If
        Return False
    End Function
    Public Sub New()
        Initialize()
    End Sub
    Public Sub Initialize()
        Dim btns() As String
        Dim vals() As String
        ' Removing the old strip and label before adding new ones keeps a rebuild from stacking
        ' duplicate controls.
        Me.Controls.Clear()
        Dim ts As New ToolStrip
        ts.GripStyle = ToolStripGripStyle.Hidden
        ts.AutoSize = False
        ts.Dock = DockStyle.Fill
        ts.LayoutStyle = ToolStripLayoutStyle.Flow
        ts.RenderMode = ToolStripRenderMode.System

        Me.Controls.Add(ts)
        ' The label is added after the strip, and resizeTB later brings it to the front so it sits
        ' over the strip.
        Me.Controls.Add(lbl)
        mTools = ts

        ' Each branch sets mRows and mCols before adding buttons, because resizeTB uses them to
        ' divide the strip's width and height.
        Select Case RENVEVIAAlignSelectStyle
            Case RENVEVIAAlignSelectEnum.ContentAlignmentNoCenter
                mRows = 3
                mCols = 3
                btns = {"TopLeft", "TopCenter", "TopRight"}
                vals = {System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.TopRight}
                AddToolstripButtons(btns, vals)
                btns = {"MiddleLeft", "", "MiddleRight"}
                ' The blank middle slot still creates a button, with Tag 0, so the grid keeps its
                ' 3x3 shape; clicking it makes Value 0.
                vals = {System.Drawing.ContentAlignment.MiddleLeft, 0, System.Drawing.ContentAlignment.MiddleRight}
                AddToolstripButtons(btns, vals)
                btns = {"BottomLeft", "BottomCenter", "BottomRight"}
                vals = {System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.BottomCenter, System.Drawing.ContentAlignment.BottomRight}
                AddToolstripButtons(btns, vals)

            Case RENVEVIAAlignSelectEnum.ContentAlignment
                mRows = 3
                mCols = 3
                btns = {"TopLeft", "TopCenter", "TopRight"}
                vals = {System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.TopRight}
                AddToolstripButtons(btns, vals)
                btns = {"MiddleLeft", "MiddleCenter", "MiddleRight"}
                vals = {System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.MiddleRight}
                AddToolstripButtons(btns, vals)
                btns = {"BottomLeft", "BottomCenter", "BottomRight"}
                vals = {System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.BottomCenter, System.Drawing.ContentAlignment.BottomRight}
                AddToolstripButtons(btns, vals)

            Case RENVEVIAAlignSelectEnum.Corners
                mRows = 2
                mCols = 2
                btns = {"TopLeft", "TopRight"}
                vals = {System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopRight}
                AddToolstripButtons(btns, vals)
                btns = {"BottomLeft", "BottomRight"}
                vals = {System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.BottomRight}
                AddToolstripButtons(btns, vals)

            Case RENVEVIAAlignSelectEnum.HorizontalAlignment
                mRows = 1
                mCols = 3
                btns = {"Left", "Center", "Right"}
                ' Single-row styles reuse the top-row ContentAlignment values, so
                ' ToHorizontalALignment and ToDegree still work on them.
                vals = {System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.TopRight}
                AddToolstripButtons(btns, vals)

            Case RENVEVIAAlignSelectEnum.LeftOrRight
                mRows = 1
                mCols = 2
                btns = {"Left", "Right"}
                ' TopLeft is 1 and TopRight is 4, which is how ToBoolean's left-column test tells
                ' Left from Right here.
                vals = {System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.TopRight}
                AddToolstripButtons(btns, vals)

            Case RENVEVIAAlignSelectEnum.VerticalAlignment
                mRows = 3
                mCols = 1
                btns = {"Top"}
                ' Single-column styles use left-column values, so ToVerticalALignment still gives
                ' 0, 2 or 1 for Top, Middle and Bottom.
                vals = {System.Drawing.ContentAlignment.TopLeft}
                AddToolstripButtons(btns, vals)
                btns = {"Middle"}
                vals = {System.Drawing.ContentAlignment.MiddleLeft}
                AddToolstripButtons(btns, vals)
                btns = {"Bottom"}
                vals = {System.Drawing.ContentAlignment.BottomLeft}
                AddToolstripButtons(btns, vals)
            Case RENVEVIAAlignSelectEnum.TopOrBottom
                mRows = 2
                mCols = 1
                btns = {"Top"}
                vals = {System.Drawing.ContentAlignment.TopLeft}
                AddToolstripButtons(btns, vals)
                btns = {"Bottom"}
                vals = {System.Drawing.ContentAlignment.BottomLeft}
                AddToolstripButtons(btns, vals)

            ' A single MiddleCenter button; ToDegree gives -1 for it.
            Case RENVEVIAAlignSelectEnum.One

                mRows = 1
                mCols = 1
                btns = {"One"}
                vals = {System.Drawing.ContentAlignment.MiddleCenter}
                AddToolstripButtons(btns, vals)

        End Select
        ' Sizing runs here as well, so new buttons get their grid size without waiting for the
        ' next layout pass.
        resizeTB()
    End Sub
    ''' <summary>
    ''' names and Values are paired by index; if Values is shorter, the IndexOutOfRange exception is
    ''' caught and the buttons added so far stay on the strip.
    ''' </summary>
    Public Sub AddToolstripButtons(ByVal names() As String, ByVal Values() As String)
        Try

            For i = 0 To names.Length - 1
                Dim tsb As New ToolStripButton
                If ShowText Then
                    tsb.Text = names(i)
                Else
                    tsb.Text = ""
                End If
                ' Values holds the numeric text of each ContentAlignment, so the Tag is a string
                ' that the Value property converts to and compares as a number.
                tsb.Tag = Values(i)
                tsb.AutoSize = False
                tsb.Padding = New Padding(0)
                Dim t, b, l, r As Integer
                t = -1
                b = -2
                l = -2
                r = -1
                ' Padding takes left, top, right, bottom, so the margin is Left -1, Top -1, Right
                ' -2, Bottom -2; these negative margins pull neighbouring buttons together, and
                ' resizeTB adds them back to each button's size.
                tsb.Margin = New Padding(r, t, l, b)
                If ButtonColor.IsEmpty Then
                    tsb.BackColor = System.Drawing.SystemColors.Control
                Else
                    tsb.BackColor = ButtonColor
                End If
                ' All buttons share one handler, which finds the clicked button through sender.
                AddHandler tsb.Click, AddressOf ButtonClick
                Tools.Items.Add(tsb)
            Next
        Catch ex As Exception
            ex.ToString()

        End Try

    End Sub
    ''' <summary>
    ''' The order matters: unchecking first keeps the selection single, and the event fires only
    ''' after Value already reflects the new button.
    ''' </summary>
    Private Sub ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        UncheckAll()
        Check(sender)
        RaiseEvent ValueChanged(Me)
    End Sub
    Public Sub UncheckAll()
        For Each tsb As ToolStripButton In mTools.Items
            tsb.Checked = False
            ' Unchecked buttons take the panel's ForeColor, so a ForeColor change shows on the
            ' buttons at the next uncheck.
            tsb.ForeColor = ForeColor
        Next
    End Sub
    ''' <summary>
    ''' This does not uncheck the other buttons; callers pair it with UncheckAll.
    ''' </summary>
    Public Sub Check(ByVal tsb As ToolStripButton)
        tsb.Checked = True
        tsb.ForeColor = Me.ButtonSelectedForeColor
    End Sub

    ''' <summary>
    ''' Docks each child of p to the left with an equal share of this panel's width; e.g. a width of
    ''' 90 with 3 children gives each 30, and integer division drops any remainder.
    ''' </summary>
    Public Sub ResizeHorizontal(ByVal p As Control)


        For Each c As Control In p.Controls
            c.Width = Me.Width \ p.Controls.Count

            c.Dock = DockStyle.Left
            c.BringToFront()
        Next

    End Sub
    Private mRows As Integer
    Private mCols As Integer
    Private mPanelOrientaionHorizontal As Boolean


    Private lbl As New Label
    ''' <summary>
    ''' Running resizeTB after the base layout lets the buttons follow the panel's new size each
    ''' time it is resized.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)

        MyBase.OnLayout(levent)

        resizeTB()
    End Sub
    ''' <summary>
    ''' Sizes the buttons row by row, giving the last button in each row whatever width is left, so
    ''' each row spans the panel and the flow layout wraps after it.
    ''' </summary>
    Public Sub resizeTB()

        Try
            ' Layout can run before Initialize has set the grid size, for example while the
            ' constructor adds controls, so this guard keeps the divisions below from dividing by
            ' zero.
            If mCols = 0 Then
                mCols = 1
            End If
            If mRows = 0 Then
                mRows = 1
            End If
            Dim w As Integer = mTools.Width \ mCols
            Dim h As Integer = mTools.Height \ mRows
            ' Draws a one-pixel strip in the panel's back colour two pixels above the bottom edge,
            ' across the full width.
            lbl.BackColor = Me.BackColor
            lbl.Height = 1
            lbl.Top = Me.Height - 2
            lbl.Width = Me.Width

            lbl.Left = 0
            mTools.BackColor = Me.BackColor
            Dim c As Integer = 1
            ' total starts at -2 so the last button of a row gets two extra pixels, matching its
            ' -1 left and -2 right margins.
            Dim total As Integer = -2
            Dim t As New ToolStripButton
            For Each t In Tools.Items
                ' Worked example with Me.Width and the strip both 100 and 3 columns: w is 33, the
                ' first two buttons are each 33+3=36 wide and total reaches -2+33+33=64, so the
                ' third gets 100-64=36. With one column, 1 Mod 1 is 0, so every button takes
                ' Me.Width+2.
                If c Mod mCols = 0 Then
                    t.Width = Me.Width - total
                    total = -2
                    c = 1
                Else
                    t.Width = w - (t.Margin.Left + t.Margin.Right)
                    total += w
                    c += 1
                End If
                ' Subtracting the negative vertical margins (-1 and -2) makes each button 3 pixels
                ' taller than its row share h.
                t.Height = h - (t.Margin.Top + t.Margin.Bottom)

                If ButtonColor.IsEmpty Then
                    t.BackColor = System.Drawing.SystemColors.Control
                Else
                    t.BackColor = ButtonColor
                End If

            Next
            If Tools.Items.Count > 0 Then

                Dim tsb As ToolStripButton = Tools.Items.Item(0)
            End If
            lbl.BringToFront()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Picks the button layout Initialize builds; each value produces its own set of buttons in a
    ''' fixed grid.
    ''' </summary>
    Enum RENVEVIAAlignSelectEnum
        HorizontalAlignment
        VerticalAlignment
        ContentAlignment
        ContentAlignmentNoCenter
        Corners
        TopOrBottom
        LeftOrRight
        One
    End Enum
End Class


''' <summary>
''' Paints a push button with a drop-down arrow under the base control's painting, changing state
''' with the mouse and drop-down.
''' </summary>
Public Class RENVEVIAComboBoxCustomDraw
    Inherits AFTComboBox

    'Overides the default drawing
    Private Mousedover As Boolean
    ''' <summary>
    ''' With UserPaint, OnPaint below does the drawing, and Opaque skips the background erase
    ''' because the button covers the whole client area.
    ''' </summary>
    Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.Opaque, True)
    End Sub
    ''' <summary>
    ''' The button is drawn one pixel larger than the client area on every side so its border falls
    ''' outside the visible area, and the arrow takes the rightmost 18 pixels; the base OnPaint then
    ''' draws on top of both.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            If Me.DroppedDown Then
                ' While the list is open, hovering shows Hot and otherwise Pressed; while it is
                ' closed, Hot or Normal.
                If Mousedover Then
                    '// If its dropped down and the mouse is over it.
                    ButtonRenderer.DrawButton(e.Graphics, New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2), VisualStyles.PushButtonState.Hot)
                    ComboBoxRenderer.DrawDropDownButton(e.Graphics, New Rectangle(Me.ClientRectangle.Width - 18, Me.ClientRectangle.Y, 18, Me.ClientRectangle.Height), VisualStyles.ComboBoxState.Hot)

                Else
                    '// If its dropped down and the mouse is not over it
                    ButtonRenderer.DrawButton(e.Graphics, New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2), VisualStyles.PushButtonState.Pressed)
                    ComboBoxRenderer.DrawDropDownButton(e.Graphics, New Rectangle(Me.ClientRectangle.Width - 18, Me.ClientRectangle.Y, 18, Me.ClientRectangle.Height), VisualStyles.ComboBoxState.Pressed)
                End If
            Else
                If Mousedover Then
                    '// If its not dropped down and the mouse is over it.
                    ButtonRenderer.DrawButton(e.Graphics, New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2), VisualStyles.PushButtonState.Hot)
                    ComboBoxRenderer.DrawDropDownButton(e.Graphics, New Rectangle(Me.ClientRectangle.Width - 18, Me.ClientRectangle.Y, 18, Me.ClientRectangle.Height), VisualStyles.ComboBoxState.Hot)
                Else
                    '// If its not dropped down and the mouse isint over it.
                    ButtonRenderer.DrawButton(e.Graphics, New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2), VisualStyles.PushButtonState.Normal)
                    ComboBoxRenderer.DrawDropDownButton(e.Graphics, New Rectangle(Me.ClientRectangle.Width - 18, Me.ClientRectangle.Y, 18, Me.ClientRectangle.Height), VisualStyles.ComboBoxState.Normal)
                End If
            End If
        Catch ex As Exception

        End Try
        '// Inherait the text painting from the default paint function 
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Each mouse change invalidates so the next paint picks up the new Mousedover state.
    ''' </summary>
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        Mousedover = True
        Me.Invalidate()
        MyBase.OnMouseHover(e)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        Mousedover = True
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        '// When the mouse leaves the control remove the highlight.
        Mousedover = False
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub
    ''' <summary>
    ''' Clearing the flag when the list opens makes the open control paint as Pressed until the
    ''' mouse enters again.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Mousedover = False
        Me.Invalidate()
        MyBase.OnDropDown(e)
    End Sub
    ''' <summary>
    ''' Clears the hover look once a choice is committed, since the pointer may be over the list
    ''' rather than the control.
    ''' </summary>
    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        Mousedover = False
        Me.Invalidate()

        MyBase.OnSelectionChangeCommitted(e)
    End Sub
End Class
