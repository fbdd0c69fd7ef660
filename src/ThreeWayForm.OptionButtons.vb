' Option-button, combo-box, grid and tab event handlers for the three-way junction form. They keep
' the three pipe selectors on distinct pipes and enable the cost controls according to the cost
' option and the cost data type. They also rebuild the event and transient tabs for the chosen
' start-transient mode, give the data grids a shared right-click menu, and keep the event and
' transient-data tab strips on matching pages. State carried between calls lives in the Tag of
' each pipe combo (its last index) and in PreviousType (the last start-transient mode); each
' handler reads that state before changing it. The cost, constraint and design-alert handlers
' re-run CheckOptimizationOnTab or CheckDesignAlertsOnTab after each change so those checks see
' the new selection.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports CodeBase.CommonMath
Imports CodeBase.CommonControls
Imports C1.Win.C1Command

Partial Class ThreeWayForm
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    Private Sub BTN_SelectConstraint_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_None.Click
        ' Passes 0 to ListSelect, the same mode the design-alert None button uses, then re-runs
        ' the sizing check so it sees the new count of selected constraints.
        ListSelect(0, LST_Constraints, True)
        ' CheckOptimizationOnTab gets the sizing frame's option index minus one, that same index,
        ' and the number of constraints now selected; the cost handlers below pass the same
        ' arguments.
        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(Me.FRM_Sizing, -1) - 1, CommonControls.GetOption(Me.FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)
    End Sub
    Private Sub CMB_Pipes_Combined_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Pipes_Combined.SelectedIndexChanged
        ' When EXE_Mode is set, On Error Resume Next makes any runtime error in the rest of this
        ' handler skip to the next statement.
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(CMB_CustomList) 'On the load of a custom list, this routine is called, so we dont want to initiate another CMB_CustomList_SelectedIndexChanged 
        ' The three pipe combos must never share an index: a sibling already on the new index is
        ' moved to this combo's previous index, read from its Tag, so the two swap. For example,
        ' Combined at 0 (Tag "0") and Split1 at 1: choosing 1 in Combined sets Split1 to 0.
        If CMB_Pipes_Split1.SelectedIndex = CMB_Pipes_Combined.SelectedIndex Then CMB_Pipes_Split1.SelectedIndex = CInteger(CMB_Pipes_Combined.Tag, False)
        If CMB_Pipes_Split2.SelectedIndex = CMB_Pipes_Combined.SelectedIndex Then CMB_Pipes_Split2.SelectedIndex = CInteger(CMB_Pipes_Combined.Tag, False)
        ' Tag must be updated after the swap checks, because they need the old index. Setting a
        ' sibling's SelectedIndex above raises that sibling's own handler, which stores the
        ' sibling's new index in its Tag.
        CMB_Pipes_Combined.Tag = ToSTR(CMB_Pipes_Combined.SelectedIndex)
    End Sub
    Private Sub CMB_Pipes_Split1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Pipes_Split1.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(CMB_CustomList) 'On the load of a custom list, this routine is called, so we dont want to initiate another CMB_CustomList_SelectedIndexChanged
        ' Same swap rule as the Combined handler, seen from Split1: a combo that now matches takes
        ' Split1's previous index from its Tag.
        If CMB_Pipes_Combined.SelectedIndex = CMB_Pipes_Split1.SelectedIndex Then CMB_Pipes_Combined.SelectedIndex = CInteger(CMB_Pipes_Split1.Tag, False)
        If CMB_Pipes_Split2.SelectedIndex = CMB_Pipes_Split1.SelectedIndex Then CMB_Pipes_Split2.SelectedIndex = CInteger(CMB_Pipes_Split1.Tag, False)
        ' Records the current index so the next change can hand it to whichever combo it collides
        ' with.
        CMB_Pipes_Split1.Tag = ToSTR(CMB_Pipes_Split1.SelectedIndex)
    End Sub
    Private Sub CMB_Pipes_Split2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Pipes_Split2.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(CMB_CustomList) 'On the load of a custom list, this routine is called, so we dont want to initiate another CMB_CustomList_SelectedIndexChanged
        ' Same swap rule seen from Split2; each of the three handlers checks the other two combos.
        If CMB_Pipes_Combined.SelectedIndex = CMB_Pipes_Split2.SelectedIndex Then CMB_Pipes_Combined.SelectedIndex = CInteger(CMB_Pipes_Split2.Tag, False)
        If CMB_Pipes_Split1.SelectedIndex = CMB_Pipes_Split2.SelectedIndex Then CMB_Pipes_Split1.SelectedIndex = CInteger(CMB_Pipes_Split2.Tag, False)
        ' Records Split2's index for use in the next collision.
        CMB_Pipes_Split2.Tag = ToSTR(CMB_Pipes_Split2.SelectedIndex)
    End Sub
    Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_All.CheckedChanged
        ' This handler does not test Checked, so it runs both when its button is checked and when
        ' it is cleared. The cost database controls are enabled only when the cost data is
        ' monetary.
        If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
            LBL_CostDBDesc.Enabled = True
            LST_CostsInfo.Enabled = True
            BTN_SetJctCost.Enabled = True
        Else
            LBL_CostDBDesc.Enabled = False
            LST_CostsInfo.Enabled = False
            BTN_SetJctCost.Enabled = False
        End If
        ' Re-runs the sizing check because the cost option has changed.
        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(Me.FRM_Sizing, -1) - 1, CommonControls.GetOption(Me.FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)
    End Sub
    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_CostReportOnly.CheckedChanged
        ' Same rule as for the All option: the cost database controls are usable only with
        ' monetary cost data.
        If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
            LBL_CostDBDesc.Enabled = True
            LST_CostsInfo.Enabled = True
            BTN_SetJctCost.Enabled = True
        Else
            LBL_CostDBDesc.Enabled = False
            LST_CostsInfo.Enabled = False
            BTN_SetJctCost.Enabled = False
        End If
        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(Me.FRM_Sizing, -1) - 1, CommonControls.GetOption(Me.FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)
    End Sub
    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_DoNotInclude.CheckedChanged
        ' With costs excluded, the cost controls are disabled whatever the cost data type.
        LBL_CostDBDesc.Enabled = False
        LST_CostsInfo.Enabled = False
        BTN_SetJctCost.Enabled = False
        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(Me.FRM_Sizing, -1) - 1, CommonControls.GetOption(Me.FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)
    End Sub
    Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
        ' Reloads the unit list in CMB_InitialPressureUnits for head. Because Checked is not
        ' tested, it also runs when this button is cleared.
        LoadInitialPressureUnits(InitialPressureTypeEnum.iptHead, CMB_InitialPressureUnits, False)
    End Sub
    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
        ' Reloads the unit list in CMB_InitialPressureUnits for pressure.
        LoadInitialPressureUnits(InitialPressureTypeEnum.iptPressure, CMB_InitialPressureUnits, False)
    End Sub
    Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged
        ' PreviousType holds the last mode applied, so the tabs are rebuilt only on a real change
        ' of mode. The handler does not test Checked, so it also runs when this button is cleared,
        ' and this comparison decides what it does then.
        If PreviousType <> optstTypeEnum.optstDualCyclic Then
            ' Only the Time mode hides the event tab control, so the first-event frame is cleared
            ' and its event combo reloaded only when coming from Time.
            If PreviousType = optstTypeEnum.optstTime Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True
                CMB_EventParameter_FirstEvent.Visible = True
                LBL_EventParameter_FirstEvent.Visible = True
            End If

            ' The second-event frame is rebuilt when the previous mode's enum value is at or below
            ' optstSingle; in the other dual mode it is already set up.
            If PreviousType <= optstTypeEnum.optstSingle Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                FRM_EventTab_SecondEvent.Visible = True
                CMB_EventParameter_SecondEvent.Visible = True
                LBL_EventParameter_SecondEvent.Visible = True
            End If

            TAB_Event_FirstEvent.TabVisible = True
            TAB_Event_SecondEvent.TabVisible = True
            TAB_TransientData_SecondTransient.TabVisible = True

            TAB_Event_FirstEvent.Text = "First Event"
            TAB_Event_SecondEvent.Text = "Second Event"

            TAB_TransientData_FirstTransient.Text = "First Transient"
            TAB_TransientData_SecondTransient.Text = "Second Transient"
            ' Both tab strips are set to their first pages, so the event and transient-data tabs
            ' show matching pages.
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

            TAB_Event.Visible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent

        End If

        ' Set after the tab changes so the next mode switch compares against this mode.
        PreviousType = optstTypeEnum.optstDualCyclic
        If HighlightOn Then ToggleHighlightTwice()
    End Sub
    Private Sub OPT_StartTransient_DualSequential_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged
        ' Same transition logic as the dual cyclic mode; only the value stored in PreviousType
        ' differs.
        If PreviousType <> optstTypeEnum.optstDualSequential Then

            If PreviousType = optstTypeEnum.optstTime Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True
                CMB_EventParameter_FirstEvent.Visible = True
                LBL_EventParameter_FirstEvent.Visible = True
            End If
            ' As in the cyclic case, the second-event frame is rebuilt only when the previous
            ' mode's value is at or below optstSingle.
            If PreviousType <= optstTypeEnum.optstSingle Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                FRM_EventTab_SecondEvent.Visible = True
                CMB_EventParameter_SecondEvent.Visible = True
                LBL_EventParameter_SecondEvent.Visible = True
            End If

            TAB_Event_FirstEvent.TabVisible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
            TAB_Event_SecondEvent.TabVisible = True
            TAB_TransientData_SecondTransient.TabVisible = True

            TAB_TransientData_FirstTransient.Text = "First Transient"
            TAB_TransientData_SecondTransient.Text = "Second Transient"

            TAB_Event_FirstEvent.Text = "First Event"
            TAB_Event_SecondEvent.Text = "Second Event"
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient


            TAB_Event.Visible = True


        End If

        PreviousType = optstTypeEnum.optstDualSequential
        If HighlightOn Then ToggleHighlightTwice()
    End Sub
    Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged
        ' Single mode needs one event and one transient, so the second tabs are hidden and the
        ' remaining tabs lose their "First" prefix.
        If PreviousType <> optstTypeEnum.optstSingle Then
            ' As in the dual modes, the first-event frame is rebuilt only when coming from Time,
            ' which left the event tab control hidden.
            If PreviousType = optstTypeEnum.optstTime Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True
                CMB_EventParameter_FirstEvent.Visible = True
                LBL_EventParameter_FirstEvent.Visible = True

            End If
            TAB_Event_FirstEvent.TabVisible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
            TAB_Event_SecondEvent.TabVisible = False
            TAB_TransientData_SecondTransient.TabVisible = False

            TAB_TransientData_FirstTransient.Text = "Transient"
            TAB_Event_FirstEvent.Text = "Event"

            TAB_Event.Visible = True


        End If

        PreviousType = optstTypeEnum.optstSingle
        If HighlightOn Then ToggleHighlightTwice()
    End Sub
    Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged
        ' Time mode uses no event, so the whole event tab control is hidden. The second-event tab
        ' page itself is left as it was; the dual and single handlers set it again.
        TAB_Event.Visible = False
        TAB_TransientData_SecondTransient.TabVisible = False

        TAB_TransientData_FirstTransient.Text = "Transient"

        ' Storing Time makes a later switch to any event mode rebuild the first-event frame.
        PreviousType = optstTypeEnum.optstTime
        If HighlightOn Then ToggleHighlightTwice()
    End Sub
    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
        ' Both absolute/relative buttons reload the transient grid headers, so the headers follow
        ' whichever button is now checked.
        LoadTransientGridHeaders()
    End Sub
    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
        LoadTransientGridHeaders()
    End Sub
    Private Sub OPT_Loss_CvConstant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Loss_CvConstant.CheckedChanged
        ' Acts only when the button becomes checked; the Kv button's handler covers the other
        ' case, so the labels are set once per switch.
        If OPT_Loss_CvConstant.Checked Then
            LBL_Loss1.Text = "Cv Pipe #1:"
            LBL_Loss2.Text = "Cv Pipe #2:"
            ' Relabels the per-pipe loss fields for Cv and updates the grid headers to match.
            UpdateGridHeaderCvKvText()
        End If
    End Sub
    Private Sub OPT_Loss_KvConstant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Loss_KvConstant.CheckedChanged
        If OPT_Loss_KvConstant.Checked Then
            LBL_Loss1.Text = "Kv Pipe #1:"
            LBL_Loss2.Text = "Kv Pipe #2:"
            ' The Kv counterpart of the Cv handler; it also updates the grid headers.
            UpdateGridHeaderCvKvText()
        End If
    End Sub
    Private Sub CMB_PctOpen_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_PctOpen.TabIndexChanged
    End Sub
    Private Sub ThreeWayForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' COMMENT: Implimented automatic font sizing
        SetFonts(Me)
    End Sub

    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_FirstTransient.BeforeMouseDown
        ' A right click opens the shared edit menu at the mouse position. Cancelling the event
        ' stops the grid from also handling that click.
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        End If
    End Sub
    Private Sub GRD_TransientData_FirstTransient_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.SetupEditor
        ' Attaches the same menu to the cell editor, so a right click while editing a cell also
        ' opens mEditGrid.
        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_SecondTransient.BeforeMouseDown
        ' Same right-click handling as the first transient grid; all three grids share mEditGrid.
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        End If
    End Sub
    Private Sub GRD_TransientData_SecondTransient_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.SetupEditor
        ' Gives the second transient grid's cell editor the shared menu.
        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub
    ''' <summary>
    ''' Same right-click behaviour for the percent-open grid.
    ''' </summary>
    Private Sub GRD_PctOpen_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_PctOpen.BeforeMouseDown
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        End If
    End Sub
    Private Sub GRD_PctOpen_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PctOpen.SetupEditor
        ' Gives the percent-open grid's cell editor the shared menu.
        GRD_PctOpen.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub TAB_Event_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_Event.Click
        'This routine ensures that the selected tab for transient data is the same as the Selected Tab for Events

        If TAB_Event_FirstEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

        ElseIf TAB_Event_SecondEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient

        Else  'One of the TRANSIENT_GRID_DATA_COUNT_ tabs is selected
            ' With neither event page selected, the transient data falls back to its first page.
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If
    End Sub
    Private Sub TAB_TransientData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_TransientData.Click
        'This routine ensures that the selected tab for events is the same as the Selected Tab for Transient Data

        If TAB_TransientData_FirstTransient.IsSelected Then
            ' This is the mirror of TAB_Event_Click; together they keep page one with page one and
            ' page two with page two.
            TAB_Event.SelectedTab = TAB_Event_FirstEvent

        ElseIf TAB_TransientData_SecondTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_SecondEvent

        Else
            ' Any other page falls back to the first event page.
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub
    Private Sub LST_DesignAlerts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged
        ' Re-runs the design-alert check on every change of selection in the alerts list.
        CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DAAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAAll.Click
        ' The All button passes -1 to ListSelect, None passes 0 and Invert passes 1. Each button
        ' then re-runs the check on the new selection.
        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DANone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DANone.Click
        ListSelect(0, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DAInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAInvert.Click
        ' Passes 1, the mode the Invert button uses, then re-runs the design-alert check.
        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub
End Class
