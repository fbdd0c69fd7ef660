Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Help About: the program's name and version.
''' </summary>
Friend Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        Me.Text = "About " & AFTAppName
        LBL_AppName.Text = AFTAppName
        LBL_Version.Text = "Version " & GetAppVersionString(2)
        LBL_Copyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.Close()
    End Sub
End Class
