Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Solution Progress: shown modally by SolveMod while the solver runs. Showing it starts the run;
''' the solver writes its progress into the labels and text boxes and polls Cancelled and Paused.
''' When the run ends the view buttons pick the primary window to show next.
''' </summary>
Friend Class IterateForm

    Public Cancelled As Boolean
    Public Paused As Boolean
    Public UseTimer As Boolean
    ' The primary window that is made active again when the form goes away.
    Public Shadows ActiveForm As System.Windows.Forms.Form

    Private mRunning As Boolean
    Private mStarted As Boolean

    Public ReadOnly Property Minimized() As Boolean
        Get
            Return Me.WindowState = FormWindowState.Minimized
        End Get
    End Property

    ' Closes the form by itself after the given number of seconds (output sent to printer or file,
    ' batch runs).
    Public Sub StartTimer(ByVal Seconds As Integer)
        If Seconds < 1 Then Seconds = 1
        TIM_Auto.Interval = Seconds * 1000
        TIM_Auto.Enabled = True
    End Sub

    Private Sub IterateForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        Me.Text = "Solution Progress"
        BTN_ViewOutput.Enabled = False
        BTN_ViewVisualResults.Enabled = False
        BTN_ViewGraphs.Enabled = False
        BTN_Pause.Enabled = True
        Call SolveMod.SetFormIterate()
    End Sub

    Private Sub IterateForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If mStarted Then Exit Sub
        mStarted = True
        Application.DoEvents()

        mRunning = True
        Try
            Call SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverNewRun)
        Finally
            mRunning = False
        End Try
        If Me.IsDisposed OrElse Not Me.Visible Then Exit Sub

        If Cancelled Then
            TIM_Auto.Enabled = False
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        ' The solver enables View Output when the run has results to show; they are then set up
        ' in the output window, which marks the model as having output.
        If BTN_ViewOutput.Enabled Then Call SolveMod.ViewResults(False, True)
        ' Setting up the output sets the output window's menus; the window shown keeps its own.
        PRIMARY.ChangeMenus(FORMMDI.PrimaryWindowActive)

        BTN_Pause.Enabled = False
        BTN_Cancel.Text = "&Close"
        If Me.Text <> "Error" And Me.Text <> "Convergence Failed" And Me.Text <> "Protection Not Found" Then
            Me.Text = "Solution Progress - Complete"
            BTN_ViewOutput.Enabled = OutputData.IsThereOutput
            BTN_ViewVisualResults.Enabled = OutputData.IsThereOutput
            BTN_ViewGraphs.Enabled = OutputData.IsThereOutput
        End If
    End Sub

    Private Sub CloseAndShow(ByVal Frm As System.Windows.Forms.Form)
        If Not Frm Is Nothing Then ActiveForm = Frm
        TIM_Auto.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_ViewOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ViewOutput.Click
        CloseAndShow(FORMOutput)
    End Sub

    Private Sub BTN_ViewVisualResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ViewVisualResults.Click
        CloseAndShow(FORMVisual)
    End Sub

    Private Sub BTN_ViewGraphs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ViewGraphs.Click
        CloseAndShow(FormGraphTabber)
    End Sub

    Private Sub BTN_Pause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Pause.Click
        Paused = Not Paused
        BTN_Pause.Text = If(Paused, "&Resume", "&Pause")
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        If mRunning Then
            ' The solver sees the flag, stops, and the form then closes with Cancel.
            Cancelled = True
            Paused = False
        Else
            CloseAndShow(Nothing)
        End If
    End Sub

    Private Sub TIM_Auto_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TIM_Auto.Tick
        TIM_Auto.Enabled = False
        If Me.Visible Then CloseAndShow(FORMOutput)
    End Sub

    Private Sub IterateForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mRunning Then
            ' Closing while the solver runs cancels the run.
            Cancelled = True
            Paused = False
        End If
    End Sub

    Private Sub IterateForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        TIM_Auto.Enabled = False
    End Sub
End Class
