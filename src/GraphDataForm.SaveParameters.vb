' Copies the graph settings shown in this form's controls into the shared DataGraphSet object,
' then returns that object's serialized properties as a string. GraphParamsSave first empties
' DataGraphSet's five collections. It then picks one branch by FormUsageType and fills the
' properties and lists that apply to that kind of graph. Last, it sets AutoRun and calls
' GetProperties. Because Option Compare Text is on, string matches in Select Case, such as the
' "Inlet" and "Outlet" section names, ignore case.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns whatever DataGraphSet.GetProperties produces once the form's values are in place.
    ''' FormUsageType must already pick the graph kind, and that branch's controls must already be
    ''' filled, because only those controls are read.
    ''' </summary>
    Public Function GraphParamsSave() As String
        ' When a statement fails, for example a combo with no SelectedItem or a CInt on text that
        ' is not a number, that statement is skipped and the method goes on. The method returns a
        ' string even when some properties were not set.
        On Error Resume Next

        'saves the form values to the DataGraphSet class object
        DataGraphSet.List1.Clear()
        ' Only the collections are reset here. Scalar properties such as FlowRateStart and
        ' ShowMaxMin keep the values from earlier calls unless the chosen branch writes them
        ' again.
        DataGraphSet.List2.Clear()
        DataGraphSet.List3.Clear()
        DataGraphSet.Parameters.Clear()
        DataGraphSet.Multiparams.Clear()
        ' Each case writes its own graph type into GraphType. A FormUsageType that matches no case
        ' leaves all collections empty, but AutoRun is still set and the properties are still
        ' returned.
        Select Case FormUsageType
            Case formusageEnum.formusageGraphGradeline
                DataGraphSet.GraphType = formusageEnum.formusageGraphGradeline
                DataGraphSet.PathType = cmb_GradelinePathType.SelectedIndex
                ' List1 receives the Value of each checked pipe item, in the order the list
                ' returns its checked items.
                For Each ListItem As AFTListItem In chklst_GradelinePipes.CheckedItems
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                ' Row 0 is skipped. A row is taken when its column-0 cell reads as checked, and
                ' its column-1 text is stored. For example, with Rows = 4 the loop reads rows 1 to
                ' 3.
                For i As Integer = 1 To GRD_GradelinePipes.Rows - 1
                    If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then
                        DataGraphSet.List2.Add(GRD_GradelinePipes.TextMatrix(i, 1))
                    End If
                Next i
                For Each ListItem As AFTListItem In chklst_GradelineParameters.CheckedItems
                    DataGraphSet.Parameters.Add(ListItem.Value)
                Next
                ' Both max and min checked gives 1, max alone gives 2, min alone gives 3, and
                ' neither gives 0.
                If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                    DataGraphSet.ShowMaxMin = 1
                ElseIf chk_GradelineMax.Checked Then
                    DataGraphSet.ShowMaxMin = 2
                ElseIf chk_GradelineMin.Checked Then
                    DataGraphSet.ShowMaxMin = 3
                Else
                    DataGraphSet.ShowMaxMin = 0
                End If
                ' Option buttons map to 0 for none, 1 for output and 2 for solver. If none of the
                ' three is checked, ShowAnimationUsing keeps its previous value.
                If OPT_GradelineAnimateNone.Checked Then
                    DataGraphSet.ShowAnimationUsing = 0
                ElseIf OPT_GradelineAnimateOutput.Checked Then
                    DataGraphSet.ShowAnimationUsing = 1
                ElseIf OPT_GradelineAnimateSolver.Checked Then
                    DataGraphSet.ShowAnimationUsing = 2
                End If
                DataGraphSet.ShowSteadyState = chk_GradelineSteadyState.Checked
                DataGraphSet.ShowDesignAlerts = chk_GradelineDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_GradelineXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_GradelineYUnits.AFTListSelectedNameText()
                ' In this branch FlowType holds the animation time-unit index, not a flow type.
                DataGraphSet.FlowType = cmb_GradelineAnimationTimeUnits.SelectedIndex

            Case formusageEnum.formusageGraphProfile
                DataGraphSet.GraphType = formusageEnum.formusageGraphProfile
                DataGraphSet.PathType = cmb_ProfilePathType.SelectedIndex
                For Each ListItem As AFTListItem In chklst_ProfilePipes.CheckedItems
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                For i As Integer = 1 To GRD_ProfilePipes.Rows - 1
                    If GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then
                        DataGraphSet.List2.Add(GRD_ProfilePipes.TextMatrix(i, 1))
                    End If
                Next i
                ' Parameters gets exactly two entries by position: the Y1 parameter first, then
                ' the Y2 parameter.
                DataGraphSet.Parameters.Add(cmb_ProfileParameters.AFTListSelectedValue())
                DataGraphSet.Parameters.Add(cmb_ProfileParametersY2.AFTListSelectedValue())

                'format the Parameter variables
                DataGraphSet.ShowMaxMin = cmb_ProfileMaxMin.SelectedIndex
                ' Same 0/1/2 animation encoding as the gradeline branch, with the same rule that
                ' the old value stays when no option is checked.
                If opt_ProfileAnimateNone.Checked Then
                    DataGraphSet.ShowAnimationUsing = 0
                ElseIf Opt_ProfileAnimateOutput.Checked Then
                    DataGraphSet.ShowAnimationUsing = 1
                ElseIf Opt_ProfileAnimateSolver.Checked Then
                    DataGraphSet.ShowAnimationUsing = 2
                End If
                DataGraphSet.ShowSteadyState = chk_ProfileSteadyState.Checked
                DataGraphSet.ShowDesignAlerts = chk_ProfileDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_ProfileXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_ProfileYUnits.AFTListSelectedNameText()
                ' List3 holds the Y2 units as the combo's selected value. X and Y units are stored
                ' as name text instead.
                DataGraphSet.List3.Add(cmb_ProfileY2Units.AFTListSelectedValue())

                ' Each graph the parameter tree returns is appended to Multiparams in the order
                ' GetGraphs yields them.
                For Each Graph As GraphMultiParms In tvw_ProfileParameters.GetGraphs
                    DataGraphSet.Multiparams.Add(Graph)
                Next

                DataGraphSet.FlowType = cmb_ProfileAnimationTimeUnits.SelectedIndex

            Case formusageEnum.formusageGraphSlurrySystemCurve
                DataGraphSet.GraphType = formusageEnum.formusageGraphSlurrySystemCurve
                DataGraphSet.FlowRateStart = txt_SlurryStart.Text
                DataGraphSet.FlowRateEnd = txt_SlurryEnd.Text
                ' SelectedItem.value is read late-bound. With no item selected, this statement
                ' fails and is skipped, so DataPointPerCurve keeps its old value.
                DataGraphSet.DataPointPerCurve = cmb_SlurryDataPoints.SelectedItem.value
                ' The water-curve checkbox is stored in ShowIndividualPumpCurves and the
                ' pump-curve checkbox in ShowEfficiencyCurve. Code that reads these fields must go
                ' by GraphType.
                DataGraphSet.ShowIndividualPumpCurves = chk_SlurryShowWaterCurve.Checked
                DataGraphSet.ShowEfficiencyCurve = chk_SlurryShowPumpCurve.Checked
                DataGraphSet.List1.Add(cmb_SlurryFlowParameter.SelectedItem.value)
                ' The pressure parameter is converted with CInt before it is stored. List1 holds
                ' the flow parameter as its raw item value.
                DataGraphSet.Parameters.Add(CInt(cmb_SlurryPressureParameter.SelectedItem.value))
                DataGraphSet.XUnits = cmb_SlurryXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_SlurryYUnits.AFTListSelectedNameText()

            Case formusageEnum.formusageGraphSolutions
                DataGraphSet.GraphType = formusageEnum.formusageGraphSolutions
                ' ComponentsFilter and ParameterFilter store combo indexes. The checked items are
                ' stored as values in List1 and Parameters.
                DataGraphSet.ComponentsFilter = cmb_SolutionsComponentsFilter.SelectedIndex
                For Each ListItem As AFTListItem In chklst_SolutionsComponents.CheckedItems
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                DataGraphSet.ParameterFilter = cmb_SolutionsParameter.SelectedIndex
                For Each ListItem As AFTListItem In chklst_SolutionsParameters.CheckedItems
                    DataGraphSet.Parameters.Add(ListItem.Value)
                Next
                DataGraphSet.XUnits = cmb_SolutionsXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_SolutionsYUnits.AFTListSelectedNameText()

            Case formusageEnum.formusageGraphSystemCurve
                DataGraphSet.GraphType = formusageEnum.formusageGraphSystemCurve
                DataGraphSet.FlowType = cmb_SystemFlowType.SelectedIndex
                DataGraphSet.PressureType = cmb_SystemPressureType.SelectedIndex
                DataGraphSet.SearchMethod = cmb_SystemSearchMethod.SelectedIndex
                DataGraphSet.FlowRateStart = txt_SystemFlowStart.Text
                DataGraphSet.FlowRateEnd = txt_SystemFlowEnd.Text
                ' Only one junction is stored, as the single entry of List1.
                DataGraphSet.List1.Add(cmb_SystemJunctions.SelectedItem.value)
                DataGraphSet.AllowValveStateChanges = chk_SystemValveStateChanges.Checked
                ' Here DataPointPerCurve is the combo's SelectedIndex. The slurry and
                ' pump-versus-system branches store the selected item's value instead.
                DataGraphSet.DataPointPerCurve = cmb_SystemDataPoints.SelectedIndex
                DataGraphSet.XUnits = cmb_SystemXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_SystemYUnits.AFTListSelectedNameText()

            Case formusageEnum.formusagePumpSystemCurve
                DataGraphSet.GraphType = formusageEnum.formusagePumpSystemCurve
                DataGraphSet.CurveType = cmb_PvSCurveType.SelectedIndex
                DataGraphSet.FlowType = cmb_PVSFlowType.SelectedIndex
                DataGraphSet.PressureType = cmb_PvSPressureType.SelectedIndex
                DataGraphSet.ShowPumpPipingLosses = chk_PVSSowPumpPipingLosses.Checked
                DataGraphSet.ShowUnCorrectedCurves = chk_PVSShowUnCorrectedCurves.Checked
                DataGraphSet.ShowPumpCurveAtFullSpeed = chk_PVSShowPumpCurveAtFullSpeed.Checked
                DataGraphSet.ShowPOR = chk_PVSShowPOR.Checked
                DataGraphSet.ShowAOR = chk_PVSShowAOR.Checked
                ' Both paths store the typed start and end values. Only FlowRateAuto differs, so a
                ' manual range the user entered is kept even when automatic is chosen.
                If opt_PvSFlowRangeAutomatic.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = txt_PvSFlowStart.Text
                    DataGraphSet.FlowRateEnd = txt_PvSFlowEnd.Text
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = txt_PvSFlowStart.Text
                    DataGraphSet.FlowRateEnd = txt_PvSFlowEnd.Text
                End If
                ' Each selected single pump is stored as its value, a caret, then the pump's
                ' GroupSelected. For example, value 7 with group "2" gives "7^2".
                For Each ListItem As AFTListItem In lst_PvSSinglePumps.SelectedItems
                    ' The group comes from the PumpData entry whose index
                    ' GetPumpDataIndexFromJctTag returns for this item's value.
                    Dim groupselected As String = PumpData(GetPumpDataIndexFromJctTag(ListItem.Value)).GroupSelected
                    DataGraphSet.List1.Add(ListItem.Value & "^" & groupselected)
                Next
                ' Multiple-pump entries use the same "value^group" form but go to List2, so single
                ' and multiple pumps stay apart.
                For Each ListItem As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                    Dim groupselected As String = PumpData(GetPumpDataIndexFromJctTag(ListItem.Value)).GroupSelected
                    DataGraphSet.List2.Add(ListItem.Value & "^" & groupselected)
                Next
                ' Checked control valves go to List3 as plain values, with no group suffix.
                For Each ListItem As AFTListItem In chklst_PvSControlValves.CheckedItems
                    DataGraphSet.List3.Add(ListItem.Value)
                Next
                DataGraphSet.AllowValveStateChanges = chk_PvSValveStateChanges.Checked
                DataGraphSet.GenerationMethod = cmb_PvSGenerationMethod.SelectedIndex
                DataGraphSet.ShowIndividualPumpCurves = chk_PvSShowIndividualPumpCurves.Checked
                DataGraphSet.ShowAllCompositeCombinations = chk_PvSShowCompositePumpCurves.Checked
                DataGraphSet.ShowEfficiencyCurve = chk_PvSShowCompositeEfficiencyCurve.Checked
                DataGraphSet.DataPointPerCurve = cmb_PvSDataPoints.SelectedItem.value
                DataGraphSet.XUnits = cmb_PvSXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_PvSYUnits.AFTListSelectedNameText()

            Case formusageEnum.formusageTransientWHForceData
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHForceData
                For Each ListItem As AFTListItem In chklst_Forces.CheckedItems
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                ' FlowRateStart and FlowRateEnd hold the force time range here. FlowRateAuto
                ' records whether all times were chosen.
                If opt_StartStoptimeForce_AllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = txt_StartTimeForce.Text
                    DataGraphSet.FlowRateEnd = txt_Stoptimeforce.Text
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = txt_StartTimeForce.Text
                    DataGraphSet.FlowRateEnd = txt_Stoptimeforce.Text
                End If
                ' The momentum checkbox is stored in ShowDesignAlerts and the friction checkbox in
                ' ShowSteadyState.
                DataGraphSet.ShowDesignAlerts = chk_ForcesComponentsMomentum.Checked
                DataGraphSet.ShowSteadyState = chk_ForcesComponentsFriction.Checked
                DataGraphSet.XUnits = cmb_XUnits_Forces.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_YUnits_Forces.AFTListSelectedNameText()
                ' List2 holds the Y2 units as the combo's selected value.
                DataGraphSet.List2.Add(cmb_YUnits_ForcesY2.AFTListSelectedValue())

            Case formusageEnum.formusageTransientWHJctData
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHJctData
                ' Every item in the junction list is stored, whether or not it is selected.
                For Each ListItem As AFTListItem In lst_TransientJunctions.Items
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                If opt_TransientJunctionsTimeAllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    ' Val reads the leading number and accepts only a period as the decimal mark.
                    ' For example, "12.5s" gives 12.5 and "abc" gives 0.
                    DataGraphSet.FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                End If
                ' Parameters holds the Y1 parameter and then the Y2 parameter, by position.
                DataGraphSet.Parameters.Add(cmb_TransientJunctionsParameter.AFTListSelectedValue())
                DataGraphSet.Parameters.Add(cmb_TransientJunctionsParameterY2.AFTListSelectedValue())
                DataGraphSet.ShowDesignAlerts = chk_TransientJunctionsDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_TransientJunctionsXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_TransientJunctionsYUnits.AFTListSelectedNameText()
                DataGraphSet.List2.Add(cmb_TransientJunctionsY2Units.AFTListSelectedValue())
                ' Tree graphs are appended after the two plain parameters have been stored.
                For Each Graph As GraphMultiParms In tvw_TransientJunctionParameters.GetGraphs
                    DataGraphSet.Multiparams.Add(Graph)
                Next

            Case formusageEnum.formusageTransientWHPipeData
                'perform the string formatting here...so not to need to do so in the graph sender.
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHPipeData
                ' Each item's Name is split on a tab into a pipe label and a section. Items that
                ' do not split into exactly two parts are left out.
                For Each ListItem As AFTListItem In lst_TransientPipeSections.Items
                    Dim StrArray() As String = ListItem.Name.Split(vbTab)
                    Dim Location As String = ""
                    If StrArray.Length = 2 Then
                        ' For example, "P12" with "Inlet" gives "pi000012" and with "Outlet" gives
                        ' "pe000012". With section "3" it gives "po000012s3". Format pads to six
                        ' digits and does not cut longer numbers.
                        Select Case StrArray(1)
                            Case "Inlet" ' Inlet Section
                                ' Replace here is the string method, so only an uppercase "P" is
                                ' removed before CInt reads the number.
                                Location = "pi" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000")
                            Case "Outlet"
                                Location = "pe" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000")
                            Case Else
                                Location = "po" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000") & "s" & StrArray(1).Trim
                        End Select
                        DataGraphSet.List1.Add(Location)
                    End If
                Next
                If opt_TransientPipeStartStoptimeAllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientPipeStoptime.Text)
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientPipeStoptime.Text)
                End If
                ' The same two-entry Parameters layout as the junction branch, Y1 first and then
                ' Y2.
                DataGraphSet.Parameters.Add(cmb_TransientPipeParameters.AFTListSelectedValue())
                DataGraphSet.Parameters.Add(cmb_TransientPipeParametersY2.AFTListSelectedValue())
                DataGraphSet.ShowDesignAlerts = CHK_TransientPipeDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_TransientPipeXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_TransientPipeYUnits.AFTListSelectedNameText()
                DataGraphSet.List2.Add(cmb_TransientPipeYUnitsY2.AFTListSelectedValue())
                For Each Graph As GraphMultiParms In tvw_TransientPipeParameters.GetGraphs
                    DataGraphSet.Multiparams.Add(Graph)
                Next

            Case formusageEnum.formusageTransientXTSData
                DataGraphSet.GraphType = formusageEnum.formusageTransientXTSData
                ' Unlike the gradeline and profile branches, PathType takes the combo's selected
                ' value, not its index.
                DataGraphSet.PathType = cmb_XTSTypes.AFTListSelectedValue()
                For Each ListItem As AFTListItem In chklst_XTSObjects.CheckedItems
                    DataGraphSet.List1.Add(ListItem.Value)
                Next
                ' The all-times path parses the text with Val. The other path assigns the raw text
                ' to the same properties.
                If opt_XTSTimeRange_AllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = Val(txt_XTSTimeRangeStart.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_XTSTimeRangeStop.Text)
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = txt_XTSTimeRangeStart.Text
                    DataGraphSet.FlowRateEnd = txt_XTSTimeRangeStop.Text
                End If

                ' ParameterFilter stores the filter index. Parameters gets a single Y parameter,
                ' and any more come from the tree as Multiparams.
                DataGraphSet.ParameterFilter = cmb_XTSParameterFilter.SelectedIndex
                DataGraphSet.Parameters.Add(cmb_XTSParameterY.AFTListSelectedValue)
                DataGraphSet.XUnits = cmb_XTSXUnits.AFTListSelectedNameText()
                DataGraphSet.YUnits = cmb_XTSYUnits.AFTListSelectedNameText()

                For Each Graph As GraphMultiParms In tvw_XTSParameters.GetGraphs
                    DataGraphSet.Multiparams.Add(Graph)
                Next

            Case formusageEnum.formusagePFA
                DataGraphSet.GraphType = formusageEnum.formusagePFA
                ' Station names are turned into pipe location codes by the same pi/pe/po rules as
                ' the transient pipe branch.
                For Each ListItem As AFTListItem In lst_PFAPipeStationSelected.Items
                    Dim StrArray() As String = ListItem.Name.Split(vbTab)
                    Dim Location As String = ""
                    If StrArray.Length = 2 Then
                        Select Case StrArray(1)
                            Case "Inlet" ' Inlet Section
                                Location = "pi" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000")
                            Case "Outlet"
                                Location = "pe" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000")
                            Case Else
                                Location = "po" & Format(CInt(StrArray(0).Trim.Replace("P", "")), "000000") & "s" & StrArray(1).Trim
                        End Select
                        DataGraphSet.List1.Add(Location)
                    End If
                Next
                ' The pressure units go to XUnits and the flow units to YUnits.
                DataGraphSet.XUnits = cmb_PFAPressureUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_PFAFlowUnits.AFTListSelectedNameText

        End Select


        ' AutoRun is set to True after every branch, including when no case matched.
        DataGraphSet.AutoRun = True
        ' The string returned reflects DataGraphSet as it stands now, including scalar values left
        ' over from earlier calls.
        Return DataGraphSet.GetProperties

    End Function

End Class
