Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' User Options: the general preferences in COMPDATA.GeneralPref, with the NFPA settings on their
''' own tab (OptionsInterfaceNFPA).
''' </summary>
Friend Class UserOptionsForm

    ''' <summary>
    ''' The controls are filled from GeneralPref only. Nothing is written back until BTN_OK_Click,
    ''' so closing with Cancel leaves every preference as it was.
    ''' </summary>
    Private Sub UserOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        With COMPDATA.GeneralPref
            CHK_ShowStartUpWindow.Checked = .ShowStartUpWindow
            CHK_HighlightRequired.Checked = .HighlightRequired
            TXT_DefaultFolder.Text = .DefaultFolder
        End With
    End Sub

    Private Sub BTN_Browse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Browse.Click
        ' The dialog opens at the folder in the text box. The text changes only when the user
        ' confirms with OK, and Using disposes the dialog either way.
        Using Browser As New FolderBrowserDialog
            Browser.SelectedPath = TXT_DefaultFolder.Text
            If Browser.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then TXT_DefaultFolder.Text = Browser.SelectedPath
        End Using
    End Sub

    ''' <summary>
    ''' Order matters here: the fields are set first, then the NFPA mode and the current folder are
    ''' derived from the new values, then the INI file is written and the menus are refreshed before
    ''' the dialog closes.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        With COMPDATA.GeneralPref
            .ShowStartUpWindow = CHK_ShowStartUpWindow.Checked
            .HighlightRequired = CHK_HighlightRequired.Checked
            .DefaultFolder = Trim(TXT_DefaultFolder.Text)

            With NFPA_Options
                If Not .Created Then
                    ' Not opened, the NFPA tab holds none of the settings (its Load fills it): they stay.
                ElseIf Not .CHK_NFPAEnable.Checked Then
                    ' With NFPA disabled only the mode changes; the HW value and the ambient
                    ' pressure keep their stored values.
                    COMPDATA.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable
                Else
                    COMPDATA.GeneralPref.NFPAAccessMode = If(.OPT_Exhaustive.Checked, NFPAmodeEnum.NFPAmodeExhaustive, NFPAmodeEnum.NFPAmodeQuickEasy)
                    COMPDATA.GeneralPref.NFPAHWValue = CommonNumbers.CSingle(.TXT_HWValue.Text, False, False)
                    COMPDATA.GeneralPref.NFPAAmbientPressure = CommonNumbers.CSingle(.TXT_AmbientPressure.Text, False, False)
                    COMPDATA.GeneralPref.NFPAAmbientPressureUnits = .CMB_AmbientPressureUnits.Text
                End If
            End With
            ' The Open dialog starts in the current folder.
            If System.IO.Directory.Exists(.DefaultFolder) Then Environment.CurrentDirectory = .DefaultFolder
            ' The main window never gets the Unavailable mode, because it is turned into Disable;
            ' Exhaustive and QuickEasy pass through unchanged.
            FORMMDI.NFPAMode = If(.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable, NFPAmodeEnum.NFPAmodeDisable, .NFPAAccessMode)
        End With
        Write_INI_GeneralPref()
        PRIMARY.ChangeMenus(FORMMDI.PrimaryWindowActive)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        ' Only the dialog result is set; GeneralPref and the INI file are left untouched.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
