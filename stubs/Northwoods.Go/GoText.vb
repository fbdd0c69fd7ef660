' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): text and image objects.
Imports System.Drawing

Namespace Northwoods.Go

    ''' <summary>A piece of text; it sizes itself to the text unless AutoResizes is off.</summary>
    <Serializable()>
    Public Class GoText
        Inherits GoObject

        Public Const ChangedText As Integer = 1501
        Public Const ChangedFont As Integer = 1502
        Public Const ChangedTextColor As Integer = 1503

        Private mText As String = ""
        <NonSerialized()> Private mFont As Font = New Font("Microsoft Sans Serif", 10)
        Private mTextColor As Color = Color.Black

        Public Property AutoResizes As Boolean = True
        ''' <summary>True draws a rectangle round the text.</summary>
        Public Property Bordered As Boolean

        Public Sub New()
            Resizable = False
            UpdateSize()
        End Sub

        Public Overridable Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                If value = mText Then Exit Property
                Dim old As String = mText
                mText = value
                Changed(ChangedText, 0, old, NullRect, 0, value, NullRect)
                UpdateSize()
            End Set
        End Property

        Public Overridable Property Font As Font
            Get
                Return mFont
            End Get
            Set(ByVal value As Font)
                If value Is Nothing OrElse value Is mFont Then Exit Property
                Dim old As Font = mFont
                mFont = value
                Changed(ChangedFont, 0, old, NullRect, 0, value, NullRect)
                UpdateSize()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return mTextColor
            End Get
            Set(ByVal value As Color)
                If value = mTextColor Then Exit Property
                Dim old As Color = mTextColor
                mTextColor = value
                Changed(ChangedTextColor, 0, old, NullRect, 0, value, NullRect)
                InvalidateViews()
            End Set
        End Property

        ''' <summary>Sizes the text object to its text, keeping its top-left corner.</summary>
        Private Sub UpdateSize()
            If Not AutoResizes Then
                InvalidateViews()
                Exit Sub
            End If
            Dim s As SizeF
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    s = g.MeasureString(If(mText = "", " ", mText), mFont)
                End Using
            End Using
            If mText = "" Then s.Width = 0
            Size = New SizeF(CSng(Math.Ceiling(s.Width)), CSng(Math.Ceiling(s.Height)))
        End Sub

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            If mText = "" Then Exit Sub
            Using b As New SolidBrush(mTextColor)
                g.DrawString(mText, mFont, b, Bounds.Location)
            End Using
            If Bordered Then
                Using p As New Pen(mTextColor)
                    g.DrawRectangle(p, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height)
                End Using
            End If
        End Sub

        Public Overrides Sub ChangeValue(ByVal e As GoChangedEventArgs, ByVal undo As Boolean)
            Select Case e.SubHint
                Case ChangedText
                    Text = CStr(e.GetValue(undo))
                Case ChangedFont
                    Font = CType(e.GetValue(undo), Font)
                Case ChangedTextColor
                    TextColor = CType(e.GetValue(undo), Color)
                Case Else
                    MyBase.ChangeValue(e, undo)
            End Select
        End Sub
    End Class

    ''' <summary>A picture; it takes the picture's size when the picture is set, unless AutoResizes is off.</summary>
    <Serializable()>
    Public Class GoImage
        Inherits GoObject

        <NonSerialized()> Private mImage As Image

        Public Property AutoResizes As Boolean = True
        ''' <summary>
        ''' In this stub Index is only stored, and Paint draws the Image property alone. GoDiagram's
        ''' GoImage can also take its picture from its ImageList at this index.
        ''' </summary>
        Public Property Index As Integer = -1

        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                If value IsNot Nothing AndAlso AutoResizes Then
                    Size = New SizeF(value.Width, value.Height)
                End If
                InvalidateViews()
            End Set
        End Property

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            If mImage Is Nothing OrElse Width <= 0 OrElse Height <= 0 Then Exit Sub
            g.DrawImage(mImage, Bounds)
        End Sub
    End Class

End Namespace
