Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Lists search results; the chosen line is LST_Results' selection after OK.
''' </summary>
Friend Class SearchResultsForm

    Private Sub SearchResultsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
    End Sub

    Private Sub LST_Results_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_Results.DoubleClick
        ' A double-click with no line selected leaves SelectedIndex at -1 and the form stays open.
        ' Setting DialogResult closes the modal form.
        If LST_Results.SelectedIndex >= 0 Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' OK is accepted even with no line selected, in which case the caller finds SelectedIndex
        ' at -1.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
