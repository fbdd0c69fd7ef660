Option Compare Text

Imports System.Windows.Forms

' The program's end and the File menu's files: closing the main window, reopening the open model,
' the recent files, the output file, the title after Save As, the web links and printing (a new model, the
' Visual Report).
<Collection("Program")>
Public Class FileExitTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal Display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Root As IntPtr, ByRef Parent As IntPtr, ByRef Children As IntPtr, ByRef Count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Name As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Name As String, ByVal OnlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Propagate As Boolean, ByVal Mask As IntPtr, ByVal XEvent() As Long) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer

    ' The top-level windows titled "PSIM - ...".
    Private Shared Function MainWindows(ByVal Display As IntPtr) As List(Of IntPtr)
        Dim Root, Parent, Children As IntPtr, Count As Integer, Name As IntPtr
        Dim Found As New List(Of IntPtr)
        XQueryTree(Display, XDefaultRootWindow(Display), Root, Parent, Children, Count)
        For i As Integer = 0 To Count - 1
            Dim W As IntPtr = Runtime.InteropServices.Marshal.ReadIntPtr(Children, i * IntPtr.Size)
            If XFetchName(Display, W, Name) <> 0 AndAlso Runtime.InteropServices.Marshal.PtrToStringAnsi(Name) Like "PSIM - *" Then Found.Add(W)
        Next
        Return Found
    End Function

    ' The session's thread answers the display's requests meanwhile (it may own the clipboard,
    ' which the program reads as it starts).
    Private Shared Sub Pump(ByVal Seconds As Integer)
        For i As Integer = 1 To Seconds * 10
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ' The program started as its users start it, its main window closed as the window manager
    ' closes it: the process ends.
    <Fact>
    Public Sub ClosingTheMainWindowEndsTheProgram()
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim Before As List(Of IntPtr) = MainWindows(Display)
        ' Settings of its own (in its own folder, by its maker, product and version), with the
        ' start-up dialog turned off as in the session.
        Dim Config As String = IO.Path.Combine(mSession.TempDir, "exitconfig")
        Dim Exe As FileVersionInfo = FileVersionInfo.GetVersionInfo(GetType(CodeBase.StartForm).Assembly.Location)
        Dim Folder As String = IO.Path.Combine(Config, Exe.CompanyName, Exe.ProductName, Exe.ProductVersion)
        IO.Directory.CreateDirectory(Folder)
        CodeBase.IOFILES.WritePrivateProfileString("General", "ShowStartUpWindow", "0", IO.Path.Combine(Folder, IO.Path.GetFileName(CodeBase.GlobalMod.PathObj(CodeBase.CommonFiles.PathTypeEnum.PSIMIniObj).FileNameAndPath)))
        Dim Info As New ProcessStartInfo("mono", """" & Exe.FileName & """")
        Info.UseShellExecute = False
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = Config
        Using Program As Process = Process.Start(Info)
            Try
                mSession.Run(
                    Sub()
                        Dim Window As IntPtr = IntPtr.Zero
                        Dim Waited As Integer
                        Do While Window = IntPtr.Zero And Waited < 120
                            Pump(1)
                            Waited += 1
                            Window = MainWindows(Display).Except(Before).FirstOrDefault()
                        Loop
                        Assert.NotEqual(IntPtr.Zero, Window)
                        Pump(3)
                        ' WM_PROTOCOLS with WM_DELETE_WINDOW, as a ClientMessage (33) of 32-bit format.
                        Dim XEvent(23) As Long
                        XEvent(0) = 33 : XEvent(3) = Display.ToInt64() : XEvent(4) = Window.ToInt64()
                        XEvent(5) = XInternAtom(Display, "WM_PROTOCOLS", False).ToInt64() : XEvent(6) = 32
                        XEvent(7) = XInternAtom(Display, "WM_DELETE_WINDOW", False).ToInt64()
                        XSendEvent(Display, Window, False, IntPtr.Zero, XEvent)
                        XFlush(Display)
                        For i As Integer = 1 To 60
                            If Program.HasExited Then Exit For
                            Pump(1)
                        Next
                        Assert.True(Program.HasExited, "The program still runs after its main window closed.")
                    End Sub, 240)
            Finally
                If Not Program.HasExited Then Program.Kill()
            End Try
        End Using
    End Sub

    ' File > recent file 1 while that model is open opens it again.
    <Fact>
    Public Sub RecentFileOneReopensTheOpenModel()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                mSession.OpenModel("SimpleNetwork")
                Assert.Equal(CodeBase.GlobalMod.ProjectPathName, CodeBase.GlobalMod.LastFile(1))
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(6).PerformClick()
                Assert.Equal(4, CodeBase.GlobalMod.MaxJctIndex)
                CodeBase.GlobalMod.ModelSavedFlag = True
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.GlobalMod.FORMMDI.MNU_FilePrevious(1)
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
                Assert.Equal(3, CodeBase.GlobalMod.MaxJctIndex)
                Assert.True(CodeBase.GlobalMod.FORMMDI.Visible)
            End Sub)
    End Sub

    ' The recent files of the settings show in the File menu as it first opens.
    <Fact>
    Public Sub TheFileMenuListsTheRecentFilesAsItOpens()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.LastFile(1) = IO.Path.Combine(mSession.TempDir, "Recent.psm")
                CodeBase.GlobalMod.FORMMenus.tb_File_Previous1.Visible = False
                Dim FileMenu As ToolStripMenuItem = CodeBase.GlobalMod.FORMMDI.ts_Main.Items.OfType(Of ToolStripMenuItem)().First(Function(I) I.Text = "&File")
                FileMenu.ShowDropDown()
                FileMenu.HideDropDown()
                Assert.True(CodeBase.GlobalMod.FORMMenus.tb_File_Previous1.Visible)
                Assert.Contains("Recent.psm", CodeBase.GlobalMod.FORMMenus.tb_File_Previous1.Text)
            End Sub)
    End Sub

    ' Analysis > Run Model with the output written to a file after the run; the progress window is
    ' answered here (closed early by the session, it would cancel the run): View Output once complete.
    Private Sub RunToFile()
        CodeBase.COMPDATA.OutputData.OutputToFile = 1
        Dim Answer As EventHandler = Sub()
                                         Dim Progress As CodeBase.IterateForm = CodeBase.GlobalMod.FORMIterate
                                         If Progress IsNot Nothing AndAlso Progress.Visible AndAlso Progress.Text = "Solution Progress - Complete" Then Progress.BTN_ViewOutput.PerformClick()
                                     End Sub
        ProgramSession.Answering = GetType(CodeBase.IterateForm)
        AddHandler Application.Idle, Answer
        Try
            CodeBase.GlobalMod.FORMMDI.MNU_AnalysisRun()
        Finally
            RemoveHandler Application.Idle, Answer
            ProgramSession.Answering = Nothing
        End Try
    End Sub

    ' With the output written to a file after each run, a second model opened and run writes its
    ' own file, not the first model's.
    <Fact>
    Public Sub ASecondModelRunWritesItsOwnOutputFile()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                mSession.OpenModel("SimpleNetwork")
                Dim FirstName As String = IO.Path.GetFileNameWithoutExtension(CodeBase.GlobalMod.ProjectName)
                RunToFile()
                Assert.Contains(FirstName, mSession.DialogsShown.Last())
                CodeBase.GlobalMod.ModelSavedFlag = True
                mSession.OpenModel("SimpleNetwork")
                Dim SecondName As String = IO.Path.GetFileNameWithoutExtension(CodeBase.GlobalMod.ProjectName)
                RunToFile()
                CodeBase.COMPDATA.OutputData.OutputToFile = 0
                Assert.Contains("Output sent to file", mSession.DialogsShown.Last())
                Assert.Contains(SecondName, mSession.DialogsShown.Last())
                Assert.DoesNotContain(FirstName, mSession.DialogsShown.Last())
            End Sub)
    End Sub

    ' A model file named without an extension, run with the output written to a file: the run
    ' writes a file of its own name (numbered, in the working folder, as in batch mode).
    <Fact>
    Public Sub AModelFileWithoutAnExtensionRunsToAFile()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                Dim Name As String = "NoExtension" & Guid.NewGuid().ToString("N")
                IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ProgramSession).Assembly.Location), "SimpleNetwork.psm"), IO.Path.Combine(mSession.TempDir, Name))
                CodeBase.GlobalMod.ProjectPathName = IO.Path.Combine(mSession.TempDir, Name)
                CodeBase.GlobalMod.ProjectName = Name
                CodeBase.Dialog.OpenNamedBuildFile()
                RunToFile()
                CodeBase.COMPDATA.OutputData.OutputToFile = 0
                Assert.Contains("Output sent to file", mSession.DialogsShown.Last())
                Assert.Contains(Name, mSession.DialogsShown.Last())
                IO.File.Delete(Name & "_1.dat")
            End Sub)
    End Sub

    ' File > Save As: the window title shows the file name, as after File > Open.
    <Fact>
    Public Sub SaveAsTitlesTheWindowWithTheFileName()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                mSession.OpenModel("SimpleNetwork")
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "SavedAs.psm")
                ' Mono's file dialog, answered as it waits: the name typed and Save clicked.
                Dim Save As FileDialog = CodeBase.GlobalMod.FORMMDI.CMDialogSave
                Dim Answer As EventHandler = Sub()
                                                 Dim Box As Control = GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Save)
                                                 If Box.FindForm() Is Nothing OrElse Not Box.FindForm().Visible Then Exit Sub
                                                 Box.Text = FileName
                                                 CType(GetType(FileDialog).GetField("openSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Save), Button).PerformClick()
                                             End Sub
                ProgramSession.Answering = GetType(Form)
                AddHandler Application.Idle, Answer
                Try
                    CodeBase.Dialog.SaveProjectAsDialog(False)
                Finally
                    RemoveHandler Application.Idle, Answer
                    ProgramSession.Answering = Nothing
                End Try
                Assert.True(IO.File.Exists(FileName))
                Assert.Equal("SavedAs.psm", CodeBase.GlobalMod.ProjectName)
                Assert.DoesNotContain(mSession.TempDir, CodeBase.GlobalMod.FORMMDI.Text)
            End Sub)
    End Sub

    ' Help > Check for Latest Release hands the web address to the system's opener (here a command of the
    ' test's own, first on the path, that writes down what it got).
    <Fact>
    Public Sub TheLatestReleaseLinkGoesToTheSystemsOpener()
        Dim Got As String = IO.Path.Combine(mSession.TempDir, "opened.txt")
        Dim Opener As String = IO.Path.Combine(mSession.TempDir, "xdg-open")
        IO.File.WriteAllText(Opener, "#!/bin/sh" & vbLf & "echo ""$1"" > ""$0.txt"" && mv ""$0.txt"" """ & Got & """" & vbLf)
        Process.Start("chmod", "+x """ & Opener & """").WaitForExit()
        Dim Path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", mSession.TempDir & ":" & Path)
        Try
            mSession.Run(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_HelpWebLatestRelease)
            For i As Integer = 1 To 100
                If IO.File.Exists(Got) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(IO.File.Exists(Got), "Nothing was started. Dialogs: " & String.Join(" | ", mSession.DialogsShown))
            Assert.Equal("http://www.association.example/tools", IO.File.ReadAllText(Got).Trim())
        Finally
            Environment.SetEnvironmentVariable("PATH", Path)
        End Try
    End Sub

    ' File > Print Preview of the Workspace of a new model, in the print window Preview (its progress window
    ' cancelled meanwhile), Close, then Print: the page is printed, not previewed again, and no progress window stays.
    <Fact>
    Public Sub ANewModelPrintsItsWorkspaceAfterAPreview()
        Dim Printed As New List(Of String)
        mSession.Run(
            Sub()
                ' As at the program's start, before any model was opened.
                CodeBase.PrinterMod.PrintPageConfigs.Clear()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMWorkspace)
                SettingsWindowsTests.OpenWindow(Of CodeBase.PrinterForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_FilePrint,
                    Sub(F)
                        ' The preview is closed here, once it has drawn its page.
                        ProgramSession.Answering = GetType(Form)
                        Dim Doc As Drawing.Printing.PrintDocument = CodeBase.PrinterMod.PrinterDoc
                        AddHandler Doc.PrintPage, Sub(s, e)
                                                      Printed.Add(If(e.Cancel, "cancelled", If(Doc.PrintController.IsPreview, "preview", "print")))
                                                      If Not Doc.PrintController.IsPreview Then Exit Sub
                                                      CodeBase.PrinterMod.PrinterCancel.BTN_Cancel.PerformClick()
                                                      For Each Preview As Form In Application.OpenForms.OfType(Of PrintPreviewDialog)().ToList()
                                                          Preview.BeginInvoke(New MethodInvoker(AddressOf Preview.Close))
                                                      Next
                                                  End Sub
                        F.BTN_Preview.PerformClick()
                        F.BTN_Print.PerformClick()
                    End Sub)
                Assert.Equal({"preview", "print"}, Printed)
                Assert.DoesNotContain(Application.OpenForms.OfType(Of CodeBase.CancelForm)(), Function(C) C.Visible)
            End Sub)
    End Sub

    ' File > Print of the Visual Report after a run: as for the Workspace, the title box goes back into the
    ' bottom margin (1.75 in less the 1 in box) and is switched off.
    <Fact>
    Public Sub TheVisualReportPrintsWithItsTitleBoxInTheMargin()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                Dim Options As New CodeBase.VisualOptionsForm
                Options.Show()
                Options.BTN_OK.PerformClick()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMVisual)
                SettingsWindowsTests.OpenWindow(Of CodeBase.PrinterForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_FilePrint,
                    Sub(F)
                        Assert.Equal({"0.75", "None"}, {F.TXT_MarginBottom.Text, F.CMB_BoxPosition.Text})
                        F.BTN_Cancel.PerformClick()
                    End Sub)
            End Sub)
    End Sub

End Class
