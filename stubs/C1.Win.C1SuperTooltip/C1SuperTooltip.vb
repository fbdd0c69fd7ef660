' Stand-in for ComponentOne's C1.Win.C1SuperTooltip: a Windows Forms ToolTip that shows the
' HTML its callers hand it (text, bold runs, line breaks and tables, nested ones too) laid out
' in its own font.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1SuperTooltip

    Public Enum BackgroundGradient
        None
    End Enum

    Public Enum BackgroundImageLayout
        Stretch
    End Enum

    Public Class C1SuperTooltip
        Inherits ToolTip

        Private mFont As Font = SystemFonts.StatusFont
        Private mWindow As IWin32Window
        Private mText As String = ""

        Public Sub New()
            MyBase.New()
            OwnerDraw = True
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
            OwnerDraw = True
        End Sub

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(ByVal value As Font)
                mFont = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored here: neither sizing nor drawing reads these two properties, whereas
        ''' ComponentOne's tooltip paints its background with them.
        ''' </summary>
        Public Property BackgroundGradient As BackgroundGradient
        Public Property BackgroundImageLayout As BackgroundImageLayout

        Public Overloads Sub Show(ByVal Text As String, ByVal Window As IWin32Window, ByVal X As Integer, ByVal Y As Integer)
            Remember(Text, Window)
            MyBase.Show(Text, Window, X, Y)
        End Sub

        Public Overloads Sub Show(ByVal Text As String, ByVal Window As IWin32Window, ByVal Point As Point)
            Remember(Text, Window)
            MyBase.Show(Text, Window, Point)
        End Sub

        Public Overloads Sub Show(ByVal Text As String, ByVal Window As IWin32Window, ByVal Point As Point, ByVal Duration As Integer)
            Remember(Text, Window)
            MyBase.Show(Text, Window, Point, Duration)
        End Sub

        ' Hides the tip from the window it was last shown on.
        Public Overloads Sub Hide()
            If mWindow IsNot Nothing Then MyBase.Hide(mWindow)
        End Sub

        Private Sub Remember(ByVal Text As String, ByVal Window As IWin32Window)
            mText = If(Text, "")
            mWindow = Window
        End Sub

        Private Function TextFor(ByVal Associated As IWin32Window, ByVal Shown As String) As String
            If Not String.IsNullOrEmpty(Shown) Then Return Shown
            Dim ctl As Control = TryCast(Associated, Control)
            If ctl IsNot Nothing AndAlso Associated IsNot mWindow Then Return GetToolTip(ctl)
            Return mText
        End Function

        Private Sub OnPopupSize(ByVal sender As Object, ByVal e As PopupEventArgs) Handles Me.Popup
            Dim content As HtmlBlock = HtmlBlock.Parse(TextFor(e.AssociatedWindow, Nothing))
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Dim sz As Size = content.Measure(g, mFont)
                e.ToolTipSize = New Size(sz.Width + 2 * Margin, sz.Height + 2 * Margin)
            End Using
        End Sub

        Private Sub OnDrawTip(ByVal sender As Object, ByVal e As DrawToolTipEventArgs) Handles Me.Draw
            Using back As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(back, e.Bounds)
            End Using
            ControlPaint.DrawBorder(e.Graphics, e.Bounds, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
            Dim content As HtmlBlock = HtmlBlock.Parse(TextFor(e.AssociatedWindow, e.ToolTipText))
            content.Draw(e.Graphics, mFont, ForeColor, e.Bounds.X + Margin, e.Bounds.Y + Margin)
        End Sub

        Private Const Margin As Integer = 4

    End Class

End Namespace
