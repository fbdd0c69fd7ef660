Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Check list window: the CheckListUC on a form, shown from the menus, from Run when the model is
''' not ready, and docked in the main window's controls panel.
''' </summary>
Friend Class CheckListForm

    Public Enum FormUsageEnum
        formusageNormal = 0
        formusageFromRun = 1
    End Enum

    Public FormUsage As FormUsageEnum = FormUsageEnum.formusageNormal

    Private Sub CheckListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        If FormUsage = FormUsageEnum.formusageFromRun Then
            Me.Text = "Checklist - Model Not Ready To Run"
        End If
        ' Docked in the main window there is no dialog to close.
        BTN_Close.Visible = Me.TopLevel
    End Sub

    Private Sub BTN_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub
End Class
