' Checks a scenario's project fluids against the current fluid database, reads archived
' optimization pipe data, reads cost and optimization-control settings into caller-supplied
' structures, and writes cost settings back to the scenario text file. CheckProjectFluids compares
' each fluid's data text with the database entry of the same name. If the user picks the database
' data, it copies that data into the project fluids, recomputes system and pipe properties, and
' clears all archives. BuildCostSettings and BuildOptCtrl first call SendDataToReadMod on this or
' an indexed scenario, then pull each named key with GetInputLine. A key that is absent leaves its
' field unchanged. Option Compare Text makes the string = and <> comparisons below
' case-insensitive.
Option Compare Text

Imports Optimization
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO


Partial Friend Class CScenario
	'Data Members for scenario attributes


#Region "Scenario Cost Settings Data Members and Methods"

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'Data Members to store the cost information needed for optimization
	'This data for now IS written with the scenario and will be erased when archived
#End Region


	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'Data Members for Scenario element archiving

#Region "Read the Project fluids from Database and compare that with project fluids"
	Private Function CheckProjectFluids() As Integer
		' In EXE_Mode any runtime error is skipped and execution continues with the next
		' statement, so a failed step here does not abort the check.
		If EXE_Mode Then
			On Error Resume Next
		End If
		' Batch and viewer runs never prompt and report 0 (keep fluids); the same 0 comes back
		' when no fluid differs, because the result is only assigned inside the prompt branch.
		If BatchMode Or ViewerVersion Then
			CheckProjectFluids = 0
			Return CheckProjectFluids
		End If

		Dim j As Integer

		Dim i As Integer
		Dim iFluidType As Integer
		Dim sMsg As String = ""

		Dim ScenFluids() As String
		Dim FluidError As Boolean = False
		Dim IndVal As Single
		Dim GlobalMessageOn As Boolean = False

		Dim SolidsInScen As Boolean = False
		Dim NumScenFluids As Integer = 0
		Dim oldCursor As Cursor
		' For each project fluid, holds the database index of its replacement, or 0 when the fluid
		' matches or was not compared; the update branch reads it after the dialog.
		Dim ReplaceFluidStatus(SystemData.NumberOfProjectFluids) As Integer
		Dim FluidIndex As Integer
		Dim DBFluidData As String
		Dim ProjFluidData As String
		Dim FluidTempAlias As String
		Dim Found As Boolean
		Dim SetupErr As Integer

		For i = 1 To SystemData.NumberOfProjectFluids

			iFluidType = SystemData.ProjectFluid(i).FluidType

			With SystemData.ProjectFluid(i)

				Found = False
				ReplaceFluidStatus(i) = 0
				' Only fluids of type 1 are compared. A fluid with solids added is always
				' compared. Once such a fluid has been seen, name de-duplication is skipped for
				' every later fluid.
				If iFluidType = 1 Then
					If .NumSolidsAdded > 0 Then
						SolidsInScen = True
					Else
						If SolidsInScen = False Then
							' ScenFluids starts empty, so with NumScenFluids = 0 this loop does
							' not run; it grows 1-based so each fluid name is compared once.
							For j = 1 To NumScenFluids
								If ScenFluids(j) = SystemData.ProjectFluid(i).FluidName Then
									Found = True
									Exit For
								End If
							Next j
						End If

					End If

					If Not Found Then


						NumScenFluids = NumScenFluids + 1
						ReDim Preserve ScenFluids(NumScenFluids)
						ScenFluids(NumScenFluids) = SystemData.ProjectFluid(i).FluidName

						FluidTempAlias = SystemData.ProjectFluid(i).FluidNameAlias
						' compare the fluid with the latest fluid in the databse
						FluidIndex = CUSTOM.GetCustomFluidIndex(SystemData.ProjectFluid(i).FluidName)

						If FluidIndex > 0 Then
							' The database entry's data is set up before BuildData so both sides
							' are built from loaded values.
							CustomFluidObj(FluidIndex).SetUpCustomData(SetupErr)
							DBFluidData = ToUpperAFT(CustomFluidObj(FluidIndex).BuildData(True, True))
							' The project fluid briefly takes the database alias so that an alias
							' difference alone does not count as a mismatch; the model's alias is
							' restored right after the text is built.
							SystemData.ProjectFluid(i).FluidNameAlias = CustomFluidObj(FluidIndex).FluidNameAlias
							ProjFluidData = ToUpperAFT(SystemData.ProjectFluid(i).BuildData(True, True))
							SystemData.ProjectFluid(i).FluidNameAlias = FluidTempAlias
							If ProjFluidData <> DBFluidData Then
								' Mismatched names are joined one per line; the newline is only
								' inserted between names, not before the first.
								sMsg = sMsg & If(Len(sMsg) > 0, ControlChars.NewLine, "") & SystemData.ProjectFluid(i).FluidName
								ReplaceFluidStatus(i) = FluidIndex
							End If
						End If
					End If
				End If
			End With
		Next

		If Len(sMsg) > 0 Then
			sMsg = "The following fluid(s) used in the scenario have different property data than what is currently in the database:" & ControlChars.NewLine & ControlChars.NewLine & sMsg
			sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & "NOTE: Fluid updates should be done in the Base Scenario (or the scenario where the fluid is first used)."

			' The cursor is forced to the default for the dialog and restored at the end; a
			' visible global message form is hidden so it does not cover the dialog, and reshown
			' afterwards.
			oldCursor = Cursor.Current
			Cursor.Current = Cursors.Default

			If FormGlobalMesssage.Visible Then
				FormGlobalMesssage.Visible = False
				GlobalMessageOn = True
			End If

			Dim GenOptionsFm As New GeneralOptionsForm

			With GenOptionsFm

				.Text = "Update Fluids"
				.LBL_GeneralOptions.Text = sMsg
				.NumOptions = 3
				.OPT_GeneralOptions_Option1.Text = "Update fluid(s) from database"
				.OPT_GeneralOptions_Option2.Text = "Keep using the fluids defined in the model"
				.OPT_GeneralOptions_Option3.Text = "Cancel loading the scenario"

				.OPT_GeneralOptions_Option1.Checked = True

				.ShowHelp = False
				.ShowRemember = False

				.ShowDialog()

				If GenOptionsFm.DialogResult = vbOK Then
					' OptChosen is zero-based: 0 is the first option (update), 1 keeps model
					' fluids, anything else cancels; closing without OK also returns -1.
					Select Case .OptChosen
						Case 0
							CheckProjectFluids = 1

							For i = 1 To SystemData.NumberOfProjectFluids
								If ReplaceFluidStatus(i) > 0 Then
									With SystemData.ProjectFluid(i)
										FluidTempAlias = .FluidNameAlias
										' The copy overwrites the alias too, so it is saved
										' beforehand and restored to keep the model's alias.
										.CopyMeFromFluidData(CustomFluidObj(ReplaceFluidStatus(i)), True, True)
										.FluidNameAlias = FluidTempAlias

										' Only project fluid 1 feeds the system-level density,
										' viscosity and vapor pressure.
										If i = 1 Then
											' Type 0 converts the system temperature into the
											' fluid's temperature units; types 1 and 2 pass the
											' system temperature through unconverted. Any other
											' type leaves IndVal at its previous value.
											Select Case .IndependentVariableType
												Case 0
													IndVal = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, .TemperatureUnits)
												Case 1
													IndVal = SystemData.Temperature
												Case 2
													IndVal = SystemData.Temperature
											End Select
											' Each property is converted through a common base:
											' the fluid value times the factor to lbm/ft3, then
											' times the factor from lbm/ft3 into the system units
											' (and likewise through lbm/sec-ft for viscosity).
											SystemData.Density = .GetDensityValue(IndVal, True) * Convert_To_lbm_ft3(.DensityUnits) _
												* Convert_From_lbm_ft3(SystemData.DensityUnits)
											SystemData.Viscosity = .GetViscosityValue(IndVal, True) * Convert_To_lbm_p_sec_ft(.ViscosityUnits) _
												* Convert_From_lbm_p_sec_ft(SystemData.ViscosityUnits)

											' Vapor pressure is only converted when both unit
											' strings exist; otherwise it is zeroed and marked
											' "None".
											If UnitsExist(SystemData.VaporPressureUnits) And UnitsExist(.VaporPressureUnits) Then
												SystemData.VaporPressure = ConvertPressure(.GetVaporPressureValue(IndVal), .VaporPressureUnits, SystemData.VaporPressureUnits, -1)
											Else
												SystemData.VaporPressure = 0
												SystemData.VaporPressureUnits = "None"
											End If

											' An out-of-range temperature only produces a warning;
											' the recomputed properties are kept.
											If IndVal < .MinTemp Or IndVal > .MaxTemp Then
												sMsg = "The system temperature of " & ToSTR(SystemData.Temperature) & " " & SystemData.TemperatureUnits & " is out of the fluid range. Please update the fluid in System Properties."
												ShowMessage(sMsg, vbExclamation, vbOKOnly, -1)
											End If
										End If
									End With
								End If
							Next

							' With variable properties on, each pipe is recomputed at its own
							' fluid temperature; a pipe whose fluid name is not found (index 0)
							' keeps its old values.
							If SystemData.VariableProperties = 1 And SystemData.ProjectFluid(1).FluidType = 1 Then
								' Get all the pipe properties
								For i = 1 To MaxPipeIndex

									FluidIndex = FindProjectFluidIndex(SystemData, PipeObj(i).FluidName, 1, i)

									If FluidIndex > 0 Then
										With SystemData.ProjectFluid(FluidIndex)
											' Unlike the system case, the pipe temperature is
											' always unit-converted, whatever
											' IndependentVariableType is.
											IndVal = ConvertTemperature(PipeObj(i).FluidTemperature, PipeObj(i).FluidTemperatureUnits, .TemperatureUnits)
											PipeObj(i).FluidDensity _
												= .GetDensityValue(IndVal, True) * Convert_To_lbm_ft3(.DensityUnits) _
												* Convert_From_lbm_ft3(PipeObj(i).FluidDensityUnits)

											PipeObj(i).FluidViscosity _
												= .GetViscosityValue(IndVal, True) * Convert_To_lbm_p_sec_ft(.ViscosityUnits) _
												* Convert_From_lbm_p_sec_ft(PipeObj(i).FluidViscosityUnits)

											If UnitsExist(PipeObj(i).FluidVaporPressureUnits) And UnitsExist(.VaporPressureUnits) Then
												PipeObj(i).FluidVaporPressure = ConvertPressure(.GetVaporPressureValue(IndVal), .VaporPressureUnits, PipeObj(i).FluidVaporPressureUnits, -1)
											Else
												PipeObj(i).FluidVaporPressure = 0
												PipeObj(i).FluidVaporPressureUnits = "None"
											End If

										End With

									End If
								Next
							End If

							' Archived scenario data is discarded once fluids have been replaced.
							ClearAllArchives()

						Case 1
							CheckProjectFluids = 0
						Case Else
							CheckProjectFluids = -1
					End Select
				Else
					CheckProjectFluids = -1
				End If
			End With
			GenOptionsFm.Dispose()

			If GlobalMessageOn Then
				FormGlobalMesssage.Visible = True
				FormGlobalMesssage.Refresh()
				GlobalMessageOn = False
			End If

			Cursor.Current = oldCursor

		End If

	End Function

