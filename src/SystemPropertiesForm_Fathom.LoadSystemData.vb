' Puts the fluid and system property data onto the form's controls when it loads, chooses the
' starting focus when the form is activated, and recolors input fields when F2 is pressed or the
' form is double-clicked. Load_SystemData reads CurrentFluidObj and COMPDATA.SystemData and picks
' the matching radio buttons, unit combos and text values, in this order: fluid source, database
' fluid and project fluid tree, custom values, property variation, and then the viscosity model.
' It passes calls on to other handlers of the form (add-to-database, add, node click, correction
' factor) as if the user had acted. LoadFlag is set for the length of the load. The F2 recoloring
' reads the same tab and option frames that the load fills in, so it matches whatever the load
' selected. Option Compare Text makes every string comparison here ignore case, so a fluid name of
' "none" or "NONE" matches "None" in the checks below.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlyoutMenu
Imports C1.Win.C1Command
Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses which input gets focus when the form is activated. The choice depends on the tab
    ''' selected in _FRM_TabFolder_0.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Activated

        ' The focus logic runs only while bh is zero. The increment at the end of the handler
        ' makes every later activation skip it, unless bh is reset somewhere else.
        If bh <> 0 Then Exit Sub

        ' Tab index to focused field: 0 gives density, 1 gives temperature, and 2, 3 or 4 give
        ' pressure. Any other index focuses nothing. Focus is moved only when the target control
        ' is both enabled and visible.
        Select Case CommonControls.GetOption(_FRM_TabFolder_0, -1)
            'Customized Fluid
            Case 0
                With TXT_Density
                    If .Enabled And .Visible Then .Focus()
                End With
            Case 1 'Standard tab
                With TXT_Temperature
                    If .Enabled And .Visible Then .Focus()
                End With
            Case 2, 3, 4 'non-custom mixture cases
                With TXT_Pressure
                    If .Enabled And .Visible Then .Focus()
                End With
        End Select

        bh += 1

    End Sub

    ''' <summary>
    ''' Handles form-level keys. F2 applies highlighting and recolors the property fields, F1 opens
    ''' help, and Ctrl+K does nothing.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        Dim FormBackColor As System.Drawing.Color
        Dim PlainBackColor As System.Drawing.Color
        Dim SlurryCalcMethod As slurrycalcEnum


        If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
            'nop
        ElseIf KeyCode = Keys.F2 Then
            ' The highlight menu action runs first. The Highlight setting read just below is
            ' therefore whatever that call leaves in place.
            FORMMDI.MNU_OptionsHighlight(True)
            ' This is the first time that the highlight has been set do the fields that can have
            ' different colored backgrounds
            FormBackColor = TXT_AmbientPressure.BackColor
            ' PlainBackColor is the color for fields that are user inputs. It is the highlight
            ' color when highlighting is on, and otherwise the ambient pressure field's current
            ' color, so those inputs look unmarked.
            If COMPDATA.ParameterData.Highlight <> False Then
                PlainBackColor = JUNCTION.GetHighlightColor()
            Else
                PlainBackColor = FormBackColor
            End If
            ' Fields are recolored only when the project fluid tree has at least one node or the
            ' form is in simple slurry mode. Otherwise the property fields keep their colors.
            If TVW_ProjectFluids.Nodes.Count > 0 Or FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                Select Case CommonControls.GetOption(_FRM_TabFolder_0, -1)
                    ' On every tab except 0, the fluid property values are not typed in, so they
                    ' take the form's own BackColor. The two slurry viscosity fields are the
                    ' exception: they get the input color when their override box is checked. For
                    ' example, with CHK_SlurryViscosityOverride checked, TXT_SlurryViscosity is
                    ' marked as an input and TXT_SlurryDensity is not.
                    Case 1, 2, 3, 4, 5
                        TXT_Density.BackColor = BackColor
                        TXT_Viscosity.BackColor = BackColor
                        TXT_BulkModulus.BackColor = BackColor
                        TXT_VaporPressure.BackColor = BackColor
                        TXT_SlurryDensityAdv.BackColor = BackColor
                        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SlurryViscosityAdv.BackColor = PlainBackColor
                        Else
                            TXT_SlurryViscosityAdv.BackColor = BackColor
                        End If
                        TXT_SlurryVaporPressureAdv.BackColor = BackColor
                        TXT_SlurryBulkModulusAdv.BackColor = BackColor
                        TXT_PureFluidDensity.BackColor = BackColor
                        TXT_PureFluidViscosity.BackColor = BackColor
                        TXT_PureFluidVP.BackColor = BackColor
                        TXT_PureFluidBulkModulus.BackColor = BackColor
                        TXT_SlurryDensity.BackColor = BackColor
                        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SlurryViscosity.BackColor = PlainBackColor
                        Else
                            TXT_SlurryViscosity.BackColor = BackColor
                        End If
                        TXT_SlurryVP.BackColor = BackColor
                        TXT_SlurryBulkModulus.BackColor = BackColor
                    ' Tab 0 is the customized fluid tab. There, density, viscosity and bulk
                    ' modulus are marked as inputs, while vapor pressure takes the ambient
                    ' pressure field's color.
                    Case 0
                        TXT_Density.BackColor = PlainBackColor
                        TXT_Viscosity.BackColor = PlainBackColor
                        TXT_BulkModulus.BackColor = PlainBackColor
                        TXT_VaporPressure.BackColor = FormBackColor
                End Select
                ' A second pass over the same tab index sets the state fields. Tab 1 marks only
                ' temperature as an input, and tabs 2 to 4 mark both temperature and pressure.
                ' Tabs 0 and 5 leave both fields as they were.
                Select Case CommonControls.GetOption(_FRM_TabFolder_0, -1)
                    Case 1
                        TXT_Temperature.BackColor = PlainBackColor
                        TXT_Pressure.BackColor = BackColor
                    Case 2, 3, 4 ' non-custom mixture cases
                        TXT_Temperature.BackColor = PlainBackColor
                        TXT_Pressure.BackColor = PlainBackColor
                End Select
            End If
            ' Handle settling slurries
            If IsSettlingSlurryMode() Then
                ' The option index from FRM_CalcMethod is stored in a slurrycalcEnum and compared
                ' with that enum's members below. The frame's option order is therefore read as
                ' the enum's values.
                SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
                ' The solid properties option sets which solid fields count as inputs. Option 0
                ' marks only the temperature. Option 1 marks every solid field that applies to the
                ' calculation method. Option 2 marks only the fields whose override box is
                ' checked.
                Select Case CommonControls.GetOption(FRM_SolidProps, -1)
                    ' Select between average, custom and database
                    Case 0
                        TXT_SimpleTemperature.BackColor = PlainBackColor
                    Case 1
                        ' Highlight temperature indicator
                        TXT_SimpleTemperature.BackColor = PlainBackColor
                        TXT_SolidDensity.BackColor = PlainBackColor
                        ' SolidM is an input only when the user calculation option is chosen and
                        ' the method is not Minimal.
                        If OPT_SolidMCalc_User.Checked And SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then
                            TXT_SolidM.BackColor = PlainBackColor
                        End If
                        ' Solid Bed Density Based on Mod by Velocity Profile
                        If SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                            TXT_SolidTermVelParam.BackColor = PlainBackColor
                            If OPT_SolidMCalc_Calculated.Checked Then
                                TXT_SolidD85.BackColor = PlainBackColor
                            End If
                        End If
                        If SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then
                            TXT_SolidD50.BackColor = PlainBackColor
                        End If
                        TXT_SolidBulkModulus.BackColor = PlainBackColor
                        TXT_SolidAmount.BackColor = PlainBackColor
                        ' The VSM value is marked only when the third entry (index 2) of
                        ' CMB_VSMCalcMethod is selected.
                        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
                            TXT_VsmValue.BackColor = PlainBackColor
                        End If
                        ' Mus is marked only under the Minimal method. This is the reverse of D50
                        ' and SolidM, which are marked only under the other methods.
                        If SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TXT_Mus.BackColor = PlainBackColor
                        End If
                    Case 2
                        ' Highlight temperature indicator
                        TXT_SimpleTemperature.BackColor = PlainBackColor
                        If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SolidDensity.BackColor = PlainBackColor
                        End If
                        ' In override mode, SolidM needs three things at once: a checked override
                        ' box, the user calculation option, and a method other than Minimal.
                        If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Checked And _
                                OPT_SolidMCalc_User.Checked And SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then
                            TXT_SolidM.BackColor = PlainBackColor
                        End If
                        ' Solid Bed Density Based on Mod by Velocity Profile
                        If SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                            If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                                TXT_SolidTermVelParam.BackColor = PlainBackColor
                            End If
                            If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked Then
                                TXT_SolidD85.BackColor = PlainBackColor
                            End If
                        End If
                        If SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal AndAlso _
                        CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SolidD50.BackColor = PlainBackColor
                        End If
                        If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                            TXT_SolidBulkModulus.BackColor = PlainBackColor
                        End If
                        ' The solid amount and the temperature are marked in override mode
                        ' whatever the override boxes show.
                        TXT_SolidAmount.BackColor = PlainBackColor
                        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
                            TXT_VsmValue.BackColor = PlainBackColor
                        End If
                        If SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TXT_Mus.BackColor = PlainBackColor
                        End If
                End Select
            End If
        ElseIf KeyCode = Keys.F1 Then ' F1
            ' F1 runs the Help button's click handler directly, with a new empty EventArgs.
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        ElseIf Not EXE_Mode And KeyCode = Keys.F3 And CommonControls.GetOption(_FRM_TabFolder_0, -1) = 2 Then
        End If
    End Sub
    ''' <summary>
    ''' A double-click passes a made-up F2 key event to the KeyDown handler, so it applies the same
    ''' highlighting. The made-up event has no modifiers, so it takes the F2 branch.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub

    ''' <summary>
    ''' Fills every control on the form from CurrentFluidObj and COMPDATA.SystemData. Unit lists and
    ''' the non-Newtonian list are loaded first, so the unit selections that follow have entries to
    ''' match.
    ''' </summary>
    Private Sub Load_SystemData()
        Dim ZeroSlurryTemperature As Single
        Dim DefaultFluidSelected As Boolean
        Dim SavedProjectFluidName As String
        Dim itmX As System.Windows.Forms.ListViewItem
        Dim ErrorMessage As String
        Dim tvnX As System.Windows.Forms.TreeNode
        Dim ReturnCode As Boolean
        Dim ViscType As Integer
        ' LoadFlag stays True from here until the last statement of the method.
        LoadFlag = True

        DefaultFluidSelected = False

        LoadUnits()
        ' Load Classic Non-Newtonian fluids into list
        LoadNonNewtonianJctsIntoList()


        ' When no density units are stored yet, and the usage type is not 3, a named fluid is
        ' treated as already chosen. Its name is cleared unless it comes from the database index.
        ' A cleared name makes the database lookup below be skipped and sends the fluid down the
        ' user-specified path.
        If EmptyString(COMPDATA.SystemData.DensityUnits) And Not mvarFormUsageType = 3 Then
            SavedProjectFluidName = ""
            If Not EmptyString(CurrentFluidObj.FluidName) Then
                SavedProjectFluidName = Trim(CurrentFluidObj.FluidName)
                DefaultFluidSelected = True
                ' Default to database fluid if possible
                If (CurrentFluidObj.FluidType <> FLUIDINFODATABASEINDEX) Then
                    'This code justs writes empty values to these fields
                    CurrentFluidObj.FluidName = "" 'RHS changed from NULL to ""
                End If
            Else
                ' Have to take the null into account for this case
                CurrentFluidObj.FluidName = "" 'RHS changed from NULL to ""
            End If
        End If


        ' Sets the slurry calculation radio button from the stored method. If the stored value
        ' matches none of the three methods, no button is checked.
        If IsSettlingSlurryMode() Then
            ' Load slurry calculation method (Note that the name of the
            ' slurry calculation methods were changed to coorespond with
            ' solids specification methods. 
            Select Case COMPDATA.SystemData.SlurryCalcMethod
                Case slurrycalcEnum.slurrycalcMinimal
                    OPT_SlurryCalcMethod_Minimal.Checked = True
                Case slurrycalcEnum.slurrycalcSimplified
                    OPT_SlurryCalcMethod_Simplified.Checked = True
                Case slurrycalcEnum.slurrycalcDetailed
                    OPT_SlurryCalcMethod_Detailed.Checked = True ' New method.
            End Select
            ' Prevent users from selecting options if in AFT Impulse PC
            If mvarFormUsageType = 2 Then
                If COMPDATA.SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then
                    OPT_SlurryCalcMethod_Minimal.Enabled = False
                End If
                If COMPDATA.SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcSimplified Then
                    OPT_SlurryCalcMethod_Simplified.Enabled = False
                End If
                If COMPDATA.SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then
                    OPT_SlurryCalcMethod_Detailed.Enabled = False
                End If
            End If
        End If


        With CurrentFluidObj
            ' Checks the fluid source radio button that matches FluidType. A type not listed
            ' leaves every button unchecked.
            Select Case .FluidType
                Case UNSPECIFIEDTYPE
                    OPT_Database_Unspecified.Checked = True
                Case FLUIDINFODATABASEINDEX
                    OPT_Database_AFTStandard.Checked = True
                Case PCDINDEX
                    OPT_Database_Chempak.Checked = True
                Case PCDUSERMIXTURETYPE
                    OPT_Database_ChempakMixture.Checked = True
                Case APIINDEX
                    OPT_Database_ASMESteam.Checked = True
                Case BAYERINDEX
                    OPT_Database_BayerLiquor.Checked = True

            End Select

            If Len(.FluidName) > 0 Then
                If .FluidType = FLUIDINFODATABASEINDEX Then
                    ' Looks up the database fluid by its displayed text. If the fluid is not
                    ' found, the user is warned and the add-to-database handler is run. The lookup
                    ' is then repeated once. If the fluid is still missing, the selection and tree
                    ' steps are skipped.
                    itmX = LVW_AvailableFluids.FindItemWithText(.FluidName)
                    ' If item was not found, add the custom fluid
                    If itmX Is Nothing Then
                        ' The message shows the name once when it equals the alias (compared
                        ' without regard to case), and otherwise shows both the alias and the
                        ' name.
                        If .FluidName = .FluidNameAlias Then
                            ErrorMessage = "Could not find custom fluid '" & .FluidName & "' in user database."
                        Else
                            ErrorMessage = "Could not find custom fluid '" & .FluidNameAlias & _
                                "' (" & .FluidName & ") in user database."
                        End If
                        ErrorMessage += " You cannot use this fluid unless it is added to a fluid database."
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                        BTN_AddToDatabase_Click(BTN_AddToDatabase, New System.EventArgs())
                        itmX = LVW_AvailableFluids.FindItemWithText(.FluidName)
                    End If

                    If Not (itmX Is Nothing) Then
                        itmX.Selected = True ' This will trigger CMB_DatabaseName_Selected Index Changed

                        ' A tree node is created only when the system data has project fluids. A
                        ' fluid flagged above as already chosen is added through the Add button's
                        ' handler, and the first tree node is then used. Otherwise a node keyed
                        ' "n1" is added directly with the fluid name as its text.
                        If COMPDATA.SystemData.NumberOfProjectFluids > 0 Then
                            If DefaultFluidSelected Then ' Defined Customized fluid above
                                BTN_Add_Click(BTN_Add, New System.EventArgs())
                                tvnX = TVW_ProjectFluids.Nodes(0)
                            Else
                                tvnX = AddNodeToTreeView(TVW_ProjectFluids, "", "n" & CStr(1), .FluidName, -1, Nothing)
                            End If

                            TVW_ProjectFluids.SelectedNode = tvnX
                            ' Redraw the highlighting on the TVW_ProjectFluids list
                            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(tvnX, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

                        End If


                    End If

                    ' The steps that follow read ProjectFluid(1), the first project fluid. They
                    ' run only for a database fluid whose tree has nodes.
                    If CurrentFluidObj.FluidType = FLUIDINFODATABASEINDEX And TVW_ProjectFluids.Nodes.Count > 0 Then
                        ArrangeControlStates()
                        SetupIndependentType()
                        ' A settling slurry whose independent variable is temperature gets its
                        ' solid data loaded at the system temperature converted to deg. C. If the
                        ' stored temperature units are not known, 0 is used instead.
                        If (IsSettlingSlurryMode() AndAlso _
                        (COMPDATA.SystemData.ProjectFluid(1).IndependentVariableType = VariableTypeEnum.vbTemperature)) Then
                            If UnitsExist((COMPDATA.SystemData.TemperatureUnits)) Then
                                ZeroSlurryTemperature = ConvertTemperature((COMPDATA.SystemData.Temperature), (COMPDATA.SystemData.TemperatureUnits), "deg. C")
                            Else
                                ZeroSlurryTemperature = 0.0#
                            End If
                            LoadSolidInfo(ZeroSlurryTemperature)
                        End If

                        ' All three independent variable types do the same thing. They update the
                        ' temperature range, then select the stored temperature units. Only when
                        ' those units are found do they fill the temperature text and transfer the
                        ' custom property data. Any other type does none of this.
                        Select Case COMPDATA.SystemData.ProjectFluid(1).IndependentVariableType
                            Case VariableTypeEnum.vbTemperature
                                Call UpdateTemperatureRange()
                                ReturnCode = Change_ComboBox_ListIndex(CMB_TemperatureUnits, (COMPDATA.SystemData.TemperatureUnits), False, False, False)
                                If ReturnCode = True Then
                                    TXT_Temperature.Text = ToSTR(COMPDATA.SystemData.Temperature)
                                    TransferCustomPropertyData(CloseFormFlag)
                                End If
                            Case VariableTypeEnum.vbpressure
                                Call UpdateTemperatureRange()
                                ReturnCode = Change_ComboBox_ListIndex(CMB_TemperatureUnits, (COMPDATA.SystemData.TemperatureUnits), False, False, False)
                                If ReturnCode = True Then
                                    TXT_Temperature.Text = ToSTR(COMPDATA.SystemData.Temperature)
                                    TransferCustomPropertyData(CloseFormFlag)
                                End If
                            Case VariableTypeEnum.vbquality
                                Call UpdateTemperatureRange()
                                ReturnCode = Change_ComboBox_ListIndex(CMB_TemperatureUnits, (COMPDATA.SystemData.TemperatureUnits), False, False, False)
                                If ReturnCode = True Then
                                    TXT_Temperature.Text = ToSTR(COMPDATA.SystemData.Temperature)
                                    TransferCustomPropertyData(CloseFormFlag)
                                End If
                        End Select

                        ' The alias is registered before it is set, and the Calculate button is
                        ' enabled only after a database fluid has been loaded completely.
                        AddNewAlias(.FluidName)
                        SetAliasName(.FluidName, .FluidNameAlias)

                        BTN_Calculate.Enabled = True
                    End If
                End If
            End If

            ' A user-specified fluid, or one with no name, takes density, viscosity and vapor
            ' pressure straight from the system data. Each text box stays blank when its stored
            ' units cannot be selected in the combo. For example, density units that are missing
            ' from the list leave TXT_Density empty even if a density is stored.
            If .FluidType = UNSPECIFIEDTYPE Or Len(.FluidName) = 0 Or .FluidName = "None" Then
                ReturnCode = Change_ComboBox_ListIndex(CMB_DensityUnits, Trim(COMPDATA.SystemData.DensityUnits), False, False, False)
                If ReturnCode = True Then
                    TXT_Density.Text = ToSTR(COMPDATA.SystemData.Density)
                    TXT_Density.SelectionLength = Len(TXT_Density.Text)
                Else
                    TXT_Density.Text = ""
                End If

                ReturnCode = Change_ComboBox_ListIndex(CMB_ViscosityUnits, Trim(COMPDATA.SystemData.ViscosityUnits), False, False, False)
                If ReturnCode = True Then
                    TXT_Viscosity.Text = ToSTR(COMPDATA.SystemData.Viscosity)
                Else
                    TXT_Viscosity.Text = ""
                End If

                ReturnCode = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, Trim(COMPDATA.SystemData.VaporPressureUnits), False, False, False)
                If ReturnCode = True Then
                    TXT_VaporPressure.Text = ToSTR(COMPDATA.SystemData.VaporPressure)
                Else
                    TXT_VaporPressure.Text = ""
                End If
                ' Indicate that we have used this custom fluid
                AddNewAlias(.FluidName)
            Else
                ' Select Default System units and set value in units
                ReturnCode = Change_ComboBox_ListIndex(CMB_DensityUnits, Trim(COMPDATA.SystemData.DensityUnits), False, False, False)
                ReturnCode = Change_ComboBox_ListIndex(CMB_ViscosityUnits, Trim(COMPDATA.SystemData.ViscosityUnits), False, False, False)
                ReturnCode = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, Trim(COMPDATA.SystemData.VaporPressureUnits), False, False, False)
            End If
            ' The tree view will have nodes when the fluid was derived from a database
            ' So setup the fluid name display differently...
            If TVW_ProjectFluids.Nodes.Count > 0 And .FluidType = FLUIDINFODATABASEINDEX Then
                SetAliasName(.FluidName, .FluidNameAlias)
                TXT_Alias.Text = GetAliasName(.FluidNameAlias)
            ElseIf .FluidType = UNSPECIFIEDTYPE Then
                If Len(.FluidName) = 0 Or .FluidName = "None" Then
                    .FluidName = "User Specified"
                End If
                If Len(.FluidNameAlias) = 0 Or .FluidNameAlias = "None" Then
                    .FluidNameAlias = "User Specified"
                End If
                SetAliasName(.FluidName, .FluidNameAlias)
                TXT_Alias.Text = GetAliasName(.FluidName)
            End If

        End With

        LoadEnvironmentInfo()

        ' Turn Variable Properties On
        ClearOptions(FRM_Constant)

        ' In a transient XTS analysis, any stored variation value of 2 or more is shown as
        ' constant. The stored value itself is not changed here.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And _
            COMPDATA.SystemData.VariableProperties >= 2 Then
            OPT_PropertyVariation_Constant.Checked = True ' disable HT and FMHT
        Else
            Select Case COMPDATA.SystemData.VariableProperties
                Case ConstantProperty
                    OPT_PropertyVariation_Constant.Checked = True
                Case VariableProperty
                    OPT_PropertyVariation_Variable.Checked = True
                Case HeatTracedVariation
                    OPT_PropertyVariation_HT.Checked = True
                Case HeatTracedMultiFluidVariation
                    OPT_PropertyVariation_HTMultFluid.Checked = True
            End Select
        End If

        ' Reads the option actually checked rather than the stored value, so the XTS override
        ' above also applies here. Constant and heat-traced multi-fluid variation disable the
        ' constant density box and uncheck it. Every other case enables it and shows the stored
        ' flag.
        Select Case CommonControls.GetOption(FRM_Constant, -1)
            Case ConstantProperty, HeatTracedMultiFluidVariation
                CHK_ConstantDensity.Enabled = False
                CHK_ConstantDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
            Case Else
                CHK_ConstantDensity.Enabled = True
                If COMPDATA.SystemData.ConstantDensity = ConstantDensity Then
                    CHK_ConstantDensity.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    CHK_ConstantDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
        End Select

        ' A fraction type or accuracy value that matches no case leaves the current radio
        ' selection as it is.
        Select Case (COMPDATA.SystemData.FractionUnitsType)
            Case MassType
                OPT_MixtureFraction_Mass.Checked = True
            Case MoleType
                OPT_MixtureFraction_Mole.Checked = True
        End Select

        Select Case COMPDATA.SystemData.InterpolationAccuracy
            Case HighAccuracy
                OPT_PropertyAccuracy_High.Checked = True
            Case StandardAccuracy
                OPT_PropertyAccuracy_Standard.Checked = True
        End Select

        ' For an advanced slurry with the feature flag off, the stored viscosity model is mapped
        ' to its combo position. A model missing from the list (index -1) is reset to 0 in the
        ' stored data and in the combo, so loading the form can change COMPDATA.
        If COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved And Not EnableJalbeliaFeatures Then

            CType(CMB_SlurryModel, System.Windows.Forms.ComboBox).SelectedIndex = CInt(CMB_SlurryModel.AFTListGetIndex((COMPDATA.SystemData.ViscosityData.ViscosityModel)))
            If CType(CMB_SlurryModel, System.Windows.Forms.ComboBox).SelectedIndex = -1 Then
                COMPDATA.SystemData.ViscosityData.ViscosityModel = 0
                CType(CMB_SlurryModel, System.Windows.Forms.ComboBox).SelectedIndex = 0
            End If

        Else

            With COMPDATA.SystemData.ViscosityData


                ' In this path a model missing from CMB_ViscModel shows the first list entry, but
                ' the stored ViscosityModel is left unchanged.
                ViscType = CMB_ViscModel.AFTListGetIndex((CInt(.ViscosityModel)))
                If ViscType < 0 Then
                    CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                Else
                    CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(ViscType)
                End If


                ' These three rheological controls are made visible for every viscosity model,
                ' whichever case below runs.
                OPT_NSLConstantCalculation_User.Visible = True
                OPT_NSLConstantCalculation_Rheological.Visible = True
                BTN_NSLConstantCalculation.Visible = True

                Select Case .ViscosityModel ' Show pulp frame for Duffy or low consistency models


                    Case Newtonian

                    Case Duffy
                        ' The pulp stock list is loaded before PulpType is used as its index. A
                        ' negative stored correction factor means automatic. The CheckedChanged
                        ' handler is called directly before Checked is set, so its work runs even
                        ' when the radio is already checked and setting Checked raises no event.
                        ' For example, a stored factor of -1 picks automatic, while 1.2 picks user
                        ' and shows 1.2.
                        LoadDuffyStockText(CMB_PulpModel)

                        CType(CMB_PulpModel, System.Windows.Forms.ComboBox).SelectedIndex = .PulpType
                        TXT_Dryness.Text = ToSTR(.ViscosityConstant(Drynessindex))
                        If .ViscosityConstant(CorrectionFactorindex) < 0 Then
                            OPT_CorrectionFactor_Automatic_CheckedChanged(OPT_CorrectionFactor_Automatic, New System.EventArgs())
                            OPT_CorrectionFactor_Automatic.Checked = True
                        Else
                            OPT_CorrectionFactor_User_CheckedChanged(OPT_CorrectionFactor_User, New System.EventArgs())
                            OPT_CorrectionFactor_User.Checked = True
                            TXT_Correction.Text = ToSTR(.ViscosityConstant(CorrectionFactorindex))
                        End If


                    ' Loads its own stock list, then sets PulpType and dryness the same way as the
                    ' first pulp model, with no correction factor.
                    Case BullUTS
                        LoadBHStockTextIntoCombo(CMB_PulpModel)

                        CType(CMB_PulpModel, System.Windows.Forms.ComboBox).SelectedIndex = .PulpType
                        TXT_Dryness.Text = ToSTR(.ViscosityConstant(Drynessindex))


                    Case PowerLaw ' Show rheological data for power law and Bingham fluids
                        ClearOptions(FRM_NSLConstantCalculation)
                        If .NSLDataUsed Then
                            OPT_NSLConstantCalculation_Rheological.Checked = True
                        Else
                            OPT_NSLConstantCalculation_User.Checked = True
                        End If
                        'Need to call two different routines for power law and Bingham in case
                        'viscosity conversion returns an error - must be one or the other.
                        'NOTE - I am only setting the viscosity constants here because there
                        'should be no rheological data - it cannot be read from a legacy file.
                        'The new code would have just gone ahead and done this anyway,
                        'but now since an error message will be displayed if the units do not
                        'exist as in English X2, I had to add this check.
                        LocalNSLCurveType = viscModelConsts.viscPowerLaw
                        ' ReturnCode is reset, so the n value is shown only when K's units exist
                        ' and were selected. For example, if K's units are missing, neither K nor
                        ' n is filled in, even when n is above 0.
                        ReturnCode = False

                        If UnitsExist(.ViscosityConstantUnits(ViscosityN1Index)) Then
                            ReturnCode = (Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, (.ViscosityConstantUnits(ViscosityN1Index)), False, False, False))
                            If ReturnCode = True Then
                                TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(ViscosityN1Index))
                            End If
                        End If
                        If .ViscosityConstant(ViscosityN2Index) > 0 Then
                            If ReturnCode = True Then
                                TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(ViscosityN2Index))
                            End If
                        End If

                        ' The rheological data and the NSL constants are copied into the form's
                        ' local fields, so the form works on its own copies.
                        mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                        LocalNSLConstant0 = .NSLConstant0
                        LocalNSLConstant1 = .NSLConstant1
                        LocalNSLSlope = .NSLSlopeConstant

                    Case HerschBulk
                        ClearOptions(FRM_NSLConstantCalculation)
                        If .NSLDataUsed Then
                            OPT_NSLConstantCalculation_Rheological.Checked = True
                        Else
                            OPT_NSLConstantCalculation_User.Checked = True
                        End If
                        LocalNSLCurveType = viscModelConsts.viscBingham
                        ' Unlike power law, K and n each have their own units combo here. Each
                        ' value is shown only when its own units exist and are selected.
                        If UnitsExist(.ViscosityConstantUnits(ViscosityN1Index)) Then
                            ReturnCode = (Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, (.ViscosityConstantUnits(ViscosityN1Index)), False, False, False))
                            If ReturnCode = True Then
                                TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(ViscosityN1Index))
                            End If
                        End If

                        If UnitsExist(.ViscosityConstantUnits(ViscosityN2Index)) Then
                            ReturnCode = (Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, (.ViscosityConstantUnits(ViscosityN2Index)), False, False, False))
                            If ReturnCode = True Then
                                TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(ViscosityN2Index))
                            End If
                        End If


                        mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                        LocalNSLConstant0 = .NSLConstant0
                        LocalNSLConstant1 = .NSLConstant1
                        LocalNSLSlope = .NSLSlopeConstant
                    ' The two table models need no form setup here. Any model not named in these
                    ' cases gets a warning message and leaves the viscosity controls as they were.
                    Case GulliverTable
                        'nop
                    Case HerschelTable
                        'nop
                    Case Else
                        MsgBox("New slurry viscosity model selected not handled in LoadSystemValues .", MsgBoxStyle.Exclamation, AFTAppName)
                End Select

            End With

        End If

        ' New ATKF stuff, since 2015 release
        LoadATKFInfo()

        ' Cleared only here, at the end of the load.
        LoadFlag = False


    End Sub

End Class
