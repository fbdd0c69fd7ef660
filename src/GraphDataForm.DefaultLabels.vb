' Builds the default chart title and axis captions for the graph form from what the user has
' currently picked in its controls. SetDefaultLabels branches on mFormUsageType. It reads the
' selected junctions, parameters and unit combos for that kind of graph and writes text into the
' form-level fields TempGraphTitle, TempBottomTitle, TempLeftTitle and, for profile and XTS graphs
' with a second parameter, TempRightTitle. Fixed captions go through
' GlobalMod.LanguageObj.GetLangString, while unit texts are appended as they appear in the combos.
' Any field a branch does not assign keeps its earlier value, and exceptions are reported through
' MsgBoxtoErrorMsg instead of propagating.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports System.Math
Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each branch indexes the current selection of its own combos and lists, so the labels reflect
	''' the controls as they stand at call time. The slurry branch also reads the series count
	''' already on FORMGraph.GRA_Data.
	''' </summary>
	Private Sub SetDefaultLabels()
		
		Dim JctIndex, i As Integer
		Dim NumPumps As Integer
		Dim TempStr, COMPParamName As String
		Dim X_AxisStr, Y2_Axis_Str As String
		' Option Strict Off lets the CInt result from the types combo be assigned straight into
		' this enum.
		Dim tmp_Param As COMPDATA.objtypesEnum
		
		' Declared as 0..1 with slot 0 unused; pump junction indices are stored from 1, so
		' SourceJctIndices(1) is the first pump in both the single and multiple pump paths.
		Dim SourceJctIndices(1) As Integer
		
		JctIndex = 0
		TempStr = ""
		X_AxisStr = ""
		
		Try
			
			' Assign Titles according to graph type
			Select Case mFormUsageType
				
				Case formusageEnum.formusagePumpSystemCurve
					' Handled as one pump when the curve type is the first entry (single list) or
					' exactly one pump is checked in the multiple list; the title then names that
					' pump.
					If (cmb_PvSCurveType.SelectedIndex = 0) Or (chklst_PvSMultiplePumps.CheckedItems.Count = 1) Then
						If cmb_PvSCurveType.SelectedIndex = 0 Then
							
							With lst_PvSSinglePumps
								' The list item Value holds a junction tag, which
								' WORKMOD.JctIndexFromTag turns into an index into
								' GlobalMod.JctObj.
								SourceJctIndices(1) = WORKMOD.JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
							End With ' lst_PvSSinglePumps
						Else
							
							With chklst_PvSMultiplePumps
								' Exactly one item is checked on this path, so CheckedItems(0) is
								' that pump.
								SourceJctIndices(1) = WORKMOD.JctIndexFromTag(CInt(chklst_PvSMultiplePumps.CheckedItems.Item(0).Value))
							End With ' chklst_PvSMultiplePumps
						End If
						' The "Pump Curve vs." prefix is added only when a pump curve exists;
						' otherwise the title is just the system curve text.
						If PumpCurveExists = True Then
							TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " "
						Else
							TempGraphTitle = ""
						End If
                        ' The pump's Number is passed as the extra argument of the "System Curve
                        ' for Pump xxxx" entry and appended after any prefix.
                        TempGraphTitle &= GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Pump xxxx", CommonStrings.ToSTR(GlobalMod.JctObj(SourceJctIndices(1)).Number))
						
						' Axis captions are the translated flow and pressure parameter names for
						' the chosen types plus the unit text in parentheses, appended even when
						' that text is empty.
						TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0)) & " (" & cmb_PvSXUnits.Text & ")"
                        TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0, False)) & " (" & cmb_PvSYUnits.Text & ")"
						
						' draw througout all pumps
					Else
						
						NumPumps = chklst_PvSMultiplePumps.CheckedItems.Count
						' ReDim gives slots 0..NumPumps; slots 1..NumPumps are filled below, slot
						' 0 stays unused.
						ReDim SourceJctIndices(NumPumps)
						
						i = 0
						With chklst_PvSMultiplePumps
							
							' Walks every list item and keeps the checked ones in display order,
							' with i counting them. For example, with items 1 and 3 of five
							' checked, slot 1 gets item 1's junction index and slot 2 gets item
							' 3's.
							For JctIndex = 0 To .Items.Count - 1
								If .GetItemChecked(JctIndex) Then
									i = i + 1
									
									SourceJctIndices(i) = WORKMOD.JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(JctIndex).Value))
								End If
							Next 
						End With ' chklst_PvSMultiplePumps
						
						' The prefix depends on whether a pump curve exists and, if so, on the
						' count: more than one pump gives "Composite Pump Curve vs. System Curve",
						' exactly one gives "Pump Curve vs. System Curve".
						If PumpCurveExists = False Then
                            TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
						Else
							If NumPumps > 1 Then
                                TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Pump Curve") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
							Else
                                TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
							End If
						End If
						
						' show pump(s) on the title
						If NumPumps <= 5 Then
                            ' Up to five pumps are listed by number. For example, pumps numbered
                            ' 4, 7 and 9 give " - " plus the "Pumps xxxx" entry filled with 4,
                            ' then ", 7" and ", 9". Six or more show only the count through "xxxx
                            ' Pumps".
                            TempGraphTitle = TempGraphTitle & " - " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pumps xxxx", CommonStrings.ToSTR(GlobalMod.JctObj(SourceJctIndices(1)).Number))
							' Starts at 2 because the first pump is already in the placeholder;
							' with a single pump the loop does not run.
							For JctIndex = 2 To NumPumps
                                TempGraphTitle = TempGraphTitle & ", " & CommonStrings.ToSTR(GlobalMod.JctObj(SourceJctIndices(JctIndex)).Number)
							Next 
						Else
                            TempGraphTitle = TempGraphTitle & " - " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "xxxx Pumps", CommonStrings.ToSTR(NumPumps))
						End If
						
                        TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0)) & " (" & cmb_PvSXUnits.Text & ")"
                        TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0, False)) & " (" & cmb_PvSYUnits.Text & ")"
					End If
					
				Case formusageEnum.formusageGraphSystemCurve
					
					With cmb_SystemJunctions
						' JctIndex here is the junction array index of the one junction picked in
						' cmb_SystemJunctions.
						JctIndex = WORKMOD.JctIndexFromTag(CInt(cmb_SystemJunctions.Items(.SelectedIndex).Value))
					End With
                    TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Junction xxxx", CommonStrings.ToSTR(GlobalMod.JctObj(JctIndex).Number))

                    TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(cmb_SystemFlowType.SelectedIndex, 0)) & " (" & cmb_SystemXUnits.Text & ")"
                    TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.PressureParameterText(cmb_SystemPressureType.SelectedIndex, 2, 0, False)) & " (" & cmb_SystemYUnits.Text & ")"
					
				Case formusageEnum.formusageTransientWHPipeData
					
				Case formusageEnum.formusageTransientWHJctData
					With cmb_TransientJunctionsParameter
						' The parameter name comes from JctTransGraphOutputParams at the parameter
						' combo's selected value and is used untranslated for both title and left
						' axis.
						COMPParamName = COMPDATA.JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName
					End With
					TempGraphTitle = COMPParamName & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                    TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    ' Time units are added only when UnitsExist accepts the combo text, so an
                    ' absent unit leaves the bare "Time" caption.
                    If CommonStrings.UnitsExist(cmb_TransientJunctionsXUnits.Text) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsXUnits.Text)
					
					TempLeftTitle = COMPParamName
					If UnitsExist(cmb_TransientJunctionsYUnits.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsYUnits.Text)
					
				Case formusageEnum.formusageGraphProfile

                    ' SelectedItem.value is read late-bound under Option Strict Off; the
                    ' Description found there is the language key for the title and left axis.
                    COMPParamName = PipeProfileParameters(cmb_ProfileParameters.SelectedItem.value).Description
					TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName) & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length")

                    ' Blank or whitespace-only unit text leaves the caption without parentheses;
                    ' the bottom axis follows the same rule.
                    If cmb_ProfileYUnits.Text.Trim = "" Then
                        TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName)
                    Else
                        TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName) & " (" & cmb_ProfileYUnits.Text & ")"
                    End If

                    If cmb_ProfileXUnits.Text.Trim = "" Then
                        TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length")
                    Else
                        TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length") & " (" & cmb_ProfileXUnits.Text & ")"
                    End If

                    ' A value of -1 means no second parameter, in which case TempRightTitle is not
                    ' assigned here and keeps its prior text.
                    If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                        COMPParamName = PipeProfileParameters(cmb_ProfileParametersY2.AFTListSelectedValue).Description
                        COMPParamName = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName)
                        TempRightTitle = COMPParamName
                        If UnitsExist(cmb_ProfileY2Units.AFTListSelectedNameText) Then TempRightTitle = TempRightTitle & " " & CommonStrings.AddParen(cmb_ProfileY2Units.AFTListSelectedNameText)
                    End If

				Case formusageEnum.formusageGraphGradeline
                    ' Only the first checked gradeline parameter names the title and left axis,
                    ' whatever else is checked; units are appended in parentheses without an
                    ' emptiness check.
                    COMPParamName = PipeProfileParameters(chklst_GradelineParameters.CheckedItems.Item(0).Value).Description
					
					TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName) & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length")
					
					TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName) & " (" & Me.cmb_GradelineYUnits.Text & ")"
					
					TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length") & " (" & Me.cmb_GradelineXUnits.Text & ")"
					
				Case formusageEnum.formusageGraphSolutions
					
					' Filter index 0 charts pipe output parameters against pipe number; any other
					' index charts junction output parameters against junction number.
					If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
						
						With chklst_SolutionsParameters
							COMPParamName = PipeOutputParams(CInt(chklst_SolutionsParameters.CheckedItems.Item(0).Value)).OutputCtrlName
						End With
                        TempGraphTitle = COMPParamName & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number")
                        TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number")
					Else
						With chklst_SolutionsParameters
							COMPParamName = JctOutputParams(CInt(chklst_SolutionsParameters.CheckedItems.Item(0).Value)).OutputCtrlName
						End With
                        TempGraphTitle = COMPParamName & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number")
                        TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number")
					End If
					
					' The parameter name is used as stored, without GetLangString, and the Y units
					' are always appended.
					TempLeftTitle = COMPParamName & " (" & cmb_SolutionsYUnits.Text & ")"
					
				Case formusageEnum.formusageTransientXTSData
                    With cmb_XTSParameterY
                        ' With no Y parameter selected the method returns before assigning any
                        ' label, so the previous titles remain.
                        If .SelectedIndex < 0 Then Exit Sub
                        ' JctIndex is reused as an index into an output parameter table, not as a
                        ' junction index.
                        JctIndex = CInt(cmb_XTSParameterY.Items.Item(.SelectedIndex).Value)
                        tmp_Param = CInt(cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value)
                        ' The object type picked in cmb_XTSTypes decides which output parameter
                        ' table the index refers to; a type not listed here leaves COMPParamName
                        ' as it was.
                        Select Case tmp_Param
                            Case COMPDATA.objtypesEnum.objtypePipeTransient
                                COMPParamName = PipeTransOutputParams(JctIndex).OutputCtrlName
                            Case COMPDATA.objtypesEnum.objtypeJctTransient
                                COMPParamName = JctTransOutputParams(JctIndex).OutputCtrlName
                            Case COMPDATA.objtypesEnum.objtypePumpTransient
                                COMPParamName = PumpTransSumOutputParams(JctIndex).OutputCtrlName
                            Case COMPDATA.objtypesEnum.objtypeValveTransient
                                COMPParamName = ValveTransSumOutputParams(JctIndex).OutputCtrlName
                            Case COMPDATA.objtypesEnum.objtypeHexTransient
                                COMPParamName = HexTransSumOutputParams(JctIndex).OutputCtrlName
                            Case COMPDATA.objtypesEnum.objtypeTankTransient
                                COMPParamName = TankTransSumOutputParams(JctIndex).OutputCtrlName
                        End Select
                    End With
					
					' y2 axis label
					Y2_Axis_Str = ""
					
					' set graph title
					TempGraphTitle = COMPParamName
					
					TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    If CommonStrings.UnitsExist(cmb_XTSXUnits.Text) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_XTSXUnits.Text)
					
					' y1 axis label
					TempLeftTitle = COMPParamName
                    If UnitsExist(cmb_XTSYUnits.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_XTSYUnits.Text)

                    ' A second parameter is resolved the same way against the same object type and
                    ' becomes the right-axis caption, with units added only when UnitsExist
                    ' accepts them.
                    If cmb_XTSParameterY2.AFTListSelectedValue <> -1 Then
                        With cmb_XTSParameterY2
                            JctIndex = CInt(cmb_XTSParameterY2.Items.Item(.SelectedIndex).Value)
                            tmp_Param = CInt(cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value)
                            Select Case tmp_Param
                                Case COMPDATA.objtypesEnum.objtypePipeTransient
                                    COMPParamName = PipeTransOutputParams(JctIndex).OutputCtrlName
                                Case COMPDATA.objtypesEnum.objtypeJctTransient
                                    COMPParamName = JctTransOutputParams(JctIndex).OutputCtrlName
                                Case COMPDATA.objtypesEnum.objtypePumpTransient
                                    COMPParamName = PumpTransSumOutputParams(JctIndex).OutputCtrlName
                                Case COMPDATA.objtypesEnum.objtypeValveTransient
                                    COMPParamName = ValveTransSumOutputParams(JctIndex).OutputCtrlName
                                Case COMPDATA.objtypesEnum.objtypeHexTransient
                                    COMPParamName = HexTransSumOutputParams(JctIndex).OutputCtrlName
                                Case COMPDATA.objtypesEnum.objtypeTankTransient
                                    COMPParamName = TankTransSumOutputParams(JctIndex).OutputCtrlName
                            End Select
                        End With
						
                        Y2_Axis_Str = COMPParamName
                        TempRightTitle = COMPParamName
                        If UnitsExist(cmb_XTSY2Units.Text) Then TempRightTitle = TempRightTitle & " " & CommonStrings.AddParen(cmb_XTSY2Units.Text)
                    End If
					
					' For example, Y "Pressure" with Y2 "Velocity" gives "Pressure, Velocity vs.
					' Time"; with no Y2, Y2_Axis_Str stays empty and the title is "Pressure vs.
					' Time".
					If Y2_Axis_Str = "" Then
						TempGraphTitle = TempGraphTitle & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
					Else
						TempGraphTitle = TempGraphTitle & ", " & Y2_Axis_Str & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
					End If
					
				Case formusageEnum.formusageGraphSlurrySystemCurve
					
					' One series, or two while the water curve checkbox is checked, counts as a
					' system curve alone; any other count is titled as pump versus system curve.
					If GlobalMod.FORMGraph.GRA_Data.Series.Count = 1 Or (GlobalMod.FORMGraph.GRA_Data.Series.Count = 2 And chk_SlurryShowWaterCurve.CheckState = System.Windows.Forms.CheckState.Checked) Then
						TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
					Else
						TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump vs. System Curve")
					End If
					
					' Option Compare Text makes these matches case-insensitive. Mass flow,
					' velocity and volumetric flow map to FlowParameterText indices 1, 2 and 0,
					' and any other text leaves TempBottomTitle unchanged.
					Select Case cmb_SlurryFlowParameter.Text
						Case "Mass Flowrate"
							TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(1, 0)) & " (" & cmb_SlurryXUnits.Text & ")"
						Case "Velocity"
							TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(2, 0)) & " (" & cmb_SlurryXUnits.Text & ")"
						Case "Volumetric Flowrate"
							TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, JUNCTION.FlowParameterText(0, 0)) & " (" & cmb_SlurryXUnits.Text & ")"
						Case "8V/D"
							' The 8V/D caption places "^-1" after the unit text, so "sec" becomes
							' "(sec^-1)".
							TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "8V/D") & " (" & cmb_SlurryXUnits.Text & "^-1)"
					End Select ' cmb_SlurryFlowParameter.Text
					
                    ' The pressure parameter combo text serves directly as the language key for
                    ' the left axis.
                    COMPParamName = cmb_SlurryPressureParameter.Text
                    TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPParamName) & " (" & cmb_SlurryYUnits.Text & ")"
					
				Case formusageEnum.formusageTransientWHForceData
                    ' "Force" is translated from the GENERAL group for the title, while the left
                    ' axis uses the untranslated word.
                    COMPParamName = "Force"
                    TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, COMPParamName) & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
					TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    If CommonStrings.UnitsExist(cmb_XUnits_Forces.Text) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_XUnits_Forces.Text)

					TempLeftTitle = COMPParamName
                    If CommonStrings.UnitsExist(cmb_YUnits_Forces.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_YUnits_Forces.Text)

                Case formusageEnum.formusagePFA
                    COMPParamName = "Excitation Frequency Analysis"
                    TempGraphTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, COMPParamName)
                    TempBottomTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Frequency (Hz)")
                    TempLeftTitle = GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Magnitude")
                    ' Flow units appear only together with pressure units. For example, "psi" and
                    ' "gpm" pass "psi/gpm" to AddParen, while pressure units alone pass just
                    ' "psi", and no pressure units leave the bare "Magnitude".
                    If CommonStrings.UnitsExist(cmb_PFAPressureUnits.Text) Then
                        If CommonStrings.UnitsExist(cmb_PFAFlowUnits.Text) Then
                            TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_PFAPressureUnits.Text & "/" & cmb_PFAFlowUnits.Text)
                        Else
                            TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_PFAPressureUnits.Text)
                        End If
                    End If
			End Select
			
		Catch excep As Exception
			' The full exception text is reported; labels assigned before the failure keep their
			' new values.
			MsgBoxtoErrorMsg(excep.ToString)
		End Try
		
	End Sub
End Class
