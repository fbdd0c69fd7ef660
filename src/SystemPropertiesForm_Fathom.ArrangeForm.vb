' Lays out the system properties form before it is used, and checks the solids concentration the
' user typed. ArrangeForm first disables saving for read-only scenarios and picks FormDisplayMode
' from SlurryMode() and the basic-slurry choice. It then applies one of four layouts: Alcoa slurry
' outside project-fluids usage, simple slurry, advanced slurry, or normal. After that it picks the
' starting tab, applies first-tab hiding and complexity-level formats, and ends with a block that
' runs for every mode, so that block's settings win. IsConcentrationOK checks the solids amount
' against a range chosen by concentration type and units. Option Compare Text makes string tests
' such as the "Percent" check case-insensitive.
Option Compare Text

#Region "Imports statements"
Imports AFT.Forms
Imports AFT.Controls
Imports AFTFittingLosses
Imports Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets visibility, enabled state, position and size of controls and selects tabs; it loads no
    ''' data. Statement order matters because later assignments overwrite earlier ones. For example,
    ''' the block after the complexity-level formats hides the database options and the pressure row
    ''' in every mode, whatever the branches set before.
    ''' </summary>
    Private Sub ArrangeForm()

        ' In EXE_Mode a failing control assignment is skipped and layout goes on; otherwise the
        ' error goes back to the caller.
        If EXE_Mode Then On Error Resume Next

        SetFormStyles(Me, 0)

        'select the first tab by default unless it starts with liquid tab or the database buttons are hided due to some reasons
        'here, do not hide the tab because we will reuse the tab to display other propteries in advanced slurry mode and will switch it on/off in slurry scenario

        Dim blnShouldHideFirstTab As Boolean = False

        ' Any positive read-only flag hides and disables OK so edits cannot be committed, leaving
        ' only the relabelled Close button.
        If ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With
            BTN_Cancel.Text = "Close"
            LBL_ReadOnly.Visible = True
        End If

        '--- Arrange the form dependent on the previous selections
        '--- Make sure the right tabs are enabled

        Select Case SlurryMode()
            ' Or does not short-circuit, so both the option state and the global flag are read;
            ' either one being true gives simple slurry.
            Case slurrymodeEnum.slurrymodeSettling

                If OPT_SlurryType_Basic.Checked Or V_AVGLOCAL_SIMPLESLURRYMODE = True Then

                    FormDisplayMode = [formmodeEnum].formmodeSimpleSlurry

                Else

                    FormDisplayMode = [formmodeEnum].formmodeAdvancedSlurry 'the SSTab_FluidData will show the proportities in normal mode

                End If


            ' Alcoa slurry always uses the advanced display mode; no option is consulted.
            Case slurrymodeEnum.slurrymodeAlcoa

                FormDisplayMode = [formmodeEnum].formmodeAdvancedSlurry



            ' Every other slurry mode, including non-slurry fluids, gets the normal layout.
            Case Else

                FormDisplayMode = [formmodeEnum].formmodeNormal

                '----------------------------------------------
                '  Simple/Advanced slurry mode
                '----------------------------------------------

        End Select

        ClearOverrides()

        ' Resets the wait cursor so the form shows a normal pointer while arranging.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        '---- allow for different complexity levels

        If ComplexityLevel >= 100 Then
            ' Tested first, so complexity 100 or more hides the button even in scenario 1.
            ' Scenario 1 alone keeps the button visible but disabled.
            PIC_ButtonImage.Visible = False
            BTN_SameAsParent.Visible = False

        ElseIf ScenarioMgr.CurrentNumber = 1 Then
            PIC_ButtonImage.Visible = False
            BTN_SameAsParent.Enabled = False

        End If

        '--- Format to show Slurry options if appropriate

        If SlurryMode() = slurrymodeEnum.slurrymodeAlcoa And FormUsageType <> [formparentEnum].formparentProjFluids Then

            ' Needs both Alcoa mode and a non-project-fluids usage. Alcoa mode in project-fluids
            ' usage has FormDisplayMode set to advanced, so it falls to the advanced-slurry branch
            ' below.
            OPT_Database_BayerLiquor.Visible = True
            FRM_ChempakPhase.Left = 473
            EnableControlsInContainer(Me, FRM_BayerLiquor, False, False, True)

            'load appropriate units into the combo boxes
            Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
            Load_Conductivity_Units(CMB_ThermalConductivityUnits)

            SSTab_SlurryData.TabVisible = True

            ' Forces the detailed calculation method and then hides its frame, so the user cannot
            ' switch away from it in this mode.
            OPT_SlurryCalcMethod_Detailed.Checked = True
            FRM_CalcMethod.Visible = False

            ' Compacts the solids frame upward. The user-source option, M-exponent frame and K
            ' option are hidden, and their neighbours are moved into the freed space.
            FRM_SolidProps.Top = 8
            OPT_SolidSource_User.Visible = False
            OPT_SolidSource_Database.Top = 42
            CMB_SolidName.Top = 42
            OPT_SolidMCalc_Calculated.Checked = True
            FRM_MExponent.Visible = False
            LBL_SolidProps.Top = 76
            FRM_TermVelParam.Top = 96
            OPT_TermVelParam_K.Visible = False
            OPT_TermVelParam_Xi.Checked = True
            OPT_TermVelParam_Xi.Top = 26
            TXT_SolidTermVelParam.Top = 26
            CHK_SolidTermVelParamOverride.Top = OPT_TermVelParam_K.Top + 2

            ' Distance the density, D50 and D85 rows must rise so the density label sits 16 px
            ' below the terminal-velocity frame. Example: label at 260 with the frame at 96 and
            ' height 100 gives 260 - (96 + 100 + 16) = 48, so each row moves up 48. A negative
            ' value would move them down.
            Dim lngOffset As Integer = LBL_SolidDensity.Top - (FRM_TermVelParam.Top + FRM_TermVelParam.Height + 16)

            LBL_SolidDensity.Top = LBL_SolidDensity.Top - lngOffset
            TXT_SolidDensity.Top = TXT_SolidDensity.Top - lngOffset
            CMB_SolidDensityUnits.Top = CMB_SolidDensityUnits.Top - lngOffset
            CHK_SolidDensityOverride.Top = CHK_SolidDensityOverride.Top - lngOffset

            LBL_SolidD50.Top = LBL_SolidD50.Top - lngOffset
            TXT_SolidD50.Top = TXT_SolidD50.Top - lngOffset
            CMB_SolidD50Units.Top = CMB_SolidD50Units.Top - lngOffset
            CHK_SolidD50Override.Top = CHK_SolidD50Override.Top - lngOffset

            LBL_SolidD85.Top = LBL_SolidD85.Top - lngOffset
            TXT_SolidD85.Top = TXT_SolidD85.Top - lngOffset
            CMB_SolidD85Units.Top = CMB_SolidD85Units.Top - lngOffset
            CHK_SolidD85Override.Top = CHK_SolidD85Override.Top - lngOffset

            ' Computed after the shift, so the frame ends 16 px below the moved D85 text box.
            FRM_SolidProps.Height = TXT_SolidD85.Top + TXT_SolidD85.Height + 16

            ' Fluid properties are hidden, and the slurry properties frame is pinned to the top
            ' with a fixed 109 px height.
            FRM_FluidProps.Visible = False
            FRM_SlurryProps.Top = 8
            FRM_SlurryProps.Height = 109

            LBL_SlurryViscModel.Visible = False
            CMB_SlurryModel.Visible = False
            LBL_Mus.Visible = False
            TXT_Mus.Visible = False
            LBL_SlurryAlias.Visible = False
            TXT_SlurryAlias.Visible = False
            LBL_BedCb.Visible = False
            TXT_BedCb.Visible = False
            CMB_BedCbUnits.Visible = False
            BTN_SlurryResetAlias.Visible = False
            BTN_CalcSlurryProps.Enabled = False
            ' The viscosity override checkbox, text box and units combo take the left positions
            ' and widths of the concentration-type label, solid amount box and concentration units
            ' combo. They line up with that row.
            CHK_SlurryViscosityOverride.Top = 67
            CHK_SlurryViscosityOverride.Left = LBL_ConcType.Left
            CHK_SlurryViscosityOverride.Width = LBL_ConcType.Width
            CHK_SlurryViscosityOverride.Height = 30
            CHK_SlurryViscosityOverride.Text = "Override Viscosity"
            TXT_SlurryViscosity.Top = 74
            TXT_SlurryViscosity.Left = TXT_SolidAmount.Left
            TXT_SlurryViscosity.Width = TXT_SolidAmount.Width
            CMB_SlurryViscosityUnits.Top = TXT_SlurryViscosity.Top
            CMB_SlurryViscosityUnits.Left = CMB_SolidConcentrationUnits.Left
            CMB_SlurryViscosityUnits.Width = CMB_SolidConcentrationUnits.Width

            ' Calls the checkbox handler directly so whatever it derives from the current check
            ' state is applied now, not after a user click.
            CHK_SlurryViscosityOverride_CheckStateChanged(CHK_SlurryViscosityOverride, New System.EventArgs())
            FRM_VsmCalc.Visible = False
            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False
            BTN_EditFluids.Enabled = True
            BTN_EditSolidDB.Visible = True
            LBL_SolidBulkModulus.Visible = False
            TXT_SolidBulkModulus.Visible = False
            CMB_SolidBulkModulusUnits.Visible = False
            CHK_SolidBulkModulusOverride.Visible = False

            ' The tab chosen here is replaced after the branches, where every non-simple mode ends
            ' on the fluid data tab.
            SSTab.SelectedIndex = 0

            'hide the first tab if set to project fluid
            blnShouldHideFirstTab = ShouldHideFirstTab()

        ElseIf FormDisplayMode = [formmodeEnum].formmodeSimpleSlurry Then

            ' Simple slurry shows only the slurry and system tabs. The fluid data and viscosity
            ' model tabs are hidden.
            SSTab_FluidData.TabVisible = False
            SSTab_ViscosityModel.TabVisible = False
            SSTab_SlurryData.TabVisible = True

            'still want to be able to pick fluid type for base fluid, even though
            'cannot specify fluid or edit other props

            SSTab_SystemData.TabVisible = True

            ' The eight pure-fluid and slurry property boxes all go through EnableTextBox with
            ' every flag False.
            EnableTextBox(TXT_PureFluidDensity, False, False, False)
            EnableTextBox(TXT_PureFluidViscosity, False, False, False)
            EnableTextBox(TXT_PureFluidVP, False, False, False)
            EnableTextBox(TXT_PureFluidBulkModulus, False, False, False)

            EnableTextBox(TXT_SlurryDensity, False, False, False)
            EnableTextBox(TXT_SlurryViscosity, False, False, False)
            EnableTextBox(TXT_SlurryVP, False, False, False)
            EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

            FRM_FluidProps.Visible = True
            FRM_SlurryProps.Top = 89
            FRM_SlurryProps.Height = 279
            LBL_SlurryBulkModulus.Visible = False
            TXT_PureFluidBulkModulus.Visible = False
            TXT_SlurryBulkModulus.Visible = False
            CMB_SlurryBulkModulusUnits.Visible = False

            ' The viscosity frame sits 3 px under the slurry properties frame: 89 + 279 + 3 = 371.
            FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3
            LBL_SlurryViscModel.Visible = True
            CMB_SlurryModel.Visible = True
            LBL_BedCb.Visible = True
            TXT_BedCb.Visible = True
            CMB_BedCbUnits.Visible = True
            LBL_SlurryAlias.Visible = True
            TXT_SlurryAlias.Visible = True
            BTN_SlurryResetAlias.Visible = True
            BTN_CalcSlurryProps.Enabled = True

            ' When GetOption on the solids frame yields -1, the no-solids option is checked so the
            ' frame always has a selected source.
            If GetOption(FRM_SolidProps, -1) = -1 Then
                OPT_SolidSource_NoSolids.Checked = True
            End If

            BTN_EditFluids.Enabled = False   'must be a parent fluid for advanced slurry
            BTN_EditSolidDB.Visible = True
            ' Buttons are repositioned even where BTN_SameAsParent or the image were hidden by the
            ' complexity and scenario checks above.
            BTN_EditFluids.Left = 135
            BTN_SameAsParent.Left = 8
            PIC_ButtonImage.Left = 106
            LBL_SolidBulkModulus.Visible = False
            TXT_SolidBulkModulus.Visible = False
            CMB_SolidBulkModulusUnits.Visible = False
            CHK_SolidBulkModulusOverride.Visible = False
            ' Frame height 335 is shared with the advanced branch.
            FRM_SolidProps.Height = 335

            SSTab.SelectedTab = SSTab_SlurryData


        ElseIf FormDisplayMode = [formmodeEnum].formmodeAdvancedSlurry Then

            ' Advanced slurry shows fluid, slurry and system tabs and hides the viscosity model
            ' tab.
            SSTab_FluidData.TabVisible = True  'Contains density, viscosity etc...
            SSTab_SlurryData.TabVisible = True 'Contains solids data, dep vel. Calculation method, and all the buttons that deal
            'with slurry creation
            SSTab_SystemData.TabVisible = True   'Contains Suspension PV data.
            SSTab_ViscosityModel.TabVisible = False 'This tab will not be shown if this is alcoa slurry

            'too confusing for a new user
            FRM_FluidProps.Visible = False
            ' The slurry properties frame takes the calculation-method frame's top. The viscosity
            ' frame then sits 3 px below its 145 px height.
            FRM_SlurryProps.Top = FRM_CalcMethod.Top
            '--- Changed frm_slurryprops size for Vs model
            FRM_SlurryProps.Height = 145
            LBL_SlurryBulkModulus.Visible = False
            TXT_PureFluidBulkModulus.Visible = False
            TXT_SlurryBulkModulus.Visible = False
            CMB_SlurryBulkModulusUnits.Visible = False
            FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3
            LBL_BedCb.Visible = True
            TXT_BedCb.Visible = True
            CMB_BedCbUnits.Visible = True
            LBL_SlurryAlias.Visible = False
            TXT_SlurryAlias.Visible = False
            BTN_SlurryResetAlias.Visible = False
            BTN_CalcSlurryProps.Enabled = False

            '----- make this form the same as the fluid form

            Dim iCompDiff As Integer = 616 - 536 - 32

            ' iCompDiff is 80 when first used, so every horizontal shift in this branch is 80 px.
            ' Example: FRM_Constant moves from 473 to 393 and widens from 290 to 370, so its right
            ' edge stays at 763, as in the normal layout. The unit combos move right to 269.
            iCompDiff = 80

            ' The / operator divides as floating point, giving 16.0, which is stored as the
            ' Integer 16. Vapour pressure rows move from 164 and 160 to 180 and 176.
            Dim iVertDiff As Integer = 32 / 2

            LVW_AvailableFluids.Width = 453 - iCompDiff
            TVW_ProjectFluids.Width = 334 - iCompDiff

            BTN_Search.Left = 388 - iCompDiff
            BTN_Remove.Left = 357 - iCompDiff
            BTN_EditMixture.Left = 357 - iCompDiff
            BTN_AddToDatabase.Left = 357 - iCompDiff

            LBL_PropNote.Left = 480 - iCompDiff

            FRM_Constant.Left = 473 - iCompDiff
            FRM_Constant.Width = 290 + iCompDiff

            ' Rows stack from 21 in 24 px steps, with text boxes 4 px above their labels. Pressure
            ' is at 21, temperature at 45, range at 62 and the calculate button at 79.
            LBL_Pressure.Top = 21
            TXT_Pressure.Top = LBL_Pressure.Top - 4
            CMB_PressureUnits.Top = LBL_Pressure.Top - 4

            LBL_Temperature.Top = LBL_Pressure.Top + 24
            TXT_Temperature.Top = LBL_Temperature.Top - 4
            CMB_TemperatureUnits.Top = LBL_Temperature.Top - 4

            LBL_TempRange.Top = LBL_Temperature.Top + 17

            BTN_Calculate.Width = 156
            BTN_Calculate.Left = 109
            BTN_Calculate.Top = LBL_TempRange.Top + 17

            LBL_PureFluidHeaderAdv.Visible = True
            LBL_SlurryHeaderAdv.Visible = True

            ' Unit combos move right by 80 to make room for the second column of slurry text boxes
            ' under the headers shown above.
            CMB_DensityUnits.Left = 189 + iCompDiff
            CMB_ViscosityUnits.Left = 189 + iCompDiff
            CMB_VaporPressureUnits.Left = 189 + iCompDiff
            CMB_SpecificHeatUnits.Left = 189 + iCompDiff
            CMB_ThermalConductivityUnits.Left = 189 + iCompDiff
            CMB_BulkModulusUnits.Left = 189 + iCompDiff

            LBL_VaporPressure.Top = 164 + iVertDiff
            LBL_Optional.Top = 177 + iVertDiff

            TXT_VaporPressure.Top = 160 + iVertDiff
            CMB_VaporPressureUnits.Top = 160 + iVertDiff

            ' Each advanced slurry box shares the row of its pure-fluid counterpart. The viscosity
            ' override goes 22 px under the slurry viscosity box.
            TXT_SlurryDensityAdv.Top = TXT_Density.Top
            TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
            TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
            CHK_ViscosityOverrideAdv.Top = TXT_SlurryViscosityAdv.Top + 22

            TXT_SlurryDensityAdv.Visible = True
            TXT_SlurryViscosityAdv.Visible = True
            CHK_ViscosityOverrideAdv.Visible = True
            TXT_SlurryVaporPressureAdv.Visible = True


            OPT_PropertyVariation_HT.Visible = False
            OPT_PropertyVariation_HTMultFluid.Visible = False
            CHK_ConstantDensity.Visible = False

            ' With the heat-transfer options hidden, the frame ends 8 px below the
            ' variable-property option.
            FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8

            ' The note sits 10 px under FRM_Constant and is given the same 370 px width.
            LBL_PropNote.Top = FRM_Constant.Top + FRM_Constant.Height + 10
            LBL_PropNote.Width = 290 + iCompDiff

            BTN_EditFluids.Enabled = True   'must be a parent fluid for advanced slurry
            BTN_EditSolidDB.Visible = True
            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            TXT_SlurryBulkModulusAdv.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False
            LBL_SolidBulkModulus.Visible = False
            TXT_SolidBulkModulus.Visible = False
            CMB_SolidBulkModulusUnits.Visible = False
            CHK_SolidBulkModulusOverride.Visible = False
            FRM_SolidProps.Height = 335
            SSTab.SelectedTab = SSTab_FluidData

            'hide the first tab if set to project fluid
            blnShouldHideFirstTab = ShouldHideFirstTab()

        Else

            ' Normal mode uses absolute positions, so the result does not depend on where the
            ' advanced layout may have placed controls. The values match the advanced ones before
            ' the 80 px and 16 px shifts.
            SSTab_FluidData.TabVisible = True   'Contains density, viscosity etc...
            SSTab_ViscosityModel.TabVisible = True  'This tab will not be shown if this is alcoa slurry
            SSTab_SystemData.TabVisible = True   'Contains Suspension PV data.
            SSTab_SlurryData.TabVisible = False 'Contains solids data, dep vel. Calculation method, and all the buttons that deal
            'with slurry creation

            LVW_AvailableFluids.Width = 453
            TVW_ProjectFluids.Width = 334
            BTN_Search.Left = 388
            BTN_Remove.Left = 357
            BTN_EditMixture.Left = 357
            BTN_AddToDatabase.Left = 357
            LBL_PropNote.Left = 413
            LBL_PropNote.Width = 360
            FRM_Constant.Left = 473
            FRM_Constant.Width = 290

            ' Labels here sit 4 px below their text boxes: pressure 25/21 and temperature 49/45.
            LBL_Pressure.Top = 25
            TXT_Pressure.Top = 21
            CMB_PressureUnits.Top = 21

            LBL_Temperature.Top = 49
            TXT_Temperature.Top = 45
            CMB_TemperatureUnits.Top = 45

            LBL_TempRange.Top = 68

            BTN_Calculate.Width = 136
            BTN_Calculate.Left = 69
            BTN_Calculate.Top = 85

            LBL_PureFluidHeaderAdv.Visible = False
            LBL_SlurryHeaderAdv.Visible = False

            CMB_DensityUnits.Left = 189
            CMB_ViscosityUnits.Left = 189
            CMB_VaporPressureUnits.Left = 189
            CMB_SpecificHeatUnits.Left = 189
            CMB_ThermalConductivityUnits.Left = 189
            CMB_BulkModulusUnits.Left = 189

            LBL_VaporPressure.Top = 164
            LBL_Optional.Top = 177

            TXT_VaporPressure.Top = 160
            CMB_VaporPressureUnits.Top = 160

            ' The second column of slurry property boxes is hidden because the slurry tab is off
            ' in this mode.
            TXT_SlurryDensityAdv.Visible = False
            TXT_SlurryViscosityAdv.Visible = False
            CHK_ViscosityOverrideAdv.Visible = False
            TXT_SlurryVaporPressureAdv.Visible = False

            TXT_SlurryBulkModulusAdv.Visible = False

            BTN_EditFluids.Enabled = True   'must be a parent fluid for advanced slurry
            BTN_EditSolidDB.Visible = False
            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False
            ' As in the Alcoa branch, the tab chosen here is superseded by the selection that
            ' follows the branches.
            SSTab.SelectedIndex = 0

            'hide the first tab if set to project fluid
            blnShouldHideFirstTab = ShouldHideFirstTab()

        End If

        'should select SSTab_SlurryData if it's Simple Slurry mode, otherwise, select SSTab_FluidData
        If FormDisplayMode = [formmodeEnum].formmodeSimpleSlurry Then
            ' Simple slurry starts on the slurry tab; all other modes start on the fluid data tab.
            SSTab.SelectedTab = SSTab_SlurryData
        Else
            SSTab.SelectedTab = SSTab_FluidData
        End If

        'if the first tab shouldn't be shown by plant design logic, switch to the second tab
        If blnShouldHideFirstTab = True Then
            ' SelectTab(1) picks the second tab by its index in the tab control.
            SSTab.SelectTab(1)

            'show friction ratio under the laminar correction frame
            OPT_Fittings_Transition.Visible = False
            ' The friction ratio option takes over the hidden transition option's position.
            OPT_Fittings_FrictionRatio.Left = OPT_Fittings_Transition.Left
            OPT_Fittings_FrictionRatio.Top = OPT_Fittings_Transition.Top

            ' Complexity 110 or more moves the None option down by 5 px.
            If ComplexityLevel >= 110 Then
                OPT_Fittings_None.Top = OPT_Fittings_None.Top + 5
            End If

            ' Both frames move down by the option height plus 15. For a 17 px option that is 32
            ' px, partly undone by the 10 px lift at the end of the method.
            FRM_KNonNewtonian.Top += 15 + OPT_Fittings_FrictionRatio.Height
            FRM_NonNewtonianJctsApply.Top += 15 + OPT_Fittings_FrictionRatio.Height
        End If

        '--- special formats for complexity level
        If ComplexityLevel >= 100 Then

            ' Complexity 100 or more drops the variable-property choice and moves the
            ' heat-transfer option into its place. FRM_Constant.Height set here is replaced by the
            ' fixed height later in the method.
            OPT_PropertyVariation_Variable.Visible = False

            OPT_PropertyVariation_HT.Top = OPT_PropertyVariation_Variable.Top
            OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance"
            FRM_Constant.Height = OPT_PropertyVariation_HT.Top + OPT_PropertyVariation_HT.Height + 12

            ' ASME Steam moves to the Chempak slot once both Chempak options are hidden.
            OPT_Database_Chempak.Visible = False
            OPT_Database_ChempakMixture.Visible = False
            OPT_Database_ASMESteam.Left = OPT_Database_Chempak.Left

            BTN_AddToDatabase.Visible = False
            BTN_EditFluids.Visible = False

            ' Constant ambient pressure is forced, and its alternatives are hidden so the choice
            ' cannot change.
            OPT_ConstantAmbientPressure.Checked = True
            OPT_ConstantAmbientPressure.Visible = False
            OPT_SubZeroDensity.Visible = False
            OPT_PAmbientTable.Visible = False
            BTN_PAmbientTable.Visible = False

            ' Gravity sits 14 px under the ambient pressure label. The frame ends 18 px under
            ' gravity and 15 px past the units combo.
            LBL_AmbientPressure.Top = 25
            TXT_AmbientPressure.Top = LBL_AmbientPressure.Top
            CMB_AmbientPressureUnits.Top = LBL_AmbientPressure.Top
            LBL_Gravity.Top = LBL_AmbientPressure.Top + LBL_AmbientPressure.Height + 14
            TXT_Gravity.Top = LBL_Gravity.Top
            BTN_VariableG.Visible = False
            FRM_Environment.Height = LBL_Gravity.Top + LBL_Gravity.Height + 18
            FRM_Environment.Width = CMB_AmbientPressureUnits.Left + CMB_AmbientPressureUnits.Width + 15

            FRM_Transition.Visible = False
            FRM_NSLFittings.Visible = False

        End If

        '--- End special formats

        OPT_Database_AFTStandard.Text = "Sta&ndard"
        ' From here to the end the settings apply in every mode. Only the standard database stays
        ' visible, and property variation is forced to constant.
        OPT_Database_Chempak.Visible = False
        OPT_Database_ChempakMixture.Visible = False
        OPT_Database_ASMESteam.Visible = False
        OPT_Database_BayerLiquor.Visible = False


        LBL_Pressure.Visible = False
        TXT_Pressure.Visible = False
        CMB_PressureUnits.Visible = False
        OPT_PropertyVariation_Constant.Checked = True
        OPT_PropertyVariation_Variable.Visible = False
        OPT_PropertyVariation_HT.Visible = False
        OPT_PropertyVariation_HTMultFluid.Visible = False
        CHK_ConstantDensity.Visible = False

        ' Shifts each row by -360 twips through a pixels-to-twips-to-pixels round trip. At 15
        ' twips per pixel that is 24 px, one row step, so temperature takes the hidden pressure
        ' row's slot. Example: 45 becomes 21 in advanced mode and 49 becomes 25 in normal mode.
        Dim lngMoveAmount As Integer = -360
        LBL_Temperature.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_Temperature.Top) + lngMoveAmount)
        TXT_Temperature.Top = TwipsToPixelsY(PixelsToTwipsY(TXT_Temperature.Top) + lngMoveAmount)
        CMB_TemperatureUnits.Top = TwipsToPixelsY(PixelsToTwipsY(CMB_TemperatureUnits.Top) + lngMoveAmount)
        LBL_TempRange.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_TempRange.Top) + lngMoveAmount)
        BTN_Calculate.Top = TwipsToPixelsY(PixelsToTwipsY(BTN_Calculate.Top) + lngMoveAmount)
        LBL_Density.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_Density.Top) + lngMoveAmount)
        TXT_Density.Top = TwipsToPixelsY(PixelsToTwipsY(TXT_Density.Top) + lngMoveAmount)
        CMB_DensityUnits.Top = TwipsToPixelsY(PixelsToTwipsY(CMB_DensityUnits.Top) + lngMoveAmount)
        LBL_Viscosity.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_Viscosity.Top) + lngMoveAmount)
        TXT_Viscosity.Top = TwipsToPixelsY(PixelsToTwipsY(TXT_Viscosity.Top) + lngMoveAmount)
        CMB_ViscosityUnits.Top = TwipsToPixelsY(PixelsToTwipsY(CMB_ViscosityUnits.Top) + lngMoveAmount)
        LBL_VaporPressure.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_VaporPressure.Top) + lngMoveAmount)
        TXT_VaporPressure.Top = TwipsToPixelsY(PixelsToTwipsY(TXT_VaporPressure.Top) + lngMoveAmount)
        CMB_VaporPressureUnits.Top = TwipsToPixelsY(PixelsToTwipsY(CMB_VaporPressureUnits.Top) + lngMoveAmount)
        LBL_Optional.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_Optional.Top) + lngMoveAmount)
        ' Height is fixed in twips and converted to pixels for the current vertical resolution.
        FRM_Constant.Height = TwipsToPixelsY(2740)

        BTN_EditFluids.Visible = False
        BTN_SameAsParent.Visible = False
        PIC_ButtonImage.Visible = False


        ' PerformClick raises Click only when the button can be selected, which needs it and its
        ' parents visible and enabled, and only when validation of the active control is not
        ' cancelled.
        BTN_AddToDatabase.PerformClick()

        ' Repeats the ambient-pressure compaction for every complexity level, with the same
        ' offsets as the complexity block above.
        SSTab_ViscosityModel.TabVisible = False
        OPT_ConstantAmbientPressure.Checked = True
        OPT_ConstantAmbientPressure.Visible = False
        OPT_SubZeroDensity.Visible = False
        OPT_PAmbientTable.Visible = False
        BTN_PAmbientTable.Visible = False

        LBL_AmbientPressure.Top = 25
        TXT_AmbientPressure.Top = LBL_AmbientPressure.Top
        CMB_AmbientPressureUnits.Top = LBL_AmbientPressure.Top
        LBL_Gravity.Top = LBL_AmbientPressure.Top + LBL_AmbientPressure.Height + 14
        TXT_Gravity.Top = LBL_Gravity.Top
        BTN_VariableG.Visible = False
        FRM_Environment.Height = LBL_Gravity.Top + LBL_Gravity.Height + 18
        FRM_Environment.Width = CMB_AmbientPressureUnits.Left + CMB_AmbientPressureUnits.Width + 15

        ' The None option moves 3 px down, and the non-Newtonian frames rise 10 px into the space
        ' freed by the hidden friction ratio option.
        OPT_Fittings_FrictionRatio.Visible = False
        OPT_Fittings_None.Top = OPT_Fittings_None.Top + 3
        FRM_KNonNewtonian.Top = FRM_KNonNewtonian.Top - 10
        FRM_NonNewtonianJctsApply.Top = FRM_NonNewtonianJctsApply.Top - 10

        FRM_Transition.Visible = False

        FRM_NSLFittings.Text = "Laminar Corrections"
        OPT_Fittings_FrictionRatio.Visible = False

        ' Only the label moves, to 3 px below its text box top. This replaces the label's earlier
        ' twips shift.
        LBL_Temperature.Top = TXT_Temperature.Top + 3

        ' Trim removes surrounding spaces from AppName before " Default" is appended.
        BTN_NonNewtonianAppDefault.Text = Trim(AppName) & " Default"

    End Sub


    ''' <summary>
    ''' Returns True unless a problem is flagged. The flag starts False, is set True on empty input,
    ''' and is passed to CheckParameterMagnitude for each range check; the result is its negation.
    ''' </summary>
    Private Function IsConcentrationOK() As Boolean

        Dim lngTabIndexToGoTo As Integer
        Dim blnConcentrationFlag As Boolean
        Dim strMsg As String
        blnConcentrationFlag = False

        ' The GetOption result is used as a Boolean, so any nonzero value, including -1, runs the
        ' checks. A result of 0 skips validation and returns True.
        If GetOption(FRM_SolidProps, -1) Then
            ' Only a zero-length entry counts as missing; spaces pass this test and go to the
            ' range checks.
            If Len(TXT_SolidAmount.Text) = 0 Then
                strMsg = "No solids concentration has been entered on the Slurry Model tab."
                MsgBox(strMsg, MsgBoxStyle.Exclamation, AFTAppName)
                blnConcentrationFlag = True

                ' The second assignment moves to the slurry tab, which is the tab left showing.
                SSTab.SelectedIndex = lngTabIndexToGoTo
                SSTab.SelectedTab = SSTab_SlurryData

                With TXT_SolidAmount
                    ' Focus is requested only when the box can take it, so hidden or disabled
                    ' layouts are left alone.
                    If .Enabled And .Visible Then
                        .Focus()
                    End If
                End With
            Else

                Select Case CMB_SlurryConcType.SelectedItem.value
                    ' Grams per liter and solids ratio use a lower bound of 0, inclusive, with no
                    ' unit-dependent limit.
                    Case CFluid.conctypeEnum.conctypeGramsPerLiter, CFluid.conctypeEnum.conctypeSolidsRatio

                        'These are good for greater than 0
                        CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0, magnitudeValueTypeEnum.valueGreaterThanOrEqualto, 0, magnitudeValueTypeEnum.valueLessThan, blnConcentrationFlag, False)

                    Case CFluid.conctypeEnum.conctypeVolFraction, CFluid.conctypeEnum.conctypeMassFraction

                        ' Fractions are limited to 0 through 100 when the units read "Percent" and
                        ' to 0 through 1 otherwise. For example, 45 passes as a percent but fails
                        ' as a plain fraction.
                        If CMB_SolidConcentrationUnits.Text = "Percent" Then
                            CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0, magnitudeValueTypeEnum.valueGreaterThanOrEqualto, 100, magnitudeValueTypeEnum.valueLessThanOrEqualTo, blnConcentrationFlag, False)
                        Else
                            CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0, magnitudeValueTypeEnum.valueGreaterThanOrEqualto, 1, magnitudeValueTypeEnum.valueLessThanOrEqualTo, blnConcentrationFlag, False)
                        End If
                End Select
            End If 'is there a solids amount entered'
        End If 'is there a solids being considered

        IsConcentrationOK = Not blnConcentrationFlag

    End Function
End Class
