Option Compare Text
Option Strict Off
Option Explicit On

Namespace AXVSPrinter8Lib
    ''' <summary>
    ''' The program's wrapper of its print control. Positions and sizes are in twips (1440 an inch),
    ''' as the callers measure them. Text set through CtlText is laid at CurrentX, CurrentY and moves
    ''' the position to the start of the next line; lines are kept the same way, and the control
    ''' shows the page it holds.
    ''' </summary>
    Public Class AXVSPrinter
        Inherits System.Windows.Forms.Control

        Private Const TwipsPerInch As Single = 1440
        Private mItems As New List(Of Action(Of Drawing.Graphics))

        Public CurrentX As Single
        Public CurrentY As Single
        Public MarginLeft As Single = TwipsPerInch
        Public MarginRight As Single = TwipsPerInch
        Public PageWidth As Single = 8.5F * TwipsPerInch

        Public ReadOnly Property TwipsPerPixelX() As Single
            Get
                Using g As Drawing.Graphics = CreateGraphics()
                    Return TwipsPerInch / g.DpiX
                End Using
            End Get
        End Property

        Private Function Measure(ByVal Text As String) As SizeF
            Using g As Drawing.Graphics = CreateGraphics()
                g.PageUnit = GraphicsUnit.Point
                Dim s As SizeF = g.MeasureString(If(Text, ""), Font)
                Return New SizeF(s.Width * 20, s.Height * 20)
            End Using
        End Function

        Public Function TextWidth(ByVal Text As String) As Single
            Return Measure(Text).Width
        End Function

        Public Function TextHeight(ByVal Text As String) As Single
            Return Measure(Text).Height
        End Function

        Public Property CtlText() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Dim x As Single = CurrentX, y As Single = CurrentY, t As String = value
                Dim f As Font = Font
                mItems.Add(Sub(g) g.DrawString(t, f, Brushes.Black, x / 20, y / 20))
                Text = value
                CurrentX = MarginLeft
                CurrentY = CurrentY + TextHeight(value)
                Invalidate()
            End Set
        End Property

        Public Sub DrawLine(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
            mItems.Add(Sub(g) g.DrawLine(Pens.Black, X1 / 20, Y1 / 20, X2 / 20, Y2 / 20))
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.PageUnit = GraphicsUnit.Point
            For Each item As Action(Of Drawing.Graphics) In mItems
                item(e.Graphics)
            Next
        End Sub

    End Class

End Namespace
