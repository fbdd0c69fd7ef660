Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Asks for a name. Characters in CharsNotAllowed are refused as they are typed.
''' </summary>
Friend Class NameForm

    ''' <summary>
    ''' An empty string turns the filter off; otherwise each character in it is refused on its own.
    ''' </summary>
    Public CharsNotAllowed As String = ""

    Private Sub NameForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        ' Selecting the whole text lets typing replace any preset name at once.
        TXT_Name.SelectAll()
    End Sub

    Private Sub TXT_Name_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXT_Name.KeyPress
        ' Control characters such as backspace always pass, so editing keeps working even if they
        ' appear in the list.
        If CharsNotAllowed <> "" And Not Char.IsControl(e.KeyChar) Then
            ' The binary compare is case-sensitive despite Option Compare Text, so refusing "a"
            ' still allows "A".
            If InStr(CharsNotAllowed, e.KeyChar, CompareMethod.Binary) > 0 Then e.Handled = True
        End If
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' On a modally shown form, setting DialogResult closes it and hands OK back to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
