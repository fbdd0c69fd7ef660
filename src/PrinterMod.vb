' Builds and sends print jobs for the application's primary windows and lists, and keeps one saved
' page layout per page type in PrintPageConfigs. PrintPageConfigsInitialize fills that list.
' PrintReport then clones the entry for the active window into a RENVEVIADiagram, folds the title
' box height into the margin on the box's side, prints, and stores the diagram's layout back into
' the same slot. Text reports are built by SetContent and AddText as Label objects queued on the
' diagram's custom print list, and flex grids are queued as whole objects. PrintGridFormatted lays
' a grid out in column strips on a VSPrinter control, and PrinterCancelCheck drives a shared
' cancel form between pages.
Option Compare Text

Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports System.Drawing.Printing

Module PrinterMod
    ''' <summary>
    ''' Shared cancel dialog, created on the first PrinterCancelCheck call. It stays in this field,
    ''' so later calls read the same form's DialogResult and reuse it to show page progress.
    ''' </summary>
    Public PrinterCancel As CancelForm
    Public PrinterDoc As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Page layouts indexed by page type: 0 title page, 1 workspace, 2 input report, 3 output
    ''' report, 4 graph, 5 visual results, as built in PrintPageConfigsInitialize. PrintReport reads
    ''' and writes slots 1 to 5 by index, so the list must hold six entries before it runs, or the
    ''' index throws.
    ''' </summary>
    Public PrintPageConfigs As New List(Of RENVEVIAPageConfig)

    ''' <summary>
    ''' Returns True when printing should stop and False when it should go on. The first call only
    ''' creates, shows and assigns an owner to the cancel form, then returns False. Later calls
    ''' return True if the form was cancelled or if PageNumber has reached maxPage. Otherwise they
    ''' show "Generating Page..." with the page number and repaint the owner form. Any exception is
    ''' caught and the call falls through to False.
    ''' </summary>
    Public Function PrinterCancelCheck(ByVal ownerForm As System.Windows.Forms.Form, ByVal PageNumber As Integer, ByVal maxPage As Integer) As Boolean
        Try
            If PrinterCancel Is Nothing Then
                PrinterCancel = New CancelForm
                PrinterCancel.Show()
                PrinterCancel.ShowGenericMessage("Processing Print", "Initializing Print...", True)
                PrinterCancel.Owner = ownerForm
            Else
                If PrinterCancel.DialogResult = DialogResult.Cancel Then
                    ' DoEvents lets pending window messages run before the caller stops printing.
                    My.Application.DoEvents()
                    Return True
                Else
                    ' A maxPage of -1 turns the limit off however high PageNumber gets. Example:
                    ' with maxPage 5, page 5 stops the job and page 4 updates the message to
                    ' "Generating Page...4".
                    If PageNumber >= maxPage And maxPage <> -1 Then
                        My.Application.DoEvents()
                        Return True
                    End If
                    PrinterCancel.Visible = True
                    PrinterCancel.ShowGenericMessage(AFTAppName, "Generating Page..." & CStr(PageNumber), True)
                    ownerForm.Refresh()
                End If
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Prints a grid to a VSPrinter control as a table. Columns that do not fit the printable width
    ''' are split into successive strips, and each strip repeats column 0 at the left. Widths come
    ''' from FindMaxColumnWidth plus two character widths of padding. Headings come from row 0,
    ''' split at line breaks into up to three lines. StartRow 0 prints every data row, and any other
    ''' value prints only that row.
    ''' </summary>
    Private Sub PrintGridFormatted(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef vsprinter1 As AXVSPrinter8Lib.AXVSPrinter, ByRef PrimaryWindowFlag As Integer, ByRef PrintLines As Boolean, ByRef NumHeaderLines As Integer, ByRef PrintBlankColumns As Boolean, Optional ByRef GridTitle As String = "", Optional ByRef StartRow As Integer = 0)
        Dim LTopPosition As Single
        Dim LTempLine As Single
        Dim StartCol, LEndCol As Single
        Dim i, j, xx, yy As Integer
        Dim HeaderText As String
        Dim LCharWidth, LCharHeight, LColumnWidth() As Single
        Dim LTotalLength() As Single
        Dim LMaxRowsPerPage, LStartRow, LEndRow As Integer
        ' A grid with fewer than two columns has only the row-header column, so nothing is
        ' printed.
        If Grid1.Cols < 2 Then Exit Sub
        ReDim LColumnWidth(Grid1.Cols - 1)

        ReDim LTotalLength(Grid1.Cols - 1)
        ' Holds up to three heading lines per column in slots 1 to 3. Slot 0 is not filled.
        Dim LcolumnHeadText(Grid1.Cols - 1, 3) As String
        ' The height and width of "A" in the printer's current font are the units for padding,
        ' line spacing and rule offsets below.
        LCharHeight = vsprinter1.TextHeight("A")
        LCharWidth = vsprinter1.TextWidth("A")
        LTotalLength(0) = 0
        LColumnWidth(0) = 0
        ' LTotalLength(i) ends up as the running sum of widths through column i, which is column
        ' i's right edge measured from the left of column 0. Example: widths 100, 200, 0 and 150
        ' give right edges 100, 300, 300 and 450.
        For i = 0 To Grid1.Cols - 1
            If PrintBlankColumns Then
                LColumnWidth(i) = FindMaxColumnWidth(Grid1, vsprinter1, i) + (LCharWidth * 2)
            Else
                ' ColumnEmpty returns an Integer holding False (0) or True (-1), so 0 means the
                ' column has text below its heading. Empty columns get width 0 and are then
                ' skipped when text and rules are printed.
                If ColumnEmpty(Grid1, i) = 0 Then
                    LColumnWidth(i) = FindMaxColumnWidth(Grid1, vsprinter1, i) + (LCharWidth * 2)
                Else
                    LColumnWidth(i) = 0
                End If
            End If
            If i > 0 Then
                LTotalLength(i) = LTotalLength(i - 1) + LColumnWidth(i)
            Else
                LTotalLength(i) = LColumnWidth(i)
            End If
            HeaderText = Grid1.TextMatrix(0, i)
            xx = InStr(HeaderText, vbCrLf)
            If xx = 0 And LColumnWidth(i) > 0 Then
                LcolumnHeadText(i, 1) = Trim(HeaderText)
                LcolumnHeadText(i, 2) = ""
                LcolumnHeadText(i, 3) = ""
            ElseIf LColumnWidth(i) > 0 Then
                LcolumnHeadText(i, 1) = Trim(Left(HeaderText, xx - 1))
                HeaderText = Trim(RightX(HeaderText, xx + 1))
                xx = InStr(HeaderText, vbCrLf)
                If xx = 0 Then
                    LcolumnHeadText(i, 2) = Trim(HeaderText)
                    LcolumnHeadText(i, 3) = ""
                Else
                    LcolumnHeadText(i, 2) = Trim(Left(HeaderText, xx - 1))
                    HeaderText = Trim(RightX(HeaderText, xx + 1))
                    LcolumnHeadText(i, 3) = Trim(HeaderText)
                End If
            Else
                LcolumnHeadText(i, 1) = ""
                LcolumnHeadText(i, 2) = ""
                LcolumnHeadText(i, 3) = ""
            End If
        Next i
        With vsprinter1
            ' Column 0 is printed on every strip, so the strips count columns from 1.
            StartCol = 1

            ' The first strip ends at the last column whose right edge still fits in the
            ' printable width. Each strip holds at least its first column, even one too wide
            ' for the page, so that StartCol always moves on.
            For i = 2 To Grid1.Cols - 1
                If LTotalLength(i) > .PageWidth - .MarginLeft - .MarginRight Then
                    Exit For
                End If
            Next i
            ' If no column overflows, the loop ends with i equal to Cols, so LEndCol is the last
            ' column. Example: with five columns, if column 3's right edge passes the printable
            ' width, the loop exits at i = 3 and the first strip holds columns 1 to 2.
            LEndCol = i - 1

            ' StartRow 0 selects all data rows, 1 to Rows-1. Any other value prints that single
            ' row in every strip.
            If StartRow = 0 Then
                LStartRow = 1
                LEndRow = Grid1.Rows - 1
            Else
                LStartRow = StartRow
                LEndRow = StartRow
            End If

            ' xx is the grid row being printed. It is incremented before use, so it starts one
            ' above the first row.
            xx = LStartRow - 1

            Do While StartCol <= Grid1.Cols - 1
                Do While LStartRow <= LEndRow
                    ' LTopPosition marks the top of this block. Heading lines and vertical rules
                    ' are measured from it.
                    LTopPosition = .CurrentY

                    ' yy counts lines printed in this pass. The heading row counts as one line
                    ' plus NumHeaderLines. The loop goes on while yy is below LMaxRowsPerPage and
                    ' rows remain before LEndRow.
                    yy = 0
                    Do
                        xx = xx + 1
                        For j = StartCol To LEndCol
                            ' Headings print whenever xx equals LStartRow, which is the first row
                            ' of each pass through the block loop.
                            If xx = LStartRow Then 'print the headings
                                For i = 1 To NumHeaderLines
                                    If j = StartCol Then
                                        ' Each heading line sits 1.25 character heights below the
                                        ' one before it.
                                        .CurrentY = LTopPosition + (i - 1) * 1.25 * LCharHeight
                                        ' Column 0 headings are centred in column 0. Its centre is
                                        ' MarginLeft + LTotalLength(0) - LColumnWidth(0)/2, and
                                        ' half the text width is subtracted from that.
                                        .CurrentX = (.MarginLeft + LTotalLength(0) - LColumnWidth(0) / 2) - (.TextWidth(LcolumnHeadText(0, i)) / 2)
                                        .CtlText = LcolumnHeadText(0, i)
                                    End If
                                    .CurrentY = LTopPosition + (i - 1) * 1.25 * LCharHeight
                                    ' A strip column's right edge is MarginLeft + LTotalLength(0)
                                    ' + LTotalLength(j) - LTotalLength(StartCol - 1), which shifts
                                    ' the strip left so it sits just after column 0. Example: with
                                    ' column 0 width 100, StartCol 3, LTotalLength(2) 500 and
                                    ' LTotalLength(3) 650, column 3's right edge is MarginLeft +
                                    ' 250 and its heading is centred at MarginLeft + 175.
                                    .CurrentX = (.MarginLeft + LTotalLength(j) - LTotalLength(StartCol - 1) + LTotalLength(0) - LColumnWidth(j) / 2) - (.TextWidth(LcolumnHeadText(j, i)) / 2)
                                    .CtlText = LcolumnHeadText(j, i)

                                    .CurrentY = .CurrentY + (1.25 * LCharHeight)

                                Next i
                            End If
                            If j = StartCol Then
                                ' Column 0's cell text is printed once per row, centred, when the
                                ' strip's first column is reached.
                                HeaderText = Grid1.TextMatrix(xx, 0)
                                .CurrentX = (.MarginLeft + LTotalLength(0) - LColumnWidth(0) / 2) - (.TextWidth(Trim(HeaderText)) / 2)
                                .CtlText = HeaderText
                            End If
                            If LColumnWidth(j) > 0 Then
                                HeaderText = Grid1.TextMatrix(xx, j)
                                ' Data cells are right-aligned half a character width inside the
                                ' column's right edge, positioned by the width of the trimmed
                                ' text.
                                .CurrentX = .MarginLeft + LTotalLength(j) - LTotalLength(StartCol - 1) + LTotalLength(0) - .TextWidth(Trim(HeaderText)) - (0.5 * LCharWidth)
                                .CtlText = HeaderText
                            End If
                        Next j
                        'print the black lines at top and bottom of header
                        If xx = LStartRow And PrintLines Then
                            ' The cursor position is saved so that drawing the header rules does
                            ' not move where the next row goes.
                            LTempLine = .CurrentY
                            ' The top header rule sits a quarter character height above the block
                            ' top. The second rule is NumHeaderLines × 1.25 character heights
                            ' below it.
                            .CurrentY = LTopPosition - (LCharHeight * 0.25)
                            .DrawLine(.MarginLeft, .CurrentY, .MarginLeft + LTotalLength(LEndCol) - LTotalLength(StartCol - 1) + LTotalLength(0), .CurrentY)
                            .CurrentY = .CurrentY + (NumHeaderLines * 1.25 * LCharHeight)
                            .DrawLine(.MarginLeft, .CurrentY, .MarginLeft + LTotalLength(LEndCol) - LTotalLength(StartCol - 1) + LTotalLength(0), .CurrentY)
                            .CurrentY = LTempLine
                            .CurrentX = .MarginLeft
                        End If

                        ' Advances one character height past the row text before the rule under
                        ' the row is drawn.
                        .CurrentY = .CurrentY + LCharHeight

                        If PrintLines Then
                            ' The row rule runs from the left margin to the strip's last right
                            ' edge, plus TwipsPerPixelX.
                            .DrawLine(.MarginLeft, .CurrentY, .MarginLeft + .TwipsPerPixelX + LTotalLength(LEndCol) - LTotalLength(StartCol - 1) + LTotalLength(0), .CurrentY)
                        End If

                        ' LTempLine keeps the bottom of the last row so that the vertical rules
                        ' end there.
                        LTempLine = .CurrentY

                        ' A quarter character height of space separates the rule from the next
                        ' row.
                        .CurrentY = .CurrentY + (LCharHeight * 0.25)
                        .CurrentX = .MarginLeft

                        yy = yy + 1
                        If xx = LStartRow Then
                            yy = yy + NumHeaderLines
                        End If
                    Loop While yy < LMaxRowsPerPage And xx < LEndRow

                    ' Vertical rules run from the top header rule down to the last row rule. One
                    ' is drawn at the left margin, one after column 0, and one at the right edge
                    ' of each non-empty column in the strip.
                    If PrintLines Then
                        .CurrentY = LTempLine
                        .CurrentX = .MarginLeft
                        'left vertical line----------------------------------------------
                        .DrawLine(.CurrentX, LTopPosition - (LCharHeight * 0.25), .CurrentX, .CurrentY)
                        .CurrentX = .MarginLeft + LTotalLength(0)
                        .DrawLine(.CurrentX, LTopPosition - (LCharHeight * 0.25), .CurrentX, .CurrentY)
                        'middle lines ---------------------------------------------------
                        For j = StartCol To LEndCol
                            .CurrentX = .MarginLeft + LTotalLength(j) - LTotalLength(StartCol - 1) + LTotalLength(0)
                            If LColumnWidth(j) > 0 Then
                                .DrawLine(.CurrentX, LTopPosition - (LCharHeight * 0.25), .CurrentX, .CurrentY)
                            End If
                        Next j
                        .CurrentY = LTempLine + (LCharHeight * 0.25)
                    End If

                    ' The next pass starts at the row after the last one printed. The loop ends
                    ' once that passes LEndRow.
                    LStartRow = xx + 1
                Loop

                ' The next strip starts after the last printed column. The first row and xx are
                ' reset, so every strip prints the same rows.
                StartCol = LEndCol + 1

                ' Adds an extra quarter line of space between strips.
                .CurrentY = .CurrentY + (LCharHeight * 0.25)

                If StartCol <= Grid1.Cols - 1 Then
                    For i = StartCol + 1 To Grid1.Cols - 1
                        ' Later strips measure each candidate's right edge from the strip start
                        ' plus column 0, the same offset used when printing. Example: with
                        ' StartCol 3, LTotalLength(2) 500 and LTotalLength(0) 100, column 4 with
                        ' LTotalLength(4) 800 lands at 400.
                        If LTotalLength(i) - LTotalLength(StartCol - 1) + LTotalLength(0) > .PageWidth - .MarginLeft - .MarginRight Then
                            Exit For
                        End If
                    Next i
                    ' As for the first strip, running off the end leaves LEndCol at the last
                    ' column.
                    LEndCol = i - 1
                    If StartRow = 0 Then LStartRow = 1 Else LStartRow = StartRow
                    xx = LStartRow - 1
                End If

            Loop
        End With

        ' Ends the output with a blank line after the table.
        vsprinter1.CtlText = " " & vbCrLf

    End Sub

    'Checks to see if a column is empty
    '  under the column header
    '
    Public Function ColumnEmpty(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer) As Integer
        Dim i As Integer
        ' Returns True (-1 as Integer) only when every row from 1 to Rows-1 is empty in this
        ' column. Row 0, the heading, is not checked, so a grid with no data rows counts as empty.
        ColumnEmpty = False
        With Grid1
            For i = 1 To .Rows - 1
                ' Uses the length of the cell text, so a cell holding only spaces counts as
                ' non-empty.
                If Len(Grid1.TextMatrix(i, Column)) > 0 Then
                    ColumnEmpty = False
                    Exit Function
                End If
            Next i
        End With
        ColumnEmpty = True
    End Function

    ''' <summary>
    ''' Counts heading lines for each column in row 0 as one plus the number of CR-LF pairs. The
    ''' counts are combined through Maximum starting from 1, and the result is capped at 3 to match
    ''' the three heading slots PrintGridFormatted fills.
    ''' </summary>
    Public Function GetGridNumberHeaderLines(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Integer

        Dim i, yy, xx, NumLines As Integer
        Dim HeaderText As String

        NumLines = 1
        With Grid1
            For i = 0 To Grid1.Cols - 1
                yy = 1
                HeaderText = .TextMatrix(0, i)
                xx = InStr(HeaderText, vbCrLf)
                Do While xx <> 0
                    yy = yy + 1
                    ' Right with Len - xx - 1 drops the text up to and including the CR-LF.
                    ' Example: "Flow" CR-LF "Rate" CR-LF "kg/s" is 16 characters with its first
                    ' break at 5. Right(text, 10) leaves "Rate" CR-LF "kg/s", and that column
                    ' counts 3 lines.
                    HeaderText = Trim(Right(HeaderText, Len(HeaderText) - xx - 1))
                    xx = InStr(HeaderText, vbCrLf)
                Loop
                NumLines = Maximum(NumLines, yy)
            Next i
        End With

        If NumLines > 3 Then NumLines = 3
        GetGridNumberHeaderLines = NumLines

    End Function
    ''' <summary>
    ''' Queues one text item on the diagram's custom print list as a Label carrying the font. The
    ''' newPage flag is stored in Tag for the page printing to read. A space is added after each
    ''' line break, so "A" CR-LF "B" becomes "A" CR-LF " B".
    ''' </summary>
    Public Sub AddText(ByVal txt As String, ByVal fnt As Font, ByVal pd As RENVEVIADiagram, ByVal pi As PrintInfo, ByVal newPage As Boolean)
        Dim l As New Label
        l.Text = txt.Replace(vbCrLf, vbCrLf & " ")
        l.Font = fnt
        l.Tag = newPage
        pd.RENVEVIACustomPrintObjects.Add(l)

    End Sub
    ''' <summary>
    ''' Turns each selected section of a print-format dictionary into queued print objects, in the
    ''' dictionary's enumeration order. A selected and shown section gets a blank line flagged
    ''' newPage, an underlined title and another blank line. Then come the contents of the first
    ''' control on its tab page: each ListBox item as a line, a flex grid queued as the grid itself,
    ''' or any other control's type name. Sections that are not both selected and shown add nothing.
    ''' </summary>
    Friend Sub SetContent(ByVal list As Dictionary(Of String, PrintInfo), ByRef pd As RENVEVIADiagram, ByRef curtop As Single, ByVal fnt As Font)
        For Each pi As PrintInfo In list.Values
            'add the text
            If pi.Selected And pi.Show Then
                'dont print ref in output---------
                If pi.Text <> "Model Reference Information" Then
                    Dim lbl As New Label
                    AddText(" ", fnt, pd, pi, True)
                    AddText(pi.Text, New Font(fnt, FontStyle.Underline), pd, pi, False)
                    AddText(" ", fnt, pd, pi, False)
                    ' A tab page without controls prints only the title block.
                    If pi.TabPage.Controls.Count > 0 Then
                        If TypeOf pi.TabPage.Controls(0) Is ListBox Then
                            Dim lst As ListBox = pi.TabPage.Controls(0)
                            For Each itm As String In lst.Items
                                AddText(itm, fnt, pd, pi, False)
                            Next
                            AddText(" ", fnt, pd, pi, False)
                        ElseIf TypeOf pi.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                            Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = pi.TabPage.Controls(0)
                            ' The grid control object is queued directly instead of being turned
                            ' into text lines.
                            pd.RENVEVIACustomPrintObjects.Add(g)
                            AddText(" ", fnt, pd, pi, False)
                        Else
                            AddText(TypeName(pi.TabPage.Controls(0)), fnt, pd, pi, False)
                            AddText(" ", fnt, pd, pi, False)
                        End If

                    End If
                ElseIf pi.Selected Then
                    'records info to prevent multiple referencing

                    AddText("", fnt, pd, pi, False)
                    ' The "Model Reference Information" section is printed plain, with no
                    ' underline and no new-page flag. It is followed by
                    ' COMPDATA.OutputData.OutputReference, set between blank lines.
                    AddText(pi.Text, fnt, pd, pi, False)
                    AddText("", fnt, pd, pi, False)
                    AddText("", fnt, pd, pi, False)
                    AddText(COMPDATA.OutputData.OutputReference, fnt, pd, pi, False)
                    AddText("", fnt, pd, pi, False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets up the default page configurations for all page types.
    ''' </summary>
    ''' <param name="SetDefaults">Reload the defaults even if configurations exist</param>
    Public Sub PrintPageConfigsInitialize(ByVal SetDefaults As Boolean)
        'setup default page configs for all pages.
        Dim pageFont As Font
        ' When both forms exist, the workspace form's font wins, because the second check
        ' overrides pageFont. With neither form, the first open form's font is used.
        If FORMMDI Is Nothing Then
            pageFont = My.Application.OpenForms(0).Font
        Else
            pageFont = FORMMDI.Font
        End If
        If FORMWorkspace Is Nothing Then
            pageFont = My.Application.OpenForms(0).Font
        Else
            pageFont = FORMWorkspace.Font
        End If

        ' The list is rebuilt only when it is empty or SetDefaults is set; otherwise the saved
        ' layouts are kept. Slot 0 keeps the RENVEVIAPageConfig constructor defaults.
        If PrintPageConfigs.Count = 0 Or SetDefaults Then
            PrintPageConfigs.Clear()

            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '0 - Title Page - Input View
            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '1 - Workspace View
            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '2 - Input Data Report
            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '3 - Output Report
            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '4 - Graph
            PrintPageConfigs.Add(New RENVEVIAPageConfig(pageFont)) '5 - Visual Results

            ' Landscape pages with the title box at the bottom reserve 175 at the bottom margin,
            ' which is the box height of 100 plus the 75 used on the other sides. PrintReport
            ' later subtracts BoxHeight back out.
            With PrintPageConfigs(1) '- Workspace View
                .BoxPosition = PrinterForm.BoxPositionEnum.Bottom
                .BoxHeight = 100
                .marginLeft = 75
                .marginTop = 75
                .marginBottom = 175
                .marginRight = 75
                .Scaling = 80
                .Landscape = True
                .PaperKind = Drawing.Printing.PaperKind.Letter
            End With

            ' Visual results sets no BoxPosition, so it keeps the constructor's value.
            With PrintPageConfigs(5) '- Visual Results
                .BoxHeight = 100
                .marginLeft = 75
                .marginTop = 75
                .marginBottom = 175
                .marginRight = 75
                .Scaling = 80
                .Landscape = True
                .PaperKind = Drawing.Printing.PaperKind.Letter
            End With

            ' The graph layout uses 70 on three sides, and its bottom margin of 170 is 70 plus the
            ' box height of 100.
            With PrintPageConfigs(4) '- Graph
                .BoxPosition = PrinterForm.BoxPositionEnum.Bottom
                .BoxHeight = 100
                .marginLeft = 70
                .marginTop = 70
                .marginBottom = 170
                .marginRight = 70
                .Scaling = 70
                .Landscape = True
                .PaperKind = Drawing.Printing.PaperKind.Letter
            End With

            ' Portrait reports put the box on top, so marginTop is 175, which is 75 plus the
            ' BoxHeight of 100.
            With PrintPageConfigs(2) '- Input Data Report 
                .BoxPosition = PrinterForm.BoxPositionEnum.Top
                .BoxHeight = 100
                .marginLeft = 75
                .marginTop = 175
                .marginBottom = 75
                .marginRight = 75
                .Scaling = 100
                .Landscape = False
                .PaperKind = Drawing.Printing.PaperKind.Letter
            End With

            With PrintPageConfigs(3) '- Output Report
                .BoxPosition = PrinterForm.BoxPositionEnum.Top
                .BoxHeight = 100
                .marginLeft = 75
                .marginTop = 175
                .marginBottom = 75
                .marginRight = 75
                .Scaling = 100
                .Landscape = False
                .PaperKind = Drawing.Printing.PaperKind.Letter
            End With
        End If
    End Sub


    ''' <summary>
    ''' Print the primary window that is active. 
    ''' </summary>
    Public Sub PrintReport(Optional ByVal exportAs As ExportEnum = ExportEnum.none)
        'Library: PRINTER MODULE

        Dim ErrNum As Integer
        Dim LocalString As String
        Dim BackgroundPic As Bitmap
        Dim Collec As GoCollection

        Dim GoObj As GoObject
        Dim printObj As RENVEVIADiagram


        Dim textTop As GoText
        Dim textBottom As GoText

        Dim textTop1 As GoText
        Dim textBottom1 As GoText
        Dim BackgroundPic1 As Bitmap

        Dim DiagGraph As RENVEVIADiagram
        Dim GraphPic As Bitmap

        Dim GraphNum As Integer
        ' Prints whichever primary window FORMMDI reports as active. Each case clones its page
        ' layout from PrintPageConfigs (1 workspace, 5 visual results, 4 graph, 2 input, 3
        ' output), passes exportAs on, prints through a RENVEVIADiagram and stores the layout
        ' back. Demo option 1 blocks printing with a message before any work starts.
        If DemoType = 1 Then
            LocalString = "You cannot print while using Demo Option 1."
            ShowMessage(LocalString, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ErrNum = 0

        ' Each case folds the title box into the margin before printing. Example: with BoxPosition
        ' Bottom, marginBottom 175 and BoxHeight 100, the diagram prints with marginBottom 75 and
        ' BoxPosition None. If the stored layout still holds None after Print, a later print with
        ' it matches neither branch and subtracts nothing.
        Select Case FORMMDI.PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW

                printObj = New RENVEVIADiagram
                FORMWorkspace.DiagramWS.RENVEVIASaveSelection()
                ' The workspace is printed from a copy of its document, so the background image
                ' and anchor texts added below go into the copy.
                printObj.Document = FORMWorkspace.DiagramWS.Document.Copy
                printObj.Name = "DiagramWS"
                printObj.PrintsViewObjects = True
                printObj.BackgroundLayer.AllowPrint = True

                'add any background picture to be printed before adding pagenumbers.
                Dim faceImage As New GoImage
                ' If the background picture file cannot be loaded, FromFile throws and the empty
                ' Catch leaves the image out. Otherwise both sides are multiplied by
                ' BackgroundPictureScaling; for example, 0.5 halves them.
                Try
                    faceImage.Image = System.Drawing.Image.FromFile(FORMWorkspace.BackgroundPicturePath)

                    faceImage.Width = faceImage.Width * COMPDATA.WorkspacePref.BackgroundPictureScaling
                    faceImage.Height = faceImage.Height * COMPDATA.WorkspacePref.BackgroundPictureScaling

                    printObj.BackgroundLayer.Add(faceImage)
                Catch ex As Exception

                End Try

                printObj.RENVEVIAPageConfiguration = PrintPageConfigs.Item(1).Clone
                printObj.RENVEVIAPageConfiguration.ExportAs = exportAs


                If printObj.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top Then
                    printObj.RENVEVIAPageConfiguration.marginTop -= printObj.RENVEVIAPageConfiguration.BoxHeight
                ElseIf printObj.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom Then
                    printObj.RENVEVIAPageConfiguration.marginBottom -= printObj.RENVEVIAPageConfiguration.BoxHeight
                End If

                printObj.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None

                'add the background to the document too
                Try
                    If FORMWorkspace.DiagramWS.BackgroundImage Is Nothing Then
                        'do nothing
                    Else
                        'background image for export types. only one allowed at a time
                        printObj.BackgroundImage = FORMWorkspace.DiagramWS.BackgroundImage
                        ' Two empty borderless texts, one at the origin and one at the image's far
                        ' corner (width, height), stretch the document's extent to cover the whole
                        ' background image.
                        BackgroundPic = CType(FORMWorkspace.DiagramWS.BackgroundImage, Drawing.Bitmap)
                        textTop = New GoText()
                        textBottom = New GoText()
                        textBottom.Bordered = False
                        textBottom.Top = 0
                        textBottom.Left = 0
                        textBottom.Text = ""

                        textTop.Bordered = False
                        textTop.Top = BackgroundPic.Height
                        textTop.Left = BackgroundPic.Width
                        textTop.Text = ""

                        printObj.Document.Add(textBottom)
                        printObj.Document.Add(textTop)

                        printObj.BackgroundImageLayout = ImageLayout.None
                    End If
                Catch ex As Exception

                End Try


                ' Gathers up to 10000 objects within the document bounds and calls
                ' InvalidateViewsResetColor on each AFTDiagramPipe among them before printing.
                Collec = printObj.Document.PickObjectsInRectangle(printObj.ComputeDocumentBounds, CType(2, GoPickInRectangleStyle), Nothing, 10000)
                For Each GoObj In Collec
                    If TypeOf GoObj Is AFTDiagramPipe Then
                        CType(GoObj, AFTDiagramPipe).InvalidateViewsResetColor()
                    End If
                Next

                printObj.Print()

                PrintPageConfigs(1) = printObj.RENVEVIAPageConfiguration.Clone

            ' Visual results print the live DiagramVR, so the anchor texts and page layout set
            ' here remain on that diagram after printing.
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                'add any background picture to be printed before adding pagenumbers.
                Try
                    If FORMVisual.DiagramVR.BackgroundImage Is Nothing Then
                        'do nothing
                    Else
                        'background image for export types. only one allowed at a time
                        BackgroundPic1 = CType(FORMVisual.DiagramVR.BackgroundImage, Drawing.Bitmap)
                        textTop1 = New GoText()
                        textBottom1 = New GoText()
                        textBottom1.Bordered = False
                        textBottom1.Top = 0
                        textBottom1.Left = 0
                        textBottom1.Text = ""

                        textTop1.Bordered = False
                        textTop1.Top = BackgroundPic1.Height
                        textTop1.Left = BackgroundPic1.Width
                        textTop1.Text = ""

                        FORMVisual.DiagramVR.Document.Add(textBottom1)
                        FORMVisual.DiagramVR.Document.Add(textTop1)

                        FORMVisual.DiagramVR.BackgroundImageLayout = ImageLayout.None
                    End If
                Catch ex As Exception

                End Try

                FORMVisual.DiagramVR.RENVEVIAPageConfiguration = PrintPageConfigs(5).Clone
                FORMVisual.DiagramVR.RENVEVIAPageConfiguration.ExportAs = exportAs
                If FORMVisual.DiagramVR.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top Then
                    FORMVisual.DiagramVR.RENVEVIAPageConfiguration.marginTop -= FORMVisual.DiagramVR.RENVEVIAPageConfiguration.BoxHeight
                ElseIf FORMVisual.DiagramVR.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom Then
                    FORMVisual.DiagramVR.RENVEVIAPageConfiguration.marginBottom -= FORMVisual.DiagramVR.RENVEVIAPageConfiguration.BoxHeight
                End If


                FORMVisual.DiagramVR.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None

                FORMVisual.DiagramVR.Print()

                PrintPageConfigs(5) = FORMVisual.DiagramVR.RENVEVIAPageConfiguration.Clone
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                'find monitor that form is currently being displayed on and base screen capture off of that                                                            

                If (FORMGraph.docGraphTiler.Graphs.Count = 0) Then
                    DiagGraph = New RENVEVIADiagram

                    'add images and options per page
                    GraphPic = CType(FORMGraph.GraphGetImage(Drawing.Imaging.ImageFormat.Png), Drawing.Bitmap)
                    DiagGraph.RENVEVIACustomPrintObjects.Add(GraphPic)
                    DiagGraph.RENVEVIACustomPagePrinting = True
                    DiagGraph.Margin = New Padding(10, 10, 10, 10)
                    DiagGraph.RENVEVIAPageConfiguration = PrintPageConfigs(4).Clone

                    If (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                        DiagGraph.RENVEVIAPageConfiguration.marginTop -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                    ElseIf (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                        DiagGraph.RENVEVIAPageConfiguration.marginBottom -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                    End If
                    DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None

                    DiagGraph.RENVEVIAPageConfiguration.ExportAs = exportAs

                    ' RescaleToFit sets DocScale for the page, and PrintScale takes that value so
                    ' the print uses the same fit.
                    DiagGraph.RescaleToFit()
                    DiagGraph.PrintScale = DiagGraph.DocScale

                    DiagGraph.Print()

                    PrintPageConfigs(4) = DiagGraph.RENVEVIAPageConfiguration.Clone

                Else
                    ' Captures the tiler's client area from the screen. When the animation bar is
                    ' visible, its 24 pixels are skipped by moving the capture down and shortening
                    ' it.
                    Dim r As Rectangle = FORMGraph.docGraphTiler.ClientRectangle
                    Dim locationOnForm As PointF = CType(FORMGraph.docGraphTiler.PointToScreen(New Point(0, 0)), PointF)
                    If (FORMGraph.docGraphTiler.barAnimate.Visible()) Then
                        locationOnForm.Y += 24 'Size of bar below.
                        r.Height -= 24
                    End If

                    ' PrintPReview is set and the panel repainted, with DoEvents, before the
                    ' capture. It is then cleared and the panel repainted again.
                    FORMGraph.PrintPReview = True
                    FORMGraph.pnlMultiGraph.Invalidate()
                    Application.DoEvents()

                    Dim image As New Bitmap(r.Width, r.Height, Drawing.Imaging.PixelFormat.Format32bppRgb)
                    Dim gX As Drawing.Graphics = Drawing.Graphics.FromImage(image)
                    gX.CopyFromScreen(locationOnForm.X, locationOnForm.Y, 0, 0, r.Size, CopyPixelOperation.SourceCopy)
                    Application.DoEvents()
                    FORMGraph.PrintPReview = False
                    FORMGraph.pnlMultiGraph.Invalidate()

                    'select which pages to print
                    Dim _subform As GeneralOptionsForm = New GeneralOptionsForm
                    _subform.Text = "Graph Print Options"
                    _subform.LBL_GeneralOptions.Text = "How would you like to print multiple graphs?"
                    _subform.NumOptions = 3
                    _subform.OPT_GeneralOptions_Option1.Text = "Print the currently selected graph"
                    _subform.OPT_GeneralOptions_Option2.Text = "Print all graphs in group on separate pages."
                    _subform.OPT_GeneralOptions_Option3.Text = "Print all graphs in group as displayed."

                    _subform.OPT_GeneralOptions_Option1.Checked = True
                    _subform.ArrangeForm(False)

                    ' OptChosen 0 prints the current graph. Option 1 prints the main tiler graph
                    ' followed by each graph in Graphs as separate images. Option 2 prints the
                    ' screen capture taken above. A dialog result other than OK prints nothing.
                    If _subform.ShowDialog = DialogResult.OK Then
                        Select Case _subform.OptChosen
                            Case 0 'single graph
                                DiagGraph = New RENVEVIADiagram

                                'add images and options per page
                                GraphPic = CType(FORMGraph.GraphGetImage(Drawing.Imaging.ImageFormat.Png), Drawing.Bitmap)
                                DiagGraph.RENVEVIACustomPrintObjects.Add(GraphPic)
                                DiagGraph.RENVEVIACustomPagePrinting = True
                                DiagGraph.Margin = New Padding(10, 10, 10, 10)
                                DiagGraph.RENVEVIAPageConfiguration = PrintPageConfigs(4).Clone
                                DiagGraph.RENVEVIAPageConfiguration.ExportAs = exportAs

                                DiagGraph.RescaleToFit()
                                DiagGraph.PrintScale = DiagGraph.DocScale

                                If (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginTop -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                ElseIf (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginBottom -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                End If
                                DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None

                                DiagGraph.Print()

                                PrintPageConfigs(4) = DiagGraph.RENVEVIAPageConfiguration.Clone

                            Case 1 'all on separate pages (one page per graph)
                                Dim curImage As Bitmap
                                DiagGraph = New RENVEVIADiagram
                                'add images and options per page
                                GraphNum = 0
                                ' The main tiler graph's image goes first, then each graph in
                                ' Graphs in dictionary order.
                                curImage = CType(FORMGraph.docGraphTiler.GraphTilerMainUC1.Graph.GraphGetImage(Drawing.Imaging.ImageFormat.Png), Drawing.Bitmap)
                                DiagGraph.RENVEVIACustomPrintObjects.Add(curImage)
                                DiagGraph.RENVEVIACustomPagePrinting = True
                                For Each _g As GraphForm In FORMGraph.docGraphTiler.Graphs.Values
                                    curImage = CType(_g.GraphGetImage(Drawing.Imaging.ImageFormat.Png), Drawing.Bitmap)
                                    DiagGraph.RENVEVIACustomPrintObjects.Add(curImage)
                                Next
                                DiagGraph.Margin = New Padding(10, 10, 10, 10)
                                DiagGraph.RENVEVIAPageConfiguration = PrintPageConfigs(4).Clone

                                If (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginTop -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                ElseIf (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginBottom -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                End If
                                DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
                                DiagGraph.RENVEVIAPageConfiguration.ExportAs = exportAs

                                DiagGraph.RescaleToFit()
                                DiagGraph.PrintScale = DiagGraph.DocScale

                                DiagGraph.Print()

                                PrintPageConfigs(4) = DiagGraph.RENVEVIAPageConfiguration.Clone


                            Case 2 'all on one page.
                                DiagGraph = New RENVEVIADiagram
                                'add images and options per page
                                DiagGraph.RENVEVIACustomPrintObjects.Add(image)
                                DiagGraph.RENVEVIACustomPagePrinting = True
                                DiagGraph.Margin = New Padding(10, 10, 10, 10)
                                DiagGraph.RENVEVIAPageConfiguration = PrintPageConfigs(4).Clone

                                If (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginTop -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                ElseIf (DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                                    DiagGraph.RENVEVIAPageConfiguration.marginBottom -= DiagGraph.RENVEVIAPageConfiguration.BoxHeight
                                End If
                                DiagGraph.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
                                DiagGraph.RENVEVIAPageConfiguration.ExportAs = exportAs

                                DiagGraph.Print()

                                PrintPageConfigs(4) = DiagGraph.RENVEVIAPageConfiguration.Clone
                        End Select
                    End If
                End If


            ' The input report queues the General, Pipe and Junction section dictionaries in that
            ' order, after FORMInput.SetupPrintFormatting runs. PrintSectionNewPage is handed to
            ' the diagram alongside the per-line newPage flags.
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                Dim DialogPrinter As New PrinterForm
                Dim Diag As New RENVEVIADiagram
                Dim pf As PrintFormatProps = FORMInput.PrintFormat
                Dim curtop As Single = 10
                'Set up the formatting for the printer
                Call FORMInput.SetupPrintFormatting()
                Diag.RENVEVIACustomPagePrinting = True
                Diag.RENVEVIACustomPrintSectionNewPage = pf.PrintSectionNewPage
                'Create the diagram
                'Print the various settings
                SetContent(pf.General, Diag, curtop, pf.Font)
                SetContent(pf.Pipe, Diag, curtop, pf.Font)
                SetContent(pf.Junction, Diag, curtop, pf.Font)
                'add blank object for when user wants a section to start on a new page.
                Diag.Document.Add(New GoText())
                Diag.RENVEVIAPageConfiguration = PrintPageConfigs(2).Clone
                'Print the report
                If (Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                    Diag.RENVEVIAPageConfiguration.marginTop -= Diag.RENVEVIAPageConfiguration.BoxHeight
                ElseIf (Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                    Diag.RENVEVIAPageConfiguration.marginBottom -= Diag.RENVEVIAPageConfiguration.BoxHeight
                End If
                Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
                Diag.RENVEVIAPageConfiguration.ExportAs = exportAs

                Diag.Print()
                PrintPageConfigs(2) = Diag.RENVEVIAPageConfiguration.Clone
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                Dim DialogPrinter As New PrinterForm
                Dim Diag As New RENVEVIADiagram
                Dim pf As PrintFormatProps = FORMOutput.PrintFormat
                Dim curtop As Single = 10
                Call FORMOutput.SetupPrintFormatting()
                Diag.RENVEVIACustomPagePrinting = True
                Diag.RENVEVIACustomPrintSectionNewPage = pf.PrintSectionNewPage
                ' When PrintModelDataExtra is set, the input data sections are queued first, in
                ' the output report's font, ahead of the output sections.
                If pf.PrintModelDataExtra Then
                    FORMInput.RefreshForm()
                    Dim pf2 As PrintFormatProps = FORMInput.PrintFormat
                    Call FORMInput.SetupPrintFormatting()
                    SetContent(pf2.General, Diag, curtop, pf.Font)
                    SetContent(pf2.Pipe, Diag, curtop, pf.Font)
                    SetContent(pf2.Junction, Diag, curtop, pf.Font)
                End If
                SetContent(pf.General, Diag, curtop, pf.Font)
                SetContent(pf.Pipe, Diag, curtop, pf.Font)
                SetContent(pf.Junction, Diag, curtop, pf.Font)
                'add blank object for when user wants a section to start on a new page.
                Diag.Document.Add(New GoText())
                Diag.RENVEVIAPageConfiguration = PrintPageConfigs(3).Clone
                If (Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Top) Then
                    Diag.RENVEVIAPageConfiguration.marginTop -= Diag.RENVEVIAPageConfiguration.BoxHeight
                ElseIf (Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom) Then
                    Diag.RENVEVIAPageConfiguration.marginBottom -= Diag.RENVEVIAPageConfiguration.BoxHeight
                End If
                Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
                Diag.RENVEVIAPageConfiguration.ExportAs = exportAs
                Diag.Print()
                PrintPageConfigs(3) = Diag.RENVEVIAPageConfiguration.Clone
        End Select

    End Sub
    ''' <summary>
    ''' Print from a ListBox.
    ''' </summary>
    ''' <param name="locallist"></param>
    ''' <remarks></remarks>
    Public Sub PrintText(ByVal locallist As AFTListBox)
        ' Prints each list entry's Name as one text line on a landscape page with 75 margins and
        ' no title box. An empty list shows a message instead. The section new-page setting is on,
        ' but every line here is queued with newPage False.
        Dim DialogPrinter As New PrinterForm
        Dim DiagText As New RENVEVIADiagram
        Dim LocalString As String
        Dim count As Integer
        Cursor.Current = Cursors.WaitCursor

        'setup printobj
        With DiagText
            .Margin = New Padding(10, 10, 10, 10)
            .RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
            .RENVEVIAPageConfiguration.LineColor = Color.White
            .RENVEVIAPageConfiguration.BoxHeight = 0
            .RENVEVIACustomPagePrinting = True
            .RENVEVIACustomPrintSectionNewPage = True

            'assign diagram to print
            .RENVEVIAPageConfiguration.marginLeft = 75
            .RENVEVIAPageConfiguration.marginTop = 75
            .RENVEVIAPageConfiguration.marginBottom = 75
            .RENVEVIAPageConfiguration.marginRight = 75
            .RENVEVIAPageConfiguration.Scaling = 100
            .RENVEVIAPageConfiguration.Landscape = True
        End With

        'set content of document with text
        Dim s1 As String
        Dim info As New PrintInfo("", False, False, False, Nothing)
        Dim tmp1, tmp2 As String 'temp strings used to split the current string. more than once 
        Dim newLine As Boolean 'need to split output on more than one line.
        If locallist.AFTList.Count = 0 Then
            LocalString = "There are no list items to print."
            MsgBox(LocalString, MsgBoxStyle.Exclamation, AFTAppName)
        Else
            Dim transData As GoText
            transData = New GoText() 'needed to make sure printing works
            newLine = False
            DiagText.Document.Add(transData)

            For count = 0 To locallist.AFTList.Count - 1
                s1 = locallist.AFTList.Item(count).Name
                ' Names over 160 characters are split once: the first 160 characters, then the
                ' rest on a second line indented by five spaces. Example: a 400-character name
                ' prints as 160 characters, then five spaces plus the remaining 240, which are not
                ' split again.
                If s1.Length > 160 Then
                    tmp1 = Mid(s1, 1, 160)
                    tmp2 = "     " & s1.Substring(160)
                    newLine = True
                End If
                If newLine Then
                    AddText(tmp1, locallist.Font, DiagText, info, False)
                    AddText(tmp2, locallist.Font, DiagText, info, False)
                    newLine = False
                Else
                    AddText(s1, locallist.Font, DiagText, info, False)
                    newLine = False
                End If


            Next

            'print the diagram
            DiagText.Print()
        End If

        'restore the cursor
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Prints one string as a single text object at (10, 10) on a portrait page with 75 margins and
    ''' no box. It is fitted with RescaleToFit and printed at the resulting DocScale.
    ''' </summary>
    Public Sub PrintText(ByVal localstring As String)
        Dim DialogPrinter As New PrinterForm
        Dim Diag As New RENVEVIADiagram
        Dim transData As New GoText
        transData.Text = localstring
        transData.Top = 10
        transData.Left = 10
        Diag.Document.Add(transData)

        Diag.Margin = New Padding(10, 10, 10, 10)
        Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.None
        Diag.RENVEVIAPageConfiguration.LineColor = Color.White
        Diag.RENVEVIAPageConfiguration.BoxHeight = 0

        Diag.RENVEVIAPageConfiguration.marginLeft = 75
        Diag.RENVEVIAPageConfiguration.marginTop = 75
        Diag.RENVEVIAPageConfiguration.marginBottom = 75
        Diag.RENVEVIAPageConfiguration.marginRight = 75
        Diag.RENVEVIAPageConfiguration.Scaling = 100
        Diag.RENVEVIAPageConfiguration.Landscape = False

        'size to fit the page.
        Diag.RescaleToFit()
        Diag.PrintScale = Diag.DocScale

        Diag.Print()
    End Sub
    ''' <summary>
    ''' Returns the message for the given printer error number.
    ''' </summary>
    ''' <param name="Error1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function vsPrinterError(ByRef Error1 As Integer) As String
        ' Maps VSPrinter error codes 1 to 7 to short messages. Any other code returns Nothing,
        ' because the function result is never assigned for it.
        Select Case Error1
            Case 1
                vsPrinterError = "Can't Open File"
            Case 2
                vsPrinterError = "Line Too Long"
            Case 3
                vsPrinterError = "Can't Access Printer"
            Case 4
                vsPrinterError = "Can't Start Job"
            Case 5
                vsPrinterError = "User Aborted"
            Case 6
                vsPrinterError = "Already Printing"
            Case 7
                vsPrinterError = "Device Incapable"
        End Select
    End Function

    ''' <summary>
    ''' Section selectors for general, pipe, junction and special data, numbered 0 to 3 by default.
    ''' </summary>
    Enum PrintSectionFlags
        PRINT_GENERAL
        PRINT_PIPES
        PRINT_JUNCTIONS
        PRINT_SPECIAL
    End Enum

    ''' <summary>
    ''' Shows the MDI form's save dialog, set up for the export type, and returns the chosen path.
    ''' It returns "" on cancel, on an unknown type (after WriteLog), or when Err.Number is set.
    ''' Type codes are 0 PDF, 1 HTML and 2 RTF; these differ from ExportEnum, where pdf is 1.
    ''' </summary>
    Public Function GetExportName(ByRef ExportType As Integer) As String
        Dim LocalString As String
        Dim saveresponse As DialogResult
        GetExportName = ""
        With FORMMDI.CMDialogSave

            .CheckPathExists = True
            .OverwritePrompt = True

            Select Case ExportType
                Case 0
                    .Title = "Create Adobe PDF"
                    .Filter = "Adobe PDF (*.pdf)|*.pdf"
                    .FilterIndex = 1
                    .DefaultExt = "pdf"
                    .FileName = "*.pdf"
                Case 1
                    .Title = "Export As HTML"
                    .Filter = "HTML (*.htm)|*.htm"
                    .FilterIndex = 1
                    .DefaultExt = "htm"
                    .FileName = "*.htm"
                Case 2
                    .Title = "Export As Rich Text Format"
                    .Filter = "RTF (*.rtf)|*.rtf"
                    .FilterIndex = 1
                    .DefaultExt = "rtf"
                    .FileName = "*.rtf"
                Case Else
                    WriteLog()
                    Exit Function
            End Select

            ' The dialog opens in the current working directory.
            .InitialDirectory = CurDir()

            saveresponse = .ShowDialog
        End With

        If saveresponse = Windows.Forms.DialogResult.Cancel Then
            'user canceled Export 
            Exit Function
        ElseIf Err.Number Then
            LocalString = "The following error occurred while exporting file:" & vbCrLf & vbCrLf
            LocalString &= Space(6) & CMDialogErrorCheck(Err.Number)
            MsgBox(LocalString, MsgBoxStyle.Exclamation, AFTAppName)
        Else
            'save the filename and path
            GetExportName = FORMMDI.CMDialogSave.FileName
        End If
    End Function

    Public Function PrintDialogText() As String
        ' Dialog title made of ProjectName, a space, then the text GetPrimaryWindowText returns
        ' for PrinterForm.PrimaryWindow.
        PrintDialogText = ProjectName & " " & PRIMARY.GetPrimaryWindowText(PrinterForm.PrimaryWindow)
    End Function
    Private Function GetSectionName(ByRef PrimaryWindow As Integer, ByVal SectionType As Integer, ByRef Index As Integer) As String
        Dim frm As Form
        Select Case PrimaryWindow
            Case 2
                frm = FORMInput
            Case 3
                frm = FORMOutput
        End Select
        frm = Nothing
    End Function

    Private Sub PrintAllPipeTimes(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef vsprinter1 As AXVSPrinter8Lib.AXVSPrinter, ByRef PrimaryWindowFlag As Integer, ByRef PrintLines As Boolean, ByRef NumHeaderLines As Integer, ByRef PrintBlankColumns As Boolean, Optional ByRef StartRow As Integer = 0)

    End Sub

    ''' <summary>
    ''' Prints a chart as a PNG image at (10, 10) on a landscape page with the title box at the
    ''' bottom. These layout values are set directly here rather than taken from PrintPageConfigs,
    ''' and the diagram is fitted with RescaleToFit before printing.
    ''' </summary>
    Public Sub PrintGeneralGraph(ByVal LocalGraph As C1.Win.C1Chart.C1Chart, Optional ByVal exportAs As ExportEnum = ExportEnum.none)
        'Library: PRINTER MODULE

        Dim i As Integer

        Cursor.Current = Cursors.WaitCursor

        i = 0

        Dim DialogPrinter As New PrinterForm
        Dim Diag As New RENVEVIADiagram
        Dim graphimg As GoImage
        With Diag
            graphimg = New GoImage()
            graphimg.Image = LocalGraph.GetImage(Drawing.Imaging.ImageFormat.Png)
            graphimg.Top = 10
            graphimg.Left = 10
            Diag.Document.Add(graphimg)

            Diag.Margin = New Padding(10, 10, 10, 10)
            Diag.RENVEVIAPageConfiguration.BoxPosition = PrinterForm.BoxPositionEnum.Bottom
            Diag.RENVEVIAPageConfiguration.BoxHeight = 100
            Diag.RENVEVIAPageConfiguration.marginLeft = 75
            Diag.RENVEVIAPageConfiguration.marginTop = 75
            Diag.RENVEVIAPageConfiguration.marginBottom = 175
            Diag.RENVEVIAPageConfiguration.marginRight = 75
            Diag.RENVEVIAPageConfiguration.Scaling = 100
            Diag.RENVEVIAPageConfiguration.Landscape = True
            Diag.RENVEVIAPageConfiguration.ExportAs = exportAs

            'size to fit the page.
            Diag.RescaleToFit()
            Diag.PrintScale = Diag.DocScale

            Diag.Print()
        End With
    End Sub

    ''' <summary>
    ''' Object scopes for printing: all, selected, copied or file objects, numbered 0 to 3.
    ''' </summary>
    Enum prntEnum
        prntAllObjects
        prntSelectedObjects
        prntCopyObjects
        prntFileObjects
    End Enum

    ''' <summary>
    ''' Export target passed into RENVEVIAPageConfiguration.ExportAs. The value none (0) is the
    ''' default for PrintReport and PrintGeneralGraph.
    ''' </summary>
    Friend Enum ExportEnum
        none
        pdf
        word
        excel
        jpg
    End Enum

End Module
