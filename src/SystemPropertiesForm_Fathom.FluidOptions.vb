' Handles the option buttons on the fluid page of the system properties form: fluid database,
' correction factor, mixture fraction basis, phase, property accuracy, property variation and
' slurry settings. Each database handler follows the same path: it ignores the unchecking event
' and asks before dropping a defined mixture. It then rebuilds the layout through LayoutControls,
' resets buttons, lists and frames, and finally records the choice in LastDatabaseChoice, which
' the next database handler reads for its guard. The fraction basis and accuracy handlers clear
' ChempakInitializedFlag and recalculate only when pressure and temperature both hold text. The
' property variation handlers reload the viscosity model list with DoNotChangeSelection set around
' the reload, then decide which non-Newtonian and fittings frames are shown.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports AFT
Imports AFT.DatabaseMod

Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form
	Private Sub OPT_CorrectionFactor_Automatic_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_CorrectionFactor_Automatic.CheckedChanged
		
        Dim mix_background_color As Color = TXT_Dryness.BackColor
        Dim mix_active_color As Color
        If ParameterData.Highlight Then
            mix_active_color = GetHighlightColor()
        Else
            mix_active_color = mix_background_color
        End If

		' With the automatic option the correction value is not user input, so the box is disabled
		' and its text emptied.
		EnableTextBox(TXT_Correction, False, False, False)
		TXT_Correction.Text = ""
		
	End Sub
	Private Sub OPT_CorrectionFactor_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_CorrectionFactor_User.CheckedChanged
        
        Dim mix_background_color As Color = TXT_Dryness.BackColor

        Dim mix_active_color As Color
        If ParameterData.Highlight Then
            mix_active_color = GetHighlightColor()
        Else
            mix_active_color = mix_background_color
        End If


		' The box is enabled for a user value, and focus moves to it only when it is both enabled
		' and visible, because Focus on a hidden or disabled box does nothing useful.
		EnableTextBox(TXT_Correction, True, False, False)
		With TXT_Correction
        If .Enabled = True And .Visible = True Then .Focus()
        End With
	End Sub
    ''' <summary>
    ''' Switches the form to the AFTStandard database: it loads that database's fluids into the
    ''' available list, empties the project tree, and preselects the water entry when the list has
    ''' one.
    ''' </summary>
    Private Sub OPT_Database_AFTStandard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_AFTStandard.CheckedChanged
        Dim Response As Integer
        Dim TextLine As String
        Dim mixture_background_color As Color
        Dim ItemFound As ListViewItem

        ' In EXE_Mode a failing line is skipped and the next one runs, so the handler can finish
        ' with some controls reset and others not.
        If EXE_Mode Then On Error Resume Next

        ' CheckedChanged also fires on the button losing its check when another option in the
        ' group is picked; only the newly checked button does the work.
        If OPT_Database_AFTStandard.Checked = False Then Exit Sub

        ' The prompt appears only when leaving the mixture database while not loading (LoadFlag)
        ' and with at least one node in the project tree; with an empty tree the switch happens
        ' silently.
        If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then
            If TVW_ProjectFluids.Nodes.Count > 0 Then
                TextLine = "If you switch databases the mixture information will be lost. Do you still want to change databases?"
                Response = MsgBox(TextLine, MsgBoxStyle.YesNo + MsgBoxStyle.Question, AFTAppName)

                If Response = MsgBoxResult.No Then
                    ' Declining puts the mixture option back; that handler then exits at once
                    ' because LastDatabaseChoice is still AFTMixture, so the existing mixture tree
                    ' is left untouched.
                    OPT_Database_ChempakMixture.Checked = True
                    OPT_Database_ChempakMixture.Focus()
                    Exit Sub
                End If
            End If
        End If

        'Arrange form based on database choice
        LayoutControls(DatabaseLocationEnum.AFTStandard)

        ' Pure-fluid databases allow adding and editing fluids but not mixture editing or adding
        ' to the database; Remove starts off because the project tree is cleared below.
        BTN_EditMixture.Enabled = False
        BTN_EditFluids.Enabled = True
        BTN_AddToDatabase.Enabled = False
        BTN_Add.Enabled = True
        BTN_Remove.Enabled = False

        TXT_Alias.Text = ""

        LVW_AvailableFluids.Enabled = True
        ' Both the available list and the project tree are emptied before the new database's
        ' fluids are loaded, so no entry from the previous database survives the switch.
        LVW_AvailableFluids.Items.Clear()

        TVW_ProjectFluids.Nodes.Clear()

        LBL_TempRange.Visible = False

        BTN_Search.Visible = False

        FRM_MixFractionBasis.Visible = False
        FRM_PropertyAccuracy.Visible = False
        ' The property data fields and the constant frame are disabled for this database; the
        ' Unspecified handler instead enables them for typed values.
        DisablePropertyDataFields()
        EnableControlsInContainer(Me, FRM_Constant, False, False, True)

        LoadFluidsIntoList(DatabaseLocationEnum.AFTStandard, LVW_AvailableFluids, True)

        ' The accuracy and fraction basis frames are disabled after loading, in addition to being
        ' hidden above.
        EnableControlsInContainer(Me, FRM_PropertyAccuracy, False, False, True)
        EnableControlsInContainer(Me, FRM_MixFractionBasis, False, False, True)
        BTN_CreateMixture.Enabled = False
        FRM_ChempakPhase.Visible = False

        ' FindItemWithText matches items whose text starts with the given string, ignoring case;
        ' when none is found nothing is selected.
        ItemFound = LVW_AvailableFluids.FindItemWithText("water at 1 atm")
        If ItemFound IsNot Nothing Then
            ItemFound.Selected = True
            ItemFound.EnsureVisible()
        End If

        ' Recorded only after the guard has passed, so a declined switch leaves the previous
        ' choice in place.
        LastDatabaseChoice = DatabaseLocationEnum.AFTStandard

    End Sub
	''' <summary>
	''' Same guard and resets as the AFTStandard handler, but this one loads no fluid list and does
	''' not disable the property fields or the constant frame itself.
	''' </summary>
	Private Sub OPT_Database_ASMESteam_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_ASMESteam.CheckedChanged
		
        Dim Response As Integer
        Dim TextLine As String
        If EXE_Mode Then On Error Resume Next
        
        If OPT_Database_ASMESteam.Checked = False Then Exit Sub

        If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then
            If TVW_ProjectFluids.Nodes.Count > 0 Then
                TextLine = "If you switch databases the mixture information will be lost. Do you still want to change databases?"
                Response = MsgBox(TextLine, MsgBoxStyle.YesNo + MsgBoxStyle.Question, AFTAppName)

                If Response = MsgBoxResult.No Then
                    OPT_Database_ChempakMixture.Checked = True
                    OPT_Database_ChempakMixture.Focus()
                    Exit Sub
                End If
            End If
        End If

        'Arrange form based on database choice
        LayoutControls(DatabaseLocationEnum.ASMESteam)

        BTN_EditMixture.Enabled = False
        BTN_EditFluids.Enabled = True
        BTN_AddToDatabase.Enabled = False
        BTN_Add.Enabled = True
        BTN_Remove.Enabled = False

        TXT_Alias.Text = ""

        LVW_AvailableFluids.Enabled = True
        LVW_AvailableFluids.Items.Clear()
        TVW_ProjectFluids.Nodes.Clear()

        LBL_TempRange.Visible = False
        BTN_Search.Visible = False

        FRM_MixFractionBasis.Visible = False
        FRM_PropertyAccuracy.Visible = False

        ' Stored so that the next database handler can tell whether it is leaving the mixture
        ' database.
        LastDatabaseChoice = DatabaseLocationEnum.ASMESteam

    End Sub
	
	''' <summary>
	''' Same guard and resets as the ASMESteam handler, with BayerLiquor passed to LayoutControls
	''' and stored as the last choice.
	''' </summary>
	Private Sub OPT_Database_BayerLiquor_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_BayerLiquor.CheckedChanged
		
        Dim Response As Integer
        Dim TextLine As String
        If EXE_Mode Then On Error Resume Next
       
		If OPT_Database_BayerLiquor.Checked = False Then Exit Sub

		If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then
			If TVW_ProjectFluids.Nodes.Count > 0 Then
				TextLine = "If you switch databases the mixture information will be lost. Do you still want to change databases?"
				Response = MsgBox(TextLine, MsgBoxStyle.YesNo + MsgBoxStyle.Question, AFTAppName)
				
				If Response = MsgBoxResult.No Then
					OPT_Database_ChempakMixture.Checked = True
					OPT_Database_ChempakMixture.Focus()
					Exit Sub
				End If
			End If
		End If

        'Arrange form based on database choice
		LayoutControls(DatabaseLocationEnum.BayerLiquor)
		
		BTN_EditMixture.Enabled = False
		BTN_EditFluids.Enabled = True
		BTN_AddToDatabase.Enabled = False
		BTN_Add.Enabled = True
		BTN_Remove.Enabled = False
		
		TXT_Alias.Text = ""
		
		LVW_AvailableFluids.Enabled = True
		LVW_AvailableFluids.Items.Clear()
		TVW_ProjectFluids.Nodes.Clear()
		
		LBL_TempRange.Visible = False
		
		BTN_Search.Visible = False
		
		FRM_MixFractionBasis.Visible = False
		FRM_PropertyAccuracy.Visible = False

        LastDatabaseChoice = DatabaseLocationEnum.BayerLiquor

    End Sub
	''' <summary>
	''' Same guard and resets again; this option maps to ChempakPure for both LayoutControls and
	''' LastDatabaseChoice.
	''' </summary>
	Private Sub OPT_Database_Chempak_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_Chempak.CheckedChanged
		
        Dim Response As Integer
        Dim TextLine As String
        If EXE_Mode Then On Error Resume Next
		
		If OPT_Database_Chempak.Checked = False Then Exit Sub
		
		If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then
			If TVW_ProjectFluids.Nodes.Count > 0 Then
				TextLine = "If you switch databases the mixture information will be lost. Do you still want to change databases?"
				Response = MsgBox(TextLine, MsgBoxStyle.YesNo + MsgBoxStyle.Question, AFTAppName)
				
				If Response = MsgBoxResult.No Then
					OPT_Database_ChempakMixture.Checked = True
					OPT_Database_ChempakMixture.Focus()
					Exit Sub
				End If
			End If
		End If
		
		'Arrange form based on database choice
		LayoutControls(DatabaseLocationEnum.ChempakPure)
		
		BTN_EditMixture.Enabled = False
		BTN_EditFluids.Enabled = True
		BTN_AddToDatabase.Enabled = False
		BTN_Add.Enabled = True
		BTN_Remove.Enabled = False
		
		TXT_Alias.Text = ""
		
		LVW_AvailableFluids.Enabled = True
		LVW_AvailableFluids.Items.Clear()
		
		TVW_ProjectFluids.Nodes.Clear()
		
		LBL_TempRange.Visible = False
		
		BTN_Search.Visible = False
		
		FRM_MixFractionBasis.Visible = False
		FRM_PropertyAccuracy.Visible = False

        LastDatabaseChoice = DatabaseLocationEnum.ChempakPure

    End Sub
	''' <summary>
	''' Mixture database option; unlike the others it has no prompt of its own.
	''' </summary>
	Private Sub OPT_Database_ChempakMixture_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_ChempakMixture.CheckedChanged
		
		If EXE_Mode Then On Error Resume Next
		
		If OPT_Database_ChempakMixture.Checked = False Then Exit Sub
		
		' When the mixture database is already the last choice and the form is not loading, this
		' exits at once, so reselecting it, or being restored after a No answer elsewhere, keeps
		' the current tree. During loading it continues and clears the tree.
		If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then Exit Sub
		
		'Arrange form based on database choice
		LayoutControls(DatabaseLocationEnum.AFTMixture)
		
		BTN_EditMixture.Enabled = False
		BTN_EditFluids.Enabled = True
		BTN_AddToDatabase.Enabled = False
		BTN_Add.Enabled = True
		BTN_Remove.Enabled = False
		
		TXT_Alias.Text = ""
		
		LVW_AvailableFluids.Enabled = True
		LVW_AvailableFluids.Items.Clear()
		
		TVW_ProjectFluids.Nodes.Clear()
		
		LBL_TempRange.Visible = False
		
		BTN_Search.Visible = False
		
		FRM_MixFractionBasis.Visible = False
		FRM_PropertyAccuracy.Visible = False
		
		LastDatabaseChoice = DatabaseLocationEnum.AFTMixture
		
	End Sub
	''' <summary>
	''' User-specified fluid: no database is used, so the user types density, viscosity and vapor
	''' pressure, and one User Specified node and alias stand for the fluid.
	''' </summary>
	Private Sub OPT_Database_Unspecified_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_Unspecified.CheckedChanged
        Dim Response As Integer
        Dim mix_background_color As Color
        Dim mix_active_color As Color
        Dim TextLine As String
        Dim Prop4 As String
        Dim Units4 As String
        Dim Prop5 As String
        Dim Units5 As String

        If EXE_Mode Then On Error Resume Next

        If OPT_Database_Unspecified.Checked = False Then Exit Sub

        If LastDatabaseChoice = DatabaseLocationEnum.AFTMixture And Not LoadFlag Then
            If TVW_ProjectFluids.Nodes.Count > 0 Then
                TextLine = "If you switch databases the mixture information will be lost. Do you still want to change databases?"
                Response = MsgBox(TextLine, MsgBoxStyle.YesNo + MsgBoxStyle.Question, AFTAppName)

                If Response = MsgBoxResult.No Then
                    OPT_Database_ChempakMixture.Checked = True
                    OPT_Database_ChempakMixture.Focus()
                    Exit Sub
                End If
            End If
        End If

        'Arrange form based on database choice
        LayoutControls(DatabaseLocationEnum.Custom)

        BTN_EditMixture.Enabled = False
        BTN_EditFluids.Enabled = True
        BTN_AddToDatabase.Enabled = False
        BTN_Add.Enabled = True
        BTN_Remove.Enabled = False

        TXT_Alias.Text = ""

        LVW_AvailableFluids.Enabled = True
        LVW_AvailableFluids.Items.Clear()

        TVW_ProjectFluids.Nodes.Clear()

        LBL_TempRange.Visible = False

        BTN_Search.Visible = False


        ' Active fields get the highlight colour when ParameterData.Highlight is set; otherwise
        ' they take the ambient pressure box's background, so they look like ordinary inputs.
        mix_background_color = TXT_AmbientPressure.BackColor
        If ParameterData.Highlight Then
            mix_active_color = GetHighlightColor()
        Else
            mix_active_color = mix_background_color
        End If


        FRM_MixFractionBasis.Visible = False
        FRM_PropertyAccuracy.Visible = False

        ' The constant frame is enabled here, whereas the AFTStandard handler disables it.
        EnableControlsInContainer(Me, FRM_Constant, True, False, True)

        ' All property fields are disabled first and then only density, viscosity and vapor
        ' pressure are re-enabled, so every other property field stays read-only.
        DisablePropertyDataFields()
        EnableTextBox(TXT_Density, True, False, False)
        EnableTextBox(TXT_Viscosity, True, False, False)
        EnableTextBox(TXT_VaporPressure, True, False, False)

        ' Only density and viscosity receive the active colour; vapor pressure is enabled but
        ' keeps the background it already had.
        TXT_Density.BackColor = mix_active_color
        TXT_Viscosity.BackColor = mix_active_color

        CMB_DensityUnits.Enabled = True
        CMB_ViscosityUnits.Enabled = True
        CMB_VaporPressureUnits.Enabled = True


        'Load the available fluids
        LoadFluidsIntoList(DatabaseLocationEnum.Custom, LVW_AvailableFluids, True)

        Dim Flask_Node As System.Windows.Forms.TreeNode
        ' The project tree, cleared above, gets a single node with key n1 and text User Specified
        ' to stand for the typed fluid.
        Flask_Node = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "User Specified", -1, Nothing)

        EnableControlsInContainer(Me, FRM_PropertyAccuracy, False, False, True)
        EnableControlsInContainer(Me, FRM_MixFractionBasis, False, False, True)

        ' Refilling a units combo can drop its selection, so the shown text is saved first and
        ' then passed, trimmed, to Change_ComboBox_ListIndex to select it again in the refilled
        ' list.
        Prop4 = CMB_DensityUnits.Text
        Load_Density_Units(CMB_DensityUnits)
        Call Change_ComboBox_ListIndex(CMB_DensityUnits, Trim(Prop4), False, False, False)

        Prop5 = CMB_ViscosityUnits.Text
        Load_Viscosity_Units(CMB_ViscosityUnits)
        Call Change_ComboBox_ListIndex(CMB_ViscosityUnits, Trim(Prop5), False, False, False)

        Units5 = CMB_VaporPressureUnits.Text
        Load_Pressure_Units(CMB_VaporPressureUnits)
        Call Change_ComboBox_ListIndex(CMB_VaporPressureUnits, Trim(Units5), False, False, False)

        ' Heat transfer is marked unavailable for this fluid. Checking the constant option runs
        ' its handler, and with it the viscosity model reload, whenever that option was not
        ' already checked.
        SystemData.HeatXferAvailable = False

        OPT_PropertyVariation_Constant.Checked = True

        BTN_CreateMixture.Enabled = False

        ' The alias is registered under the tag User Specified; the box then shows whatever
        ' GetAliasName returns for that tag.
        AddNewAlias("User Specified")
        TXT_Alias.Tag = "User Specified"
        TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

        FRM_ChempakPhase.Visible = False

        ' In advanced slurry mode, solids are switched off. The no-solids handler is called
        ' directly because setting Checked raises no event when the option was already checked.
        ' The solid and slurry frames are then disabled.
        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            OPT_SolidSource_NoSolids.Checked = True
            OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            EnableControlsInContainer(Me, FRM_SolidProps, False, False, False)
            EnableControlsInContainer(Me, FRM_SlurryProps, False, False, False)
        End If

        ' Focus goes to density as the first value to type, and the choice is recorded last, after
        ' the guard has passed.
        If TXT_Density.Enabled = True And TXT_Density.Visible = True Then TXT_Density.Focus()
        LastDatabaseChoice = DatabaseLocationEnum.Custom
    End Sub
	''' <summary>
	''' There is no Checked test, so switching between mass and mole runs this path in both the
	''' losing and the gaining handler. Each run clears ChempakInitializedFlag, and a recalculation
	''' happens only when both pressure and temperature hold text; if either is empty, only the flag
	''' is reset.
	''' </summary>
	Private Sub OPT_MixtureFraction_Mass_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_MixtureFraction_Mass.CheckedChanged
		
		ChempakInitializedFlag = False
		
		If Len(TXT_Pressure.Text) > 0 And Len(TXT_Temperature.Text) > 0 Then
			CalculateChempakProps()
		End If
		
	End Sub
	''' <summary>
	''' Mirrors the mass handler, so either button ends with the flag cleared and, given pressure
	''' and temperature, fresh properties.
	''' </summary>
	Private Sub OPT_MixtureFraction_Mole_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_MixtureFraction_Mole.CheckedChanged
		
		ChempakInitializedFlag = False
		
		If Len(TXT_Pressure.Text) > 0 And Len(TXT_Temperature.Text) > 0 Then
			CalculateChempakProps()
		End If
		
	End Sub
	''' <summary>
	''' For node usage the heat transfer option is re-evaluated. The viscosity model list is
	''' reloaded in its True form only when it already holds more than one entry.
	''' </summary>
	Private Sub OPT_Phase_Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Phase_Gas.CheckedChanged
		
        If mvarFormUsageType = coreFluidData.NodeType Then
            SetHTOption()
        End If

        If CMB_ViscModel.AFTList.Count > 1 Then
            Load_ViscModel_Text(CMB_ViscModel, True)
        End If


        ' Old property values belong to the previous phase, so they are cleared. When a pressure
        ' is present, the pressure Leave handler is called directly so that it can fill them
        ' again.
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        If Len(TXT_Pressure.Text) > 0 Then
            Call TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If
		
	End Sub
	Private Sub OPT_Phase_Liquid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Phase_Liquid.CheckedChanged
		' Unlike the gas handler, this one does nothing until the form has Loaded. It reloads the
		' viscosity list in its False form only when the list holds at most one entry.
		If Loaded = False Then Exit Sub
        If mvarFormUsageType = coreFluidData.NodeType Then
            SetHTOption()
        End If
        If Not CMB_ViscModel.AFTList.Count > 1 Then
            Load_ViscModel_Text(CMB_ViscModel, False)
        End If

        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        If Len(TXT_Pressure.Text) > 0 Then
            Call TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If
		
	End Sub
	
	
	''' <summary>
	''' Accuracy changes follow the same rule as the fraction basis: clear the flag, and recalculate
	''' only if both pressure and temperature are filled.
	''' </summary>
	Private Sub OPT_PropertyAccuracy_High_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyAccuracy_High.CheckedChanged
		ChempakInitializedFlag = False
		If Len(TXT_Pressure.Text) > 0 And Len(TXT_Temperature.Text) > 0 Then
			CalculateChempakProps()
		End If
		
		
	End Sub
	''' <summary>
	''' Same as the high accuracy handler, and likewise it runs for both the losing and the gaining
	''' button.
	''' </summary>
	Private Sub OPT_PropertyAccuracy_Standard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyAccuracy_Standard.CheckedChanged
		
		ChempakInitializedFlag = False
		If Len(TXT_Pressure.Text) > 0 And Len(TXT_Temperature.Text) > 0 Then
			CalculateChempakProps()
		End If
		
	End Sub
	Private Sub OPT_PropertyVariation_Constant_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyVariation_Constant.CheckedChanged
		If OPT_PropertyVariation_Constant.Checked = False Then Exit Sub

        ' Any change of variation marks the heat transfer properties as changed, and the
        ' variable-property note is hidden for constant properties.
        HeatTransferPropertiesChanged = True

        LBL_PropNote.Visible = False

        'If the current variation is constant, and if the model is available for that subtype, set it to the same
        'Thus if the user selects Newtonian for variable and then chooses CONST, the choice Newtonian will return
        '...or if they select Newtonian for Variable and then decide they want slurry of same density, the Newtonian
        'viscosity model is saved over...
        DoNotChangeSelection = True
        ' The selected model is saved before the list is reloaded for constant variation and then
        ' put back; DoNotChangeSelection is set only around these two steps and is cleared
        ' straight after.
        Dim CurrentSelection As viscModelConsts = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CurrentSelection)
        DoNotChangeSelection = False


        ' In node usage the non-Newtonian K frame is shown unless the model is Newtonian,
        ' Wilson-Addie-Clift or SRC two-layer. Otherwise, and outside node usage, it is hidden.
        If mvarFormUsageType = coreFluidData.NodeType And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian _
                                                       And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift _
                                                       And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If
        TXT_NewtonianOnlyWarning.Visible = False
        ' In node usage with ComplexityLevel under 100, the fittings and K frames are shown
        ' whatever the model is, overriding the choice above. For example, Newtonian at level 50
        ' still shows the K frame.
        If mvarFormUsageType = coreFluidData.NodeType And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub
	''' <summary>
	''' Heat transfer variation shows variable-property note 2 for nodes and reloads the model list
	''' in its True form. It hides the K frame and shows the Newtonian-only warning, though a
	''' complexity under 100 shows the K frame again.
	''' </summary>
	Private Sub OPT_PropertyVariation_HT_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyVariation_HT.CheckedChanged
		If OPT_PropertyVariation_HT.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = coreFluidData.NodeType Then LBL_PropNote.Visible = True : LBL_PropNote.Text = GetVariablePropertyNote(2)

        Load_ViscModel_Text(CMB_ViscModel, True)

        FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = True
        If mvarFormUsageType = coreFluidData.NodeType And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Follows the HT handler but uses note 3. It also unchecks and disables constant density, so
    ''' that option cannot stay on with multiple fluids.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HTMultFluid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyVariation_HTMultFluid.CheckedChanged
        If OPT_PropertyVariation_HTMultFluid.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = coreFluidData.NodeType Then LBL_PropNote.Visible = True : LBL_PropNote.Text = GetVariablePropertyNote(3)

        Load_ViscModel_Text(CMB_ViscModel, True)

        FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = True
        If mvarFormUsageType = coreFluidData.NodeType And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

        CHK_ConstantDensity.Enabled = False : CHK_ConstantDensity.CheckState = Windows.Forms.CheckState.Unchecked
    End Sub
	Private Sub OPT_PropertyVariation_Variable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyVariation_Variable.CheckedChanged
		If OPT_PropertyVariation_Variable.Checked = False Then Exit Sub

        ' Variable variation shows note 1 for nodes and otherwise restores the model selection and
        ' frames exactly as the constant handler does.
        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = coreFluidData.NodeType Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(1)
        End If

        'If the current variation is constant, and if the model is available for that subtype, set it to the same
        'Thus if the user selects Newtonian for variable and then chooses CONST, the choice Newtonian will return
        '...or if they select Newtonian for Variable and then decide they want slurry of same density, the Newtonian
        'viscosity model is saved over...
        DoNotChangeSelection = True
        ' Same save, reload and reselect sequence as the constant handler, so a model chosen under
        ' one variation carries over when it is in the reloaded list.
        Dim CurrentSelection As viscModelConsts = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CurrentSelection)
        DoNotChangeSelection = False


        ' Same K frame rule as for constant variation: shown in node usage unless the model is one
        ' of the three listed.
        If mvarFormUsageType = coreFluidData.NodeType And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian _
                                                       And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift _
                                                       And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If

        TXT_NewtonianOnlyWarning.Visible = False
        ' The low-complexity override applies here too, showing the fittings and K frames for any
        ' model.
        If mvarFormUsageType = coreFluidData.NodeType And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' All three calculation method options defer to ArrangeSolidControlStates. With no Checked
    ''' test, it runs for both the button losing and the button gaining the check.
    ''' </summary>
    Private Sub OPT_SlurryCalcMethod_Detailed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryCalcMethod_Detailed.CheckedChanged
        ArrangeSolidControlStates()
    End Sub
    Private Sub OPT_SlurryCalcMethod_Minimal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryCalcMethod_Minimal.CheckedChanged
        ArrangeSolidControlStates()
    End Sub
    Private Sub OPT_SlurryCalcMethod_Simplified_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryCalcMethod_Simplified.CheckedChanged
        ArrangeSolidControlStates()
    End Sub
    ''' <summary>
    ''' SystemData.SlurryType and the simple fluid object are set before ArrangeForm runs, so the
    ''' layout is built from the new slurry type.
    ''' </summary>
    Private Sub OPT_SlurryType_Basic_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged
        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple
        SetupSimpleFluidObj()
        ArrangeForm()
    End Sub
    Private Sub OPT_SlurryType_Advanced_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryType_Advanced.CheckedChanged
        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
        ' When GetOption over _FRM_TabFolder_0 yields -1, the AFTStandard database option is
        ' checked, which runs its handler and loads that fluid list.
        If GetOption(_FRM_TabFolder_0, -1) = -1 Then
            OPT_Database_AFTStandard.Checked = True
        End If
        ' The selected model is saved before the reload. It is restored by index only outside
        ' loading; during loading the reloaded list keeps its own selection.
        Dim lastViscModel As Integer = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        If Not LoadFlag Then CMB_ViscModel.SelectedIndex = CMB_ViscModel.AFTListGetIndex(lastViscModel)
        ArrangeForm()
        If LVW_AvailableFluids.Visible = True Then LVW_AvailableFluids.Focus()
    End Sub
End Class
