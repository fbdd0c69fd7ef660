Option Compare Text

#Region "Imports"

Imports System.Math
Imports CodeBase.AFTStrings

#End Region

Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form

    Private Sub ShowSteamCalcTempLimits()

        Dim dblPressure As Double
        Dim intFluidPhase As Integer
        Dim dblPres As Single

        'use the current working pressure value
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        intFluidPhase = GetOption(FRM_ChempakPhase)
        ' The pressure box must hold a number. ArrangeControlStates clears it on tabs 1 and 5 and
        ' for LDB fluids, so this routine only makes sense where pressure is enabled.
        dblPres = CSingle(TXT_Pressure.Text)

        ' The limits are calculated from the pressure converted out of the selected display units.
        ' The results are then converted into the preferred temperature units before display.
        dblPressure = UNITS.ConvertPressure(dblPres, CMB_PressureUnits.Text, "", -1)

        CalcSteamCalcTempLimits(intFluidPhase, dblPressure, TempMaxTemperature, TempMinTemperature)

        TempMaxTemperature = UNITS.ConvertTemperature(TempMaxTemperature, "", COMPDATA.ParameterData.PreferredUnits(7))
        TempMinTemperature = UNITS.ConvertTemperature(TempMinTemperature, "", COMPDATA.ParameterData.PreferredUnits(7))

        ' UpdateTemperatureRange reads TempMaxTemperature and TempMinTemperature on tabs 2, 3 and
        ' 4, so it must run after they are set above.
        UpdateTemperatureRange()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Function DataOnCloseOK() As Boolean

        ' In EXE mode a failing check does not raise; execution continues with the next statement,
        ' and Cancel keeps whatever value it had.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        'this saves the data from the form

        DataOnCloseOK = True
        ' Any step that sets CloseFormFlag to False also cancels the close at 116, even if every
        ' parameter check passed.
        CloseFormFlag = True

        Dim Cancel As Boolean

        Cancel = False

        'and we check all the parameters
        If OPT_ConstantAmbientPressure.Checked = True Or OPT_SubZeroDensity.Checked = True Then
            ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", Cancel, True)
        End If

        If OPT_SubZeroDensity.Checked = True Then
            CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0, 1, 0, 2, Cancel)
        End If

        If OPT_PAmbientTable.Checked Then
            'we need a value
            If Not mvarLocalPAmbientTable Is Nothing Then
                mvarLocalPAmbientTable = Nothing
            End If
        End If

        CheckParameterMagnitude(TXT_Density, "Density", 0, 1, 0, 2, Cancel)
        ' The turbulent text is parsed here and passed into the laminar check. A blank or
        ' non-numeric turbulent entry therefore fails before its own check at 74 runs.
        CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0, 1, CSingle(TXT_Turbulent.Text), 1, Cancel)
        CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0, 1, 1, 2, Cancel)
        CheckParameterMagnitude(TXT_Viscosity, "Viscosity", 0, 1, 0, 2, Cancel)

        ChkSpecWinPress(TXT_VaporPressure, CMB_VaporPressureUnits, "Vapor Pressure", Cancel, True)

        'now for the viscosity/density pair
        Select Case CMB_ViscModel.SelectedIndex

            Case 1

                CheckParameterMagnitude(TXT_Correction, "Correction Factor", 0, 1, 0, 2, Cancel)

                'also the pulp concentration
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, 1, 100, 0, Cancel)

            Case 2

                'also the pulp concentration
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, 1, 100, 0, Cancel)

            Case 3
                CheckParameterMagnitude(TXT_ViscModelValue_K, "K value", 0, 1, 0, 2, Cancel)

            ' For this model the K and n boxes are reused for the coefficient of rigidity and the
            ' yield stress.
            Case 4

                CheckParameterMagnitude(TXT_ViscModelValue_K, "Coefficent of Rigidity", 0, 1, 0, 2, Cancel)
                CheckParameterMagnitude(TXT_ViscModelValue_n, "Yield Stress", 0, 1, 0, 2, Cancel)

        End Select

        'solids info depends on the tab selected
        Select Case GetOption(_FRM_TabFolder_0)
            ' On tabs 1 to 4 the solids data is checked only in settling slurry mode; on tab 5 it
            ' is always checked.
            Case Is = 1, 2, 3, 4
                If IsSettlingSlurryMode() Then
                    If Not IsSolidsInfoOK() Then Cancel = True
                End If

            Case 5
                If Not IsSolidsInfoOK() Then Cancel = True

        End Select

        If CloseFormFlag = False Then Cancel = True

        If Cancel = True Then
            DataOnCloseOK = False

        End If

    End Function
    Private Sub SaveStandardFluid()

        If EXE_Mode = True Then On Error Resume Next

        Dim tmpFluid = CurrentFluidObj
        ' The name comes from the first root node, so the project fluids tree must hold at least
        ' one node. The alias is derived after the name is set, and any mixtures are cleared.
        tmpFluid.FluidName = TVW_ProjectFluids.Nodes(0).Text
        tmpFluid.FluidNameAlias = GetAliasName(tmpFluid.FluidName)
        tmpFluid.ClearAllMixtures()
        tmpFluid = Nothing

    End Sub
    Private Sub CalcChempakTempLimits()
    End Sub

    Private Sub ClearProperties()
        'normally clear all the fields

        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_BulkModulus.Text = ""
        TXT_VaporPressure.Text = ""
        TXT_SpecificHeat.Text = ""
        TXT_ThermalConductivity.Text = ""

        'slurry density worksheet field
        TXT_SlurryDensityAdv.Text = ""
        'if the viscosity is overridden then the slurry viscosity must be read only
        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then TXT_SlurryViscosityAdv.Text = ""

        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""

        TXT_PureFluidDensity.Text = ""
        TXT_PureFluidViscosity.Text = ""
        TXT_PureFluidVP.Text = ""
        TXT_PureFluidBulkModulus.Text = ""

        'this is the worksheet field
        TXT_SlurryDensity.Text = ""

        'if the viscosity is overridden then the slurry viscosity must be read only
        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then TXT_SlurryViscosity.Text = ""
        TXT_SlurryVP.Text = ""
        TXT_SlurryBulkModulus.Text = ""


    End Sub
    ''' <summary>
    ''' Index 0 hides the fluid lists and buttons, and 1 shows them. Any other value leaves their
    ''' visibility unchanged.
    ''' </summary>
    Private Sub LayoutControls(ByRef Index As Integer)

        'this sets up the position of some controls

        'at this point the other globals are set, the tabfolder
        'and also the type of slurry

        '   Index is the tab index

        'what follows now sets up the relative positioning of important controls

        'base fluid alias
        'this is the first available Fluid selection
        BTN_ResetAlias.Visible = False
        LBL_Alias.Visible = False
        TXT_Alias.Visible = False
        LBL_Optional.Visible = True
        BTN_AddToDatabase.Visible = False   'don't need to add to the database any longer

        Select Case Index
            Case 0
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = False
                LBL_ProjectFluids.Visible = False
                BTN_Add.Visible = False
                BTN_Remove.Visible = False

            Case 1
                LBL_AvailableFluids.Visible = True
                LVW_AvailableFluids.Visible = True
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = True
                BTN_Remove.Visible = True

        End Select

        'these are the mystery BC buttons that show up on certain tabs
        FRM_MixFractionBasis.Visible = False
        BTN_EditMixture.Visible = False
        BTN_CreateMixture.Visible = False
        FRM_MixFractionBasis.Visible = False
        FRM_PropertyAccuracy.Visible = False


    End Sub
    ''' <summary>
    ''' Sets enabled state and colours for the current tab and selection.
    ''' </summary>
    Private Sub ArrangeControlStates()
        'this sets the enabled status of the controls based
        'on the current tab and what the existing selection is

        'System

        Dim IndexTabFolder As Integer
        Dim ColorNormal As System.Drawing.Color
        Dim ColorGrayed As System.Drawing.Color

        ' Order matters: everything in FRM_Constant is enabled first, the property fields are then
        ' disabled, and the cases below re-enable only what each tab uses.
        CommonControls.EnableControlsInContainer(Me, FRM_Constant, True, False, True)

        DisablePropertyDataFields()

        ' The normal colour is read before any box is recoloured. When highlighting is off, the
        ' grayed colour equals the normal one, so no field stands out.
        ColorNormal = TXT_AmbientPressure.BackColor

        If COMPDATA.ParameterData.Highlight Then
            ColorGrayed = GetHighlightColor
        Else
            ColorGrayed = ColorNormal
        End If

        IndexTabFolder = GetOption(_FRM_TabFolder_0)

        '       Note: in some cases it is advisable to clear the property fields

        'in all cases allow the user to specify density
        'also put in the viscosity as a standard field
        Select Case IndexTabFolder
            Case 1, 2, 3, 4, 5

                ' On tab 5 with the slurry viscosity override checked, the viscosity units are
                ' locked.
                If IndexTabFolder = 5 And CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                    'This option turns off the viscosity matching option for slurry fluids.
                    CMB_ViscosityUnits.Enabled = False
                Else
                    CMB_ViscosityUnits.Enabled = True
                End If
                CMB_DensityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True

                BTN_Calculate.Enabled = True

                '           Note that in the database option you can view the properties but only store them if you
                '               'are pushing them back into the database.
                '           Also, more importantly, you can set the calculation basis to be unknown, in which case
                '               you should allow the properties to be entered.

            Case 0
                EnableTextBox(TXT_Density, True, False, False)
                EnableTextBox(TXT_Viscosity, True, False, False)
                EnableTextBox(TXT_VaporPressure, True, False, False)

                TXT_Density.BackColor = ColorGrayed
                TXT_Viscosity.BackColor = ColorGrayed
                TXT_VaporPressure.BackColor = ColorNormal

                CMB_DensityUnits.Enabled = True
                CMB_ViscosityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True

                BTN_Calculate.Enabled = False

        End Select

        Select Case IndexTabFolder
            Case 1, 5
                EnableTextBox(TXT_Temperature, True, False, False)

                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorGrayed

                LBL_Pressure.Enabled = False
                TXT_Pressure.Enabled = False

                CMB_PressureUnits.Enabled = False
                ' Pressure is not used on tabs 1 and 5, so it is blanked and shown in the form
                ' colour.
                TXT_Pressure.Text = ""  'makes it clearer to the user that the pressure input is not used here.
                TXT_Pressure.BackColor = Me.BackColor

                'this changes the solids info form for settling slurries
                If IsSettlingSlurryMode() AndAlso OPT_SolidSource_NoSolids.Checked Then
                    LBL_SlurryHeaderAdv.Enabled = False
                    EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
                    EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                    EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
                    EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
                    CHK_ViscosityOverrideAdv.Enabled = False
                End If


            Case 2, 3
                'solids info is separate form

                'always put in temperature field
                EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorGrayed

                'the pressure by default for mixtures is at atmosphere or ambient


                'The personal liquid option does not require the pressure information.  Cavitation pressure is picked up by the forms that it calls - pACritCavitation
                If IsLDBFluid() = False Then
                    EnableTextBox(TXT_Pressure, True, False, False)

                    LBL_Pressure.Enabled = True
                    CMB_PressureUnits.Enabled = True

                    TXT_Pressure.BackColor = ColorGrayed

                    OPT_Phase_Gas.Enabled = True

                Else
                    TXT_Pressure.Text = ""
                    EnableTextBox(TXT_Pressure, False, False, False)

                    LBL_Pressure.Enabled = False
                    CMB_PressureUnits.Enabled = False


                    'pressure is no longer needed for the calculations
                    'for this option disable the pressure option because it is no longer required
                    'this is a liquid
                    OPT_Phase_Gas.Enabled = False
                    OPT_Phase_Liquid.Checked = True

                End If

            Case 4
                EnableTextBox(TXT_Temperature, True, False, False)

                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorGrayed

                EnableTextBox(TXT_Pressure, True, False, False)

                LBL_Pressure.Enabled = True
                CMB_PressureUnits.Enabled = True
                TXT_Pressure.BackColor = ColorGrayed

                ' For usage type 1 with phase option 1 on tab 4, both heat transfer options are
                ' disabled.
                If mvarFormUsageType = 1 And GetOption(FRM_ChempakPhase) = 1 Then
                    OPT_PropertyVariation_HT.Enabled = False
                    OPT_PropertyVariation_HTMultFluid.Enabled = False
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Shows the valid temperature range in the preferred temperature units.
    ''' </summary>
    Private Sub UpdateTemperatureRange()

        'show the current range for the working fluid
        Dim MaxTempCurrentUnits As Single
        Dim MinTempCurrentUnits As Single
        Dim tmpFluid As CFluid

        Select Case GetOption(_FRM_TabFolder_0)
            Case 1
                tmpFluid = CurrentFluidObj

                Select Case tmpFluid.IndependentVariableType
                    Case 0

                        MinTempCurrentUnits = UNITS.ConvertTemperature(tmpFluid.MinTemp, tmpFluid.TemperatureUnits, COMPDATA.ParameterData.PreferredUnits(7))
                        MaxTempCurrentUnits = UNITS.ConvertTemperature(tmpFluid.MaxTemp, tmpFluid.TemperatureUnits, COMPDATA.ParameterData.PreferredUnits(7))

                        ' The '#' pattern prints no zero digits, so a minimum within 0.05 of zero
                        ' is written as 0.0. For example, 0.03 shows as "Range: 0.0 to ...".
                        If System.Math.Abs(MinTempCurrentUnits) > 0.05 Then
                            LBL_TempRange.Text = "Range: " & Trim(Format(MinTempCurrentUnits, "#####.##")) & " to " & Trim(Format(MaxTempCurrentUnits, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                        Else
                            LBL_TempRange.Text = "Range: 0.0 to " & Trim(Format(MaxTempCurrentUnits, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                        End If
                        LBL_TempRange.Visible = True

                    ' For concentration-based fluids the range is fixed at 0 to 100 percent,
                    ' whatever the fluid limits are.
                    Case 1, 2

                        LBL_TempRange.Text = "Range: 0 to 100 percent"
                        LBL_TempRange.Visible = True

                    Case Else
                        'unknown property type

                End Select

                tmpFluid = Nothing

            Case 2, 3
                'show the range for mypser
                If ConvertTemperature(TempMaxTemperature, COMPDATA.ParameterData.PreferredUnits(7), "") > 0 Then

                    If System.Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Trim(Format(TempMinTemperature, "#####.##")) & " to " & Trim(Format(TempMaxTemperature, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Trim(Format(TempMaxTemperature, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                    End If

                    LBL_TempRange.Visible = True
                End If

            Case 4
                'show the range for mypser
                If ConvertTemperature(TempMaxTemperature, COMPDATA.ParameterData.PreferredUnits(7), "") > 0 Then
                    If System.Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Trim(Format(TempMinTemperature, "#####.##")) & " to " & Trim(Format(TempMaxTemperature, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Trim(Format(TempMaxTemperature, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
                    End If
                    LBL_TempRange.Visible = True
                End If

            Case 0
                LBL_TempRange.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' Switches the independent variable between temperature and solids concentration for the
    ''' current fluid.
    ''' </summary>
    Private Sub SetupIndependentType()

        Dim TemperatureUnitString As String

        'if it's slurry mode then display the %S
        If GetOption(_FRM_TabFolder_0) = 1 And (CurrentFluidObj.IndependentVariableType = 1 Or CurrentFluidObj.IndependentVariableType = 2) Then
            'always make it temperature percent names label
            LBL_Temperature.Text = "Solids Concen&tration:"
            ' For concentration the unit list is rebuilt with the single entry Percent, and the
            ' heat transfer options are disabled.
            LBL_Temperature.Top = 40

            'now we need to change the appropriate units used
            'add it within the bind brackets
            With CMB_TemperatureUnits
                .BindStart()
                .AFTListAdd("Percent", -1)
                .BindEnd()

                .SelectedIndex = 0
            End With

            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False


        Else
            'remember which units were selected
            'should only be changing for the slurry tab Temp and percent
            ' but do it for all cases

            LBL_Temperature.Text = "&Temperature:"
            If OPT_Database_BayerLiquor.Checked = True Then
                ' The label is moved back only for the Bayer liquor option; in other cases it
                ' keeps its current position.
                LBL_Temperature.Top = 21
            End If
            ' Reloading the list resets the selection, so the current units are captured first and
            ' restored by text afterwards.
            TemperatureUnitString = CMB_TemperatureUnits.Text

            'be certain that this is loaded BEFORE the code below
            Load_Temperature_Units(CMB_TemperatureUnits)

            If Len(TemperatureUnitString) > 0 Then
                CMB_TemperatureUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_TemperatureUnits, TemperatureUnitString)
            End If

            'set up to be either HT or HT Multiple Fluid
            SetHTOption()


        End If

        ' The Tag records the independent variable type that the current unit list was built for.
        CMB_TemperatureUnits.Tag = ToSTR(CurrentFluidObj.IndependentVariableType)

    End Sub

    Private Sub TXT_VaporPressure_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_VaporPressure.MouseUp
        'the default selection should be none, the same fix is used for temp, pressure and density
        If OPT_Database_Unspecified.Checked = False Then
            TXT_VaporPressure.SelectionLength = 0
        End If
    End Sub

    Private Sub TXT_Viscosity_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Viscosity.MouseUp
        If OPT_Database_Unspecified.Checked = False Then
            TXT_Viscosity.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' This is a test with side effects. Besides returning the result, it forces the liquid phase
    ''' and locks or unlocks the gas option, so calling it changes the phase buttons. It is True
    ''' only on tab 2, with exactly one project fluid, whose IR from the selected node's Tag lies in
    ''' 600 to 755 inclusive.
    ''' </summary>
    Private Function IsLDBFluid() As Boolean

        'this is to use liquid properties derived from ChemPak and the LDB

        If GetOption(_FRM_TabFolder_0) <> 2 Then
            IsLDBFluid = False

        ElseIf TVW_ProjectFluids.Nodes.Count <> 1 Then
            IsLDBFluid = False

        ElseIf SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) < 600 Or SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) > 755 Then
            IsLDBFluid = False

        Else
            IsLDBFluid = True
        End If

        If IsLDBFluid = True Then
            'force the liquid phase button to be selected
            OPT_Phase_Liquid.Checked = True

            'Prevent the pressure input
            OPT_Phase_Gas.Enabled = False
        Else
            'Prevent the pressure input
            OPT_Phase_Gas.Enabled = True
        End If

    End Function

    ''' <summary>
    ''' Only tab 1 with independent variable type 2 counts as Bingham; a missing current fluid gives
    ''' False.
    ''' </summary>
    Private Function FluidIsBingham() As Boolean

        If CurrentFluidObj Is Nothing Then
            FluidIsBingham = False

        ElseIf GetOption(_FRM_TabFolder_0) = 1 And CurrentFluidObj.IndependentVariableType = 2 Then
            FluidIsBingham = True

        Else
            FluidIsBingham = False

        End If

    End Function

    ''' <summary>
    ''' Index 0 gives an empty note. Values outside 0 to 3 leave strNote unassigned, so Nothing is
    ''' returned.
    ''' </summary>
    Private Function GetVariablePropertyNote(ByRef Index As Integer) As String
        Dim strNote As String

        Select Case Index
            Case 0
                strNote = ""

            Case 1
                strNote = "Note: For Variable Property modeling, the above properties are the defaults."
                strNote = strNote & " The actual properties used in each pipe depend on user input in each Pipe Properties window."

            Case 2   'HT
                ' The heat transfer wording depends on whether ComplexityLevel is at least 100.
                If ComplexityLevel >= 100 Then
                    strNote = "Note: For Heat Transfer modeling, the above properties are the defaults."
                    strNote = strNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                Else
                    strNote = "Note: For Single Fluid Heat Transfer modeling, the above properties are the defaults."
                    strNote = strNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                End If

            Case 3
                strNote = "Note: For Heat Transfer modeling with multiple fluids, the above fluid and its properties are merely defaults."
                strNote = strNote & " The specific fluid used in each pipe is specified in the Group Manager"
                strNote = strNote & " and the property values used in each pipe further depend on user input and the final hydraulic and thermal solution."

        End Select

        GetVariablePropertyNote = strNote

    End Function


    Public Sub ShowGroupFluid(ByRef FormPipeObj As CPipe)

    End Sub

    ''' <summary>
    ''' Converts the K value in place when its units change. The Tag holds the units the value was
    ''' last shown in, and the combo text holds the new units. The Bingham path converts any value
    ''' once the new text is non-empty. The rheological path converts only a positive value between
    ''' two known units.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_K_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_K.SelectedIndexChanged
        Dim dblConvertedNum As Single

        If FluidIsBingham() = True Then

            Dim dblViscModelInitialValue As Single = CodeBase.CommonNumbers.CSingle(TXT_ViscModelValue_K.Text)
            Dim strInitialUnits As String = CMB_ViscModelUnits_K.Tag

            If UnitsExist(strInitialUnits) And CMB_ViscModelUnits_K.Text.Length > 0 Then
                dblConvertedNum = dblViscModelInitialValue * GetConversionFactor(19, strInitialUnits, CMB_ViscModelUnits_K.Text)

                TXT_ViscModelValue_K.Text = ToSTR(dblConvertedNum)
            End If

        ElseIf OPT_NSLConstantCalculation_Rheological.Checked = True Then

            ' An item must be selected in the model list, because its Value is read directly.
            Select Case CMB_ViscModel.SelectedItem.Value
                Case Is = viscModelConsts.viscPowerLaw, viscModelConsts.viscBingham
                    Dim dblViscModelInitialValue As Single = CodeBase.CommonNumbers.CSingle(TXT_ViscModelValue_K.Text)
                    Dim strInitialUnits As String = CMB_ViscModelUnits_K.Tag

                    If UnitsExist(strInitialUnits) And dblViscModelInitialValue > 0 And UnitsExist(CMB_ViscModelUnits_K.Text) Then

                        dblConvertedNum = dblViscModelInitialValue * GetConversionFactor(19, strInitialUnits, CMB_ViscModelUnits_K.Text)

                        TXT_ViscModelValue_K.Text = ToSTR(dblConvertedNum)
                    End If
            End Select
        End If

        ' The Tag must be updated after any conversion above, and on every change, even when
        ' nothing was converted. Otherwise the next change would convert from stale units and
        ' scale the value twice.
        CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text

    End Sub

    ''' <summary>
    ''' Converts the n box when its units change, using the same Tag scheme as the K box. For
    ''' Bingham fluids this box holds the yield stress, so it is converted as a pressure rather than
    ''' by a factor.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_n_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_n.SelectedIndexChanged
        Dim dblConvertedNum As Single

        If FluidIsBingham() = True Then

            Dim dblViscModelInitialValue As Single = CodeBase.CommonNumbers.CSingle(TXT_ViscModelValue_n.Text)
            Dim strInitialUnits As String = CMB_ViscModelUnits_n.Tag

            If UnitsExist(strInitialUnits) And CMB_ViscModelUnits_n.Text.Length > 0 Then

                dblConvertedNum = UNITS.ConvertPressure(dblViscModelInitialValue, strInitialUnits, CMB_ViscModelUnits_n.Text, -1)

                TXT_ViscModelValue_n.Text = ToSTR(dblConvertedNum)

            End If

        ElseIf OPT_NSLConstantCalculation_Rheological.Checked = True Then

            Select Case CMB_ViscModel.SelectedItem.Value
                Case Is = viscModelConsts.viscPowerLaw, viscModelConsts.viscBingham
                    Dim dblViscModelInitialValue As Single = CodeBase.CommonNumbers.CSingle(TXT_ViscModelValue_n.Text)
                    Dim strInitialUnits As String = CMB_ViscModelUnits_n.Tag

                    If UnitsExist(strInitialUnits) And dblViscModelInitialValue > 0 And UnitsExist(CMB_ViscModelUnits_n.Text) Then


                        ' In the rheological path only the Bingham model converts n as a pressure;
                        ' for power law the n value itself is not converted.
                        If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham Then
                            dblConvertedNum = UNITS.ConvertPressure(dblViscModelInitialValue, strInitialUnits, CMB_ViscModelUnits_n.Text, -1)
                            TXT_ViscModelValue_n.Text = ToSTR(dblConvertedNum)
                        End If
                    End If
            End Select
        End If

        ' Records the units now shown so the next change converts from them.
        CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text
    End Sub


End Class
