' Reads and writes the model file and saves, prints and exports its reports, with the font, help,
' file-lock and demo-limit checks around those actions. Opening runs OpenNamedBuildFile, then
' OpenBuildFile, which calls LockBuildFile and FileOK and then reads headed sections in a fixed
' order. Saving runs SaveBuildFile, which writes matching headed sections through the Save*Pref
' helpers and refreshes the lock. SaveOutputFile builds report text by walking the print-format
' sections of the input and output windows. Shared state lives in module-level globals such as
' ProjectPathName, ProjectPathNamePrev, ModelSavedFlag, DemoType and EXE_Mode, and Option Compare
' Text makes plain string comparisons case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.IO
Imports CodeBase.AXVSPrinter8Lib
Imports C1.Win.C1FlexGrid

Module Dialog
    ''' <summary>
    ''' UnitsType is not used; the result is whatever COMMON.LaunchApp returns for the fixed
    ''' arguments passed here.
    ''' </summary>
    Public Function LaunchWebVideos(ByVal UnitsType As UNITS.unitsystemEnum) As Boolean
        LaunchWebVideos = COMMON.LaunchApp(Nothing, 1, False, Nothing)
    End Function

    ''' <summary>
    ''' Renders the output window's report sections into an off-screen diagram and exports them to
    ''' FileName as a PDF. SetContent adds sections in the order general, pipe, junction, always
    ''' with the output format's font. Print page configuration slot 3 supplies the page setup.
    ''' After printing, the setup is copied back into that slot, so it also keeps FileName and the
    ''' PDF export mode set below.
    ''' </summary>
    Public Sub SaveOutputPDFFile(ByVal FileName As String)
        Dim LocalPrintForm As New PrinterForm
        Dim LocalDiagram As New RENVEVIADiagram
        Dim LocalPrintFormat As PrintFormatProps = FORMOutput.PrintFormat
        Dim TopMargin As Single = 10 ' mm default first time page 1
        FORMOutput.SetupPrintFormatting()

        LocalDiagram.RENVEVIACustomPagePrinting = True
        LocalDiagram.RENVEVIACustomPrintSectionNewPage = LocalPrintFormat.PrintSectionNewPage

        ' With PrintModelDataExtra set, the input window's three section groups are added ahead of
        ' the output sections, so the PDF shows input data first. The input format gets the same
        ' SetupPrintFormatting call before its sections are used.
        If LocalPrintFormat.PrintModelDataExtra = True Then
            Dim LocalPrintFormat2 As PrintFormatProps = FORMInput.PrintFormat
            FORMInput.SetupPrintFormatting()
            SetContent(LocalPrintFormat2.General, LocalDiagram, TopMargin, LocalPrintFormat.Font)
            SetContent(LocalPrintFormat2.Pipe, LocalDiagram, TopMargin, LocalPrintFormat.Font)
            SetContent(LocalPrintFormat2.Junction, LocalDiagram, TopMargin, LocalPrintFormat.Font)
        End If
        SetContent(LocalPrintFormat.General, LocalDiagram, TopMargin, LocalPrintFormat.Font)
        SetContent(LocalPrintFormat.Pipe, LocalDiagram, TopMargin, LocalPrintFormat.Font)
        SetContent(LocalPrintFormat.Junction, LocalDiagram, TopMargin, LocalPrintFormat.Font)

        LocalDiagram.Document.Add(New Northwoods.Go.GoText)

        ' Working on a clone means the filename and export mode are written into the stored slot
        ' only by the copy-back after Print.
        LocalDiagram.RENVEVIAPageConfiguration = PrintPageConfigs(3).Clone
        LocalDiagram.RENVEVIAPageConfiguration.Filename = FileName
        LocalDiagram.RENVEVIAPageConfiguration.ExportAs = ExportEnum.pdf
        LocalDiagram.Print()
        PrintPageConfigs(3) = LocalDiagram.RENVEVIAPageConfiguration.Clone
    End Sub

    ''' <summary>
    ''' Shows the shared font dialog, seeded with LocalFont, and replaces LocalFont with the chosen
    ''' font only when the user presses OK. On Cancel, or on any exception, LocalFont stays as
    ''' passed in. CancelOp is set to False at entry and no path here changes it.
    ''' </summary>
    Public Sub FontSelectDialogGeneral(ByRef LocalFont As System.Drawing.Font, ByRef CancelOp As Boolean)
        Dim DialogResult As DialogResult
        Dim LocalFontStyleBold As FontStyle = FontStyle.Regular
        Dim LocalFontStyleItalic As FontStyle = FontStyle.Regular
        CancelOp = False

        Try
            With FORMMDI.CMDialogFont
                .FontMustExist = True
                .MinSize = 6
                .MaxSize = 42
                ' FontStyle.Regular is zero, so OR-ing the two locals gives Regular, Bold, Italic
                ' or Bold|Italic; a bold non-italic font gives Bold Or Regular = Bold.
                If LocalFont.Bold Then LocalFontStyleBold = FontStyle.Bold
                If LocalFont.Italic Then LocalFontStyleItalic = FontStyle.Italic
                .Font = New Font(LocalFont.Name, LocalFont.Size, LocalFontStyleBold Or LocalFontStyleItalic)
                DialogResult = .ShowDialog()
                If DialogResult = Windows.Forms.DialogResult.OK Then LocalFont = .Font
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans every pipe of every scenario for the text "Copper Tubing" in its pipe data line, and
    ''' on the first hit warns the user once to recheck the pipe data. The search stops at the first
    ''' match. The message mentions starting from the base scenario only when there is more than one
    ''' scenario.
    ''' </summary>
    Private Sub CheckCooperTubing()
        Dim TextLine As String
        Dim Message As String
        Dim PipeIndex As Integer
        Dim ScenIndex As Integer
        Dim FoundCooperTubing As Boolean = False
        Dim ScenarioObj As CScenario

        For ScenIndex = 1 To ScenarioMgr.NumScenarios
            ScenarioObj = ScenarioMgr.Scenario(ScenIndex)
            For PipeIndex = 1 To ScenarioObj.NumScenarioPipes
                TextLine = ScenarioObj.ScenarioPipeData(PipeIndex, False)
                ' CompareMethod.Text makes the match case-insensitive, so any casing of the
                ' material name counts.
                If InStr(TextLine, "Copper Tubing", CompareMethod.Text) > 0 Then
                    FoundCooperTubing = True
                    Exit For
                End If
            Next PipeIndex
            ScenarioObj = Nothing
            ' The inner Exit For only leaves the pipe loop; this test also ends the scenario loop
            ' once a match is found.
            If FoundCooperTubing Then Exit For
        Next ScenIndex
        If FoundCooperTubing Then
            If ScenarioMgr.NumScenarios > 1 Then
                Message = "This model is using Copper Tubing in one or more scenarios. "
                Message = Message & "The database has been updated to correct the inner diameter of Copper Tubing. "
                Message = Message & "Please open each pipe and verify the data (press F5 to jump from pipe to pipe). "
                Message = Message & "This should be done starting in the Base Scenario."
            Else
                Message = "This model is using Copper Tubing. "
                Message = Message & "The database has been updated to correct the inner diameter of Copper Tubing. "
                Message = Message & "Please open each pipe and verify the data (press F5 to jump from pipe to pipe)."
            End If
            MsgBox(Message, MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    ''' <summary>
    ''' Same scan as CheckCooperTubing, but for "Stainless Steel", and the message is about
    ''' roughness rather than inner diameter.
    ''' </summary>
    Private Sub CheckStainlessSteel()
        Dim TextLine As String
        Dim Message As String
        Dim PipeIndex As Integer
        Dim ScenIndex As Integer
        Dim FoundStainlessSteel As Boolean = False
        Dim ScenarioObj As CScenario

        For ScenIndex = 1 To ScenarioMgr.NumScenarios
            ScenarioObj = ScenarioMgr.Scenario(ScenIndex)
            For PipeIndex = 1 To ScenarioObj.NumScenarioPipes
                TextLine = ScenarioObj.ScenarioPipeData(PipeIndex, False)
                If InStr(TextLine, "Stainless Steel", CompareMethod.Text) > 0 Then
                    FoundStainlessSteel = True
                    Exit For
                End If
            Next PipeIndex
            ScenarioObj = Nothing
            If FoundStainlessSteel Then Exit For
        Next ScenIndex
        If FoundStainlessSteel Then
            If ScenarioMgr.NumScenarios > 1 Then
                Message = "This model is using Stainless Steel in one or more scenarios. "
                Message = Message & "The database has been updated to correct the roughness of Stainless Steel. "
                Message = Message & "Please open each pipe and verify the data (press F5 to jump from pipe to pipe). "
                Message = Message & "This should be done starting in the Base Scenario."
            Else
                Message = "This model is using Stainless Steel. "
                Message = Message & "The database has been updated to correct the roughness of Stainless Steel. "
                Message = Message & "Please open each pipe and verify the data (press F5 to jump from pipe to pipe)."
            End If
            MsgBox(Message, MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

    ''' <summary>
    ''' Classifies the open file by whether the two-space "[SCENARIO  MANAGER]" heading is present,
    ''' which is the spelling SaveBuildFile writes when DemoType is 2. It returns -2 when the
    ''' heading is found outside EXE mode, -1 when found in EXE mode with DemoType 2, and 1 when
    ''' found in EXE mode otherwise. When the heading is missing the function value is never
    ''' assigned, so it returns 0. OpenBuildFile refuses positive results and treats negative ones
    ''' as a full-version file.
    ''' </summary>
    Public Function CheckForDemo2File(ByVal FileNum As Integer) As Integer
        ' In EXE mode, errors inside the heading search are skipped rather than raised, so ErrFlag
        ' alone decides the result.
        If EXE_Mode Then On Error Resume Next
        Dim ErrFlag As Integer = 0
        Dim Heading As String
        Heading = "[SCENARIO  MANAGER]"
        READMOD.NEWFindHeading(FileNum, Heading, ErrFlag, False, False)
        If ErrFlag = 0 Then
            If Not EXE_Mode Then
                'probably reading the full version for converting
                CheckForDemo2File = -2
            ElseIf DemoType = 2 Then
                CheckForDemo2File = -1 'found Demo 2 file
            Else
                CheckForDemo2File = 1 'not Demo or Demo 1 file
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies one headed block from FromFileNum to ToFileNum: a blank separator, the heading line,
    ''' then every following line up to the first blank line or end of file. For FieldID 2 it
    ''' repeats this for custom junction headers 1 through 29, using HeadIndex as both counter and
    ''' loop flag. For any other FieldID, HeadIndex stays 0 and the Do loop runs once. A heading
    ''' that cannot be found is skipped without a message.
    ''' </summary>
    Private Sub CopyDBField(ByVal FieldID As Integer, ByVal FromFileNum As Integer, ByVal ToFileNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim HeadIndex As Integer = 0
        Do
            '-- Find Heading for current FieldID
            Dim TextLine As String
            Dim ErrFlag As Integer
            Select Case FieldID
                Case 2
                    HeadIndex = HeadIndex + 1
                    TextLine = AllJctTypeObj.GetCustomHeader(HeadIndex)
                Case Else
                    TextLine = DatabaseObj(1).GetDBSectionHeader(FieldID, False)
            End Select
            READMOD.FindHeading(FromFileNum, TextLine, ErrFlag, False, False)
            If ErrFlag = 0 Then
                '-- Now Copy Text
                Print(ToFileNum, " ")
                Print(ToFileNum, TextLine)
                Do While Not EOF(FromFileNum)
                    TextLine = LineInput(FromFileNum)
                    ' A line that is empty after trimming marks the end of the block; it is
                    ' consumed but not copied.
                    If Len(Trim(TextLine)) = 0 Then Exit Do
                    Print(ToFileNum, TextLine)
                Loop
            End If
            ' Resetting HeadIndex to 0 after header 29 is what ends the FieldID 2 loop, because
            ' the loop runs while HeadIndex is not 0.
            If HeadIndex = 29 Then HeadIndex = 0
        Loop While HeadIndex <> 0
    End Sub

    ''' <summary>
    ''' Shows a three-line exclamation message: the read failure, the caller's location text with a
    ''' period added, and that defaults will be used. OpenBuildFile follows it with a defaults load
    ''' only for workspace and unit preferences.
    ''' </summary>
    Public Sub DispErrMsg(ByVal ErrLocation As String)
        Dim MessageText As String = ("An error occurred reading file into " & AFTAppName) & "."
        MessageText = MessageText & vbNewLine & ErrLocation & "."
        MessageText = MessageText & vbNewLine & "Using " & AppName & " defaults."
        Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
        Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
        Dim DefaultButton As Integer
        MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
        DefaultButton = -1
        ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
    End Sub

    ''' <summary>
    ''' Sets the shared printer form's monochrome, selected-object, hidden-object, background and
    ''' grid flags for the window being printed. Model data, output, technical resources and the
    ''' default 0 turn every flag off. The workspace and visual report windows copy their own
    ''' integer settings, where any nonzero value means True. Any other PrimaryWindow value leaves
    ''' the form's flags as they were.
    ''' </summary>
    Public Sub SetBasicPrinterProperties(Optional ByVal PrimaryWindow As Integer = 0)
        Dim LocalPrinter As PrinterForm = My.Forms.PrinterForm
        Select Case PrimaryWindow
            Case 0, PrimaryWindowEnum.MODEL_DATA_WINDOW, PrimaryWindowEnum.OUTPUT_WINDOW, PrimaryWindowEnum.TECHNICAL_RESOURCES_WINDOW
                With LocalPrinter
                    .Monochrome = False
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = False
                    .PrintGrid = False
                End With
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                With LocalPrinter
                    .Monochrome = (FORMWorkspace.AllBW <> 0)
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = (FORMWorkspace.PrintBackgroundPicture <> 0)
                    .PrintGrid = (FORMWorkspace.PrintGrid <> 0)
                End With
            Case PrimaryWindowEnum.VRESULT_WINDOW
                With LocalPrinter
                    .Monochrome = (FORMVisual.AllBW <> 0)
                    .PrintSelectedObjects = False
                    .PrintHiddenObjects = False
                    .PrintBackgroundPicture = (FORMVisual.PrintBackgroundPicture <> 0)
                    .PrintGrid = (FORMVisual.PrintGrid <> 0)
                End With
        End Select
        ' Only the local reference is cleared; the default instance held by My.Forms is unaffected
        ' and is what PrintReport uses next.
        LocalPrinter = Nothing
    End Sub

    ''' <summary>
    ''' Returns the length in characters of the longest text in one grid column. Each line of a
    ''' multi-line row-0 header is counted separately, and every data row below it is also measured.
    ''' As a side effect, every data cell in the column is trimmed in place, so SaveOutputGrid later
    ''' reads the trimmed text. The function is declared without As, so its result is an Object,
    ''' which is why callers wrap it in CInt.
    ''' </summary>
    Private Function FindMaxColumnCharacters(ByVal GridControl As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                             ByVal Column As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim MaxColCharacters As Long = 0
        Dim DestChar As Integer = 0
        Dim DestString As String = Trim(GridControl.get_TextMatrix(0, Column))
        Dim index As Long
        ' Each pass measures the text before the next vbNewLine, or the whole trimmed remainder
        ' when no break is left. DestChar of 0 ends the loop, so a single-line header is measured
        ' once.
        Do
            ' Loop through lines searching for the widest one.
            If DestChar > 0 Then DestString = Trim(RightX(DestString, DestChar + 1))
            DestChar = InStr(DestString, vbNewLine)
            Dim TempLine As String
            If DestChar > 0 Then TempLine = Left(DestString, DestChar - 1) Else TempLine = Trim(DestString)
            If Len(TempLine) > MaxColCharacters Then MaxColCharacters = Len(TempLine)
        Loop While DestChar <> 0

        ' Row 0 is the header handled above, so data starts at row 1. Example: a header of "Flow"
        ' over "Rate (gpm)" gives 10, and data cells "12.5" and "1034.77" do not exceed it, so 10
        ' is returned.
        For index = 1 To GridControl.Rows - 1
            'Make sure that we don't have any leading and trailing spaces
            GridControl.set_TextMatrix(index, Column, Trim(GridControl.get_TextMatrix(index, Column)))
            If Len(GridControl.get_TextMatrix(index, Column)) > MaxColCharacters Then MaxColCharacters = Len(GridControl.get_TextMatrix(index, Column))
        Next

        Return MaxColCharacters
    End Function

    ''' <summary>
    ''' Follows the same walk as FindMaxColumnCharacters but measures with the printer control's
    ''' TextWidth instead of Len, so the result is in the printer's measuring units, not characters.
    ''' The running maximum is a Long, so fractional widths are dropped before the value is returned
    ''' as Single. Data cells are trimmed in place here too.
    ''' </summary>
    Public Function FindMaxColumnWidth(ByVal GridControl As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                       ByVal vsprinter1 As AXVSPrinter, _
                                       ByVal Column As Integer) As Single
        If EXE_Mode Then On Error Resume Next
        Dim MaxColWidth As Long = 0
        Dim DestChar As Integer = 0
        Dim DestString As String = Trim(GridControl.get_TextMatrix(0, Column))
        Dim index As Long
        Do
            ' Loop through lines searching for the widest one.
            If DestChar > 0 Then DestString = Trim(RightX(DestString, DestChar + 1))
            DestChar = InStr(DestString, vbNewLine)
            Dim TempLine As String
            If DestChar > 0 Then TempLine = Left(DestString, DestChar - 1) Else TempLine = Trim(DestString)
            If vsprinter1.TextWidth(TempLine) > MaxColWidth Then MaxColWidth = vsprinter1.TextWidth(TempLine)
        Loop While DestChar <> 0

        For index = 1 To GridControl.Rows - 1
            'Make sure that we don't have any leading and trailing spaces
            GridControl.set_TextMatrix(index, Column, Trim(GridControl.get_TextMatrix(index, Column)))
            If vsprinter1.TextWidth(GridControl.get_TextMatrix(index, Column)) > MaxColWidth Then MaxColWidth = vsprinter1.TextWidth(GridControl.get_TextMatrix(index, Column))
        Next

        Return MaxColWidth
    End Function

    ''' <summary>
    ''' Edits the global print font (PrintFontName, PrintFontSize, PrintFontBold, PrintFontItalic)
    ''' through the shared font dialog. The globals change only when the dialog is not cancelled and
    ''' Err.Number is 0. A nonzero Err.Number is reported through CMDialogErrorCheck instead.
    ''' </summary>
    Public Sub FontSelectDialog()
        Dim DialogResult As DialogResult
        ' Left unassigned, these FontStyle locals start at Regular (zero), so a style that is off
        ' adds nothing to the OR below.
        Dim LocalFontStyleBold As FontStyle
        Dim LocalFontStyleItalic As FontStyle
        Dim CMDialogErrorStr As String
        With FORMMDI.CMDialogFont
            .FontMustExist = True
            .MinSize = 6
            .MaxSize = 42
            If PrintFontBold Then LocalFontStyleBold = FontStyle.Bold
            If PrintFontItalic Then LocalFontStyleItalic = FontStyle.Italic
            .Font = New Font(PrintFontName, PrintFontSize, LocalFontStyleBold Or LocalFontStyleItalic)
            DialogResult = .ShowDialog()
            If DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If Err.Number <> 0 Then
                CMDialogErrorStr = ("The following error occurred while selecting fonts:" & vbNewLine & vbNewLine)
                CMDialogErrorStr = CMDialogErrorStr & Space(6) & CMDialogErrorCheck(Err.Number)
                MsgBox(CMDialogErrorStr, MsgBoxStyle.Exclamation, AFTAppName)
            Else
                PrintFontName = .Font.Name
                PrintFontSize = .Font.Size
                PrintFontBold = .Font.Bold
                PrintFontItalic = .Font.Italic
            End If
        End With 'FORMMDI.CMDialog
    End Sub

    ''' <summary>
    ''' Help handler that BrowseToFile attaches to its open dialog; it shows a fixed topic from the
    ''' application help file. sender.container is resolved late-bound, which Option Strict Off
    ''' allows.
    ''' </summary>
    Private Sub OnFileOPen_HelpClick(sender As Object, e As System.EventArgs)
        Help.ShowHelp(CType(sender.container, Control), FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(568))
    End Sub

    ''' <summary>
    ''' Shows HelpTopic from the application help file, with the main window as owner.
    ''' </summary>
    Public Sub Get_Help(ByVal HelpTopic As Integer)
        Help.ShowHelp(FORMMDI, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(HelpTopic))
    End Sub

    ''' <summary>
    ''' Picks the English or the SI examples help file by UnitsType; any other unit system shows
    ''' nothing.
    ''' </summary>
    Public Sub Get_ExamplesHelp(ByVal UnitsType As UNITS.unitsystemEnum, ByVal HelpTopic As Integer)

        Select Case UnitsType
            Case UNITS.unitsystemEnum.unitsystemEnglish
                Help.ShowHelp(FORMMDI, FORMMDI.Examples_Help_US.HelpNamespace, HelpNavigator.TopicId, CStr(HelpTopic))
            Case UNITS.unitsystemEnum.unitsystemSI
                Help.ShowHelp(FORMMDI, FORMMDI.Examples_Help_SI.HelpNamespace, HelpNavigator.TopicId, CStr(HelpTopic))
        End Select
    End Sub

    ''' <summary>
    ''' Reads the "[Reference]" block: the first line after the heading, then every following line
    ''' until one starting with "[" or end of file, each trimmed and joined with vbNewLine. A
    ''' non-empty result is stored on scenario 1 and in OutputData.OutputReference. If the heading
    ''' search reports an error, the sub returns with ErrFlag still holding the search's value;
    ''' otherwise ErrFlag ends at 0.
    ''' </summary>
    Private Sub LoadReference(ByVal FileNum As Integer, ByRef ErrFlag As Integer)
        Dim Heading As String
        Dim Reference As String
        Dim TempStr As String
        Heading = "[Reference]"
        READMOD.NEWFindHeading(FileNum, Heading, ErrFlag, False, False)
        If ErrFlag > 0 Then Exit Sub
        If Not READMOD.NewEOF(FileNum) Then
            TempStr = READMOD.NewLineInput(FileNum)
            Reference = Trim(TempStr)
            Do While Not READMOD.NewEOF(FileNum)
                TempStr = READMOD.NewLineInput(FileNum)
                ' A line beginning with "[" is the next section's heading; it stops the block and
                ' is not added to the reference text.
                If Left(TempStr, 1) = "[" Then
                    Exit Do
                Else
                    Reference = Reference & vbNewLine & Trim(TempStr)
                End If
            Loop
            If Len(Reference) > 0 Then
                ScenarioMgr.Scenario(1).ResetOutputReference(Reference)
                OutputData.OutputReference = Reference
            End If
        End If
        ErrFlag = 0 'last heading that we read, set as good entry
    End Sub

    ''' <summary>
    ''' Derives the lock file's path from a model path by replacing the extension with the decimal
    ''' character codes of its characters, run together. Example: "C:\m\pump.psm" has extension
    ''' "psm"; Asc gives 112, 115 and 109, so the lock path is "C:\m\pump.112115109". An empty name
    ''' or "Untitled" gives an empty string. A name with no dot also gives an empty string:
    ''' LastIndexOf returns -1, Substring throws, and the Catch returns empty.
    ''' </summary>
    Friend Function ProjectPathNameLocked(ByVal filename As String) As String
        Try
            If (filename <> "") And (ToUpperAFT(filename) <> "UNTITLED") Then
                Dim justfilename As String = filename.Substring(0, filename.LastIndexOf("."))
                Dim currextension As String = filename.Substring(filename.LastIndexOf(".") + 1)

                Dim lockedstring As String = ""
                For index As Integer = 0 To currextension.Length - 1
                    lockedstring = lockedstring & Asc(currextension.Chars(index)).ToString
                Next
                Return justfilename & "." & lockedstring
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maintains a hidden lock file beside the open model so that another session opening it gets a
    ''' warning. It deletes the lock of the previously locked path, then deals with any lock on the
    ''' current path: with override the lock is removed; without it, the user can remove it, copy
    ''' the model, or cancel. It then writes a fresh lock and records the path in
    ''' ProjectPathNamePrev. It returns True when the caller may proceed with the current path and
    ''' False otherwise; newfilename is set only after a copy. Any exception also returns True.
    ''' </summary>
    Friend Function LockBuildFile(ByVal override As Boolean, Optional ByRef newfilename As String = "") As Boolean
        Try
            ' Nothing is done when the path is already the locked one, when the model is untitled,
            ' or when the path has no extension to build a lock name from. Because
            ' ProjectPathNamePrev is set below, a repeat call for the same path, such as the one
            ' at the end of SaveBuildFile, returns here at once.
            If ProjectPathNamePrev = ProjectPathName Or ToUpperAFT(ProjectPathName) = "UNTITLED" Or Not ProjectPathName.Contains(".") Then Return True

            Dim pathnamelock As String = ProjectPathNameLocked(ProjectPathNamePrev)
            ' The attributes are set back to Normal before Kill, since the lock file is saved as
            ' Hidden.
            If System.IO.File.Exists(pathnamelock) Then
                IO.File.SetAttributes(pathnamelock, IO.FileAttributes.Normal)
                Kill(pathnamelock)
            End If

            pathnamelock = ProjectPathNameLocked(ProjectPathName)
            If System.IO.File.Exists(pathnamelock) Then
                If override Then
                    IO.File.SetAttributes(pathnamelock, IO.FileAttributes.Normal)
                    Kill(pathnamelock)
                Else
                    Dim lockREADER As System.IO.TextReader
                    ' The whole lock text is read, both to show it to the user and to find the
                    ' account name in it.
                    lockREADER = My.Computer.FileSystem.OpenTextFileReader(pathnamelock)
                    Dim tempstr As String = lockREADER.ReadToEnd
                    lockREADER.Close()

                    Dim frm As New GeneralOptionsForm
                    ' The account is taken from after the last "User: " label written further
                    ' down, and a DOMAIN\account value is cut to the part after the last
                    ' backslash.
                    Dim username As String = tempstr.Substring(tempstr.LastIndexOf("User: ") + 6)
                    If username.Contains("\") Then username = username.Substring(username.LastIndexOf("\") + 1)
                    username = username.Trim

                    Dim message As String = ""
                    message = message & "The model file you are attempting to open is locked by another user." & vbNewLine & vbNewLine
                    message = message & "File Path:" & vbNewLine & vbNewLine
                    message = message & "     " & ProjectPathName & vbNewLine & vbNewLine
                    message = message & "Lock Details: " & vbNewLine & vbNewLine
                    message = message & tempstr
                    message = message & vbNewLine
                    message = message & "WARNING:" & vbNewLine
                    message = message & "Changes made by " & username & " will be lost if you choose to remove the lock"
                    message = message & " and save the model in its current location." & vbNewLine

                    frm.Text = "Model File Locked By Another User"
                    frm.LBL_GeneralOptions.Text = message

                    ' Three options are offered, with Cancel pre-selected, so pressing OK without
                    ' changing the choice leaves the model untouched.
                    frm.NumOptions = 3
                    frm.OPT_GeneralOptions_Option1.Text = "Remove the lock and open the model file"
                    frm.OPT_GeneralOptions_Option2.Text = "Copy model file to new name and open this new file"
                    frm.OPT_GeneralOptions_Option3.Text = "Cancel the operation (and copy info to clipboard)"

                    frm.OPT_GeneralOptions_Option3.Checked = True

                    frm.ArrangeForm(False)
                    frm.HelpID = 0
                    If frm.ShowDialog = DialogResult.OK Then
                        ' Removing the lock does not return here. Control falls through to the
                        ' code that writes a new lock for this session, and the call returns True.
                        If frm.OPT_GeneralOptions_Option1.Checked Then
                            IO.File.SetAttributes(pathnamelock, IO.FileAttributes.Normal)
                            Kill(pathnamelock)
                        End If
                        If frm.OPT_GeneralOptions_Option2.Checked Then
                            Dim savediag As SaveFileDialog = GetFileSaveAsDialog()
                            Dim savefile As Boolean = False
                            savediag.InitialDirectory = ProjectDir
                            savediag.FileName = ProjectPathName
                            savediag.Title = "Choose a New Name for the Model File"
                            ' The Save As dialog is shown again until the user picks a different
                            ' name or cancels. Choosing the model's own name asks again. An
                            ' existing target is overwritten only after confirmation, and
                            ' declining also asks again. Every exit returns False: with
                            ' newfilename set after a copy, or left empty after Cancel, which
                            ' OpenBuildFile treats as abandoning the open.
                            While savefile = False
                                If savediag.ShowDialog = DialogResult.OK Then
                                    If ProjectPathName = savediag.FileName Then
                                        MsgBox("Please choose a file name that is different from the original file name")
                                    Else
                                        If System.IO.File.Exists(savediag.FileName) Then
                                            If MsgBox("Do you want to overwrite '" & savediag.FileName & "'?", MsgBoxStyle.OkCancel, AFTAppName) = MsgBoxResult.Ok Then
                                                My.Computer.FileSystem.CopyFile(ProjectPathName, savediag.FileName, True)
                                                newfilename = savediag.FileName
                                                savefile = True
                                                Return False
                                            End If
                                        Else
                                            My.Computer.FileSystem.CopyFile(ProjectPathName, savediag.FileName, True)
                                            newfilename = savediag.FileName
                                            savefile = True
                                            Return False
                                        End If
                                    End If
                                Else
                                    savefile = True
                                    Return False
                                End If
                            End While
                        End If
                        If frm.OPT_GeneralOptions_Option3.Checked Then
                            ' The full lock message, including the lock details, is put on the
                            ' clipboard before giving up.
                            Clipboard.SetText(message)
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If

            'Create a work document to capture the current date, time, and user name.
            ProjectPathNamePrev = ProjectPathName

            ' The lock records the date, time, computer and account of this session; its "User: "
            ' line is the one parsed above when another session finds the lock.
            Dim lockWRITER As System.IO.TextWriter
            lockWRITER = My.Computer.FileSystem.OpenTextFileWriter(pathnamelock, False)
            lockWRITER.WriteLine("     Date: " & Now.ToShortDateString)
            lockWRITER.WriteLine("     Time: " & Now.ToShortTimeString)
            lockWRITER.WriteLine("     Computer: " & My.Computer.Name)
            lockWRITER.WriteLine("     User: " & My.User.Name)
            lockWRITER.Close()
            ' Because the lock is set Hidden after writing, every delete above resets its
            ' attributes to Normal first.
            IO.File.SetAttributes(pathnamelock, IO.FileAttributes.Hidden)

            Return True
        Catch ex As Exception
            ' A failure anywhere in the lock handling lets the open or save go ahead, because True
            ' is returned.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Builds a fresh Save As dialog for .psm model files on each call. OverwritePrompt is off
    ''' because the copy loop in LockBuildFile asks about overwriting itself.
    ''' </summary>
    Public Function GetFileSaveAsDialog() As SaveFileDialog
        Dim FileSaveAsDialog1 As New SaveFileDialog
        Dim SaveFileDialog2 As SaveFileDialog
        With FileSaveAsDialog1
            .OverwritePrompt = False
            .CheckPathExists = True
            .ShowHelp = True
            .Title = "Save As"
            .Filter = "PSIM (*.psm)|*.psm"
            .FilterIndex = 1
            .DefaultExt = "psm"
            .FileName = "*.psm"
        End With
        SaveFileDialog2 = FileSaveAsDialog1
        Return SaveFileDialog2
    End Function

    ''' <summary>
    ''' Reads the model at ProjectPathName section by section into the global model objects. It
    ''' opens the file, takes or resolves the file lock, checks the header through FileOK, and
    ''' checks the demo heading. It then reads application info, raw data, toolbox and print
    ''' settings, workspace and unit preferences, graph groups and sets, the scenario manager and
    ''' scenarios, raw data references and the reference text. ErrorFlag is -1 when the open is
    ''' abandoned or fails. Failures that jump to OpenBuildFileError are reported there, and the
    ''' program then starts a new empty model.
    ''' </summary>
    Private Sub OpenBuildFile(ByRef ErrorFlag As Integer)
        Dim LastAppNum As Integer
        Dim ErrStr As String
        Dim Majorversion As Long
        Dim Minorversion As String
        Dim NumLines As Long
        Dim NumFound As Long
        Dim Datatype As String
        Dim tempvalue As String
        Dim MessageText As String
        Dim OrigFileAppNum As appNumbers
        Dim OrigFileVer As Single
        Dim OpenAsDemo2File As Boolean
        Dim ConvertCostFlag As Boolean
        Dim CopyStr As String
        Dim MsgResult As Long
        Dim FileNum As Integer
        Dim BuildFilePath As String
        Dim gc As CGraphGroup

        FileNum = newFreeFile()
        BuildFilePath = ""
        ' A non-empty return from NewFileOpen is treated below as the error text explaining why
        ' the file could not be opened.
        BuildFilePath = NewFileOpen(FileNum, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)

        ' Batch runs take the lock unconditionally; interactive opens may instead be cancelled or
        ' redirected to a copy.
        If BatchMode Then
            LockBuildFile(True)
        Else
            Dim newfilename As String = ""
            If LockBuildFile(False, newfilename) = False Then
                ' An empty newfilename means the user cancelled, so the project is reset to
                ' Untitled. Otherwise the copy is reopened under its new name and locked with
                ' override, so any existing lock on that name is replaced.
                If newfilename = "" Then
                    NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
                    ProjectPathName = ""
                    ProjectName = "Untitled"
                    ErrorFlag = -1
                    Exit Sub
                Else
                    NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
                    ProjectPathName = newfilename
                    ProjectName = newfilename.Substring(newfilename.LastIndexOf("\") + 1)
                    FileNum = newFreeFile()
                    BuildFilePath = NewFileOpen(FileNum, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)
                    LockBuildFile(True)
                End If
            End If
        End If

        If BuildFilePath.Trim <> "" Then
            MsgBox("There was an error opening the model file:" & vbCrLf & BuildFilePath, MsgBoxStyle.OkOnly, AFTAppName)
            NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
            ErrorFlag = -1
            Exit Sub
        End If

        ' FileOK checks the first line and shows its own messages. It also fills OpenAsDemo2File
        ' with whether the file came from another application, plus the source application and
        ' version used by the section readers below.
        If Not FileOK(FileNum, OpenAsDemo2File, OrigFileAppNum, OrigFileVer, ErrorFlag) Then
            NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
            ErrorFlag = -1
            Exit Sub
        End If

        ' Files from another application are refused silently in EXE mode. Interactively, the user
        ' is asked, with the source application and version named, and No closes the file. Both of
        ' these returns leave ErrorFlag unchanged.
        If OpenAsDemo2File Or OrigFileAppNum <> appNumbers.appNumberPSIM Then
            If EXE_Mode Then
                NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
                Exit Sub
            Else
                MessageText = "You are attempting to open a " & GetAppNameFromNumber(OrigFileAppNum) _
                        & " version " & ToSTR(OrigFileVer) & " file. "
                MessageText = MessageText & "Do you want to continue?"
                MsgResult = MsgBox(MessageText, MsgBoxStyle.Question + MsgBoxStyle.YesNo, AFTAppName)
                If MsgResult = MsgBoxResult.No Then
                    NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
                    Exit Sub
                End If
            End If
        End If
        LastAppNum = 0
        ' 5. If Demo, non-DemoB, check legal scenario
        Dim IsFullVersion As Boolean = False
        ' ReadStatus above 0 refuses the file. Below 0 marks it as written with the two-space
        ' scenario heading, which selects the heading spelling searched for later. The -2 case,
        ' seen outside EXE mode, warns a non-demo user that the file will be saved as a full
        ' version.
        Dim ReadStatus As Integer = CheckForDemo2File(FileNum)
        If ReadStatus > 0 Then
            ErrStr = "Cannot open file created in the " & (AFTAppName & " Demo.")
            GoTo OpenBuildFileError
        End If
        If ReadStatus < 0 Then
            IsFullVersion = True
            If ReadStatus = -2 And Not EXE_Mode And DemoType = 0 Then
                MsgBox("You are opening a Demo Option 2 file. " & _
                        "It will be saved as a full version file.", MsgBoxStyle.Exclamation, AFTAppName)
            End If
        End If

        ' 6. Read Version number to check for old Arrow file
        Datatype = "[APPLICATION]"
        ' Reads the [APPLICATION] block written by SaveBuildFile. Majorversion comes from the last
        ' three characters of the Version value. The original version string is kept in
        ' ProjectOrigAppVer, or "Unknown" when absent, so the next save still writes a value. A
        ' missing block only sets ErrStr, which is overwritten below without being shown.
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        If NumLines > 0 Then
            CopyStr = "Version"
            READMOD.GetInputLine(CopyStr, NumFound, tempvalue, ErrStr)
            If NumFound > 0 Then
                Majorversion = CommonNumbers.CLong(Right(tempvalue, 3), False)
            Else
                Majorversion = 0
            End If
            CopyStr = "Serial"
            READMOD.GetInputLine(CopyStr, NumFound, tempvalue, ErrStr)
            If NumFound > 0 Then
                Minorversion = tempvalue
            Else
                Minorversion = ""
            End If
            CopyStr = "Original Version"
            READMOD.GetInputLine(CopyStr, NumFound, tempvalue, ErrStr)
            If NumFound > 0 Then
                ProjectOrigAppVer = tempvalue
            Else
                ProjectOrigAppVer = "Unknown"
            End If
        Else
            ErrStr = "Can't find " & Datatype & " heading"
            Majorversion = 0
        End If

        ' 7. Read raw data sets
        ErrStr = "Reading Raw Data Sets"
        FORMMDI.displayStatus(ErrStr)
        ' Raw data sets are read here, before the scenarios; references to them are read only
        ' after the scenarios are loaded.
        RawDataManager.ReadAllRawDataSets(FileNum)

        ' 8. Read toolbox preferences
        If Not OpenAsDemo2File Then
            ' The two older source-application and version combinations tested here skip the
            ' toolbox section entirely. For files of this application, any read error, including a
            ' missing heading, is cleared without a message. For other sources the error is shown
            ' and reading continues.
            If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 3 Then
            ElseIf OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 5 Then
            Else
                ErrStr = "Reading Toolbox Preferences"
                FORMMDI.displayStatus(ErrStr)
                Datatype = DatabaseObj(1).GetDBSectionHeader(6, False)
                READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
                If NumLines > 0 Then
                    ToolboxPrefRead(LastAppNum, ErrStr)
                Else
                    ErrStr = "Can't find " & Datatype & " heading"
                End If
                If Len(ErrStr) > 0 Then
                    If OrigFileAppNum = appNumbers.appNumberPSIM Then
                        ErrStr = ""
                    Else
                        DispErrMsg(ErrStr)
                    End If
                End If
            End If
        End If

        ' 9. Read Print Page Config and validate
        If Not OpenAsDemo2File Then
            If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 3 Then
            ElseIf OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 5 Then
            Else
                ErrStr = "Reading Print Page Config"
                FORMMDI.displayStatus(ErrStr)
                ' PrintPageConfigsInitialize(True) runs before the section is read, so a file
                ' without print settings keeps freshly initialized ones. A missing print section
                ' is not an error, unlike the toolbox section.
                Datatype = DatabaseObj(1).GetDBSectionHeader(23, False)
                READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
                PrinterMod.PrintPageConfigsInitialize(True)
                If NumLines > 0 Then
                    PrintPageConfigRead(ErrStr)
                Else
                    ErrStr = ""
                End If
                If Len(ErrStr) > 0 Then
                    If OrigFileAppNum = appNumbers.appNumberPSIM Then
                        ErrStr = ""
                    Else
                        DispErrMsg(ErrStr)
                    End If
                End If
            End If
        End If

        ' 10. Read workspace preferences
        FORMMDI.displayStatus("Reading Workspace Preferences")
        ' Workspace and unit preferences are required: a missing or unreadable section is
        ' reported, and its defaults are loaded so the rest of the read can continue.
        Datatype = DatabaseObj(1).GetDBSectionHeader(5, False)
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        If NumLines > 0 Then
            WorkspacePrefRead(LastAppNum, ErrStr)
        Else
            ErrStr = "Can't find " & Datatype & " heading"
        End If
        If Len(ErrStr) > 0 Then
            DispErrMsg(ErrStr)
            LoadWorkspacePrefDefaults()
        End If

        ' 11. Read unit preferences
        FORMMDI.displayStatus("Reading Unit Preferences")
        Datatype = DatabaseObj(1).GetDBSectionHeader(8, False)
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        If NumLines > 0 Then
            UnitPrefRead(LastAppNum, ErrStr, False)
        Else
            ErrStr = "Can't find " & Datatype & " heading"
        End If
        If Len(ErrStr) > 0 Then
            DispErrMsg(ErrStr)
            LoadUnitPrefDefaults()
        End If
        MakeAllPreferredUnitsAvailable()

        ' 14.5 Read Graph Groups
        Err.Clear()
        ErrStr = "Reading Graph Groups"
        FORMMDI.displayStatus(ErrStr)
        Datatype = "[GRAPH GROUPS]"
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        ' Existing graph groups are cleared first. A file without the section gets one group named
        ' "My Graphs" under an empty key, so the model starts with a group to hold graphs.
        Graph.CurrentGraphGroups.Clear()
        If NumLines > 0 Then
            CGraphGroup.ReadAllGraphGroups(FileNum, ErrStr, OrigFileAppNum, OrigFileVer)
            If Len(ErrStr) > 0 Then
                DispErrMsg(ErrStr)
            End If
        Else
            gc = New CGraphGroup("")
            gc.DisplayName = "My Graphs"
            Graph.CurrentGraphGroups.Add("", gc)
        End If

        ' 14.6 Read Graph List Items
        ErrStr = "Reading Graph List Items"
        FORMMDI.displayStatus(ErrStr)
        Datatype = "[GRAPH SETS]"
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        If NumLines > 0 Then
            CGraphSet.ReadAllGraphSets(FileNum, ErrStr, OrigFileAppNum, OrigFileVer)
            If Len(ErrStr) > 0 Then
                DispErrMsg(ErrStr)
            End If
        End If

        '-- Read Scenario Manager parameters, Read scenarios, Validate legal scenarios
        ErrStr = "Reading Scenario Manager Parameters"
        FORMMDI.displayStatus(ErrStr)
        ' The heading spelling must match what SaveBuildFile wrote: the two-space form for files
        ' classified above as full version, the single-space form otherwise. An error from the
        ' scenario manager stops the read. ReadAllScenarios returning -2 quits without a message,
        ' and any other nonzero value is an error.
        If IsFullVersion Then
            Datatype = "[SCENARIO  MANAGER]"
        Else
            Datatype = "[SCENARIO MANAGER]"
        End If
        READMOD.NEWLoadHeadingData(FileNum, Datatype, NumLines, False, False)
        If NumLines > 0 Then
            ScenarioMgr.ScenarioManagerRead(FileNum, OrigFileAppNum, OrigFileVer, LastAppNum, ErrStr)
            If Len(ErrStr) > 0 Then
                DispErrMsg(ErrStr)
                GoTo OpenBuildFileError
            Else
                ReadStatus = ScenarioMgr.ReadAllScenarios(FileNum, OrigFileAppNum, OrigFileVer)
                If ReadStatus = -2 Then
                    GoTo OpenBuildFileQuit
                ElseIf ReadStatus <> 0 Then
                    ErrStr = "Reading Scenario Parameters"
                    GoTo OpenBuildFileError
                Else
                    ScenarioMgr.ClearDuplicateOutFiles()
                    'convert old cost settings to new format if opening old file
                    If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7 Then
                        For index2 As Integer = 1 To ScenarioMgr.NumScenarios
                            ScenarioMgr.Scenario(index2).ConvertCostSettings(ConvertCostFlag)
                        Next
                    End If
                End If
            End If
        End If

        'make sure we are not breaking the scenario limit
        For index As Integer = 1 To ScenarioMgr.NumScenarios
            ' Each scenario's total pipe count is checked against MaxAllowedPipes, and the first
            ' one over the limit stops the read; with a limit of 100, a scenario totalling 101
            ' pipes fails.
            If ScenarioMgr.Scenario(index).NumScenarioPipesTotal > MaxAllowedPipes Then
                ErrStr = "The file contains one or more scenarios which exceeds the maximum number of pipes allowed (Max = " & ToSTR(MaxAllowedPipes) & ")."
                GoTo OpenBuildFileError
            End If
        Next

        ' 15.5 Read raw data references
        ErrStr = "Reading Raw Data References"
        FORMMDI.displayStatus(ErrStr)
        RawDataManager.ReadRawDataReferences(FileNum)

        ' 17. Set Scenario to Index 1
        Dim ScenNum As Integer
        ScenNum = 1
        If ScenNum > 0 Then
            ' Scenario 1 becomes active and is selected in the scenario tree; its full path is the
            ' key for both SetScenario and FindScenarioNode. When ErrorTrap is False, local error
            ' trapping is turned off, so a failure here raises instead of being skipped.
            Dim filepath As String = ScenarioMgr.Scenario(ScenNum).FullPath
            If Not ErrorTrap Then On Error GoTo 0
            ErrStr = ScenarioMgr.SetScenario(filepath)
            FORMMDI.ScenarioMgrControl1.initialize()
            FORMMDI.ScenarioMgrControl1.FindScenarioNode(filepath, True)
            If Len(ErrStr) > 0 Then GoTo OpenBuildFileError
        Else
            FORMMDI.ScenarioMgrControl1.initialize()
        End If

        ErrStr = "Reference Data"
        ' LoadReference writes into ErrorFlag, so after a read that gets this far ErrorFlag is 0
        ' when the reference block was found. Otherwise it keeps the positive value from the
        ' heading search. ReadStatus still holds the scenario read result, or the demo-check
        ' result when the scenario manager section had no lines, so -1 here is the EXE-mode Demo 2
        ' case.
        LoadReference(FileNum, ErrorFlag)
        If ReadStatus = -1 Then
            GoTo OpenBuildFileError
        End If

        ' Normal end: the file is closed and the status bar is cleared.
        NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
        FORMMDI.displayStatus("Setting Up Workspace Objects")
        FORMMDI.displayStatus(" ")
        Exit Sub

        ' -- If error, clear workspace display and exit
OpenBuildFileError:
        ' Shared error exit. It shows the step text in ErrStr together with any pending Err
        ' description, closes the file, replaces the partly read model with a new one through
        ' MNU_FileNew, and sets ErrorFlag to -1.
        MessageText = "An error occurred reading file into " & AFTAppName & "."
        FORMMDI.displayStatus(MessageText)
        If Err.Number > 0 Then
            MessageText = MessageText & vbNewLine & vbNewLine & Err.Description & vbNewLine
        End If
        MessageText = MessageText & vbNewLine & ErrStr
        Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
        Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
        Dim DefaultButton As Integer
        MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
        DefaultButton = -1
        ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
        NewFileClose(FileNum, Nothing, Nothing, Nothing, Nothing)
        FORMMDI.MNU_FileNew()
        ErrorFlag = -1
        Exit Sub

OpenBuildFileQuit:
        ' Quiet exit used when ReadAllScenarios returns -2: no message and no model reset here.
        ' ErrorFlag -1 makes OpenNamedBuildFile start a new model.
        FileClose(FileNum)
        ErrorFlag = -1
    End Sub

    Private Sub ConvertFileOnReadIn(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single, ByRef ErrorFlag As Integer)
    End Sub

    ''' <summary>
    ''' Writes the four print font globals as "Name= value" lines; the size goes through
    ''' CDecimalWrite, like the other decimal values written in this module.
    ''' </summary>
    Private Sub SaveFontPref(ByVal FileNum As Integer)
        PrintLine(FileNum, "Font Name= " & PrintFontName)
        PrintLine(FileNum, "Font Size= " & CDecimalWrite(ToSTR(PrintFontSize)))
        PrintLine(FileNum, "Font Bold= " & ToSTR(PrintFontBold))
        PrintLine(FileNum, "Font Italic= " & ToSTR(PrintFontItalic))
    End Sub

    Public Sub SaveGraphDataDialog(Optional ByVal Separator As String = vbTab) 'tab delimited is default
    End Sub

    Public Sub SaveGraphDialog()
    End Sub

    ''' <summary>
    ''' Writes the model data window preferences. These are the pipe parameter list and one junction
    ''' parameter line per junction type 1–29 that is valid for this application. Then come the
    ''' display type, scenario colors, grid colors and several display switches. Colors are stored
    ''' as OLE color integers through ColorTranslator.ToOle.
    ''' </summary>
    Public Sub SaveMDPref(ByVal FileNum As Integer)
        Dim index As Integer
        Dim TextLine As String

        PrintLine(FileNum, "Pipe Parameters= " & GeneralPipeDataObj.BuildMDParams)
        For index = 1 To 29
            ' Junction types not valid for this application are skipped, so the file simply has no
            ' line for them.
            If IsJctTypeValidForApp(index) Then
                TextLine = "Junction Parameters(" & ToSTR(index) & ")"
                PrintLine(FileNum, TextLine & "= " & AllJctTypeObj.BuildMDParams(index))
            End If
        Next
        PrintLine(FileNum, "MDDisplayType= " & ToSTR(CInt(MDPref.MDDisplayType)))

        ' The scenario color line starts with the count, then each color; with two colors it reads
        ' "MDScenario Colors= 2,c1,c2".
        TextLine = "MDScenario Colors= " & ToSTR(MDPref.NumScenarioColors)
        For index = 1 To MDPref.NumScenarioColors
            TextLine = TextLine & "," & ToSTR(ColorTranslator.ToOle(MDPref.ScenarioColors(index)))
        Next
        PrintLine(FileNum, TextLine)

        TextLine = "GridHeaderColor= " & ToSTR(ColorTranslator.ToOle(MDPref.HeaderColor))
        PrintLine(FileNum, TextLine)
        TextLine = "GridFixedColumnColor= " & ToSTR(ColorTranslator.ToOle(MDPref.FixedColColor))
        PrintLine(FileNum, TextLine)
        TextLine = "ShowGridsBW= " & CBooleanWrite(ToSTR(MDPref.ShowGridsBW))
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "MDChangeType= " & ToSTR(MDPref.DataChangeType))
        PrintLine(FileNum, "MDChangeColor= " & ToSTR(ColorTranslator.ToOle(MDPref.DataChangeColor)))
        PrintLine(FileNum, "PipeElevStyle= " & ToSTR(MDPref.PipeElevStyle))

        PrintLine(FileNum, "ShowJctCurveData= " & ToSTR(MDPref.ShowJctRawData))
        PrintLine(FileNum, "ShowDesignAlerts= " & ToSTR(MDPref.ShowDesignAlerts))
    End Sub

    ''' <summary>
    ''' Writes the visible report sections of the model data or output window to a text file. Each
    ''' section that is both selected and shown is written under a "*** name ***" banner, through
    ''' SaveOutputList for list boxes and SaveOutputGrid for grids. When the output window also asks
    ''' for model data, the input window's sections are written first under a BEGINNING OF INPUT
    ''' DATA banner. The code then jumps back to PrintSections to write the output sections under a
    ''' matching output banner.
    ''' </summary>
    Public Sub SaveOutputFile(ByVal FileName As String, ByVal PrimaryWindowFlag As Integer)
        ' Saves copies of the current output file together with the input file.
        Dim BorderTop As String = "'"
        Dim OutputTextEnd As String
        Dim BorderSides As String
        Dim FileNum As Integer
        Dim tempstr As String

        ' If error set switch
        If EXE_Mode And ErrorTrap Then On Error Resume Next
        BorderSides = "*** "
        OutputTextEnd = " *********************"

        ' Demo option 1 blocks saving from either window before any file is created.
        If DemoType = 1 Then
            If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                tempstr = "Cannot save Model Data to file in Demo Option 1."
            Else
                tempstr = "Cannot save output to file in Demo Option 1."
            End If
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(tempstr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            Exit Sub
        End If

        FileNum = FreeFile()
        FileOpen(FileNum, FileName, OpenMode.Output)

        Dim FoundOutputSection As Boolean = False
        Dim PrintInputFormInfo As Boolean = False
        Dim FoundPipeGBSection As Boolean = False
        Dim LocalParentForm As Form
        Dim LocalPrintFormat As PrintFormatProps
        '-- Select proper Print Format definition based on Primary Window
        '   Including InputForm if needed.
        Select Case PrimaryWindowFlag
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                LocalParentForm = FORMInput
                LocalPrintFormat = FORMInput.PrintFormat
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                LocalPrintFormat = FORMOutput.PrintFormat
                ' With model data requested, the first pass uses the input window's format.
                ' PrimaryWindowFlag and PrintInputFormInfo are what the end of the sub checks to
                ' run the second, output pass. When the workspace has changed, the input window is
                ' refilled first so the written input data is current.
                If FORMOutput.PrintFormat.PrintModelDataExtra Then
                    If WorkspaceChangeFlag Then
                        FormInputFillData()
                    End If
                    PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW
                    LocalParentForm = FORMInput
                    LocalPrintFormat = FORMInput.PrintFormat
                    PrintInputFormInfo = True
                Else
                    LocalParentForm = FORMOutput
                End If
            Case Else 'Don't do anything
        End Select

        If PrintInputFormInfo Then
            Dim TextSeparator As String
            TextSeparator = "="
            Dim LocalText As String
            LocalText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF INPUT DATA", "", "", "", "")
            ' The banner is the localized title wrapped as "== title ==", with lines of "=" of the
            ' same length above and below; the 23-character untranslated title gives 29-character
            ' lines.
            LocalText = Strings.StrDup(2, TextSeparator) & " " & LocalText & " " & Strings.StrDup(2, TextSeparator)
            Dim LineSize As Integer = Len(LocalText)
            Dim LineSeparator As String
            LineSeparator = StrDup(LineSize, TextSeparator)

            PrintLine(FileNum, LineSeparator)
            PrintLine(FileNum, LocalText)
            PrintLine(FileNum, LineSeparator)
            PrintLine(FileNum, "")
            PrintLine(FileNum, "")
        End If

PrintSections:
        ' General sections. A Warnings section whose list contains "No Warnings" is skipped
        ' entirely through the NextGeneralInfo label. The model reference text is written only
        ' once across both passes, because FoundPipeGBSection is never reset.
        For Each TempPrintInfo As PrintInfo In LocalPrintFormat.General.Values
            With TempPrintInfo
                If Not (.Selected And .Show) Then Continue For
                If .Text = "Warnings" Then
                    If TypeOf .TabPage.Controls(0) Is ListBox Then
                        Dim List As ListBox = CType(TempPrintInfo.TabPage.Controls(0), ListBox)
                        For Each item As String In List.Items
                            If item = "No Warnings" Then GoTo NextGeneralInfo
                        Next
                    End If
                End If
                If .Text <> "Model Reference Information" Then
                    If .TabPage.Controls.Count > 0 Then
                        PrintLine(FileNum, BorderSides & .Text & OutputTextEnd)
                        PrintLine(FileNum, "")
                        If TypeOf .TabPage.Controls(0) Is ListBox Then
                            SaveOutputList(FileNum, CType(.TabPage.Controls(0), ListBox))
                            PrintLine(FileNum, "")
                        ElseIf TypeOf .TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                            SaveOutputGrid(FileNum, CType(.TabPage.Controls(0), _
                                           C1.Win.C1FlexGrid.Classic.C1FlexGridClassic))
                        Else
                            PrintLine(FileNum, BorderTop & TypeName(.TabPage.Controls(0)) & BorderTop)
                            PrintLine(FileNum, "")
                        End If
                    End If
                Else
                    If Not FoundPipeGBSection Then
                        PrintLine(FileNum, BorderSides & .Text & OutputTextEnd)
                        PrintLine(FileNum, "")
                        PrintLine(FileNum, OutputData.OutputReference)
                        FoundPipeGBSection = True
                    End If
                End If
                PrintLine(FileNum, "")
                PrintLine(FileNum, "")
            End With
NextGeneralInfo:
        Next
        For Each TempPrintInfo As PrintInfo In LocalPrintFormat.Pipe.Values
            With TempPrintInfo
                If Not (.Selected And .Show) Then Continue For
                If .TabPage.Controls.Count > 0 Then
                    ' The Pipes tab's banner says Input Table or Output Table according to which
                    ' pass is running; other tabs use their own text.
                    If TempPrintInfo.TabPage.Text = "Pipes" Then
                        If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                            PrintLine(FileNum, BorderSides & "Pipe Input Table" & OutputTextEnd)
                        Else
                            PrintLine(FileNum, BorderSides & "Pipe Output Table" & OutputTextEnd)
                        End If
                    Else
                        PrintLine(FileNum, BorderSides & TempPrintInfo.TabPage.Text & OutputTextEnd)
                    End If
                    PrintLine(FileNum, "")
                    If TypeOf .TabPage.Controls(0) Is ListBox Then
                        SaveOutputList(FileNum, CType(.TabPage.Controls(0), ListBox))
                        PrintLine(FileNum, "")
                        PrintLine(FileNum, "")
                        PrintLine(FileNum, "")
                    ElseIf TypeOf .TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                        SaveOutputGrid(FileNum, CType(.TabPage.Controls(0), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic))
                        ' Batch mode leaves out one of the blank lines after pipe grids.
                        If Not BatchMode Then PrintLine(FileNum, "")
                    End If
                    PrintLine(FileNum, "")
                    PrintLine(FileNum, "")
                End If
            End With
        Next

        For Each tempPrintInfo1 As PrintInfo In LocalPrintFormat.Junction.Values
            With tempPrintInfo1
                If Not (.Selected And .Show) Then Continue For

                ' The Multiple Losses junction tab is never written. In batch mode the junction
                ' banners and their spacing are left out, so only the tables appear.
                Select Case tempPrintInfo1.TabPage.Text
                    Case "Multiple Losses"
                        Continue For
                    Case Else
                        If tempPrintInfo1.TabPage.Controls.Count > 0 Then
                            If Not BatchMode Then
                                PrintLine(FileNum, "")
                                If tempPrintInfo1.TabPage.Text = "All Junctions" Then
                                    PrintLine(FileNum, BorderSides & "All Junction Table" & OutputTextEnd)
                                ElseIf tempPrintInfo1.TabPage.Text = "Transient" Then
                                    PrintLine(FileNum, BorderSides & "Junction Transient Data" & OutputTextEnd)
                                Else
                                    PrintLine(FileNum, BorderSides & tempPrintInfo1.TabPage.Text & " Table" & OutputTextEnd)
                                End If
                                PrintLine(FileNum, "")
                            End If
                            If TypeOf .TabPage.Controls(0) Is ListBox Then
                                SaveOutputList(FileNum, CType(.TabPage.Controls(0), System.Windows.Forms.ListBox))
                            ElseIf TypeOf .TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                                SaveOutputGrid(FileNum, CType(.TabPage.Controls(0), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic))
                            End If
                            PrintLine(FileNum, "")
                            PrintLine(FileNum, "")
                        End If
                End Select
            End With
        Next
        If IsAutomatedSizingUsedAny() Then
        End If
        ' After the input pass, if output data is also wanted and has not been written yet, the
        ' output banner is written, the format is switched to the output window's, and control
        ' jumps back to PrintSections. FoundOutputSection and the switch of PrimaryWindowFlag to
        ' the output window stop a third pass.
        Select Case PrimaryWindowFlag
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                If PrintInputFormInfo Then
                    If FORMOutput.PrintFormat.PrintModelDataExtra And Not FoundOutputSection Then
                        PrintLine(FileNum, "")
                        PrintLine(FileNum, "")
                        Dim TextSeparator As String
                        TextSeparator = "="
                        Dim LocalText As String
                        LocalText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF OUTPUT DATA", "", "", "", "")
                        LocalText = New String(TextSeparator, 2) & " " & LocalText & " " & New String(TextSeparator, 2)
                        Dim LineSize As Integer = Len(LocalText)
                        Dim LineSeparator As String
                        LineSeparator = New String(TextSeparator, LineSize)

                        PrintLine(FileNum, LineSeparator)
                        PrintLine(FileNum, LocalText)
                        PrintLine(FileNum, LineSeparator)
                        PrintLine(FileNum, "")
                        PrintLine(FileNum, "")

                        FoundOutputSection = True
                        PrimaryWindowFlag = PrimaryWindowEnum.OUTPUT_WINDOW
                        LocalParentForm = My.Forms.OutputForm
                        LocalPrintFormat = FORMOutput.PrintFormat
                        GoTo PrintSections
                    End If
                End If
            Case Else 'Don't do anything
        End Select
        LocalParentForm = Nothing

        FileClose(FileNum)
    End Sub

    ''' <summary>
    ''' Asks for a report file name and writes the active window's report through SaveOutputFile.
    ''' Model data reports default to the .inp extension, and all others to .dat. Only output saves
    ''' remember the chosen path in OutputFilePathName for SaveOutputFileDialog.
    ''' </summary>
    Public Sub SaveOutputFileAsDialog()
        Dim DefaultDataExt As String
        Dim CMDialogSaveStr As String
        Dim DialogResult As DialogResult
        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then DefaultDataExt = "inp" Else DefaultDataExt = "dat"
        With FORMMDI.CMDialogSave
            .OverwritePrompt = True
            .CheckPathExists = True
            .ShowHelp = True
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                .Title = "Save Model Data As"
                .Filter = AFTAppName & " Input (*." & DefaultDataExt & ")|*." & DefaultDataExt
            Else
                .Title = "Save Output As"
                .Filter = AFTAppName & " Output (*." & DefaultDataExt & ")|*." & DefaultDataExt
            End If
            .FilterIndex = 1
            .DefaultExt = DefaultDataExt
            ' The suggested name reuses the project name when it ends in one of the listed
            ' four-character extensions; a project "pump" with a listed extension becomes
            ' "pump.dat". Other names, including untitled projects and .psm names, which are not
            ' in the list, get "*." plus the extension.
            If ProjectName <> "Untitled" And _
                    (Right(ProjectName, 4) = ".fth" Or Right(ProjectName, 4) = ".aro" Or Right(ProjectName, 4) = ".imp" Or Right(ProjectName, 4) = ".xsm") Then
                .FileName = Left(ProjectName, Len(ProjectName) - 4) & "." & DefaultDataExt
            Else
                If ProjectName <> "Untitled" And (Right(ProjectName, 4) = ".mrc" Or Right(ProjectName, 4) = ".ttn") Then
                    .FileName = Left(ProjectName, Len(ProjectName) - 4) & "." & DefaultDataExt
                Else
                    .FileName = "*." & DefaultDataExt
                End If
            End If

            DialogResult = .ShowDialog
        End With
        ' Err.Number is checked after the dialog, so a dialog error is reported through
        ' CMDialogErrorCheck instead of saving.
        If DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        ElseIf Err.Number Then
            CMDialogSaveStr = ("The following error occurred while saving to file:" & vbNewLine & vbNewLine)
            CMDialogSaveStr = CMDialogSaveStr & Space(6) & CMDialogErrorCheck(Err.Number)
            MsgBox(CMDialogSaveStr, MsgBoxStyle.Exclamation, AFTAppName)
        Else
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW Then OutputFilePathName = FORMMDI.CMDialogSave.FileName
            SaveOutputFile(FORMMDI.CMDialogSave.FileName, FORMMDI.PrimaryWindowActive)
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Saves the output report straight to the remembered OutputFilePathName. When none is
    ''' remembered, for example after OpenNamedBuildFile cleared it, it falls back to the Save As
    ''' dialog.
    ''' </summary>
    Public Sub SaveOutputFileDialog()
        If Len(OutputFilePathName) > 0 Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            SaveOutputFile(OutputFilePathName, PrimaryWindowEnum.OUTPUT_WINDOW)
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Else
            SaveOutputFileAsDialog()
        End If
    End Sub

    ''' <summary>
    ''' Writes the output window preferences as "Key= value" lines. For each table kind there is an
    ''' Order line of parameter IDs and a Units line of display units, both comma-joined in display
    ''' order. Three pipe parameters with IDs 1, 5 and 9 give "Pipe Data Order= 1,5,9". An empty
    ''' list still writes the key, with nothing after it. Scalar settings and display options
    ''' follow.
    ''' </summary>
    Public Sub SaveOutputPref(ByVal FileNum As Integer)
        ' save output preferences, keying on the TextDatabase
        If EXE_Mode Then On Error Resume Next
        Dim TextLine As String
        Dim loopindex As Integer

        ' pipe data
        TextLine = "Pipe Data Order= "
        For loopindex = 1 To OutputData.NumPipeParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderPipe(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Pipe Data Units= "
        For loopindex = 1 To OutputData.NumPipeParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderPipe(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' junction data
        TextLine = "Junction Data Order= "
        For loopindex = 1 To OutputData.NumJctParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderJct(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Junction Data Units= "
        For loopindex = 1 To OutputData.NumJctParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderJct(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' pipe transient data
        TextLine = "Pipe Transient Data Order= "
        For loopindex = 1 To OutputData.NumPipeTransParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderPipeTrans(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Pipe Transient Data Units= "
        For loopindex = 1 To OutputData.NumPipeTransParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderPipeTrans(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' junction transient data
        TextLine = "Jct Transient Data Order= "
        For loopindex = 1 To OutputData.NumJctTransParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderJctTrans(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Jct Transient Data Units= "
        For loopindex = 1 To OutputData.NumJctTransParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderJctTrans(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' pump summary data
        TextLine = "Pump Summary Order= "
        For loopindex = 1 To OutputData.NumPumpSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderPumpSum(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Pump Summary Units= "
        For loopindex = 1 To OutputData.NumPumpSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderPumpSum(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' valve summary data
        TextLine = "Valve Summary Order= "
        For loopindex = 1 To OutputData.NumValveSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderValveSum(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Valve Summary Units= "
        For loopindex = 1 To OutputData.NumValveSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderValveSum(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' heat exchanger summary data
        TextLine = "Hex Summary Order= "
        For loopindex = 1 To OutputData.NumHexSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderHexSum(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Hex Summary Units= "
        For loopindex = 1 To OutputData.NumHexSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderHexSum(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' tank summary data
        TextLine = "Tank Summary Order= "
        For loopindex = 1 To OutputData.NumTankSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderTankSum(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Tank Summary Units= "
        For loopindex = 1 To OutputData.NumTankSumParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderTankSum(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' pipe sizingdata
        TextLine = "Pipe Sizing Order= "
        For loopindex = 1 To OutputData.NumPipeOptParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderPipeOpt(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        TextLine = "Pipe Sizing Units= "
        For loopindex = 1 To OutputData.NumPipeOptParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderPipeOpt(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        'project cost report data
        TextLine = "Cost Report Order= "
        For loopindex = 1 To OutputData.NumCostReportParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderCostReport(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Cost Report Units= "
        For loopindex = 1 To OutputData.NumCostReportParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderCostReport(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        ' These cost report switches and format values are concatenated directly, without ToSTR,
        ' so Booleans appear as True or False and numbers in their default string form.
        PrintLine(FileNum, "Show Optimized Only= " & OutputData.ShowOptOnly)
        PrintLine(FileNum, "Highlight Optimized= " & OutputData.HighlightOpt)
        PrintLine(FileNum, "Dont Show Zero Cost= " & OutputData.DontShowZeroCost)
        PrintLine(FileNum, "Group Pipe Costs= " & OutputData.GroupPipeCosts)
        PrintLine(FileNum, "Show Subtotals Only= " & OutputData.ShowSubTotalsOnly)

        PrintLine(FileNum, "Unit Style= " & OutputData.UnitStyle)
        PrintLine(FileNum, "SubtotalNumDecimal= " & OutputData.SubtotalNumDecimal)
        PrintLine(FileNum, "ItemsNumDecimal= " & OutputData.ItemsNumDecimal)

        'pipe HT data
        TextLine = "Pipe HT Data Order= "
        For loopindex = 1 To OutputData.NumPipeHTParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(OutputData.DisplayOrderPipeHT(loopindex).ParamID)
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "Pipe HT Data Units= "
        For loopindex = 1 To OutputData.NumPipeHTParamsUsed
            If loopindex > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & OutputData.DisplayOrderPipeHT(loopindex).OutputDisplayUnits
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' The fifteen general section switches share one line with no names, so only its position
        ' identifies each value. Adding or reordering one shifts the meaning of every value after
        ' it.
        TextLine = "General Section Options= "
        TextLine = TextLine & ToSTR(OutputData.TitleFileName) & ","
        TextLine = TextLine & ToSTR(OutputData.IterToler) & ","
        TextLine = TextLine & ToSTR(OutputData.ModFluid) & ","
        TextLine = TextLine & ToSTR(OutputData.OverallPTF) & ","
        TextLine = TextLine & ToSTR(OutputData.PumpDetail) & ","
        TextLine = TextLine & ToSTR(OutputData.ValveDetail) & ","
        TextLine = TextLine & ToSTR(OutputData.HexDetail) & ","
        TextLine = TextLine & ToSTR(OutputData.BalanceDetail) & ","
        TextLine = TextLine & ToSTR(OutputData.ShowControlValves) & ","
        TextLine = TextLine & ToSTR(OutputData.ShowReliefValves) & ","
        TextLine = TextLine & ToSTR(OutputData.ShowCheckValves) & ","
        TextLine = TextLine & ToSTR(OutputData.ShowRegularValves) & ","
        TextLine = TextLine & ToSTR(OutputData.DetailedOptControls) & ","
        TextLine = TextLine & ToSTR(OutputData.TankDetail) & ","
        TextLine = TextLine & ToSTR(OutputData.ShowThreeWayValves)
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "Wrap Headers= " & OutputData.WrapHeaders)
        PrintLine(FileNum, "Digits= " & OutputData.Digits)
        PrintLine(FileNum, "Use Exponential= " & OutputData.Exponential)
        PrintLine(FileNum, "Column Alignment= " & OutputData.DecAlign)
        PrintLine(FileNum, "Magnitude Limit= " & OutputData.Limit)
        PrintLine(FileNum, "Output To Printer= " & OutputData.OutputToPrinter)
        PrintLine(FileNum, "Output To File= " & OutputData.OutputToFile)
        PrintLine(FileNum, "Auto Transfer Results= " & OutputData.AutoTransfer)
        PrintLine(FileNum, "Transfer Valve State= " & OutputData.XferValveState)
        PrintLine(FileNum, "Save Model After Transfer= " & OutputData.SaveModel)

        PrintLine(FileNum, "Analysis Title= " & OutputData.Title)
        PrintLine(FileNum, "TimeFormat= " & OutputData.TimeFormat)

        ' Colors go through ColorTranslator.ToOle so they are stored as integers, the same form
        ' used by the other preference writers here.
        PrintLine(FileNum, "DAReverseColors= " & CBooleanWrite(OutputData.DesignAlertReverseColors))
        PrintLine(FileNum, "DABackColor= " & ToSTR(ColorTranslator.ToOle(OutputData.DesignAlertBackColor)))
        PrintLine(FileNum, "DAForeColor= " & ToSTR(ColorTranslator.ToOle(OutputData.DesignAlertForeColor)))

        PrintLine(FileNum, "GridHeaderColor= " & ToSTR(ColorTranslator.ToOle(OutputData.HeaderColor)))
        PrintLine(FileNum, "GridFixedColumnColor= " & ToSTR(ColorTranslator.ToOle(OutputData.FixedColColor)))
        PrintLine(FileNum, "ShowGridsBW= " & CBooleanWrite(OutputData.ShowGridsBW))

        PrintLine(FileNum, "ShowResultsDiagCol= " & ToSTR(OutputData.ShowResultsDiagCol))
        PrintLine(FileNum, "MultiScenOutput= " & OutputData.MultiScenDisplay)
    End Sub

    ''' <summary>
    ''' Writes one line per page setting, each "Key=0," followed by the values of PrintPageConfigs 1
    ''' to 5 in order. In text values, commas become ChrW(20) and line breaks ChrW(21), so each
    ''' value stays a single comma-separated field on one line. Colors are stored as OLE integers,
    ''' enums as their integer values, and margins through CDecimalWrite. With On Error Resume Next,
    ''' a line whose building fails is skipped whole and the remaining lines are still written.
    ''' </summary>
    Public Sub SavePrintPageConfig(ByVal FileNum As Integer)
        ' Saves PrintPageConfigs(:) together with the input file.
        On Error Resume Next
        PrintLine(FileNum, "BoxFont=0," & FontToString(PrintPageConfigs(1).BoxFont).Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            FontToString(PrintPageConfigs(2).BoxFont).Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            FontToString(PrintPageConfigs(3).BoxFont).Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            FontToString(PrintPageConfigs(4).BoxFont).Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            FontToString(PrintPageConfigs(5).BoxFont).Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)))
        PrintLine(FileNum, "BoxHeight=0," & PrintPageConfigs(1).BoxHeight & "," & _
                            PrintPageConfigs(2).BoxHeight & "," & _
                            PrintPageConfigs(3).BoxHeight & "," & _
                            PrintPageConfigs(4).BoxHeight & "," & _
                            PrintPageConfigs(5).BoxHeight)
        PrintLine(FileNum, "BoxMiddleText=0," & PrintPageConfigs(1).BoxMiddleText.Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            PrintPageConfigs(2).BoxMiddleText.Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            PrintPageConfigs(3).BoxMiddleText.Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            PrintPageConfigs(4).BoxMiddleText.Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)) & "," & _
                            PrintPageConfigs(5).BoxMiddleText.Replace(",", ChrW(20)).Replace(vbNewLine, ChrW(21)))
        PrintLine(FileNum, "BoxPosition=0," & CInt(PrintPageConfigs(1).BoxPosition) & "," & _
                            CInt(PrintPageConfigs(2).BoxPosition) & "," & _
                            CInt(PrintPageConfigs(3).BoxPosition) & "," & _
                            CInt(PrintPageConfigs(4).BoxPosition) & "," & _
                            CInt(PrintPageConfigs(5).BoxPosition))
        PrintLine(FileNum, "ImagePath=0," & PrintPageConfigs(1).ImagePath & "," & _
                            PrintPageConfigs(2).ImagePath & "," & _
                            PrintPageConfigs(3).ImagePath & "," & _
                            PrintPageConfigs(4).ImagePath & "," & _
                            PrintPageConfigs(5).ImagePath)
        ' Boolean page settings such as Landscape and StretchImage are concatenated directly, so
        ' they appear as True or False.
        PrintLine(FileNum, "Landscape=0," & PrintPageConfigs(1).Landscape & "," & _
                            PrintPageConfigs(2).Landscape & "," & _
                            PrintPageConfigs(3).Landscape & "," & _
                            PrintPageConfigs(4).Landscape & "," & _
                            PrintPageConfigs(5).Landscape)
        PrintLine(FileNum, "LineColor=0," & ColorTranslator.ToOle(PrintPageConfigs(1).LineColor) & "," & _
                            ColorTranslator.ToOle(PrintPageConfigs(2).LineColor) & "," & _
                            ColorTranslator.ToOle(PrintPageConfigs(3).LineColor) & "," & _
                            ColorTranslator.ToOle(PrintPageConfigs(4).LineColor) & "," & _
                            ColorTranslator.ToOle(PrintPageConfigs(5).LineColor))
        PrintLine(FileNum, "LineStyle=0," & CInt(PrintPageConfigs(1).LineStyle) & "," & _
                            CInt(PrintPageConfigs(2).LineStyle) & "," & _
                            CInt(PrintPageConfigs(3).LineStyle) & "," & _
                            CInt(PrintPageConfigs(4).LineStyle) & "," & _
                            CInt(PrintPageConfigs(5).LineStyle))
        PrintLine(FileNum, "LineWidth=0," & PrintPageConfigs(1).LineWidth & "," & _
                            PrintPageConfigs(2).LineWidth & "," & _
                            PrintPageConfigs(3).LineWidth & "," & _
                            PrintPageConfigs(4).LineWidth & "," & _
                            PrintPageConfigs(5).LineWidth)
        PrintLine(FileNum, "marginBottom=0," & PrintPageConfigs(1).marginBottom & "," & _
                            PrintPageConfigs(2).marginBottom & "," & _
                            PrintPageConfigs(3).marginBottom & "," & _
                            PrintPageConfigs(4).marginBottom & "," & _
                            PrintPageConfigs(5).marginBottom)
        PrintLine(FileNum, "marginLeft=0," & PrintPageConfigs(1).marginLeft & "," & _
                            PrintPageConfigs(2).marginLeft & "," & _
                            PrintPageConfigs(3).marginLeft & "," & _
                            PrintPageConfigs(4).marginLeft & "," & _
                            PrintPageConfigs(5).marginLeft)
        PrintLine(FileNum, "marginLeft=0," & CDecimalWrite(PrintPageConfigs(1).marginLeft) & "," & _
                            CDecimalWrite(PrintPageConfigs(2).marginLeft) & "," & _
                            CDecimalWrite(PrintPageConfigs(3).marginLeft) & "," & _
                            CDecimalWrite(PrintPageConfigs(4).marginLeft) & "," & _
                            CDecimalWrite(PrintPageConfigs(5).marginLeft))
        PrintLine(FileNum, "marginRight=0," & CDecimalWrite(PrintPageConfigs(1).marginRight) & "," & _
                            CDecimalWrite(PrintPageConfigs(2).marginRight) & "," & _
                            CDecimalWrite(PrintPageConfigs(3).marginRight) & "," & _
                            CDecimalWrite(PrintPageConfigs(4).marginRight) & "," & _
                            CDecimalWrite(PrintPageConfigs(5).marginRight))
        PrintLine(FileNum, "marginTop=0," & CDecimalWrite(PrintPageConfigs(1).marginTop) & "," & _
                            CDecimalWrite(PrintPageConfigs(2).marginTop) & "," & _
                            CDecimalWrite(PrintPageConfigs(3).marginTop) & "," & _
                            CDecimalWrite(PrintPageConfigs(4).marginTop) & "," & _
                            CDecimalWrite(PrintPageConfigs(5).marginTop))
        PrintLine(FileNum, "Scaling=0," & PrintPageConfigs(1).Scaling & "," & _
                            PrintPageConfigs(2).Scaling & "," & _
                            PrintPageConfigs(3).Scaling & "," & _
                            PrintPageConfigs(4).Scaling & "," & _
                            PrintPageConfigs(5).Scaling)
        PrintLine(FileNum, "StretchImage=0," & PrintPageConfigs(1).StretchImage & "," & _
                            PrintPageConfigs(2).StretchImage & "," & _
                            PrintPageConfigs(3).StretchImage & "," & _
                            PrintPageConfigs(4).StretchImage & "," & _
                            PrintPageConfigs(5).StretchImage)
        PrintLine(FileNum, "PaperKind=0," & CInt(PrintPageConfigs(1).PaperKind) & "," & _
                            CInt(PrintPageConfigs(2).PaperKind) & "," & _
                            CInt(PrintPageConfigs(3).PaperKind) & "," & _
                            CInt(PrintPageConfigs(4).PaperKind) & "," & _
                            CInt(PrintPageConfigs(5).PaperKind))
        ' A line that trims to empty ends the block, the same end marker CopyDBField looks for.
        PrintLine(FileNum, " ")
    End Sub

    ''' <summary>
    ''' Writes the current graph format string on one line, with line breaks replaced by ChrW(21),
    ''' followed by the blank end line of the block.
    ''' </summary>
    Public Sub SaveGraphConfig(ByVal FileNum As Integer)
        On Error Resume Next
        PrintLine(FileNum, "CurrentGraphFormat =" & CurrentGraphFormat.Replace(vbNewLine, ChrW(21)))
        PrintLine(FileNum, " ")
    End Sub

    ''' <summary>
    ''' Writes the junction toolbox layout. In ToolboxData(1..29), each junction type has a
    ''' Position. A positive value means shown in the toolbox at that slot; a negative value means
    ''' hidden, with the magnitude giving its order among hidden tools. Four parallel lists are
    ''' written for shown tools and, when any exist, four for hidden tools valid for this
    ''' application. The shortcut display flags follow.
    ''' </summary>
    Public Sub SaveToolboxPref(ByVal FileNum As Integer)
        If EXE_Mode Then On Error Resume Next

        ' Find number of jct tools used & not used
        Dim NumToolsUsed As Integer
        Dim NumToolsNotUsed As Integer
        Dim i As Integer
        For i = 1 To 29
            If ToolboxData(i).Position > 0 Then NumToolsUsed = NumToolsUsed + 1
        Next
        PrintLine(FileNum, "NumberOfToolsUsed=" & NumToolsUsed)
        '     Find Used info
        Dim jctnumber(29) As Integer
        Dim IconIDs(29) As Integer
        Dim IconRotations(29) As Integer
        Dim IconColors(29) As Integer
        ' The arrays are indexed by Position, not by junction type, so each list comes out in
        ' toolbox order. Type 7 at Position 1 and type 4 at Position 2 give "ToolsUsed=7,4". Only
        ' slots 1 through NumToolsUsed are written, so a gap in positions would write 0 for the
        ' empty slot.
        For i = 1 To 29
            With ToolboxData(i)
                If .Position > 0 Then
                    jctnumber(.Position) = i
                    IconIDs(.Position) = .UserDefaultIcon
                    IconRotations(.Position) = .UserDefaultRotation
                    IconColors(.Position) = ColorTranslator.ToOle(.UserDefaultColor)
                End If
            End With
        Next
        Dim TextLine As String
        TextLine = "ToolsUsed="
        For i = 1 To NumToolsUsed
            If i > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(jctnumber(i))
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "ToolIcons="
        For i = 1 To NumToolsUsed
            If i > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(IconIDs(i))
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "ToolIconRotation="
        For i = 1 To NumToolsUsed
            If i > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(IconRotations(i))
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)
        TextLine = "ToolIconColor="
        For i = 1 To NumToolsUsed
            If i > 1 Then TextLine = TextLine & ","
            TextLine = TextLine & ToSTR(IconColors(i))
        Next
        TextLine = TextLine & ""
        PrintLine(FileNum, TextLine)

        ' Find Not Used info
        For i = 1 To 29
            ' Hidden tools are counted only for junction types valid for this application, while
            ' shown tools are counted regardless.
            If ToolboxData(i).Position < 0 And (IsJctTypeValidForApp(i)) Then
                NumToolsNotUsed = NumToolsNotUsed + 1
            End If
        Next
        PrintLine(FileNum, "NumberOfToolsNotUsed=" & NumToolsNotUsed)
        If NumToolsNotUsed > 0 Then
            Dim pos As Integer
            ' ReDim clears the arrays, so entries from the shown-tools pass cannot appear in the
            ' hidden-tools lists.
            ReDim jctnumber(29)
            ReDim IconIDs(29)
            ReDim IconRotations(29)
            ReDim IconColors(29)
            For i = 1 To 29
                With ToolboxData(i)
                    If .Position < 0 And (IsJctTypeValidForApp(i)) Then
                        ' Negating the position gives the slot: Position -3 fills index 3.
                        pos = (-.Position)
                        jctnumber(pos) = i
                        IconIDs(pos) = .UserDefaultIcon
                        IconRotations(pos) = .UserDefaultRotation
                        IconColors(pos) = ColorTranslator.ToOle(.UserDefaultColor)
                    End If
                End With
            Next
            TextLine = "ToolsNotUsed="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then TextLine = TextLine & ","
                TextLine = TextLine & ToSTR(jctnumber(i))
            Next
            TextLine = TextLine & ""
            PrintLine(FileNum, TextLine)
            TextLine = "ToolsNotUsedIcons="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then TextLine = TextLine & ","
                TextLine = TextLine & ToSTR(IconIDs(i))
            Next
            TextLine = TextLine & ""
            PrintLine(FileNum, TextLine)
            TextLine = "ToolsNotUsedIconRotation="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then TextLine = TextLine & ","
                TextLine = TextLine & ToSTR(IconRotations(i))
            Next
            TextLine = TextLine & ""
            PrintLine(FileNum, TextLine)
            TextLine = "ToolsNotUsedIconColor="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then TextLine = TextLine & ","
                TextLine = TextLine & ToSTR(IconColors(i))
            Next
            TextLine = TextLine & ""
            PrintLine(FileNum, TextLine)
        End If
        ' The shortcut flags are stored once, taken from ToolboxData(1), and written through CInt,
        ' so True is written as -1.
        PrintLine(FileNum, "ShowShortcutButton=" & CInt(ToolboxData(1).ShowShortcutButton))
        PrintLine(FileNum, "ShowShortcutLabel=" & CInt(ToolboxData(1).ShowShortcutLabel))
    End Sub

    ''' <summary>
    ''' Writes the parameter preferences. Numeric factors go through CDecimalWrite, and the default
    ''' elevation is written as its value and units separated by ", ".
    ''' </summary>
    Public Sub SaveParamPref(ByVal FileNum As Integer)
        If EXE_Mode Then On Error Resume Next

        PrintLine(FileNum, "HGL/Pressure= " & ParameterData.PressureType)
        PrintLine(FileNum, "Flow Rate= " & ParameterData.FlowType)
        PrintLine(FileNum, "Loss Model= " & ParameterData.LossType)
        PrintLine(FileNum, "Elevation Specified= " & ParameterData.ElevationSpecified)
        PrintLine(FileNum, "Default Elevation= " & CDecimalWrite(ToSTR(ParameterData.DefaultElevation)) & ", " & Trim(ParameterData.DefaultElevationUnits))
        ' TankDefaultUseElevation is an integer flag; any nonzero value is written as True through
        ' CBooleanWrite.
        PrintLine(FileNum, "TankUseElev= " & CBooleanWrite(ParameterData.TankDefaultUseElevation <> 0))
        PrintLine(FileNum, "PipeDesign= " & CDecimalWrite(ToSTR(ParameterData.DesignFactorPipe)))
        PrintLine(FileNum, "PipeDesignLosses= " & CDecimalWrite(ToSTR(ParameterData.DesignFactorPipeLosses)))
        PrintLine(FileNum, "PipeDesignHeatTransfer= " & CDecimalWrite(ToSTR(ParameterData.DesignFactorHeatTransfer)))
        PrintLine(FileNum, "JctDesign= " & CDecimalWrite(ToSTR(ParameterData.DesignFactorJct)))
        PrintLine(FileNum, "PumpDesign= " & CDecimalWrite(ToSTR(ParameterData.DesignFactorPump)))
        PrintLine(FileNum, "UseLastPipe= " & ToSTR(ParameterData.UseLastPipeAsDefault))
        PrintLine(FileNum, "LastMaterial= " & ParameterData.LastMaterial)
        PrintLine(FileNum, "LastSize= " & ParameterData.LastSize)
        PrintLine(FileNum, "LastType= " & ParameterData.LastType)
        PrintLine(FileNum, "DefaultMaterial= " & ParameterData.DefaultMaterial)
    End Sub

    ''' <summary>
    ''' Writes one "category = favorites" line for each add-loss category from Elbow through Other,
    ''' in enum order, using the category text and AddLossMgr's favorite string for that category.
    ''' </summary>
    Public Sub SaveFittingAndLossesFavorites(ByVal FileNum As Integer)
        For i As CAddLoss.addlossCatEnum = CAddLoss.addlossCatEnum.addlossCatElbow To CAddLoss.addlossCatEnum.addlossCatOther
            Dim tempstr As String = AddLossMgr.GetAddLossCatText(i, 0)
            tempstr = tempstr & " = " & AddLossMgr(i).BuildFavoriteString
            PrintLine(FileNum, tempstr)
        Next
    End Sub
    ''' <summary>
    ''' Asks for a new model file name, makes it the current project and saves under it. Cancel sets
    ''' Cancel_Op to True; on success, Cancel_Op is left as the caller passed it. The recent-files
    ''' list, fluid list and window captions are refreshed only in the full version and in demo
    ''' option 2.
    ''' </summary>
    Public Sub SaveProjectAsDialog(ByRef Cancel_Op As Boolean)
        Dim CancelError As Boolean
        Dim savescenarioID As Integer

        Dim OldProjectName As String = ProjectName
        Dim OldProjectPathName As String = ProjectPathName
        With FORMMDI.CMDialogSave
            .OverwritePrompt = True
            .CheckPathExists = True
            .ShowHelp = True
            .Title = "Save As"
            .Filter = "PSIM (*.psm)|*.psm"
            .FilterIndex = 1
            .DefaultExt = "psm"
            .FileName = "*.psm"
            If ProjectName <> "Untitled" Then
                .FileName = ProjectName
            Else
                .FileName = ""
            End If
            .InitialDirectory = CurDir()
            CancelError = (.ShowDialog = System.Windows.Forms.DialogResult.Cancel)
        End With 'FORMMDI.CMDialog
        If CancelError Then
            Cancel_Op = True
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' 2. Change the name of the current scenario & project info
        savescenarioID = (Len(FORMMDI.CMDialogSave.FileName))
        ' The project path changes before saving because SaveBuildFile writes to ProjectPathName,
        ' and LockBuildFile compares it with ProjectPathNamePrev.
        ProjectPathName = FORMMDI.CMDialogSave.FileName
        ProjectName = RightX(FORMMDI.CMDialogSave.FileName, Math.Max(InStrRev(FORMMDI.CMDialogSave.FileName, "\"), InStrRev(FORMMDI.CMDialogSave.FileName, "/")))

        ' Save the new project
        COMPDATA.GeneralPref.NumBackups = -COMPDATA.GeneralPref.NumBackups
        SaveBuildFile(0, 0, True)
        LockBuildFile(True)
        COMPDATA.GeneralPref.NumBackups = -COMPDATA.GeneralPref.NumBackups
        'Finally, update the project INI file and windows
        If DemoType = 0 Or DemoType = 2 Then
            Update_INI_LastFiles()
            Update_LastFileOnMenus()
            Write_INI_Lastfiles()
            UpdateRecentFluidList()
            WORKMOD.SetWindowCaptions()
        End If
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Saves to the current path, or goes through Save As when the project is still Untitled,
    ''' compared case-insensitively after trimming. A direct save always sets Cancel_Op to False.
    ''' </summary>
    Public Sub SaveProjectDialog(ByRef Cancel_Op As Boolean)
        If ToUpperAFT(Trim(ProjectName)) = "UNTITLED" Then
            SaveProjectAsDialog(Cancel_Op)
        Else
            Cancel_Op = False
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            SaveBuildFile(0, 0, True)
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Writes only the blank separator and the "[REFERENCE]" heading; no reference text follows it
    ''' here.
    ''' </summary>
    Private Sub SaveReferences(ByVal FileNum As Integer)
        PrintLine(FileNum, " ")
        PrintLine(FileNum, "[REFERENCE]")
    End Sub

    Public Sub SaveSuperfile()
    End Sub

    ''' <summary>
    ''' Writes the custom units first, then the unit system, the SI default flag and the preferred
    ''' units, then the unit configuration. The preferred units are indices 0 through 40: 41 values
    ''' joined by commas, with none after the last.
    ''' </summary>
    Public Sub SaveUnitPref(ByVal FileNum As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim index As Integer
        Dim TextLine As String

        WriteCustomUnits(FileNum)
        PrintLine(FileNum, "Unit System= " & ParameterData.UnitSystem)
        PrintLine(FileNum, "SI Defaults= " & ParameterData.SIDefault)
        TextLine = "Preferred Units= "
        For index = 0 To 40
            TextLine = TextLine & ParameterData.PreferredUnits(index)
            If index < 40 Then TextLine = TextLine & ","
        Next
        PrintLine(FileNum, TextLine)

        WriteUnitConfig(FileNum)
    End Sub

    ''' <summary>
    ''' Writes the visual report settings: show options, refresh and digit settings, three fonts, up
    ''' to two color maps, and the pipe and junction parameter lists. Index 1 of the parameter
    ''' arrays holds the output parameters and index 0 the input parameters, matching the Output and
    ''' Input keys.
    ''' </summary>
    Public Sub SaveVisualPref(ByVal FileNum As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim CurrRow As Integer
        Dim CurrCol As Integer
        Dim TextLine As String

        TextLine = "VRShowOptions= "
        ' The show option list starts with four literal zeros before the twelve flags, so the
        ' flags sit in positions 5 through 16.
        TextLine = TextLine & "0,0,0,0,"
        TextLine = TextLine & ToSTR(VisualOutput.ShowTitle) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowFilename) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowComment) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowUnits) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowOnFirstPipe) & ","
        TextLine = TextLine & ToSTR(VisualOutput.UseClosedSymbols) & ","
        TextLine = TextLine & ToSTR(VisualOutput.UseClosedStyle) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowBackgroundPicture) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowGrid) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowScenarioName) & ","
        TextLine = TextLine & ToSTR(VisualOutput.ShowTime) & ","
        TextLine = TextLine & ToSTR(VisualOutput.VRShowLinkedPipes)
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "AutoRefresh= " & ToSTR(VisualOutput.AutoRefresh))
        PrintLine(FileNum, "VRNumDigits= " & ToSTR(VisualOutput.Digits))
        PrintLine(FileNum, "VRFont= " & VisualOutput.Font.Name)
        TextLine = "VRFontStyle= " & ToSTR(VisualOutput.Font.Size) & ","
        TextLine = TextLine & ToSTR(VisualOutput.Font.Bold) & ","
        TextLine = TextLine & ToSTR(VisualOutput.Font.Italic)
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "VRTitleFont= " & VisualOutput.TitleFont.Name)
        TextLine = "VRTitleFontStyle= " & ToSTR(VisualOutput.TitleFont.Size) & ","
        TextLine = TextLine & ToSTR(VisualOutput.TitleFont.Bold) & ","
        TextLine = TextLine & ToSTR(VisualOutput.TitleFont.Italic)
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "VRLegendFont= " & VisualOutput.LegendFont.Name)
        TextLine = "VRLegendFontStyle= " & ToSTR(VisualOutput.LegendFont.Size) & ","
        TextLine = TextLine & ToSTR(VisualOutput.LegendFont.Bold) & ","
        TextLine = TextLine & ToSTR(VisualOutput.LegendFont.Italic)
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "VRColorMapOptions= " & VisualOutput.VRColorMapOptions)
        For CurrRow = 0 To 1
            PrintLine(FileNum, "VRNumColorMaps" & ToSTR(CurrRow) & "= " & VisualOutput.VRColorMaps(CurrRow))
            ' A color map with n entries writes its values, operations and colors as n
            ' comma-joined items: items 1 to n-1 each followed by a comma, then item n. For n = 3
            ' the value line reads "v1,v2,v3". A map with no entries writes only its count line.
            If VisualOutput.VRColorMaps(CurrRow) > 0 Then
                PrintLine(FileNum, "VRColorMapParam" & ToSTR(CurrRow) & "= " & VisualOutput.VRColorMapParam(CurrRow) & ", " & VisualOutput.VRColorMapUnits(CurrRow))
                PrintLine(FileNum, "VRColorMapAbsolute" & ToSTR(CurrRow) & "= " & VisualOutput.VRColorMapAbs(CurrRow))
                TextLine = "VRColorMapValue" & ToSTR(CurrRow) & "= "
                For CurrCol = 1 To VisualOutput.VRColorMaps(CurrRow) - 1
                    TextLine = TextLine & ToSTR(VisualOutput.VRColorMapValue(CurrRow, CurrCol)) & ","
                Next
                TextLine = TextLine & ToSTR(VisualOutput.VRColorMapValue(CurrRow, VisualOutput.VRColorMaps(CurrRow)))
                PrintLine(FileNum, TextLine)
                TextLine = "VRColorMapOperation" & ToSTR(CurrRow) & "= "
                For CurrCol = 1 To VisualOutput.VRColorMaps(CurrRow) - 1
                    TextLine = TextLine & ToSTR(VisualOutput.VRColorMapOper(CurrRow, CurrCol)) & ","
                Next
                TextLine = TextLine & ToSTR(VisualOutput.VRColorMapOper(CurrRow, VisualOutput.VRColorMaps(CurrRow)))
                PrintLine(FileNum, TextLine)
                TextLine = "VRColorMapColor" & ToSTR(CurrRow) & "= "
                For CurrCol = 1 To VisualOutput.VRColorMaps(CurrRow) - 1
                    TextLine = TextLine & ToSTR(VisualOutput.VRColorMapColor(CurrRow, CurrCol)) & ","
                Next
                TextLine = TextLine & ToSTR(VisualOutput.VRColorMapColor(CurrRow, VisualOutput.VRColorMaps(CurrRow)))
                PrintLine(FileNum, TextLine)
            End If
        Next
        PrintLine(FileNum, "VROutputFilter= " & ToSTR(VisualOutput.VRParamFilter(1)))
        ' Parameter lists start with their count; two output pipe parameters, 3 and 8, give
        ' "VRPipeOutput= 2,3,8 " with a trailing space.
        TextLine = "VRPipeOutput= " & ToSTR(VisualOutput.NumPipeParams(1))
        For CurrCol = 1 To VisualOutput.NumPipeParams(1)
            TextLine = TextLine & "," & ToSTR(VisualOutput.PipeParameters(1, CurrCol))
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)
        TextLine = "VRPipeOutputUnits= " & ToSTR(VisualOutput.NumPipeParams(1))
        For CurrCol = 1 To VisualOutput.NumPipeParams(1)
            TextLine = TextLine & "," & VisualOutput.PipeUnits(1, CurrCol)
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)

        TextLine = "VRJctOutput= " & ToSTR(VisualOutput.NumJctParams(1))
        For CurrCol = 1 To VisualOutput.NumJctParams(1)
            TextLine = TextLine & "," & ToSTR(VisualOutput.JctParameters(1, CurrCol))
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)
        TextLine = "VRJctOutputUnits= " & ToSTR(VisualOutput.NumJctParams(1))
        For CurrCol = 1 To VisualOutput.NumJctParams(1)
            TextLine = TextLine & "," & VisualOutput.JctUnits(1, CurrCol)
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)

        PrintLine(FileNum, "VRInputFilter= " & ToSTR(VisualOutput.VRParamFilter(0)))
        TextLine = "VRPipeInput= " & ToSTR(VisualOutput.NumPipeParams(0))
        For CurrCol = 1 To VisualOutput.NumPipeParams(0)
            TextLine = TextLine & "," & ToSTR(VisualOutput.PipeParameters(0, CurrCol))
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)

        ' Str puts a leading space before a non-negative number, so with two parameters this line
        ' starts "VRJctInput=  2".
        TextLine = "VRJctInput= " & Str(VisualOutput.NumJctParams(0))
        For CurrCol = 1 To VisualOutput.NumJctParams(0)
            TextLine = TextLine & "," & ToSTR(VisualOutput.JctParameters(0, CurrCol))
        Next
        TextLine = TextLine & " "
        PrintLine(FileNum, TextLine)
    End Sub

    ''' <summary>
    ''' Opens a model chosen by the user, first offering to save unsaved changes. Any answer other
    ''' than Cancel or Yes discards the current scenario's unsaved state and deletes its unsaved
    ''' output files. BrowseToFile writes the chosen path and name straight into ProjectPathName and
    ''' ProjectName. Only after that are the current model objects cleared and the file read through
    ''' OpenNamedBuildFile.
    ''' </summary>
    Public Sub OpenProjectDialog()
        Dim OldProjectName As String
        Dim response As Integer
        Dim promptstr As String
        Dim Cancel_Op As Boolean

        OldProjectName = ProjectName

        ' 1. Deal with old scenario first (if it hasn't been saved)
        If Not ModelSavedFlag And Not ViewerVersion Then
            promptstr = "Save changes to '" & OldProjectName & "'?"
            response = MsgBox(promptstr, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, AFTAppName)
            If response = MsgBoxResult.Cancel Then Return
            ' Yes, save the active file
            If response = MsgBoxResult.Yes Then
                SaveProjectDialog(Cancel_Op)
                ' A cancelled Save As keeps the current model open and stops the open.
                If Cancel_Op Then Return
            Else
                COMPDATA.ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                COMPDATA.ScenarioMgr.DeleteAllUnSavedOutFiles()
            End If
        End If

        ' 2. Open a new project file
        If BrowseToFile("Open Model", ProjectPathName, ProjectName) <> Windows.Forms.DialogResult.OK Then Return

        ' Clear the current model objects and initialize
        ClearModelObjects()
        ClearOutputWindows(False, False, False, False, False)
        InitializeProjectObjects()

        ' 3. Read the model file
        OpenNamedBuildFile()

        ' 6. Other Project initialization
        FORMWorkspace.SaveLastWorkspaceView(False)
    End Sub

    Public Function OpenSuperfile() As Boolean
    End Function

    ''' <summary>
    ''' Blocked in demo option 1. Otherwise it prints through PrintReport with the printer form set
    ''' to the technical resources window. SetBasicPrinterProperties gets its default 0, which turns
    ''' off all optional print flags.
    ''' </summary>
    Public Sub PrintGraphDialog()
        If DemoType = 1 Then
            Dim MessageText As String = "You cannot print graphs in Demo Option 1."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
        Else
            SetBasicPrinterProperties()
            My.Forms.PrinterForm.PrimaryWindow = PrimaryWindowEnum.TECHNICAL_RESOURCES_WINDOW
            PrintReport(CType(-1, ExportEnum))
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other print dialogs here, printing model data has no demo option check.
    ''' </summary>
    Public Sub PrintInputDialog()
        My.Forms.PrinterForm.PrimaryWindow = PrimaryWindowEnum.MODEL_DATA_WINDOW
        SetBasicPrinterProperties()
        PrintReport(CType(-1, ExportEnum))
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub PrintOutputDialog()
        If DemoType = 1 Then
            Dim MessageText As String = "You cannot print output in Demo Option 1."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
        Else

            My.Forms.PrinterForm.PrimaryWindow = PrimaryWindowEnum.OUTPUT_WINDOW
            SetBasicPrinterProperties()
            PrintReport(CType(-1, ExportEnum))
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Shows the printer setup dialog and reports any nonzero Err.Number other than 2 through
    ''' CMDialogErrorCheck.
    ''' </summary>
    Private Sub PrintSetupDialog()
        Dim CMDialogPrinterError As String
        With FORMMDI.CMDialogPrint
            .ShowHelp = True
            .ShowDialog()
        End With 'CMDialogPrint
        If Err.Number = 2 Then Exit Sub 'This is the "Print Setup dialog has been canceled" message
        ' Something Wrong
        If Err.Number <> 0 Then
            CMDialogPrinterError = "The following error occurred while accessing printer setup:" & vbNewLine & vbNewLine
            CMDialogPrinterError = CMDialogPrinterError & Space(6) & CMDialogErrorCheck(Err.Number)
            MsgBox(CMDialogPrinterError, MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Visual report printing passes its window to SetBasicPrinterProperties, so the monochrome,
    ''' background and grid settings follow the visual window.
    ''' </summary>
    Public Sub PrintVisualResultsDialog()
        If DemoType = 1 Then
            Dim MessageText As String = "You cannot print Visual Report window in Demo Option 1."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
        Else
            My.Forms.PrinterForm.PrimaryWindow = PrimaryWindowEnum.VRESULT_WINDOW
            SetBasicPrinterProperties(PrimaryWindowEnum.VRESULT_WINDOW)
            PrintReport(CType(-1, ExportEnum))
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Workspace printing takes its flags from the workspace window. Any exception while printing
    ''' is caught and discarded, so the user sees no message.
    ''' </summary>
    Public Sub PrintWorkspaceDialog()

        'Show the custom print form
        Try
            Dim LocalPrinterform As PrinterForm = My.Forms.PrinterForm
            LocalPrinterform.PrimaryWindow = PrimaryWindowEnum.WORKSPACE_WINDOW
            SetBasicPrinterProperties(PrimaryWindowEnum.WORKSPACE_WINDOW)
            PrintReport(CType(-1, ExportEnum))

            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole model file to ProjectPathName, or into the already open SuperfileNum when
    ''' that is positive. Demo options 1 and 3 and the viewer refuse to save. Sections follow a
    ''' fixed order: header and [APPLICATION], print page config, graph format, workspace, units,
    ''' graph groups and sets, scenario manager, losses, raw data, references. Their headings match
    ''' the ones OpenBuildFile searches for. StartingScenarioIndex 0 writes all scenarios; a
    ''' positive index writes from that scenario, with its children when IncludeChildren is set.
    ''' </summary>
    Public Sub SaveBuildFile(ByVal SuperfileNum As Integer, ByVal StartingScenarioIndex As Integer, ByVal IncludeChildren As Boolean)

        Dim BuildTmpPath As String = "" ' contains path name of temporary build file.

        If DemoType = 1 Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim MessageText As String = "Cannot save input files with Demo Option 1."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            Exit Sub
        End If

        If DemoType = 3 Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim MessageText As String = "Cannot save over the Sample input files with Demo Option 3."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            Exit Sub
        End If

        If ViewerVersion Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim MessageText As String = "Cannot save input files with the Viewer."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(MessageText, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            Exit Sub
        End If

        ' make a backup copy of the model file before save
        If COMPDATA.GeneralPref.NumBackups > 0 And Not BatchFlagConvertFiles Then
            FORMMDI.displayStatus("Creating Backup File")
            IOFILES.BackupModelFile()
        End If
        ' 1. Open an input file structure
        Dim FileNum As Integer
        ' With a superfile number the caller owns the file: it is neither opened nor closed here,
        ' and ModelSavedFlag is left unchanged.
        If SuperfileNum > 0 Then
            FileNum = SuperfileNum
        Else
            ' A failed open, for example on a read-only file, is reported and ends the save before
            ' anything is written.
            Try
                Delay(1)
                FileNum = FreeFile()
                FileOpen(FileNum, ProjectPathName, OpenMode.Output)
            Catch ex As System.Exception

                MsgBox("Failed to open file (may be read-only): " & ProjectPathName, MsgBoxStyle.OkOnly, AFTAppName)
                Exit Sub
            End Try
        End If

        WriteXMLModelFile()

        ' 2. Save appl name, version, license number info
        FORMMDI.displayStatus("Saving File - Header Information")
        ' FileOK later reads this first line to tell the source application and version.
        PrintLine(FileNum, ToUpperAFT(GetAppVersionString(5)) & " " & ToUpperAFT(GetAppVersionString(1)) & " INPUT FILE") ' long version
        PrintLine(FileNum, "")
        PrintLine(FileNum, "[APPLICATION]")
        PrintLine(FileNum, "AppName= " & AppName)
        PrintLine(FileNum, "Version= " & AppVersion)
        PrintLine(FileNum, "License Number= " & AppLicenseNum)
        PrintLine(FileNum, "Original Version= " & ProjectOrigAppVer)
        PrintLine(FileNum, "App Protection Type = " & CStr(ProtectionMode))
        ' The key type line is written only in USB key protection mode.
        If ProtectionMode = protectmodeEnum.protectmodeUSBKey Then
            PrintLine(FileNum, "App Key Type = " & CStr(AppKeyType))
        End If
        PrintLine(FileNum, "App Protection ID = " & AppProtectionID)
        ' 2a. Save print page config
        FORMMDI.displayStatus("Saving File - Print Page Config")
        PrintLine(FileNum, " ")
        PrintLine(FileNum, DatabaseObj(1).GetDBSectionHeader(23, False))
        SavePrintPageConfig(FileNum)


        FORMMDI.displayStatus("Saving File - Graph Format")
        PrintLine(FileNum, " ")
        PrintLine(FileNum, DatabaseObj(1).GetDBSectionHeader(21, False))
        SaveGraphConfig(FileNum)

        ' 3. Save workspace preferences
        FORMMDI.displayStatus("Saving File - Workspace Preferences")
        PrintLine(FileNum, " ")
        PrintLine(FileNum, DatabaseObj(1).GetDBSectionHeader(5, False))
        IOFILES.SaveWorkspacePref(FileNum)

        ' 5. Save unit preferences
        FORMMDI.displayStatus("Saving File - Unit Preferences")
        PrintLine(FileNum, " ")
        PrintLine(FileNum, DatabaseObj(1).GetDBSectionHeader(8, False))
        SaveUnitPref(FileNum)

        'Save graph groups
        FORMMDI.displayStatus("Saving File - Graph Groups")
        ' No heading is written here for graph groups and graph sets; their Save methods are
        ' called directly.
        CGraphGroup.SaveAllGraphGroups(FileNum)

        'save graph list items
        FORMMDI.displayStatus("Saving File - Graph List Items")
        CGraphSet.SaveAllGraphSets(FileNum)

        ' 10. Save Scenario Manager parameters 
        FORMMDI.displayStatus("Saving File - Scenario Manager Parameters")
        PrintLine(FileNum, " ")
        ' DemoType 2 writes the heading with two spaces; CheckForDemo2File looks for exactly that
        ' spelling to classify the file on the next open.
        If DemoType = 2 Then
            PrintLine(FileNum, "[SCENARIO  MANAGER]")
        Else
            PrintLine(FileNum, "[SCENARIO MANAGER]")
        End If
        ' A full save first pushes the current scenario's edits into the scenario manager through
        ' UpdateCurrentScenario, then writes it.
        If StartingScenarioIndex = 0 Then
            ScenarioMgr.UpdateCurrentScenario(True)
            ScenarioMgr.SaveScenarioManager(FileNum)
        Else
            ScenarioMgr.WriteScenariosStartingAt(FileNum, StartingScenarioIndex, IncludeChildren)
        End If

        FORMMDI.displayStatus("Saving File - User Fittings & Losses")
        AddLossMgr.WriteUsedLosses(FileNum)

        FORMMDI.displayStatus("Saving File - Raw Data References")
        RawDataManager.WriteAllRawDataSets(FileNum)

        If StartingScenarioIndex = 0 Then
            RawDataManager.WriteAllRawDataReferences(FileNum, False)
        Else
            RawDataManager.WriteAllRawDataReferences(FileNum, True)
        End If

        SaveReferences(FileNum)

        ' Only a standalone save closes the file and marks the model saved.
        If SuperfileNum = 0 Then
            FileClose(FileNum)
            ModelSavedFlag = True
        End If

        FORMMDI.displayStatus("Saving File - Resetting File Lock")
        ' This call usually returns at once because the path is already locked; after a Save As it
        ' moves the lock to the new path.
        LockBuildFile(True)
        FORMMDI.displayStatus(" ")
    End Sub

    Public Sub OpenGraphData()
    End Sub

    ''' <summary>
    ''' Opens the model at ProjectPathName with the main window disabled for the duration. It clears
    ''' the workspace diagram and runs OpenBuildFile. On ErrorFlag 0 it refreshes captions, menus,
    ''' every junction and pipe label, the recent-files INI list and the toolbox. ErrorFlag -1
    ''' starts a new empty model, and a positive value left by LoadReference takes neither branch.
    ''' Afterwards the workspace is marked changed, made active and re-enabled in every case.
    ''' </summary>
    Public Sub OpenNamedBuildFile()
        FORMMDI.SetAppEnabled(False)
        If EXE_Mode Then On Error Resume Next
        Dim ErrorFlag As Integer = 0
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The model starts as saved, and the output path is cleared so that SaveOutputFileDialog
        ' cannot write this model's report over the previous model's file.
        ModelSavedFlag = True
        ' The output file of the model opened before is not this model's.
        OutputFilePathName = ""
        ' When ErrorTrap is False, error trapping is off around OpenBuildFile so read failures
        ' surface; in EXE mode it is turned back on afterwards.
        If Not ErrorTrap Then On Error GoTo 0
        FORMWorkspace.DiagramWS.RENVEVIAClear()
        OpenBuildFile(ErrorFlag)
        If EXE_Mode Then On Error Resume Next
        If ErrorFlag = 0 Then
            SetWindowCaptions()     ' Writes new file name in workspace window caption 
            UpdateEditMenus()
            UpdateWorkspaceLabelFonts()
            UpdateWorkspaceLabels(0)
            For index1 As Integer = 1 To MaxJctIndex
                JctObj(index1).UpdateJctLabel(True)
            Next
            For index1 As Integer = 1 To MaxPipeIndex
                PipeObj(index1).UpdateLabel(True)
            Next
            ' modify INI File
            Update_INI_LastFiles()
            Update_LastFileOnMenus()
            Write_INI_Lastfiles()
            UpdateRecentFluidList()
            ArrangeWorkspaceToolbox()
        ElseIf ErrorFlag = -1 Then
            FORMMDI.MNU_FileNew()
        End If
        WorkspaceChangeFlag = True
        FORMMDI.SetActiveForm(FORMWorkspace)
        FORMMDI.SetAppEnabled(True)
    End Sub

    '-- Output results to Grid control
    Private Sub SaveOutputGrid(ByVal FileNum As Integer, ByVal Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        ' Writes a grid as fixed-width text in blocks of at most five data columns, each block
        ' repeating column 0 as the row label. Row 0 headers are split at vbNewLine into up to
        ' three lines, and hidden columns (width 0) get empty header text. Every cell is
        ' right-aligned so that it ends at its column's position in ColStart. Column widths come
        ' from FindMaxColumnCharacters, which also trims the cells in place.
        Dim ColIndex As Integer
        Dim DestChar As Integer
        Dim BlockStart As Integer
        Dim BlockRow As Integer
        Dim BlockCol As Integer
        Dim DestString As String
        With Grid1
            Dim ColStart(.Cols - 1) As Integer
            Dim FieldLen(.Cols - 1) As Integer
            Dim FieldText(.Cols - 1, 3) As String
            ' HeaderLines sets how many of the three split header lines are printed for each
            ' block.
            Dim HeaderLines As Integer = PrinterMod.GetGridNumberHeaderLines(Grid1)
            ' row is not assigned before the header loop, so it is 0 there and the header text
            ' comes from row 0.
            Dim row As Integer
            For ColIndex = 0 To .Cols - 1
                DestChar = InStr(.get_TextMatrix(row, ColIndex), vbNewLine)
                DestString = .get_TextMatrix(row, ColIndex)
                If DestChar = 0 And .ColumnCollection.Item(ColIndex).Width > 0 Then
                    FieldText(ColIndex, 1) = Trim(DestString)
                    FieldText(ColIndex, 2) = ""
                    FieldText(ColIndex, 3) = ""
                ElseIf .ColumnCollection.Item(ColIndex).Width > 0 Then
                    FieldText(ColIndex, 1) = Trim(Strings.Left(DestString, DestChar - 1))
                    DestString = Trim(RightX(DestString, DestChar + 1))

                    DestChar = InStr(DestString, vbNewLine)
                    If DestChar = 0 Then
                        FieldText(ColIndex, 2) = Trim(DestString)
                        FieldText(ColIndex, 3) = ""
                    Else
                        FieldText(ColIndex, 2) = Trim(Strings.Left(DestString, DestChar - 1))
                        DestString = Trim(RightX(DestString, DestChar + 1))
                        FieldText(ColIndex, 3) = Trim(DestString)
                    End If
                Else
                    FieldText(ColIndex, 1) = ""
                    FieldText(ColIndex, 2) = ""
                    FieldText(ColIndex, 3) = ""
                End If
            Next
            .Row = 0

            ' Now print to file
            ' 1. Find Col Widths
            FieldLen(0) = 5
            ColIndex = 0
            ' Each block takes up to five columns after the current one. With 12 columns (0 to
            ' 11), the blocks are 1–5, 6–10 and 11, and the loop stops once ColIndex reaches 11. A
            ' grid with only column 0 writes nothing, because ColIndex already equals Cols - 1.
            Do While ColIndex <> .Cols - 1
                If ColIndex + 5 <= .Cols - 1 Then
                    BlockStart = ColIndex + 1
                    ColIndex = ColIndex + 5
                Else
                    BlockStart = ColIndex + 1
                    ColIndex = .Cols - 1
                End If

                ' For each block, ColStart(BlockStart - 1) is reset to the label column's width
                ' plus 1, so every block starts again at the left margin.
                ColStart(BlockStart - 1) = CInt(FindMaxColumnCharacters(Grid1, 0)) + 1
                For BlockRow = 1 To HeaderLines
                    Print(FileNum, FieldText(0, BlockRow))
                    For BlockCol = BlockStart To ColIndex
                        FieldLen(BlockCol) = CInt(FindMaxColumnCharacters(Grid1, BlockCol)) + 2
                        ' Each column ends FieldLen characters after the previous one, and TAB
                        ' moves to that end minus the text length, which right-aligns the text. A
                        ' label width of 7 gives ColStart(0) = 8. A column whose longest text is
                        ' 10 gets FieldLen 12 and ColStart 20, so "Flow" (4 characters) is printed
                        ' from position 16.
                        ColStart(BlockCol) = ColStart(BlockCol - 1) + FieldLen(BlockCol)
                        Print(FileNum, "", TAB(ColStart(BlockCol) - Len(FieldText(BlockCol, BlockRow))), _
                              FieldText(BlockCol, BlockRow))
                    Next
                    PrintLine(FileNum, " ")
                Next
                PrintLine(FileNum, " ")
                ' now the rest of the lines
                For row = 1 To .Rows - 1
                    Print(FileNum, TAB(ColStart(0) - Len(.get_TextMatrix(row, 0))), _
                          .get_TextMatrix(row, 0))
                    For BlockCol = BlockStart To ColIndex
                        Print(FileNum, TAB(ColStart(BlockCol) - Len(.get_TextMatrix(row, BlockCol))), _
                              .get_TextMatrix(row, BlockCol))
                    Next
                    PrintLine(FileNum, " ")
                Next row
                PrintLine(FileNum, "")
            Loop
        End With
    End Sub

    '-- Output results to List controls in both KMM & Windows UI's.
    Public Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As AFTListBox)
        ' Writes each entry of an AFTListBox's AFTList with Print, which adds no line terminator,
        ' then ends with an empty Print.
        Dim Index As Long
        With List1
            For Index = 0 To .AFTList.Count - 1
                Print(FileNum, .AFTList(Index))
            Next
            Print(FileNum, "")
        End With
    End Sub

    Public Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As System.Windows.Forms.ListBox)
        ' Writes each string item of a ListBox on its own line with PrintLine. An item that is not
        ' a string is not written, and Debugger.Break is called instead. SaveOutputFile uses this
        ' overload for the list boxes on its tab pages.
        Dim Index As Long
        With List1
            For Index = 0 To .Items.Count - 1
                If TypeOf (List1.Items(Index)) Is String Then
                    PrintLine(FileNum, .Items(Index).ToString)
                Else
                    Debugger.Break()
                End If
            Next
            Print(FileNum, "")
        End With
    End Sub

    ''' <summary>
    ''' Checks that ProjectPathName is a model file from a recognised application, showing its own
    ''' message for each failure. It refuses in demo option 1, when the file is missing, when the
    ''' first line names a superfile, or when the first line has no recognised "VERSION" prefix. It
    ''' returns the source application in OrigFileAppNum and the version parsed from the rest of the
    ''' line. A file from another application sets FileFromOtherApp and ErrorFlag -1; the function
    ''' then returns False in EXE mode and True otherwise, so OpenBuildFile can ask the user.
    ''' </summary>
    Private Function FileOK(ByVal FileNum As Integer, ByRef FileFromOtherApp As Boolean, ByRef OrigFileAppNum As appNumbers, ByRef OriginalFileVersion As Single, ByRef ErrorFlag As Integer) As Boolean
        ' 1. Verify that we are opening an input file, rather than a superfile
        Dim TitleStr As String
        Dim VerStr As String
        Dim ErrStr As String

        ' The defaults describe a file from the current application at version 0, and the function
        ' value stays True unless a check below fails.
        FileOK = True
        FileFromOtherApp = False
        OrigFileAppNum = appNumbers.appNumberCurrent
        OriginalFileVersion = 0

        ' 1.1 Make sure Demo users don't read files
        If DemoType = 1 Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrStr = "Cannot open input files with Demo Option 1."
            ErrStr = ErrStr & vbNewLine & vbNewLine & "Choose 'Change Demo Option' from the Help menu to select a different demo option."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(ErrStr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            ErrorFlag = -1
            Return False
        End If

        ' 2. Verify that we are opening an input file, rather than a superfile
        ' 2.4 Verify that we are not trying to open a file created by another app
        TitleStr = "Opening File"       ' For error message

        If Not FileExists(ProjectPathName) Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrStr = "The following file does not exist:"
            ErrStr = ErrStr & vbNewLine & vbNewLine & ProjectPathName
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(ErrStr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            ErrorFlag = -1
            Return False
        End If

        TitleStr = "Checking " & AppName & " Version"
        ' Peek at the first line in a file to get the Application & Version information.

        VerStr = ToUpperAFT(AFTFiles(FileNum).Lines(0).Trim())
        ' The trimmed, upper-cased first line of the file is tested against known prefixes. The
        ' superfile test finds the word anywhere in the line, while the others compare only the
        ' start of the line.
        If InStr(VerStr, "SUPERFILE", CompareMethod.Text) > 0 Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrStr = "Input file is a Superfile."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(ErrStr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            FileClose(FileNum)
            ErrorFlag = -1
            Return False
        ElseIf Left(VerStr, 18) = "AFT FATHOM VERSION" Then
            ' Each match strips its prefix, whose length is the number passed to Left, and leaves
            ' the version text for Val below.
            VerStr = Right(VerStr, Len(VerStr) - 18)
            OrigFileAppNum = appNumbers.appNumberFathom
        ElseIf Left(VerStr, 19) = "AFT MERCURY VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 19)
            OrigFileAppNum = appNumbers.appNumberMercury
        ElseIf Left(VerStr, 17) = "AFT ARROW VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 17)
            OrigFileAppNum = appNumbers.appNumberArrow
        ElseIf Left(VerStr, 17) = "AFT TITAN VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 17)
            OrigFileAppNum = appNumbers.appNumberTitan
        ElseIf Left(VerStr, 19) = "AFT IMPULSE VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 19)
            OrigFileAppNum = appNumbers.appNumberImpulse
        ElseIf Left(VerStr, 19) = "AFT XSTREAM VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 19)
            OrigFileAppNum = appNumbers.appNumberXStream
        ElseIf Left(VerStr, 12) = "PSIM VERSION" Then
            VerStr = Right(VerStr, Len(VerStr) - 12)
            OrigFileAppNum = appNumbers.appNumberPSIM
        Else
            ' 1.2 No other apps are recognized by PSIM
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrStr = "Input file is not an " & AFTAppName & " input file."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(ErrStr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            FileClose(FileNum)
            ErrorFlag = -1
            Return False
        End If

        ' Val reads the leading number and ignores what follows: a remainder of " 9.0 INPUT FILE"
        ' gives 9, and a remainder with no number gives 0.
        OriginalFileVersion = Val(VerStr)
        ' The source is compared with GetAppNumber(""); a different value marks the file as coming
        ' from another application.
        If OrigFileAppNum <> GetAppNumber("") Then FileFromOtherApp = True
        '	2.6 If not allowed, warn user & close file & exit
        If FileFromOtherApp Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ErrStr = AFTAppName & " cannot open the file."
            Dim MessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            Dim MessageBoxButtons As System.Windows.Forms.MessageBoxButtons
            Dim DefaultButton As Integer
            MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information
            MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            DefaultButton = -1
            ShowMessage(ErrStr, MessageBoxIcon, MessageBoxButtons, DefaultButton)
            ErrorFlag = -1
            If EXE_Mode Then Return False
            Return True
        End If

    End Function

    Private Function SetupNeededModules(ByVal GSCNeeded As Boolean, ByVal XTSNeeded As Boolean, ByVal SSLNeeded As Boolean, ByVal APSNeeded As Boolean, ByVal ANSNeeded As Boolean, ByVal PFANeeded As Boolean) As Boolean
    End Function

    Public Sub WriteXMLModelFile()
    End Sub

    ''' <summary>
    ''' Shows an open dialog for model files, starting in the current directory. On OK it writes the
    ''' full path and the bare file name into the ByRef arguments. Any other result returns Cancel
    ''' and leaves them untouched, and a pending Err.Number is reported unless the user simply
    ''' cancelled. DlgTitle is passed ByRef but only read.
    ''' </summary>
    Public Function BrowseToFile(ByRef DlgTitle As String, ByRef FullPath As String, ByRef FileName As String) As DialogResult
        Dim dialog As New OpenFileDialog
        AddHandler dialog.HelpRequest, AddressOf OnFileOPen_HelpClick
        Dim CMDialogOpenStr As String
        Dim DialogResult As DialogResult
        With dialog
            .ReadOnlyChecked = False
            .CheckFileExists = True
            .ShowHelp = True
            .Title = DlgTitle
            .Filter = "PSIM (*.psm)|*.psm|All (*.*)|*.*"
            .DefaultExt = ".psm"
            .FilterIndex = 1
            .FileName = "*.psm"
            Dim strCurrentDir As String = System.Environment.CurrentDirectory()
            ' The initial directory is given a trailing backslash when it does not already end
            ' with one.
            If Strings.Right(strCurrentDir, 1) <> "\" Then strCurrentDir = strCurrentDir & "\"
            .InitialDirectory = strCurrentDir
            DialogResult = .ShowDialog
        End With 'FORMMDI.CMDialogOpen

        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            FullPath = dialog.FileName
            FileName = dialog.SafeFileName
            Return DialogResult
        End If
        If Err.Number Then
            If DialogResult <> System.Windows.Forms.DialogResult.Cancel Then
                CMDialogOpenStr = "The following error occurred while opening the file:" & vbNewLine & vbNewLine
                CMDialogOpenStr = CMDialogOpenStr & Space(6) & CMDialogErrorCheck(Err.Number)
                MsgBox(CMDialogOpenStr, MsgBoxStyle.Exclamation, AFTAppName)
            End If
        End If
        Return System.Windows.Forms.DialogResult.Cancel
    End Function


    ''' <summary>
    ''' Returns the wait message shown while a license is searched for, naming the requested module,
    ''' or the application for any other ModuleEnum value.
    ''' </summary>
    Public Function GetCopyProtectionText(ByVal LocalModule As ModuleEnum) As String
        Select Case LocalModule
            Case ModuleEnum.ModuleGSC
                Return "Looking for GSC module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleSSL
                Return "Looking for SSL module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModulePFA
                Return "Looking for PFA module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleXTS
                Return "Looking for XTS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleAPS
                Return "Looking for APS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleANS
                Return "Looking for ANS module license. This may take a minute or two. Please wait."
            Case Else
                Return "Looking for application license. This may take a minute or two. Please wait."
        End Select
    End Function
End Module
