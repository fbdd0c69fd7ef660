' Event handlers that react when the user changes a selection in the graph-setup lists and combo
' boxes, and then refresh the controls that depend on it. Each parameter-combo handler works out
' from its sender whether it serves the Y or the Y2 pair. It reloads that pair's units list for
' the chosen parameter's unit type, and then tries to reselect the units that were showing before.
' The pump handlers reset the flow-range option and enable or disable the individual, composite
' and efficiency curve check boxes from the checked-pump count and the curve data. They finish
' through CheckPumpCurveAtFullSpeedAORPOR, which sets the full-speed, AOR and POR boxes. Most
' handlers raise the form's Dirty* flags, and many end with ValidateMe.
Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ' The following variable is used to suppress repetitive checking of the pump curve at full speed check box



    Private Sub chklst_PvSMultiplePumps_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_PvSMultiplePumps.SelectedIndexChanged
        ' While suppressPvSMultiplePumpsCheck is set, the handler returns before it changes any
        ' option, check box, button or dirty flag.
        If suppressPvSMultiplePumpsCheck Then
            Exit Sub
        End If

        Dim sel_idx As Integer

        ' GetOptionGD reports which option in the flow-range panel is active. Both -1 and 0 end
        ' with the automatic option checked, and 0 clears the panel first, while 1 to 4 keep the
        ' user's choice; for example, with option 2 active the range setting is left as it is.
        sel_idx = GetOptionGD(Me.pnl_PvSFlowRange)
        Select Case sel_idx
            Case -1
                ' No active options in pnl_PvSFlowRange - use automatic
                opt_PvSFlowRangeAutomatic.Checked = True
            Case 0
                ClearOptions(Me.pnl_PvSFlowRange)
                opt_PvSFlowRangeAutomatic.Checked = True
            Case 1, 2, 3, 4
                ' don't do anything for any of the other options
        End Select

        ' The curve type index picks the rules. Case 1 first requires pump curve data, and case 2
        ' applies the pump-count rules directly. Any other index leaves the three curve check
        ' boxes untouched.
        Select Case CInt(cmb_PvSCurveType.SelectedIndex)
            Case 1
                ' With no pump curve data, the generation method falls back to index 0 and all
                ' three curve boxes are disabled. Their check states are not changed on this path.
                If Not PumpCurveExists() Then
                    ' No Pump Curve data
                    cmb_PvSGenerationMethod.SelectedIndex = 0
                    chk_PvSShowIndividualPumpCurvesEnabled(False)
                    chk_PvSShowCompositePumpCurvesEnabled(False)
                    chk_PvSShowCompositeEfficiencyCurveEnabled(False)
                Else
                    ' Pump curve data exists
                    ' Check for identical posted pump curves
                    If CheckPumpCurvesIdentical() Then
                        chk_PvSShowIndividualPumpCurvesEnabled(True)
                    Else
                        chk_PvSShowIndividualPumpCurvesEnabled(False)
                        chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    ' The enable state set by this count test is the one that stays, because it is
                    ' set again after the identical-curves test. When the curves differ, the box
                    ' can end enabled but already unchecked; for example, 3 checked pumps with
                    ' different curves give an enabled, unchecked box.
                    If chklst_PvSMultiplePumps.CheckedItems.Count > 1 And PumpCurveExists() Then
                        chk_PvSShowIndividualPumpCurvesEnabled(True)
                    Else
                        chk_PvSShowIndividualPumpCurvesEnabled(False)
                        chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    ' Composite curves need more than two checked pumps and the individual box
                    ' checked. Example: 3 checked pumps, individual checked and identical curves
                    ' enable the composite box. If the curves are not identical here, the
                    ' composite box keeps whatever enable and check state it already had.
                    If (chklst_PvSMultiplePumps.CheckedItems.Count > 2) And _
                       (chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked) Then
                        If CheckPumpCurvesIdentical() Then
                            chk_PvSShowCompositePumpCurvesEnabled(True)
                        End If
                    Else
                        chk_PvSShowCompositePumpCurvesEnabled(False)
                        chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    ' If we have an efficiency curve to show then enable the Composite Efficiency choice
                    chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
                    ' Set the check state to unchecked if the control is not enabled
                    If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
            ' Uses the same count rules as case 1, but has no identical-curves test before the
            ' individual box is enabled.
            Case 2
                If chklst_PvSMultiplePumps.CheckedItems.Count > 1 And PumpCurveExists() Then
                    chk_PvSShowIndividualPumpCurvesEnabled(True)
                Else
                    chk_PvSShowIndividualPumpCurvesEnabled(False)
                    chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                ' This case counts checked items, as case 1 does.
                If (chklst_PvSMultiplePumps.CheckedItems.Count > 2) And _
                   (chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked) Then
                    If CheckPumpCurvesIdentical() Then
                        chk_PvSShowCompositePumpCurvesEnabled(True)
                    End If
                Else
                    chk_PvSShowCompositePumpCurvesEnabled(False)
                    chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                ' If we have an efficiency curve to show then enable the Composite Efficiency choice
                chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
                ' Set the check state to unchecked if the control is not enabled
                If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
                chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
                chk_PvSShowCompositeEfficiencyCurve.Enabled = EfficiencyCurveExists()
                If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
        End Select

        DirtySet = True
        ' The flow-range handler is called directly because setting Checked to a value it already
        ' holds raises no CheckedChanged. This way the range logic runs on every pump change,
        ' including when options 1 to 4 were left alone.
        opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())

        ' Select all and select none make sense only for the multi-pump list, so they are enabled
        ' here; the single-pump handler disables them again.
        btn_PvSSelectAllPumps.Enabled = True
        btn_PvSSelectNonePumps.Enabled = True

        ' Check Pump at full speed check box for plot-vs-system
        CheckPumpCurveAtFullSpeedAORPOR()

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Sets only Enabled. Clearing the check state is left to the caller, as the handlers do after
    ''' they disable a box.
    ''' </summary>
    Public Sub chk_PvSShowIndividualPumpCurvesEnabled(ByVal enable As Boolean)
        chk_PvSShowIndividualPumpCurves.Enabled = enable
    End Sub

    Public Sub chk_PvSShowCompositePumpCurvesEnabled(ByVal enable As Boolean)
        chk_PvSShowCompositePumpCurves.Enabled = enable
    End Sub

    Public Sub chk_PvSShowCompositeEfficiencyCurveEnabled(ByVal enable As Boolean)
        chk_PvSShowCompositeEfficiencyCurve.Enabled = enable
    End Sub

    ''' <summary>
    ''' A gradeline parameter change only raises the title, legend, graph title, Y-axis and set
    ''' dirty flags. It neither reloads units nor calls ValidateMe.
    ''' </summary>
    Private Sub LST_ParametersGradeline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_GradelineParameters.SelectedIndexChanged

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True
        DirtySet = True

    End Sub

    Private Sub cmb_ProfileParameters_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmb_ProfileParameters.SelectedIndexChanged, cmb_ProfileParametersY2.SelectedIndexChanged
        Dim param As Integer
        Dim new_ptypeUnits As String
        Dim change_occurred As Boolean
        Dim CurrentUnits As String
        Dim param_unittype As Integer
        Dim ChangeOK As Boolean
        Dim cmbParam As AFTComboBox
        Dim cmd_Units As AFTComboBox

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        ' Populate the appropriate controls
        If eventSender Is cmb_ProfileParameters Then
            ' The main profile parameter combo drives cmb_ProfileYUnits. Any other sender is
            ' treated as the Y2 combo and drives cmb_ProfileY2Units.
            cmbParam = cmb_ProfileParameters
            cmd_Units = cmb_ProfileYUnits
        Else
            cmbParam = cmb_ProfileParametersY2
            cmd_Units = cmb_ProfileY2Units
        End If

        ' if list is empty then clear units combo and exit sub
        If cmbParam.Items.Count = 0 Then
            cmd_Units.AFTList.Clear()
            Exit Sub
        End If
        change_occurred = False
        ' The units text is saved before the list is reloaded, so that Change_ComboBox_ListIndex
        ' can try to reselect the same units afterwards.
        CurrentUnits = cmd_Units.Text

        With cmbParam
            If .SelectedIndex < 0 Then Exit Sub

            param = cmbParam.SelectedItem.Value
            ' A parameter value of -1 leaves the units combo empty with no selection. It returns
            ' before DirtySet and ValidateMe, although the title and axis flags above are already
            ' raised.
            If param = -1 Then
                cmd_Units.SelectedIndex = -1
                cmd_Units.AFTList.Clear()
                Exit Sub
            End If

            ' The unit type is found through the profile entry's InletPipeOutputType in
            ' PipeOutputParams. A negative type clears the units list and passes "None" as the
            ' preferred units; otherwise ParameterData.PreferredUnits supplies them.
            param_unittype = PipeOutputParams(GRAPHICS.PipeProfileParameters(param).InletPipeOutputType).UnitType
            If param_unittype < 0 Then
                cmd_Units.SelectedIndex = -1
                cmd_Units.AFTList.Clear()
                new_ptypeUnits = "None"
            Else
                new_ptypeUnits = ParameterData.PreferredUnits(param_unittype)
            End If

            ' For analysisTypeTransientWH runs, the transient graph list is loaded by the profile
            ' parameter index itself. Otherwise, the steady list is keyed by the inlet pipe output
            ' type.
            If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientWH Then
                ' A Transient Run
                LoadPipeTransientGraphComboBox(cmd_Units, param, new_ptypeUnits)
            Else
                ' A Steady-State Run
                Call LoadPipeComboBox(cmd_Units, GRAPHICS.PipeProfileParameters(param).InletPipeOutputType, new_ptypeUnits)
            End If
        End With

        ' Attempt to change back to previous value if possible
        ChangeOK = Change_ComboBox_ListIndex(cmd_Units, CurrentUnits, False, False, False)

        DirtySet = True
        ValidateMe()

    End Sub

    Private Sub LST_ParametersSelectedSolutions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_SolutionsParameters.SelectedIndexChanged
        Dim ctrlParam_Changed As Boolean
        Dim DummyUnits As String
        Dim param As Integer

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        ' With nothing checked, only the title, legend and graph title flags are raised, and
        ' neither DirtySet nor ValidateMe runs. This handler never raises the Y-axis flag.
        If chklst_SolutionsParameters.CheckedItems.Count = 0 Then Exit Sub
        ctrlParam_Changed = False
        ' While the tab is loading, the consistency check, units reload and label update are
        ' skipped. LoadDone still sets DirtySet and validates.
        If LoadingTab Then GoTo LoadDone
        Call ChkParamConsistency(ctrlParam_Changed, chklst_SolutionsParameters)

        DummyUnits = cmb_SolutionsYUnits.Text
        With chklst_SolutionsParameters
            If .SelectedIndex < 0 Then Exit Sub
            ' The units list follows the highlighted item (SelectedIndex), while the label below
            ' names the first checked item. These can differ, for example when item 3 is
            ' highlighted but only item 1 is checked.
            param = CInt(chklst_SolutionsParameters.Items(.SelectedIndex).Value)
        End With

        Dim CurrentUnits As String
        ' Filter index 0 works on pipes and 1 on junctions. The units to select come from the
        ' parameter's entry in the matching display-order table, found through
        ' GetOutputParameterOrder. Any other filter index leaves both the units list and the label
        ' unchanged.
        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case 0
                Dim OutputParam_unittype As Integer = PipeOutputParams(param).UnitType
                Dim order As Integer = GetOutputParameterOrder(COMPDATA.objtypesEnum.objtypePipe, param)
                CurrentUnits = COMPDATA.OutputData.DisplayOrderPipe(order).OutputDisplayUnits
                LoadPipeComboBox(cmb_SolutionsYUnits, param, CurrentUnits)
            Case 1
                Dim OutputParam_unittype As Integer = JctOutputParams(param).UnitType
                Dim order As Integer = GetOutputParameterOrder(COMPDATA.objtypesEnum.objtypeJct, param)
                CurrentUnits = COMPDATA.OutputData.DisplayOrderJct(order).OutputDisplayUnits
                LoadJctComboBox(cmb_SolutionsYUnits, param, CurrentUnits)
        End Select

        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case 0
                ' With several parameters checked, the label names only the first checked one.
                lbl_SolutionsYUnits.Text = PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
            Case 1
                lbl_SolutionsYUnits.Text = JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
        End Select

