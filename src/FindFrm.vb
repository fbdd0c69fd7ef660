Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>Finds a junction or pipe by its number and selects it on the Workspace.</summary>
Friend Class FindFrm

    Private Sub FindFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Enter runs the search and Esc cancels; the fixed border and missing boxes keep the
        ' dialog at its size.
        Me.AcceptButton = BTN_OK
        Me.CancelButton = BTN_Cancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Dim Number As Integer
        ' Text that is not a whole number shows a message and keeps the dialog open.
        If Not Integer.TryParse(Trim(TXT_Find.Text), Number) Then
            MsgBox("Enter the number of the junction or pipe.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        ' On failure the message adds the prefix to the number, as in "Junction J12 does not
        ' exist.", and the dialog stays open.
        If Not SelectObjectByNumber(OPT_Pipe.Checked, Number) Then
            MsgBox(If(OPT_Pipe.Checked, "Pipe P", "Junction J") & Number & " does not exist.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>Selects the pipe or junction with this number and centres the Workspace on it; False when none has it.</summary>
    Friend Shared Function SelectObjectByNumber(ByVal IsPipe As Boolean, ByVal Number As Integer) As Boolean
        Dim Index As Integer
        If IsPipe Then
            ' The number is looked up as a tag; an index of 0 or less means no object has that
            ' number.
            Index = WORKMOD.PipeIndexFromTag(Number)
            If Index <= 0 Then Return False
            ' A pipe is passed as a negative index and a junction as a positive one, so one
            ' selection routine serves both.
            Call WORKMOD.SelectObjectGraphics(-Index, False)
        Else
            Index = WORKMOD.JctIndexFromTag(Number)
            If Index <= 0 Then Return False
            Call WORKMOD.SelectObjectGraphics(Index, False)
        End If
        ' The Workspace is centred only after the object is selected, so it centres on the new
        ' selection.
        Call WORKMOD.ChangeWorkspaceCenter(ObjSelectEnum.ObjSelectWorkspaceSelected)
        Return True
    End Function

End Class
