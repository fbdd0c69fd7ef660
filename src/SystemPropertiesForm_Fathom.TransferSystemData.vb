Option Compare Text

Partial Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' CancelXfer is an output. It is cleared at the start and set True only when the user cancels
    ''' or closes the mixture options dialog. If the user cancels the new-name prompt, the routine
    ''' calls the form's cancel handler and exits without setting the flag.
    ''' </summary>
    Private Sub TransferSystemData(ByRef CancelXfer As Boolean)
        '-----------------------------------------------------------------------------------------------------
        '   PURPOSE:    To transfer the contents of the text boxes to the system properties
        '               structure. All conversions to simulation unit sets is also handled here.
        '               
        '   ON INPUT:   Includes the check box to cancel the transfer.
        '-----------------------------------------------------------------------------------------------------
        Dim NameFormObj As New NameForm
        Dim FormDisplayString As String
        Dim x As Integer
        Dim pResults As DialogResult
        Dim NewFluidName As String
        Dim OptionChoice As GeneralOptionsForm
        Dim ExitStatus1 As DialogResult
        ' SlurryMode holds a copy of WORKMOD.SlurryMode taken once, so every slurry branch below
        ' sees the same value even if WORKMOD changes while the routine runs.
        Dim SlurryMode As slurrymodeEnum
        Dim FixAttemptsMade As Integer
        Dim TempVariableProps As fluidVariablePropertiesEnum
        Dim SystemVariableProps As fluidVariablePropertiesEnum
        Dim x1 As Integer
        Dim VariablePropertiesChanged As Boolean
        Dim FluidPropertiesChanged As Boolean
        ' CurrentFluidObjIndex holds a position in the project fluid array, found by
        ' FindProjectFluidIndex while an entry is being removed or looked up in the pipe editor
        ' branch.
        Dim CurrentFluidObjIndex As Integer

        ' In EXE_Mode a run-time error in any later statement is skipped and execution moves on to
        ' the next statement. A failed step can therefore leave some fields unchanged while the
        ' rest are still written.
        If EXE_Mode Then
            On Error Resume Next
        End If

        CancelXfer = False

        SlurryMode = WORKMOD.SlurryMode

        ' FixAttemptsMade is set to zero here and not changed anywhere else in the routine. It is
        ' only read in the variable-property check under usage type 1.
        FixAttemptsMade = 0
        '
        'FOR SIMPLE SLURRY FORM (SPECIAL CASE)
        '
        If (FormDisplayMode = formmodeEnum.formmodeSimpleSlurry) Then
            ' Mixtures are cleared before the simple slurry values are transferred, so the current
            ' fluid holds no mixture components in this mode.
            Call CurrentFluidObj.ClearAllMixtures
            TransferSimpleSlurryPropertyData()

            ' A simple slurry always gets the simple slurry type. The calculation method comes
            ' from whichever option in the FRM_CalcMethod group is selected.
            COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple
            COMPDATA.SystemData.SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)

            '---------------------------------------------
            'Reset variables not used for simple slurries
            '---------------------------------------------
            COMPDATA.SystemData.VariableProperties = 0
            ' Simple slurries use constant density and no Chempak phase. Heat transfer and the
            ' non-Newtonian K correction are both turned off. The junction selection is still read
            ' from the form, so it is kept even with the correction off.
            COMPDATA.SystemData.ConstantDensity = True
            COMPDATA.SystemData.ChempakPhase = 0
            COMPDATA.SystemData.HeatXferAvailable = 0
            COMPDATA.SystemData.KCorrectForNonnewtonian = 0
            COMPDATA.SystemData.KCorrectForNonnewtonianMethod = 2
            COMPDATA.SystemData.KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
            COMPDATA.SystemData.UseATKFInTurbulent = False

            ' The project fluid count is restored from the saved copy only when the saved count is
            ' positive. A saved count of zero leaves the current count as it is.
            If SaveSystemData.NumberOfProjectFluids > 0 Then COMPDATA.SystemData.NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids

            ' Each property follows the same rule. Non-empty text is parsed and its units are
            ' taken from the matching combo. Empty text sets the units to "None" and leaves the
            ' numeric value as it was. For example, an empty viscosity box keeps the old Viscosity
            ' number, but with "None" units.
            If (Len(TXT_SlurryDensity.Text) > 0) Then
                COMPDATA.SystemData.Density = CommonNumbers.CSingle(TXT_SlurryDensity.Text, False, False)
                COMPDATA.SystemData.DensityUnits = CMB_SlurryDensityUnits.Text
            Else
                COMPDATA.SystemData.DensityUnits = "None"
            End If
            If (Len(TXT_SlurryViscosity.Text) > 0) Then
                COMPDATA.SystemData.Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosity.Text, False, False)
                COMPDATA.SystemData.ViscosityUnits = CMB_SlurryViscosityUnits.Text
            Else
                COMPDATA.SystemData.ViscosityUnits = "None"
            End If
            If (Len(TXT_SlurryVP.Text) > 0) Then
                COMPDATA.SystemData.VaporPressure = CommonNumbers.CSingle(TXT_SlurryVP.Text, False, False)
                COMPDATA.SystemData.VaporPressureUnits = CMB_SlurryVPUnits.Text
            Else
                COMPDATA.SystemData.VaporPressureUnits = "None"
            End If
            If Len(TXT_SimpleTemperature.Text) > 0 Then
                COMPDATA.SystemData.Temperature = CommonNumbers.CSingle(TXT_SimpleTemperature.Text, False, False)
                COMPDATA.SystemData.TemperatureUnits = CMB_SimpleTemperatureUnits.Text
            Else
                COMPDATA.SystemData.TemperatureUnits = "None"
            End If
            ' The simple slurry form has no pressure field, so the pressure units are always
            ' "None" and the pressure value is not touched.
            COMPDATA.SystemData.PressureUnits = "None"
            ' The viscosity model is replaced with a new CViscosityModel, so no constants from an
            ' earlier model carry over.
            COMPDATA.SystemData.ViscosityData = Nothing
            COMPDATA.SystemData.ViscosityData = New CViscosityModel
            With COMPDATA.SystemData.ViscosityData
                ' The model code comes from the selected combo item's Value. The cases 5, 6 and 7
                ' listed below take no action in this branch.
                .ViscosityModel = CMB_SlurryModel.SelectedItem.Value
                ' The NSL scale flag is cleared here and is never set in the simple slurry path.
                CurrentFluidObj.NSLScaleDataUsed = 0
                Select Case .ViscosityModel
                    Case 5 'Phillips Constant
                    Case 6 'NSL Dataset
                    Case 7 'Custom
                End Select
            End With
            ' Unused project fluids are pruned after the simple slurry data is in place, which
            ' ends the special-case branch.
            Call RemoveUnusedProjectFluids()
        Else

            ' In settling mode the slurry type is Advanced only when the Advanced option is
            ' checked. Jalbelia mode is always Advanced. Any other mode gets NotSet and the
            ' detailed calculation method.
            If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                If OPT_SlurryType_Advanced.Checked Then
                    COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                Else
                    COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                End If
                COMPDATA.SystemData.SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
            ElseIf SlurryMode = slurrymodeEnum.slurrymodeJalbelia Then
                COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved
                COMPDATA.SystemData.SlurryCalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
            Else
                COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
                COMPDATA.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed
            End If

            '''''''' GET FLUID PROPERTIES SECTION '''''''''''''

            CurrentFluidObj.FluidType = CommonControls.GetOption(_FRM_TabFolder_0, -1)
            '
            'Added in case user loads a file only by adding a Custom pipe and
            ' then canceling the form.
            '
            If TVW_ProjectFluids.Nodes.Count = 0 Then
                ' With no nodes in the project fluid tree, the fluid type is forced to 0 (Custom),
                ' whatever tab is selected.
                CurrentFluidObj.FluidType = 0
            End If

            'For Variable Props
            '   1 = Constant Properties
            '   2 = Variable Properties
            '   3 = Heat Transfer (fluid temperatures are specified at each pipe or vessel inlet)
            If CommonControls.GetOption(FRM_Constant, -1) = 1 Then
                ' When constant properties are chosen, any pipe without valid density units is
                ' marked undefined and FORMMDI(3) is cleared. The second loop does the same for
                ' viscosity units. If MaxPipeIndex is 0, neither loop runs.
                For x = 1 To MaxPipeIndex
                    If Not CommonStrings.UnitsExist(PipeObj(x).FluidDensityUnits) Then
                        PipeObj(x).Defined = False
                        FORMMDI(3) = False
                    End If
                Next x
                For x = 1 To MaxPipeIndex
                    If Not CommonStrings.UnitsExist(PipeObj(x).FluidViscosityUnits) Then
                        PipeObj(x).Defined = False
                        FORMMDI(3) = False
                    End If
                Next x
            End If

            ' The Chempak phase is reset to 0 for all fluid types. Only the Chempak types (2, 3)
            ' and steam (4) set it again below.
            COMPDATA.SystemData.ChempakPhase = 0

            Select Case CurrentFluidObj.FluidType
                Case 0   'Custom

                    ' A custom fluid needs at least one project fluid entry, so a count of zero is
                    ' raised to 1.
                    If COMPDATA.SystemData.NumberOfProjectFluids = 0 Then COMPDATA.SystemData.NumberOfProjectFluids = 1

                    If Len(TXT_Alias.Text) > 0 Then
                        'CurrentFluidObj.FluidName is the mixture name. With stand-alone custom pipes,
                        'we don't allow special characters anywhere, so take cleaned name -- to be consistent 
                        ' with mixture interface and with fluid library interface.
                        CurrentFluidObj.FluidName = CommonStrings.Clean_String(TXT_Alias.Text)
                    Else
                        ' With an empty alias box the name defaults to "User Specified". The alias
                        ' is then set equal to the name on the next line.
                        CurrentFluidObj.FluidName = "User Specified"
                    End If
                    CurrentFluidObj.FluidNameAlias = CurrentFluidObj.FluidName

                Case 1  'Standard
                    ' Standard fluids are stored through SaveStandardFluid. No temperature limits
                    ' are set here, unlike the steam case.
                    Call SaveStandardFluid()

                Case 2, 3   'Chempak
                    ' Chempak stores the selected phase before saving the fluid. Its properties
                    ' are calculated straight away only in settling slurry mode.
                    COMPDATA.SystemData.ChempakPhase = CommonControls.GetOption(FRM_ChempakPhase, -1)
                    Call SaveChempakFluid()
                    If WORKMOD.IsSettlingSlurryMode Then
                        CalculateChempakProps()
                    End If

                Case 4 'Steam
                    COMPDATA.SystemData.ChempakPhase = CommonControls.GetOption(FRM_ChempakPhase, -1)
                    Call SaveStandardFluid()
                    With CurrentFluidObj
                        ' Steam is saved as a standard fluid, then given the temperature limits
                        ' held in TempMaxTemperature and TempMinTemperature. Its temperature units
                        ' are the ones the steam calculation expects.
                        .MaxTemp = TempMaxTemperature
                        .MinTemp = TempMinTemperature
                        .TemperatureUnits = GetAppUnitsForStmCalc(stmcalcPropEnum.stmcalcTemperature)
                    End With

                Case 5 'Bayer
                    ' Bayer fluids are transferred by TransferBayerPropertyData, called with
                    ' False.
                    Call TransferBayerPropertyData(False)
            End Select

            '-------------------- EXTENDED PROPERTIES --------------
            'Density Data
            If (CHK_ConstantDensity.CheckState = CheckState.Checked) Then
                ' The constant density flag follows the checkbox for every fluid type in this
                ' branch.
                COMPDATA.SystemData.ConstantDensity = True
            Else
                COMPDATA.SystemData.ConstantDensity = False
            End If

            'Advanced slurry
            If SlurryMode = slurrymodeEnum.slurrymodeSettling And CurrentFluidObj.FluidType <> 0 Then
                If (Len(TXT_SlurryDensityAdv.Text) > 0) Then
                    COMPDATA.SystemData.Density = CommonNumbers.CSingle(TXT_SlurryDensityAdv.Text, False, False)
                    COMPDATA.SystemData.DensityUnits = CMB_DensityUnits.Text
                Else
                    COMPDATA.SystemData.DensityUnits = "None"
                End If
                If (Len(TXT_SlurryViscosityAdv.Text) > 0) Then
                    COMPDATA.SystemData.Viscosity = CommonNumbers.CSingle(TXT_SlurryViscosityAdv.Text, False, False)
                    COMPDATA.SystemData.ViscosityUnits = CMB_ViscosityUnits.Text
                Else
                    COMPDATA.SystemData.ViscosityUnits = "None"
                End If
                If (Len(TXT_SlurryVaporPressureAdv.Text) > 0) Then
                    COMPDATA.SystemData.VaporPressure = CommonNumbers.CSingle(TXT_SlurryVaporPressureAdv.Text, False, False)
                    COMPDATA.SystemData.VaporPressureUnits = CMB_VaporPressureUnits.Text
                Else
                    COMPDATA.SystemData.VaporPressureUnits = "None"
                End If
            Else
                ' In every other case, density, viscosity and vapor pressure come from the
                ' standard text boxes. Empty text gives "None" units and keeps the old value.
                If Len(TXT_Density.Text) > 0 Then
                    COMPDATA.SystemData.Density = CommonNumbers.CSingle(TXT_Density.Text, False, False)
                    COMPDATA.SystemData.DensityUnits = CMB_DensityUnits.Text
                Else
                    COMPDATA.SystemData.DensityUnits = "None"
                End If
                'Viscosity data
                If Len(TXT_Viscosity.Text) > 0 Then
                    COMPDATA.SystemData.Viscosity = CommonNumbers.CSingle(TXT_Viscosity.Text, False, False)
                    COMPDATA.SystemData.ViscosityUnits = CMB_ViscosityUnits.Text
                Else
                    COMPDATA.SystemData.ViscosityUnits = "None"
                End If
                'Vapor Pressure
                If Len(TXT_VaporPressure.Text) > 0 Then
                    COMPDATA.SystemData.VaporPressure = CommonNumbers.CSingle(TXT_VaporPressure.Text, False, False)
                    COMPDATA.SystemData.VaporPressureUnits = CMB_VaporPressureUnits.Text
                Else
                    COMPDATA.SystemData.VaporPressureUnits = "None"
                End If
            End If

            Select Case CurrentFluidObj.FluidType
                ' Custom fluids carry no temperature: the value is zeroed and the units set to
                ' "None". Pressure is not changed here.
                Case 0
                    COMPDATA.SystemData.Temperature = 0
                    COMPDATA.SystemData.TemperatureUnits = "None"

                ' Standard and Bayer fluids take a temperature but no pressure, so the pressure
                ' units are always "None" for them.
                Case 1, 5 'Standard, Bayer
                    If (Len(TXT_Temperature.Text) > 0) Then
                        COMPDATA.SystemData.Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
                        COMPDATA.SystemData.TemperatureUnits = CMB_TemperatureUnits.Text
                    Else
                        COMPDATA.SystemData.TemperatureUnits = "None"
                    End If
                    COMPDATA.SystemData.PressureUnits = "None"

                ' The remaining types (Chempak and steam) take both temperature and pressure.
                ' Either one gets "None" units when its box is empty.
                Case Else
                    If (Len(TXT_Temperature.Text) > 0) Then
                        COMPDATA.SystemData.Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
                        COMPDATA.SystemData.TemperatureUnits = CMB_TemperatureUnits.Text
                    Else
                        COMPDATA.SystemData.TemperatureUnits = "None"
                    End If
                    'Standalone pressure
                    If (Len(TXT_Pressure.Text) > 0) Then
                        COMPDATA.SystemData.Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
                        COMPDATA.SystemData.PressureUnits = CMB_PressureUnits.Text
                    Else
                        COMPDATA.SystemData.PressureUnits = "None"
                    End If
            End Select

            ' The viscosity model is rebuilt for every fluid type. Settling mode reads the model
            ' from the slurry combo and all other modes from the viscosity model combo.
            COMPDATA.SystemData.ViscosityData = Nothing
            COMPDATA.SystemData.ViscosityData = New CViscosityModel
            With COMPDATA.SystemData.ViscosityData
                If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                    .ViscosityModel = CMB_SlurryModel.SelectedItem.Value
                Else
                    .ViscosityModel = CMB_ViscModel.SelectedItem.Value
                End If
                ' The NSL scale flag is cleared first. Only the NSL Dataset case below sets it
                ' again.
                CurrentFluidObj.NSLScaleDataUsed = 0
                Select Case .ViscosityModel
                    Case 0 'Newtonian
                    Case 1 'Linear
                        ' The Linear model stores the pulp type index and the dryness as constant
                        ' 1. Constant 2 is -1 when the automatic correction option is checked,
                        ' otherwise the parsed correction value. For example, automatic gives -1
                        ' and a manual "1.5" gives 1.5, both with "None" units.
                        .PulpType = CMB_PulpModel.SelectedIndex
                        .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_Dryness.Text, False, False)
                        .ViscosityConstantUnits(1) = "None"
                        If OPT_CorrectionFactor_Automatic.Checked Then
                            .ViscosityConstant(2) = -1
                            .ViscosityConstantUnits(2) = "None"
                        Else
                            .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_Correction.Text, False, False)
                            .ViscosityConstantUnits(2) = "None"
                        End If
                    Case 2 'Pole & Thomas
                        ' Pole & Thomas uses only the pulp type and the dryness. Constant 2 is
                        ' left as the new model object set it.
                        .PulpType = CMB_PulpModel.SelectedIndex
                        .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_Dryness.Text, False, False)
                        .ViscosityConstantUnits(1) = "None"
                    Case 3 'Power law
                        '------ Get K & n ....
                        If CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                            .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                            .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                        Else
                            .ViscosityConstantUnits(1) = "None"
                            .ViscosityConstant(1) = -1
                        End If
                        .ViscosityConstantUnits(2) = "None"
                        If CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                            .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                        Else
                            .ViscosityConstant(2) = -1
                        End If
                        ' The rheological NSL data is copied into the model only when the
                        ' rheological option is checked. The NSL constants and the slope are
                        ' copied from the local fields either way.
                        .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                        If .NSLDataUsed Then
                            .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                        End If
                        .NSLConstant0 = LocalNSLConstant0
                        .NSLConstant1 = LocalNSLConstant1
                        .NSLSlopeConstant = LocalNSLSlope
                    Case 4 'Phillips
                        ' Phillips follows the power law rules, except that a positive n also
                        ' takes its units from CMB_ViscModelUnits_n. The "None" written just
                        ' before is then overwritten.
                        If CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False) > 0 Then
                            .ViscosityConstantUnits(1) = CMB_ViscModelUnits_K.Text
                            .ViscosityConstant(1) = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                        Else
                            .ViscosityConstantUnits(1) = "None"
                            .ViscosityConstant(1) = -1
                        End If
                        .ViscosityConstantUnits(2) = "None"
                        If CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False) > 0 Then
                            .ViscosityConstantUnits(2) = CMB_ViscModelUnits_n.Text
                            .ViscosityConstant(2) = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                        Else
                            .ViscosityConstantUnits(2) = "None"
                            .ViscosityConstant(2) = -1
                        End If
                        .NSLDataUsed = OPT_NSLConstantCalculation_Rheological.Checked
                        If .NSLDataUsed Then
                            .NSLData.CopyMeFrom(mvarLocalRheologicalData)
                        End If
                        .NSLConstant0 = LocalNSLConstant0
                        .NSLConstant1 = LocalNSLConstant1
                        .NSLSlopeConstant = LocalNSLSlope

                    ' Nothing is set here for model 5, because TransferBayerPropertyData already
                    ' built its data.
                    Case 5 'Factor times water (Bayer)
                        'This is now just a dependency equation, not a viscosity model.
                        'Also, the creation of the structure in an "Extended" format is handled in TransferBayerPropertyData. 

                    Case 6 'NSL Dataset
                        ' The NSL Dataset model is the only case that marks the current fluid as
                        ' using NSL scale data.
                        CurrentFluidObj.NSLScaleDataUsed = True
                    Case 7 'custom
                End Select
            End With

            '
            'Handles the transfer for all fluid types.
            'This data is not saved per mixture, but it is a project level flag.
            '
            Call TransferATKFInfo()

            '
            ' FINISH UP VARIABLE PROPERTY SECTION
            '
            Select Case mvarFormUsageType

                ' Usage type 1 edits project-wide properties. It decides whether the property mode
                ' or the fluid changed, updates the pipes to match, and then stores the
                ' environment, fraction basis and accuracy settings.
                Case 1

                    'Check to see if fluid properties have changed
                    FluidPropertiesChanged = HasFluidChanged(1)

                    '           1 = Constant Props
                    '           2 = Variable Props
                    '           3 = Multifluid Heat Transfer
                    TempVariableProps = CommonControls.GetOption(FRM_Constant, -1)
                    ' The old mode is read before it is overwritten below. Reversing that order
                    ' would make the two values always match, and a mode change would never be
                    ' detected.
                    SystemVariableProps = COMPDATA.SystemData.VariableProperties
                    If TempVariableProps <> SystemVariableProps Then
                        VariablePropertiesChanged = True
                    Else
                        ' With FixAttemptsMade still zero, this falls to the else branch. A change
                        ' is therefore flagged only when the selected mode differs from the stored
                        ' one.
                        If FixAttemptsMade Then
                            VariablePropertiesChanged = True
                        Else
                            VariablePropertiesChanged = False
                        End If
                    End If

                    COMPDATA.SystemData.VariableProperties = TempVariableProps

                    ' As in the simple slurry path, the saved project fluid count is restored only
                    ' when it is positive.
                    If SaveSystemData.NumberOfProjectFluids > 0 Then COMPDATA.SystemData.NumberOfProjectFluids = SaveSystemData.NumberOfProjectFluids

                    ' When the mode changed, each pipe is reset or filled in for the new mode
                    ' before the fluid-change check is even considered.
                    If VariablePropertiesChanged Then

                        Select Case TempVariableProps
                            Case fluidVariablePropertiesEnum.fluidVariablePropertiesConstant

                                'Reinit pipes without heat transfer data
                                For x = 1 To MaxPipeIndex
                                    ' In constant mode every pipe's fluid link is cleared: the
                                    ' name becomes "None" and the index 0.
                                    PipeObj(x).FluidName = "None"
                                    PipeObj(x).FluidIndex = 0
                                Next x

                            Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                ' In variable mode a pipe with no fluid name takes the current
                                ' fluid at index 1. A pipe with no temperature or pressure units
                                ' takes the system values. Each pipe gets its own new
                                ' CViscosityModel, filled through CopyMeFrom, instead of a
                                ' reference to the system object.
                                For x = 1 To MaxPipeIndex
                                    If CommonStrings.EmptyString(PipeObj(x).FluidName) Then
                                        PipeObj(x).FluidName = CurrentFluidObj.FluidName
                                        PipeObj(x).FluidType = CurrentFluidObj.FluidType
                                        PipeObj(x).FluidIndex = 1
                                    End If
                                    If Not CommonStrings.UnitsExist(PipeObj(x).FluidTemperatureUnits) Then
                                        PipeObj(x).FluidTemperature = COMPDATA.SystemData.Temperature
                                        PipeObj(x).FluidTemperatureUnits = Trim(COMPDATA.SystemData.TemperatureUnits)
                                    End If

                                    If Not CommonStrings.UnitsExist(PipeObj(x).FluidPressureUnits) Then
                                        PipeObj(x).FluidPressure = COMPDATA.SystemData.Pressure
                                        PipeObj(x).FluidPressureUnits = Trim(COMPDATA.SystemData.PressureUnits)
                                    End If
                                    PipeObj(x).ViscosityData = Nothing
                                    PipeObj(x).ViscosityData = New CViscosityModel
                                    PipeObj(x).ViscosityData.CopyMeFrom(COMPDATA.SystemData.ViscosityData)
                                Next x
                                ' VarFluidChange runs once, after every pipe has been updated.
                                Call COMPDATA.VarFluidChange()

                            Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
                                'reinit pipes without heat transfer data
                                For x = 1 To MaxPipeIndex
                                    ' Single-fluid heat transfer clears each pipe's fluid link in
                                    ' the same way as constant mode, then calls VarFluidChange.
                                    PipeObj(x).FluidName = "None"
                                    PipeObj(x).FluidIndex = 0
                                Next x
                                Call COMPDATA.VarFluidChange()

                            Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                                'mark all pipes for update
                                'reinit pipes without heat transfer data
                                For x = 1 To MaxPipeIndex
                                    ' Multifluid heat transfer also clears every pipe's fluid link
                                    ' before VarFluidChange runs.
                                    PipeObj(x).FluidName = "None"
                                    PipeObj(x).FluidIndex = 0
                                Next x
                                Call COMPDATA.VarFluidChange()

                        End Select


                    Else
                        ' With the mode unchanged, only a fluid change in variable mode does
                        ' anything here. The other modes fall through with no action.
                        If FluidPropertiesChanged Then
                            Select Case TempVariableProps

                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer, fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid, fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
                                    'Nothing to do here

                                Case fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
                                    'this assumes that the fluid MIGHT have changed

                                    x1 = 0
                                    ' Every pipe at index 1 is moved to one new project fluid
                                    ' built from ProjectFluid(1); x1 makes sure only one entry is
                                    ' appended per call. For example, with 2 fluids and pipes 3
                                    ' and 5 at index 1, the first match raises the count to 3 and
                                    ' both pipes get index 3. If no pipe is at index 1, nothing is
                                    ' appended.
                                    For x = 1 To MaxPipeIndex
                                        If PipeObj(x).FluidIndex = 1 Then
                                            If x1 = 0 Then
                                                COMPDATA.SystemData.NumberOfProjectFluids += 1
                                                x1 = COMPDATA.SystemData.NumberOfProjectFluids
                                                ReDim Preserve COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                                COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = New CFluid
                                                COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids).CopyMeFromFluidData(COMPDATA.SystemData.ProjectFluid(1), False, False)
                                                PipeObj(x).FluidIndex = x1
                                            Else
                                                PipeObj(x).FluidIndex = x1
                                            End If
                                        End If
                                    Next x
                            End Select
                        End If
                    End If

                    ' The environmental, mixture fraction basis and accuracy settings are stored
                    ' before unused project fluids are pruned.
                    TransferEnvironmentalData()
                    COMPDATA.SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis, -1)
                    COMPDATA.SystemData.InterpolationAccuracy = CommonControls.GetOption(FRM_PropertyAccuracy, -1)
                    Call RemoveUnusedProjectFluids()

                ' Usage types 2 and 3 come from the pipe editor. The edited values belong to one
                ' pipe, so the system record is restored and only the project fluid list is
                ' updated.
                Case 2, 3     'Pipe editor update of properties

                    ' A custom fluid has no temperature or pressure, so both unit strings are set
                    ' to "None" before they are copied to the pipe.
                    If CurrentFluidObj.FluidType = 0 Then
                        COMPDATA.SystemData.TemperatureUnits = "None"
                        COMPDATA.SystemData.PressureUnits = "None"
                    End If

                    '   Update the LocalPipeObj to hold the latest info
                    '   THIS IS CRITICAL FOR MULTICOMPONENT MIXTURE FLUIDS
                    LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                    ' LocalPipeObj must capture these values now. Once SystemData is restored from
                    ' SaveSystemData below, the edited values survive only here.
                    LocalPipeObj.FluidType = CurrentFluidObj.FluidType
                    LocalPipeObj.FluidTemperature = COMPDATA.SystemData.Temperature
                    LocalPipeObj.FluidTemperatureUnits = COMPDATA.SystemData.TemperatureUnits
                    LocalPipeObj.FluidPressure = COMPDATA.SystemData.Pressure
                    LocalPipeObj.FluidPressureUnits = COMPDATA.SystemData.PressureUnits
                    LocalPipeObj.FluidDensity = COMPDATA.SystemData.Density
                    LocalPipeObj.FluidDensityUnits = COMPDATA.SystemData.DensityUnits
                    LocalPipeObj.FluidViscosity = COMPDATA.SystemData.Viscosity
                    LocalPipeObj.FluidViscosityUnits = COMPDATA.SystemData.ViscosityUnits
                    LocalPipeObj.FluidVaporPressure = COMPDATA.SystemData.VaporPressure
                    LocalPipeObj.FluidVaporPressureUnits = COMPDATA.SystemData.VaporPressureUnits
                    LocalPipeObj.ViscosityData = Nothing
                    LocalPipeObj.ViscosityData = New CViscosityModel
                    ' The pipe gets its own new viscosity model object, filled from the system
                    ' model before that model is replaced by the saved one.
                    LocalPipeObj.ViscosityData.CopyMeFrom(COMPDATA.SystemData.ViscosityData)
                    '
                    ' Restore old values of system properties so that they are not misadjusted
                    '
                    COMPDATA.SystemData.CopyMeFrom(SaveSystemData)

                    'The following code is only executed if we are NOT in advanced settling mode, which
                    'does not directly change the current mixture.
                    If COMPDATA.SystemData.SlurryType <> slrSlurryTypeEnum.slurrytypeAdvanved Then
                        ' The comparison uses the restored SaveSystemData entry at
                        ' PipeFluidObjectIndex. Option Compare Text makes it case-insensitive, so
                        ' "Water" and "WATER" count as the same fluid.
                        If LocalPipeObj.FluidName = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName And LocalPipeObj.FluidType = SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType Then
                            'Same as existing, no overwrite.

                            'However, the current mixture is saved in the system data if we are dealing with a multi-component mixture
                            ' that has changed, since SystemData is used by other forms to key off changes.
                            If LocalPipeObj.FluidType = 3 And mvarFormUsageType = 2 Then
                                ' Only a multi-component mixture (type 3) edited under usage type
                                ' 2 whose components differ from the saved entry gets past this
                                ' point. A same-named fluid that is not a mixture is left as it
                                ' is.
                                If IsMixtureDifferent(SaveSystemData.ProjectFluid(PipeFluidObjectIndex), CurrentFluidObj) Then
                                    'A same named fluid mixture is being edited for a particular pipe. Since this affects all pipes using
                                    'the same name, the user chooses to change just this pipe or all pipes using this fluid.

                                    If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, LocalPipeObj.Number) Then
                                        ' The dialog appears only when other pipes share the
                                        ' mixture, and it defaults to the first option. OptChosen
                                        ' is zero-based: 0 updates this pipe only, 1 updates all
                                        ' pipes, 2 cancels.
                                        OptionChoice = New GeneralOptionsForm
                                        With OptionChoice
                                            .Text = "Pipe Fluid Changed"
                                            .ShowCancel = True
                                            .ShowRemember = False
                                            FormDisplayString = "The fluid mixture has changed for this pipe. However, it is also used in other pipes. How would you like to proceed?"
                                            .LBL_GeneralOptions.Text = FormDisplayString
                                            .NumOptions = 3
                                            .OPT_GeneralOptions_Option1.Text = "Update this pipe only"
                                            .OPT_GeneralOptions_Option2.Text = "Update all pipes using this fluid"
                                            .OPT_GeneralOptions_Option3.Text = "Cancel change and return"
                                            .OPT_GeneralOptions_Option1.Checked = True

                                            .ArrangeForm(False)
                                            System.Windows.Forms.Cursor.Current = Cursors.Default

                                            ExitStatus1 = .ShowDialog()
                                        End With

                                        ' Cancelling exits early, so the two objects are not set
                                        ' to Nothing at the end and stay available to the caller.
                                        If ExitStatus1 = System.Windows.Forms.DialogResult.Cancel Or OptionChoice.OptChosen = 2 Then
                                            CancelXfer = True
                                            Exit Sub
                                        End If

                                        If OptionChoice.OptChosen = 0 Then
                                            'User chooses to MODIFY CURRENT PIPE ONLY
                                            Call MsgBox("Please enter a new mixture name.", MsgBoxStyle.OkOnly, AFTAppName)
                                            ' The prompt repeats until a trimmed name is not
                                            ' empty. Cancelling it runs the form's cancel handler
                                            ' and leaves the routine.
                                            Do
                                                NameFormObj.Text = "New Fluid Name"
                                                NameFormObj.LBL_Header.Text = "New Fluid Mixture Name"
                                                NameFormObj.CharsNotAllowed = ""
                                                pResults = NameFormObj.ShowDialog()
                                                If pResults = System.Windows.Forms.DialogResult.Cancel Then
                                                    BTN_Cancel_Click(BTN_Cancel, New EventArgs())
                                                    Exit Sub
                                                End If
                                                NewFluidName = Trim(NameFormObj.TXT_Name.Text)
                                            Loop While Len(NewFluidName) = 0

                                            ' An alias that still equals the fluid name follows
                                            ' the rename. For example, name "MixA" with alias
                                            ' "MixA" becomes "MixB" for both. An alias the user
                                            ' set, such as "Feed line", stays as it was.
                                            If CurrentFluidObj.FluidName = CurrentFluidObj.FluidNameAlias Then
                                                'The alias has not been changed from the default, so it follows the new fluid name.
                                                'If the alias has been set to a user defined value, it stays the same.
                                                CurrentFluidObj.FluidNameAlias = NewFluidName
                                            End If
                                            CurrentFluidObj.FluidName = NewFluidName

                                            'Save the new mixture name and current data
                                            LocalPipeObj.FluidName = CurrentFluidObj.FluidName
                                            ' The renamed mixture is appended as a new last entry,
                                            ' and the pipe's index points to it. The New CFluid is
                                            ' immediately replaced by a reference to
                                            ' CurrentFluidObj.
                                            COMPDATA.SystemData.NumberOfProjectFluids = COMPDATA.SystemData.NumberOfProjectFluids + 1
                                            ReDim Preserve COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                            COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = New CFluid
                                            COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = CurrentFluidObj
                                            PipeFluidObjectIndex = COMPDATA.SystemData.NumberOfProjectFluids

                                        ElseIf OptionChoice.OptChosen = 1 Then
                                            'The user chose to update all pipes using this fluid...just save at current index.
                                            COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                        End If

                                    Else
                                        'The mixture is only used in this one pipe, so just edit this instance of the
                                        'fluid and save to the current PipeFluidObjectIndex.
                                        COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                    End If
                                End If
                            End If

                        Else
                            'The pipe fluid has been changed, not just a mixture.
                            If IsFluidUsedInOtherPipes(SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, LocalPipeObj.Number) And mvarFormUsageType = 2 Then
                                'The old fluid is used in other pipes
                                If IsFluidUsedInOtherPipes(CurrentFluidObj.FluidName, CurrentFluidObj.FluidType, LocalPipeObj.Number) Then
                                    ' When the old fluid is shared and the new fluid is already
                                    ' used elsewhere, the pipe points to the existing entry.
                                    ' Otherwise, on the next branch, the new fluid is appended as
                                    ' a new entry.
                                    PipeFluidObjectIndex = FindProjectFluidIndex(COMPDATA.SystemData, CurrentFluidObj.FluidName, CurrentFluidObj.FluidType, 0)
                                Else
                                    COMPDATA.SystemData.NumberOfProjectFluids = COMPDATA.SystemData.NumberOfProjectFluids + 1
                                    ReDim Preserve COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                    COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = New CFluid
                                    COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = CurrentFluidObj
                                    PipeFluidObjectIndex = COMPDATA.SystemData.NumberOfProjectFluids
                                End If
                            Else
                                'The old fluid is not used in other pipes.

                                If IsFluidUsedInOtherPipes(CurrentFluidObj.FluidName, CurrentFluidObj.FluidType, LocalPipeObj.Number) And (mvarFormUsageType = 2) And (PipeFluidObjectIndex > 1) Then
                                    '
                                    'The old entry is removed by overwriting it with the last entry of the array,
                                    'which is then resized by one.
                                    '
                                    CurrentFluidObjIndex = FindProjectFluidIndex(SaveSystemData, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidName, SaveSystemData.ProjectFluid(PipeFluidObjectIndex).FluidType, 0)
                                    ' When the new fluid is used elsewhere and the pipe's old
                                    ' entry is not index 1, the old entry is removed by moving the
                                    ' last entry into its slot and shrinking the array by one. For
                                    ' example, with 4 fluids, removing entry 2 copies entry 4 into
                                    ' slot 2 and leaves 3.
                                    If CurrentFluidObjIndex < COMPDATA.SystemData.NumberOfProjectFluids Then
                                        COMPDATA.SystemData.ProjectFluid(CurrentFluidObjIndex) = COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                    End If
                                    COMPDATA.SystemData.NumberOfProjectFluids = COMPDATA.SystemData.NumberOfProjectFluids - 1
                                    ' The array is resized only while at least one entry remains.
                                    ' A count that drops below 1 is logged instead of resized.
                                    If COMPDATA.SystemData.NumberOfProjectFluids >= 1 Then
                                        ReDim Preserve COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                    Else
                                        WriteLog()
                                    End If
                                    ' Entries have moved, so the pipe's index is looked up again
                                    ' by its fluid name and type.
                                    PipeFluidObjectIndex = FindProjectFluidIndex(COMPDATA.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0)
                                Else
                                    'Lookup the actual object from the "current" mixture
                                    CurrentFluidObjIndex = FindProjectFluidIndex(COMPDATA.SystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0)
                                    ' If the lookup yields 1 or less and the pipe pointed at entry
                                    ' 1, the fluid is appended so that entry 1 is not overwritten.
                                    ' Otherwise the pipe's current entry is replaced. A lookup
                                    ' above 1 changes nothing here.
                                    If CurrentFluidObjIndex <= 1 Then
                                        If PipeFluidObjectIndex = 1 Then
                                            COMPDATA.SystemData.NumberOfProjectFluids = COMPDATA.SystemData.NumberOfProjectFluids + 1
                                            ReDim Preserve COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids)
                                            COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = New CFluid
                                            COMPDATA.SystemData.ProjectFluid(COMPDATA.SystemData.NumberOfProjectFluids) = CurrentFluidObj
                                            PipeFluidObjectIndex = COMPDATA.SystemData.NumberOfProjectFluids
                                        Else
                                            'Save the current mixture back to the object referenced by the project fluid pointer
                                            COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex) = CurrentFluidObj
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ''''''''' TAKE CARE OF ALIAS '''''''''''''

                    Select Case CurrentFluidObj.FluidType
                        ' For standard (1), Chempak pure (2) and steam (4) fluids, a non-empty
                        ' alias box is cleaned and written to both the current fluid and its
                        ' project entry. Types 3 and 5 keep their alias.
                        Case 1, 2, 4
                            If Len(TXT_Alias.Text) > 0 Then
                                CurrentFluidObj.FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text)
                                COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CommonStrings.Clean_String(TXT_Alias.Text)
                            End If
                        ' A custom fluid's alias was set earlier from the name or the cleaned
                        ' alias, and is copied into its project entry.
                        Case 0
                            COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex).FluidNameAlias = CurrentFluidObj.FluidNameAlias
                    End Select

            End Select

        End If

        ' Both shared objects are set to Nothing at the normal end, so code that runs later must
        ' assign new ones before using them.
        CurrentFluidObj = Nothing
        LocalPipeObj = Nothing

    End Sub
End Class