LoadDone:
        DirtySet = True
        ValidateMe()

    End Sub

    ''' <summary>
    ''' This handler serves both the Y and Y2 junction parameters. DirectCast throws if the sender
    ''' is not an RENVEVIAComboBox.
    ''' </summary>
    Private Sub cmb_TransientJunctionsParameter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmb_TransientJunctionsParameter.SelectedIndexChanged, cmb_TransientJunctionsParameterY2.SelectedIndexChanged
        Dim cmb As AFTComboBox = DirectCast(eventSender, AFTComboBox)
        Dim param As Integer
        Dim JctOldTransUnits As String
        Dim param_unittype As Integer
        Dim cmbUnits As AFTComboBox

        Dim change_occurred As Boolean
        Dim ChangeOK As Boolean

        ' The primary junction parameter combo pairs with the Y units combo, and any other sender
        ' with the Y2 units combo.
        If cmb Is cmb_TransientJunctionsParameter Then
            cmbUnits = cmb_TransientJunctionsYUnits
        Else
            cmbUnits = cmb_TransientJunctionsY2Units
        End If

        ' In EXE_Mode, On Error Resume Next makes any run-time error in the rest of the handler
        ' continue at the next statement instead of raising it.
        If EXE_Mode Then On Error Resume Next

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        ' A combo that has items but no selection is moved to its first entry, so the lookup below
        ' has a parameter to work with.
        If cmb.SelectedIndex = -1 And cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If
        change_occurred = False

        JctOldTransUnits = cmbUnits.Text
        With cmb
            If .SelectedIndex < 0 Then Exit Sub
            param = CInt(cmb.Items(.SelectedIndex).Value)
            ' A parameter of -1 returns without DirtySet. A unit type of -1 calls BindStart and
            ' BindEnd on the units combo with nothing in between, then also returns without
            ' DirtySet.
            If param = -1 Then Exit Sub
            param_unittype = JctTransGraphOutputParams(param).UnitType
            If param_unittype = -1 Then
                cmbUnits.BindStart()
                cmbUnits.BindEnd()
                Exit Sub
            End If
            Dim OutputParam_UnitType As Integer = JctTransGraphOutputParams(param).UnitType
            LoadJctTransientComboBox(cmbUnits, param, CStr(OutputParam_UnitType))
            ChangeOK = Change_ComboBox_ListIndex(cmbUnits, JctOldTransUnits, False, False, False)

        End With
        DirtySet = True

    End Sub

    Private Sub cmb_TransientPipeParameters_SelectedIndexChanged(ByVal o As Object, ByVal eventArgs As EventArgs) Handles cmb_TransientPipeParameters.SelectedIndexChanged, cmb_TransientPipeParametersY2.SelectedIndexChanged
        Dim param As Integer
        Dim new_ptypeUnits As String
        Dim ChangeOK As Boolean
        Dim L_Stem As String

        Dim cmb1 As AFTComboBox
        Dim cmb2 As AFTComboBox

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        ' Populate the appropriate controls
        If o Is cmb_TransientPipeParameters Then
            ' The primary pipe parameter combo pairs with cmb_TransientPipeYUnits, and any other
            ' sender with cmb_TransientPipeYUnitsY2.
            cmb1 = cmb_TransientPipeParameters
            cmb2 = cmb_TransientPipeYUnits
        Else
            cmb1 = cmb_TransientPipeParametersY2
            cmb2 = cmb_TransientPipeYUnitsY2
        End If

        ' Simply clear the RENVEVIAList of the Transient Pipe Units combo and then exit
        ' if the combo box of the Transient Pipe Parameters is currently empty
        If cmb1.Items.Count = 0 Then
            ' An empty parameter list clears both the Y and the Y2 unit lists, whichever combo
            ' raised the event.
            cmb_TransientPipeYUnits.AFTList.Clear()

            cmb_TransientPipeYUnitsY2.AFTList.Clear()

            Exit Sub
        End If
        ' L_Stem holds the Name of the selected units item, or an empty string when nothing is
        ' selected. It is what Change_ComboBox_ListIndex tries to reselect after the reload.
        If cmb2.SelectedIndex = -1 Then L_Stem = "" Else L_Stem = cmb2.SelectedItem.Name
        With cmb1
            ' With no parameter selected, nothing is loaded, but DirtySet is still raised.
            If .SelectedIndex > -1 Then
                param = CInt(cmb1.SelectedItem.Value)
                If param = -1 Then
                    cmb2.AFTList.Clear()
                Else
                    Dim OutputParam_UnitType As Integer = PipeTransOutputParams(param).UnitType
                    ' A unit type of 0 or more gives the preferred units, and any negative type
                    ' gives "None". Exactly -1 also empties the units list before the loader runs.
                    If OutputParam_UnitType >= 0 Then new_ptypeUnits = ParameterData.PreferredUnits(OutputParam_UnitType) Else new_ptypeUnits = "None"

                    If OutputParam_UnitType = -1 Then
                        cmb2.AFTList.Clear()
                    End If
                    LoadPipeTransientGraphComboBox(cmb2, param, new_ptypeUnits)

                    ChangeOK = Change_ComboBox_ListIndex(cmb2, L_Stem, False, False, False)
                End If
            End If
        End With

        DirtySet = True

    End Sub

    ''' <summary>
    ''' Rebuilds the solutions parameter list from scratch for the current filter. Index 1 of
    ''' cmb_SolutionsParameter adds parameters whose DisplayStatus is 0 or more, while index 0 or
    ''' any other index adds only those above 0; so status 0 shows only with index 1, and -1 never
    ''' shows. Pipe parameters run 1 to 167 but skip 56, 57 and 114, and junction parameters run 1
    ''' to 66 but skip 31, 32 and 40. Each item uses its OutputCtrlName as the text and its index as
    ''' the value.
    ''' </summary>
    Private Sub Load_ListBoxes()
        Dim param As Integer
        Dim DisplayAll As Boolean

        chklst_SolutionsParameters.AFTList.Clear()

        Select Case cmb_SolutionsParameter.SelectedIndex
            Case 0
                DisplayAll = False
            Case 1
                DisplayAll = True
        End Select

        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case 0
                For param = 1 To 167
                    With PipeOutputParams(param)
                        If .DisplayStatus > 0 Or (DisplayAll And .DisplayStatus >= 0) Then
                            Select Case param
                                Case 56, 57, 114
                                Case Else
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, param)
                            End Select
                        End If
                    End With
                Next param
            Case 1
                For param = 1 To 66
                    With JctOutputParams(param)
                        If .DisplayStatus > 0 Or (DisplayAll And .DisplayStatus >= 0) Then
                            Select Case param
                                Case 31, 32, 40
                                Case Else
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, param)
                            End Select
                        End If
                    End With
                Next param
        End Select
    End Sub

    Private Function IsSteadyCrossplotAllowed() As Boolean
    End Function

    ''' <summary>
    ''' Single-pump counterpart of the multi-pump handler. The flow-range reset is the same, but
    ''' only the efficiency box is managed, the select all/none buttons are disabled, and no dirty
    ''' flag is raised.
    ''' </summary>
    Private Sub LST_SinglePumps_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lst_PvSSinglePumps.SelectedIndexChanged

        Dim new_selection As Integer
        new_selection = GetOptionGD(Me.pnl_PvSFlowRange)
        Select Case new_selection
            Case -1
                ' No active options in pnl_PvSFlowRange - use automatic
                opt_PvSFlowRangeAutomatic.Checked = True
            Case 0
                ClearOptions(Me.pnl_PvSFlowRange)
                opt_PvSFlowRangeAutomatic.Checked = True
            Case 1, 2, 3, 4
                ' don't do anything for any of the other options
        End Select
        ' Called directly for the same reason as in the multi-pump handler: setting an option that
        ' is already checked raises no event.
        opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())

        ' The efficiency box can be enabled only while a pump is selected and an efficiency curve
        ' exists. Whenever it ends disabled, the next line also unchecks it.
        If lst_PvSSinglePumps.SelectedIndex >= 0 Then
            ' If we have an efficiency curve to show then enable the Composite Efficiency choice
            chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
        Else
            chk_PvSShowCompositeEfficiencyCurveEnabled(False)
        End If

        ' Set the check state to unchecked if the control is not enabled
        If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked

        btn_PvSSelectAllPumps.Enabled = False
        btn_PvSSelectNonePumps.Enabled = False

        ' Check Pump at full speed check box for plot-vs-system
        CheckPumpCurveAtFullSpeedAORPOR()

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Recomputes the full-speed, AOR and POR boxes from scratch. All three start disabled, and
    ''' each is enabled only when at least one examined pump qualifies. The checked multi-pump items
    ''' are examined while that list is visible; otherwise the single-pump list's selected value is
    ''' used. An empty single-pump list leaves all three disabled, even when the multi-pump list is
    ''' showing.
    ''' </summary>
    Public Sub CheckPumpCurveAtFullSpeedAORPOR()

        chk_PVSShowPumpCurveAtFullSpeed.Enabled = False
        chk_PVSShowAOR.Enabled = False
        chk_PVSShowPOR.Enabled = False

        If lst_PvSSinglePumps.Items.Count = 0 Then Exit Sub

        Dim selection_index As Integer
        Dim i As AFTListItem

        If chklst_PvSMultiplePumps.Visible Then
            For Each i In chklst_PvSMultiplePumps.CheckedItems
                selection_index = i.Value
                Dim jctIndex As Integer = JctIndexFromTag(selection_index)
                ' Full-speed display is offered as soon as any examined pump's GetPumpSpeed result
                ' differs from 1.0. For example, a checked pump at 0.8 enables it and ends the
                ' loop; if every pump is exactly 1.0, it stays disabled.
                If GetPumpSpeed(jctIndex, False) <> 1.0! Then
                    chk_PVSShowPumpCurveAtFullSpeed.Enabled = True
                    Exit For
                End If
            Next
        Else
            selection_index = lst_PvSSinglePumps.AFTListSelectedValue
            ' A selected value below 1 counts as no selection and leaves the full-speed box
            ' disabled.
            If selection_index >= 1 Then
                Dim jctIndex As Integer = JctIndexFromTag(selection_index)
                If GetPumpSpeed(jctIndex, False) <> 1.0! Then
                    chk_PVSShowPumpCurveAtFullSpeed.Enabled = True
                End If
            End If
        End If

        ' AOR and POR are considered only when EfficiencyCurveExists is true. A pump qualifies for
        ' POR when both PORLower and PORUpper exceed -1; for example, PORLower 0 with PORUpper -1
        ' does not enable POR. This loop does not stop early, so any one qualifying checked pump
        ' enables each box.
        If EfficiencyCurveExists() Then
            If chklst_PvSMultiplePumps.Visible Then
                For Each i In chklst_PvSMultiplePumps.CheckedItems
                    selection_index = i.Value
                    If JctObj(JctIndexFromTag(selection_index)).JPump.PORLower > -1 And _
                        JctObj(JctIndexFromTag(selection_index)).JPump.PORUpper > -1 Then
                        chk_PVSShowPOR.Enabled = True
                    End If
                    ' AOR likewise needs both full-speed flows above -1.
                    If JctObj(JctIndexFromTag(selection_index)).JPump.AORLowFlowFullSpeed > -1 And _
                        JctObj(JctIndexFromTag(selection_index)).JPump.AORHighFlowFullSpeed > -1 Then
                        chk_PVSShowAOR.Enabled = True
                    End If
                Next
            Else
                selection_index = lst_PvSSinglePumps.AFTListSelectedValue
                ' Without a selected single pump, the method returns with AOR and POR still
                ' disabled, and the full-speed result above is kept.
                If selection_index < 1 Then Exit Sub
                EfficiencyCurveExists()
                If JctObj(JctIndexFromTag(selection_index)).JPump.PORLower > -1 And _
                    JctObj(JctIndexFromTag(selection_index)).JPump.PORUpper > -1 Then
                    chk_PVSShowPOR.Enabled = True
                End If
                If JctObj(JctIndexFromTag(selection_index)).JPump.AORLowFlowFullSpeed > -1 And _
                    JctObj(JctIndexFromTag(selection_index)).JPump.AORHighFlowFullSpeed > -1 Then
                    chk_PVSShowAOR.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only raises DirtySet, and only while an item is selected; nothing else is refreshed.
    ''' </summary>
    Private Sub LST_TransientXTSObjects_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        With chklst_XTSObjects
            If .SelectedIndex < 0 Then Exit Sub
        End With
        DirtySet = True

    End Sub

    Private Sub cmb_XTSParameterY_SelectedIndexChanged(ByVal Sender As Object, ByVal eventArgs As EventArgs) Handles cmb_XTSParameterY.SelectedIndexChanged, cmb_XTSParameterY2.SelectedIndexChanged
        Dim obj1 As AFTComboBox
        Dim obj2 As AFTComboBox

        ' Populate the appropriate controls
        If Sender Is cmb_XTSParameterY Then
            ' The main XTS parameter combo pairs with cmb_XTSYUnits, and any other sender with
            ' cmb_XTSY2Units.
            obj1 = cmb_XTSParameterY
            obj2 = cmb_XTSYUnits
        Else
            obj1 = cmb_XTSParameterY2
            obj2 = cmb_XTSY2Units
        End If

        ' With no XTS type selected, or with a negative type value, the handler returns before any
        ' dirty flag is raised.
        If cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub
        Dim objecttype As objtypesEnum = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
        If objecttype < 0 Then Exit Sub

        Dim cur_units As String
        Dim ChangeOK As Boolean
        Dim outputlistindex As Integer
        Dim selected_scalar As COutputParam

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        ' The current units text is kept so that Change_ComboBox_ListIndex can restore it after
        ' LoadOutputUnitsCombo refills the list.
        cur_units = obj2.Text

        With obj1
            If .SelectedIndex < 0 Then Exit Sub
            ' A parameter value of -1 calls BindStart and BindEnd on the units combo, then returns
            ' without DirtySet or ValidateMe.
            If .AFTListSelectedValue = -1 Then
                obj2.BindStart()
                obj2.BindEnd()
                Exit Sub
            End If
            outputlistindex = obj1.Items(.SelectedIndex).Value
            ' The object type chooses which output-parameter table the selected index is looked up
            ' in. That entry's UnitType then picks the preferred units, or "None" when it is
            ' negative.
            Select Case objecttype

                Case objtypesEnum.objtypePipeTransient
                    selected_scalar = PipeTransOutputParams(outputlistindex)

                Case objtypesEnum.objtypeJctTransient
                    selected_scalar = JctTransOutputParams(outputlistindex)

                Case objtypesEnum.objtypePumpTransient
                    selected_scalar = PumpTransSumOutputParams(outputlistindex)

                Case objtypesEnum.objtypeValveTransient
                    selected_scalar = ValveTransSumOutputParams(outputlistindex)

                Case objtypesEnum.objtypeHexTransient
                    selected_scalar = HexTransSumOutputParams(outputlistindex)

                Case objtypesEnum.objtypeTankTransient
                    selected_scalar = TankTransSumOutputParams(outputlistindex)
            End Select

            Dim param_unittype As Integer = selected_scalar.UnitType
            Dim new_ptypeUnits As String
            If param_unittype >= 0 Then
                new_ptypeUnits = ParameterData.PreferredUnits(param_unittype)
            Else
                new_ptypeUnits = "None"
            End If

            ' Load the output units combo
            Call LoadOutputUnitsCombo(obj2, objecttype, outputlistindex, new_ptypeUnits)

        End With

        ' Change back to the previous unit if possible
        ChangeOK = Change_ComboBox_ListIndex(obj2, cur_units, False, False, False)

        selected_scalar = Nothing
        DirtySet = True
        ValidateMe()

    End Sub

    Private Sub LST_TransientXTSTypes_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmb_XTSTypes.SelectedIndexChanged
    End Sub
End Class
