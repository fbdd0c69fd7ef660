' Drives the transient-data and event tabs, the known-initial liquid level and surface pressure
' checkboxes, and the depth/elevation and liquid-surface options of the tank form. Each pair of
' tabs works the same way: a tab click enables its own frame and disables its partner's. The edit
' buttons and their picture images open the shared mEditGrid menu, and the graph buttons pass
' index 0 or 1 to UpdateTransGraph. Once isShown is true, the two known-initial checkboxes keep at
' least one of them checked and redo the enabled state of both field groups. The two depth-type
' radio pairs on different tabs mirror each other.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Checks a cell typed into the second transient grid before it is committed, for example
    ''' "12.5" passes and "abc" is rejected.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_SecondTransient.ValidateEdit
        With GRD_TransientData_SecondTransient
            Dim S As String
            ' An empty entry falls through to e.Cancel = False, so a cell can be cleared without a
            ' warning.
            If Len(.EditText) = 0 Then
                'do nothing
            ElseIf IsNumeric(.EditText) = False Then
                S = "Only real numbers are allowed."
                S = S & " Please enter a new value."
                MsgBox(S, MsgBoxStyle.Exclamation, AFTAppName)
                ' Cancelling rejects the edit, so the non-numeric text is not stored in the grid.
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False
        End With
	End Sub
	
    Private Sub BTN_EditTransGrid_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_FirstTransient.Click
        'open the edit grid menu
        mAddTime.Visible = True
        ' The menu opens at x 0 and y equal to the button's height, which puts it just under the
        ' button's bottom edge; mAddTime is made visible each time because the menu is shared.
        mEditGrid.Show(sender, 0, CType(sender, Button).Height) 'Set Y to height of button
    End Sub
	
    Private Sub BTN_EditTransGrid_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click
        'open the edit grid menu
        mAddTime.Visible = True
        mEditGrid.Show(sender, 0, CType(sender, Button).Height) 'Set Y to height of button
    End Sub
	
    Private Sub BTN_ShowGraph_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
        ' Index 0 selects the first transient and index 1 the second, as in the handler below.
        UpdateTransGraph(0)
    End Sub
	
    Private Sub BTN_ShowGraph_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
        UpdateTransGraph(1)
    End Sub
	
    Private Sub PIC_TransientButtonImage_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIC_TransientButtonImage_FirstTransient.Click
        ' Passes the button rather than the picture box as sender, because the button handler
        ' casts sender to Button to place the menu, and that cast would fail on a picture box.
        BTN_EditTransGrid_FirstTransient_Click(BTN_EditTransGrid_FirstTransient, New System.EventArgs())
    End Sub
	
    Private Sub PIC_TransientButtonImage_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIC_TransientButtonImage_SecondTransient.Click
        BTN_EditTransGrid_SecondTransient_Click(BTN_EditTransGrid_SecondTransient, New System.EventArgs())
    End Sub
	
    Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged

        With CMB_EventParameter_FirstEvent
            ' SelectedIndex is -1 when nothing is selected, so no fields are loaded for an empty
            ' selection; the frame and index 0 tell LoadFieldsforEvent which event tab to fill.
            If .SelectedIndex >= 0 Then
                LoadFieldsforEvent(CType(CMB_EventParameter_FirstEvent.AFTListSelectedValue, eventEnum), FRM_EventTab_FirstEvent, Me, 0)
            End If
        End With
    End Sub
	
    Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
        With CMB_EventParameter_SecondEvent
            If .SelectedIndex >= 0 Then
                ' Same as the first event, but with the second frame and index 1.
                LoadFieldsforEvent(CType(CMB_EventParameter_SecondEvent.AFTListSelectedValue, eventEnum), FRM_EventTab_SecondEvent, Me, 1)
            End If
        End With
    End Sub
	
    Private Sub TAB_Event_FirstEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event_FirstEvent.Click
        ' Only the frame of the clicked tab is enabled, so input cannot reach the hidden event's
        ' controls.
        FRM_EventTab_FirstEvent.Enabled = True
        FRM_EventTab_SecondEvent.Enabled = False

    End Sub
	
    Private Sub TAB_Event_SecondEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event_SecondEvent.Click
        FRM_EventTab_FirstEvent.Enabled = False
        FRM_EventTab_SecondEvent.Enabled = True

    End Sub
	
    Private Sub TAB_TransientData_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
        ' Same scheme as the event tabs, applied to the two transient frames.
        FRM_TransientTab_FirstTransient.Enabled = True
        FRM_TransientTab_SecondTransient.Enabled = False

    End Sub
	
    Private Sub TAB_TransientData_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_SecondTransient.Click
        FRM_TransientTab_FirstTransient.Enabled = False
        FRM_TransientTab_SecondTransient.Enabled = True

    End Sub
	
    Private Sub CHK_KnownInitial_LiquidSurfaceLeval_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_KnownInitial_LiquidSurfaceLeval.CheckStateChanged
        Dim isDone As Boolean
        ' Skips all work until the form is shown, so check states set while the form loads do not
        ' trigger this cross-updating.
        If isShown = False Then Exit Sub
        If CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' Checking the other box raises its own handler, which runs in full inside this one.
            ' It sees this box unchecked but its own box checked, so it forces nothing back and
            ' the chain stops there. This handler then reapplies the same layout.
            CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        Select Case CHK_KnownInitial_LiquidSurfaceLeval.CheckState
            Case System.Windows.Forms.CheckState.Checked
                LBL_LiquidElevation.Enabled = True
                EnableTextBox(TXT_LiquidElevation, True, False, False)
                CMB_LiquidElevationUnits.Enabled = True
            Case System.Windows.Forms.CheckState.Unchecked
                LBL_LiquidElevation.Enabled = False
                EnableTextBox(TXT_LiquidElevation, False, True, True)
                CMB_LiquidElevationUnits.Enabled = False
        End Select
        Select Case CHK_KnownInitial_SurfacePressure.CheckState
            Case System.Windows.Forms.CheckState.Checked
                LBL_SurfacePressure.Enabled = True
                EnableTextBox(TXT_SurfacePressure, True, False, False)
                CMB_SurfacePressureUnits.Enabled = True
                ' Except in the reservoir model, an empty surface pressure is filled with the
                ' ambient pressure. The text is written only if the ambient units could be
                ' selected in the combo, so a value never appears beside the wrong units.
                If (GetOption(FRM_ReservoirModel, -1) <> modelType.tResevoir) Then
                    If Len(TXT_SurfacePressure.Text) = 0 And UnitsExist(COMPDATA.SystemData.AmbientPressureUnits) Then
                        isDone = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, COMPDATA.SystemData.AmbientPressureUnits, False, False, False)
                        If isDone Then
                            TXT_SurfacePressure.Text = ToSTR(COMPDATA.SystemData.AmbientPressure)
                        End If
                    End If
                End If
                ' In the transient model both the checked and the unchecked branches rebuild the
                ' transient setup, because the known-initial choice affects it.
                If GetOption(FRM_ReservoirModel, -1) = modelType.tTransient Then
                    SetupTransientModel()
                End If
            Case System.Windows.Forms.CheckState.Unchecked
                LBL_SurfacePressure.Enabled = False
                EnableTextBox(TXT_SurfacePressure, False, True, True)
                CMB_SurfacePressureUnits.Enabled = False
                If GetOption(FRM_ReservoirModel, -1) = modelType.tTransient Then
                    SetupTransientModel()
                End If
            Case Else
        End Select
        ToggleHighlightTwice()

    End Sub
	
    Private Sub CHK_KnownInitial_SurfacePressure_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_KnownInitial_SurfacePressure.CheckStateChanged
        If isShown = False Then Exit Sub
        Dim i As Integer
        i = 0
        If CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' Mirror of the rule in the liquid level handler: unchecking surface pressure forces
            ' liquid level checked, so the two boxes are never both unchecked.
            CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        Select Case CHK_KnownInitial_LiquidSurfaceLeval.CheckState
            Case System.Windows.Forms.CheckState.Checked
                LBL_LiquidElevation.Enabled = True
                EnableTextBox(TXT_LiquidElevation, True, False, False)
                CMB_LiquidElevationUnits.Enabled = True
            Case System.Windows.Forms.CheckState.Unchecked
                LBL_LiquidElevation.Enabled = False
                EnableTextBox(TXT_LiquidElevation, False, True, True)
                CMB_LiquidElevationUnits.Enabled = False
            Case Else
        End Select
        Select Case CHK_KnownInitial_SurfacePressure.CheckState
            Case System.Windows.Forms.CheckState.Checked
                LBL_SurfacePressure.Enabled = True
                EnableTextBox(TXT_SurfacePressure, True, False, False)
                CMB_SurfacePressureUnits.Enabled = True
                ' The same ambient-pressure default as in the liquid level handler, with the combo
                ' change tested inline.
                If (GetOption(FRM_ReservoirModel, -1) <> modelType.tResevoir) Then
                    If Len(TXT_SurfacePressure.Text) = 0 And UnitsExist(COMPDATA.SystemData.AmbientPressureUnits) Then
                        If Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, COMPDATA.SystemData.AmbientPressureUnits, False, False, False) Then
                            TXT_SurfacePressure.Text = ToSTR(COMPDATA.SystemData.AmbientPressure)
                        End If
                    End If
                End If
                If GetOption(FRM_ReservoirModel, -1) = modelType.tTransient Then SetupTransientModel()
            Case System.Windows.Forms.CheckState.Unchecked
                LBL_SurfacePressure.Enabled = False
                EnableTextBox(TXT_SurfacePressure, False, True, True)
                CMB_SurfacePressureUnits.Enabled = False
                If GetOption(FRM_ReservoirModel, -1) = modelType.tTransient Then SetupTransientModel()
            Case Else
        End Select
        ToggleHighlightTwice()
    End Sub
	
    Private Sub OPT_DepthType_Depth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DepthType_Depth.CheckedChanged
        ' CheckedChanged fires on both the button being unchecked and the one being checked;
        ' exiting on the unchecked one makes the update run once per switch.
        If OPT_DepthType_Depth.Checked = False Then Exit Sub

        LBL_ZeroDepthMessage.Text = "Note: All pipes are currently specified as zero depth"
        SetGridDepthHeader()
        UpdateReservoirFormLayout()

        ' Mirrors the choice onto the table tab. Its handler then sets this option Checked again,
        ' which is already true and raises no further event, so the loop ends.
        OPT_TableTab_DepthType_Depth.Checked = True

    End Sub
	
    Private Sub OPT_DepthType_Elevation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DepthType_Elevation.CheckedChanged
        If OPT_DepthType_Elevation.Checked = False Then Exit Sub

        ' Same steps as the depth option, with the elevation wording for the zero-value note.
        LBL_ZeroDepthMessage.Text = "Note: All pipes are currently specified as zero elevation"
        SetGridDepthHeader()
        UpdateReservoirFormLayout()

        OPT_TableTab_DepthType_Elevation.Checked = True

    End Sub
	
    ' The table tab's depth type choice is the other tab's too.
    Private Sub OPT_TableTab_DepthType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_TableTab_DepthType_Depth.CheckedChanged, OPT_TableTab_DepthType_Elevation.CheckedChanged
        ' The sender is late-bound under Option Strict Off, so .Checked is resolved at run time on
        ' whichever table-tab radio button raised the event. The unchecked one is ignored.
        If Not sender.Checked Then Exit Sub
        ' Copies the table-tab choice back to the main depth-type options, whose own handlers then
        ' update the note, the grid header and the layout.
        If sender Is OPT_TableTab_DepthType_Depth Then OPT_DepthType_Depth.Checked = True Else OPT_DepthType_Elevation.Checked = True
    End Sub

    Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_All.CheckedChanged

    End Sub
	
    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_CostReportOnly.CheckedChanged

    End Sub
	
    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_DoNotInclude.CheckedChanged

    End Sub
	
    Private Sub OPT_LiquidSurfaceType_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LiquidSurfaceType_Absolute.CheckedChanged
        ' The ampersand makes Q the access key of the label; both liquid-surface options keep the
        ' same key and change only the wording.
        LBL_LiquidElevation.Text = "Li&quid Surface Elevation:"
        UpdateReservoirFormLayout()
    End Sub
	
    Private Sub OPT_LiquidSurfaceType_HeightFromBottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LiquidSurfaceType_HeightFromBottom.CheckedChanged
        LBL_LiquidElevation.Text = "Li&quid Height:"

        ' Relays the form after the label text changes, as the absolute option does.
        UpdateReservoirFormLayout()

    End Sub
	

End Class
