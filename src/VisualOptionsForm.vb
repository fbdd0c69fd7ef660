Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Visual Report options: what the report shows besides the pipes and junctions, and which of
''' the output parameters the Output window shows label them, kept in VisualOutput.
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
        ' Entry i is the output's display order i + 1, checked when the report lists it.
        Dim D As Integer
        For D = 1 To OutputData.NumPipeParamsUsed
            LST_PipeOutput.Items.Add(PipeOutputParams(OutputData.DisplayOrderPipe(D).ParamID).OutputCtrlName, IsParameterShownInVR(2, 1, 0, D) > 0)
        Next D
        For D = 1 To OutputData.NumJctParamsUsed
            LST_JctOutput.Items.Add(JctOutputParams(OutputData.DisplayOrderJct(D).ParamID).OutputCtrlName, IsParameterShownInVR(1, 1, 0, D) > 0)
        Next D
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
            KeepChecked(LST_PipeOutput, OutputData.DisplayOrderPipe, .NumPipeParams, .PipeParameters, .PipeUnits)
            KeepChecked(LST_JctOutput, OutputData.DisplayOrderJct, .NumJctParams, .JctParameters, .JctUnits)
        End With
        ModelSavedFlag = False
        ' The report is drawn again with the settings chosen.
        Call VRMOD.DisplayVisualReport(True, -1)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ' The checked output parameters, with the units the output shows them in, as the report's own.
    Private Sub KeepChecked(ByVal List As CheckedListBox, ByVal Order() As OutputDisplayStruct, ByVal Count() As Integer, ByVal Params(,) As Integer, ByVal Units(,) As String)
        Count(1) = 0
        For Each i As Integer In List.CheckedIndices
            Count(1) = Count(1) + 1
            Params(1, Count(1)) = Order(i + 1).ParamID
            Units(1, Count(1)) = Order(i + 1).OutputDisplayUnits
        Next
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
