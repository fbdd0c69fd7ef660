Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The program's slider: a bar with the part up to the value filled and a thumb, drawn with the
''' colours set on it. The mouse drags the thumb and the arrow and page keys step it; Scroll is
''' raised for the user's moves and ValueChanged for every change.
''' </summary>
Public Class AFTTrackBar
    Inherits Control

    ''' <summary>Colour sets the colour properties can be reset to.</summary>
    Public Enum ColorSchemes
        ''' <summary>
        ''' AFTGreen is the only scheme. Choosing it resets just the two elapsed colours; every
        ''' other colour property keeps its value.
        ''' </summary>
        AFTGreen
    End Enum

    ''' <summary>
    ''' Scroll is raised only by UserMove, so only for mouse and keyboard moves. It fires even when
    ''' a key at the range end leaves the value unchanged; then OldValue equals NewValue.
    ''' </summary>
    Public Event Scroll As ScrollEventHandler
    ''' <summary>
    ''' ValueChanged is raised by the Value setter only when the clamped value really differs,
    ''' whether code or the user set it.
    ''' </summary>
    Public Event ValueChanged As EventHandler

    Private mMinimum As Integer = 0
    Private mMaximum As Integer = 10
    Private mValue As Integer = 0
    ''' <summary>
    ''' OnKeyDown converts this with CInt. A step above Integer.MaxValue throws OverflowException
    ''' there.
    ''' </summary>
    Private mSmallChange As UInteger = 1
    Private mLargeChange As UInteger = 5
    Private mColorScheme As ColorSchemes = ColorSchemes.AFTGreen
    ''' <summary>
    ''' This is True from a left-button press until the button is released. Mouse moves change the
    ''' value only while it is set.
    ''' </summary>
    Private mDragging As Boolean

    Public Property BorderRoundRectSize As Size = New Size(1, 1)
    Public Property ThumbRoundRectSize As Size = New Size(1, 1)
    ''' <summary>
    ''' ThumbSize is half the thumb's width. BarRect insets the bar by the same amount on each side,
    ''' so the thumb stays inside the control at Minimum and Maximum.
    ''' </summary>
    Public Property ThumbSize As Integer = 5
    Public Property ColorBarInner As Color = SystemColors.Control
    Public Property ColorBarOuter As Color = SystemColors.Control
    Public Property ColorBarPen As Color = SystemColors.ControlDark
    Public Property ColorElapsedInner As Color = Color.LawnGreen
    Public Property ColorElapsedOuter As Color = Color.LimeGreen
    Public Property ColorThumbInner As Color = SystemColors.ControlLight
    Public Property ColorThumbOuter As Color = SystemColors.Control
    Public Property ColorThumbPen As Color = SystemColors.ControlDarkDark

    Public Sub New()
        MyBase.New()
        ' The painting flags give flicker-free owner drawing. ResizeRedraw is needed because the
        ' bar and thumb positions depend on the size. Selectable lets the control take focus for
        ' the keys.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        Size = New Size(150, 22)
    End Sub

    ''' <summary>Puts the colours of a scheme back.</summary>
    Public Property ColorScheme() As ColorSchemes
        Get
            Return mColorScheme
        End Get
        Set(ByVal value As ColorSchemes)
            mColorScheme = value
            Select Case value
                Case ColorSchemes.AFTGreen
                    ColorElapsedInner = Color.LawnGreen
                    ColorElapsedOuter = Color.LimeGreen
            End Select
            Invalidate()
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return mMinimum
        End Get
        Set(ByVal value As Integer)
            mMinimum = value
            If mMaximum < value Then mMaximum = value
            ' Inside the setter, value is the parameter, so Me.Value calls the Value property.
            ' That clamps and raises ValueChanged. For example, with range 0..10 and Value 3,
            ' setting Minimum to 5 moves Value to 5.
            If mValue < value Then Me.Value = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return mMaximum
        End Get
        Set(ByVal value As Integer)
            mMaximum = value
            If mMinimum > value Then mMinimum = value
            If mValue > value Then Me.Value = value
            Invalidate()
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal value As Integer)
            ' The value is clamped to the range. With range 0..10, 15 becomes 10 and -2 becomes 0.
            ' Mouse positions past the bar ends rely on this.
            value = Math.Max(mMinimum, Math.Min(mMaximum, value))
            If value = mValue Then Exit Property
            mValue = value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property SmallChange() As UInteger
        Get
            Return mSmallChange
        End Get
        Set(ByVal value As UInteger)
            mSmallChange = value
        End Set
    End Property

    Public Property LargeChange() As UInteger
        Get
            Return mLargeChange
        End Get
        Set(ByVal value As UInteger)
            mLargeChange = value
        End Set
    End Property

    Private Function BarRect() As Rectangle
        ' The bar is a quarter of the height, at least 4. At the default 150×22 size with
        ' ThumbSize 5: h=5 and y=8. The bar is x 5 to 143, width 139, and the outline's right edge
        ' falls at Width-1-ThumbSize to mirror the left.
        Dim h As Integer = Math.Max(4, Height \ 4)
        Return New Rectangle(ThumbSize, (Height - h) \ 2, Math.Max(1, Width - 2 * ThumbSize - 1), h)
    End Function

    Private Function ValueToX(ByVal v As Integer) As Integer
        Dim r As Rectangle = BarRect()
        ' When Minimum equals Maximum the range is empty, so the method returns early instead of
        ' dividing by zero.
        If mMaximum = mMinimum Then Return r.Left
        ' "/" divides in Double and CInt rounds half to even. With the default bar, value 5 gives
        ' 5+CInt(69.5)=75.
        Return r.Left + CInt((v - mMinimum) * r.Width / (mMaximum - mMinimum))
    End Function

    Private Function XToValue(ByVal x As Integer) As Integer
        Dim r As Rectangle = BarRect()
        If r.Width <= 0 Then Return mMinimum
        ' This is the inverse of ValueToX. With the default bar, x=75 gives
        ' CInt(70*10/139)=CInt(5.04)=5. The result can fall outside the range; the Value setter
        ' clamps it.
        Return mMinimum + CInt((x - r.Left) * (mMaximum - mMinimum) / r.Width)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Drawing.Graphics = e.Graphics
        Dim r As Rectangle = BarRect()
        Using b As New Drawing2D.LinearGradientBrush(r, ColorBarOuter, ColorBarInner, Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(b, r)
        End Using
        Dim x As Integer = ValueToX(mValue)
        ' The elapsed fill is drawn only when the value is above Minimum, because a zero-width
        ' rectangle would make LinearGradientBrush throw.
        If x > r.Left Then
            Dim er As New Rectangle(r.Left, r.Top, x - r.Left, r.Height)
            Using b As New Drawing2D.LinearGradientBrush(er, ColorElapsedOuter, ColorElapsedInner, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(b, er)
            End Using
        End If
        Using p As New Pen(ColorBarPen)
            g.DrawRectangle(p, r)
        End Using
        ' The thumb is centred on the value's x position and runs nearly the full height. Height-3
        ' keeps the outline, which DrawRectangle draws one pixel larger than the rectangle, inside
        ' the control.
        Dim tr As New Rectangle(x - ThumbSize, 1, 2 * ThumbSize, Height - 3)
        Using b As New Drawing2D.LinearGradientBrush(tr, ColorThumbOuter, ColorThumbInner, Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(b, tr)
        End Using
        Using p As New Pen(ColorThumbPen)
            g.DrawRectangle(p, tr)
        End Using
        ' The focus rectangle appears and disappears because OnGotFocus and OnLostFocus invalidate
        ' the control.
        If Focused Then ControlPaint.DrawFocusRectangle(g, ClientRectangle)
    End Sub

    Private Sub UserMove(ByVal NewValue As Integer, ByVal Kind As ScrollEventType)
        Dim OldValue As Integer = mValue
        Me.Value = NewValue
        ' The Value assignment runs first, so ValueChanged fires before Scroll. mValue then holds
        ' the clamped new value.
        RaiseEvent Scroll(Me, New ScrollEventArgs(Kind, OldValue, mValue))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Taking focus on click lets the arrow and page keys reach OnKeyDown afterwards.
        Focus()
        mDragging = True
        UserMove(XToValue(e.X), ScrollEventType.ThumbTrack)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If mDragging Then UserMove(XToValue(e.X), ScrollEventType.ThumbTrack)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If mDragging Then
            mDragging = False
            ' The release position is applied once more as EndScroll, so listeners get a final
            ' event carrying the settled value.
            UserMove(XToValue(e.X), ScrollEventType.EndScroll)
        End If
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            ' Without this, the form would use the arrow keys to move focus, and OnKeyDown would
            ' never see them.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.Left, Keys.Down
                ' Down and Left decrease the value, Up and Right increase it. A step past the
                ' range is clamped by Value.
                UserMove(mValue - CInt(mSmallChange), ScrollEventType.SmallDecrement)
            Case Keys.Right, Keys.Up
                UserMove(mValue + CInt(mSmallChange), ScrollEventType.SmallIncrement)
            Case Keys.PageDown
                UserMove(mValue - CInt(mLargeChange), ScrollEventType.LargeDecrement)
            Case Keys.PageUp
                UserMove(mValue + CInt(mLargeChange), ScrollEventType.LargeIncrement)
            Case Keys.Home
                UserMove(mMinimum, ScrollEventType.First)
            Case Keys.End
                UserMove(mMaximum, ScrollEventType.Last)
        End Select
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

End Class
