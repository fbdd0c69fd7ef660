' Turns the fluid chosen on the system-properties form into displayed property values, and keeps
' its temperature, pressure and unit fields checked as the user edits them. The transfer routines
' reload CurrentFluidObj with SetUpCustomFluidData, evaluate density, viscosity and related values
' at the entered independent variable, convert them to the unit combos' choices and write the text
' boxes. The tab chosen in _FRM_TabFolder_0 picks which range check, limit recalculation and
' heat-transfer setting apply. ShowSystemData is the entry point: it snapshots SystemData, picks
' the first project fluid, loads the form and shows it modally.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports ProgressBarForm_namespace.ProgressBarForm
Imports TransientFileReadNS.TransientFileReader
Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form

#Region "Looks Like FormUnload Only"


	'------------------------------------------------------------
	'Returns True if the input temperature is outside the
	'temperature range of the current project fluid
	'------------------------------------------------------------
	Private Function OutOfTemperatureRange() As Integer

		' When EXE_Mode is set, a runtime error anywhere below skips the failing statement and
		' carries on, so the function can return its default of 0 ("in range").
		If EXE_Mode Then _
		On Error Resume Next

		Dim ExpandNext As Integer
		Dim FluidTemperature As Single
		Dim ExceedsLimits As Integer
		Dim FluidTypeIndex As Integer
		Dim FoundAt As Integer
		Dim CustomName As String
		' Tab 1 takes its limits from the fluid object itself; tabs 2 to 4 compare against
		' TempMinTemperature/TempMaxTemperature, which is why TXT_Pressure_Leave recalculates
		' limits for those same tabs. Any other tab leaves ExceedsLimits at 0.
		Select Case CInt(GetOption(_FRM_TabFolder_0, -1))
			Case 1
				CustomName = TVW_ProjectFluids.Nodes(0).Text
				' SetUpCustomFluidData replaces the fluid's contents, so the user's alias is saved
				' here and put back afterwards.
				Dim AlternateAliasName As String = CurrentFluidObj.FluidNameAlias
				Call SetUpCustomFluidData(CustomName, CurrentFluidObj, 0, FoundAt)
				CurrentFluidObj.FluidNameAlias = AlternateAliasName
				' Only variable type 0 converts the entry from the form's temperature units to the
				' fluid's own units; types 1 and 2 use the typed number unchanged.
				Select Case CurrentFluidObj.IndependentVariableType

					Case 0
						FluidTemperature = ConvertTemperature( _
								CSingle(TXT_Temperature.Text, False, False), _
								CMB_TemperatureUnits.Text,CurrentFluidObj.TemperatureUnits)
					Case 1
						FluidTemperature = CSingle(TXT_Temperature.Text, False, False)
					Case 2
						FluidTemperature = CSingle(TXT_Temperature.Text, False, False)

				End Select
				' Bounds are inclusive: with MinTemp 32 and MaxTemp 212, an entry of 212 gives 0
				' and 250 gives -1, which is True in VB.
				If FluidTemperature < CurrentFluidObj.MinTemp Then
					ExceedsLimits = -1
				ElseIf FluidTemperature > CurrentFluidObj.MaxTemp Then 
					ExceedsLimits = -1
				Else
					ExceedsLimits = 0
				End If
			Case 2, 3
				FluidTemperature = ConvertTemperature( _
						CSingle(TXT_Temperature.Text, False, False), _
						CMB_TemperatureUnits.Text, _
						COMPDATA.ParameterData.PreferredUnits(7))
				' An LDB fluid is never reported out of range here, whatever its temperature.
				If IsLDBFluid() Then
					ExceedsLimits = 0
				ElseIf FluidTemperature < TempMinTemperature Then
					ExceedsLimits = -1
				ElseIf FluidTemperature > TempMaxTemperature Then
					ExceedsLimits = -1
				Else
					ExceedsLimits = 0
				End If
			Case 4
				FluidTemperature = ConvertTemperature( _
						CSingle(TXT_Temperature.Text, False, False), _
						CMB_TemperatureUnits.Text, _
						COMPDATA.ParameterData.PreferredUnits(7))
				If FluidTemperature < TempMinTemperature Then
					ExceedsLimits = -1
				ElseIf FluidTemperature > TempMaxTemperature Then 
					ExceedsLimits = -1
				Else
					ExceedsLimits = 0
				End If
		End Select
		OutOfTemperatureRange = ExceedsLimits

	End Function
	Private Sub TransferCustomPropertyData(ByRef CloseFormFlag As Boolean)

		If EXE_Mode Then _
		On Error Resume Next

		Dim UnitsText As String
		Dim CustomDensity As Single
		Dim CustomViscosity As Single
		Dim CustomVaporPressure As Single
		Dim CustomRigidityCoef As Single
		Dim CustomYieldStress As Single
		Dim CustomTemperature As Single
		Dim FluidTypeIndex As Integer
		Dim radioButtonChecked As Boolean
		Dim AlternateAliasName As String


		' Density, viscosity and vapor pressure start at 0 so that a skipped step under On Error
		' Resume Next leaves 0 rather than a stale value.
		CustomDensity = 0 : CustomViscosity = 0 : CustomVaporPressure = 0

		AlternateAliasName = CurrentFluidObj.FluidNameAlias

		' Reloads CurrentFluidObj from the first project-fluid tree node, keeping the alias as
		' OutOfTemperatureRange does.
		Call SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), _
				CurrentFluidObj, 0, FluidTypeIndex)

		CurrentFluidObj.FluidNameAlias = AlternateAliasName
		Select Case CurrentFluidObj.IndependentVariableType
			Case 0
				CustomTemperature = UNITS.ConvertTemperature( _
						CSingle(TXT_Temperature.Text, False, False), _
						CMB_TemperatureUnits.Text, _
						CurrentFluidObj.TemperatureUnits)
			Case 1
				CustomTemperature = CSingle(TXT_Temperature.Text, False, False)
			Case 2
				CustomTemperature = CSingle(TXT_Temperature.Text, False, False)
		End Select

		With CurrentFluidObj
			CustomDensity = .GetDensityValue(CustomTemperature, False)
		End With

		UnitsText = CMB_DensityUnits.Text
		' With no density unit chosen, the value stays in the fluid's own density units. Otherwise
		' it goes through lbm/ft3: fluid units to lbm/ft3, then lbm/ft3 to the chosen units.
		If Len(UnitsText) > 0 Then
			CustomDensity = CustomDensity * _
					Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * _
					Convert_From_lbm_ft3(UnitsText)
		End If

		' Values under 0.001 or from 10000 up are shown in scientific form, and all others in
		' fixed form. For example, 0.0005 shows as 5.0000e-04, 12.5 as 12.5, and a negative value
		' such as -3 also falls in the first branch, giving -3.0000e+00.
		If CustomDensity < 0.001 Or CustomDensity >= 10000.0# Then
			TXT_Density.Text = Format$(CustomDensity, "0.0000e+00")
		Else
			TXT_Density.Text = Format$(CustomDensity, "###0.0####")
		End If

		With CurrentFluidObj
			CustomViscosity = .GetViscosityValue(CustomTemperature, False)
		End With

		UnitsText = CMB_ViscosityUnits.Text
		' Unlike density, this conversion has no check for an empty units combo.
		CustomViscosity = CustomViscosity * _
				UNITS.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * _
				UNITS.Convert_From_lbm_p_sec_ft(UnitsText)
		If CustomViscosity < 0.001 Or CustomViscosity >= 10000.0# Then
			TXT_Viscosity.Text = Format$(CustomViscosity, "0.0000e+00")
		Else
			TXT_Viscosity.Text = Format$(CustomViscosity, "###0.0####")
		End If

		' Vapor pressure is filled in only when the fluid has vapor pressure units and the
		' temperature combo's Tag parses to 0, the same Tag that TXT_Temperature_Leave uses to
		' pick its check. Otherwise TXT_VaporPressure keeps whatever it held.
		If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CInteger(CStr(CMB_TemperatureUnits.Tag), False) = 0 Then
			With CurrentFluidObj
				CustomVaporPressure = .GetVaporPressureValue(CustomTemperature)
			End With
			UnitsText = CMB_VaporPressureUnits.Text
			CustomVaporPressure = UNITS.ConvertPressure(CustomVaporPressure, _
					CurrentFluidObj.VaporPressureUnits, UnitsText, -1)


			If CustomVaporPressure < 0.001 Or CustomVaporPressure >= 10000.0# Then
				TXT_VaporPressure.Text = Format$(CustomVaporPressure, "0.0000e+00")
			Else
				TXT_VaporPressure.Text = Format$(CustomVaporPressure, "###0.0####")
			End If
		End If

		If FluidIsBingham() Then
			' For a Bingham fluid the model combo is rebuilt to hold the single model text from
			' GetViscText, which is then selected.
			CMB_ViscModel.BindStart()
			CMB_ViscModel.AFTListAdd(COMPDATA.SystemData.ViscosityData.GetViscText(4), 4)
			CMB_ViscModel.BindEnd()
			CMB_ViscModel.SelectedIndex = 0

			If UnitsExist(CurrentFluidObj.RigidityCoefUnits) Then
				With CurrentFluidObj
					CustomRigidityCoef = .GetRigidityCoefValue(CustomTemperature)
				End With
				UnitsText = CMB_ViscModelUnits_K.Text
				' If no K unit is selected, the value is not converted. Instead the combo is
				' switched to the fluid's own units, adding them to the list first when
				' Change_ComboBox_ListIndex cannot find them, so the displayed number and its
				' units agree.
				If UnitsExist(UnitsText) Then
					CustomRigidityCoef *= GetConversionFactor(19, _
							CurrentFluidObj.RigidityCoefUnits, UnitsText)
				Else
					TXT_ViscModelValue_K.Text = ""
					UnitsText = CurrentFluidObj.RigidityCoefUnits
					radioButtonChecked = _
							Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, UnitsText, False, False, False)
					If Not radioButtonChecked Then
						CMB_ViscModelUnits_K.Items.Add(UnitsText)
						radioButtonChecked = _
								Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, UnitsText, False, False, False)
					End If
				End If
				If CustomRigidityCoef < 0.001 Or CustomRigidityCoef >= 10000.0# Then
					TXT_ViscModelValue_K.Text = Format$(CustomRigidityCoef, "0.0000e+00")
				Else
					TXT_ViscModelValue_K.Text = Format$(CustomRigidityCoef, "###0.0####")
				End If
			End If

			' Same pattern as the rigidity coefficient above, but yield stress is converted as a
			' pressure.
			If UnitsExist(CurrentFluidObj.YieldStressUnits) Then
				With CurrentFluidObj
					CustomYieldStress = .GetYieldStressValue(CustomTemperature)
				End With
				UnitsText = CMB_ViscModelUnits_n.Text
				If UnitsExist(UnitsText) Then
					CustomYieldStress = UNITS.ConvertPressure(CustomYieldStress, _
							CurrentFluidObj.YieldStressUnits, UnitsText, -1)
				Else
					TXT_ViscModelValue_n.Text = ""
					UnitsText = CurrentFluidObj.YieldStressUnits
					radioButtonChecked = _
							Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, UnitsText, False, False, False)
					If Not radioButtonChecked Then
						CMB_ViscModelUnits_n.Items.Add(UnitsText)
						radioButtonChecked = _
								Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, UnitsText, False, False, False)
					End If
				End If
				If CustomYieldStress < 0.001 Or CustomYieldStress >= 10000.0# Then
					TXT_ViscModelValue_n.Text = Format$(CustomYieldStress, "0.0000e+00")
				Else
					TXT_ViscModelValue_n.Text = Format$(CustomYieldStress, "###0.0####")
				End If
			End If

			' Both Bingham values are computed from the fluid data, so their boxes are made
			' non-editable.
			Call EnableTextBox(TXT_ViscModelValue_K, False, False, False)
			Call EnableTextBox(TXT_ViscModelValue_n, False, False, False)
		End If

		' Tabs 2 to 4 force HeatXferAvailable to 2; any other tab asks HTModel for the current
		' fluid.
		Select Case CInt(GetOption(_FRM_TabFolder_0, -1))
			Case 2, 3, 4
				SystemData.HeatXferAvailable = 2
			Case Else
				SystemData.HeatXferAvailable = HTModel(CurrentFluidObj)
		End Select


	End Sub
	Private Sub TransferSimpleSlurryPropertyData()

		If EXE_Mode Then _
		On Error Resume Next

		Dim UnitsText As String
		Dim CustomDensity As Single
		Dim CustomViscosity As Single
		Dim CustomVaporPressure As Single
		Dim CustomTemperature As Single
		Dim FluidTypeIndex As Integer

		CustomDensity = 0 : CustomViscosity = 0 : CustomVaporPressure = 0

		' Starts as closable and is cleared below if the temperature is outside the water data's
		' MinTemp..MaxTemp, inclusive at both ends.
		CloseFormFlag = True
		' A simple slurry always starts from the water fluid, with the alias taken from the slurry
		' tab rather than restored from the old fluid.
		Call SetUpCustomFluidData("Water at 1 atm", CurrentFluidObj, 0, FluidTypeIndex)

		CurrentFluidObj.FluidNameAlias = TXT_SlurryAlias.Text
		Select Case CurrentFluidObj.IndependentVariableType
			Case 0
				CustomTemperature = UNITS.ConvertTemperature( _
						CSingle(TXT_SimpleTemperature.Text, False, False), _
						CMB_SimpleTemperatureUnits.Text, _
						CurrentFluidObj.TemperatureUnits)
			Case 1
				CustomTemperature = CSingle(TXT_Temperature.Text, False, False)
			Case 2
				CustomTemperature = CSingle(TXT_Temperature.Text, False, False)
		End Select

		If CustomTemperature < CurrentFluidObj.MinTemp Then
			CloseFormFlag = False
		ElseIf CustomTemperature > CurrentFluidObj.MaxTemp Then
			CloseFormFlag = False
		End If

		With CurrentFluidObj
			CustomDensity = .GetDensityValue(CustomTemperature, False)
		End With

		UnitsText = CMB_SlurryDensityUnits.Text
		' With no slurry density unit chosen, the value stays in the fluid's own density units.
		If Len(UnitsText) > 0 Then
			CustomDensity = CustomDensity * _
					Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * _
					Convert_From_lbm_ft3(UnitsText)
		End If

		If CustomDensity < 0.001 Or CustomDensity >= 10000.0# Then
			TXT_PureFluidDensity.Text = Format$(CustomDensity, "0.0000e+00")
		Else
			TXT_PureFluidDensity.Text = Format$(CustomDensity, "###0.0####")
		End If

		With CurrentFluidObj
			CustomViscosity = .GetViscosityValue(CustomTemperature, False)
		End With

		UnitsText = CMB_SlurryViscosityUnits.Text
		CustomViscosity = CustomViscosity * _
				UNITS.Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) * _
				UNITS.Convert_From_lbm_p_sec_ft(UnitsText)
		If CustomViscosity < 0.001 Or CustomViscosity >= 10000.0# Then
			TXT_PureFluidViscosity.Text = Format$(CustomViscosity, "0.0000e+00")
		Else
			TXT_PureFluidViscosity.Text = Format$(CustomViscosity, "###0.0####")
		End If

		' Unlike the custom-fluid path, this gate tests the fluid's own IndependentVariableType
		' instead of the temperature combo's Tag.
		If UnitsExist(CurrentFluidObj.VaporPressureUnits) And CurrentFluidObj.IndependentVariableType = 0 Then
			With CurrentFluidObj
				CustomVaporPressure = .GetVaporPressureValue(CustomTemperature)
			End With
			UnitsText = CMB_SlurryVPUnits.Text
			CustomVaporPressure = UNITS.ConvertPressure(CustomVaporPressure, _
					CurrentFluidObj.VaporPressureUnits, UnitsText, -1)

			If CustomVaporPressure < 0.001 Or CustomVaporPressure >= 10000.0# Then
				TXT_PureFluidVP.Text = Format$(CustomVaporPressure, "0.0000e+00")
			Else
				TXT_PureFluidVP.Text = Format$(CustomVaporPressure, "###0.0####")
			End If
		End If

		' Runs after the pure-fluid fields are written.
		Call TransferEnvironmentalData()

	End Sub
	Private Sub TransferBayerPropertyData(ByRef CloseFormFlag As Boolean)

	End Sub
	Function IsChempakDemoFluid(ByRef FluidText As String) As Boolean

		IsChempakDemoFluid = False
		' Only demo types 1 and 3 restrict fluids; any other DemoType always returns False.
		If DemoType = 1 Or DemoType = 3 Then
			For i As Integer = 1 To 6

				' Option Compare Text makes this comparison case-insensitive, and Trim drops
				' surrounding spaces, so " Water " matches "water". It relies on
				' SetupDemoChempakFluids having filled slots 1 to 6.
				If Trim(FluidText) = DemoChempakFluids(i) Then
					IsChempakDemoFluid = True
					Exit For
				End If
			Next i
		End If

	End Function
	Private Sub SetupDemoChempakFluids()

		' ReDim(6) gives indices 0 to 6; slot 0 is left unused so the loops can run from 1 to 6.
		ReDim DemoChempakFluids(6)
		DemoChempakFluids(1) = "air"
		DemoChempakFluids(2) = "helium"
		DemoChempakFluids(3) = "hydrogen"
		DemoChempakFluids(4) = "nitrogen"
		DemoChempakFluids(5) = "oxygen"
		DemoChempakFluids(6) = "water"
	End Sub
	Function DemoChempakFluidList() As String

		DemoChempakFluidList = ""
		For i As Integer = 1 To 6
			' Each name is prefixed with a tab and ended with a newline, giving an indented
			' one-per-line list for message text.
			DemoChempakFluidList = DemoChempakFluidList & vbTab & DemoChempakFluids(i) & vbNewLine
		Next i
	End Function
	Private Sub TXT_Alias_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Alias.TextChanged
		SetAliasName(CStr(TXT_Alias.Tag), (TXT_Alias.Text))
	End Sub
	Private Sub TXT_BulkModulus_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_BulkModulus.MouseUp
		' When the database-unspecified option is not checked, a click cannot leave any text
		' selected in the box.
		If Not OPT_Database_Unspecified.Checked Then _
				TXT_BulkModulus.SelectionLength = 0
	End Sub
	Private Sub TXT_Density_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Density.MouseUp
		If Not OPT_Database_Unspecified.Checked Then _
				TXT_Density.SelectionLength = 0
	End Sub
	Private Sub TXT_Pressure_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Pressure.TextChanged
		' Unlike the temperature and solid-amount handlers, this clears the properties even while
		' LoadFlag is set.
		ClearProperties()
	End Sub
	Private Sub TXT_Pressure_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Pressure.Leave
		Dim ErrorFound As Boolean = False
		Call ChkSpecWinPress(TXT_Pressure, CMB_PressureUnits, "Pressure", ErrorFound, True)
		If Not ErrorFound Then
			' Limits are recalculated only for valid, non-empty pressure entries. Tabs 2 and 3 use
			' the Chempak limit routine and tab 4 the steam one.
			If Len(TXT_Pressure.Text) > 0 Then
				Select Case CInt(GetOption(_FRM_TabFolder_0, -1))
					Case 2, 3
						CalcChempakTempLimits()
					Case 4
						ShowSteamCalcTempLimits()
				End Select
			End If
		End If
	End Sub
	Private Sub TXT_SimpleTemperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_SimpleTemperature.Leave
		Dim ErrorFound As Boolean
		Call CheckSpecWinTemperature(TXT_SimpleTemperature, CMB_SimpleTemperatureUnits,ErrorFound)
		If ErrorFound Then _
				CloseFormFlag = False
	End Sub
	Private Sub TXT_SolidAmount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_SolidAmount.TextChanged
		If Not LoadFlag Then ClearProperties()
	End Sub
	Private Sub TXT_Temperature_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Temperature.TextChanged
		If Not LoadFlag Then _
				ClearProperties()
	End Sub
	Private Sub TXT_Temperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Temperature.Leave
		' The temperature combo's Tag decides what the box holds. For 0 it is checked as a
		' temperature; for 1 and 2 it is checked as a magnitude, with 0 and 100 passed as bounds
		' and the label from FluidIndVarText. Any failure keeps the form from closing.
		Dim IndependentVariable As Integer = CInteger(CStr(CMB_TemperatureUnits.Tag), False)
		Select Case IndependentVariable
			Case 0
				Dim ErrorFound As Boolean
				Call CheckSpecWinTemperature(TXT_Temperature, CMB_TemperatureUnits, ErrorFound)
				If ErrorFound Then _
						CloseFormFlag = False
			Case 1
				Dim ErrorFound As Boolean
				Call CheckParameterMagnitude(TXT_Temperature, _
						FluidIndVarText(IndependentVariable, True, 0), _
						0, magnitudeValueTypeEnum.MV_NotSpecified, 100.0F, magnitudeValueTypeEnum.MV_NotSpecified, ErrorFound, False)
				If ErrorFound Then _
						CloseFormFlag = False
			Case 2
				Dim ErrorFound As Boolean
				Call CheckParameterMagnitude(TXT_Temperature, _
						FluidIndVarText(IndependentVariable, True, 0), _
						0, magnitudeValueTypeEnum.MV_NotSpecified, 100.0F, magnitudeValueTypeEnum.MV_NotSpecified, ErrorFound, False)
				If ErrorFound Then _
						CloseFormFlag = False
		End Select
	End Sub
	Private Sub LoadUnits()

		' Each unit combo is filled from its matching UNITS loader; bulk modulus and ambient
		' pressure combos get the absolute-pressure list.
		UNITS.Load_Temperature_Units(CMB_TemperatureUnits)
		UNITS.Load_Pressure_Units(CMB_PressureUnits)
		UNITS.Load_Density_Units(CMB_DensityUnits)
		UNITS.Load_Viscosity_Units(CMB_ViscosityUnits)
		UNITS.Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
		UNITS.Load_Pressure_Units(CMB_VaporPressureUnits)
		UNITS.Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)
		UNITS.Load_Density_Units(CMB_SubZeroDensityUnits)

		PIPEMod.Load_ViscModel_Text(CMB_ViscModel, False)


		'Simple Slurry things

		UNITS.Load_Temperature_Units(CMB_SimpleTemperatureUnits)
		UNITS.Load_Density_Units(CMB_SolidDensityUnits)
		UNITS.Load_Diameter_Units(CMB_SolidD50Units)
		UNITS.Load_Diameter_Units(CMB_SolidD85Units)

		UNITS.Load_PressureAbsolute_Units(CMB_SolidBulkModulusUnits)
		UNITS.Load_Density_Units(CMB_SlurryDensityUnits)
		UNITS.Load_Viscosity_Units(CMB_SlurryViscosityUnits)
		UNITS.Load_Pressure_Units(CMB_SlurryVPUnits)


		UNITS.Load_PressureAbsolute_Units(CMB_SlurryBulkModulusUnits)

		' Advanced Slurry stuff
		PIPEMod.Load_ViscModel_Text(CMB_SlurryModel, False)
		UNITS.Load_Velocity_Units(CMB_VsmUnits)
		UNITS.Load_Percent_Units(CMB_BedCbUnits, False)

		' Bayer override units are loaded only in Jalbelia slurry mode.
		If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then _
				LoadBayerOverrideUnits()

	End Sub
	Private Sub CalculateChempakProps()

	End Sub
	Private Sub DisablePropertyDataFields()

		' Disables and empties every property entry, including the advanced slurry boxes, and
		' turns off Calculate so nothing can be computed from the cleared fields.
		CommonControls.EnableTextBox(TXT_Temperature, False, False, False)
		CommonControls.EnableTextBox(TXT_Pressure, False, False, False)
		CommonControls.EnableTextBox(TXT_Density, False, False, False)
		CommonControls.EnableTextBox(TXT_Viscosity, False, False, False)
		CommonControls.EnableTextBox(TXT_BulkModulus, False, False, False)
		CommonControls.EnableTextBox(TXT_VaporPressure, False, False, False)

		CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
		CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

		LBL_Temperature.Enabled = False
		CMB_TemperatureUnits.Enabled = False
		TXT_Temperature.Text = ""
		LBL_Pressure.Enabled = False
		CMB_PressureUnits.Enabled = False
		TXT_Pressure.Text = ""
		CMB_DensityUnits.Enabled = False
		TXT_Density.Text = ""
		CMB_ViscosityUnits.Enabled = False
		TXT_Viscosity.Text = ""
		CMB_BulkModulusUnits.Enabled = False
		TXT_BulkModulus.Text = ""
		CMB_VaporPressureUnits.Enabled = False
		TXT_VaporPressure.Text = ""
		TXT_SlurryDensityAdv.Text = ""
		TXT_SlurryViscosityAdv.Text = ""
		TXT_SlurryVaporPressureAdv.Text = ""
		TXT_SlurryBulkModulusAdv.Text = ""
		BTN_Calculate.Enabled = False

	End Sub
	Private Sub UpdateChempak()

	End Sub
	Public Sub ShowSystemData()
		' Marks the form as opened for system data.
		mvarFormUsageType = 1
		' Keeps a copy of SystemData as it was before the form edits anything.
		SaveSystemData.CopyMeFrom(SystemData)

		Call InitializeSysPropsForm()

		CurrentFluidObj = New CFluid
		' The project-fluid list is indexed from 1.
		CurrentFluidObj = SystemData.ProjectFluid(1)
		' If this is a simple solid/liquid slurry and there is no fluid, let's set it up with the water default
		If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
			' A simple settling slurry whose fluid has no temperature units gets the water fluid
			' as its default.
			If Not UnitsExist(CurrentFluidObj.TemperatureUnits) Then
				Dim junk As Integer
				Call SetUpCustomFluidData("Water at 1 atm", CurrentFluidObj, 0, junk)
			End If
		End If

		' Guarantees at least one project fluid is counted before the form loads.
		If SystemData.NumberOfProjectFluids = 0 Then SystemData.NumberOfProjectFluids = 1

		' Mono's list view keeps the selection Load_SystemData makes only once its window exists.
		LVW_AvailableFluids.Handle.ToInt64()
		Call Load_SystemData()

		HelpContextID = 551

		' Shows the form modally, so this call returns only after the form closes.
		Me.ShowDialog()

	End Sub
#End Region
End Class
