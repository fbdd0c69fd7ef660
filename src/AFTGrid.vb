' Extends the classic C1FlexGrid with an owner-drawn cell renderer, keeping each cell's formatting
' as an AFTCellDataStruct value in that cell's flexcpData slot. InitAFTGrid switches the grid to
' owner drawing, takes header colors and black-and-white mode from the parent form's settings, and
' fills every existing cell with a default struct. AddGridRowAt and CopyCellDataStructToLastRow
' give rows added later a struct of their own. The Draw*Border methods change a cell by casting
' its struct out, editing that copy and storing it back, then invalidating so OnOwnerDrawCell
' repaints. OnOwnerDrawCell reads the struct to pick background, text color, alignment, font
' style, custom borders and radio images. Mouse enter, leave, move and scroll force a repaint.
Option Compare Text
Option Explicit On

Imports System.Drawing.Font
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid

Public Class AFTGrid
    Inherits C1.Win.C1FlexGrid.Classic.C1FlexGridClassic


    ''' <summary>
    ''' Set by InitAFTGrid; while False, OnOwnerDrawCell returns at once without painting anything
    ''' or setting e.Handled.
    ''' </summary>
    Public HaveAFTDrawGrid As Boolean = False
    ''' <summary>
    ''' While True, OnOwnerDrawCell returns before reading the cell, the same early exit as
    ''' HaveAFTDrawGrid being False.
    ''' </summary>
    Public SupressDrawing As Boolean = False
    ''' <summary>
    ''' Kept from InitAFTGrid and matched in its Select Case; under Option Compare Text that match
    ''' ignores case.
    ''' </summary>
    Dim ParentFormName As String
    ''' <summary>
    ''' Hidden by OnMouseLeaveCell each time the pointer leaves a cell.
    ''' </summary>
    Friend ExcelToolTip As New C1.Win.C1SuperTooltip.C1SuperTooltip

    ''' <summary>
    ''' Per-cell formatting that OnOwnerDrawCell reads on every paint. Because it is a structure
    ''' boxed into flexcpData, reading it yields a copy, so any change only takes effect once the
    ''' edited copy is written back to the cell.
    ''' </summary>
    Friend Structure AFTCellDataStruct
        ''' <summary>
        ''' Border thicknesses count units of BorderWidth pixels: 0 draws nothing, a positive n
        ''' draws an n-unit band inside the cell edge, and for top and bottom only, -2 draws a
        ''' double one-pixel line; other negative values draw nothing.
        ''' </summary>
        Dim TopBorderThk As Integer
        Dim BottomBorderThk As Integer
        Dim LeftBorderThk As Integer
        Dim RightBorderThk As Integer
        Dim TextColorSet As Boolean  'If true then use the text color, false then calculate best color
        Dim TextColor As Color
        Dim BackColor As Color
        Dim InvertColor As Boolean
        ''' <summary>
        ''' Color.Empty means a fixed cell uses GridFixedRowColor or GridFixedColColor; any other
        ''' value replaces those for this cell only.
        ''' </summary>
        Dim FixedBackColor As Color
        ''' <summary>
        ''' Mapped to a StringFormat in OnOwnerDrawCell; a value outside the nine listed cases
        ''' centers the text both ways.
        ''' </summary>
        Dim Alignment As C1.Win.C1FlexGrid.TextAlignEnum
        Dim FontBold As Boolean
        Dim FontItalic As Boolean
        Dim FontUnderline As Boolean
        Dim FontStrikeout As Boolean
        Dim CellDataString As String
        Dim CellDataInteger As Integer
        ''' <summary>
        ''' Only flexChecked and flexUnchecked draw a radio image; any other value, such as the
        ''' default flexNoCheckbox, draws none.
        ''' </summary>
        Dim RadioButtonState As Classic.CellCheckedSettings

    End Structure

    ''' <summary>
    ''' Background for fixed-row cells whose FixedBackColor is empty; the fixed row wins over the
    ''' fixed column for corner cells.
    ''' </summary>
    Public GridFixedRowColor As New Color
    Public GridFixedColColor As New Color

    ''' <summary>
    ''' When True, every unselected cell is painted white with black text from IdealTextColor,
    ''' ignoring the struct's colors unless TextColorSet is on.
    ''' </summary>
    Public ShowBlackAndWhite As Boolean

    Dim BorderPen As New Pen(Color.Black)
    Dim BorderBrush As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Pixel size of one border unit; with the value 1, a thickness of 3 gives a 3-pixel band.
    ''' </summary>
    Dim BorderWidth As Integer = 1
    ''' <summary>
    ''' Shared, so one pair of images serves every grid instance.
    ''' </summary>
    Private Shared RadioTrueImage As Image = My.Resources.aft16_GridImageRadioTrue
    Private Shared RadioFalseImage As Image = My.Resources.aft16_GridImageRadioFalse

    Dim mvarMouseDownCol As Integer
    Dim mvarMouseDownRow As Integer
    Dim mvarGridCollapsed As Boolean = True 'Dont allow hover buttons if collapsed

    ''' <summary>
    ''' Plain stored flag, True until a caller changes it.
    ''' </summary>
    Public Property GridCollapsed() As Boolean
        Get
            Return mvarGridCollapsed
        End Get
        Set(ByVal Value As Boolean)
            mvarGridCollapsed = Value
        End Set
    End Property

    Public Property MouseDownCol() As Integer
        Get
            Return mvarMouseDownCol
        End Get
        Set(ByVal Value As Integer)
            mvarMouseDownCol = Value
        End Set
    End Property

    Public Property MouseDownRow() As Integer
        Get
            Return mvarMouseDownRow
        End Get
        Set(ByVal Value As Integer)
            mvarMouseDownRow = Value
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        ' Repaint the whole grid so selection colors and borders are drawn fresh.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Movement while Me.MouseRow is 0 does not repaint; any other row repaints the whole grid.
        If Me.MouseRow <> 0 Then
            Me.Invalidate()
        End If

    End Sub

    Protected Overrides Sub OnScroll(ByVal sb As System.Windows.Forms.ScrollBars)
        MyBase.OnScroll(sb)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Gives every column of one row a fresh default struct, wiping any formatting the row held;
    ''' irow must be a valid row index.
    ''' </summary>
    Friend Sub InitCellDataStructForRow(ByRef irow As Integer)
        Dim icol As Integer

        For icol = 0 To Me.Cols - 1
            ' Created inside the loop so each cell is given its own freshly defaulted value.
            Dim TempCellDataStruct As New AFTCellDataStruct
            SetCellDataStructDefaults(TempCellDataStruct)
            Me.Cell(Classic.CellPropertySettings.flexcpData, irow, icol) = TempCellDataStruct
        Next icol
    End Sub


    ''' <summary>
    ''' Resets every row, fixed rows included, so it must run after the grid's rows and columns
    ''' exist.
    ''' </summary>
    Friend Sub InitCellDataStructForGrid()
        Dim irow As Integer

        For irow = 0 To Me.Rows - 1
            Call InitCellDataStructForRow(irow)
        Next irow
    End Sub


    ''' <summary>
    ''' Copies the formatting struct of each column from FromRow to ToRow; cell text is not copied.
    ''' </summary>
    Friend Sub CopyCellDataStructToRow(ByRef FromRow As Integer, ByRef ToRow As Integer)
        Dim icol As Integer
        Dim TempErrObj As Exception
        Dim TempCellDataStruct As AFTCellDataStruct

        For icol = 0 To Me.Cols - 1
            Try
                TempCellDataStruct = New AFTCellDataStruct
                ' Boxing the value back into ToRow gives that cell its own copy, so later edits to
                ' one row do not reach the other.
                TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, FromRow, icol), AFTCellDataStruct)
                Me.Cell(Classic.CellPropertySettings.flexcpData, ToRow, icol) = TempCellDataStruct

            Catch TempErrObj
                'May or may not have set value
            End Try

        Next icol

    End Sub


    ''' <summary>
    ''' Copies the second-to-last row's formatting onto the last row; with 3 rows, row 1 is copied
    ''' to row 2, and with 2 or fewer rows nothing happens.
    ''' </summary>
    Friend Sub CopyCellDataStructToLastRow()
        If Me.Rows > 2 Then
            Call CopyCellDataStructToRow(Me.Rows - 2, Me.Rows - 1)
        End If
    End Sub

    ''' <summary>
    ''' Defaults: no borders, black text with automatic color, white background, right-bottom text,
    ''' regular font and no radio button.
    ''' </summary>
    Private Sub SetCellDataStructDefaults(ByRef LocalCellDataStruct As AFTCellDataStruct)
        LocalCellDataStruct.TopBorderThk = 0
        LocalCellDataStruct.BottomBorderThk = 0
        LocalCellDataStruct.LeftBorderThk = 0
        LocalCellDataStruct.RightBorderThk = 0
        LocalCellDataStruct.TextColorSet = False
        LocalCellDataStruct.TextColor = Color.Black
        LocalCellDataStruct.BackColor = Color.White
        LocalCellDataStruct.InvertColor = False
        ' Empty tells OnOwnerDrawCell to fall back to the grid-wide fixed colors.
        LocalCellDataStruct.FixedBackColor = Color.Empty
        LocalCellDataStruct.Alignment = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
        LocalCellDataStruct.FontBold = False
        LocalCellDataStruct.FontItalic = False
        LocalCellDataStruct.FontUnderline = False
        LocalCellDataStruct.FontStrikeout = False
        LocalCellDataStruct.CellDataString = ""
        LocalCellDataStruct.CellDataInteger = 0
        LocalCellDataStruct.RadioButtonState = Classic.CellCheckedSettings.flexNoCheckbox
    End Sub

    ''' <summary>
    ''' Prepares the grid for owner drawing and must be called after its rows and columns are set,
    ''' since it writes default structs into every existing cell. Always returns True.
    ''' </summary>
    Friend Function InitAFTGrid(ByVal LocalParentFormName As String, _
                                Optional ByVal SetAFTDrawOption As Boolean = True) As Boolean


        ' Set for the pen; the border drawing in OnOwnerDrawCell fills rectangles with BorderBrush
        ' and BorderWidth instead.
        BorderPen.Width = BorderWidth

        'Need to change to custom if not already user set
        Me.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw


        ' Passing False leaves owner drawing switched on but makes OnOwnerDrawCell return at once,
        ' so no custom drawing occurs.
        If SetAFTDrawOption Then
            HaveAFTDrawGrid = True
        Else
            HaveAFTDrawGrid = False
        End If

        Try
            ' Uses the font family of FORMWorkspace at 8.25 points; if that fails the grid keeps
            ' its current font.
            Me.Font = New Font(FORMWorkspace.Font.FontFamily, 8.25)
        Catch
            'No action required
        End Try

        Try
            ParentFormName = LocalParentFormName
            ' "OutputForm" uses OutputData's settings and "InputForm" uses MDPref's; any other
            ' name, or any error while reading them, gives both fixed colors the grid's
            ' BackColorFixed and turns black-and-white mode off.
            Select Case ParentFormName
                Case "OutputForm"
                    GridFixedRowColor = OutputData.HeaderColor
                    GridFixedColColor = OutputData.FixedColColor
                    ShowBlackAndWhite = OutputData.ShowGridsBW

                Case "InputForm"
                    GridFixedRowColor = MDPref.HeaderColor
                    GridFixedColColor = MDPref.FixedColColor
                    ShowBlackAndWhite = MDPref.ShowGridsBW
                Case Else
                    GridFixedRowColor = Me.BackColorFixed
                    GridFixedColColor = Me.BackColorFixed
                    ShowBlackAndWhite = False
            End Select
        Catch
            GridFixedRowColor = Me.BackColorFixed
            GridFixedColColor = Me.BackColorFixed
            ShowBlackAndWhite = False

        End Try

        'A row was not added with the grid so it does not call the InitCellDataStructFunction
        'The row collection should automatically expand with a new cell value
        Call Me.InitCellDataStructForGrid()

        Return True
    End Function


    ''' <summary>
    ''' With -1 the row is appended and the new last row is initialised; otherwise it is inserted at
    ''' AddRowAt and that index is initialised, so rows below it keep their own structs.
    ''' </summary>
    Friend Function AddGridRowAt(ByRef RowText As String, Optional ByVal AddRowAt As Integer = -1) As Object
        If AddRowAt = -1 Then
            Me.AddItem(RowText)
            Call Me.InitCellDataStructForRow(Me.Rows - 1)
        Else
            Me.AddItem(RowText, AddRowAt)
            Call Me.InitCellDataStructForRow(AddRowAt)
        End If

    End Function

    ''' <summary>
    ''' Picks black or white text for a background from its weighted brightness, 0.299 red, 0.587
    ''' green and 0.114 blue.
    ''' </summary>
    Friend Shared Function IdealTextColor(ByVal bg As Color) As Color
        Dim nThreshold As Int32 = 105
        ' White (255,255,255) gives 255, so 255-255=0 is under 105 and the text is black; pure
        ' blue (0,0,255) gives 29, so 226 is not under 105 and the text is white; any brightness
        ' above 150 gives black.
        Dim bgDelta As Int32 = Convert.ToInt32((bg.R * 0.299) + (bg.G * 0.587) + (bg.B * 0.114))

        Return If((255 - bgDelta) < nThreshold, Color.Black, Color.White)
    End Function

    Public Sub New()
        MyBase.New()

    End Sub 'New

    ''' <summary>
    ''' Paints one cell from its struct: background, then text, the grid's standard border, the
    ''' custom borders, border touch-ups, then check boxes and radio images. Any exception ends the
    ''' method quietly, leaving whatever was already painted.
    ''' </summary>
    Protected Overrides Sub OnOwnerDrawCell( _
        ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)

        Dim TempCellDataStruct As AFTCellDataStruct
        Dim TheBackColor As Color
        Dim TopLeftOffet As Integer = 1
        ' Each early exit leaves e.Handled unset, so the grid draws the cell its own way.
        If Not Me.HaveAFTDrawGrid Then
            Exit Sub
        End If

        If Me.SupressDrawing Then
            Exit Sub
        End If

        If Not Me.Visible Then
            Exit Sub
        End If

        Dim backgroundBrush As Drawing.SolidBrush

        ' A cell without a struct, or holding data of another type, fails here or later and falls
        ' to the Catch.
        Try
            'Get the cell data structure if it is stored with the grid.
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, e.Row, e.Col), AFTCellDataStruct)

            ' Rectangle is a structure, so Bounds is a copy that can be shrunk for the text while
            ' e.Bounds keeps the full cell for the borders.
            Dim Bounds As Rectangle = e.Bounds
            With e.Bounds
                ' Zero-width cells are not drawn at all.
                If .Width = 0 Then Exit Sub
            End With
            Dim TextInverted As Boolean = False
            Dim TextColor As Color

            ' Background order: selection first, then black-and-white mode, then InvertColor, then
            ' fixed row, fixed column and finally the cell's own BackColor.
            If (Me.Selection.Contains(e.Row, e.Col) And Me.AllowSelection And Not Me.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never) Then
                TheBackColor = SystemColors.ActiveCaption
                backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                e.Graphics.FillRectangle(backgroundBrush, Bounds)
                TextInverted = True
                TextColor = IdealTextColor(TheBackColor)

            ElseIf Me.ShowBlackAndWhite Then
                ' Every unselected cell gets white here, fixed cells too, and black text unless
                ' TextColorSet overrides it.
                TheBackColor = Color.White

                backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                e.Graphics.FillRectangle(backgroundBrush, Bounds)
                TextColor = IdealTextColor(TheBackColor)

            ElseIf TempCellDataStruct.InvertColor Then
                ' BackColor becomes the text color and the background is black or white; BackColor
                ' White gives white text on a black background.
                TextColor = TempCellDataStruct.BackColor 'Supposedly inverted
                TheBackColor = IdealTextColor(TextColor)

                backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                e.Graphics.FillRectangle(backgroundBrush, Bounds)
            Else
                ' Fixed rows are tested before fixed columns, so a corner cell takes the row
                ' color.
                If e.Row < Me.FixedRows Then
                    If TempCellDataStruct.FixedBackColor.IsEmpty Then
                        TheBackColor = GridFixedRowColor
                    Else
                        TheBackColor = TempCellDataStruct.FixedBackColor
                    End If
                    backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                    e.Graphics.FillRectangle(backgroundBrush, Bounds)

                ElseIf e.Col < Me.FixedCols Then
                    If TempCellDataStruct.FixedBackColor.IsEmpty Then
                        TheBackColor = GridFixedColColor
                    Else
                        TheBackColor = TempCellDataStruct.FixedBackColor
                    End If
                    backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                    e.Graphics.FillRectangle(backgroundBrush, Bounds)
                Else
                    TheBackColor = TempCellDataStruct.BackColor
                    backgroundBrush = New Drawing.SolidBrush(TheBackColor)
                    e.Graphics.FillRectangle(backgroundBrush, Bounds)
                End If

                ' Text color follows the painted background so it stays readable.
                TextColor = IdealTextColor(TheBackColor)
            End If

            ' An explicit text color overrides the computed one in every branch, including
            ' selected and black-and-white cells.
            If TempCellDataStruct.TextColorSet Then
                TextColor = TempCellDataStruct.TextColor
            End If

            Dim verticalLeft As New StringFormat

            'Justified (alignment)
            '  Objects can be justified to 9 screen posistions:
            ' top left, top center, top right, middle left, middle center, 
            ' middle right, bottom left, bottom center, bottom right
            Select Case TempCellDataStruct.Alignment

                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                    verticalLeft.Alignment = StringAlignment.Near
                    verticalLeft.LineAlignment = StringAlignment.Far
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                    verticalLeft.Alignment = StringAlignment.Center
                    verticalLeft.LineAlignment = StringAlignment.Far
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                    verticalLeft.Alignment = StringAlignment.Far
                    verticalLeft.LineAlignment = StringAlignment.Far

                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    verticalLeft.Alignment = StringAlignment.Near
                    verticalLeft.LineAlignment = StringAlignment.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    verticalLeft.Alignment = StringAlignment.Center
                    verticalLeft.LineAlignment = StringAlignment.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    verticalLeft.Alignment = StringAlignment.Far
                    verticalLeft.LineAlignment = StringAlignment.Center

                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    verticalLeft.Alignment = StringAlignment.Near
                    verticalLeft.LineAlignment = StringAlignment.Near
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                    verticalLeft.Alignment = StringAlignment.Center
                    verticalLeft.LineAlignment = StringAlignment.Near
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                    verticalLeft.Alignment = StringAlignment.Far
                    verticalLeft.LineAlignment = StringAlignment.Near
                ' Any alignment outside the nine cases above, such as a general or default value,
                ' is centered both ways.
                Case Else
                    verticalLeft.LineAlignment = StringAlignment.Center
                    verticalLeft.Alignment = StringAlignment.Center

            End Select


            ' Create FontStyles 
            Dim fontStyles As FontStyle
            ' Each style is a distinct bit added at most once, so adding here gives the same
            ' result as combining with Or.
            fontStyles = FontStyle.Regular
            Dim AFTFontDefined As Boolean = False
            If TempCellDataStruct.FontBold Then
                fontStyles = fontStyles + FontStyle.Bold
                AFTFontDefined = True
            End If
            If TempCellDataStruct.FontItalic Then
                fontStyles = fontStyles + FontStyle.Italic
                AFTFontDefined = True
            End If
            If TempCellDataStruct.FontUnderline Then
                fontStyles = fontStyles + FontStyle.Underline
                AFTFontDefined = True
            End If
            If TempCellDataStruct.FontStrikeout Then
                fontStyles = fontStyles + FontStyle.Strikeout
                AFTFontDefined = True
            End If

            Dim NewFont As Font
            ' A new font is made only when a style is set; otherwise the grid's own font is used
            ' and must not be disposed, which is why disposal below is tied to AFTFontDefined.
            If AFTFontDefined Then
                NewFont = New Font(Me.Font.Name, Me.Font.Size, fontStyles)
            Else
                NewFont = Me.Font
            End If

            ' Shrinks the text area by one pixel on each side so text does not touch the borders
            ' drawn later; a 60x18 cell leaves 58x16 for text.
            Bounds.X = Bounds.X + TopLeftOffet
            Bounds.Width = Bounds.Width - (TopLeftOffet * 2)
            Bounds.Y = Bounds.Y + TopLeftOffet
            Bounds.Height = Bounds.Height - (TopLeftOffet * 2)


            ' Each branch makes its own brush and disposes it right after drawing the string.
            If TextInverted Then
                Dim BrushColor As New SolidBrush(TextColor)
                e.Graphics.DrawString(e.Text, NewFont, BrushColor, Bounds, verticalLeft)
                BrushColor.Dispose()
                BrushColor = Nothing
            Else
                Dim BrushColor As New SolidBrush(TextColor)
                e.Graphics.DrawString(e.Text, NewFont, BrushColor, Bounds, verticalLeft)
                BrushColor.Dispose()
                BrushColor = Nothing
            End If

            If AFTFontDefined Then
                NewFont.Dispose()
            End If

            ' The grid's standard border lines are drawn after the text and before the custom
            ' borders, so the custom borders lie on top.
            If e.Row < Me.FixedRows Or e.Col < Me.FixedCols Then
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Border)
            Else
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Border)
            End If

            'Now apply the lines.
            'Doing the lines later will position the lines on the boundries
            ', and then the set the color for the boundary

            'top line
            If TempCellDataStruct.TopBorderThk > 0 Then
                ' A band grows down from the top edge; with thickness 2 and e.Bounds.Top 40, pixel
                ' rows 40 and 41 are filled.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Top, e.Bounds.Width, BorderWidth * TempCellDataStruct.TopBorderThk))

            ElseIf TempCellDataStruct.TopBorderThk = -2 Then
                ' Thickness -2 gives a double line: one pixel at the top edge and one two pixels
                ' below it.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Top, e.Bounds.Width, BorderWidth * TopLeftOffet))
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Top + 2, e.Bounds.Width, BorderWidth * TopLeftOffet))
            End If

            'bottom line
            If TempCellDataStruct.BottomBorderThk > 0 Then
                ' A band grows up from the bottom edge; for Bottom 38 and thickness 3 the
                ' rectangle starts at 35 and covers rows 35 to 37.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Bottom - BorderWidth * TempCellDataStruct.BottomBorderThk, _
                        e.Bounds.Width, BorderWidth * TempCellDataStruct.BottomBorderThk))
            ElseIf TempCellDataStruct.BottomBorderThk = -2 Then
                ' The bottom double line for -2 mirrors the top one: one pixel at Bottom-3 and one
                ' at Bottom-1.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Bottom - BorderWidth * TopLeftOffet - 2, _
                        e.Bounds.Width, BorderWidth * TopLeftOffet))
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Bottom - BorderWidth * TopLeftOffet, _
                        e.Bounds.Width, BorderWidth * TopLeftOffet))
            End If

            'Left line
            If TempCellDataStruct.LeftBorderThk > 0 Then
                ' Starts one pixel left of the cell so it overlaps the neighbouring cell's edge.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left - 1, _
                        e.Bounds.Top, BorderWidth * TempCellDataStruct.LeftBorderThk, e.Bounds.Height))
            End If

            'right line
            If TempCellDataStruct.RightBorderThk > 0 Then
                ' A band grows leftward from the right edge by thickness times BorderWidth pixels.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Right - _
                        BorderWidth * TempCellDataStruct.RightBorderThk, _
                        e.Bounds.Top, _
                        BorderWidth * TempCellDataStruct.RightBorderThk, e.Bounds.Height))
            End If

            'Now check to clean up drawing errors:
            If e.Row = Me.FixedRows - 1 And TempCellDataStruct.BottomBorderThk = 0 Then
                ' The last fixed row always ends with a double line when it has no bottom border
                ' of its own; the ElseIf means a cell in both the last fixed row and last fixed
                ' column gets only this line.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Bottom - BorderWidth * TopLeftOffet - 2, _
                        e.Bounds.Width, BorderWidth * TopLeftOffet))
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Left, _
                        e.Bounds.Bottom - BorderWidth * TopLeftOffet, _
                        e.Bounds.Width, BorderWidth * TopLeftOffet))

            ElseIf e.Col = Me.FixedCols - 1 Then
                ' Cells in the last fixed column get a one-pixel line on their right edge, unless
                ' the branch above already ran for them.
                e.Graphics.FillRectangle(BorderBrush, New Rectangle(e.Bounds.Right - _
                        BorderWidth * TopLeftOffet, _
                        e.Bounds.Top, _
                        BorderWidth * TopLeftOffet, e.Bounds.Height))
            End If


            ' Cells holding a checked or unchecked check box have the grid draw their content so
            ' the box appears over the custom painting.
            Select Case Me.Cell(Classic.CellPropertySettings.flexcpChecked, e.Row, e.Col)
                Case Classic.CellCheckedSettings.flexChecked
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)
                Case Classic.CellCheckedSettings.flexUnchecked
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)
            End Select


            Select Case TempCellDataStruct.RadioButtonState

                Case Classic.CellCheckedSettings.flexChecked
                    ' The radio image is put on the event and drawn through the grid's content
                    ' drawing.
                    e.Image = RadioTrueImage
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)

                Case Classic.CellCheckedSettings.flexUnchecked
                    e.Image = RadioFalseImage
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)
                Case Else
                    'Do Nothing

            End Select

            ' Every path ends with e.Handled True, so the grid does not redraw over this painting.
            If Me.Selection.Contains(e.Row, e.Col) Then
                e.Handled = True
            ElseIf e.Row < Me.FixedRows Or e.Col < Me.FixedCols Then
                e.Handled = True
            Else
                e.Handled = True
            End If

            ' Skipped when an exception is caught, since the Catch takes over before this point.
            backgroundBrush.Dispose()
            verticalLeft.Dispose()
            backgroundBrush = Nothing
            verticalLeft = Nothing

        Catch
            'No action required
        End Try

    End Sub

    'Mouse Hover Procedures
    Protected Overrides Sub OnMouseEnterCell(e As C1.Win.C1FlexGrid.RowColEventArgs)
        MyBase.OnMouseEnterCell(e)

    End Sub
    Protected Overrides Sub OnMouseLeaveCell(e As C1.Win.C1FlexGrid.RowColEventArgs)
        MyBase.OnMouseLeaveCell(e)
        ' Hides the tooltip so it does not stay on screen for a cell the pointer has left.
        Me.ExcelToolTip.Hide()
    End Sub
    Protected Overrides Sub OnSelChange(ByVal e As System.EventArgs)
        MyBase.OnSelChange(e)
        If EXE_Mode Then
            'No action required
        Else
            Try
            Catch Ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Recolors the brush used for every custom border, so all cells change color at the next
    ''' repaint.
    ''' </summary>
    Friend Sub SetGridBorderColor(ByVal UserBorderColor As Color)
        BorderPen.Color = UserBorderColor
        BorderBrush.Color = UserBorderColor
    End Sub


    ''' <summary>
    ''' Sets the top thickness of one cell; 0 removes it and -2 gives a double line. A bad row or
    ''' column, or a cell without a struct, leaves things unchanged but still repaints.
    ''' </summary>
    Friend Sub DrawTopBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)

        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1), AFTCellDataStruct)
            TempCellDataStruct.TopBorderThk = BorderThickness
            Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1) = TempCellDataStruct

        Catch
            'Top border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Sets the top border for row Row1 only, across Col1 to Col2; if Col2 is less than Col1 the
    ''' loop does nothing.
    ''' </summary>
    Friend Sub DrawTopBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             ByVal Row2 As Integer, ByVal Col2 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)
        Dim icol As Integer

        For icol = Col1 To Col2
            Call DrawTopBorder(Row1, icol, BorderThickness)
        Next icol

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Same read, edit and store-back pattern as DrawTopBorder, for the bottom thickness.
    ''' </summary>
    Friend Sub DrawBottomBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)

        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1), AFTCellDataStruct)
            TempCellDataStruct.BottomBorderThk = BorderThickness
            Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1) = TempCellDataStruct

        Catch
            'Bottom border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


    Friend Sub DrawBottomBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             ByVal Row2 As Integer, ByVal Col2 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)

        Dim icol As Integer

        For icol = Col1 To Col2
            ' The range overload marks row Row2, the bottom edge of the block, for each column
            ' from Col1 to Col2.
            Call DrawBottomBorder(Row2, icol, BorderThickness)

        Next icol

        Me.Invalidate()
    End Sub


    Friend Sub DrawLeftBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)

        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1), AFTCellDataStruct)
            TempCellDataStruct.LeftBorderThk = BorderThickness
            Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1) = TempCellDataStruct

        Catch
            'Left border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Sets the left border in column Col1 for each row from Row1 to Row2.
    ''' </summary>
    Friend Sub DrawLeftBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                              ByVal Row2 As Integer, ByVal Col2 As Integer, _
                              Optional ByVal BorderThickness As Integer = 1)
        Dim irow As Integer

        For irow = Row1 To Row2
            Call DrawLeftBorder(irow, Col1, BorderThickness)

        Next irow

        Me.Invalidate()
    End Sub


    Friend Sub DrawRightBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                             Optional ByVal BorderThickness As Integer = 1)

        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1), AFTCellDataStruct)
            TempCellDataStruct.RightBorderThk = BorderThickness
            Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1) = TempCellDataStruct

        Catch
            'Right border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


    Friend Sub DrawRightBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                              ByVal Row2 As Integer, ByVal Col2 As Integer, _
                              Optional ByVal BorderThickness As Integer = 1)
        Dim irow As Integer

        For irow = Row1 To Row2
            ' Marks column Col2, the right edge of the block, for each row.
            Call DrawRightBorder(irow, Col2, BorderThickness)

        Next irow

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Gives one cell the same thickness on all four sides.
    ''' </summary>
    Friend Sub DrawOutlineBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                                 Optional ByVal BorderThickness As Integer = 1)

        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1), AFTCellDataStruct)
            TempCellDataStruct.TopBorderThk = BorderThickness
            TempCellDataStruct.BottomBorderThk = BorderThickness
            TempCellDataStruct.LeftBorderThk = BorderThickness
            TempCellDataStruct.RightBorderThk = BorderThickness
            Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, Col1) = TempCellDataStruct

        Catch
            'Outline border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Outlines the block from Row1,Col1 to Row2,Col2: first clears every border inside it, then
    ''' sets the four edges. For rows 2 to 4 and columns 1 to 3, cell (2,1) gets top and left, (4,3)
    ''' gets bottom and right, and (3,2) ends with none.
    ''' </summary>
    Friend Sub DrawOutlineBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, _
                                 ByVal Row2 As Integer, ByVal Col2 As Integer, _
                                 Optional ByVal BorderThickness As Integer = 1)

        Dim icol As Integer, irow As Integer
        Dim TempCellDataStruct As AFTCellDataStruct

        Try
            ' Clearing first removes borders left inside the block by earlier calls. One Try wraps
            ' all steps, so a failing cell stops the rest, leaving any later steps undone.
            For irow = Row1 To Row2
                For icol = Col1 To Col2
                    TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, irow, icol), AFTCellDataStruct)
                    TempCellDataStruct.TopBorderThk = 0
                    TempCellDataStruct.BottomBorderThk = 0
                    TempCellDataStruct.LeftBorderThk = 0
                    TempCellDataStruct.RightBorderThk = 0
                    Me.Cell(Classic.CellPropertySettings.flexcpData, irow, icol) = TempCellDataStruct
                Next icol
            Next irow

            ' When Row1 equals Row2, the same cells receive both the top and the bottom edge.
            For icol = Col1 To Col2
                TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, icol), AFTCellDataStruct)
                TempCellDataStruct.TopBorderThk = BorderThickness
                Me.Cell(Classic.CellPropertySettings.flexcpData, Row1, icol) = TempCellDataStruct
            Next icol

            For icol = Col1 To Col2
                TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, Row2, icol), AFTCellDataStruct)
                TempCellDataStruct.BottomBorderThk = BorderThickness
                Me.Cell(Classic.CellPropertySettings.flexcpData, Row2, icol) = TempCellDataStruct
            Next icol

            For irow = Row1 To Row2
                TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, irow, Col1), AFTCellDataStruct)
                TempCellDataStruct.LeftBorderThk = BorderThickness
                Me.Cell(Classic.CellPropertySettings.flexcpData, irow, Col1) = TempCellDataStruct
            Next irow

            For irow = Row1 To Row2
                TempCellDataStruct = CType(Me.Cell(Classic.CellPropertySettings.flexcpData, irow, Col2), AFTCellDataStruct)
                TempCellDataStruct.RightBorderThk = BorderThickness
                Me.Cell(Classic.CellPropertySettings.flexcpData, irow, Col2) = TempCellDataStruct
            Next irow


        Catch
            'Outline border not drawn if grid does not exist
        End Try

        Me.Invalidate()
    End Sub


End Class