#End Region

	Public Sub ChangeOnGroupRename(ByRef OldName As String, ByRef NewName As String)
		If EXE_Mode Then
			On Error Resume Next
		End If


	End Sub

	Public Sub UnarchiveGSCVariableData(ByRef SetNumber As Integer)


	End Sub

	Public Sub SetGSCSameAsParent(ByRef CopyLevel As Integer)


	End Sub


	''' <summary>
	''' Returns -1 if the item count cannot be read, otherwise 0; mvarNumArchiveSets must already be
	''' set, as it sizes the second dimension.
	''' </summary>
	Public Function ReadScenarioArchiveOptPipeData(ByRef FileNum As Integer) As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim i As Integer
		Dim j As Integer
		Dim LineIn As String
		Dim ReadErr As Integer

		ReadScenarioArchiveOptPipeData = 0

		NEWReadNumberOfItems(FileNum, "NumberOfArchiveOptPipes", mvarNumArchiveOptPipes, ReadErr, False)
		If ReadErr <> 0 Then
			ReadScenarioArchiveOptPipeData = -1
			Return ReadScenarioArchiveOptPipeData
		End If

		' Both dimensions are used from 1, so row and column 0 stay empty.
		ReDim mvarOptPipeArchiveData(mvarNumArchiveOptPipes, mvarNumArchiveSets)
		' The file holds every pipe line of set 1, then every pipe line of set 2, and so on; e.g.
		' 3 pipes and 2 sets read 6 lines, the 4th landing in (1, 2).
		For i = 1 To mvarNumArchiveSets
			For j = 1 To mvarNumArchiveOptPipes
				LineIn = NewLineInput(FileNum)
				mvarOptPipeArchiveData(j, i) = Trim(LineIn)
			Next
		Next

	End Function

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' This routine extracts the data for optimization settings
	' and returns it in the supplied user type. It does not check the validity
	' It reads the data from the current scenario
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub BuildCostSettings(ByRef ScenarioIndex As Integer, ByRef LocalCostSettingsUDT As CostInfoType, ByRef ErrLocation As String)
		' Errctrl = 0 - do not ignore errors, write error message, return -1
		Dim MyValue As String
		Dim C1 As String
		Dim BadStep As Integer

		' initialize
		Dim Errctrl As Integer = 0
		Dim DataErr As Integer
		Dim DataCounter As Integer
		Dim SourceLine As Integer = 0
		Dim DataType As Integer = 0
		Dim Literal As Integer

		' no scenario specified so set to main
		ErrLocation = ""
		' A ScenarioIndex of 0 reads from this scenario; any other value reads from that scenario
		' in ScenarioMgr.
		If ScenarioIndex = 0 Then
			SendDataToReadMod(-4)
		Else
			ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-4)
		End If

		' read data from scenario into optimization settings array
		MyValue = "CostLevel"
		Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
		' With Errctrl fixed at 0 this test is never true, so a missing key falls through and
		' leaves the structure's field as it was.
		If (SourceLine = 0) And Errctrl Then Exit Sub
		If SourceLine > 0 Then
			LocalCostSettingsUDT.CostLevel = CInteger(C1, False)
		End If

		' if there is no automated sizing and no costsettings
		' then skip
		If (IsAutomatedSizingUsedAny() Or (LocalCostSettingsUDT.CostLevel > 0)) Then
			MyValue = "CostDataType"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalCostSettingsUDT.CostDataType = CInteger(C1, False)
			End If

			MyValue = "NumberOfCostTypes"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalCostSettingsUDT.NumCostTypes = CInteger(C1, False)
			End If


			MyValue = "CostTypes"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				' load  the array
				BadStep = 1
				ErrLocation = "Cost Types"
				' Reads NumCostTypes successive integers out of one line; on a parse error it
				' exits with ErrLocation still "Cost Types", which tells the caller where it
				' failed.
				For DataCounter = 1 To LocalCostSettingsUDT.NumCostTypes
					Call GetIntegerData(C1, BadStep, DataType, Literal, DataErr)
					LocalCostSettingsUDT.CostType(DataCounter) = Literal
					If DataErr > 0 Then Exit Sub
				Next
			End If

			MyValue = "SystemLife"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				' SplitValueAndUnits reports failure by filling ErrLocation, so a non-empty
				' ErrLocation ends the read there.
				Call SplitValueAndUnits(C1, LocalCostSettingsUDT.SystemLife, LocalCostSettingsUDT.SystemLifeUnits, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			End If

			MyValue = "WarnPipeSubCosts"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalCostSettingsUDT.WarnForNoPipeSubCosts = CInteger(C1, False)
			End If


			MyValue = "InterestRate"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				' Interest and inflation both store their units into RatePerPeriod, so when both
				' lines exist the inflation line's units are the ones kept.
				Call SplitValueAndUnits(C1, LocalCostSettingsUDT.InterestRate, LocalCostSettingsUDT.RatePerPeriod, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			End If

			MyValue = "InflationRate"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				Call SplitValueAndUnits(C1, LocalCostSettingsUDT.InflationRate, LocalCostSettingsUDT.RatePerPeriod, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			End If


			MyValue = "MaxInitialCost"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				Call SplitValueAndUnits(C1, LocalCostSettingsUDT.MaxInitialCost, LocalCostSettingsUDT.MaxInitialCostUnits, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			End If

			MyValue = "EnergyCostSource"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalCostSettingsUDT.EnergyCostSource = CInteger(C1, False)
			End If

			MyValue = "EnergyCost"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				Call SplitValueAndUnits(C1, LocalCostSettingsUDT.EnergyCostValue, LocalCostSettingsUDT.EnergyCostUnits, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			Else
				' With no energy cost line under automated sizing, the source is reset to 0 unless
				' the structure already holds a positive value and existing per-unit units; the
				' per-unit key is read only after this test.
				If IsAutomatedSizingUsedAny() Then
					If LocalCostSettingsUDT.EnergyCostValue > 0 And UnitsExist(LocalCostSettingsUDT.EnergyCostPerUnits) Then
						'ok
					Else
						LocalCostSettingsUDT.EnergyCostSource = 0
					End If
				End If

			End If

			MyValue = "EnergyCostPerUnits"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalCostSettingsUDT.EnergyCostPerUnits = Trim(C1)
			End If

		End If

		'if you get here then things are okay
		If Not Errctrl Then ErrLocation = ""

	End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'Writes Cost settings to the text Scenario file.
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub WriteScenarioCostSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim i As Integer
		Dim LineOut As String


		' Nothing is written, not even a header, when there are no stored cost lines.
		If mvarNumCostSettingsLines = 0 Then Exit Sub

		' Scenario 1 gets a plain header; others include number and name, e.g. scenario 3 named
		' Alt gives "[COST SETTINGS -- SCENARIO #3 -- Alt]".
		If ScenarioNum = 1 Then
			LineOut = "[COST SETTINGS]"
		Else
			LineOut = "[COST SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

		End If

		PrintLine(FileNum, "")
		PrintLine(FileNum, LineOut)

		For i = 1 To mvarNumCostSettingsLines
			' Each stored name and value pair becomes one "name= value" line, in stored order.
			PrintLine(FileNum, mvarCostSettingsDataName(i) & "= " & mvarCostSettingsDataLine(i))
		Next i

	End Sub


	' This routine extracts the data for optimization Ctrl settings
	' and returns it in the supplied user type. It checks the validity
	' It reads the data from the current scenario
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


	Private Sub BuildOptCtrl(ByRef ScenarioIndex As Integer, ByRef LocalOptCtrlUDT As OptimizationInfo, ByRef ErrLocation As String)
		' Errctrl = 0 - do not ignore errors, write error message, return -1
		Dim MyValue As String

		Dim C1 As String
		Dim BadStep As Integer


		' initialize
		Dim Errctrl As Integer = 0
		Dim DataErr As Integer
		Dim DataCounter As Integer
		Dim SourceLine As Integer = 0
		Dim DataType As Integer = 0
		Dim LongValue As Integer
		Dim Literal As Integer
		Dim DoubleValue As Double
		Dim GradientInfoTotalCt As Integer
		Dim GeneticInfoTotalCt As Integer

		' no scenario specified so set to main
		ErrLocation = ""
		' As in BuildCostSettings, 0 means this scenario; the argument passed to SendDataToReadMod
		' here differs from the cost read.
		If ScenarioIndex = 0 Then
			SendDataToReadMod(4)
		Else
			ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(4)
		End If

		' read data from scenario into optimization settings array
		MyValue = "OptimizationLevel"
		Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
		If (SourceLine = 0) And Errctrl Then Exit Sub
		If SourceLine > 0 Then
			LocalOptCtrlUDT.OptimizeLevel = CInteger(C1, False)
		End If

		' if there is no automated sizing and no optimization for
		' various settings then the GUI may not be loaded so do not check for the
		' rest
		If IsAutomatedSizingUsedAny() Then
			' obsessive checking from here on out
			MyValue = "GeneralStrategy"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.GeneralStrategy = CInteger(C1, False)
			End If

			MyValue = "Method"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.Method = CInteger(C1, False)
			End If

			' Methods 5 through 9 force GeneralStrategy to 1, even if the file gave a different
			' strategy.
			If LocalOptCtrlUDT.Method >= 5 And LocalOptCtrlUDT.Method <= 9 Then
				LocalOptCtrlUDT.GeneralStrategy = 1
			End If

			MyValue = "MinMaxFlag"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.MinMaxFlag = CInteger(C1, False)
			End If

			MyValue = "ObjectiveCategory"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.ObjectiveCategory = CInteger(C1, False)
			End If

			MyValue = "NumberOfObjectiveCostTypes"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.NumObjectiveCostTypes = CInteger(C1, False)
			End If

			MyValue = "CostSettingType"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.CostSettingType = CInteger(C1, False)
			End If

			MyValue = "ObjectiveCostTypes"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				' load  the array
				BadStep = 1
				ErrLocation = "Objective Cost Types"
				For DataCounter = 1 To LocalOptCtrlUDT.NumObjectiveCostTypes
					Call GetIntegerData(C1, BadStep, DataType, Literal, DataErr)
					LocalOptCtrlUDT.ObjectiveCostType(DataCounter) = Literal
					If DataErr > 0 Then Exit Sub
				Next
			End If


			MyValue = "DependentDesign"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.DependentDesignCase = CInteger(C1, False)
			End If

			MyValue = "Perturbation"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.DerivativeMethod = CInteger(C1, False)
			End If


			MyValue = "NumGradientInfo"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				GradientInfoTotalCt = CInteger(C1, False)
			Else	'  if no data given then default to current
				GradientInfoTotalCt = LocalOptCtrlUDT.NumDOTCtrlData
			End If

			MyValue = "GradientInfo"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If (SourceLine > 0) And (GradientInfoTotalCt > 0) Then
				' load  the array
				BadStep = 1
				ErrLocation = "Gradient Information"
				For DataCounter = 1 To GradientInfoTotalCt
					' Each value is parsed by the type already stored in its slot: types 0 and 2
					' as whole numbers, 1 and 3 as doubles. A parse error skips that slot but does
					' not stop the loop, so ErrLocation is cleared at the end.
					Select Case LocalOptCtrlUDT.DOTCtrlData(DataCounter).ParamType
						Case 0, 2
							Call GetLongData(C1, BadStep, DataType, LongValue, DataErr)
							If DataErr = 0 Then LocalOptCtrlUDT.DOTCtrlData(DataCounter).ParamVal = LongValue
						Case 1, 3
							Call GetDoubleData(C1, BadStep, DataType, DoubleValue, DataErr)
							If DataErr = 0 Then LocalOptCtrlUDT.DOTCtrlData(DataCounter).ParamVal = DoubleValue
					End Select
				Next
				' Gradient entry 20 and DerivativeMethod are synchronized. If Perturbation was -1
				' and entry 20 rounds to 0, entry 20 becomes -1. DerivativeMethod is then always
				' taken from entry 20, so an entry of 2 overrides a Perturbation of -1.
				If LocalOptCtrlUDT.DerivativeMethod = -1 And NearLong(LocalOptCtrlUDT.DOTCtrlData(20).ParamVal, True) = 0 Then
					LocalOptCtrlUDT.DOTCtrlData(20).ParamVal = LocalOptCtrlUDT.DerivativeMethod
				End If
				LocalOptCtrlUDT.DerivativeMethod = CInt(LocalOptCtrlUDT.DOTCtrlData(20).ParamVal)
			End If

			MyValue = "NumGeneticInfo"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				GeneticInfoTotalCt = CInteger(C1, False)
			Else	'  if no data given then default to current
				GeneticInfoTotalCt = LocalOptCtrlUDT.NumGACtrlData
			End If

			MyValue = "GeneticInfo"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If (SourceLine > 0) And (GeneticInfoTotalCt > 0) Then
				' load  the array
				BadStep = 1
				ErrLocation = "Genetic Algorithm Information"
				' Unlike the gradient loop, each genetic value is stored even when parsing failed,
				' and the first error exits with ErrLocation left as "Genetic Algorithm
				' Information".
				For DataCounter = 1 To GeneticInfoTotalCt
					Select Case LocalOptCtrlUDT.GACtrlData(DataCounter).ParamType
						Case 0, 2
							Call GetLongData(C1, BadStep, DataType, LongValue, DataErr)
							LocalOptCtrlUDT.GACtrlData(DataCounter).ParamVal = LongValue

						Case 1, 3
							Call GetDoubleData(C1, BadStep, DataType, DoubleValue, DataErr)
							LocalOptCtrlUDT.GACtrlData(DataCounter).ParamVal = DoubleValue

					End Select
					If DataErr > 0 Then Exit Sub
				Next
			End If


			MyValue = "CommonSizeGroupType"
			Call GetInputLine(MyValue, SourceLine, C1, ErrLocation)
			If (SourceLine = 0) And Errctrl Then Exit Sub
			If SourceLine > 0 Then
				LocalOptCtrlUDT.CommonSizeGroupType = CInteger(C1, False)
			Else
				' A missing group type defaults to all pipes in a group sharing the same size.
				LocalOptCtrlUDT.CommonSizeGroupType = comsizegroupEnum.comsizegroupAllSame
			End If

		End If

		'if you get here then things are okay
		If Not Errctrl Then ErrLocation = ""

	End Sub


End Class
