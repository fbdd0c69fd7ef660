' Drives the graph-setup form's list buttons and builds the graph itself. The selection handlers
' record whether the user changed anything through DirtySet and then re-run ValidateMe. SaveGraph
' validates the form, resets FORMGraph and raises the title, legend and axis dirty flags. It then
' dispatches on mFormUsageType to one drawing routine, which reports failure through a ByRef
' ErrorFlag, and closes TransOutFile. Only after a successful draw does it apply labels, clear the
' dirty flags and set the animation mode. StartStop_Time_Status checks the transient start and
' stop time boxes for the pipe and junction graphs, and Option Compare Text makes = and Like
' string comparisons in this file case-insensitive.
Option Compare Text
#Region "Imports"

Imports System.Math
Imports System.Collections.Generic
Imports CodeArchitects.VFPro.Serializer
Imports CodeArchitects.VFPro
Imports AFT
Imports AFT.Converters
Imports PSU2U
#End Region

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region " Control Event Handlers "

    ''' <summary>
    ''' Removes the highlighted section from the list's AFTList and marks the legend for redraw.
    ''' ValidateMe runs on every click, even when nothing was selected, and DirtySet is raised
    ''' either way.
    ''' </summary>
    Private Sub BTN_RemovePipe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientPipeSelectRemovePipe.Click
        With lst_TransientPipeSections
            If .SelectedIndex >= 0 Then
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True
            End If ' incase user clicked Remove before selecting
            ' Tested again after removal because removing the selected entry can leave
            ' SelectedIndex at -1; a click made with nothing selected also reaches here and
            ' disables the button.
            If .SelectedIndex < 0 Then btn_TransientPipeSelectRemovePipe.Enabled = False
        End With

        ValidateMe()
        DirtySet = True
    End Sub
    ''' <summary>
    ''' The snapshot-and-compare pair around ListSelect is used only while the form is still clean.
    ''' Once DirtySet is True there is nothing left to detect, so both calls are skipped. ListSelect
    ''' gets 0 here and -1 in the Select All handlers.
    ''' </summary>
    Private Sub BTN_SelectNonePumpSystemControlValves_Click(ByVal eventSender As System.Object, _
                                        ByVal eventArgs As System.EventArgs) Handles btn_PvSSelectNoneControlValves.Click
        ' The current selections are stored in NumSelectedObjects and SelectedObjects before
        ' ListSelect changes the list, so the comparison below has the earlier state to measure
        ' against.
        If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_PvSControlValves, _
                                        NumSelectedObjects, _
                                        SelectedObjects)
        End If
        ListSelect(0, chklst_PvSControlValves, True)

        ' DirtySet can only move from False to the comparison result here; this handler never
        ' turns an already dirty form back to clean.
        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If

    End Sub
    Private Sub BTN_PumpSystemCurveGenerationHelp_Click(ByVal eventSender As System.Object, _
                                                      ByVal eventArgs As System.EventArgs)
        Get_Help(607)
    End Sub
    Private Sub SaveFormSet()
        Dim ErrorMessage As String = " "

        TransferGraphData()

        Try

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same sequence as the Select None handler, with -1 passed to ListSelect; the snapshot must
    ''' precede ListSelect for the comparison to see the earlier state.
    ''' </summary>
    Private Sub BTN_SelectAllPumpSystemControlValves_Click(ByVal eventSender As System.Object, _
                                                     ByVal eventArgs As System.EventArgs) Handles btn_PvSSelectAllControlValves.Click
        If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_PvSControlValves, _
                                        NumSelectedObjects, _
                                        SelectedObjects)
        End If
        ListSelect(-1, chklst_PvSControlValves, True)
        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSControlValves, _
                                                       NumSelectedObjects, _
                                                       SelectedObjects)
        End If
    End Sub
    ''' <summary>
    ''' After ListSelect, the highlight is reduced to the first row so that one pump is current.
    ''' When the flow range is automatic, the flow-range handler then runs again. The highlight
    ''' reset happens between the snapshot and the comparison, so the comparison sees the list after
    ''' both steps.
    ''' </summary>
    Private Sub BTN_SelectAllPumpSystemPumps_Click(ByVal eventSender As System.Object, _
                                                    ByVal eventArgs As System.EventArgs) Handles btn_PvSSelectAllPumps.Click
        If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_PvSMultiplePumps, _
                                        NumSelectedObjects, _
                                        SelectedObjects)
        End If
        ListSelect(-1, chklst_PvSMultiplePumps, True)
        ' Enter at least 1 pump in CTL
        ' The user could start off with no pumps selected
        ' When Select All is done that is equivalent to Select 1 doing

        'first clear any selections if any
        chklst_PvSMultiplePumps.SelectedItems.Clear()

        'select  the first item if none selected.
        If chklst_PvSMultiplePumps.Items.Count > 0 Then
            ' Guarded by Count > 0 because assigning SelectedIndex 0 on an empty ListBox throws;
            ' with no pumps, nothing is highlighted.
            chklst_PvSMultiplePumps.SelectedIndex = 0
        End If

        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSMultiplePumps, _
                                                        NumSelectedObjects, _
                                                        SelectedObjects)
        End If

        ' The CheckedChanged handler is called directly with a fresh EventArgs because the radio
        ' button itself has not changed, so no event would fire. This makes the flow-range logic
        ' run again against the new pump selection after DirtySet has been updated.
        If opt_PvSFlowRangeAutomatic.Checked Then
            ' by calling the click event
            ' with the only difference that at this point the dirtyset value is changed.
            opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Same order as Select All, but after ListSelect the highlight is cleared with SelectedIndex
    ''' -1, leaving no current pump. Assigning -1 is valid even on an empty list.
    ''' </summary>
    Private Sub BTN_SelectNonePumpSystemPumps_Click(ByVal eventSender As System.Object, _
                                                    ByVal eventArgs As System.EventArgs) Handles btn_PvSSelectNonePumps.Click
        If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_PvSMultiplePumps, _
                                        NumSelectedObjects, _
                                        SelectedObjects)
        End If
        ListSelect(0, chklst_PvSMultiplePumps, True)
        ' Enter at least 1 pump in CTL
        ' The user could start off with no pumps selected
        ' When Select None is done that is equivalent to Select 1 doing

        'first clear any selections if any
        chklst_PvSMultiplePumps.SelectedItems.Clear()

        'de-select any selected items
        chklst_PvSMultiplePumps.SelectedIndex = -1

        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSMultiplePumps, _
                                                        NumSelectedObjects, _
                                                        SelectedObjects)
        End If

        If opt_PvSFlowRangeAutomatic.Checked Then
            ' by calling the click event
            ' with the only difference that at this point the dirtyset value is changed.
            opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New EventArgs())
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns False without touching the graph when ValidateMe fails. Otherwise it resets
    ''' FORMGraph, ends any live animation, raises every dirty flag and draws the chosen graph type.
    ''' It returns True only when drawing left ErrorFlag False. On failure the function keeps its
    ''' default value of False, and the dirty flags stay raised for the next attempt.
    ''' </summary>
    Private Function SaveGraph() As Boolean
        Dim ErrorFlag As Boolean
        Dim ErrorMessage As String

        If ValidateMe() = False Then
            SaveGraph = False
            Exit Function
        End If

        FORMGraph.pnlMultiGraph.Visible = False
        Me.SkippedData = False
        ' Records the graph type used by this build in GraphTypeLastTime.
        Me.GraphTypeLastTime = Me.mFormUsageType
        ' Cleared before the draw and set True only inside the two system-curve branches, so every
        ' other graph type is drawn with it False.
        FORMGraph.RunningSolverForSystemCurve = False

        FORMGraph.clear(False)

        ' Any animation that is playing, paused or stopped is terminated before the new graph is
        ' drawn; other modes, such as not-used, are left as they are.
        Select Case FORMGraph.AnimationMode
            Case AnimationModeEnum.AnimationModePlay, AnimationModeEnum.AnimationModePause, AnimationModeEnum.AnimationModeStop
                FORMGraph.AnimationMode = AnimationModeEnum.animationModeTerminate
        End Select

        ' For the two path graphs, the time units from the matching combo are pushed before
        ' drawing and pushed again after a successful draw.
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
            Case formusageEnum.formusageGraphGradeline
                FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
        End Select
        ' Every label flag is raised so the new graph is treated as needing all its titles, legend
        ' and Y axis. The flags are lowered together only after a successful draw, and both
        ' design-alert flags start False for each build.
        DirtyGraphTitle = True
        DirtyLeftTitle = True
        DirtyBottomTitle = True
        DirtyLegend = True
        DirtyYAxis = True
        MaxDesignAlertExistsY1 = False
        MinDesignAlertExistsY2 = False
        FORMGraph.EqualXDataPoints = True

        ' Each branch reports failure through the ByRef ErrorFlag. For the pipe, junction, XTS and
        ' force graphs, the Y1 series is drawn first. The Y2 series follows only when Y1 succeeded
        ' and a second parameter is chosen. SetDefaultLegend runs last and can itself set
        ' ErrorFlag.
        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve
                FORMGraph.RunningSolverForSystemCurve = True
                DrawPumpSystemCurve(ErrorFlag)
            Case formusageEnum.formusageGraphSystemCurve
                FORMGraph.RunningSolverForSystemCurve = True
                DrawSystemCurve(ErrorFlag)
            Case formusageEnum.formusageTransientWHPipeData
                Show_TransientPipeData(ErrorFlag, False)                                       ' Y1 axis
                ' A selected value of 0 or more means a Y2 parameter is chosen. And, unlike
                ' AndAlso, evaluates both sides, so the combo is read even when ErrorFlag is
                ' already True.
                If ErrorFlag = False And cmb_TransientPipeParametersY2.AFTListSelectedValue >= 0 Then 'Option to use Y2 axis
                    Show_TransientPipeData(ErrorFlag, True)                                   ' Y2 axis
                End If
                If ErrorFlag = False Then Call SetDefaultLegend(ErrorFlag)                ' set default labels and grids for liquid graph
            Case formusageEnum.formusageTransientWHJctData
                Show_TransientJunctionData(ErrorFlag, False)
                ' The junction Y2 combo uses SelectedIndex > 0, so its first entry counts as no
                ' Y2. The pipe case tests the selected value instead.
                If ErrorFlag = False And cmb_TransientJunctionsParameterY2.SelectedIndex > 0 Then
                    Show_TransientJunctionData(ErrorFlag, True)
                End If
                If ErrorFlag = False Then SetDefaultLegend(ErrorFlag)
            Case formusageEnum.formusageGraphProfile
                Show_TransientProfileOnPath(ErrorFlag, (False))
                FORMGraph.PlotType = GraphPlotTypeEnum.graphPlotTypeProfile
            Case formusageEnum.formusageGraphGradeline
                Show_TransientGradelineOnPath(ErrorFlag, (False))
                FORMGraph.PlotType = GraphPlotTypeEnum.graphPlotTypeGradeline
            Case formusageEnum.formusageGraphSolutions
                Show_SelectedSolutions(ErrorFlag)                                         ' shows solutions on selected side
            Case formusageEnum.formusageTransientXTSData
                Show_TransientXTSData(ErrorFlag, False)
                ' Y2 is drawn only when both the selected value and the index differ from -1.
                ' AndAlso skips both combo tests once ErrorFlag is True, but the inner And still
                ' evaluates both of them.
                If ErrorFlag = False AndAlso cmb_XTSParameterY2.AFTListSelectedValue <> -1 And cmb_XTSParameterY2.SelectedIndex <> -1 Then Show_TransientXTSData(ErrorFlag, True)
                If ErrorFlag = False Then SetDefaultLegend(ErrorFlag)
            Case formusageEnum.formusageGraphSlurrySystemCurve
            Case formusageEnum.formusageTransientWHForceData
                Show_TransientForceData(ErrorFlag, False)
                If ErrorFlag = False Then
                    If cmb_YUnits_ForcesY2.AFTListSelectedValue <> -1 Then Show_TransientForceData(ErrorFlag, True)
                End If
                If ErrorFlag = False Then SetDefaultLegend(ErrorFlag)
            Case formusageEnum.formusagePFA
                Show_PFAData(ErrorFlag)
        End Select

        ' Reset right after the draw so the flag is True only while a system-curve routine is
        ' running.
        FORMGraph.RunningSolverForSystemCurve = False
        ' The transient output file is closed after every draw, whether it succeeded or failed.
        TransOutFile.CloseFile(False)

        If ErrorFlag Then
        Else
            ' Labels are applied only after a successful draw; then every dirty flag, including
            ' DirtyColors, is cleared.
            ApplyLabelsToGraph()
            If DirtyYAxis = True Or (LastUsageWasAnimation = True And AnimationSelected() = False) Then
            End If
            DirtyColors = False
            DirtyGraphTitle = False
            DirtyBottomTitle = False
            DirtyLeftTitle = False
            DirtyLegend = False
            DirtyYAxis = False

            ' Profile and gradeline graphs get animation only in a transient WH or XTS analysis
            ' with an animate option other than None. The animation type follows whichever of the
            ' output-file or solver options is checked. Path graphs without animation get
            ' paramValTime, and every other graph type gets animationModeNotUsed with paramValMax.
            Select Case mFormUsageType
                Case formusageEnum.formusageGraphProfile
                    If (((FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS)) And (opt_ProfileAnimateNone.Checked = False)) Then
                        If Opt_ProfileAnimateOutput.Checked = True Then FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
                        If Opt_ProfileAnimateSolver.Checked = True Then FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
                        ' Initialize is assigned before Pause, and the two assignments in a row
                        ' leave the final mode at Pause until the user starts the animation.
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModeInitialize
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModePause              'set animation mode to off
                    Else
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModeNotUsed
                        FORMGraph.AnimationType = paramValEnum.paramValTime
                    End If
                    FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
                Case formusageEnum.formusageGraphGradeline
                    If (((FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS)) And (OPT_GradelineAnimateNone.Checked = False)) Then
                        If OPT_GradelineAnimateOutput.Checked = True Then FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
                        If OPT_GradelineAnimateSolver.Checked = True Then FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModeInitialize
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModePause              'set animation mode to off
                    Else
                        FORMGraph.AnimationMode = AnimationModeEnum.animationModeNotUsed
                        FORMGraph.AnimationType = paramValEnum.paramValTime
                    End If
                    FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
                Case Else
                    FORMGraph.AnimationMode = AnimationModeEnum.animationModeNotUsed
                    FORMGraph.AnimationType = paramValEnum.paramValMax
            End Select

            'Issue a warning about pump head  or system HGL curves if XTS or GSC were running
            If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                ' See if we are showing any system curve or pump/system curve
                Select Case Me.mFormUsageType
                    ' Only system-curve and pump-versus-system-curve graphs get the warning. Its
                    ' opening sentence depends on whether XTS, GSC or both apply, and the steps
                    ' for a disconnected scenario are appended in every case.
                    Case formusageEnum.formusagePumpSystemCurve, formusageEnum.formusageGraphSystemCurve
                        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                            ErrorMessage = "System curve and Pump vs. system curve generation after an XTS and/or GSC run will show the curves based on the very first time step"
                            ErrorMessage += " and initial user values, not the final XTS and/or GSC results."
                        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ErrorMessage = "System curve and Pump vs. system curve generation after an XTS run will show the curves at the very first time step."
                        ElseIf (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                            ErrorMessage = "System Curve and Pump vs. System Curve generation after a GSC run will show the curves based on the initial user values, not the final GSC values."
                        End If
                        ErrorMessage += vbNewLine & vbNewLine
                        ErrorMessage += "To show the curves based on the final results, do the following:"
                        ErrorMessage += vbNewLine
                        ErrorMessage += vbNewLine & "1. Change to the Output window"
                        ErrorMessage += vbNewLine & "2. Create a Disconnected Scenario from the View menu"
                        ErrorMessage += vbNewLine & "3. Load that scenario in Scenario Manager"
                        ErrorMessage += vbNewLine & "4. Generate the curve again"
                        ' The Transfer Results to Initial steps are added only for a steady
                        ' analysis with GSC in use. Because the outer test needs XTS or GSC, this
                        ' is the GSC-only case: with XTS alone or both, the analysis type is XTS,
                        ' not steady.
                        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) And (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                            ErrorMessage += vbNewLine & vbNewLine
                            ErrorMessage += "Alternatively, you can:"
                            ErrorMessage += vbNewLine
                            ErrorMessage += vbNewLine & "1. Use the 'Transfer Results to Initial' feature on the Edit menu to update the input values to the GSC results"
                            ErrorMessage += vbNewLine & "2. Rerun the model (you can turn off GSC)"
                            ErrorMessage += vbNewLine & "3. Generate the curve again"

                        End If
                        ' The warning is informational; after it is dismissed, SaveGraph still
                        ' returns True.
                        MsgBoxtoErrorMsg(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                    Case Else
                End Select
            End If
            SaveGraph = True                                                     ' return saved flag
        End If


    End Function
    Private Function SetupSlurryInfo() As Boolean
        Dim ErrorFlag As Boolean = False

        Return ErrorFlag
    End Function
    ''' <summary>
    ''' Validates the start and stop time boxes for the pipe or junction transient graph. At the
    ''' first problem it shows a message, blanks and focuses the offending box, and returns False.
    ''' The checks run in order: numeric, non-negative, start below stop, then both within the
    ''' transient control stop time. That limit is converted from seconds into the X-axis units.
    ''' Other graph types return True without any checks.
    ''' </summary>
    Private Function StartStop_Time_Status() As Boolean
        Dim ErrorMessage As String
        Dim TimeValue As Single
        Dim ReturnStatus As Boolean = True

        Select Case mFormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                With txt_TransientPipeStartTime
                    ' An empty box is filled with 0 rather than rejected. If both boxes are empty,
                    ' both become 0 and the equal-times check later rejects the stop time.
                    If Len(.Text) = 0 Then
                        .Text = "0"
                    Else
                        ' Non-numeric text is rejected before CSingle reads the box.
                        If IsNumeric(.Text) = False Then
                            .Text = ""
                            ErrorMessage = "Only real numbers are allowed for the start time."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            ' Exit Select leaves the whole Select Case, so the stop-time box and
                            ' the ordering checks are skipped and False is returned at once.
                            Exit Select
                        End If
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            ErrorMessage = "The start time cannot be negative."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                    End If
                End With

                With txt_TransientPipeStoptime
                    If Len(.Text) = 0 Then
                        ' An empty stop time becomes 0, so any start time above 0 then fails the
                        ' ordering check below.
                        .Text = "0"
                    Else
                        If IsNumeric(.Text) = False Then
                            .Text = ""
                            ErrorMessage = "Only real numbers are allowed for the stop time."
                            ErrorMessage = ErrorMessage & " Please enter a new stop time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            ErrorMessage = "The stop time cannot be negative."
                            ErrorMessage = ErrorMessage & " Please enter a new stop time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                    End If
                End With

                ' Start time cannot be greater than the stop time.
                If CSingle(txt_TransientPipeStartTime.Text) > CSingle(txt_TransientPipeStoptime.Text) Then
                    ' When start exceeds stop, the stop box is the one that is cleared and
                    ' focused, not the start box.
                    txt_TransientPipeStoptime.Text = ""
                    ErrorMessage = "The stop time cannot be less than the start time."
                    ErrorMessage = ErrorMessage & " Please enter a new stop time."
                    MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                    txt_TransientPipeStoptime.Focus()
                    ReturnStatus = False
                Else
                    ' Equal times get their own message. The comparison is on Single values, so
                    ' text such as 1 and 1.0 counts as equal.
                    If CSingle(txt_TransientPipeStartTime.Text) = CSingle(txt_TransientPipeStoptime.Text) Then
                        txt_TransientPipeStoptime.Text = ""
                        ErrorMessage = "The stop time must be greater than the start time."
                        ErrorMessage = ErrorMessage & " Please enter a new stop time."
                        MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                        txt_TransientPipeStoptime.Focus()
                        ReturnStatus = False
                    Else
                        ' stop time cannot be greater than the control program stop time
                        TimeValue = CSng(COMPDATA.TransientControl.StopTimeSeconds * GetConversionFactor(ALITEMSEnum.alUnitsTime, "Seconds", cmb_TransientPipeXUnits.Text))
                        ' The limit is the control stop time in seconds times the factor from
                        ' seconds to the unit named in the X-units combo, so the boxes are read in
                        ' that unit. For example, a 120-second stop time with a seconds-to-minutes
                        ' factor of 1/60 gives a limit of 2. A start of 2 then passes, and a stop
                        ' of 3 is rejected. Values equal to the limit are accepted.
                        If CSingle(txt_TransientPipeStartTime.Text) > TimeValue Then
                            txt_TransientPipeStartTime.Text = ""
                            ErrorMessage = "The start time must be less than the transient control stop time."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            txt_TransientPipeStartTime.Focus()
                            ReturnStatus = False
                            Exit Select
                        Else
                            ' The same limit is recomputed for the stop-time test, which is
                            ' reached only when the start time passed.
                            TimeValue = CSng(COMPDATA.TransientControl.StopTimeSeconds * GetConversionFactor(ALITEMSEnum.alUnitsTime, "Seconds", cmb_TransientPipeXUnits.Text))
                            If CSingle(txt_TransientPipeStoptime.Text) > TimeValue Then
                                txt_TransientPipeStoptime.Text = ""
                                ErrorMessage = "The stop time must be less than the transient control stop time."
                                ErrorMessage = ErrorMessage & " Please enter a new stop time."
                                MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                                txt_TransientPipeStoptime.Focus()
                                ReturnStatus = False
                                Exit Select
                            End If
                        End If
                    End If
                End If
            ' The junction branch repeats the pipe checks against the junction start, stop and
            ' X-units controls, with the same order and messages.
            Case formusageEnum.formusageTransientWHJctData
                With txt_TransientJunctionsStartTime
                    If Len(.Text) = 0 Then
                        .Text = "0"
                    Else
                        If IsNumeric(.Text) = False Then
                            .Text = ""
                            ErrorMessage = "Only real numbers are allowed for the start time."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            ErrorMessage = "The start time cannot be negative."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                    End If
                End With

                With txt_TransientJunctionsStoptime
                    If Len(.Text) = 0 Then
                        .Text = "0"
                    Else
                        If IsNumeric(.Text) = False Then
                            .Text = ""
                            ErrorMessage = "Only real numbers are allowed for the stop time."
                            ErrorMessage = ErrorMessage & " Please enter a new stop time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            ErrorMessage = "The stop time cannot be negative."
                            ErrorMessage = ErrorMessage & " Please enter a new stop time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            .Focus()
                            ReturnStatus = False
                            Exit Select
                        End If
                    End If
                End With

                ' Start time cannot be greater than the stop time.
                If CSingle(txt_TransientJunctionsStartTime.Text) > CSingle(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = ""
                    ErrorMessage = "The stop time cannot be less than the start time."
                    ErrorMessage = ErrorMessage & " Please enter a new stop time."
                    MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                    txt_TransientJunctionsStoptime.Focus()
                    ReturnStatus = False
                Else
                    If CSingle(txt_TransientJunctionsStartTime.Text) = CSingle(txt_TransientJunctionsStoptime.Text) Then
                        txt_TransientJunctionsStoptime.Text = ""
                        ErrorMessage = "The stop time must be greater than the start time."
                        ErrorMessage = ErrorMessage & " Please enter a new stop time."
                        MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                        txt_TransientJunctionsStoptime.Focus()
                        ReturnStatus = False
                    Else
                        ' stop time cannot be greater than the control program stop time
                        TimeValue = CSng(COMPDATA.TransientControl.StopTimeSeconds * GetConversionFactor(ALITEMSEnum.alUnitsTime, "Seconds", cmb_TransientJunctionsXUnits.Text))
                        If CSingle(txt_TransientJunctionsStartTime.Text) > TimeValue Then
                            txt_TransientJunctionsStartTime.Text = ""
                            ErrorMessage = "The start time must be less than the transient control stop time."
                            ErrorMessage = ErrorMessage & " Please enter a new start time."
                            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                            txt_TransientJunctionsStartTime.Focus()
                            ReturnStatus = False
                            Exit Select
                        Else
                            TimeValue = CSng(COMPDATA.TransientControl.StopTimeSeconds * GetConversionFactor(ALITEMSEnum.alUnitsTime, "Seconds", cmb_TransientJunctionsXUnits.Text))
                            If CSingle(txt_TransientJunctionsStoptime.Text) > TimeValue Then
                                txt_TransientJunctionsStoptime.Text = ""
                                ErrorMessage = "The stop time must be less than the transient control stop time."
                                ErrorMessage = ErrorMessage & " Please enter a new stop time."
                                MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, AFTAppName)
                                txt_TransientJunctionsStoptime.Focus()
                                ReturnStatus = False
                                Exit Select
                            End If
                        End If
                    End If
                End If
        End Select

        ' Stays True unless one of the checks above failed; the Exit Select paths and the ordering
        ' failures all leave False here.
        Return ReturnStatus
    End Function
    Private Sub Show_TransientXTSData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean)

    End Sub
    Private Sub CHK_Friction_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
    Private Sub CHK_ShowLegend_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Toggling the legend option only marks the legend for rebuild; the graph is not redrawn
        ' here.
        DirtyLegend = True
    End Sub
    Private Sub CMD_ForceWarningHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Any change in the control-valve selection marks the set dirty without a before-and-after
    ''' comparison, then revalidates.
    ''' </summary>
    Private Sub LST_ControlValves_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_PvSControlValves.SelectedIndexChanged
        DirtySet = True
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Acts only while no junction has been added yet. If nothing is selected or the selected entry
    ''' has a negative Value, the selection is cleared.
    ''' </summary>
    Private Sub LST_Junctions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lst_TransientJunctionsSelect.SelectedIndexChanged
        ' Enable add button
        If lst_TransientJunctions.Items.Count = 0 Then
            ' Reached only while the added-junctions list is empty; once any junction has been
            ' added, selection changes here leave the buttons alone.
            With lst_TransientJunctionsSelect
                ' this will constantly be enabled if there is no junction ... so better check if there is a junction listed 
                ' Allow add junction when the first junction is a junction with index > 0
                ' disableing add junction only when selecting a boundary junction.
                If .Items.Count > 0 AndAlso (.SelectedIndex < 0 OrElse .SelectedItem.Value < 0) Then
                    .SelectedIndex = -1
                Else
                    ' An entry with a non-negative Value enables Add and disables Remove, and the
                    ' highlight in the still-empty added-junctions list is cleared.
                    btn_TransientJunctionsAddJunction.Enabled = True
                    btn_TransientJunctionsRemoveJunction.Enabled = False
                    lst_TransientJunctions.SelectedIndex = -1
                End If
            End With
        End If
    End Sub
    Private Sub LST_Junctions_DoubleClick(ByVal eventSender As System.Object, _
                                           ByVal eventArgs As System.EventArgs) Handles lst_TransientJunctionsSelect.DoubleClick
        ' A double-click acts exactly like pressing Add for the highlighted entry.
        BTN_AddJunction_Click(btn_TransientJunctionsAddJunction, New EventArgs)
    End Sub
    Private Sub chklst_ProfilePipes_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chklst_ProfilePipes.ItemCheck
        ' Rows that are already Indeterminate stay locked: any click that would change them is
        ' forced back to Indeterminate, so only Checked and Unchecked rows toggle.
        If e.CurrentValue = CheckState.Indeterminate Then e.NewValue = CheckState.Indeterminate
    End Sub
    ''' <summary>
    ''' Owner-drawn rows show each item's name in dim gray for Indeterminate rows and in black
    ''' otherwise, so the locked pipes appear greyed out.
    ''' </summary>
    Private Sub chklst_ProfilePipes_Drawitem(sender As Object, e As DrawItemEventArgs) Handles chklst_ProfilePipes.DrawItem
        e.DrawBackground()

        If chklst_ProfilePipes.GetItemCheckState(e.Index) = CheckState.Indeterminate Then
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.DimGray, e.Bounds)
        Else
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.Black, e.Bounds)
        End If
    End Sub
    Private Sub LST_PipesProfile_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_ProfilePipes.SelectedIndexChanged
        ' Every selection change in the profile pipe list marks the set dirty and revalidates,
        ' with no comparison against the earlier selection.
        DirtySet = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Remove is enabled on every selection change in the added-junctions list, including a change
    ''' to no selection.
    ''' </summary>
    Private Sub LST_TransientJunctions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_TransientJunctions.SelectedIndexChanged
        ' Enable delete button (checking done every time selection changes happens
        btn_TransientJunctionsRemoveJunction.Enabled = True
    End Sub
    Private Sub LST_TransientPipeSections_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lst_TransientPipeSections.SelectedIndexChanged
        ' Remove is enabled only while a section is highlighted, and validation follows each
        ' change.
        If lst_TransientPipeSections.SelectedIndex >= 0 Then
            btn_TransientPipeSelectRemovePipe.Enabled = True
        Else
            btn_TransientPipeSelectRemovePipe.Enabled = False
        End If
        ValidateMe()
    End Sub
    ''' <summary>
    ''' True only for profile or gradeline graphs whose None animation option is unchecked; every
    ''' other graph type returns False. SaveGraph reads it together with LastUsageWasAnimation.
    ''' </summary>
    Private Function AnimationSelected() As Boolean
        AnimationSelected = False ' By default no animation is selected.
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                If opt_ProfileAnimateNone.Checked = True Then
                    AnimationSelected = False
                Else
                    AnimationSelected = True
                End If
            Case formusageEnum.formusageGraphGradeline
                If OPT_GradelineAnimateNone.Checked = True Then
                    AnimationSelected = False
                Else
                    AnimationSelected = True
                End If
        End Select
    End Function

End Class
