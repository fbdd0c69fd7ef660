Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Small modeless message window for long operations (printing, scenario loading, the global
''' message). Cancel leaves DialogResult at Cancel, which the running operation checks.
''' </summary>
Friend Class CancelForm

    Public Sub ShowGenericMessage(ByVal Title As String, ByVal Message As String, ByVal ShowCancel As Boolean)
        Me.Text = Title
        LBL_Message.Text = Message
        BTN_Cancel.Visible = ShowCancel
        Me.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub CancelForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        LBL_Message.Text = "Cancelling..."
        BTN_Cancel.Enabled = False
    End Sub
End Class
