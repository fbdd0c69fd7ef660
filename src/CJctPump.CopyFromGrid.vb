' Copies the pump settings picked in a checked grid onto this pump, reading each value from the
' pump inside a source junction. Each checked grid row carries a list item in its RowData, and
' that item selects which group of source fields overwrites the current ones, while unchecked rows
' leave their fields as they were. Rows are applied in grid order, so later rows such as the
' transient curves see the pump type and control settings already written by earlier ones.
' Transient curves whose units do not match are not copied; instead their messages go to the
' parent junction's error list. After the pass, control settings and solver variables are
' refreshed.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CJctPump

	' Settings for Jct window
	'Stagnation
	'Pressure Type
	'Flow Type
	'Power Setting
	'Member variables to save view grid setting available to be saved to file

	' Holds the basic configuration variables
	'Initial Pump Speed

	' These variables are used to determine how a pump will be shutdown during a transient simulation.

	' various other control parameters used by the ModulateJctPumps transient control function

	Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1FlexGridClassic) As Object
		Dim index, scenum, confnum, NumNewConfigs As Integer
		Dim concols, CopyOK As Boolean
		Dim jctunits As String
		Dim rawdatafilename As String
		Dim jctnumber As Integer
		Dim rawdataindex As Integer
		Dim constraintindex As Integer
		Dim OKFromCE, OKFromGrid, errorexists As Boolean
		If GlobalMod.EXE_Mode Then
			' In EXE mode a failing statement is skipped and the copy carries on with the next
			' one, so a bad row can leave partly copied data rather than stopping the whole pass.
			On Error Resume Next
		End If
		' These four flags gate the transient, synchronous-speed and four-quadrant copies below
		' and choose which mismatch message is logged at the end.
		concols = True
		OKFromGrid = True
		OKFromCE = False
		CopyOK = False
		' Inside this block unqualified names are this pump's own members and dotted names read
		' the source pump, so each assignment copies source into target.
		With SourceJct.JPump
			For index = 0 To GEGrid.Rows - 1
				' Only rows whose check box in column 1 is ticked are applied; with no ticked rows
				' nothing is copied, but the refresh at the end still runs.
				If GEGrid.Cell(CellPropertySettings.flexcpChecked, index, 1) = CellCheckedSettings.flexChecked Then


					' RowData holds the list item for the row; items with no Case below are
					' ignored.
					Select Case GEGrid.RowData(index)

						' Any of these five rows copies the same whole pump-model block, so
						' ticking one of them brings the type, configurations and reference
						' density over together.
						Case jctpumplistItems.jctpumplistPumpType, jctpumplistItems.jctpumplistPumpConstants, jctpumplistItems.jctpumplistCurrentConfig, jctpumplistItems.jctpumplistAllConfigs, jctpumplistItems.jctpumplistRefDensity
							' A source of type ptnone is handled by copying its configurations;
							' any other type copies the design-point values and leaves the
							' configurations alone.
							If .PumpType = GlobalMod.PumpTypeEnum.ptnone Then
								'If we switch from special to standard pump
								If Not PumpType = .PumpType Then
									' Speed and impeller data are taken from the source only when
									' the pump type changes; a pump already of that type keeps its
									' own.
									Speed = .Speed
									ImpellerData = .ImpellerData
								End If
								' Configurations are cleared first so that the loop below, which
								' adds one configuration per source configuration, lines up new
								' slot confnum with source configuration confnum.
								ClearConfigs()

								'Then load all the data
								PumpType = .PumpType
								PressureType = .PressureType
								PressureUnits = .PressureUnits
								FlowType = .FlowType
								FlowUnits = .FlowUnits
								PowerType = .PowerType
								PowerUnits = .PowerUnits
								Stagnation = .Stagnation
								CurrentConfig = .CurrentConfig
								For confnum = 1 To .NumConfigs
									With .PumpConfig(confnum)
										' Each configuration is copied by serializing it with
										' BuildData and parsing that text into a freshly added
										' configuration, starting at position 2 with a zero flag,
										' so the target is built from the source's data.
										Dim datastr As String = .BuildData(9999)
										Dim indx As Integer = 2
										Dim sflag As Integer = 0
										AddPumpConfig()
										mvarPumpConfig(confnum).ParseData(datastr, indx, sflag, JctTypeVerNum, NumNewConfigs)
										' A configuration that names a raw data file has that file
										' registered with the raw data manager under this
										' junction's number and the current scenario.
										If Not EmptyString(mvarPumpConfig(confnum).RawDataFileName) Then
											'Check if Jct object has reference to file, if not add it, else set variables
											If ParentJctIndex <= 0 Then
												' A pump not attached to a junction (ParentJctIndex
												' zero or less) registers under junction number 0.
												jctnumber = 0
											Else
												jctnumber = GlobalMod.JctObj(ParentJctIndex).Number
											End If
											rawdataindex = COMPDATA.RawDataManager.AddRawDataReference(mvarPumpConfig(confnum).RawDataFileName, jctnumber, COMPDATA.ScenarioMgr.CurrentNumber, 1)
											' A zero index back from AddRawDataReference makes the
											' configuration's file name None.
											If rawdataindex = 0 Then
												mvarPumpConfig(confnum).RawDataFileName = "None"
											End If
										End If
									End With
								Next confnum
								RefDensityType = .RefDensityType
								RefDensityUserValue = .RefDensityUserValue
								RefDensityUserUnits = .RefDensityUserUnits
							Else
								If PumpType <> .PumpType Then
									' Changing to a different type that is not ptnone sets Speed
									' to -1 and ImpellerData to 1001; keeping the same type leaves
									' both as they were.
									Speed = -1 ' then set to zero later
									ImpellerData = 1001
								End If
								PumpType = .PumpType
								DesignFlowHeadUnits = .DesignFlowHeadUnits
								DesignFlowHead = .DesignFlowHead
								NominalEfficiency = .NominalEfficiency
								NominalEfficiencyUnits = .NominalEfficiencyUnits
								NominalNPSH = .NominalNPSH
								NominalNPSHUnits = .NominalNPSHUnits
								' Reference density correction is set to NoCorrection for these
								' pump types, whatever the source holds.
								RefDensityType = GlobalMod.refdensityEnum.NoCorrection
								RefDensityUserUnits = "None"
								'don't add or clear any configs
							End If
							' Copied in both branches above.
							SlurryFlowType = .SlurryFlowType

						Case jctpumplistItems.jctpumplistStagStaticRise
							Stagnation = .Stagnation

						Case jctpumplistItems.jctpumplistDesignFlow
							DesignFlowHead = .DesignFlowHead
							DesignFlowHeadUnits = .DesignFlowHeadUnits
							SlurryFlowType = .SlurryFlowType

						Case jctpumplistItems.jctpumplistSpeed
							Speed = .Speed
							' Copying a fixed speed sets control type 0 before
							' UpdateControlSettings runs, so the update works from the new values.
							mvarControlType = 0
							UpdateControlSettings()

						Case jctpumplistItems.jctpumpListControlSetting
							' All control fields are assigned before UpdateControlSettings so it
							' sees the complete new set; Speed is set to 1 here rather than
							' copied.
							mvarControlType = .ControlType
							ControlValue = .ControlValue
							ControlUnits = .ControlUnits
							ControlPressureStagnation = .ControlPressureStagnation
							Speed = 1
							SlurryFlowType = .SlurryFlowType

							UpdateControlSettings()

						Case jctpumplistItems.jctpumpListControlType
							ControlIfExceeded = .ControlIfExceeded

						Case jctpumplistItems.jctpumplistViscCorrect, jctpumplistItems.jctpumplistMaxEfficiency, jctpumplistItems.jctpumplistRatedPumpSpeedRPM
							ViscosityCorrection = .ViscosityCorrection
							MaxEfficiencyType = .MaxEfficiencyType
							MaxEfficiencyFlow = .MaxEfficiencyFlow
							MaxEfficiencyFlowUnits = .MaxEfficiencyFlowUnits
							RatedPumpSpeedRPM = .RatedPumpSpeedRPM

						Case jctpumplistItems.jctpumplistNPSHRefElev
							NPSHRefElevation = .NPSHRefElevation

						Case jctpumplistItems.jctpumplistThermalPercent
							ThermalEffType = .ThermalEffType
							ThermalPercentage = .ThermalPercentage
							ThermalPercentageUnits = .ThermalPercentageUnits

						Case jctpumplistItems.jctpumplistPolyConst
							' Unlike the thermal percent row, this row copies no units.
							ThermalPercentage = .ThermalPercentage
							ThermalEffType = .ThermalEffType

						Case jctpumplistItems.jctpumplistCheckValve
							IntegralCheckValve = .IntegralCheckValve
							CloseVelocity = .CloseVelocity
							CloseVelocityUnits = .CloseVelocityUnits
							DeltaPressureType = .DeltaPressureType
							DeltaPressure = .DeltaPressure
							DeltaPressureUnits = .DeltaPressureUnits

						Case jctpumplistItems.jctpumplistOptFlag
							OptimizeFlag = .OptimizeFlag

						Case jctpumplistItems.jctpumplistOptPumpList
							PumpListName = .PumpListName

						Case jctpumplistItems.jctpumplistOptConstraint
							' The constraint combo text picks the mode: Replace clears and adds
							' every source name, Add skips names FindConstraint already finds so
							' no duplicates arise, Remove drops only names that are found, and any
							' other mode only writes to the log.
							If GetGEJctGridComboListEnum(GlobalMod.geJctConstraintsComboText) = GEJctAddRemoveReplaceEnum.Replace Then
								ClearConstraints()
								For scenum = 1 To .NumConstraints
									rawdatafilename = .ConstraintName(scenum)
									AddConstraint(rawdatafilename)
								Next scenum
							ElseIf GetGEJctGridComboListEnum(GlobalMod.geJctConstraintsComboText) = GEJctAddRemoveReplaceEnum.Add Then
								For scenum = 1 To .NumConstraints
									rawdatafilename = .ConstraintName(scenum)
									If Not FindConstraint(rawdatafilename, 0) Then
										AddConstraint(rawdatafilename)
									End If
								Next scenum
							ElseIf GetGEJctGridComboListEnum(GlobalMod.geJctConstraintsComboText) = GEJctAddRemoveReplaceEnum.Remove Then
								For scenum = 1 To .NumConstraints
									rawdatafilename = .ConstraintName(scenum)
									If FindConstraint(rawdatafilename, constraintindex) Then
										RemoveConstraint(rawdatafilename, constraintindex)
									End If
								Next scenum
							Else
								WriteLog()
							End If

						Case jctpumplistItems.jctpumplistNomEfficiency
							NominalEfficiency = .NominalEfficiency
							NominalEfficiencyUnits = .NominalEfficiencyUnits

						Case jctpumplistItems.jctpumplistNomNPSH
							NominalNPSH = .NominalNPSH
							NominalNPSHUnits = .NominalNPSHUnits

						Case jctpumplistItems.jctpumplistNumParallelPumps
							NumPumps = .NumPumps

						Case jctpumplistItems.jctpumplistImpellerRatio
							ImpellerData = .ImpellerData

						Case jctpumplistItems.jctpumplistMotorVFDEff
							' The target's motor and VFD efficiency data are cleared before the
							' source data are copied in.
							ClearAllMotorAndVFDEffData(False)
							mvarMotorEfficiency.CopyMeFrom(.MotorEfficiency)
							mvarVFDEfficiency.CopyMeFrom(.VFDEfficiency)

						Case jctpumplistItems.jctpumplistFirstTransientData
							' The expected units come from the target as it stands after earlier
							' rows: ControlUnits when a control type is set, DesignFlowHeadUnits
							' for a non-zero pump type, the source curve's own units for transient
							' models 5 and 6, otherwise Percent.
							If concols And OKFromGrid Then
								' determine compatibility of components.
								If ControlType > 0 Then
									jctunits = ControlUnits
								ElseIf PumpType > 0 Then
									jctunits = DesignFlowHeadUnits
								Else
									If (TransientModel = 5) Or (TransientModel = 6) Then
										jctunits = .TransientData(0).YUnits(1)
									Else
										jctunits = "Percent"
									End If
								End If
								' A curve is rejected only when its units differ, the expected
								' units pass UnitsExist, and the curve is not in Percent; Option
								' Compare Text makes these string tests case-insensitive. For
								' example, a target with ControlUnits psi and a source curve in
								' feet gets three error lines and keeps its old curve, while a
								' source curve in Percent is copied.
								If Not jctunits = .TransientData(0).YUnits(1) And _
									UnitsExist(jctunits) And .TransientData(0).YUnits(1) <> "Percent" Then
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(0).YUnits(1) & ") do not match original Pump control units (" & jctunits & ").")
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " Pump control data.")
									errorexists = True
								Else
									' An accepted curve replaces the target's curve 0 after
									' clearing it, and the percent-dependent values come with it.
									ClearAllTransientData(0, False)
									mvarTransientData(0).CopyMeFrom(.TransientData(0))
									PctDependentValues = .PctDependentValues
								End If
							Else
								OKFromCE = True
								CopyOK = True
							End If

						Case jctpumplistItems.jctpumplistSecondTransientData
							' Same test as the first curve but on index 1, except that transient
							' models 5 and 6 get no special case, so a pump with no control or
							' pump type is checked against Percent here.
							If concols And OKFromGrid Then
								' determine compatibility of components.
								If ControlType > 0 Then
									jctunits = ControlUnits
								ElseIf PumpType > 0 Then
									jctunits = DesignFlowHeadUnits
								Else
									jctunits = "Percent"
								End If
								If Not jctunits = .TransientData(1).YUnits(1) And _
									UnitsExist(jctunits) And .TransientData(1).YUnits(1) <> "Percent" Then
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(1).YUnits(1) & ") do not match original Pump control units (" & jctunits & ").")
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
									GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(GlobalMod.JctObj(ParentJctIndex).Number) & " Pump control data.")
									errorexists = True
								Else
									ClearAllTransientData(1, False)
									mvarTransientData(1).CopyMeFrom(.TransientData(1))
									PctDependentValues = .PctDependentValues
								End If
							Else
								OKFromCE = True
								CopyOK = True
							End If

						Case jctpumplistItems.jctpumplistTransientSpecialCondition
							TransientSpecialCondition = .TransientSpecialCondition

						Case jctpumplistItems.jctpumplistRepeatTransient
							' One row copies both repeat flags together.
							mvarRepeatTransient(0) = .RepeatTransient(0)
							mvarRepeatTransient(1) = .RepeatTransient(1)

						Case jctpumplistItems.jctpumplistAbsoluteTime
							AbsoluteTime = .AbsoluteTime

						Case jctpumplistItems.jctpumplistFirstEvent
							' Each event row copies all eight fields of one event slot, 0 for the
							' first event and 1 for the second.
							EventParameter(0) = .EventParameter(0)
							EventOperator(0) = .EventOperator(0)
							EventValue(0) = .EventValue(0)
							EventValueUnits(0) = .EventValueUnits(0)
							EventFirstLocation(0) = .EventFirstLocation(0)
							EventFirstObject(0) = .EventFirstObject(0)
							EventSecondLocation(0) = .EventSecondLocation(0)
							EventSecondObject(0) = .EventSecondObject(0)

						Case jctpumplistItems.jctpumplistSecondEvent
							EventParameter(1) = .EventParameter(1)
							EventOperator(1) = .EventOperator(1)
							EventValue(1) = .EventValue(1)
							EventValueUnits(1) = .EventValueUnits(1)
							EventFirstLocation(1) = .EventFirstLocation(1)
							EventFirstObject(1) = .EventFirstObject(1)
							EventSecondLocation(1) = .EventSecondLocation(1)
							EventSecondObject(1) = .EventSecondObject(1)

						Case jctpumplistItems.jctpumplistBackwardsRotation
							BackwardsRotationAllowed = .BackwardsRotationAllowed

						Case jctpumplistItems.jctpumplistTransientModel
							TransientModel = .TransientModel

						Case jctpumplistItems.jctpumplistInertia
							Inertia = .Inertia
							InertiaUnits = .InertiaUnits

						Case jctpumplistItems.jctpumplistSynchronousSpeed
							If concols And OKFromGrid Then
								SynchronousSpeed = SourceJct.JPump.SynchronousSpeed
							Else
								OKFromCE = True
								CopyOK = True
							End If

						Case jctpumplistItems.jctpumplistFourQuadData
							' The four-quadrant source, angle count, angle type and data are
							' copied from the source pump, with FourQuadData filled through
							' CopyMeFrom into the target's existing object.
							FourQuadSource = .FourQuadSource
							NumAngleIncr = .NumAngleIncr
							FourQuadDataAngleType = .FourQuadDataAngleType
							FourQuadData.CopyMeFrom(.FourQuadData)
							If concols And OKFromGrid Then
								FourQuadSource = SourceJct.JPump.FourQuadSource
								NumAngleIncr = SourceJct.JPump.NumAngleIncr
								FourQuadDataAngleType = SourceJct.JPump.FourQuadDataAngleType
								FourQuadData.CopyMeFrom(SourceJct.JPump.FourQuadData)
							Else
								OKFromCE = True
								CopyOK = True
							End If
						Case jctpumplistItems.jctpumplistFourQuadRatedConditions
							FourQuadRatedConditions = .FourQuadRatedConditions
						Case jctpumplistItems.jctpumplistSubmergedPump
							SubmergedPump = .SubmergedPump
						Case jctpumplistItems.jctpumplistSubmergedPumpPressure
							SubmergedPumpPressureType = .SubmergedPumpPressureType
							SubmergedPumpPressure = .SubmergedPumpPressure
							SubmergedPumpPressureUnits = .SubmergedPumpPressureUnits
						Case jctpumplistItems.jctpumplistSubmergedPumpTemperature
							SubmergedPumpTemperature = .SubmergedPumpTemperature
							SubmergedPumpTemperatureUnits = .SubmergedPumpTemperatureUnits
						'Start of Slurry Model Changes
						Case jctpumplistItems.jctpumplistSlurryDeRate
							' Derating copies the method along with the fines, impeller and
							' efficiency values; the user coefficient rows below also copy the
							' method alongside their own value.
							SlurryDerateMethod = .SlurryDerateMethod
							SlurryDeratePercentFines = .SlurryDeratePercentFines
							SlurryDerateImpellerLink = .SlurryDerateImpellerLink
							SlurryDerateImpellerSize = .SlurryDerateImpellerSize
							SlurryDerateImpellerSizeUnits = .SlurryDerateImpellerSizeUnits
							SlurryEffDeratingType = .SlurryEffDeratingType
							SlurryEffDeratingValue = .SlurryEffDeratingValue
						Case jctpumplistItems.jctpumplistUserPumpCH
							SlurryDerateMethod = .SlurryDerateMethod
							UserPumpCH = .UserPumpCH
						Case jctpumplistItems.jctpumplistUserPumpCQ
							SlurryDerateMethod = .SlurryDerateMethod
							UserPumpCQ = .UserPumpCQ
						Case jctpumplistItems.jctpumplistUserPumpCE
							SlurryDerateMethod = .SlurryDerateMethod
							UserPumpCE = .UserPumpCE
							'End of Slurry Model Changes
					End Select
				End If
			Next index
		End With
		' CopyOK is tested first, so when it is set only the pump-model message is logged; either
		' message marks the result as an error.
		If CopyOK Then
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & GlobalMod.JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump model (" & PUMPMod.PumpTypeText(SourceJct.JPump.PumpType) & ")")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump model (" & PUMPMod.PumpTypeText(PumpType) & ").")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select data in the 'Pump Model' area when applying the transient data")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
			errorexists = True
		ElseIf OKFromCE Then
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & GlobalMod.JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump transient model (" & PUMPMod.GetPumpModelText(SourceJct.JPump.TransientModel) & ")")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump transient model (" & PUMPMod.GetPumpModelText(TransientModel) & ").")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select 'Pump Transient Model' when applying the transient data")
			GlobalMod.JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
			errorexists = True
		End If
		' Control settings and solver variables are refreshed once after all rows, even when no
		' row was ticked or a curve was rejected.
		UpdateControlSettings()
		InitializeSolverVariables(True)
		' Returns the Boolean errorexists as Object: True when any mismatch message was added,
		' otherwise False.
		Return errorexists
	End Function

End Class
