Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Output Control: the output title and reference, where output goes after a run and how numbers
''' are shown, kept in COMPDATA.OutputData.
''' </summary>
Friend Class OutputPreferenceForm

    Private Sub OutputPreferenceForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        With COMPDATA.OutputData
            TXT_Title.Text = .Title
            TXT_Reference.Text = .OutputReference
            CHK_OutputToPrinter.Checked = (.OutputToPrinter = 1)
            CHK_OutputToFile.Checked = (.OutputToFile = 1)
            CHK_AutoTransfer.Checked = (.AutoTransfer = 1)
            NUM_Digits.Value = Math.Max(NUM_Digits.Minimum, Math.Min(NUM_Digits.Maximum, .Digits))
            CHK_Exponential.Checked = (.Exponential <> 0)
            CHK_WrapHeaders.Checked = (.WrapHeaders <> 0)
            CHK_DecAlign.Checked = (.DecAlign <> 0)
        End With
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        With COMPDATA.OutputData
            .Title = TXT_Title.Text
            .OutputReference = TXT_Reference.Text
            .OutputToPrinter = If(CHK_OutputToPrinter.Checked, 1, 0)
            .OutputToFile = If(CHK_OutputToFile.Checked, 1, 0)
            .AutoTransfer = If(CHK_AutoTransfer.Checked, 1, 0)
            .Digits = CInt(NUM_Digits.Value)
            .Exponential = If(CHK_Exponential.Checked, 1, 0)
            .WrapHeaders = If(CHK_WrapHeaders.Checked, 1, 0)
            .DecAlign = If(CHK_DecAlign.Checked, 1, 0)
        End With
        ModelSavedFlag = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
