Option Strict On
Option Explicit On

Namespace My

    ' The program's start: StartForm's Load sets the program up, shows MDI_Form and closes itself;
    ' MDI_Form is then the main form, and the application ends when it closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CodeBase.StartForm
            AddHandler Me.MainForm.FormClosed, Sub() Me.MainForm = Global.CodeBase.GlobalMod.FORMMDI
        End Sub
    End Class

End Namespace
