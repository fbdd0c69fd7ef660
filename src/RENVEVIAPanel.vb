' A WinForms panel that paints its own gradient background, a two-tone border and its text, either
' horizontal or rotated 90 or 270 degrees. OnPaintBackground fills the gradient through
' PaintPanelBack, choosing normal or hover colours from the MouseOver flag, then draws the borders
' with PaintBorders. OnPaint then draws the text with PaintText or PaintTextUpOrDown, depending on
' TextDirection. The mouse overrides, plus handlers attached to every added child, keep MouseOver
' current and invalidate, so the gradient swaps colours as the pointer moves. Setting Orientation
' resizes the panel and sets TextAlign, TextDirection and GradientAngle together.
Imports System.Drawing.Drawing2D

Public Class RENVEVIAPanel
    Inherits Panel

    Public Enum FrameStyleEnum
        PictureFrame = 0
        DropShadow = 1
        FixedSingle = 2
    End Enum

#Region " PRIVATE VARIABLES "

    ''' <summary>
    ''' Read only by PaintBorders; FixedSingle matches neither of its style branches, so every
    ''' offset there stays zero and all lines sit on the outer edge.
    ''' </summary>
    Private mFrameStyle As FrameStyleEnum = FrameStyleEnum.DropShadow
    ''' <summary>
    ''' PaintText turns this into a StringFormat; PaintTextUpOrDown uses its row (Top, Middle,
    ''' Bottom) for the offset across the width and its column (Left, Center, Right) for the
    ''' position along the height.
    ''' </summary>
    Private mTextAlign As ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Private mBorderTop As Boolean = True
    Private mBorderBottom As Boolean = True
    Private mBorderRight As Boolean = True
    Private mBorderLeft As Boolean = True
    ''' <summary>
    ''' Stored only after the Orientation setter has resized the panel and set the related
    ''' properties.
    ''' </summary>
    Private mOrientation As System.Windows.Forms.ToolStripTextDirection = Windows.Forms.ToolStripTextDirection.Horizontal
    ''' <summary>
    ''' When True, PaintBorders draws only the outer dark line on each side and skips the inner
    ''' light line.
    ''' </summary>
    Private mBorderColorDarkOnly As Boolean = False
    Private mTextDirection As System.Windows.Forms.ToolStripTextDirection = Windows.Forms.ToolStripTextDirection.Horizontal
    ''' <summary>
    ''' Degrees passed to LinearGradientBrush; at 90 the light colour starts at the top and the dark
    ''' colour ends at the bottom.
    ''' </summary>
    Private mGradientAngle As Single = 90.0
    ''' <summary>
    ''' These four start as SystemColors.Control rather than Color.Empty, so the fallbacks in
    ''' PaintPanelBack derived from the parent's colour apply only after a caller assigns
    ''' Color.Empty.
    ''' </summary>
    Private mGradientButtonHoverLight As Color = SystemColors.Control
    Private mGradientButtonHoverDark As Color = SystemColors.Control
    Private mGradientButtonNormalLight As Color = SystemColors.Control
    Private mGradientButtonNormalDark As Color = SystemColors.Control
    ''' <summary>
    ''' Has no initializer, so it starts as Color.Empty and PaintBorders uses ControlPaint.Dark of
    ''' the parent's BackColor until a colour is set.
    ''' </summary>
    Private mBorderColorDark As Color
    ''' <summary>
    ''' Not empty by default, so the ControlPaint.Light fallback in PaintBorders applies only after
    ''' Color.Empty is assigned.
    ''' </summary>
    Private mBorderColorLight As Color = SystemColors.Window

    ''' <summary>
    ''' Set by the panel's own or a child's enter/hover events, and cleared by the panel's
    ''' MouseLeave or by a child's MouseLeave that ends outside the panel.
    ''' </summary>
    Private MouseOver As Boolean = False

#End Region

#Region " PUBLIC PROPERTIES "

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(FrameStyleEnum.DropShadow)> _
    Public Property FrameStyle() As FrameStyleEnum
        Get
            Return mFrameStyle
        End Get
        Set(ByVal value As FrameStyleEnum)
            ' Like the other plain setters here, this one only stores the value without
            ' invalidating, so the change appears at the next repaint.
            mFrameStyle = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(ContentAlignment.MiddleLeft)> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return mTextAlign
        End Get

        Set(ByVal value As ContentAlignment)
            Me.mTextAlign = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(Windows.Forms.ToolStripTextDirection.Horizontal)> _
    Public Property Orientation() As Windows.Forms.ToolStripTextDirection
        Get
            Return mOrientation
        End Get
        Set(ByVal Value As Windows.Forms.ToolStripTextDirection)
            ' The text is measured before any size change, so the size follows the current Text
            ' and Font.
            Dim g As Drawing.Graphics = CreateGraphics()
            Dim fsize As SizeF = g.MeasureString(Text, Font)
            Select Case Value
                Case Windows.Forms.ToolStripTextDirection.Inherit, Windows.Forms.ToolStripTextDirection.Horizontal
                    Me.TextAlign = ContentAlignment.MiddleLeft
                    Me.TextDirection = Windows.Forms.ToolStripTextDirection.Horizontal
                    Me.GradientAngle = 90.0
                    ' Horizontal: width is the horizontal padding plus twice the text width, and
                    ' height is the vertical padding plus one text height. For a 40 x 13 text with
                    ' padding 3 on every side, the panel becomes 86 x 19.
                    Me.Width = CInt(Padding.Left + Padding.Right + fsize.Width + fsize.Width)
                    Me.Height = CInt(Padding.Top + Padding.Bottom + fsize.Height)
                Case Windows.Forms.ToolStripTextDirection.Vertical270
                    Me.TextAlign = ContentAlignment.MiddleLeft
                    Me.TextDirection = Windows.Forms.ToolStripTextDirection.Vertical270
                    ' Angle 0 puts the light colour on the left. Text rotated 270 has its glyph
                    ' tops facing left, so in every branch the light end of the gradient falls on
                    ' the side the tops of the letters face.
                    Me.GradientAngle = 0.0
                    ' Vertical sizes swap the axes: the same 40 x 13 text with padding 3 gives a
                    ' 19 x 86 panel.
                    Me.Width = CInt(Padding.Left + Padding.Right + fsize.Height)
                    Me.Height = CInt(Padding.Top + Padding.Bottom + fsize.Width + fsize.Width)
                Case Windows.Forms.ToolStripTextDirection.Vertical90
                    Me.TextAlign = ContentAlignment.MiddleLeft
                    Me.TextDirection = Windows.Forms.ToolStripTextDirection.Vertical90
                    ' Angle 180 puts the light colour on the right, where the tops of text rotated
                    ' 90 face.
                    Me.GradientAngle = 180.0
                    Me.Width = CInt(Padding.Left + Padding.Right + fsize.Height)
                    Me.Height = CInt(Padding.Top + Padding.Bottom + fsize.Width + fsize.Width)
                ' Any other value leaves size and layout unchanged, but it is still stored below.
                Case Else
            End Select
            mOrientation = Value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property BorderShowTop() As Boolean
        Get
            Return mBorderTop
        End Get
        Set(ByVal value As Boolean)
            mBorderTop = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property BorderColorShowDarkOnly() As Boolean
        Get
            Return mBorderColorDarkOnly
        End Get
        Set(ByVal value As Boolean)
            mBorderColorDarkOnly = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property BorderShowBottom() As Boolean
        Get
            Return mBorderBottom
        End Get
        Set(ByVal value As Boolean)
            mBorderBottom = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property BorderShowLeft() As Boolean
        Get
            Return mBorderLeft
        End Get
        Set(ByVal value As Boolean)
            mBorderLeft = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property BorderShowRight() As Boolean
        Get
            Return mBorderRight
        End Get
        Set(ByVal value As Boolean)
            mBorderRight = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(Windows.Forms.ToolStripTextDirection.Horizontal)> _
    Public Property TextDirection() As System.Windows.Forms.ToolStripTextDirection
        Get
            Return mTextDirection
        End Get
        Set(ByVal Value As System.Windows.Forms.ToolStripTextDirection)
            mTextDirection = Value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    <System.ComponentModel.DefaultValue(90)> _
    Public Property GradientAngle() As Single
        Get
            Return mGradientAngle
        End Get
        Set(ByVal value As Single)
            ' Values outside 0..360 are not clamped; they reset to 90, so both 400 and -10 become
            ' 90.
            If value >= 0 And value <= 360 Then
                mGradientAngle = value
            Else
                mGradientAngle = 90.0
            End If
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property GradientButtonNormalLight() As Color
        Get
            Return mGradientButtonNormalLight
        End Get
        Set(ByVal value As Color)
            mGradientButtonNormalLight = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property GradientButtonNormalDark() As Color
        Get
            Return mGradientButtonNormalDark
        End Get
        Set(ByVal value As Color)
            mGradientButtonNormalDark = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property BorderColorLight() As Color
        Get
            Return mBorderColorLight
        End Get
        Set(ByVal value As Color)
            mBorderColorLight = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property BorderColorDark() As Color
        Get
            Return mBorderColorDark
        End Get
        Set(ByVal value As Color)
            mBorderColorDark = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property GradientButtonHoverLight() As Color
        Get
            Return mGradientButtonHoverLight
        End Get
        Set(ByVal value As Color)
            mGradientButtonHoverLight = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property GradientButtonHoverDark() As Color
        Get
            Return mGradientButtonHoverDark
        End Get
        Set(ByVal value As Color)
            mGradientButtonHoverDark = value
        End Set
    End Property

    <System.ComponentModel.Category("_RENVEVIA")> _
    Public Property Caption() As String
        Get
            ' Caption is an alias for Text; the setter calls Refresh, so the control repaints at
            ' once rather than at the next invalidation.
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Refresh()
        End Set
    End Property

#End Region

    Sub New()
        ' Painting goes to an off-screen buffer, so the gradient, borders and text redrawn on
        ' every hover change appear together.
        DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The borders are drawn over the gradient here, and the text is drawn later in OnPaint, so
        ' it ends up on top of both.
        PaintPanelBack(e, MouseOver)
        PaintBorders(e)
    End Sub

    Private Sub IVResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient rectangle and every border coordinate come from the current size, so the
        ' whole control is repainted after each resize.
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As Windows.Forms.PaintEventArgs)
        ' The base call raises the Paint event before the text is drawn. Any exception thrown
        ' while drawing the text is caught and ignored, so the background painted earlier stays.
        MyBase.OnPaint(e)
        Try
            ' Vertical90 and Vertical270 go to the rotated painter; Horizontal and Inherit use the
            ' StringFormat layout.
            If mTextDirection = Windows.Forms.ToolStripTextDirection.Horizontal Or mTextDirection = Windows.Forms.ToolStripTextDirection.Inherit Then
                PaintText(e)
            Else
                PaintTextUpOrDown(e)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The panel receives MouseLeave when the pointer moves onto a child. These handlers set the
    ''' hover state again so the hover gradient stays, and clear it when the pointer leaves a child
    ''' at the panel's edge straight to the outside, where the panel gets no MouseLeave.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' Each child added gets these three handlers, so the hover state survives moves between
        ' the panel and its children.
        AddHandler e.Control.MouseEnter, AddressOf ChildMouseEnter
        AddHandler e.Control.MouseHover, AddressOf ChildMouseHover
        AddHandler e.Control.MouseLeave, AddressOf ChildMouseLeave
    End Sub

    Sub ChildMouseLeave(ByVal o As Object, ByVal e As System.EventArgs)
        ' MousePosition is in screen coordinates, so it is converted to client coordinates first.
        ' Hover stays on if the pointer is still over the panel, for example back on its
        ' background, and goes off if it left through the child's outer edge.
        MouseOver = ClientRectangle.Contains(PointToClient(MousePosition))
        Invalidate()
    End Sub

    Sub ChildMouseEnter(ByVal o As Object, ByVal e As System.EventArgs)
        MouseOver = True
        Invalidate()
    End Sub

    Sub ChildMouseHover(ByVal o As Object, ByVal e As System.EventArgs)
        ' A hover over a child keeps the state set even if an earlier leave cleared it.
        MouseOver = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        MouseOver = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        MyBase.OnMouseHover(e)
        MouseOver = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        ' Moving onto a child also arrives here. The child's MouseEnter handler then sets the flag
        ' again, so the hover colours return on the next paint.
        MouseOver = False
        Invalidate()
    End Sub

    Sub PaintTextUpOrDown(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pentransparent As New System.Drawing.Pen(New System.Drawing.Color, 0)
        Dim brushTransparent As New System.Drawing.SolidBrush(New System.Drawing.Color)
        Dim brushSolid As New System.Drawing.SolidBrush(MyBase.ForeColor)
        MyBase.OnPaint(e)
        ' ctlth holds the panel's width and ctlw its height; the offsets below use them that way.
        Dim ctlth As Single = MyBase.Size.Width
        Dim ctlw As Single = MyBase.Size.Height
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.DrawRectangle(pentransparent, 0, 0, ctlth, ctlw)
        e.Graphics.FillRectangle(brushTransparent, 0, 0, ctlth, ctlw)
        Dim fsize As SizeF = e.Graphics.MeasureString(Text, Font)
        Dim a As Single
        Dim b As Single
        ' RotateTransform(270) turns the text so it reads bottom to top, with the glyph tops
        ' facing left. The text then covers x from a to a + text height and runs upward from y =
        ' b.
        If Me.TextDirection = Windows.Forms.ToolStripTextDirection.Vertical270 Then
            a = 0.0
            b = ctlw
            Select Case Me.TextAlign
                Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    ' Middle rows centre the text height across the width. Top puts it at the left
                    ' edge plus Padding.Left, and Bottom puts it at the right edge minus
                    ' Padding.Right.
                    a = (ctlth / 2.0F) - (fsize.Height / 2.0F)
                Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight
                    a = 0 + Padding.Left
                Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight
                    a = ctlth - fsize.Height - Padding.Right
                Case Else
            End Select
            Select Case Me.TextAlign
                Case ContentAlignment.MiddleCenter, ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    ' Centre yields b = (height + text width) / 2. For a panel 86 high and text 40
                    ' wide, b = 63, so the text spans y 63 up to 23.
                    b = b - ((b - fsize.Width) / 2.0F)
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    ' Right alignment starts the text at text width + Padding.Top, so its end
                    ' stops Padding.Top below the top edge; Left alignment below starts it
                    ' Padding.Bottom above the bottom edge.
                    b = b - (b - fsize.Width) + Padding.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                    b = b - Padding.Bottom
                Case Else
            End Select
            e.Graphics.TranslateTransform(a, b)
            e.Graphics.RotateTransform(270)
            e.Graphics.DrawString(Text, Font, brushSolid, 0.0F, 0.0F)
        Else
            ' RotateTransform(90) turns the text so it reads top to bottom, with the glyph tops
            ' facing right. The text covers x from a - text height to a and runs downward from y =
            ' b.
            a = 0.0
            b = 0.0
            Select Case Me.TextAlign
                Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    ' Middle rows centre the text. For a 19-wide panel and 13-high text, a = 9.5 +
                    ' 6.5 = 16, so the text spans x 3 to 16. Top puts it at the right edge, and
                    ' Bottom puts it at the left edge.
                    a = (ctlth / 2.0F) + (fsize.Height / 2.0F)
                Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight
                    a = ctlth - Padding.Right
                Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight
                    a = fsize.Height + Padding.Left
                Case Else
            End Select
            Select Case Me.TextAlign
                Case ContentAlignment.MiddleCenter, ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    ' Center places the text midway along the height, Right ends it at the bottom
                    ' edge, and Left starts it at Padding.Top.
                    b = (ctlw - fsize.Width) / 2.0F
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    b = ctlw - fsize.Width
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                    b = 0 + Padding.Top
                Case Else
            End Select
            e.Graphics.TranslateTransform(a, b)
            e.Graphics.RotateTransform(90)
            ' Only this branch uses StringFormat.GenericTypographic; the 270 branch uses the
            ' default format.
            e.Graphics.DrawString(Text, Font, brushSolid, 0.0F, 0.0F, StringFormat.GenericTypographic)
        End If
        pentransparent.Dispose()
        brushTransparent.Dispose()
        brushSolid.Dispose()
    End Sub

    Sub PaintPanelBack(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal IsHovering As Boolean)
        Dim r As Rectangle = Me.ClientRectangle
        ' Drawing is limited to the invalidated area of this paint pass.
        e.Graphics.SetClip(e.ClipRectangle)
        Dim bhc As Color = Me.GradientButtonHoverDark
        Dim tlc As Color = Me.GradientButtonHoverLight
        Dim bc As Color = Me.GradientButtonNormalDark
        Dim tc As Color = Me.GradientButtonNormalLight
        ' An empty colour falls back to a shade of the parent's BackColor. Both light ends use the
        ' parent colour itself, and the dark ends use ControlPaint.Dark, with 0.25 for hover.
        ' These fallbacks need the panel to have a parent.
        If GradientButtonHoverDark.IsEmpty Then bhc = ControlPaint.Dark(Parent.BackColor, 0.25F)
        If GradientButtonHoverLight.IsEmpty Then tlc = Parent.BackColor
        If GradientButtonNormalDark.IsEmpty Then bc = ControlPaint.Dark(Parent.BackColor)
        If GradientButtonNormalLight.IsEmpty Then tc = Parent.BackColor
        Dim b As Brush
        If IsHovering Then
            ' The gradient spans the whole client rectangle at mGradientAngle, whatever part is
            ' being repainted.
            b = New LinearGradientBrush(r, tlc, bhc, mGradientAngle)
        Else
            b = New LinearGradientBrush(r, tc, bc, mGradientAngle)
        End If
        e.Graphics.FillRectangle(b, r)
        b.Dispose()
    End Sub

    Sub PaintText(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim r As Rectangle = Me.ClientRectangle
        e.Graphics.SetClip(e.ClipRectangle)
        Dim r2 As Rectangle
        Dim sf As StringFormat
        Try
            ' r2 is the client area shrunk by Padding on each side; an 86 x 19 panel with padding
            ' 3 gives (3, 3, 80, 13).
            r2 = New Rectangle(r.X + Padding.Left, r.Y + Padding.Top, r.Width - Padding.Left - Padding.Right, r.Height - Padding.Bottom - Padding.Top)
            sf = New StringFormat
            ' Alignment sets the horizontal position (Near is left, Far is right), and
            ' LineAlignment sets the vertical position within r2.
            Select Case mTextAlign
                Case ContentAlignment.BottomCenter
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomLeft
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomRight
                    sf.Alignment = StringAlignment.Far
                    sf.LineAlignment = StringAlignment.Far
                Case ContentAlignment.MiddleCenter
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleLeft
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleRight
                    sf.Alignment = StringAlignment.Far
                    sf.LineAlignment = StringAlignment.Center
                Case ContentAlignment.TopCenter
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopLeft
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopRight
                    sf.Alignment = StringAlignment.Far
                    sf.LineAlignment = StringAlignment.Near
            End Select
            ' With empty text nothing is drawn and no brush is created.
            If Text.Length > 0 Then
                Using br As New SolidBrush(ForeColor)
                    e.Graphics.DrawString(Text, Font, br, r2, sf)
                End Using
            End If
            sf.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Sub PaintBorders(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' The dark colour draws the outer line of each side and the light colour draws the
            ' inner line. An empty colour falls back to ControlPaint.Dark or ControlPaint.Light of
            ' the parent's BackColor.
            Dim fbc As Pen, f As Color = If(mBorderColorDark.IsEmpty, ControlPaint.Dark(Parent.BackColor), mBorderColorDark)
            Dim fwl As Pen, p As Color = If(mBorderColorLight.IsEmpty, ControlPaint.Light(Parent.BackColor), mBorderColorLight)
            fwl = New Pen(p)
            fbc = New Pen(f)
            ' l and t are the coordinates of the last pixel column and row, because DrawLine ends
            ' are inclusive pixel positions.
            Dim l As Integer = Width - 1, t As Integer = Height - 1
            Dim ll As Integer = 0, tl As Integer = 0, rl As Integer = 0, bl As Integer = 0
            Dim rs As Integer = 0, bs As Integer = 0
            ' PictureFrame keeps the dark lines on the outer edge and uses ll, tl, rl and bl to
            ' move the ends of the inner light lines off the corners.
            If mFrameStyle = FrameStyleEnum.PictureFrame Then
                If mBorderLeft Then ll = 1
                If mBorderTop Then tl = 1
                If mBorderRight Then rl = -1
                If mBorderBottom Then bl = -1
            ElseIf mFrameStyle = FrameStyleEnum.DropShadow Then
                If mBorderLeft Then ll = 1
                If mBorderTop Then tl = 1
                If mBorderRight Then rs = -1
                If mBorderBottom Then bs = -1
            End If
            If mBorderLeft Then
                e.Graphics.DrawLine(fbc, 0, 0, 0, t + bs)
                If mBorderColorDarkOnly = False Then e.Graphics.DrawLine(fwl, 1, tl, 1, t + bl)
            End If
            If mBorderTop Then
                e.Graphics.DrawLine(fbc, 0, 0, l + rs, 0)
                If mBorderColorDarkOnly = False Then e.Graphics.DrawLine(fwl, ll, 1, l + rl, 1)
            End If
            If mBorderRight Then
                e.Graphics.DrawLine(fbc, l + rs, 0, l + rs, t + bs)
                If mBorderColorDarkOnly = False Then e.Graphics.DrawLine(fwl, l - 1 - rs, tl, l - 1 - rs, t + bl - bs)
            End If
            If mBorderBottom Then
                e.Graphics.DrawLine(fbc, 0, t + bs, l + rs, t + bs)
                If mBorderColorDarkOnly = False Then e.Graphics.DrawLine(fwl, ll, t - 1 - bs, l + rl - rs, t - 1 - bs)
            End If
            ' Both pens are created anew on every paint and released here.
            fwl.Dispose()
            fbc.Dispose()
        Catch ex As Exception
        End Try
    End Sub

End Class
