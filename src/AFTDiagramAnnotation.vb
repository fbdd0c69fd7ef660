' Draws and configures a diagram annotation node: a Northwoods GoNode that holds border, text,
' padding and image settings alongside a CAnnotation and an AFTDiagramAnnotationLine. The Line and
' Arrow properties keep no state of their own. They read and write the pen, brush and arrowhead
' settings of that line, so Line must be assigned before any of them, or any bounds change, is
' used. ImagePath loads a file into Img, and DrawBitmap later scales or clips Img into a given
' rectangle, sometimes shrinking the node to fit. Whenever the node's bounds or location change,
' the line re-anchors its point 1 on the node's outline.
Option Compare Text

Imports System.Windows.Forms
Imports System.Drawing
Imports Northwoods.Go
Imports System.Drawing.Drawing2D

<Serializable()> _
Friend Class AFTDiagramAnnotation
    Inherits GoNode


    ''' <summary>
    ''' Annotation settings object. DrawBitmap reads its ImageStretch and ImageKeepAspect flags, so
    ''' it must be set before an image is drawn.
    ''' </summary>
    Private mAnnotation As CAnnotation


    ''' <summary>
    ''' Line attached to this node. OnBoundsChanged and the Location setter call its ALign, and
    ''' every line and arrow property below goes through it.
    ''' </summary>
    Private mLine As AFTDiagramAnnotationLine
    Public Property Line() As AFTDiagramAnnotationLine
        Get
            Return mLine
        End Get
        Set(ByVal value As AFTDiagramAnnotationLine)
            mLine = value
        End Set
    End Property
    ''' <summary>
    ''' The setter replaces the whole Pen with one in the current PenColor and PenWidth. The
    ''' integer is applied directly as a DashStyle value.
    ''' </summary>
    Public Property LineStyle() As Integer
        Get
            ' The getter returns the DashStyle as its integer value, for example 1 for
            ' DashStyle.Dash.
            Return Line.Pen.DashStyle
        End Get
        Set(ByVal value As Integer)
            Dim pn As New Pen(Line.PenColor, Line.PenWidth)
            pn.DashStyle = value
            Line.Pen = pn
        End Set
    End Property
    Public Property LineThickness() As Integer
        Get
            Return Line.PenWidth
        End Get
        Set(ByVal value As Integer)
            Line.PenWidth = value
        End Set
    End Property
    Public Property LineColor() As Color
        Get
            Return Line.PenColor
        End Get
        Set(ByVal value As Color)
            ' Both the pen and the brush get the color, so everything the link paints with either
            ' one shares that color.
            Line.PenColor = value
            Line.BrushColor = value
        End Set
    End Property
    ''' <summary>
    ''' ShowStartArrow drives the link's ToArrow end and ShowEndArrow drives its FromArrow end. The
    ''' Integer converts implicitly to and from Boolean: reading gives -1 when the arrow is on and 0
    ''' when it is off, and setting any nonzero value turns it on.
    ''' </summary>
    Public Property ShowStartArrow() As Integer
        Get
            Return (Line.ToArrow)
        End Get
        Set(ByVal value As Integer)
            Line.ToArrow = value
        End Set
    End Property
    Public Property ShowEndArrow() As Integer
        Get
            Return (Line.FromArrow)
        End Get
        Set(ByVal value As Integer)
            Line.FromArrow = value
        End Set
    End Property
    ''' <summary>
    ''' Both arrowheads share one size, multiplied by three for length, shaft length and width. The
    ''' getter reads back only the To end. Example: setting 4 makes each measure 12, and reading
    ''' gives 12 / 3 = 4.
    ''' </summary>
    Public Property ArrowSize() As Integer
        Get
            Return (Line.ToArrowLength / 3)
        End Get
        Set(ByVal value As Integer)
            Line.ToArrowLength = value * 3
            Line.ToArrowShaftLength = value * 3
            Line.ToArrowWidth = value * 3
            Line.FromArrowLength = value * 3
            Line.FromArrowShaftLength = value * 3
            Line.FromArrowWidth = value * 3
        End Set
    End Property
    Public Property ArrowStyle() As Integer
        Get
            ' CInt(True) is -1 in Visual Basic, so Math.Abs maps filled to 1 and unfilled to 0,
            ' the same codes the setter accepts. Only the To end is read.
            Return Math.Abs(CInt(Line.ToArrowFilled))
        End Get
        Set(ByVal value As Integer)
            ' Any nonzero style fills both arrowheads, and zero leaves both hollow.
            If value = 0 Then
                Line.ToArrowFilled = False
                Line.FromArrowFilled = False
            Else
                Line.ToArrowFilled = True
                Line.FromArrowFilled = True
            End If
        End Set
    End Property
    Public Property ArrowAngle() As Single
        Get

        End Get
        Set(ByVal value As Single)

        End Set
    End Property
    Public Property AFTAnnotation() As CAnnotation
        Get
            Return mAnnotation
        End Get
        Set(ByVal value As CAnnotation)
            mAnnotation = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the path exactly as the caller gave it, even when the image was found by the fallback
    ''' below.
    ''' </summary>
    Private mImagePath As String
    Public Property ImagePath() As String
        Get
            Return mImagePath
        End Get
        Set(ByVal value As String)
            mImagePath = value
            ' A blank path clears the image. Otherwise the path is tried as given. If that fails,
            ' only the file name after the last backslash is looked up in ProjectDir, so a path
            ' ending in \images\logo.png retries logo.png there. If both loads fail, Img ends up
            ' Nothing and no error is raised.
            If mImagePath.Trim <> "" Then
                Try
                    Img = New Bitmap(value)
                Catch ex As Exception
                    Try
                        Dim spl() As String
                        spl = value.Split("\"c)
                        Img = New Bitmap(ProjectDir & "\" & spl(spl.Length - 1))
                    Catch ex2 As Exception
                        Img = Nothing
                    End Try
                End Try
            Else
                Img = Nothing
            End If
        End Set
    End Property
    Private _Img As Image
    ''' <summary>
    ''' Setting Img directly does not update ImagePath.
    ''' </summary>
    Public Property Img() As Image
        Get
            Return _Img
        End Get
        Set(ByVal value As Image)
            _Img = value
        End Set
    End Property
    Dim mfont As Font
    Public Property TextFont() As Font
        Get
            Return mfont
        End Get
        Set(ByVal value As Font)
            mfont = value
        End Set
    End Property
    Dim mBorderStyle As DashStyle
    Public Property borderStyle() As DashStyle
        Get
            Return mBorderStyle
        End Get
        Set(ByVal value As DashStyle)
            mBorderStyle = value
        End Set
    End Property
    Dim mpadding As Padding
    Public Property Padding() As Padding
        Get
            Return mpadding
        End Get
        Set(ByVal value As Padding)
            mpadding = value
        End Set
    End Property
    Dim mBorderColor As Color
    Public Property borderColor() As Color
        Get
            Return mBorderColor
        End Get
        Set(ByVal value As Color)
            mBorderColor = value
        End Set
    End Property
    Dim mTextColor As Color
    Public Property TextColor() As Color
        Get
            Return mTextColor
        End Get
        Set(ByVal value As Color)
            mTextColor = value
        End Set
    End Property
    Dim mBackgroundColor As Color
    Public Property BackgroundColor() As Color
        Get
            Return mBackgroundColor
        End Get
        Set(ByVal value As Color)
            mBackgroundColor = value
        End Set
    End Property
    Dim mBorderWidth As Single
    Public Property BorderWidth() As Single
        Get
            Return mBorderWidth
        End Get
        Set(ByVal value As Single)
            mBorderWidth = value
        End Set
    End Property
    Dim mBorderShow As Boolean
    Public Property BorderShow() As Boolean
        Get
            Return mBorderShow
        End Get
        Set(ByVal value As Boolean)
            mBorderShow = value
        End Set
    End Property
    Dim mShowText As Boolean
    Public Property ShowText() As Boolean
        Get
            Return mShowText
        End Get
        Set(ByVal value As Boolean)
            mShowText = value
        End Set
    End Property

    Dim mBorderShape As Integer
    ''' <summary>
    ''' 0-Rectangle
    ''' 1-Ellpise, circle
    ''' 2-Rounded corner rectangle
    ''' </summary>
    Public Property BorderShape() As Integer
        Get
            Return mBorderShape
        End Get
        Set(ByVal value As Integer)
            mBorderShape = value
        End Set
    End Property
    ''' <summary>
    ''' Lockpoint on the line uses this radius, moving the rounded-rectangle corner anchors inward
    ''' by a quarter of it.
    ''' </summary>
    Dim mBorderCornerRadius As Integer
    Public Property BorderCornerRadius() As Integer
        Get
            Return mBorderCornerRadius
        End Get
        Set(ByVal value As Integer)
            mBorderCornerRadius = value
        End Set
    End Property

    Dim mtext As String
    ''' <summary>
    ''' Stores the text in this node's own field instead of passing it to the base GoNode.
    ''' </summary>
    Public Overrides Property Text() As String

        Get
            Return mtext
        End Get
        Set(ByVal value As String)
            mtext = value
        End Set
    End Property
    Private Property Multiline() As Boolean
        Get
            Return _Multiline
        End Get
        Set(ByVal value As Boolean)
            _Multiline = value
        End Set
    End Property
    Private _Multiline As Boolean
    Private lastRect As RectangleF
    ''' <summary>
    ''' The whole node is what gets selected, rather than one of its child parts.
    ''' </summary>
    Public Overrides ReadOnly Property SelectionObject() As GoObject
        Get
            Return Me
        End Get

    End Property

    Public Overrides Sub AddSelectionHandles(ByVal sel As GoSelection, ByVal selectedObj As GoObject)
        ' Handles are always built for this node, whatever child object the selection reports.
        MyBase.AddSelectionHandles(sel, Me)
    End Sub

    ''' <summary>
    ''' Passing the Single fields to the Integer constructor rounds each one to the nearest whole
    ''' number, with halves going to the even side: 10.5 becomes 10 and 11.5 becomes 12.
    ''' </summary>
    Function TOrectangle(ByVal rect As RectangleF) As Rectangle
        Dim Torect As New Rectangle(rect.X, rect.Y, rect.Width, rect.Height)
        Return Torect
    End Function
    ''' <summary>
    ''' Draws Img into imgrect in one of three ways chosen by the annotation's flags: stretched to
    ''' fill, stretched keeping aspect, or at natural size clipped to imgrect. Any exception,
    ''' including one from a missing AFTAnnotation, is swallowed and the image is simply not drawn.
    ''' </summary>
    Public Sub DrawBitmap(ByVal g As Drawing.Graphics, ByVal imgrect As RectangleF)
        Try
            Try
                If Not Img Is Nothing Then
                    If AFTAnnotation.ImageStretch Then
                        If AFTAnnotation.ImageKeepAspect Then
                            ' Scales to the rectangle's height first, and h holds the resulting
                            ' image width. If that width fits, the rectangle is narrowed to it;
                            ' otherwise the image is scaled to the width and the rectangle's
                            ' height is reduced. When the node is movable and selectable, it
                            ' shrinks by the same leftover, which changes its bounds and realigns
                            ' the line. Example: a 200x100 rectangle with a 400x100 image gives
                            ' width 400, too wide, so the scale is 0.5, the height is 50 and the
                            ' node loses 50 in height.
                            Dim w, ss, h As Single
                            ss = imgrect.Height / Img.Height
                            h = (Img.Width * ss)
                            If h < imgrect.Width Then
                                ss = imgrect.Height / Img.Height
                                w = imgrect.Width - (Img.Width * ss)
                                imgrect.Width = (Img.Width * ss)
                                If Movable And Selectable Then Width = Width - w
                            Else
                                ss = imgrect.Width / Img.Width
                                w = imgrect.Height - (Img.Height * ss)
                                h = (Img.Height * ss)
                                imgrect.Height = h
                                If Movable And Selectable Then Height = Height - w
                            End If
                            g.DrawImage(Img, imgrect)
                        Else
                            g.DrawImage(Img, imgrect)
                        End If
                    Else
                        ' Unstretched images are drawn at full pixel size from the node's top-left
                        ' corner, and the clip trims whatever falls outside imgrect. ResetClip
                        ' restores the graphics for later drawing.
                        g.SetClip(imgrect)
                        g.DrawImage(Img, Left, Top, Img.Width, Img.Height)
                        g.ResetClip()
                    End If
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies a region from the top-left of bmp with the same pixel format. The origin is forced to
    ''' 0,0. If the region is wider or taller than Img, it is replaced by all of Img's bounds, so a
    ''' 500x80 request on a 300x200 Img becomes 300x200.
    ''' </summary>
    Private Function CropBitmap(ByRef bmp As Bitmap, ByVal rect As RectangleF) As Bitmap
        rect.X = 0.0!
        rect.Y = 0.0!
        If rect.Width > Img.Width Then
            rect.Width = Img.Width
            rect = Img.GetBounds(GraphicsUnit.Pixel)
        End If
        If rect.Height > Img.Height Then
            rect.Height = Img.Height
            rect = Img.GetBounds(GraphicsUnit.Pixel)
        End If
        Dim cropped As Bitmap = bmp.Clone(rect, bmp.PixelFormat)
        Return cropped
    End Function
    Public Sub DrawRoundedRectangle(ByVal objGraphics As Drawing.Graphics, ByVal p As Pen, ByVal m_intxAxis As Integer, ByVal m_intyAxis As Integer, ByVal m_intWidth _
    As Integer, ByVal m_intHeight As Integer, ByVal m_diameter As Integer)
        ' Strokes the outline as four quarter arcs of the given diameter joined by straight edges.
        ' One arc box moves clockwise from top-left, changing only X or Y at each step, so the
        ' order of steps matters. Example: x=10, y=20, width 100 and diameter 20 give a top edge
        ' from x=20 to x=100.
        Dim rectangle As RectangleF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)
        Dim arc As RectangleF = New RectangleF(rectangle.Location, New SizeF(CSng(m_diameter), CSng(m_diameter)))
        ' drawing top & left part arc
        objGraphics.DrawArc(p, arc, 180, 90)
        ' drawing top line
        objGraphics.DrawLine(p, m_intxAxis + CInt(m_diameter / 2), m_intyAxis, m_intxAxis + (m_intWidth - CInt(m_diameter / 2)), m_intyAxis)
        ' drawing top & right part arc
        arc.X = rectangle.Right - m_diameter
        objGraphics.DrawArc(p, arc, 270, 90)
        ' drawing right line
        objGraphics.DrawLine(p, m_intxAxis + m_intWidth, m_intyAxis + CInt(m_diameter / 2), m_intxAxis + m_intWidth, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
        ' drawing bottom & right part arc
        arc.Y = rectangle.Bottom - m_diameter
        objGraphics.DrawArc(p, arc, 0, 90)
        ' drawing bottom line
        objGraphics.DrawLine(p, m_intxAxis + CInt(m_diameter / 2), m_intyAxis + m_intHeight, m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis + _
        m_intHeight)
        ' drawing bottom & left part arc
        arc.X = rectangle.Left
        objGraphics.DrawArc(p, arc, 90, 90)
        ' drawing left line
        objGraphics.DrawLine(p, m_intxAxis, m_intyAxis + CInt(m_diameter / 2), m_intxAxis, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
    End Sub
    Public Sub FillRoundedRectangle(ByVal objGraphics As Drawing.Graphics, ByVal b As Brush, ByVal m_intxAxis As Integer, ByVal m_intyAxis As Integer, ByVal m_intWidth _
     As Integer, ByVal m_intHeight As Integer, ByVal m_diameter As Integer)
        Dim rectangle As RectangleF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)
        Dim arc As RectangleF = New RectangleF(rectangle.Location, New SizeF(CSng(m_diameter), CSng(m_diameter)))
        ' Fills two crossing rectangles, one full height and one full width, then the four corner
        ' pies. Each rectangle starts one unit early and runs one unit longer so it overlaps the
        ' pies instead of leaving a seam. Example: left 0, width 100 and diameter 20 give the tall
        ' rectangle from x=9 to x=90.
        objGraphics.FillRectangle(b, CSng(rectangle.Left + (m_diameter / 2)) - 1, rectangle.Top, rectangle.Width - m_diameter + 1, rectangle.Height)
        objGraphics.FillRectangle(b, rectangle.Left, CSng(rectangle.Top + (m_diameter / 2)) - 1, rectangle.Width, rectangle.Height - m_diameter + 1)
        objGraphics.FillPie(b, arc.Left, arc.Top, arc.Width, arc.Height, 180, 90)
        arc.X = rectangle.Right - m_diameter
        objGraphics.FillPie(b, arc.Left, arc.Top, arc.Width, arc.Height, 270, 90)
        arc.Y = rectangle.Bottom - m_diameter
        objGraphics.FillPie(b, arc.Left, arc.Top, arc.Width, arc.Height, 0, 90)
        arc.X = rectangle.Left
        objGraphics.FillPie(b, arc.Left, arc.Top, arc.Width, arc.Height, 90, 90)
    End Sub
    ''' <summary>
    ''' Returns the rectangle inscribed in the ellipse that fills x, y, w, h, with its corners on
    ''' the curve. Each side is its half axis times √2, inset from the edge by the half axis times 1
    ''' - 1/√2, then shrunk by half the border width on every side. Example: w=100, h=60 and border
    ''' 0 give left 14.64, top 8.79 and size 70.71 by 42.43, and the point (14.64, 8.79) lies on the
    ''' ellipse.
    ''' </summary>
    Friend Function GetEllipseRectangle(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal borderWidth As Integer) As RectangleF
        Dim halfW As Single = CSng((w / 2))
        Dim halfH As Single = CSng((h / 2))

        Dim delta As Single = CSng((1 - 1 / Math.Sqrt(2)))
        Dim dw As Single = CSng((2 / Math.Sqrt(2)))
        Dim ellipseRect As New RectangleF(halfW * delta + x + borderWidth / 2, halfH * delta + y + borderWidth / 2, halfW * dw - borderWidth, halfH * dw - borderWidth)
        Return ellipseRect
    End Function
    ''' <summary>
    ''' Every move or resize re-anchors the line's end on the new outline. Line must already be set,
    ''' or this throws.
    ''' </summary>
    Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
        Line.ALign()
        MyBase.OnBoundsChanged(old)
    End Sub

    Public Overloads Overrides Property Location() As PointF
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As PointF)
            ' The base location is set first so that ALign computes the anchor from the new
            ' bounds.
            MyBase.Location = value
            Line.ALign()
        End Set
    End Property

End Class
