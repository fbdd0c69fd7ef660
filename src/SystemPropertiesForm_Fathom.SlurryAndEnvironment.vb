' Loads the simple-slurry and environment settings from COMPDATA.SystemData into the form's
' controls, checks them, and writes them back. InitializeSysPropsForm runs once per form, guarded
' by Loaded; it creates the local raw-data sets and fills the settling-slurry combos.
' Load_SimpleSlurry and LoadEnvironmentInfo then fill the controls while LoadFlag is True, so
' change handlers and the property calculation stay quiet during loading. On OK,
' DataOnCloseOKSimple collects validation failures into error_found, and TransferEnvironmentalData
' copies the pressure mode, gravity and Reynolds transition values back. mvarLocalPAmbientTable is
' a working copy of the ambient pressure table: it is copied in on load and copied out on
' transfer, so edits reach COMPDATA only at transfer.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns True unless a check marks error_found or CloseFormFlag is False at the end.
	''' CloseFormFlag is reset to True first, so only a clearing made during this call counts.
	''' </summary>
	Private Function DataOnCloseOKSimple() As Boolean

		DataOnCloseOKSimple = True

		CloseFormFlag = True
		Dim error_found As Boolean = False

		' The solids check runs only when a solids source is selected. With the None source,
		' solids data is not needed and is not validated.
		Select Case GetOption(FRM_SolidProps, -1)
			Case GlobalMod.solidsourceEnum.solidsourceNone

			Case Else
				'only do this is solids info is req'd
				'only call IsSolidsInfoOK if solids infor is necessary - 9/16/2009
				If IsSolidsInfoOK() = False Then error_found = True
		End Select


		' Both constant-pressure and sub-zero-density modes read TXT_AmbientPressure in
		' TransferEnvironmentalData, so the pressure is checked in either mode.
		If OPT_ConstantAmbientPressure.Checked = True Or OPT_SubZeroDensity.Checked = True Then
			ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", error_found, True)
		End If

		If OPT_SubZeroDensity.Checked = True Then
			' Sub-zero density must be zero or more. The second check type is None, so no upper
			' limit is applied.
			CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0.0#, GlobalMod.magnitudeValueTypeEnum.valueCheckGE, 0.0#, GlobalMod.magnitudeValueTypeEnum.valueCheckNone, error_found, False)
		End If

		If OPT_PAmbientTable.Checked = True Then
			With mvarLocalPAmbientTable
			End With
		End If
		'
		' System Properties tab
		'
		CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0.0#, GlobalMod.magnitudeValueTypeEnum.valueCheckGE, CSingle(TXT_Turbulent.Text, False, False), GlobalMod.magnitudeValueTypeEnum.valueCheckGE, error_found, False)

		' The laminar check above passes the parsed turbulent text as its second bound, which
		' links the two Reynolds numbers. For the turbulent value, only the lower bound of zero
		' carries a check, because its second check type is None.
		CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0.0#, GlobalMod.magnitudeValueTypeEnum.valueCheckGE, 1.0#, GlobalMod.magnitudeValueTypeEnum.valueCheckNone, error_found, False)

		' A cleared CloseFormFlag counts as a failure even when no individual check set
		' error_found.
		If CloseFormFlag = False Then error_found = True
		If error_found = True Then DataOnCloseOKSimple = False


	End Function

	Private Sub FillConcTypeCombo()

		' In EXE_Mode, errors are skipped. A failing add can leave the combo with fewer than the
		' four entries.
		If EXE_Mode = True Then On Error Resume Next

		With CMB_SlurryConcType
			' BindStart and BindEnd bracket the adds. The item values 0 to 3 are the stored
			' concentration type codes, separate from the display text.
			.BindStart()
			.AFTListAdd("Grams per Liter of Mixture", 0)
			.AFTListAdd("Volume Fraction", 1)
			.AFTListAdd("Mass Fraction", 2)
			.AFTListAdd("Solids Ratio (M-solids/M-liquid)", 3)
			.BindEnd()
			' Jalbelia mode defaults to grams per liter; every other mode defaults to volume
			' fraction.
			If SlurryMode() = GlobalMod.slurrymodeEnum.slurrymodeJalbelia Then
				.SelectedIndex = 0
			Else
				.SelectedIndex = 1
			End If
		End With



	End Sub

	Private Sub FillSolidsCombo()

	End Sub

	Private Function IsSolidsInfoOK() As Boolean

	End Function

	''' <summary>
	''' Returns the form's own CRawDataSet object, which InitializeSysPropsForm creates, rather than
	''' a copy.
	''' </summary>
	Public ReadOnly Property LocalSlurryMRawData() As CRawDataSet
		Get
			LocalSlurryMRawData = mvarLocalSlurryMRawData
		End Get
	End Property

	''' <summary>
	''' Fills the simple-slurry page from COMPDATA.SystemData. LoadFlag stays True until the end, so
	''' the change handlers return early and BTN_CalcSlurryProps_Click shows no message boxes while
	''' values are being set.
	''' </summary>
	Private Sub Load_SimpleSlurry()

		Dim LocalTemperatureDegC As Single
		Dim UnitsFound As Boolean

		LoadFlag = True
		' There is no Case Else, so an unrecognised calc method leaves all three option buttons as
		' they were.
		Select Case COMPDATA.SystemData.SlurryCalcMethod
			Case GlobalMod.slurrycalcEnum.slurrycalcMinimal
				OPT_SlurryCalcMethod_Minimal.Checked = True
			Case GlobalMod.slurrycalcEnum.slurrycalcSimplified
				OPT_SlurryCalcMethod_Simplified.Checked = True
			Case GlobalMod.slurrycalcEnum.slurrycalcDetailed
				OPT_SlurryCalcMethod_Detailed.Checked = True
		End Select

		OPT_Database_AFTStandard.Checked = True
		OPT_PropertyVariation_Constant.Checked = True

		' The temperature is shown only when its stored units match a combo entry. Otherwise the
		' box is blanked and 0 deg C goes to LoadSolidInfo.
		UnitsFound = Change_ComboBox_ListIndex(CMB_SimpleTemperatureUnits, COMPDATA.SystemData.TemperatureUnits, False, False, False)
		If UnitsFound Then
			TXT_SimpleTemperature.Text = ToSTR(COMPDATA.SystemData.Temperature)
			LocalTemperatureDegC = ConvertTemperature(COMPDATA.SystemData.Temperature, COMPDATA.SystemData.TemperatureUnits, "deg. C")
		Else
			TXT_SimpleTemperature.Text = ""
			LocalTemperatureDegC = 0.0#
		End If

		' The results of these three unit lookups are not used; UnitsFound is overwritten each
		' time.
		UnitsFound = Change_ComboBox_ListIndex(CMB_SlurryDensityUnits, COMPDATA.SystemData.DensityUnits, False, False, False)
		UnitsFound = Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, COMPDATA.SystemData.ViscosityUnits, False, False, False)
		UnitsFound = Change_ComboBox_ListIndex(CMB_SlurryVPUnits, COMPDATA.SystemData.VaporPressureUnits, False, False, False)

		CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(COMPDATA.SystemData.ViscosityData.ViscosityModel)

		LoadEnvironmentInfo()

		With CurrentFluidObj
			' Empty density units mean no slurry data has been entered yet, so the fluid falls
			' back to the water defaults. The exception is usage type 3, which keeps its fluid.
			If EmptyString(COMPDATA.SystemData.DensityUnits) = True And mvarFormUsageType <> 3 Then
				.FluidType = GlobalMod.fluidTypeEnum.fluidTypeCustom
				.FluidName = "Water at 1 atm"
				.FluidNameAlias = "Water slurry"
			End If

			TXT_SlurryAlias.Text = .FluidNameAlias
		End With

		' LoadSolidInfo needs the temperature in deg C, either converted above or 0 when the units
		' were not found.
		LoadSolidInfo(LocalTemperatureDegC)


		'only do this if concentration info was entered - 9/16/2009
		If EmptyString(COMPDATA.SystemData.DensityUnits) = False Then BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())

		'on exit
		LoadFlag = False

	End Sub

	''' <summary>
	''' Mirrors TransferEnvironmentalData: it selects the pressure option from
	''' AmbientPressureVariation and fills only the fields that mode uses. Stored unit strings are
	''' trimmed before matching, and a value is shown only when its units match a combo entry.
	''' </summary>
	Private Sub LoadEnvironmentInfo()

		Dim UnitsFound As Boolean

		With COMPDATA.SystemData
			Select Case .AmbientPressureVariation
				Case GlobalMod.AmbientPressureVariationEnum.ConstantPressure
					OPT_ConstantAmbientPressure.Checked = True
					UnitsFound = Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, Trim(.AmbientPressureUnits), False, False, False)
					If UnitsFound Then TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
				Case GlobalMod.AmbientPressureVariationEnum.SubZeroDensity
					OPT_SubZeroDensity.Checked = True
					UnitsFound = Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, Trim(.AmbientPressureUnits), False, False, False)
					If UnitsFound Then TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
					UnitsFound = Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits, Trim(.AmbientPressSubZeroDensityUnits), False, False, False)
					If UnitsFound Then TXT_SubZeroDensity.Text = ToSTR(.AmbientPressSubZeroDensity)
				Case GlobalMod.AmbientPressureVariationEnum.UseTable
					OPT_PAmbientTable.Checked = True
					' The table is copied into the local working set, so editing it does not
					' change COMPDATA until TransferEnvironmentalData copies it back.
					mvarLocalPAmbientTable.CopyMeFrom(COMPDATA.SystemData.AmbientPressureTable)
			End Select

			' Gravity and the Reynolds limits are loaded whatever the pressure mode is.
			TXT_Gravity.Text = ToSTR(.Gravity)

			TXT_Laminar.Text = ToSTR(.ReTransLam)
			TXT_Turbulent.Text = ToSTR(.ReTransTurb)

		End With
	End Sub

	''' <summary>
	''' Writes the environment controls back into COMPDATA.SystemData. Every pressure mode sets both
	''' PAmbientPSIA and the sub-zero density in lbm/ft3, so the solver always has both. Empty or
	''' unused fields get the units "None" with 14.69598 psia (one standard atmosphere) and 62.4
	''' lbm/ft3 (water).
	''' </summary>
	Private Sub TransferEnvironmentalData()


		'
		' Setup Environmental data for the simple slurry case...
		'
		If OPT_ConstantAmbientPressure.Checked = True Then
			COMPDATA.SystemData.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.ConstantPressure
			If Len(TXT_AmbientPressure.Text) > 0 Then
				COMPDATA.SystemData.AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
				COMPDATA.SystemData.AmbientPressureUnits = CMB_AmbientPressureUnits.Text
				' The stored psia value is derived from the entered value and its units. For
				' example, 1 atm entered gives about 14.696 psia.
				COMPDATA.SystemData.PAmbientPSIA = ConvertPressure(COMPDATA.SystemData.AmbientPressure, COMPDATA.SystemData.AmbientPressureUnits, "psia", -1)
			Else	'there is no value in the text box - insert the defaults.
				COMPDATA.SystemData.AmbientPressureUnits = "None"
				COMPDATA.SystemData.PAmbientPSIA = 14.69598 'psia. This comes from SystemPropertyForm - OK button.
			End If
			COMPDATA.SystemData.AmbientPressSubZeroDensityUnits = "None"
			COMPDATA.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4 'lbm/cu. ft
			'
		ElseIf OPT_SubZeroDensity.Checked = True Then
			COMPDATA.SystemData.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.SubZeroDensity
			If Len(TXT_AmbientPressure.Text) > 0 Then
				COMPDATA.SystemData.AmbientPressure = CSingle(TXT_AmbientPressure.Text, False, False)
				COMPDATA.SystemData.AmbientPressureUnits = CMB_AmbientPressureUnits.Text
				COMPDATA.SystemData.PAmbientPSIA = ConvertPressure(COMPDATA.SystemData.AmbientPressure, COMPDATA.SystemData.AmbientPressureUnits, "psia", -1)
			Else	'there is no value in the text box - insert the defaults.
				COMPDATA.SystemData.AmbientPressureUnits = "None"
				COMPDATA.SystemData.PAmbientPSIA = 14.69598 'psia. This comes from SystemPropertyForm - OK button.
			End If
			If Len(TXT_SubZeroDensity.Text) > 0 Then
				COMPDATA.SystemData.AmbientPressSubZeroDensity = CSingle(TXT_SubZeroDensity.Text, False, False)
				COMPDATA.SystemData.AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
				' The density is scaled by the factor for its units. For example, 1000 kg/m3 times
				' about 0.0624 gives about 62.4 lbm/ft3.
				COMPDATA.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 = COMPDATA.SystemData.AmbientPressSubZeroDensity * Convert_To_lbm_ft3(COMPDATA.SystemData.AmbientPressSubZeroDensityUnits)
			Else	'there is no value in the text box - insert the defaults.
				COMPDATA.SystemData.AmbientPressSubZeroDensityUnits = "None"
				COMPDATA.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4 'lbm/cu. ft
			End If
			'
			'
		ElseIf OPT_PAmbientTable.Checked = True Then
			COMPDATA.SystemData.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.UseTable
			COMPDATA.SystemData.AmbientPressureUnits = "None"
			COMPDATA.SystemData.PAmbientPSIA = 14.69598 'psia. This comes from SystemPropertyForm - OK button.
			COMPDATA.SystemData.AmbientPressSubZeroDensityUnits = "None"
			COMPDATA.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4 'lbm/cu. ft
			' The local table is copied in first and then converted to solver units on the
			' COMPDATA copy. Reversing these two steps would convert data that is about to be
			' overwritten.
			COMPDATA.SystemData.AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
			COMPDATA.SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1)
		End If
		'
		If Len(TXT_Gravity.Text) > 0 Then
			' An empty gravity box is stored as 0 rather than left unchanged.
			COMPDATA.SystemData.Gravity = CSingle(TXT_Gravity.Text, False, False)
		Else
			COMPDATA.SystemData.Gravity = 0
		End If
		' The Reynolds texts are parsed with no empty check; DataOnCloseOKSimple validates both
		' fields before this runs.
		COMPDATA.SystemData.ReTransLam = CSingle(TXT_Laminar.Text, False, False)
		COMPDATA.SystemData.ReTransTurb = CSingle(TXT_Turbulent.Text, False, False)


	End Sub

	''' <summary>
	''' Shows the Bayer liquor values of CurrentFluidObj and locks them when the fluid is read-only
	''' or comes from a database (DBSourceNum &gt; 0). It then loads the solids info at the system
	''' temperature in deg C.
	''' </summary>
	Private Sub LoadBayerFluidInfo()

		Dim ControlEnable As Boolean
		Dim TemperatureDegC As Single

		' The error trap is set only in EXE_Mode; otherwise errors propagate to the caller.
		If EXE_Mode = True Then On Error GoTo Form_Error

		EnableControlsInContainer(Me, FRM_BayerLiquor, True, False, True)
		With CurrentFluidObj
			TXT_BayerTA.Text = ToSTR(.BayerTA)
			TXT_BayerTC.Text = ToSTR(.BayerTC)
			TXT_BayerA.Text = ToSTR(.BayerA)
			TXT_BayerCl.Text = ToSTR(.BayerCl)
			TXT_BayerSO4.Text = ToSTR(.BayerSO4)
			TXT_BayerTOC.Text = ToSTR(.BayerTOC)

			If .FluidReadOnly = True Or .DBSourceNum > 0 Then
				ControlEnable = False
			Else
				ControlEnable = True
			End If
			EnableTextBox(TXT_BayerTA, ControlEnable, False, False)
			EnableTextBox(TXT_BayerTC, ControlEnable, False, False)
			EnableTextBox(TXT_BayerA, ControlEnable, False, False)
			EnableTextBox(TXT_BayerCl, ControlEnable, False, False)
			EnableTextBox(TXT_BayerSO4, ControlEnable, False, False)
			EnableTextBox(TXT_BayerTOC, ControlEnable, False, False)

			' Without recognised temperature units, 0 deg C is used instead of converting.
			If CommonStrings.UnitsExist(COMPDATA.SystemData.TemperatureUnits) = True Then
				TemperatureDegC = ConvertTemperature(COMPDATA.SystemData.Temperature, COMPDATA.SystemData.TemperatureUnits, "deg. C")
			Else
				TemperatureDegC = 0.0#
			End If

		End With


		LoadSolidInfo(TemperatureDegC)
		Exit Sub

Form_Error: 
		ShowError("LoadBayerFluidInfo")

	End Sub

	''' <summary>
	''' Each override combo gets exactly one unit entry and selects it, so override values for solid
	''' density, D50 and D85 are entered in kg/m3 and mm only.
	''' </summary>
	Private Sub LoadBayerOverrideUnits()

		'Set up the override fields for the Bayer & Other solids items

		With CMB_SolidDensityUnits
			.BindStart()
			.AFTListAdd("kg/m3", GetUnitIndex(8, "kg/m3"))
			.BindEnd()
			.SelectedIndex = 0
		End With

		With CMB_SolidD50Units
			.BindStart()
			.AFTListAdd("mm", GetUnitIndex(10, "mm"))
			.BindEnd()
			.SelectedIndex = 0
		End With

		With CMB_SolidD85Units
			.BindStart()
			.AFTListAdd("mm", GetUnitIndex(10, "mm"))
			.BindEnd()
			.SelectedIndex = 0
		End With
	End Sub

	Private Sub LoadSolidProperties(ByRef LocalType As GlobalMod.solidsPropertyEnum)

	End Sub

	''' <summary>
	''' Runs only once per form, because Loaded is checked first. It resets the status flags,
	''' creates fresh local raw-data sets and prepares the controls.
	''' </summary>
	Private Sub InitializeSysPropsForm()

		If EXE_Mode = True Then On Error GoTo Form_Error

		If Loaded = True Then Exit Sub

		LoadFlag = True

		ChempakInitializedFlag = False
		Cancelled = False
		HeatTransferPropertiesChanged = False

		mvarLocalSlurryMRawData = New CRawDataSet
		mvarLocalRheologicalData = New CRawDataSet
		mvarLocalPAmbientTable = New CRawDataSet

		'only add this form if we're in the settling slurry module (not warm water or something else) - 8/5/2009
		'added for the SlurryTypeBasicAdvanced - 8/28/2009
		Select Case SlurryMode()
			Case GlobalMod.slurrymodeEnum.slurrymodeSettling
				OPT_SlurryType_Basic.Visible = True
				OPT_SlurryType_Advanced.Visible = True
				If COMPDATA.SystemData.SlurryType = GlobalMod.slrSlurryTypeEnum.slurrytypeAdvanved Then
					OPT_SlurryType_Advanced.Checked = True
				Else
					OPT_SlurryType_Basic.Checked = True

				End If
			Case Else
				OPT_SlurryType_Basic.Visible = False
				OPT_SlurryType_Advanced.Visible = False
		End Select

		Call ArrangeForm()

		Call SetupDemoChempakFluids()

		OPT_Fittings_EqLen.Checked = True

		' The available-fluids list starts sorted by its first column in ascending order.
		lvwColumnSorter.SortColumn = 0
		lvwColumnSorter.Order = SortOrder.Ascending
		LVW_AvailableFluids.Sort()


		TempD50D85Units = "None"
		LocalSlurryMRawDataUsed = GlobalMod.slrRawDataUsed.rawDataNotUsed

		'fill the control arrays - 10/2011
		If IsSettlingSlurryMode() = True Then

			FillSolidsCombo()
			FillConcTypeCombo()
			FillVsmCalcMethodCombo()
		End If

		' Loaded is set only after every step succeeds. If the error handler jumps past this line,
		' Loaded stays False and the next call runs the setup again.
		Loaded = True

		Exit Sub

Form_Error: 
		ShowError("InitilizedSysPropsForm")

	End Sub

	Private Sub LoadSolidInfo(ByRef TemperatureDegC As Single)

	End Sub

	''' <summary>
	''' Resets CurrentFluidObj to the custom water fluid, creating it if needed, and lets
	''' SetUpCustomFluidData fill its data. It then writes the valid temperature range in the
	''' preferred temperature units into LBL_SimpleTempRange, which BTN_CalcSlurryProps_Click quotes
	''' in its range warning.
	''' </summary>
	Private Sub SetupSimpleFluidObj()

		Dim intReplaceIndictor As Integer
		If CurrentFluidObj Is Nothing Then CurrentFluidObj = New CFluid

		Dim LocalHighTemp As Single
		Dim LocalLowTemp As Single

		With CurrentFluidObj
			.FluidType = GlobalMod.fluidTypeEnum.fluidTypeCustom
			.FluidName = "Water at 1 atm"
			.FluidNameAlias = "Water slurry"

			SetUpCustomFluidData((CurrentFluidObj.FluidName), CurrentFluidObj, 0, intReplaceIndictor)
			TXT_SlurryAlias.Text = .FluidNameAlias

			LocalLowTemp = ConvertTemperature(.MinTemp, .TemperatureUnits, COMPDATA.ParameterData.PreferredUnits(7))
			LocalHighTemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, COMPDATA.ParameterData.PreferredUnits(7))
			' A low bound within 0.05 of zero is written as the literal 0.0, because the #####.##
			' pattern has no required digits. For example, a low of 0.01 shows "0.0", while 4.5
			' shows "4.5".
			If System.Math.Abs(LocalLowTemp) > 0.05 Then
				LBL_SimpleTempRange.Text = "Range: " & Trim(Format(LocalLowTemp, "#####.##")) & " to " & Trim(Format(LocalHighTemp, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
			Else
				LBL_SimpleTempRange.Text = "Range: 0.0 to " & Trim(Format(LocalHighTemp, "#####.##")) & " " & COMPDATA.ParameterData.PreferredUnits(7)
			End If
		End With

	End Sub

	Private Sub SaveBayerUserSpecifiedFluid()

	End Sub


	''' <summary>
	''' The branches are tested in order, and the HT options are enabled only when none of the
	''' blocking conditions applies. Only the Chempak one-phase branch also moves a checked HT
	''' option back to Constant.
	''' </summary>
	Private Sub SetHTOption()
		If HTModel(CurrentFluidObj) = 0 And GetOption(_FRM_TabFolder_0, -1) <= 1 Then
			OPT_PropertyVariation_HT.Enabled = False
			OPT_PropertyVariation_HTMultFluid.Enabled = False
		ElseIf GetOption(FRM_ChempakPhase, -1) = 1 And (GetOption(_FRM_TabFolder_0, -1) = 2 Or GetOption(_FRM_TabFolder_0, -1) = 3 Or GetOption(_FRM_TabFolder_0, -1) = 4) Then
			'User selecting Chempak Property "One Phase" thus no HT Property available
			OPT_PropertyVariation_HT.Enabled = False
			OPT_PropertyVariation_HTMultFluid.Enabled = False
			If OPT_PropertyVariation_HT.Checked = True Or OPT_PropertyVariation_HTMultFluid.Checked = True Then
				OPT_PropertyVariation_Constant.Checked = True
			End If
		ElseIf FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
			'User has request XTS analysis. Only "Variable" property source is available
			OPT_PropertyVariation_HT.Enabled = False
			OPT_PropertyVariation_HTMultFluid.Enabled = False
		ElseIf OPT_PropertyVariation_Variable.Enabled = False Then
			OPT_PropertyVariation_HT.Enabled = False
			OPT_PropertyVariation_HTMultFluid.Enabled = False
		Else
			OPT_PropertyVariation_HT.Enabled = True
			OPT_PropertyVariation_HTMultFluid.Enabled = True
		End If


	End Sub


	Private Sub BTN_EditSolidDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditSolidDB.Click
	End Sub

	Private Sub BTN_Search_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Search.Click

		If EXE_Mode = True Then On Error GoTo Form_Error

		' After the search, focus moves to the results list, but only if it can accept focus.
		Call SearchChempak(LVW_AvailableFluids)

		With LVW_AvailableFluids
			If .Enabled = True And .Visible = True Then .Focus()
		End With
		Exit Sub

