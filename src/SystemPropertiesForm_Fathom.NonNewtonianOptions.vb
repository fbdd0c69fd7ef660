' Drives the slurry, non-Newtonian, ambient-pressure and fittings-correction controls of the
' system properties form. Most handlers enable, disable or check controls to match the chosen
' radio option, and many end with ToggleHighlightTwice. LoadATKFInfo copies the
' fittings-correction settings from COMPDATA.SystemData into the controls, and TransferATKFInfo
' writes them back. Junction type numbers double as bit positions in one integer mask, so the list
' filler, SelectNonNewtonianJcts and ReturnSelectedNonNewtonianJcts must agree on item values.
' Option Compare Text makes the string comparisons here, such as menu item names,
' case-insensitive.
Option Compare Text
Option Explicit On

Imports System.Windows.Forms.TabPage
Imports C1.Win.C1List

Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Display modes with implicit values 0, 1 and 2; the bulk modulus units handler converts
	''' values only in the simple slurry mode.
	''' </summary>
	Private Enum formmodeEnum
		formmodeNormal
		formmodeSimpleSlurry
        formmodeAdvancedSlurry
	End Enum

	''' <summary>
	''' Usage values start at 1, so system properties is 1, pipe properties 2 and group properties
	''' 3; TransferATKFInfo acts only for 1.
	''' </summary>
	Private Enum formusageEnum
		formusageSystemProperties = 1
		formusagePipeProperties
		formusageGroupProperties
	End Enum

	''' <summary>
	''' Runs on both check and uncheck, since it does not test Checked. Solid M becomes editable
	''' only for user-entered solids, or for database solids with the M override checked.
	''' </summary>
	Private Sub OPT_SolidMCalc_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidMCalc_User.CheckedChanged
		If OPT_SolidSource_User.Checked = True Or (OPT_SolidSource_Database.Checked = True And CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked) Then  'Can change solid M value if solid data is user entry
			'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CommonControls.EnableTextBox(TXT_SolidM, True, False, False)
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
			TXT_SolidM.Enabled = True
		End If

		' For "Detailed" calculation option, user cannot select D85
		'UPGRADE_ISSUE: Control OPT_SlurryCalcMethod could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		If OPT_SlurryCalcMethod_Detailed.Checked = True Then
			'UPGRADE_ISSUE: Control lbl could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
			LBL_SolidD85.Enabled = False
			'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
			CMB_SolidD85Units.Enabled = False
			CHK_SolidD85Override.Enabled = False
			CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

		' The calculate button is enabled here, and the Calculated handler below disables it.
		BTN_SlurryCalcM.Enabled = True
		ToggleHighlightTwice()
	End Sub

	''' <summary>
	''' Also runs on both check and uncheck. It empties Solid M and makes it read-only, then decides
	''' D85 editing from the calculation method and the solid source.
	''' </summary>
	Private Sub OPT_SolidMCalc_Calculated_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidMCalc_Calculated.CheckedChanged
		' Clear solid M
		TXT_SolidM.Text = ""

		' Disable Solid M entry/override (must use Calculate button)
		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.ChangeTextBoxEditing(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)

		' Toggle Solid D85 disabled if Detailed calculation option selected
		'UPGRADE_ISSUE: Control OPT_SlurryCalcMethod could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		If OPT_SlurryCalcMethod_Detailed.Checked = True Then
			' User-entered solids allow direct D85 entry, so the override checkbox has no role and
			' is disabled.
			If OPT_SolidSource_User.Checked = True Then  'Can enter D85 if solid data is user entry
				'UPGRADE_ISSUE: Control lbl could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
				LBL_SolidD85.Enabled = True
				'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
				CMB_SolidD85Units.Enabled = True
				CHK_SolidD85Override.Enabled = False
			Else  'If solid data from database, may override D85 entry
				CHK_SolidD85Override.Enabled = True
				' For database solids, D85 and its units become editable only while the override
				' is checked; otherwise the box stays enabled but not editable.
				If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked Then
					'UPGRADE_ISSUE: Control lbl could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
					LBL_SolidD85.Enabled = True
					'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					CommonControls.EnableTextBox(TXT_SolidD85, True, True, False)
					CMB_SolidD85Units.Enabled = True
				Else
					'UPGRADE_ISSUE: Control lbl could not be resolved because it was within the generic namespace Mpslurry. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
					LBL_SolidD85.Enabled = True
					'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
					TXT_SolidD85.Enabled = True
					CMB_SolidD85Units.Enabled = False
				End If
			End If
		End If

		BTN_SlurryCalcM.Enabled = False
		ToggleHighlightTwice()
	End Sub

    ''' <summary>
    ''' Order matters: overrides and properties are cleared before ArrangeSolidControlStates resets
    ''' enabling. Only the no-solids path also clears the solid properties.
    ''' </summary>
    Private Sub OPT_SolidSource_NoSolids_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_NoSolids.CheckedChanged
        ClearOverrides()
        ClearProperties()
        ClearSolidProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Same sequence as the database handler; the solid property values are kept, and only
    ''' overrides and derived properties are cleared.
    ''' </summary>
    Private Sub OPT_SolidSource_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_User.CheckedChanged
        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub OPT_SolidSource_Database_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_Database.CheckedChanged
        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' A context menu item names which group of data to reset to the parent scenario's values. The
    ''' item's Name is compared, and each choice passes its own code to
    ''' SetSysPropsSameAsParent_Fathom on the current scenario. Slurry data and all data both pass
    ''' 0.
    ''' </summary>
    Private Sub cmData_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmData.ItemClicked
        Dim Selection As String

        'UPGRADE_ISSUE: Screen property Screen.Cursor does not support custom cursors. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFA55A-2867-4CBE-BBEF-EDD3C3279A75"'
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        Selection = e.ClickedItem.Name
        ' Fluid data, like all data, also swaps CurrentFluidObj for the first project fluid,
        ' because the fluid list is rebuilt from the reset data.
        If Selection = Me.mFluidData.Name Then
            With COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber)
                .SetSysPropsSameAsParent_Fathom(1)
            End With
            CurrentFluidObj = Nothing
            CurrentFluidObj = COMPDATA.SystemData.ProjectFluid(1)
        ElseIf Selection = Me.mViscosityModelData.Name Then
            With COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber)
                .SetSysPropsSameAsParent_Fathom(2)
            End With
        ElseIf Selection = mSystemData.Name Then
            With COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber)
                .SetSysPropsSameAsParent_Fathom(3)
            End With
        ElseIf Selection = mSlurryData.Name Then
            With COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber)
                .SetSysPropsSameAsParent_Fathom(0)
            End With
        ElseIf Selection = Me.mAllData.Name Then
            With COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber)
                .SetSysPropsSameAsParent_Fathom(0)
            End With
            CurrentFluidObj = Nothing
            CurrentFluidObj = COMPDATA.SystemData.ProjectFluid(1)
        End If


        ' The fluid tree is emptied before Load_SystemData so reloaded nodes are not added beside
        ' the old ones.
        TVW_ProjectFluids.Nodes.Clear()
        Load_SystemData()

        'UPGRADE_ISSUE: Screen property Screen.Cursor does not support custom cursors. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFA55A-2867-4CBE-BBEF-EDD3C3279A75"'
        Cursor = System.Windows.Forms.Cursors.Default

        With BTN_OK
            ' Focus moves to OK only when it can take it, because focusing a hidden or disabled
            ' button would fail.
            If .Visible And .Enabled Then .Focus()
        End With

    End Sub

	Private Sub BTN_EnterScaledData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EnterScaledData.Click

	End Sub

	Private Sub BTN_NSLConstantCalculation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_NSLConstantCalculation.Click

	End Sub

	''' <summary>
	''' The exit on unchecked keeps the handler from acting on the option being turned off. User
	''' entry makes K and n editable and turns off the calculation button.
	''' </summary>
	Private Sub OPT_NSLConstantCalculation_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_NSLConstantCalculation_User.CheckedChanged
		Dim bChecked As Boolean = OPT_NSLConstantCalculation_User.Checked

		If bChecked = False Then Exit Sub

		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.EnableTextBox(TXT_ViscModelValue_K, True, False, True)
		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.EnableTextBox(TXT_ViscModelValue_n, True, False, True)
		BTN_NSLConstantCalculation.Enabled = False
	End Sub

	''' <summary>
	''' Mirror of the user entry handler: K and n become read-only and the calculation button is
	''' enabled.
	''' </summary>
	Private Sub OPT_NSLConstantCalculation_Rheological_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_NSLConstantCalculation_Rheological.CheckedChanged
		Dim bChecked As Boolean = OPT_NSLConstantCalculation_Rheological.Checked

		If bChecked = False Then Exit Sub

		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.EnableTextBox(TXT_ViscModelValue_K, False, False, True)
		'UPGRADE_WARNING: Couldn't resolve default property of object Commonmodule.EnableTextBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonControls.EnableTextBox(TXT_ViscModelValue_n, False, False, True)
		BTN_NSLConstantCalculation.Enabled = True
	End Sub

    ''' <summary>
    ''' A click on the sorted column flips the direction; a click on another column sorts it
    ''' ascending. For example, two clicks on column 2 give ascending and then descending.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVW_AvailableFluids.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.LVW_AvailableFluids.Sort()
    End Sub
	''' <summary>
	''' Item order sets the index the VSM handlers test: 0 nomograph, 1 equation only, 2 user
	''' specified. The list starts on index 0.
	''' </summary>
	Private Sub FillVsmCalcMethodCombo()
		Dim ctl As AFTComboBox
		ctl = CMB_VSMCalcMethod
		With ctl
			.BindStart()
			.AFTListAdd("Nomograph - Equation Limited", -1)
			.AFTListAdd("Equation Only", -1)
			.AFTListAdd("User Specified", -1)
			.BindEnd()
			.SelectedIndex = 0
		End With
	End Sub

	Private Sub CMB_VSMCalcMethod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VSMCalcMethod.Click
		' Index 2, user specified, is the only choice that makes the VSM value and its units
		' editable.
		If CMB_VSMCalcMethod.SelectedIndex = 2 Then
			CommonControls.EnableTextBox(TXT_VsmValue, True, False, False)
			CommonControls.ChangeTextBoxEditing(True, TXT_VsmValue)
			CMB_VsmUnits.Enabled = True
		Else
			CommonControls.EnableTextBox(TXT_VsmValue, False, False, True)
			CommonControls.ChangeTextBoxEditing(False, TXT_VsmValue)
			CMB_VsmUnits.Enabled = False
		End If
		ToggleHighlightTwice()
	End Sub

    ''' <summary>
    ''' Same logic as the Click handler, so keyboard and programmatic selection changes update the
    ''' controls as well.
    ''' </summary>
    Private Sub CMB_VSMCalcMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_VSMCalcMethod.SelectedIndexChanged
        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
            CommonControls.EnableTextBox(TXT_VsmValue, True, False, False)
            CommonControls.ChangeTextBoxEditing(True, TXT_VsmValue)
            CMB_VsmUnits.Enabled = True
        Else
            CommonControls.EnableTextBox(TXT_VsmValue, False, False, True)
            CommonControls.ChangeTextBoxEditing(False, TXT_VsmValue)
            CMB_VsmUnits.Enabled = False
        End If
        ToggleHighlightTwice()

    End Sub

	Private Sub TXT_ViscModelValue_K_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_ViscModelValue_K.VisibleChanged
		Dim Visible As Integer = 0
	End Sub

	''' <summary>
	''' Constant pressure enables only the ambient pressure inputs and turns off the table button.
	''' Unlike the fittings handlers, these pressure handlers do not test Checked.
	''' </summary>
	Private Sub OPT_ConstantAtmPressure_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged
		LBL_AmbientPressure.Enabled = True
		TXT_AmbientPressure.Enabled = True
		CMB_AmbientPressureUnits.Enabled = True
		LBL_SubZeroDensity.Enabled = False
		TXT_SubZeroDensity.Enabled = False
		CMB_SubZeroDensityUnits.Enabled = False

		BTN_PAmbientTable.Enabled = False
	End Sub

	''' <summary>
	''' The sub-zero density option needs both the ambient pressure and the density inputs.
	''' </summary>
	Private Sub OPT_SubZeroDensity_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SubZeroDensity.CheckedChanged
		LBL_AmbientPressure.Enabled = True
		TXT_AmbientPressure.Enabled = True
		CMB_AmbientPressureUnits.Enabled = True
		LBL_SubZeroDensity.Enabled = True
		TXT_SubZeroDensity.Enabled = True
		CMB_SubZeroDensityUnits.Enabled = True

		BTN_PAmbientTable.Enabled = False
	End Sub

	''' <summary>
	''' In table mode all single-value inputs are disabled, and pressure comes from the table edited
	''' through the button.
	''' </summary>
	Private Sub OPT_PAmbientTable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PAmbientTable.CheckedChanged
		LBL_AmbientPressure.Enabled = False
		TXT_AmbientPressure.Enabled = False
		CMB_AmbientPressureUnits.Enabled = False
		LBL_SubZeroDensity.Enabled = False
		TXT_SubZeroDensity.Enabled = False
		CMB_SubZeroDensityUnits.Enabled = False

		BTN_PAmbientTable.Enabled = True
	End Sub

	''' <summary>
	''' Equivalent length is the only method that allows the turbulent ATKF option, so its warning
	''' is hidden. All four loss corrections are checked on.
	''' </summary>
	Private Sub OPT_Fittings_EqLen_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged
		Dim Checked As Boolean
		Checked = OPT_Fittings_EqLen.Checked
		If Checked = False Then Exit Sub

		CHK_ATKFInTurbulent.Enabled = True
		TXT_ATKFWarning.Visible = False
		FRM_KNonNewtonian.Enabled = True
		FRM_NonNewtonianJctsApply.Enabled = True
		CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
	End Sub

	''' <summary>
	''' No correction disables both correction frames and clears all four loss corrections.
	''' </summary>
	Private Sub OPT_Fittings_None_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Fittings_None.CheckedChanged
		Dim Checked As Boolean
		Checked = OPT_Fittings_None.Checked
		If Checked = False Then Exit Sub

		CHK_ATKFInTurbulent.Enabled = False
		TXT_ATKFWarning.Visible = True
		FRM_KNonNewtonian.Enabled = False
		FRM_NonNewtonianJctsApply.Enabled = False
		CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
	End Sub

	''' <summary>
	''' Friction ratio keeps the frames enabled but disables the ATKF option and clears the four
	''' corrections, which the user then picks.
	''' </summary>
	Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged
		Dim Checked As Boolean
		Checked = OPT_Fittings_FrictionRatio.Checked
		If Checked = False Then Exit Sub

		CHK_ATKFInTurbulent.Enabled = False
		TXT_ATKFWarning.Visible = True
		FRM_KNonNewtonian.Enabled = True
		FRM_NonNewtonianJctsApply.Enabled = True
		CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
		CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
	End Sub

	''' <summary>
	''' The dialog edits the form's local table. The grid is copied back only on OK, so Cancel
	''' leaves mvarLocalPAmbientTable unchanged. The dialog is disposed on either result.
	''' </summary>
	Private Sub BTN_PAmbientTable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PAmbientTable.Click
		Dim myDialog As GeneralTableForm
		Dim Ans As System.Windows.Forms.DialogResult

		'UPGRADE_NOTE: Object myDialog may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		myDialog = New GeneralTableForm
		myDialog.ShowPAmbientTable(mvarLocalPAmbientTable)
		Ans = myDialog.ShowDialog
		If Ans = System.Windows.Forms.DialogResult.OK Then
			myDialog.XferGridRawData(mvarLocalPAmbientTable, 1, -1)
		End If
		myDialog.Dispose()
	End Sub

	Private Sub BTN_ATKFInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ATKFInfo.Click
		Get_Help(5005)
	End Sub

	''' <summary>
	''' Lists the junction types 1 to 29 that are valid for the application. Each item's value is
	''' its type number, which is later used as a bit position. Types 11, 17, 18, 19 and 28 are
	''' skipped, and type 9 is listed with a suffix.
	''' </summary>
	Private Sub LoadNonNewtonianJctsIntoList()
		Dim ctl As AFTCheckedListBox
		Dim JctType As Integer

		ctl = LST_NonNewtonianJctApply
		With ctl
			.BindStart()
			For JctType = 1 To 29
				If IsJctTypeValidForApp(JctType) = True Then
					Select Case JctType
						Case 11, 17, 18, 19, 28
							'Don't include these because infinity appears for loss coefficients at high TR

						Case 9
							' Don't include 90° venturi, but do include the non-controlling section
							.AFTListAdd(JunctionTypeText(JctType) & " (non-controlling)", JctType)

						Case Else
							' Include all other junctions
							.AFTListAdd(JunctionTypeText(JctType), JctType)

					End Select
				End If
			Next JctType
			.BindEnd()
		End With
	End Sub

	''' <summary>
	''' Checks each item whose type number bit is set in JctListValue and unchecks the rest. For
	''' example, a mask with bits 2 and 5 set checks only the items valued 2 and 5.
	''' </summary>
	Private Sub SelectNonNewtonianJcts(ByVal JctListValue As Integer)
		Dim ctl As AFTCheckedListBox
		Dim ItemCount As Integer
		Dim JctType As Integer

		ctl = LST_NonNewtonianJctApply
		With ctl
			For ItemCount = 0 To .Items.Count - 1
				JctType = .Items.Item(ItemCount).Value
				If GetBit(JctType, JctListValue) = 1 Then
					.SetItemChecked(ItemCount, True)
				Else
					.SetItemChecked(ItemCount, False)
				End If
			Next ItemCount
		End With
	End Sub

	''' <summary>
	''' Builds the mask in reverse of SelectNonNewtonianJcts: each checked item sets the bit
	''' numbered by its type. Kapply starts at 0, so an empty or unchecked list gives 0.
	''' </summary>
	Private Function ReturnSelectedNonNewtonianJcts() As Integer
		Dim Kapply As Integer
		Dim ctl As AFTCheckedListBox
		Dim ItemCount As Integer
		Dim JctType As Integer

		ReturnSelectedNonNewtonianJcts = 0

		ctl = LST_NonNewtonianJctApply
		With ctl
			For ItemCount = 0 To .Items.Count - 1
				If .GetItemChecked(ItemCount) = True Then
					JctType = .Items.Item(ItemCount).Value
					PutBit(1, JctType, Kapply)
					.Items.Item(ItemCount).Value = JctType
				End If
			Next ItemCount
		End With

		ReturnSelectedNonNewtonianJcts = Kapply
	End Function


	''' <summary>
	''' Checks every listed junction; the mask is built later by ReturnSelectedNonNewtonianJcts.
	''' </summary>
	Private Sub BTN_NonNewtonianJctsAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_NonNewtonianJctsAll.Click
		Dim ctl As AFTCheckedListBox
		Dim i As Integer

		ctl = LST_NonNewtonianJctApply
		For i = 0 To ctl.Items.Count - 1
			ctl.SetItemChecked(i, True)
		Next i
	End Sub

	''' <summary>
	''' Unchecks every junction, which makes the returned mask 0.
	''' </summary>
	Private Sub BTN_NonNewtonianJctsNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_NonNewtonianJctsNone.Click
		Dim ctl As AFTCheckedListBox
		Dim i As Integer

		ctl = LST_NonNewtonianJctApply
		For i = 0 To ctl.Items.Count - 1
			ctl.SetItemChecked(i, False)
		Next i
	End Sub

	''' <summary>
	''' Checking the equivalent length option already runs its handler, which checks the four
	''' corrections if it was not selected. The corrections are set again here, so the result is the
	''' same either way. The junction list then takes the application default mask.
	''' </summary>
	Private Sub BTN_NonNewtonianJctsAppDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_NonNewtonianAppDefault.Click
		Dim DefaultValue As Integer

		OPT_Fittings_EqLen.Checked = True
		CHK_ATKFInTurbulent.Checked = False

		CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
		CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

		DefaultValue = GetNonNewtonianJctApplyDefault()
		SelectNonNewtonianJcts(DefaultValue)
	End Sub


	Private Sub SystemPropertiesForm_Fathom_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		CommonControls.SetFonts(Me)
	End Sub

	Private Sub CHK_SolidBulkModulusOverride_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidBulkModulusOverride.CheckedChanged

	End Sub

	''' <summary>
	''' The units combo's Tag holds the units the values are shown in. In simple slurry mode, with a
	''' pure fluid value present, a valid selection and known old units, both bulk moduli are
	''' converted from Tag units to the new units. For example, Tag A and new choice B convert from
	''' A to B.
	''' </summary>
	Private Sub CMB_SlurryBulkModulusUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryBulkModulusUnits.SelectedIndexChanged
        Dim oldVal As Single
        Dim oldUnits As String
        Dim NewVal As Single
        Dim currentCtl As AFTComboBox

        currentCtl = CMB_SlurryBulkModulusUnits
        ' if other data on window has been displayed with its current set
        ' of units and those data are being converted to another set of units
        If FormDisplayMode = CodeBase.SystemPropertiesForm_Fathom.formmodeEnum.formmodeSimpleSlurry AndAlso (Len(TXT_PureFluidBulkModulus.Text) > 0 And currentCtl.SelectedIndex >= 0 And UnitsExist(CStr(currentCtl.Tag)) = True) Then
            ' Convert pure fluid bulk modulus
            oldUnits = CStr(currentCtl.Tag)
            oldVal = CSingle(TXT_PureFluidBulkModulus.Text, False, False)
            NewVal = ConvertPressure(oldVal, oldUnits, currentCtl.Text, -1)
            TXT_PureFluidBulkModulus.Text = ToSTR(NewVal)

            ' Convert slurry bulk modulus
            oldVal = CSingle(TXT_SlurryBulkModulus.Text, False, False)
            NewVal = ConvertPressure(oldVal, oldUnits, currentCtl.Text, -1)
            TXT_SlurryBulkModulus.Text = ToSTR(NewVal)
        End If
        ' Tag is updated even when nothing was converted, so the next change converts from the
        ' units now shown.
        currentCtl.Tag = currentCtl.Text
        currentCtl = Nothing
    End Sub

    ''' <summary>
    ''' Saves the form's fittings-correction settings as user defaults without changing the project.
    ''' The four SystemData fields are saved, overwritten by TransferATKFInfo, written to the INI
    ''' file, then restored.
    ''' </summary>
    Private Sub BTN_SetAsDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SetAsDefault.Click
        Dim UnNIDef As Integer
        Dim UnType As Integer
        Dim UnCount As Integer
        Dim UnKUse As Boolean
        Dim Ans As Integer
        Dim Msg As String

        ' In EXE mode, errors in the rest of this handler are skipped rather than raised.
        If EXE_Mode = True Then On Error Resume Next

        'Gets confirm from user
        Msg = "Setting current window system data for laminar and non-newtonian correction preferences as the default will erase all previous user default settings."
        Msg += " Are you sure you want to change the user defaults?"
        Ans = MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, AFTAppName)
        If Ans = MsgBoxResult.No Then Exit Sub
        '***********************************************

        Cursor.Current = Cursors.WaitCursor


        'Save variables
        With COMPDATA.SystemData
            UnNIDef = .KCorrectForNonnewtonian
            UnType = .KCorrectForNonnewtonianMethod
            UnCount = .KCorrectForNonnewtonianJctsUsed
            UnKUse = .UseATKFInTurbulent
        End With
        '***************

        Call TransferATKFInfo()

        ' TransferATKFInfo exits unless the form shows system properties; in other usages the INI
        ' receives SystemData's existing values.
        Write_INI_SystemDataPreferences()

        'Return variables
        With COMPDATA.SystemData
            .KCorrectForNonnewtonian = UnNIDef
            .KCorrectForNonnewtonianMethod = UnType
            .KCorrectForNonnewtonianJctsUsed = UnCount
            .UseATKFInTurbulent = UnKUse
        End With
        '***************

        Cursor.Current = Cursors.Default

        With BTN_OK
            If .Visible And .Enabled Then .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Loads user defaults into the controls only. Read_INI_SystemDataPreferences fills SystemData,
    ''' LoadATKFInfo shows it, and the four fittings fields are put back. Other fields the reader
    ''' sets are not restored here.
    ''' </summary>
    Private Sub BTN_UserDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_UserDefault.Click
        Dim UnNIDef As Integer
        Dim UnType As Integer
        Dim UnCount As Integer
        Dim UnKUse As Boolean
        Dim NewModel As Integer

        If EXE_Mode = True Then On Error Resume Next

        ' CheckINIFile reports -1 in NewModel when the defaults cannot be used, and the handler
        ' then stops before touching any data.
        Call CheckINIFile(NewModel)
        If NewModel = -1 Then Exit Sub

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Save variables
        With COMPDATA.SystemData
            UnNIDef = .KCorrectForNonnewtonian
            UnType = .KCorrectForNonnewtonianMethod
            UnCount = .KCorrectForNonnewtonianJctsUsed
            UnKUse = .UseATKFInTurbulent
        End With
        '***************

        Call Read_INI_SystemDataPreferences(COMPDATA.SystemData)
        LoadATKFInfo()

        'Return variables
        With COMPDATA.SystemData
            .KCorrectForNonnewtonian = UnNIDef
            .KCorrectForNonnewtonianMethod = UnType
            .KCorrectForNonnewtonianJctsUsed = UnCount
            .UseATKFInTurbulent = UnKUse
        End With
        '***************

        Cursor.Current = Cursors.Default

        With BTN_OK
            If .Visible And .Enabled Then .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Order matters: checking a fittings option runs its handler, which overwrites the four
    ''' correction checkboxes. The stored bits are therefore applied after the option, so they win.
    ''' Bits 1 to 4 map to pipe losses, K, special and polynomial, and GetBit's 0 or 1 serves as the
    ''' CheckState.
    ''' </summary>
    Private Sub LoadATKFInfo()
        With COMPDATA.SystemData
            If .KCorrectForNonnewtonianMethod = eKCorrectForNonnewtonianMethod.eMethod_FrictionRatio Then
                OPT_Fittings_FrictionRatio.Checked = True
            ElseIf .KCorrectForNonnewtonianMethod = eKCorrectForNonnewtonianMethod.eMethod_EqLength Then
                OPT_Fittings_EqLen.Checked = True
            Else
                OPT_Fittings_None.Checked = True
            End If
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)
            Call SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)
            If .UseATKFInTurbulent = True Then
                CHK_ATKFInTurbulent.Checked = True
            Else
                CHK_ATKFInTurbulent.Checked = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the controls back into SystemData, but only for system properties usage. The
    ''' correction mask is reset to 0 before bits 1 to 4 are set, so stale bits cannot survive.
    ''' </summary>
    Private Sub TransferATKFInfo()
        If mvarFormUsageType <> formusageEnum.formusageSystemProperties Then Exit Sub

        With COMPDATA.SystemData
            .KCorrectForNonnewtonian = 0
            .KCorrectForNonnewtonianMethod = GetOption(FRM_NSLFittings, -1)
            ' At PRO complexity or above, the method read from the frame is replaced by no
            ' correction.
            If ComplexityLevel >= eComplexityLevel.PRO Then
                .KCorrectForNonnewtonianMethod = eKCorrectForNonnewtonianMethod.eMethod_NoCorrection
            End If
            PutBit(CInteger(ToSTR(CInt(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState)), False), 1, .KCorrectForNonnewtonian)
            PutBit(CInteger(ToSTR(CHK_NonNewtonianCorrectionToLosses_JctK.Checked), False), 2, .KCorrectForNonnewtonian)
            PutBit(CInteger(ToSTR(CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked), False), 3, .KCorrectForNonnewtonian)
            PutBit(CInteger(ToSTR(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked), False), 4, .KCorrectForNonnewtonian)
            ' The junction mask comes from the checked list items, with type numbers as bit
            ' positions.
            .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
            ' Turbulent ATKF is stored as true only with the equivalent length method and its box
            ' checked; any other method stores false whatever the checkbox shows.
            .UseATKFInTurbulent = False
            If .KCorrectForNonnewtonianMethod = eKCorrectForNonnewtonianMethod.eMethod_EqLength Then
                If CHK_ATKFInTurbulent.Checked = True Then
                    .UseATKFInTurbulent = True
                End If
            End If
        End With
    End Sub

End Class
