' Fills the NFPA options tab from the stored general preferences when the form loads, after
' applying the startup font. The enable checkbox handler enables or disables every control in the
' NFPA frame and fills blank defaults. Loading calls that handler directly so the controls match
' the stored access mode. It then sets the mode button, Hazen-Williams value and ambient pressure,
' and finally hides the configuration frame and moves the initial-values frame up.
Partial Class OptionsInterfaceNFPA

#Region "Form Events"
    Private Sub OptionGenOther_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set up form font per startup option
        CommonControls.SetFonts(Me)
        LoadInterfaceNFPA()
    End Sub

#End Region
#Region "TAB: NFPA"
    Private Sub LoadInterfaceNFPA()

        UNITS.Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)

        Select Case COMPDATA.GeneralPref.NFPAAccessMode

            Case NFPAmodeEnum.NFPAmodeUnavailable
                Me.CHK_NFPAEnable.Checked = False
                Me.OPT_Exhaustive.Checked = True
                ' CheckedChanged fires only when the value actually changes, so this direct call
                ' makes sure the NFPA controls end up disabled even if the box was already
                ' unchecked.
                CHK_NFPAEnable_CheckedChanged(CHK_NFPAEnable, New System.EventArgs)

            Case Else
                Me.CHK_NFPAEnable.Checked = True
                ' The handler forces Exhaustive on, so it runs before the stored access mode is
                ' applied below; reversing the order would overwrite a stored Quick/Easy mode.
                Me.CHK_NFPAEnable_CheckedChanged(CHK_NFPAEnable, New System.EventArgs)

                If COMPDATA.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeExhaustive Then
                    Me.OPT_Exhaustive.Checked = True
                Else
                    Me.OPT_QuickEasy.Checked = True
                End If


                ' A stored value of zero or less is treated as unset and replaced by 120.
                If COMPDATA.GeneralPref.NFPAHWValue > 0.0# Then
                    Me.TXT_HWValue.Text = COMPDATA.GeneralPref.NFPAHWValue.ToString
                Else
                    Me.TXT_HWValue.Text = "120"
                End If

                ' When the call returns False for the stored units, the stored pressure is not
                ' shown; the pair is reset to 1 atm so the number and its units stay consistent.
                If CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, Trim(COMPDATA.GeneralPref.NFPAAmbientPressureUnits), False, False, False) Then
                    Me.TXT_AmbientPressure.Text = CommonStrings.ToSTR(COMPDATA.GeneralPref.NFPAAmbientPressure)
                Else
                    Me.TXT_AmbientPressure.Text = "1"
                    CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, "atm", False, False, False)
                End If

        End Select

        With Me

            .FRM_Configuration.Visible = False

            .FRM_InitialValues.Top = .FRM_Configuration.Top

            ' Shrinks the NFPA frame to end 10 pixels below the moved initial-values frame.
            .FRM_EnableNFPA.Height = .FRM_InitialValues.Top + .FRM_InitialValues.Height + 10
        End With

    End Sub

    Private Sub CHK_NFPAEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_NFPAEnable.CheckedChanged

        If CHK_NFPAEnable.CheckState = CheckState.Checked Then
            'enable various controls associated with NFPA option
            CommonControls.EnableControlsInContainer(UserOptionsForm, Me.FRM_EnableNFPA, True, True, True)

            ' Disable Quick/Easy and select Exhaustive
            Me.OPT_QuickEasy.Enabled = False
            Me.OPT_Exhaustive.Checked = True
            If Me.OPT_Exhaustive.Checked = False And Me.OPT_QuickEasy.Checked = False Then
                Me.OPT_QuickEasy.Checked = True
            End If

            'default NFPA values
            With Me.TXT_HWValue
                If Len(.Text) = 0 Then .Text = "120"
            End With

            With Me.TXT_AmbientPressure
                ' Defaults are filled only into blank boxes, so values already loaded from
                ' preferences are kept.
                If Len(.Text) = 0 Then
                    .Text = "1"
                    CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, "atm", False, False, False)
                End If
            End With

        Else
            'disable various controls
            CommonControls.EnableControlsInContainer(UserOptionsForm, Me.FRM_EnableNFPA, False, False, False)

        End If
    End Sub
#End Region
End Class
