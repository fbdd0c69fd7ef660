' Rebuilds the graph-definition form's controls from a serialized parameter string, so that a
' saved graph can be edited again. GraphParamsLoad passes the string to DataGraphSet.SetProperties
' and then reads only DataGraphSet's fields. It switches on the stored graph type, selects the
' matching tab, and pushes lists, parameters, units, time ranges and flags into that tab's
' controls. Several event handlers are called directly with Nothing arguments so that dependent
' lists are rebuilt before selections are applied to them. LoadingParams is True during the load
' and is cleared before validation, resizing and repainting. With Option Compare Text, every "="
' string comparison in this file ignores case, including the matches against grid text and row
' data.
Option Compare Text

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Callers must pass either an empty string, which leaves the form untouched, or a string at
    ''' least two characters long, because the first two characters are read before parsing. Most
    ''' per-item failures are caught and ignored, so one unknown id leaves that item unselected
    ''' while the rest of the graph still loads.
    ''' </summary>
    Public Sub GraphParamsLoad(ByVal s As String)
        Dim A As Integer
        Dim B As Integer

        ' The error text is cleared before either early exit, so a message from an earlier call
        ' never outlives a later load that succeeds or is skipped.
        GraphParamsLoadError = ""
        If s = "" Then Exit Sub
        ' A leading "-1" marks a parameter string whose generation failed. The method records the
        ' user-facing message and returns before LoadingParams or any control is touched.
        If s.Substring(0, 2) = "-1" Then
            GraphParamsLoadError = "There was an error loading the parameters for this graph. Please check your parameters and re-generate."
            Exit Sub
        End If
        ' This flag stays True across all the control changes below and is reset near the end,
        ' just before ValidateMe runs.
        LoadingParams = True

        ' From here on every value comes from DataGraphSet's parsed fields, not from s.
        DataGraphSet.SetProperties(s)

        mFormUsageType = DataGraphSet.GraphType

        ' A graph type not listed below selects no tab and loads no controls; it still gets the
        ' closing steps after End Select.
        Select Case DataGraphSet.GraphType
            Case formusageEnum.formusageGraphGradeline
                Me.tab_Specs.SelectedTabPage = Me.tab_Gradeline

                ' The grid must be built before its rows are unchecked and rechecked further down,
                ' because those loops walk its current Rows.
                SetupGradelineGrid(False)
                ' PathType is used directly as a combo index, so it must fall within the combo's
                ' item range.
                Me.cmb_GradelinePathType.SelectedIndex = DataGraphSet.PathType

                ' Every pipe is unchecked first, so only the pipes in List1 end up checked and
                ' selections from an earlier load do not remain.
                For A = 0 To Me.chklst_GradelinePipes.Items.Count - 1
                    Me.chklst_GradelinePipes.SetItemChecked(A, False)
                Next

                ' When Converted is set, List1 holds keys into PipeObj instead of pipe numbers.
                ' Each entry is replaced by that pipe's Number, so an entry "3" becomes
                ' PipeObj(3).Number, and the number is what the list lookup below expects.
                If DataGraphSet.Converted Then
                    For B = 0 To DataGraphSet.List1.Count - 1
                        DataGraphSet.List1.Item(B) = PipeObj(DataGraphSet.List1.Item(B)).Number
                    Next B
                End If

                Dim i As Integer
                Dim C As String

                ' Each entry is parsed with CInt and located in the checked list. An entry that
                ' cannot be parsed or located raises an exception that is swallowed, so that pipe
                ' simply stays unchecked.
                For Each C In DataGraphSet.List1
                    Try
                        Me.chklst_GradelinePipes.SetItemChecked(Me.chklst_GradelinePipes.AFTListGetIndex(CInt(C)), True)
                    Catch ex As Exception
                    End Try
                Next
                ' Column 0 holds the check state. Rows from 1 upward are cleared before the List2
                ' names are matched.
                For i = 1 To Me.GRD_GradelinePipes.Rows - 1
                    Me.GRD_GradelinePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = C1.Win.C1FlexGrid.CheckEnum.Unchecked
                Next
                Dim D As String
                ' Each List2 name is compared, trimmed and uppercased, against column 1 of every
                ' row. Every matching row is checked, so duplicate names in the grid are all
                ' selected, at a cost of rows times entries comparisons.
                For Each D In DataGraphSet.List2
                    For i = 1 To Me.GRD_GradelinePipes.Rows - 1
                        If Me.GRD_GradelinePipes.TextMatrix(i, 1).ToUpper.Trim = D.ToUpper.Trim Then
                            Me.GRD_GradelinePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked
                        End If
                    Next
                Next

                Dim E As String
                ' Parameters follow the same pattern as the pipes: clear all, then check each id
                ' that parses and is found, ignoring the rest.
                For A = 0 To Me.chklst_GradelineParameters.Items.Count - 1
                    Me.chklst_GradelineParameters.SetItemChecked(A, False)
                Next

                For Each E In DataGraphSet.Parameters
                    Try
                        Me.chklst_GradelineParameters.SetItemChecked(Me.chklst_GradelineParameters.AFTListGetIndex(CInt(E)), True)
                    Catch ex As Exception
                    End Try
                Next

                ' Max/min, animation and steady-state settings are restored only for the two
                ' transient analysis types. Any other analysis forces steady state on, max and min
                ' off, and no animation, whatever was saved.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    ' ShowMaxMin encodes both curves as 1, maximum only as 2 and minimum only as
                    ' 3. Any other value, including 0, turns both off.
                    Select Case DataGraphSet.ShowMaxMin
                        Case 1
                            Me.chk_GradelineMax.Checked = True
                            Me.chk_GradelineMin.Checked = True
                        Case 2
                            Me.chk_GradelineMax.Checked = True
                            Me.chk_GradelineMin.Checked = False
                        Case 3
                            Me.chk_GradelineMax.Checked = False
                            Me.chk_GradelineMin.Checked = True
                        Case Else
                            Me.chk_GradelineMax.Checked = False
                            Me.chk_GradelineMin.Checked = False
                    End Select
                    ' The values 0, 1 and 2 map to none, output and solver. Any other value leaves
                    ' the animation options as they already were.
                    Select Case DataGraphSet.ShowAnimationUsing
                        Case 0
                            Me.OPT_GradelineAnimateNone.Checked = True
                        Case 1
                            Me.OPT_GradelineAnimateOutput.Checked = True
                        Case 2
                            Me.OPT_GradelineAnimateSolver.Checked = True
                    End Select
                    ' Steady state is cleared first and then restored only for the WH analysis, so
                    ' under XTS it always ends unchecked.
                    Me.chk_GradelineSteadyState.Checked = False
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        Me.chk_GradelineSteadyState.Checked = DataGraphSet.ShowSteadyState
                    End If
                Else
                    Me.chk_GradelineSteadyState.Checked = True
                    Me.chk_GradelineMax.Checked = False
                    Me.chk_GradelineMin.Checked = False
                    Me.OPT_GradelineAnimateNone.Checked = True
                End If
                Me.chk_GradelineDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts
                ' Units may be stored either as a numeric id or as text, and IsNumeric chooses the
                ' overload. For example, "5" selects by AFTListSetSelectedItem(5), while a
                ' non-numeric name goes to the string overload. The same branching recurs for
                ' every tab below.
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_GradelineXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_GradelineXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_GradelineYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_GradelineYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' Here FlowType holds the animation time-unit index. Zero means use
                ' TransientControl.TimeUnits by value; any other value is applied directly as
                ' SelectedIndex.
                If DataGraphSet.FlowType = 0 Then
                    Me.cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits)
                Else
                    Me.cmb_GradelineAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                End If

            Case formusageEnum.formusageGraphProfile
                Me.tab_Specs.SelectedTabPage = Me.tab_Profile

                ' The profile grid is built before its check boxes are reset and matched further
                ' down.
                SetupProfileGrid()
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    ' On this tab ShowMaxMin is used directly as the combo index. The same index
                    ' is decoded later as 0 none, 1 both, 2 max only and 3 min only.
                    Me.cmb_ProfileMaxMin.SelectedIndex = DataGraphSet.ShowMaxMin
                    Select Case DataGraphSet.ShowAnimationUsing
                        Case 0
                            Me.opt_ProfileAnimateNone.Checked = True
                        Case 1
                            ' Output animation is chosen only when at least one of the
                            ' station-output flags is set; otherwise a saved output choice falls
                            ' back to the solver option.
                            If AllStationsInOutput = True Or SomeStationsInOutput = True Then
                                Me.Opt_ProfileAnimateOutput.Checked = True
                            Else
                                Me.Opt_ProfileAnimateSolver.Checked = True
                            End If
                        Case 2
                            Me.Opt_ProfileAnimateSolver.Checked = True
                        Case Else
                            Me.opt_ProfileAnimateNone.Checked = True
                    End Select
                    Me.chk_ProfileSteadyState.Checked = False
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        Me.chk_ProfileSteadyState.Checked = DataGraphSet.ShowSteadyState
                    End If
                Else
                    Me.chk_ProfileSteadyState.Checked = True
                    Me.cmb_ProfileMaxMin.SelectedIndex = 0
                    Me.opt_ProfileAnimateNone.Checked = True
                End If

                ' As on the gradeline tab, PathType is taken as a raw combo index.
                Me.cmb_ProfilePathType.SelectedIndex = DataGraphSet.PathType

                If DataGraphSet.Converted Then
                    For B = 0 To DataGraphSet.List1.Count - 1
                        DataGraphSet.List1.Item(B) = PipeObj(DataGraphSet.List1.Item(B)).Number
                    Next B
                End If

                Dim i As Integer
                ' This flag records whether any saved pipe could not be placed in the profile
                ' list, either because the lookup returned -1 or because it threw.
                Dim IsAnInvisiblePipe As Boolean = False
                Dim C As String

                For i = 0 To Me.chklst_ProfilePipes.Items.Count - 1
                    Me.chklst_ProfilePipes.SetItemChecked(i, False)
                Next

                For Each C In DataGraphSet.List1
                    Try
                        ' A return value of -1 is treated as "not in the list", so that pipe sets
                        ' the flag instead of being checked.
                        Dim ListGetIndexValue As Integer = Me.chklst_ProfilePipes.AFTListGetIndex(CInt(C))
                        If ListGetIndexValue = -1 Then
                            IsAnInvisiblePipe = True
                        Else
                            Me.chklst_ProfilePipes.SetItemChecked(ListGetIndexValue, True)
                        End If
                    Catch ex As Exception
                        IsAnInvisiblePipe = True
                    End Try
                Next

                ' When output animation is selected but some saved pipe was missing, the solver
                ' option is chosen instead. The list is then cleared and List1 applied again, and
                ' this time failures are ignored without setting the flag. The second pass runs
                ' after the option has changed, so it checks whatever the list holds at that
                ' point.
                If Me.Opt_ProfileAnimateOutput.Checked = True And IsAnInvisiblePipe = True Then
                    Me.Opt_ProfileAnimateSolver.Checked = True
                    For i = 0 To Me.chklst_ProfilePipes.Items.Count - 1
                        Me.chklst_ProfilePipes.SetItemChecked(i, False)
                    Next
                    For Each C In DataGraphSet.List1
                        Try
                            Me.chklst_ProfilePipes.SetItemChecked(Me.chklst_ProfilePipes.AFTListGetIndex(CInt(C)), True)
                        Catch ex As Exception
                        End Try
                    Next
                End If

                Dim D As String
                ' Rows from 1 upward are unchecked, with any failure on a row ignored. The
                ' matching loop below starts at row 0, so row 0 is also checked if its column-1
                ' text matches a List2 name.
                For i = 1 To Me.GRD_ProfilePipes.Rows - 1
                    Try
                        Me.GRD_ProfilePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = C1.Win.C1FlexGrid.CheckEnum.Unchecked
                    Catch ex As Exception
                    End Try
                Next

                For Each D In DataGraphSet.List2
                    For i = 0 To Me.GRD_ProfilePipes.Rows - 1
                        If Me.GRD_ProfilePipes.TextMatrix(i, 1).ToUpper.Trim = D.ToUpper.Trim Then
                            Me.GRD_ProfilePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked
                        End If
                    Next
                Next

                ' Parameters(0) is the Y1 parameter and Parameters(1), when present, is Y2. With
                ' only one entry, Y2 is set to -1 and the parameter label is collapsed. An empty
                ' Parameters list throws at Item(0), and the whole block is skipped, leaving both
                ' combos unchanged.
                Try
                    Me.cmb_ProfileParameters.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(0))
                    If DataGraphSet.Parameters.Count > 1 Then
                        Me.cmb_ProfileParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(1))
                    Else
                        Me.cmb_ProfileParametersY2.AFTListSetSelectedItem(-1)
                        Me.lbl_ProfileParameter.AFTCollapse = True
                    End If
                Catch ex As Exception
                End Try

                Me.chk_ProfileDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_ProfileXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_ProfileXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_ProfileYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_ProfileYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' This follows the gradeline rule: a FlowType of zero takes
                ' TransientControl.TimeUnits, and any other value becomes the time-unit combo
                ' index.
                If DataGraphSet.FlowType = 0 Then
                    Me.cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits)
                Else
                    Me.cmb_ProfileAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                End If

                ' A saved graph with no Multiparams entry gets one built from the controls just
                ' loaded. This means SetGraphs below always receives at least one entry for the
                ' profile tab.
                If DataGraphSet.Multiparams.Count = 0 Then
                    Dim oGraphMultiParms As New GraphMultiParms
                    oGraphMultiParms.Y1 = Me.cmb_ProfileParameters.AFTListSelectedValue
                    oGraphMultiParms.Y1Show = True
                    oGraphMultiParms.Y1Units = Me.cmb_ProfileYUnits.AFTListSelectedNameText
                    oGraphMultiParms.Y1DesignAlerts = Me.chk_ProfileDesignAlerts.Checked
                    oGraphMultiParms.Y1SteadyState = Me.chk_ProfileSteadyState.Checked
                    ' This decodes the max/min combo index into two flags: 0 gives none, 1 both, 2
                    ' maximum only and 3 minimum only. Any other index leaves the flags at the
                    ' GraphMultiParms defaults.
                    Select Case Me.cmb_ProfileMaxMin.SelectedIndex
                        Case 0
                            oGraphMultiParms.Y1Maximum = False
                            oGraphMultiParms.Y1Minimum = False
                        Case 1
                            oGraphMultiParms.Y1Maximum = True
                            oGraphMultiParms.Y1Minimum = True
                        Case 2
                            oGraphMultiParms.Y1Maximum = True
                            oGraphMultiParms.Y1Minimum = False
                        Case 3
                            oGraphMultiParms.Y1Maximum = False
                            oGraphMultiParms.Y1Minimum = True
                    End Select

                    ' Y2 takes the same design-alert, steady-state and max/min settings as Y1.
                    ' Only the parameter and units differ, and the units come from the Y2 units
                    ' combo's current selection.
                    oGraphMultiParms.Y2 = Me.cmb_ProfileParametersY2.AFTListSelectedValue
                    oGraphMultiParms.Y2Show = True
                    oGraphMultiParms.Y2Units = Me.cmb_ProfileY2Units.AFTListSelectedNameText
                    oGraphMultiParms.Y2DesignAlerts = Me.chk_ProfileDesignAlerts.Checked
                    oGraphMultiParms.Y2SteadyState = Me.chk_ProfileSteadyState.Checked
                    Select Case Me.cmb_ProfileMaxMin.SelectedIndex
                        Case 0
                            oGraphMultiParms.Y2Maximum = False
                            oGraphMultiParms.Y2Minimum = False
                        Case 1
                            oGraphMultiParms.Y2Maximum = True
                            oGraphMultiParms.Y2Minimum = True
                        Case 2
                            oGraphMultiParms.Y2Maximum = True
                            oGraphMultiParms.Y2Minimum = False
                        Case 3
                            oGraphMultiParms.Y2Maximum = False
                            oGraphMultiParms.Y2Minimum = True
                    End Select
                    DataGraphSet.Multiparams.Add(oGraphMultiParms)
                End If

                ' The tree is given the whole list, either as loaded from the string or as just
                ' built, and it drives the profile's plotted series.
                Me.tvw_ProfileParameters.SetGraphs(DataGraphSet.Multiparams)


            Case formusageEnum.formusageGraphSlurrySystemCurve
                Me.tab_Specs.SelectedTabPage = Me.tab_SlurrySystem
                ' DataPointPerCurve is matched by value in the combo, not used as an index.
                Me.cmb_SlurryDataPoints.AFTListSetSelectedItem(DataGraphSet.DataPointPerCurve)
                ' On this tab the shared flags are reused. ShowIndividualPumpCurves holds the
                ' water-curve option and ShowEfficiencyCurve holds the pump-curve option.
                Me.chk_SlurryShowWaterCurve.Checked = DataGraphSet.ShowIndividualPumpCurves
                Me.chk_SlurryShowPumpCurve.Checked = DataGraphSet.ShowEfficiencyCurve
                Dim C As String
                ' Only the first List1 entry is used, because of the Exit For. An empty list
                ' leaves the flow parameter unchanged. The entry is looked up as text, not parsed
                ' to an integer.
                For Each C In DataGraphSet.List1
                    Me.cmb_SlurryFlowParameter.SelectedIndex = Me.cmb_SlurryFlowParameter.AFTListGetIndex(C)
                    Exit For
                Next

                Dim E As String
                ' Likewise, only the first parameter sets the pressure parameter, and an empty
                ' Parameters list leaves it as it was.
                For Each E In DataGraphSet.Parameters
                    Me.cmb_SlurryPressureParameter.SelectedIndex = Me.cmb_SlurryPressureParameter.AFTListGetIndex(E)
                    Exit For
                Next
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_SlurryXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_SlurryXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_SlurryYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_SlurryYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' The stored flow range is written back as text. CStr formats it with the current
                ' culture.
                Me.txt_SlurryStart.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_SlurryEnd.Text = CStr(DataGraphSet.FlowRateEnd)

            Case formusageEnum.formusageGraphSolutions
                Me.tab_Specs.SelectedTabPage = Me.tab_Solutions

                ' ComponentsFilter both selects the filter entry and decides the component kind.
                ' Zero means pipes, so conversion uses PipeObj; any other value means junctions,
                ' so conversion uses JctObj.
                Me.cmb_SolutionsComponentsFilter.SelectedIndex = DataGraphSet.ComponentsFilter
                ' The mapping runs only when Converted is set, replacing each stored key with the
                ' Number of that pipe or junction, as on the gradeline tab.
                If DataGraphSet.Converted Then
                    If DataGraphSet.ComponentsFilter = 0 Then
                        For B = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1.Item(B) = PipeObj(DataGraphSet.List1.Item(B)).Number
                        Next B
                    Else
                        For B = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1.Item(B) = JctObj(DataGraphSet.List1.Item(B)).Number
                        Next B
                    End If
                End If

                For A = 0 To Me.chklst_SolutionsComponents.Items.Count - 1
                    Me.chklst_SolutionsComponents.SetItemChecked(A, False)
                Next

                Dim C As String
                ' Component ids are looked up as strings here, and an id that is not found or that
                ' fails is ignored.
                For Each C In DataGraphSet.List1
                    Try
                        Me.chklst_SolutionsComponents.SetItemChecked(Me.chklst_SolutionsComponents.AFTListGetIndex(C), True)
                    Catch ex As Exception
                    End Try
                Next

                ' ParameterFilter is a raw combo index.
                Me.cmb_SolutionsParameter.SelectedIndex = DataGraphSet.ParameterFilter

                Dim E As String
                For A = 0 To Me.chklst_SolutionsParameters.Items.Count - 1
                    Me.chklst_SolutionsParameters.SetItemChecked(A, False)
                Next

                ' Each parameter is checked and also made the selected item. After the loop, the
                ' last parameter that was found is the one selected.
                For Each E In DataGraphSet.Parameters
                    Try
                        Me.chklst_SolutionsParameters.SetItemChecked(Me.chklst_SolutionsParameters.AFTListGetIndex(CInt(E)), True)
                        Me.chklst_SolutionsParameters.SelectedIndex = Me.chklst_SolutionsParameters.AFTListGetIndex(CInt(E))
                    Catch ex As Exception
                    End Try
                Next
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_SolutionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_SolutionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_SolutionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_SolutionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If

            Case formusageEnum.formusageGraphSystemCurve
                Me.tab_Specs.SelectedTabPage = Me.tab_SystemCurve

                ' FlowType, PressureType and SearchMethod are all used as raw combo indices, so
                ' each must lie within its combo's item count.
                Me.cmb_SystemFlowType.SelectedIndex = DataGraphSet.FlowType
                Me.cmb_SystemPressureType.SelectedIndex = DataGraphSet.PressureType
                Me.cmb_SystemSearchMethod.SelectedIndex = DataGraphSet.SearchMethod
                Me.txt_SystemFlowStart.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_SystemFlowEnd.Text = CStr(DataGraphSet.FlowRateEnd)


                Dim C As String
                ' Each entry is selected in turn in a single-selection combo, so only the last
                ' entry stays selected. No Try guards this loop, so an entry that CInt cannot
                ' parse raises out of the method.
                For Each C In DataGraphSet.List1
                    Me.cmb_SystemJunctions.AFTListSetSelectedItem(CInt(C))
                Next
                Me.chk_SystemValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                Me.cmb_SystemDataPoints.AFTListSetSelectedItem(DataGraphSet.DataPointPerCurve)

                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_SystemXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_SystemXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_SystemYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_SystemYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If

            Case formusageEnum.formusagePumpSystemCurve
                Me.tab_Specs.SelectedTabPage = Me.tab_PvS
                ' SelectedIndexChanged fires only when the index actually changes, so the handler
                ' is also called directly. This makes sure the controls that depend on the curve
                ' type are set up even when the stored type matches the current one.
                Me.cmb_PvSCurveType.SelectedIndex = DataGraphSet.CurveType
                Me.cmb_PvSCurveType_SelectedIndexChanged(Nothing, Nothing)

                Me.cmb_PVSFlowType.SelectedIndex = DataGraphSet.FlowType
                Me.cmb_PvSPressureType.SelectedIndex = DataGraphSet.PressureType
                Me.chk_PVSSowPumpPipingLosses.Checked = DataGraphSet.ShowPumpPipingLosses
                Me.chk_PVSShowUnCorrectedCurves.Checked = DataGraphSet.ShowUnCorrectedCurves
                Me.chk_PVSShowPumpCurveAtFullSpeed.Checked = DataGraphSet.ShowPumpCurveAtFullSpeed
                Me.chk_PVSShowPOR.Checked = DataGraphSet.ShowPOR
                Me.chk_PVSShowAOR.Checked = DataGraphSet.ShowAOR
                Dim item As String
                Dim items() As String
                ' An entry may carry a group as "tag^group". For example, "12^3" splits into "12"
                ' and "3": the pump whose junction tag is 12 gets GroupSelected "3", and tag 12 is
                ' selected in the single-pump list. A plain "12" only selects the tag.
                For Each item In DataGraphSet.List1
                    If item.Contains("^") Then
                        items = item.Split("^"c)
                        PumpData(GetPumpDataIndexFromJctTag(CInt(items(0)))).GroupSelected = items(1)
                        Me.lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(items(0))))
                    Else
                        Me.lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(item)))
                    End If
                Next
                Dim i As Integer
                ' All multiple-pump checks are cleared before List2 is applied. List2 uses the
                ' same "tag^group" format, with no Try around its lookups.
                For i = 0 To Me.chklst_PvSMultiplePumps.Items.Count - 1
                    Me.chklst_PvSMultiplePumps.SetItemChecked(i, False)
                Next
                For Each item In DataGraphSet.List2
                    If item.Contains("^") Then
                        items = item.Split("^"c)
                        PumpData(GetPumpDataIndexFromJctTag(CInt(items(0)))).GroupSelected = items(1)
                        Me.chklst_PvSMultiplePumps.SetItemChecked(Me.chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(items(0)))), True)
                    Else
                        Me.chklst_PvSMultiplePumps.SetItemChecked(Me.chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(item))), True)
                    End If
                Next
                For i = 0 To Me.chklst_PvSControlValves.Items.Count - 1
                    Me.chklst_PvSControlValves.SetItemChecked(i, False)
                Next
                ' Control valves are looked up by their text, and any entry that fails is ignored.
                For Each item In DataGraphSet.List3
                    Try
                        Me.chklst_PvSControlValves.SetItemChecked(Me.chklst_PvSControlValves.AFTListGetIndex(item), True)
                    Catch ex As Exception
                    End Try
                Next
                ' The multiple-pump handler runs only after every check has been applied, so it
                ' sees the final set of pumps.
                Me.chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
                Me.chk_PvSValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                Me.cmb_PvSGenerationMethod.SelectedIndex = DataGraphSet.GenerationMethod

                Me.chk_PvSShowIndividualPumpCurves.Checked = DataGraphSet.ShowIndividualPumpCurves
                Me.chk_PvSShowCompositePumpCurves.Checked = DataGraphSet.ShowAllCompositeCombinations
                Me.chk_PvSShowCompositeEfficiencyCurve.Checked = DataGraphSet.ShowEfficiencyCurve
                Me.cmb_PvSDataPoints.AFTListSetSelectedItem(DataGraphSet.DataPointPerCurve)

                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_PvSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_PvSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_PvSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_PvSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If

                ' FlowRateAuto picks the automatic or the user-entered flow range. The start and
                ' end values are written to their text boxes in both cases.
                If DataGraphSet.FlowRateAuto Then
                    Me.opt_PvSFlowRangeAutomatic.Checked = True
                Else
                    Me.opt_PvSFlowRangeUser.Checked = True
                End If
                Me.txt_PvSFlowStart.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_PvSFlowEnd.Text = CStr(DataGraphSet.FlowRateEnd)


            Case formusageEnum.formusageTransientWHForceData
                Me.tab_Specs.SelectedTabPage = Me.tab_Forces

                ' Running the "None" button handler clears every grid selection, so that only the
                ' List1 rows end up checked.
                Me.BTN_SelectGridPair_None_Click(Nothing, Nothing)

                Dim C As String
                ' Each entry is matched against a row's RowData or its column-1 text, and only the
                ' first matching row is checked. Because of Option Compare Text, the match ignores
                ' case.
                For Each C In DataGraphSet.List1
                    Dim i As Integer
                    For i = 1 To Me.GRD_ForcesGraphData.Rows - 1
                        If (Me.GRD_ForcesGraphData.RowData(i)).ToString = C Or (Me.GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, i, 1)).ToString = C Then
                            Me.GRD_ForcesGraphData.SetCellCheck(i, 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
                            Exit For
                        End If
                    Next
                Next
                ' The force check list is rebuilt only after all the grid checks are in place.
                SetForceCheckList()
                ' On this tab FlowRateAuto stands for "all times", and FlowRateStart and
                ' FlowRateEnd hold the start and stop times.
                If DataGraphSet.FlowRateAuto Then
                    Me.opt_StartStoptimeForce_AllTimes.Checked = True
                Else
                    Me.opt_StartStoptimeForce_UserSpecified.Checked = True
                End If
                Me.txt_StartTimeForce.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_Stoptimeforce.Text = CStr(DataGraphSet.FlowRateEnd)

                ' Two of the shared flags are reused here: ShowDesignAlerts holds the momentum
                ' option and ShowSteadyState holds the friction option.
                Me.chk_ForcesComponentsMomentum.Checked = DataGraphSet.ShowDesignAlerts
                Me.chk_ForcesComponentsFriction.Checked = DataGraphSet.ShowSteadyState
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_XUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_XUnits_Forces.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_YUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_YUnits_Forces.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' Y2 units are reset to -1 first. They are then set from List2(0) only when List2
                ' has entries, and any failure is ignored.
                Try
                    Me.cmb_YUnits_ForcesY2.AFTListSetSelectedItem(-1)
                    If DataGraphSet.List2.Count > 0 Then Me.cmb_YUnits_ForcesY2.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)))
                Catch ex As Exception
                End Try

            Case formusageEnum.formusageTransientWHJctData
                ' Layout stays suspended on both lists while junctions are added one by one, and
                ' is resumed only after the loop.
                Me.lst_TransientJunctionsSelect.SuspendLayout()
                Me.lst_TransientJunctions.SuspendLayout()

                Me.tab_Specs.SelectedTabPage = Me.tab_TransientJct

                ' BindStart and BindEnd are called back to back on the target list before any
                ' junctions are added.
                Me.lst_TransientJunctions.BindStart()
                Me.lst_TransientJunctions.BindEnd()

                Dim C As String
                ' Each saved junction is selected in the source list, and then the Add button
                ' handler runs as if clicked. The target list is therefore filled in List1's order
                ' by the same path a user takes.
                For Each C In DataGraphSet.List1
                    Me.lst_TransientJunctionsSelect.SelectedIndex = Me.lst_TransientJunctionsSelect.AFTListGetIndex(C)
                    Me.BTN_AddJunction_Click(Nothing, Nothing)
                Next

                ' After the adds, the first remaining source item is selected, if there is one.
                If Me.lst_TransientJunctionsSelect.Items.Count > 0 Then
                    Me.lst_TransientJunctionsSelect.SelectedIndex = 0
                End If

                Me.lst_TransientJunctionsSelect.ResumeLayout()
                Me.lst_TransientJunctions.ResumeLayout()

                ' As on the forces tab, FlowRateAuto means all times, and the start and end values
                ' hold the time range.
                If DataGraphSet.FlowRateAuto Then
                    Me.opt_TransientJunctionsTimeAllTimes.Checked = True
                Else
                    Me.opt_TransientJunctionsTimeUserSpecified.Checked = True
                End If
                Me.txt_TransientJunctionsStartTime.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_TransientJunctionsStoptime.Text = CStr(DataGraphSet.FlowRateEnd)

                Try
                    ' Parameters(0) sets Y1. A Parameters(1) of -1 means no Y2, which collapses
                    ' the Y1 label. With only one parameter, the Y2 combo goes to its first item
                    ' and the label also collapses. An empty Parameters list throws at Item(0), so
                    ' the whole block is skipped.
                    Me.cmb_TransientJunctionsParameter.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(0))
                    If DataGraphSet.Parameters.Count > 1 Then
                        If DataGraphSet.Parameters.Item(1) = -1 Then
                            Me.lbl_TransientJunctionsParameterY1.AFTCollapse = True
                        Else
                            Me.lbl_TransientJunctionsParameterY1.AFTCollapse = False
                        End If
                        Me.cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(1))
                    Else
                        Me.cmb_TransientJunctionsParameterY2.SelectedIndex = 0
                        Me.lbl_TransientJunctionsParameterY1.AFTCollapse = True
                    End If
                Catch ex As Exception
                End Try
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' Y2 units come from List2(0) when List2 is present, and a failed conversion or
                ' lookup is ignored.
                Try
                    If DataGraphSet.List2.Count > 0 Then
                        Me.cmb_TransientJunctionsY2Units.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)))
                    End If
                Catch ex As Exception
                End Try
                Me.chk_TransientJunctionsDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                ' If no Multiparams entry was saved, one Y1-only entry is built from the loaded
                ' controls. The junction parameter tree therefore always has at least one series.
                If DataGraphSet.Multiparams.Count = 0 Then
                    Dim oGraphMultiParms As New GraphMultiParms
                    oGraphMultiParms.Y1 = Me.cmb_TransientJunctionsParameter.AFTListSelectedValue
                    oGraphMultiParms.Y1Show = True
                    oGraphMultiParms.Y1Units = Me.cmb_TransientJunctionsYUnits.AFTListSelectedNameText
                    oGraphMultiParms.Y1DesignAlerts = Me.chk_TransientJunctionsDesignAlerts.Checked
                    DataGraphSet.Multiparams.Add(oGraphMultiParms)
                End If
                Me.tvw_TransientJunctionParameters.SetGraphs(DataGraphSet.Multiparams)

            Case formusageEnum.formusageTransientWHPipeData
                Me.tab_Specs.SelectedTabPage = Me.tab_TransientPipe

                ' Layout is suspended while the saved pipe sections are added, and resumed after
                ' the first item is selected.
                Me.lst_TransientPipeSections.SuspendLayout()
                Me.lst_TransientPipeSections.BindStart()
                Me.lst_TransientPipeSections.BindEnd()

                ' The List1 entries parsed below are read only after ConvertPipeList has run.
                ConvertPipeList()
                Dim C As String
                For Each C In DataGraphSet.List1
                    Try
                        ' Each entry has a two-character type, a six-digit pipe value and an
                        ' optional section suffix from position 8 onward. For example, "XX0000125"
                        ' gives type "XX", value 12 and section "5". If PipeIndexFromTag(12)
                        ' returned 7, the node key searched for would be "XX0000075". Entries
                        ' shorter than eight characters throw and are skipped.
                        Dim PipeIndex As Integer = CInt(C.Substring(2, 6))
                        Dim PipeType As String = C.Substring(0, 2)
                        Dim SectionNumber As String = ""
                        If C.Length > 8 Then
                            SectionNumber = C.Substring(8)
                        End If
                        Dim PipeTag As String = Format(WORKMOD.PipeIndexFromTag(PipeIndex), "000000")
                        Dim myTreeNode As Windows.Forms.TreeNode = FindTreeNodebyTag(Me.TVW_TransientPipeSelect, PipeType & PipeTag & SectionNumber, False)
                        ' A key with no matching tree node is skipped, so a pipe or section that
                        ' no longer exists does not stop the rest from loading.
                        If myTreeNode Is Nothing Then Continue For
                        AddNode(myTreeNode, Me.lst_TransientPipeSections)
                    Catch ex As Exception
                    End Try
                Next
                If Me.lst_TransientPipeSections.Items.Count > 0 Then
                    Me.lst_TransientPipeSections.SelectedIndex = 0
                End If
                Me.lst_TransientPipeSections.ResumeLayout()
                If DataGraphSet.FlowRateAuto Then
                    Me.opt_TransientPipeStartStoptimeAllTimes.Checked = True
                Else
                    Me.opt_TransientPipeStartStoptimeUserSpecified.Checked = True
                End If
                Me.txt_TransientPipeStartTime.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_TransientPipeStoptime.Text = CStr(DataGraphSet.FlowRateEnd)

                ' The parameters follow the junction-tab rule, except that a lone parameter sets
                ' Y2 to -1 instead of its first item.
                Try
                    Me.cmb_TransientPipeParameters.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(0))
                    If DataGraphSet.Parameters.Count > 1 Then
                        If DataGraphSet.Parameters.Item(1) = -1 Then
                            Me.lbl_TransientPipeParameterY1.AFTCollapse = True
                        Else
                            Me.lbl_TransientPipeParameterY1.AFTCollapse = False
                        End If
                        Me.cmb_TransientPipeParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters.Item(1))
                    Else
                        Me.cmb_TransientPipeParametersY2.AFTListSetSelectedItem(-1)
                        Me.lbl_TransientPipeParameterY1.AFTCollapse = True
                    End If
                Catch ex As Exception
                End Try
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_TransientPipeXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_TransientPipeXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_TransientPipeYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_TransientPipeYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If
                ' List2(0) is passed without CInt, so it goes to whichever overload matches its
                ' type. An empty List2 selects item 0.
                If DataGraphSet.List2.Count > 0 Then
                    Me.cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(DataGraphSet.List2(0))
                Else
                    Me.cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(0)
                End If
                Me.CHK_TransientPipeDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                ' As on the other transient tabs, an empty Multiparams list gets a single Y1 entry
                ' built from the loaded controls.
                If DataGraphSet.Multiparams.Count = 0 Then
                    Dim oGraphMultiParms As New GraphMultiParms
                    oGraphMultiParms.Y1 = Me.cmb_TransientPipeParameters.AFTListSelectedValue
                    oGraphMultiParms.Y1Show = True
                    oGraphMultiParms.Y1Units = Me.cmb_TransientPipeYUnits.AFTListSelectedNameText
                    oGraphMultiParms.Y1DesignAlerts = Me.CHK_TransientPipeDesignAlerts.Checked
                    DataGraphSet.Multiparams.Add(oGraphMultiParms)
                End If
                Me.tvw_TransientPipeParameters.SetGraphs(DataGraphSet.Multiparams)

            Case formusageEnum.formusageTransientXTSData
                Me.tab_Specs.SelectedTabPage = Me.tab_XTS

                ' PathType is reused as the XTS type and selected by value. The handler then runs
                ' directly so that the object list is rebuilt for that type before saved objects
                ' are checked against it.
                Me.cmb_XTSTypes.AFTListSetSelectedItem(DataGraphSet.PathType)
                Me.LST_TransientXTSTypes_SelectedIndexChanged(Nothing, Nothing)

                Dim i As Integer
                For i = 0 To Me.chklst_XTSObjects.Items.Count - 1
                    Me.chklst_XTSObjects.SetItemChecked(i, False)
                Next
                Dim C As String
                For Each C In DataGraphSet.List1
                    Try
                        Me.chklst_XTSObjects.SetItemChecked(Me.chklst_XTSObjects.AFTListGetIndex(C), True)
                    Catch ex As Exception
                    End Try
                Next
                ' FlowRateAuto again means all times, and FlowRateStart and FlowRateEnd hold the
                ' time range.
                If DataGraphSet.FlowRateAuto Then
                    Me.opt_XTSTimeRange_AllTimes.Checked = True
                Else
                    Me.opt_XTSTimeRange_UserSpecified.Checked = True
                End If

                Me.txt_XTSTimeRangeStart.Text = CStr(DataGraphSet.FlowRateStart)
                Me.txt_XTSTimeRangeStop.Text = CStr(DataGraphSet.FlowRateEnd)
                ' The parameter filter is set and its handler is run, so the Y-parameter combo is
                ' filled before the saved parameter is selected in it.
                Me.cmb_XTSParameterFilter.SelectedIndex = DataGraphSet.ParameterFilter
                Me.cmb_XTSParameterFilter_SelectedIndexChanged(Nothing, Nothing)

                Dim E As String
                ' Only the first saved parameter is applied, and an empty list leaves the combo as
                ' filled by the handler.
                For Each E In DataGraphSet.Parameters
                    Me.cmb_XTSParameterY.AFTListSetSelectedItem(CInt(E))
                    Exit For
                Next
                If IsNumeric(DataGraphSet.XUnits) Then
                    Me.cmb_XTSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits))
                Else
                    Me.cmb_XTSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                End If
                If IsNumeric(DataGraphSet.YUnits) Then
                    Me.cmb_XTSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits))
                Else
                    Me.cmb_XTSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)
                End If

                ' If no Multiparams entry was saved, a single Y1 entry is built from the parameter
                ' and units just loaded.
                If DataGraphSet.Multiparams.Count = 0 Then
                    Dim oGraphMultiParms As New GraphMultiParms
                    oGraphMultiParms.Y1 = Me.cmb_XTSParameterY.AFTListSelectedValue
                    oGraphMultiParms.Y1Show = True
                    oGraphMultiParms.Y1Units = Me.cmb_XTSYUnits.AFTListSelectedNameText
                    DataGraphSet.Multiparams.Add(oGraphMultiParms)
                End If
                Me.tvw_XTSParameters.SetGraphs(DataGraphSet.Multiparams)
            Case formusageEnum.formusagePFA
                Me.tab_Specs.SelectedTabPage = Me.tab_PFA

                ' Saved pipe stations are resolved with the same type, pipe and section key scheme
                ' as the transient pipe tab, and are added to the selected list while layout is
                ' suspended.
                Me.lst_PFAPipeStationSelected.SuspendLayout()
                Me.lst_PFAPipeStationSelected.BindStart()
                Me.lst_PFAPipeStationSelected.BindEnd()

                ConvertPipeList()
                Dim C As String
                For Each C In DataGraphSet.List1
                    Try
                        Dim PipeIndex As Integer = CInt(C.Substring(2, 6))
                        Dim PipeType As String = C.Substring(0, 2)
                        Dim SectionNumber As String = ""
                        If C.Length > 8 Then
                            SectionNumber = C.Substring(8)
                        End If
                        Dim PipeTag As String = Format(WORKMOD.PipeIndexFromTag(PipeIndex), "000000")
                        Dim myTreeNode As Windows.Forms.TreeNode = FindTreeNodebyTag(Me.tvw_PFAPipeStationSelect, PipeType & PipeTag & SectionNumber, False)
                        If myTreeNode Is Nothing Then Continue For
                        AddNode(myTreeNode, Me.lst_PFAPipeStationSelected)
                    Catch ex As Exception
                    End Try
                Next
                If Me.lst_PFAPipeStationSelected.Items.Count > 0 Then
                    Me.lst_PFAPipeStationSelected.SelectedIndex = 0
                End If
                Me.lst_PFAPipeStationSelected.ResumeLayout()
                ' On this tab XUnits holds the pressure units and YUnits holds the flow units.
                ' Both are passed as stored, without the IsNumeric branching used on the other
                ' tabs.
                Me.cmb_PFAPressureUnits.AFTListSetSelectedItem(DataGraphSet.XUnits)
                Me.cmb_PFAFlowUnits.AFTListSetSelectedItem(DataGraphSet.YUnits)

        End Select

        ' By this point List1 has been mapped where conversion applied. Clearing Converted stops a
        ' later load of the same DataGraphSet from mapping the resulting numbers a second time.
        DataGraphSet.Converted = False
        ' LoadingParams is reset before ValidateMe and ResizeMe run.
        LoadingParams = False
        ValidateMe()
        ResizeMe()
        ' The selected page and its first child control are invalidated so the newly loaded values
        ' are repainted. The page must have at least one child control for Controls(0) to exist.
        Me.tab_Specs.SelectedTabPage.Controls(0).Invalidate()
        Me.tab_Specs.SelectedTabPage.Invalidate()
    End Sub

End Class