Form_Error: 
		ShowError("Search")

	End Sub

	''' <summary>
	''' Empty temperature text returns silently during loading, so Load_SimpleSlurry can call this
	''' safely. Otherwise the user is told to enter a temperature.
	''' </summary>
	Private Sub BTN_CalcSlurryProps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CalcSlurryProps.Click
		'*******************************************************************************
		'* Purpose:  Calculates the slurry properties for simple slurry type
		'*******************************************************************************

		Dim Answer As Microsoft.VisualBasic.MsgBoxResult
		Dim Message As String
		Dim Temperature As Single

		If Len(TXT_SimpleTemperature.Text) = 0 Then
			If LoadFlag = False Then
				Message = "First enter a Temperature."
				MsgBox(Message, vbExclamation + vbOKOnly, AFTAppName)
				With TXT_SimpleTemperature
					If .Enabled = True And .Visible = True Then .Focus()
				End With
			End If
			Exit Sub
		End If

		'abort if temperature is outside of range - 10/18/2012

		Temperature = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
		' The entered temperature is converted to the fluid's own units before comparing it with
		' MinTemp and MaxTemp. For example, 120 deg C against a 0 to 100 range triggers the
		' question. Answering No clears any properties already calculated.
		If Temperature < CurrentFluidObj.MinTemp Or Temperature > CurrentFluidObj.MaxTemp Then
			Message = FluidIndVarText((CurrentFluidObj.IndependentVariableType), True, 0) & " is outside range of " & LBL_SimpleTempRange.Text
			Message = Message & ". Do you want to calculate properties anyway?"
			Answer = MsgBox(Message, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, AFTAppName)
			If Answer = MsgBoxResult.No Then
				'remove all calcualted data! - 2/29/2012
				ClearProperties()
				Exit Sub
			End If
		End If

		' Concentration and solids data must both pass before the properties are transferred.
		If IsConcentrationOK() = False Then
			Exit Sub
		End If


		If IsSolidsInfoOK() = True Then
			Call TransferSimpleSlurryPropertyData()

			If CloseFormFlag = False Then
			End If

		End If

	End Sub


	Private Sub BTN_SlurryCalcM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryCalcM.Click

	End Sub


	''' <summary>
	''' Restores the default alias on both the fluid object and the text box.
	''' </summary>
	Private Sub BTN_SlurryResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryResetAlias.Click

		With CurrentFluidObj
			.FluidNameAlias = "Water slurry"
			TXT_SlurryAlias.Text = .FluidNameAlias
		End With

	End Sub

	''' <summary>
	''' The table form edits a view of VariableGTable, and its data is copied back into COMPDATA
	''' only on OK. The dialog is disposed whichever button closes it.
	''' </summary>
	Private Sub BTN_VariableG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_VariableG.Click


		Dim dialog_return As DialogResult
		Dim DialogObj As New GeneralTableForm

		'Set things up
		Call DialogObj.ShowVariableG(COMPDATA.SystemData.VariableGTable)

		'Get things set
		dialog_return = DialogObj.ShowDialog()
		If dialog_return = System.Windows.Forms.DialogResult.OK Then
			DialogObj.XferGridRawData(COMPDATA.SystemData.VariableGTable, 1, 1)
		End If
		DialogObj.Dispose()


	End Sub

	Private Sub CHK_SlurryViscosityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SlurryViscosityOverride.CheckStateChanged
		' Skipped during loading, so the stored override state is not acted on while controls are
		' being filled.
		If LoadFlag = True Then Exit Sub


		' In Jalbelia mode the override switches which units combo is active: the slurry viscosity
		' units while overriding, the general viscosity units otherwise.
		If SlurryMode() = GlobalMod.slurrymodeEnum.slurrymodeJalbelia Then
			' Outside Jalbelia mode, clearing the override also empties the viscosity text, so a
			' stale value is not kept.
			If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
				EnableTextBox(TXT_SlurryViscosity, True, False, False)
				EnableComboBox(CMB_SlurryViscosityUnits, True, False)
				EnableComboBox(CMB_ViscosityUnits, False, True)
			Else
				EnableTextBox(TXT_SlurryViscosity, False, False, False)
				EnableComboBox(CMB_SlurryViscosityUnits, False, True)
				EnableComboBox(CMB_ViscosityUnits, True, False)
			End If
		Else
			If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
				EnableTextBox(TXT_SlurryViscosity, True, False, False)
				ChangeTextBoxEditing(True, TXT_SlurryViscosity)
			Else
				TXT_SlurryViscosity.Text = ""
				EnableTextBox(TXT_SlurryViscosity, False, False, False)
				ChangeTextBoxEditing(False, TXT_SlurryViscosity)
			End If
		End If

		' Called after every branch to refresh the highlighting of the controls that were just
		' enabled or disabled.
		ToggleHighlightTwice()

	End Sub


	Private Sub CHK_SolidD50Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD50Override.CheckStateChanged
	End Sub


	Private Sub CHK_SolidD85Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD85Override.CheckStateChanged
	End Sub

	Private Sub CHK_SolidDensityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidDensityOverride.CheckStateChanged
	End Sub


	Private Sub CHK_SolidMOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidMOverride.CheckStateChanged
	End Sub
End Class
