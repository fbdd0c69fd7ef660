Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' User Options: the general preferences in COMPDATA.GeneralPref, with the NFPA settings on their
''' own tab (OptionsInterfaceNFPA).
''' </summary>
Friend Class UserOptionsForm

    Private Sub UserOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        With COMPDATA.GeneralPref
            CHK_ShowStartUpWindow.Checked = .ShowStartUpWindow
            CHK_HighlightRequired.Checked = .HighlightRequired
            CHK_ConfirmClearOutput.Checked = CBool(.ConfirmClearOutput)
            CHK_SaveLastScenario.Checked = CBool(.SaveLastScenario)
            CHK_AutoSave.Checked = CBool(.AutoSave)
            NUM_AutoSaveMinutes.Value = Math.Max(NUM_AutoSaveMinutes.Minimum, Math.Min(NUM_AutoSaveMinutes.Maximum, .AutoSaveMinutes))
            TXT_DefaultFolder.Text = .DefaultFolder
        End With
    End Sub

    Private Sub BTN_Browse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Browse.Click
        Using Browser As New FolderBrowserDialog
            Browser.SelectedPath = TXT_DefaultFolder.Text
            If Browser.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then TXT_DefaultFolder.Text = Browser.SelectedPath
        End Using
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        With COMPDATA.GeneralPref
            .ShowStartUpWindow = CHK_ShowStartUpWindow.Checked
            .HighlightRequired = CHK_HighlightRequired.Checked
            .ConfirmClearOutput = CInt(CHK_ConfirmClearOutput.Checked)
            .SaveLastScenario = CInt(CHK_SaveLastScenario.Checked)
            .AutoSave = CInt(CHK_AutoSave.Checked)
            .AutoSaveMinutes = CInt(NUM_AutoSaveMinutes.Value)
            .DefaultFolder = Trim(TXT_DefaultFolder.Text)

            With NFPA_Options
                If Not .CHK_NFPAEnable.Checked Then
                    COMPDATA.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable
                Else
                    COMPDATA.GeneralPref.NFPAAccessMode = If(.OPT_Exhaustive.Checked, NFPAmodeEnum.NFPAmodeExhaustive, NFPAmodeEnum.NFPAmodeQuickEasy)
                    COMPDATA.GeneralPref.NFPAHWValue = CommonNumbers.CSingle(.TXT_HWValue.Text, False, False)
                    COMPDATA.GeneralPref.NFPAAmbientPressure = CommonNumbers.CSingle(.TXT_AmbientPressure.Text, False, False)
                    COMPDATA.GeneralPref.NFPAAmbientPressureUnits = .CMB_AmbientPressureUnits.Text
                End If
            End With
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
