Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Visual Report options: what the report shows besides the pipes and junctions, kept in
''' VisualOutput.
''' </summary>
Friend Class VisualOptionsForm

    Private Sub VisualOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        With VisualOutput
            CHK_ShowTitle.Checked = CBool(.ShowTitle)
            CHK_ShowFilename.Checked = CBool(.ShowFilename)
            CHK_ShowComment.Checked = CBool(.ShowComment)
            CHK_ShowUnits.Checked = CBool(.ShowUnits)
            CHK_ShowScenarioName.Checked = CBool(.ShowScenarioName)
            CHK_ShowTime.Checked = CBool(.ShowTime)
            CHK_ShowBackgroundPicture.Checked = CBool(.ShowBackgroundPicture)
            CHK_ShowGrid.Checked = CBool(.ShowGrid)
            CHK_AutoRefresh.Checked = CBool(.AutoRefresh)
            NUM_Digits.Value = Math.Max(NUM_Digits.Minimum, Math.Min(NUM_Digits.Maximum, .Digits))
        End With
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        With VisualOutput
            .ShowTitle = CInt(CHK_ShowTitle.Checked)
            .ShowFilename = CInt(CHK_ShowFilename.Checked)
            .ShowComment = CInt(CHK_ShowComment.Checked)
            .ShowUnits = CInt(CHK_ShowUnits.Checked)
            .ShowScenarioName = CInt(CHK_ShowScenarioName.Checked)
            .ShowTime = CInt(CHK_ShowTime.Checked)
            .ShowBackgroundPicture = CInt(CHK_ShowBackgroundPicture.Checked)
            .ShowGrid = CInt(CHK_ShowGrid.Checked)
            .AutoRefresh = CInt(CHK_AutoRefresh.Checked)
            .Digits = CInt(NUM_Digits.Value)
        End With
        ModelSavedFlag = False
        ' The report is drawn again with the settings chosen.
        Call VRMOD.DisplayVisualReport(True, -1)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
