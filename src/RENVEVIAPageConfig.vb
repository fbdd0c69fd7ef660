' Holds one print job's page layout settings and paints the bordered page frame and its title band
' for each printed page. The settings cover border lines, margins, orientation, scaling, paper
' kind and a three-cell box with a font, middle text and an optional image; the constructor sets
' defaults and Clone copies them into a new instance. PaintPage is called once per page from a
' PrintPage handler and builds the outer rectangle from the event's MarginBounds and BoxPosition.
' It keeps a running page number in the curpage field between calls, then hands the rectangle to
' DrawBox. DrawBox fills the band's three equal cells with the program name, window, date and
' page, then the title, then the image, and draws the divider lines.
Option Compare Text
Option Explicit On


Class RENVEVIAPageConfig
    Inherits Object


    '====================================
    'border box settings
    '====================================
    Friend Property LineColor() As System.Drawing.Color
        Get
            Return _LineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _LineColor = Value
        End Set
    End Property
    Private _LineColor As System.Drawing.Color
    Friend Property LineStyle() As System.Drawing.Drawing2D.DashStyle
        Get
            Return _LineStyle
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.DashStyle)
            _LineStyle = Value
        End Set
    End Property
    Private _LineStyle As System.Drawing.Drawing2D.DashStyle
    ''' <summary>
    ''' Chooses in PaintPage whether no frame, one rectangle or two nested rectangles are drawn;
    ''' with None, DrawBox is not called either, so the title band is not drawn.
    ''' </summary>
    Friend Property LineCount() As PrinterForm.LineCountEnum
        Get
            Return _LineCount
        End Get
        Set(ByVal Value As PrinterForm.LineCountEnum)
            _LineCount = Value
        End Set
    End Property
    Private _LineCount As PrinterForm.LineCountEnum
    ''' <summary>
    ''' Used as the pen width and also to pull DrawBox's text and image cells inward, so wider lines
    ''' leave the text clear of the frame.
    ''' </summary>
    Friend Property LineWidth() As Integer
        Get
            Return _LineWidth
        End Get
        Set(ByVal Value As Integer)
            _LineWidth = Value
        End Set
    End Property
    Private _LineWidth As Integer

    '====================================
    'rulers
    '====================================
    'leave for shapes
    '====================================
    'margins
    '====================================
    Friend Property marginTop() As Single
        Get
            Return _marginTop
        End Get
        Set(ByVal Value As Single)
            _marginTop = Value
        End Set
    End Property
    Private _marginTop As Single

    Friend Property marginLeft() As Single
        Get
            Return _marginLeft
        End Get
        Set(ByVal Value As Single)
            _marginLeft = Value
        End Set
    End Property
    Private _marginLeft As Single

    Friend Property marginRight() As Single
        Get
            Return _marginRight
        End Get
        Set(ByVal Value As Single)
            _marginRight = Value
        End Set
    End Property
    Private _marginRight As Single

    Friend Property marginBottom() As Single
        Get
            Return _marginBottom
        End Get
        Set(ByVal Value As Single)
            _marginBottom = Value
        End Set
    End Property
    Private _marginBottom As Single

    '====================================
    'orientation
    '====================================
    Friend Property Landscape() As Boolean
        Get
            Return _Landscape
        End Get
        Set(ByVal Value As Boolean)
            _Landscape = Value
        End Set
    End Property
    Private _Landscape As Boolean

    '====================================
    'scaling
    '====================================
    Friend Property Scaling() As Integer
        Get
            Return _Scaling
        End Get
        Set(ByVal Value As Integer)
            _Scaling = Value
        End Set
    End Property
    Private _Scaling As Integer

    '====================================
    'tile
    '====================================
    'perform one page at a time here, so cant do this option

    '====================================
    'box height  -- height of the box
    '====================================
    Friend Property BoxHeight() As Integer
        Get
            Return _BoxHeight
        End Get
        Set(ByVal Value As Integer)
            _BoxHeight = Value
        End Set
    End Property
    ''' <summary>
    ''' Height of the title band; PaintPage adds it to the MarginBounds height, so the band lies
    ''' outside the margin area, below it for Bottom and above it for Top.
    ''' </summary>
    Private _BoxHeight As Integer

    '====================================
    'box position - 0-bottom  1-top  2-none
    'defines the position of the box to be printed on the page, bottom is default and preferred.
    '====================================
    Friend Property BoxPosition() As PrinterForm.BoxPositionEnum
        Get
            Return _BoxPosition
        End Get
        Set(ByVal Value As PrinterForm.BoxPositionEnum)
            _BoxPosition = Value
        End Set
    End Property
    Private _BoxPosition As PrinterForm.BoxPositionEnum

    '====================================
    'header font - font used for the header and footer text
    'not the same as GraphicOutlineAll.Font
    '====================================
    Friend Property BoxFont() As Font
        Get
            Return _BoxFont
        End Get
        Set(ByVal Value As Font)
            _BoxFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Clone hands this same Font object to the copy, so both configurations share one Font
    ''' instance.
    ''' </summary>
    Private _BoxFont As Font

    ''' <summary>
    ''' An empty string makes DrawBox show the output title, or the default title when that is
    ''' blank, instead of this text.
    ''' </summary>
    Friend Property BoxMiddleText() As String
        Get
            Return _BoxMiddleText
        End Get
        Set(ByVal Value As String)
            _BoxMiddleText = Value
        End Set
    End Property
    Private _BoxMiddleText As String

    Friend Property PaperKind() As System.Drawing.Printing.PaperKind
        Get
            Return _PaperKind
        End Get
        Set(ByVal Value As System.Drawing.Printing.PaperKind)
            _PaperKind = Value
        End Set
    End Property
    Private _PaperKind As System.Drawing.Printing.PaperKind

    Friend Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal Value As String)
            _Filename = Value
        End Set
    End Property
    Private _Filename As String

    'when to stretchimage -- only goes for box at top or bottom, not for side exports
    Friend Property StretchImage() As Boolean
        Get
            Return _StretchImage
        End Get
        Set(ByVal value As Boolean)
            _StretchImage = value
        End Set
    End Property
    ''' <summary>
    ''' When true the image is scaled to fill its cell; when false it is drawn at pixel size,
    ''' centred, and clipped to the cell.
    ''' </summary>
    Private _StretchImage As Boolean

    Friend Property Image() As System.Drawing.Image
        Get
            Return _Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            _Image = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by the ImagePath setter; Clone does not copy it directly but reloads it through
    ''' ImagePath.
    ''' </summary>
    Private _Image As System.Drawing.Image

    'whether rendering or printing will affect the export options avilable in printing
    Friend Property ExportAs() As PrinterMod.ExportEnum
        Get
            Return _ExportAs
        End Get
        Set(ByVal Value As PrinterMod.ExportEnum)
            _ExportAs = Value
        End Set
    End Property
    Private _ExportAs As PrinterMod.ExportEnum


    ''' <summary>
    ''' The setter always stores the path, then tries to load it as a Bitmap. If that throws, it
    ''' retries with only the file name under ProjectDir, and if that fails too, Image becomes
    ''' Nothing. A null or empty path leaves Image unchanged.
    ''' </summary>
    Friend Property ImagePath() As String
        Get
            Return mImagePath
        End Get
        Set(ByVal value As String)
            mImagePath = value
            Try
                If Not String.IsNullOrEmpty(value) Then
                    Image = New Bitmap(value)
                End If
            Catch
                Try
                    ' Keeps the part after the last backslash; for example, "C:\a\logo.png" is
                    ' retried as ProjectDir & "\logo.png".
                    Dim temp = value.Split("\")
                    Image = New Bitmap(ProjectDir & "\" & temp(temp.Length - 1))
                Catch
                    Image = Nothing
                End Try
            End Try
        End Set
    End Property
    Private mImagePath As String

    ''' <summary>
    ''' Landscape is left False and Image left Nothing, because neither is set here; fnt becomes
    ''' BoxFont.
    ''' </summary>
    Sub New(ByVal fnt As Font)

        '====================================
        'border box settings
        '====================================
        LineColor = System.Drawing.Color.Black
        LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        LineCount = PrinterForm.LineCountEnum.SingleLine
        LineWidth = 1

        '====================================
        'rulers
        '====================================
        'leave for shapes
        '====================================
        'margins
        '====================================
        marginTop = 100
        marginLeft = 100
        marginRight = 100
        marginBottom = 100

        '====================================
        'scaling
        '====================================
        Scaling = 100
        '====================================
        'tile
        '====================================
        'perform one page at a time here, so cant do this option

        '====================================
        'box height  -- height of the box
        '====================================
        BoxHeight = 100
        BoxPosition = PrinterForm.BoxPositionEnum.Bottom

        '====================================
        'header font - font used for the header and footer text
        'not the same as GraphicOutlineAll.Font
        '====================================
        BoxFont = fnt

        ' Empty middle text selects the title fallback in DrawBox.
        BoxMiddleText = ""
        PaperKind = Printing.PaperKind.Letter

        Filename = ""
        StretchImage = False
        ExportAs = PrinterMod.ExportEnum.none
    End Sub

    ''' <summary>
    ''' Starts from a new instance with the same font, then overwrites each setting; curpage is not
    ''' copied, so the clone's page count starts fresh.
    ''' </summary>
    Function Clone() As RENVEVIAPageConfig
        Dim result As New RENVEVIAPageConfig(BoxFont)

        'copy...
        result.LineColor = LineColor
        result.LineStyle = LineStyle
        result.LineCount = LineCount
        result.LineWidth = LineWidth
        result.BoxHeight = BoxHeight
        result.BoxPosition = BoxPosition
        result.BoxFont = BoxFont
        result.BoxMiddleText = BoxMiddleText
        result.StretchImage = StretchImage
        ' Setting ImagePath reloads the bitmap from disk, so if the original's Image came from
        ' anywhere other than its ImagePath, or the file is gone, the clone's Image can be Nothing
        ' or differ.
        result.ImagePath = ImagePath
        result.Landscape = Landscape
        result.marginTop = marginTop
        result.marginLeft = marginLeft
        result.marginRight = marginRight
        result.marginBottom = marginBottom
        result.Scaling = Scaling

        result.ExportAs = ExportAs
        result.PaperKind = PaperKind
        result.Filename = Filename
        Return result
    End Function

    ''' <summary>
    ''' Running page number kept between PaintPage calls on this instance; pages must be painted in
    ''' print order for it to stay right.
    ''' </summary>
    Dim curpage As Integer = 0
    ''' <summary>
    ''' Paints one page's frame and band. Total pages are vpmax times hpmax; for example, hpmax 2
    ''' and vpmax 3 give "Page n of 6".
    ''' </summary>
    Sub PaintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal hpnum As Integer, ByVal hpmax As Integer, ByVal vpnum As Integer, ByVal vpmax As Integer, Optional ByVal pageOverride As Integer = -1)
        'draw box for printing
        Dim printbox As New Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height + BoxHeight)
        ' The Select replaces the default rectangle; a BoxPosition matching none of the cases
        ' keeps the Bottom shape. For example, MarginBounds (100,100,650,900) with BoxHeight 100
        ' gives (100,100,650,1000) for Bottom, (100,0,650,1000) for Top, and the margin bounds
        ' unchanged for None.
        Select Case BoxPosition
            Case PrinterForm.BoxPositionEnum.Bottom
                printbox = New Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height + BoxHeight)
            Case PrinterForm.BoxPositionEnum.None
                printbox = New Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)
            Case PrinterForm.BoxPositionEnum.Top
                printbox = New Rectangle(e.MarginBounds.X, e.MarginBounds.Y - BoxHeight, e.MarginBounds.Width, e.MarginBounds.Height + BoxHeight)
        End Select

        Dim ttlpag As Integer = vpmax * hpmax

        'if vpnum is -1, then this function is only called to create the box, and hpnum is used as the page number
        'otherwise, just print the book outlined portions of the page
        If vpnum = -1 Then
            ' In this mode hpnum is the page number itself, and ttlpag of -1 makes DrawBox print
            ' "Page n" with no total.
            curpage = hpnum
            'if maxpage <= -1 then we only show page number
            ttlpag = -1
        Else
            'each time we call this routine, lets increment the page count instead of setting pnum from the forms
            If vpnum = 0 And hpnum = 0 Then
                ' The page with both indexes 0 restarts the count at 1; every other call adds one,
                ' so the 0,0 page must be painted first and no page may be skipped or repeated.
                curpage = 1
            Else
                curpage = curpage + 1
            End If
        End If
        'override
        If pageOverride > 0 Then
            ' A positive override wins over both counting modes; 0 and the default -1 are ignored.
            curpage = pageOverride
        End If
        ' One pen serves the frame, the dividers and the second rectangle, and it is disposed once
        ' all drawing is done.
        Dim pn As New Pen(LineColor)
        pn.DashStyle = LineStyle
        pn.Width = LineWidth

        'draw boarder around paper
        Dim ln() As String = My.User.Name.Split("\")
        Dim rootfile As String = ""
        Try
            rootfile = ln(ln.Length - 1)
        Catch ex As Exception

        End Try

        Select Case LineCount
            Case PrinterForm.LineCountEnum.None
            Case PrinterForm.LineCountEnum.SingleLine
                Dim printbox_ As Rectangle = printbox
                ' DrawBox draws the band contents and dividers before the outer rectangle is
                ' stroked over them.
                DrawBox(printbox_, pn, e.Graphics, curpage, ttlpag, rootfile)
                e.Graphics.DrawRectangle(pn, printbox_)

            Case PrinterForm.LineCountEnum.DoubleLine
                Dim printbox3 As Rectangle = printbox
                Dim printbox4 As Rectangle = printbox
                ' The outer rectangle grows by 3 plus the line width on every side; for example,
                ' LineWidth 1 puts it 4 units outside the inner one.
                printbox4.Inflate(3 + LineWidth, 3 + LineWidth)
                DrawBox(printbox3, pn, e.Graphics, curpage, ttlpag, rootfile)
                e.Graphics.DrawRectangle(pn, printbox3)
                e.Graphics.DrawRectangle(pn, printbox4)


        End Select
        pn.Dispose()

    End Sub



    ''' <summary>
    ''' Divides the band into three cells of a third of the rectangle's width using integer
    ''' division; a width of 650 gives 216-unit cells.
    ''' </summary>
    Sub DrawBox(ByVal rect As Rectangle, ByVal pn As Pen, ByVal e As Drawing.Graphics, ByVal pageNum As Integer, ByVal maxPageNum As Integer, ByVal username As String)
        'draws a box at sel.boxposition with header font
        'username is the rootfile name.  
        Dim wdt As Single = (rect.Right - rect.Left) \ 3
        Dim s As String

        ' Labels the band with the active main window; if PrimaryWindowActive matches no case, the
        ' label stays "Workspace".
        Dim m As String = "Workspace"
        Select Case FORMMDI.PrimaryWindowActive
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                m = "Graph"
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                m = "Model"
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                m = "Output"
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                m = "Visual Report"
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                m = "Workspace"
        End Select

        ' The left cell gets three lines: program name with the window label, today's short date,
        ' and the page line.
        s = AFTAppNameVer & "  (" & m & ")"

        s += vbCrLf & Now.ToShortDateString()
        ' -1 means no total is known, giving "Page 5"; otherwise the text reads "Page 5 of 6".
        If maxPageNum = -1 Then
            s += vbCrLf & "Page " & CStr(pageNum)
        Else
            s += vbCrLf & "Page " & pageNum & " of " & maxPageNum
        End If

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center

        Dim rt1 As RectangleF
        Dim rt2 As RectangleF
        Dim rt3 As RectangleF
        ' With None the three cells stay default empty rectangles. Top shifts the second and third
        ' cells by 1 and 2 units, while Bottom does not.
        Select Case BoxPosition
            Case PrinterForm.BoxPositionEnum.None

            Case PrinterForm.BoxPositionEnum.Top
                rt1 = New RectangleF(rect.Left, rect.Top, wdt, BoxHeight)
                rt2 = New RectangleF(rect.Left + wdt + 1, rect.Top, wdt, BoxHeight)
                rt3 = New RectangleF(rect.Left + wdt + wdt + 2, rect.Top, wdt, BoxHeight)

            Case PrinterForm.BoxPositionEnum.Bottom
                rt1 = New RectangleF(rect.Left, rect.Bottom - BoxHeight, wdt, BoxHeight)
                rt2 = New RectangleF(rect.Left + wdt, rect.Bottom - BoxHeight, wdt, BoxHeight)
                rt3 = New RectangleF(rect.Left + wdt + wdt, rect.Bottom - BoxHeight, wdt, BoxHeight)

        End Select

        ' Text cells shrink by half the pen width plus 4 on each side; for example, LineWidth 2
        ' gives 5. The image cell shrinks only by half the pen width.
        rt1.Inflate(-LineWidth / 2 - 4, -LineWidth / 2 - 4)
        rt2.Inflate(-LineWidth / 2 - 4, -LineWidth / 2 - 4)
        rt3.Inflate(-LineWidth / 2, -LineWidth / 2)

        e.DrawString(s, BoxFont, Brushes.Black, rt1, sf)

        ' The middle cell shows BoxMiddleText when set; otherwise it shows the trimmed output
        ' title, or OUTPUT.GetDefaultTitle when that title is blank.
        Select Case BoxMiddleText
            Case ""
                If COMPDATA.OutputData.Title.Trim = "" Then
                    s = OUTPUT.GetDefaultTitle
                Else
                    s = COMPDATA.OutputData.Title.Trim
                End If
            Case Else
                s = BoxMiddleText
        End Select
        e.DrawString(s, BoxFont, Brushes.Black, rt2, sf)
        sf.Dispose()

        ' A stretched image gets 2 extra units of width and 1 of height to reach the frame lines.
        ' Otherwise each axis is handled on its own: an image larger than the cell is pinned to
        ' the cell edge and clipped, and a smaller one is centred. For example, a 100x40 image in
        ' a 210x90 cell is drawn at offset (55,25).
        If Image Is Nothing Then
        ElseIf StretchImage Then
            e.DrawImage(Image, rt3.X, rt3.Y, rt3.Width + 2, rt3.Height + 1)
        Else
            Dim w As Integer
            Dim h As Integer
            Dim x As Integer
            Dim y As Integer
            Dim rs As RectangleF = Image.GetBounds(GraphicsUnit.Pixel)
            If rs.Width > rt3.Width Then
                w = rt3.Width + 2
                x = rt3.X
            Else
                w = rs.Width
                x = rt3.X + rt3.Width / 2 - rs.Width / 2
            End If
            If rs.Height > rt3.Height Then
                h = rt3.Height + 1
                y = rt3.Y
            Else
                h = rs.Height
                y = rt3.Y + rt3.Height / 2 - rs.Height / 2
            End If
            e.DrawImageUnscaledAndClipped(Image, New Rectangle(x, y, w, h))
        End If

        '=================
        'draw in seperation lines if at top or bottom
        '=================
        Select Case BoxPosition
            Case PrinterForm.BoxPositionEnum.None
            Case PrinterForm.BoxPositionEnum.Top
                ' At the top, a horizontal line closes the band's lower edge and two vertical
                ' lines at one and two thirds of the width separate the cells.
                e.DrawLine(pn, rect.X, rect.Y + BoxHeight, rect.Right, rect.Y + BoxHeight)
                e.DrawLine(pn, rect.Left + wdt, rect.Y, rect.Left + wdt, rect.Y + BoxHeight)
                e.DrawLine(pn, rect.Left + wdt * 2, rect.Y, rect.Left + wdt * 2, rect.Y + BoxHeight)
            Case PrinterForm.BoxPositionEnum.Bottom
                ' At the bottom, the horizontal line marks the band's upper edge and the vertical
                ' dividers run from the rectangle's bottom up to it.
                e.DrawLine(pn, rect.X, rect.Bottom - BoxHeight, rect.Right, rect.Bottom - BoxHeight)
                e.DrawLine(pn, rect.Left + wdt, rect.Bottom, rect.Left + wdt, rect.Bottom - BoxHeight)
                e.DrawLine(pn, rect.Left + wdt * 2, rect.Bottom, rect.Left + wdt * 2, rect.Bottom - BoxHeight)
        End Select

    End Sub




End Class
