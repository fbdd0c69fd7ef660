' Sets up every graph-type tab of the graph data form before it is shown. It builds the internal
' pipe result table, fills the pump, control valve, junction and pipe lists, and seeds the
' data-point and unit combos. It then sets control visibility and default check states from the
' current analysis type and feature flags. InitializeGraphTypes drives the whole sequence and
' calls LoadInternalPipeSolutionParameters first. Tabs with nothing to show are hidden by their
' fixed index in tab_Specs: pumps with flow, system junctions, slurry setup, and the page at index
' 10, which this method always hides.
Option Compare Text

Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports DevExpress.XtraTab.ViewInfo

Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.VisualBasic.Compatibility

Partial Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Work runs per tab section in a fixed order. Pump, valve and junction data are set up before
    ''' their list boxes get tab stops and items, and each list is bound before any item is checked
    ''' or selected.
    ''' </summary>
    Private Sub InitializeGraphTypes()

        ' Two tab stops, at 20 and 100, shared by the multiple-pump, single-pump and control valve
        ' lists so their tab-separated columns line up.
        Dim TabWidth(1) As Integer
        Dim count As Integer
        Dim i As Integer

        LoadInternalPipeSolutionParameters()

        TabWidth(0) = 20
        TabWidth(1) = 100

        ' POWERSTEP CURVE______________________________________________________
        SetupPumpData()
        SetupControlValveData()
        SetupSystemJctData()

        count = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSMultiplePumps, TabWidth)
        count = CommonControls.SetTabStopsInAFTListBox(lst_PvSSinglePumps, TabWidth)
        count = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSControlValves, TabWidth)

        ' PROFILE GRAPH_______________________________________________________
        PIPEMod.LoadPipesIntoList(chklst_ProfilePipes, True, True, False)
        SetupProfileGrid()


        ' GRADELINE GRAPH_____________________________________________________
        GRAPHICS.LoadPipeProfileParameters()

        Call LoadPipeProfileParametersIntoList()

        PIPEMod.LoadPipesIntoList(chklst_GradelinePipes, True, True, False)

        Call SetupGradelineGrid(False)

        i = 0
        ' The gradeline list gets parameter entries 0, 3 and 1 in that order, with the entry index
        ' as item data. List positions 0, 1 and 2 therefore map to entries 0, 3 and 1, and
        ' checking positions 0 to 2 turns all three on by default. Each label is the language
        ' lookup of the entry's description.
        With chklst_GradelineParameters
            .BindStart()
            .AFTListAdd(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGRAPH_INFO, GRAPHICS.PipeProfileParameters(0).Description, "", "", "", ""), 0)
            .AFTListAdd(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGRAPH_INFO, GRAPHICS.PipeProfileParameters(3).Description, "", "", "", ""), 3)
            .AFTListAdd(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGRAPH_INFO, GRAPHICS.PipeProfileParameters(1).Description, "", "", "", ""), 1)
            .BindEnd()

            .SetItemChecked(0, True)
            .SetItemChecked(1, True)
            .SetItemChecked(2, True)

        End With


        'CONTROL VALVES_______________________________________________________
        With chklst_PvSControlValves
            .BindStart()

            ' When no control valves control, BindStart and BindEnd still run and the list simply
            ' stays empty.
            If NumCVsThatControl = 0 Then

            Else

                For i = 1 To NumCVsThatControl
                    ' Each item stores the valve's number, converted to Integer, as its data, and
                    ' it is listed in CVData order from 1 up to NumCVsThatControl.
                    .AFTListAdd(CVData(i).ListString, CInt(CVData(i).Number))
                Next
            End If

            .BindEnd()

            ' Checking happens after BindEnd and finds each item by its display string, so every
            ' listed valve starts checked. The selection is then cleared so no row starts
            ' highlighted.
            For i = 1 To NumCVsThatControl
                .SetItemChecked(.AFTListGetIndex(CVData(i).ListString), True)
            Next
            .SelectedItems.Clear()
            .SelectedIndex = -1
        End With

        ' The pump-versus-system and system curve combos both start at 30 data points.
        LoadDataPointCombo(Me.cmb_PvSDataPoints)
        Me.cmb_PvSDataPoints.AFTListSetSelectedItem("30")  'set preset value to 30

        ' SYSTEM CHARACTERISTICS_______________________________________________
        Load_SystemJctsIntoList()

        LoadDataPointCombo(Me.cmb_SystemDataPoints)
        Me.cmb_SystemDataPoints.AFTListSetSelectedItem("30")

        ' Tab index 0 is hidden when no pump has flow, and tab index 1 when there are no system
        ' junctions.
        If NumPumpsWithFlow = 0 Then
            Me.tab_Specs.TabPages(0).PageVisible = False
        End If

        If NumSystemJcts = 0 Then
            Me.tab_Specs.TabPages(1).PageVisible = False
        End If

        ' When the summed counts of component types 9, 10 and 21 are zero, the valve state change
        ' option starts unchecked. SystemCurveValveStateChangesAllowed is reset to False in every
        ' case.
        If COMPDATA.NumberOfComponentTypes(9) + COMPDATA.NumberOfComponentTypes(10) + COMPDATA.NumberOfComponentTypes(21) = 0 Then
            chk_SystemValveStateChanges.Checked = False
        End If

        SystemCurveValveStateChangesAllowed = False

        ' All five pump-versus-system display options start unchecked before their visibility is
        ' set below, so hidden options never carry a checked state.
        chk_PVSShowPumpCurveAtFullSpeed.Checked = False
        chk_PVSSowPumpPipingLosses.Checked = False
        chk_PVSShowUnCorrectedCurves.Checked = False
        chk_PVSShowAOR.Checked = False
        chk_PVSShowPOR.Checked = False

        ' The two sets are exclusive. With EnableMisaVoFeatures, the full-speed, piping-loss,
        ' corrected and POR/AOR options show and the composite efficiency option hides. Otherwise
        ' the reverse.
        If EnableMisaVoFeatures = True Then
            chk_PVSShowPumpCurveAtFullSpeed.Visible = True
            lbl_PVSShowPumpCurveAtFullSpeed.Visible = True
            lbl_PVSPumpPipingLosses.Visible = True
            pnl_PVSCorrected.Visible = True
            lbl_PVSPORAOR.Visible = True
            pnl_PVSPORAOR.Visible = True
            lbl_PvSShowCompositeEfficiencyCurve.Visible = False
            chk_PvSShowCompositeEfficiencyCurve.Visible = False
        Else
            chk_PVSShowPumpCurveAtFullSpeed.Visible = False
            lbl_PVSShowPumpCurveAtFullSpeed.Visible = False
            lbl_PVSPumpPipingLosses.Visible = False
            pnl_PVSCorrected.Visible = False
            lbl_PVSPORAOR.Visible = False
            pnl_PVSPORAOR.Visible = False
            lbl_PvSShowCompositeEfficiencyCurve.Visible = True
            chk_PvSShowCompositeEfficiencyCurve.Visible = True
        End If

        'PROFILE ANIMATION________________________________________________
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

            ' For analysisTypeTransientWH, animation starts at none and the steady-state option is
            ' offered unchecked. For analysisTypeTransientXTS, animation starts on output and
            ' steady state is hidden. Both use max/min index 1.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                opt_ProfileAnimateNone.Checked = True
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = True
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = True
            Else
                Opt_ProfileAnimateOutput.Checked = True
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = False
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = False

            End If
            pnl_ProfileAnimate.Visible = True
            lbl_ProfileAnimate.Visible = True
            cmb_ProfileMaxMin.Visible = True
            lbl_ProfileMaxMin.Visible = True
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False
        Else
            ' For non-transient analyses the profile uses max/min index 0 with steady state
            ' checked. The animation, max/min, steady-state and design-alert controls all end
            ' hidden, because the last assignments in this branch set them invisible.
            opt_ProfileAnimateNone.Checked = False
            cmb_ProfileMaxMin.SelectedIndex = 0
            chk_ProfileSteadyState.Checked = True

            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False
            chk_ProfileSteadyState.Visible = False
            lbl_ProfileSteadyState.Visible = False

            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = False
            lbl_ProfileDesignAlert.Visible = False
            chk_ProfileDesignAlerts.Checked = False
        End If

        'GRADELINE ANIMATION_____________________________________________
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

            ' Both transient types check max and min. Only analysisTypeTransientWH clears the
            ' no-animation option and offers the steady-state checkbox.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                OPT_GradelineAnimateNone.Checked = False
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = True
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = True
            Else
                OPT_GradelineAnimateNone.Checked = True
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = False
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = False
            End If
            pnl_GradelineAnimate.Visible = True
            lbl_GradelineAnimate.Visible = True
            pnl_GradelineMaxMin.Visible = True
            lbl_GradelineMaxMin.Visible = True
            chk_GradelineDesignAlerts.Visible = True
            lbl_GradelineDesignAlert.Visible = True
            chk_GradelineDesignAlerts.Checked = False

        Else
            ' For non-transient analyses the gradeline shows steady state only, with max and min
            ' unchecked and all animation-related controls hidden.
            OPT_GradelineAnimateNone.Checked = True
            chk_GradelineMax.Checked = False
            chk_GradelineMin.Checked = False
            chk_GradelineSteadyState.Checked = True

            pnl_GradelineAnimate.Visible = False
            lbl_GradelineAnimate.Visible = False
            pnl_GradelineMaxMin.Visible = False
            lbl_GradelineMaxMin.Visible = False
            chk_GradelineDesignAlerts.Visible = False
            lbl_GradelineDesignAlert.Visible = False
            chk_GradelineDesignAlerts.Checked = False

            chk_GradelineSteadyState.Visible = False
            lbl_GradelineSteadyState.Visible = False
        End If

        ' Only analysisTypeTransientWH enables the gradeline design alert checkbox here. For other
        ' types its Enabled state is left as it was.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            chk_GradelineDesignAlerts.Enabled = True
        End If

        ' Both animation time combos are loaded with units group 24 and preselect the time units
        ' stored in the transient control data.
        Call LoadUnitsInCombo(Me.cmb_ProfileAnimationTimeUnits, 24)
        Me.cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(COMPDATA.TransientControl.TimeUnits)


        Call LoadUnitsInCombo(Me.cmb_GradelineAnimationTimeUnits, 24)
        Me.cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(COMPDATA.TransientControl.TimeUnits)

        'DISABLE THE XTS TAB BUTTON
        Me.tab_Specs.TabPages.Item(10).PageVisible = False

        'XTS TAB
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' The XTS object list uses a single tab stop at 50 and starts with the all-times range
            ' selected.
            Dim TW(0) As Integer
            TW(0) = 50
            count = CommonControls.SetTabStopsInCheckedListBox(chklst_XTSObjects, TW)
            opt_XTSTimeRange_AllTimes.Checked = True
        End If


        ' SLURRY SPECIFICATIONS_______________________________________________
        If SetupSlurryInfo() = True Then

            ' The slurry flow choices carry item data 0 to 3 in list order. The default index 1
            ' selects Velocity.
            Me.cmb_SlurryFlowParameter.BindStart()
            With Me.cmb_SlurryFlowParameter
                .AFTList.Clear()
                .AFTListAdd("Mass Flowrate", 0)
                .AFTListAdd("Velocity", 1)
                .AFTListAdd("Volumetric Flowrate", 2)
                .AFTListAdd("8V/D", 3)
            End With
            Me.cmb_SlurryFlowParameter.BindEnd()
            Me.cmb_SlurryFlowParameter.SelectedIndex = 1

            Me.cmb_SlurryPressureParameter.BindStart()
            With Me.cmb_SlurryPressureParameter
                .AFTList.Clear()
                .AFTListAdd("Head Frictional", 0)
                .AFTListAdd("Head Total", 1)
                .AFTListAdd("Im", 2)
                .AFTListAdd("Jm", 3)
                .AFTListAdd("Pressure Frictional", 4)
                .AFTListAdd("Pressure Total", 5)
                .AFTListAdd("SEC", 6)
                .AFTListAdd("Tau", 7)
            End With
            Me.cmb_SlurryPressureParameter.BindEnd()
            ' Index 3 selects Jm as the default pressure parameter.
            Me.cmb_SlurryPressureParameter.SelectedIndex = 3

            LoadDataPointCombo(Me.cmb_SlurryDataPoints)
            Me.cmb_SlurryDataPoints.AFTListSetSelectedItem("30")  'set preset value to 30

            ' The change handlers are called directly with Nothing for sender and arguments, so
            ' that whatever they update matches the defaults just chosen. They must therefore work
            ' without a real sender.
            cmb_SlurryFlowParameter_SelectedIndexChanged(Nothing, Nothing)
            cmb_SlurryPressureParameter_SelectedIndexChanged(Nothing, Nothing)

            ' When SlurryPumpsExistAllHaveCurves is False, the pump and water curve options start
            ' unchecked. The pump curve checkbox is then disabled in every case, so the user
            ' cannot change its state.
            If SlurryPumpsExistAllHaveCurves = False Then
                Me.chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                Me.chk_SlurryShowWaterCurve.CheckState = CheckState.Unchecked
            End If

            Me.chk_SlurryShowPumpCurve.Enabled = False

        Else
            'DISABLE THE SLURRY TAB BUTTON
            Me.tab_Specs.TabPages.Item(8).PageVisible = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the internal pipe result table, pairing each description with an output type code for
    ''' the pipe inlet and one for the outlet.
    ''' </summary>
    Private Sub LoadInternalPipeSolutionParameters()
        ' "core" gradeline parameters plus few.
        NumInternalPipeResults = 12
        ' ReDim without Preserve discards any earlier entries. An upper bound of
        ' NumInternalPipeResults - 1 gives 12 slots, indexed 0 through 11.
        ReDim PipeProfileParameters(NumInternalPipeResults - 1)
        With PipeProfileParameters(0)
            .Description = "Energy Gradeline"
            .InletPipeOutputType = 29
            .OutletPipeOutputType = 30
        End With
        With PipeProfileParameters(1)
            .Description = "Elevation"
            .InletPipeOutputType = 130
            .OutletPipeOutputType = 131
        End With
        ' Where the inlet and outlet codes are equal, as here and for mass flow rate, residence
        ' time, Reynolds number, velocity and volumetric flow rate, the same output code is used
        ' at both pipe ends.
        With PipeProfileParameters(2)
            .Description = "Friction Factor"
            .InletPipeOutputType = 86
            .OutletPipeOutputType = 86
        End With
        With PipeProfileParameters(3)
            .Description = "Hydraulic Gradeline"
            .InletPipeOutputType = 27
            .OutletPipeOutputType = 28
        End With
        With PipeProfileParameters(4)
            .Description = "Mass Flow Rate"
            .InletPipeOutputType = 4
            .OutletPipeOutputType = 4
        End With
        With PipeProfileParameters(5)
            .Description = "Stagnation Pressure"
            .InletPipeOutputType = 11
            .OutletPipeOutputType = 12
        End With
        With PipeProfileParameters(6)
            .Description = "Static Pressure"
            .InletPipeOutputType = 8
            .OutletPipeOutputType = 9
        End With
        With PipeProfileParameters(7)
            .Description = "Residence Time"
            .InletPipeOutputType = 128
            .OutletPipeOutputType = 128
        End With
        With PipeProfileParameters(8)
            .Description = "Reynolds Number"
            .InletPipeOutputType = 89
            .OutletPipeOutputType = 89
        End With
        With PipeProfileParameters(10)
            .Description = "Velocity"
            .InletPipeOutputType = 7
            .OutletPipeOutputType = 7
        End With
        With PipeProfileParameters(11)
            .Description = "Volumetric Flow Rate"
            .InletPipeOutputType = 3
            .OutletPipeOutputType = 3
        End With
    End Sub
    Private Sub LoadGraphData(Optional ByRef ClearOptions As Boolean = True)
        Exit Sub

    End Sub
    Private Sub TransferGraphData()
        Exit Sub

    End Sub
End Class
