Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The search box of the main toolbar: lists the model's junctions (J) and pipes (P) and selects
''' the one chosen or typed (for example "J12" or "P3") on the Workspace.
''' </summary>
Friend Class SearchUserControl

    ''' <summary>Fills the list with the model's objects as the list opens.</summary>
    Private Sub C1Combo1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Combo1.DropDown
        Dim I As Integer
        C1Combo1.Items.Clear()
        For I = 1 To MaxJctIndex
            C1Combo1.Items.Add("J" & JctObj(I).Number & " " & JctObj(I).Name)
        Next I
        For I = 1 To MaxPipeIndex
            C1Combo1.Items.Add("P" & PipeObj(I).Number & " " & PipeObj(I).Name)
        Next I
    End Sub

    Private Sub C1Combo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Combo1.SelectionChangeCommitted
        Find(CStr(C1Combo1.SelectedItem))
    End Sub

    Private Sub C1Combo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1Combo1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Find(C1Combo1.Text)
            e.Handled = True
        End If
    End Sub

    ''' <summary>Selects the object named by text: "J" or "P" then its number; a bare number is a junction.</summary>
    Private Sub Find(ByVal Text As String)
        Text = Trim(Text)
        If Text = "" Then Exit Sub
        Dim IsPipe As Boolean = Text.StartsWith("P")
        If Text.StartsWith("P") Or Text.StartsWith("J") Then Text = Text.Substring(1)
        Dim Parts() As String = Text.Split(" "c)
        Dim Number As Integer
        If Not Integer.TryParse(Parts(0), Number) Then Exit Sub
        If Not FindFrm.SelectObjectByNumber(IsPipe, Number) Then
            MsgBox(If(IsPipe, "Pipe P", "Junction J") & Number & " does not exist.", MsgBoxStyle.Exclamation, AFTAppName)
        End If
    End Sub

End Class
