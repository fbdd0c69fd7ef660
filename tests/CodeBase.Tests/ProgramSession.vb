Option Compare Text

Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Windows.Forms

' The program started as its Main starts it (StartForm's Load sets everything up and shows the
' main window), on one thread of its own that runs the tests' steps in turn. Its settings live
' in a temporary folder, with the start-up dialog turned off there. A dialog that opens while a
' step runs is closed and its text kept, so a failing step reports instead of hanging.
Public Class ProgramSession
    Implements IDisposable

    Public ReadOnly TempDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cbsession_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DialogsShown As New List(Of String)
    ' Those shown while the program started.
    Public ReadOnly StartDialogs As New List(Of String)

    Private ReadOnly mSteps As New BlockingCollection(Of Action)
    Private ReadOnly mThread As Thread
    Private ReadOnly mGuard As System.Threading.Timer

    Public Sub New()
        IO.Directory.CreateDirectory(TempDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(TempDir, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(TempDir, "data"))
        mThread = New Thread(AddressOf RunSteps)
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.IsBackground = True
        mThread.Start()
        mGuard = New System.Threading.Timer(AddressOf CloseDialogs, Nothing, 500, 500)

        Run(Sub()
                ' Where the program keeps its settings file, by its own paths (the folder is made).
                CodeBase.CommonFiles.SetupGlobalPaths()
                Dim IniFile As String = CodeBase.GlobalMod.PathObj(CodeBase.CommonFiles.PathTypeEnum.PSIMIniObj).FileNameAndPath
                CodeBase.IOFILES.WritePrivateProfileString("General", "ShowStartUpWindow", "0", IniFile)
                Dim Start As New CodeBase.StartForm
                Start.Show()
                Application.DoEvents()
            End Sub)
        StartDialogs.AddRange(DialogsShown)
    End Sub

    ''' <summary>
    ''' Runs a step on the program's thread and waits for it; its exception is thrown here.
    ''' </summary>
    Public Sub Run(ByVal StepToRun As Action, Optional ByVal TimeoutSeconds As Integer = 120)
        Dim Done As New ManualResetEventSlim(False)
        Dim Failure As Exception = Nothing
        mSteps.Add(Sub()
                       Try
                           StepToRun()
                       Catch ex As Exception
                           Failure = ex
                       Finally
                           Done.Set()
                       End Try
                   End Sub)
        If Not Done.Wait(TimeoutSeconds * 1000) Then
            Throw New TimeoutException("The step did not finish. Dialogs: " & String.Join(" | ", DialogsShown))
        End If
        If Failure IsNot Nothing Then Throw New Exception("The step failed. Dialogs: " & String.Join(" | ", DialogsShown), Failure)
    End Sub

    Private Sub RunSteps()
        For Each StepToRun As Action In mSteps.GetConsumingEnumerable()
            StepToRun()
        Next
    End Sub

    ' Opens a test model (a file beside the tests) as File > Open does, from a copy under a name of
    ' its own in the session's folder, since the program locks the model file it opens.
    Public Sub OpenModel(ByVal Model As String)
        Dim Name As String = Model & Guid.NewGuid().ToString("N") & ".psm"
        Dim FileName As String = IO.Path.Combine(TempDir, Name)
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ProgramSession).Assembly.Location), Model & ".psm"), FileName, True)
        CodeBase.GlobalMod.ProjectPathName = FileName
        CodeBase.GlobalMod.ProjectName = Name
        CodeBase.Dialog.OpenNamedBuildFile()
    End Sub

    ' Opens a test model (SimpleNetwork.psm unless named) as File > Open does, the last model
    ' cleared first, and runs it as Analysis > Run Model does, leaving by View Graphs.
    Public Sub OpenAndRun(Optional ByVal Model As String = "SimpleNetwork")
        ' The main window as large as the screen, as it starts maximized (Mono, with no window manager,
        ' leaves it small, and showing the graph pane again in it then never ends).
        CodeBase.GlobalMod.FORMMDI.Bounds = New Drawing.Rectangle(0, 0, 1600, 1000)
        CodeBase.WORKMOD.ClearModelObjects()
        CodeBase.GRAPHICS.ClearOutputWindows(False, False, False, False, False)
        CodeBase.WORKMOD.InitializeProjectObjects()
        OpenModel(Model)
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        Assert.True(CodeBase.GlobalMod.FORMIterate.BTN_ViewGraphs.Enabled, CodeBase.GlobalMod.FORMIterate.Text)
        CodeBase.GlobalMod.FORMIterate.BTN_ViewGraphs.PerformClick()
        CodeBase.GlobalMod.FORMIterate.Close()
        CodeBase.OUTPUT.ArrangeFormOutput()
    End Sub

    ' The kind of window a test is answering itself (SettingsWindowsTests.OpenWindow): left to it.
    Friend Shared Answering As Type

    Private Sub CloseDialogs(ByVal State As Object)
        Dim Forms As New List(Of Form)
        Try
            For Each F As Form In Application.OpenForms
                Forms.Add(F)
            Next
        Catch ex As InvalidOperationException
            Exit Sub
        End Try
        For Each F As Form In Forms
            If F.Modal AndAlso F.IsHandleCreated AndAlso Not (Answering IsNot Nothing AndAlso Answering.IsInstanceOfType(F)) Then
                SyncLock DialogsShown
                    DialogsShown.Add(DialogText(F))
                End SyncLock
                F.BeginInvoke(New MethodInvoker(AddressOf F.Close))
            End If
        Next
    End Sub

    ' The caption, the message (Mono's message box draws it and keeps it in msgbox_text) and the
    ' texts of the controls.
    Private Shared Function DialogText(ByVal F As Form) As String
        Dim Texts As New List(Of String)
        Dim Message As Reflection.FieldInfo = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If Message IsNot Nothing Then Texts.Add(CStr(Message.GetValue(F)))
        Texts.AddRange(AllTexts(F))
        Return F.Text & ": " & String.Join(" ", Texts)
    End Function

    Private Shared Function AllTexts(ByVal Parent As Control) As List(Of String)
        Dim Texts As New List(Of String)
        For Each C As Control In Parent.Controls
            If Len(Trim(C.Text)) > 0 Then Texts.Add(Trim(C.Text))
            Texts.AddRange(AllTexts(C))
        Next
        Return Texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mGuard.Dispose()
        mSteps.CompleteAdding()
        Try
            IO.Directory.Delete(TempDir, True)
        Catch ex As IO.IOException
        End Try
    End Sub

End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramSession)
End Class
