' Checks the graph settings on whichever specification tab is selected, and prepares the form when
' it is first set up and again whenever output is available. ValidateMe inspects only the current
' tab page, marks each bad control through ErrorProvider1SetError, and returns False if any check
' failed. Init does the one-time wiring: it attaches the tab handlers, assigns icons and grid
' styles, and creates fresh graph set objects. ReInit reveals the tabs once output exists, resets
' the dirty flags, and loads graph types and lists. It then restores an existing graph's
' parameters and ends with ValidateMe. Option Compare Text makes string comparisons here
' case-insensitive.
Option Compare Text

#Region " Imports "

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraCharts
Imports Northwoods.Go
Imports Northwoods.Go.Draw


#End Region

#Region "GraphDataForm"
Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region " Data Entry Validation "
    ''' <summary>
    ''' Only the controls of tab_Specs.SelectedTabPage are checked. Each failed check sets an icon
    ''' and errorflag, and checking continues, so every error on the page shows at once. A page with
    ''' no Case below returns True.
    ''' </summary>
    Function ValidateMe() As Boolean

        ' While parameters are being loaded, validation is skipped entirely and the previous error
        ' icons are left in place.
        If LoadingParams Then
            Return True
        End If

        ' Layout is suspended while many icons and labels change, and resumed at the end of the
        ' method.
        tab_Specs.SuspendLayout()

        Dim errorflag As Boolean

        ' Clearing first means only errors found in this pass stay visible.
        ErrorProvider1.Clear()

        ErrorProvider1.SetIconAlignment(pnl_Apply, ErrorIconAlignment.TopRight)

        errorflag = False
        ' Select Case True runs only the first Case whose page test is True. Each test compares
        ' page objects by reference with Is, so exactly one tab's checks run.
        Select Case True ' tab_Specs
            '_____________________________________________________________________________ GRADELINE
            Case tab_Specs.SelectedTabPage Is tab_Gradeline
                ' With path type index 0, at least one pipe must be checked in the checklist. With
                ' any other index, at least one row must be checked in column 0 of the group grid.
                If cmb_GradelinePathType.SelectedIndex = 0 Then
                    If chklst_GradelinePipes.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_GradelinePipes, "Pipe selection required")
                        errorflag = True
                    End If
                Else
                    Dim pipeselected As Boolean
                    pipeselected = False
                    ' The scan starts at row 0, so row 0 counts, and it keeps going after a hit;
                    ' any one checked row is enough.
                    For c As Integer = 0 To GRD_GradelinePipes.Rows - 1
                        If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, c, 0) = CheckEnum.Checked Then
                            pipeselected = True
                        End If
                    Next
                    If pipeselected = False Then
                        ErrorProvider1SetError(GRD_GradelinePipes, "Group selection required")
                        errorflag = True
                    End If
                End If
                ' For either transient analysis type, at least one of Max, Min or an animation
                ' choice is required. For example, with no animation, Max off and Min off, the
                ' error appears on both the animate-none option and the Max box.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

                    If OPT_GradelineAnimateNone.Checked = True And chk_GradelineMax.Checked = False And chk_GradelineMin.Checked = False Then
                        errorflag = True
                        ErrorProvider1SetError(OPT_GradelineAnimateNone, "Max, Min or Animation selection required.")
                        ErrorProvider1SetError(chk_GradelineMax, "Max, Min or Animation selection required.")
                    End If

                End If

                ' At least one parameter is required whatever path type is chosen.
                If chklst_GradelineParameters.CheckedItems.Count = 0 Then
                    ErrorProvider1SetError(chklst_GradelineParameters, "Parameter required")
                    errorflag = True
                End If
                '_____________________________________________________________________________ PROFILE
            Case tab_Specs.SelectedTabPage Is tab_Profile
                Dim selectionsOK As Boolean
                ' The parameter tree is told it needs checks only when no animation is chosen in
                ' an XTS analysis. Its own ValidateMe then decides the outcome.
                If opt_ProfileAnimateNone.Checked = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    tvw_ProfileParameters.AFTNeedsChecks = True
                Else
                    tvw_ProfileParameters.AFTNeedsChecks = False

                End If
                ' selectionsOK starts False and becomes True only when the tree validates. Its
                ' value feeds the animation test further down.
                If tvw_ProfileParameters.ValidateMe Then
                    selectionsOK = True
                Else
                    errorflag = True
                End If

                If cmb_ProfilePathType.SelectedIndex = 0 Then
                    If chklst_ProfilePipes.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_ProfilePipes, "Pipe selection required")
                        errorflag = True
                    End If
                Else
                    Dim pipeselected As Boolean
                    pipeselected = False
                    ' This scan starts at row 1, so a check in row 0 of the profile grid is never
                    ' counted.
                    For c As Integer = 1 To GRD_ProfilePipes.Rows - 1
                        If GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, c, 0) = CheckEnum.Checked Then
                            pipeselected = True
                        End If
                    Next
                    If pipeselected = False Then
                        ErrorProvider1SetError(GRD_ProfilePipes, "Group Selection required")
                        errorflag = True
                    End If
                End If
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    ' In a transient analysis with no animation, a failed tree validation adds
                    ' this extra message on both the animate-none option and the Max/Min label.
                    If opt_ProfileAnimateNone.Checked = True And selectionsOK = False Then
                        errorflag = True
                        ErrorProvider1SetError(opt_ProfileAnimateNone, "Animation selection required when Max/Min/Steady-State not selected.")
                        ErrorProvider1SetError(lbl_ProfileMaxMin, "Animation selection required when Max/Min/Steady-State not selected.")
                    End If
                End If

                '__________________________________________________________________
            Case tab_Specs.SelectedTabPage Is tab_Solutions


                ' The filter index also sets the label text during validation. Index 0 means pipes
                ' and any other index means junctions, and both require at least one checked item.
                If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
                    lbl_SolutionsComponents.Text = "Pipes:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_SolutionsComponents, "Pipe Selection required")
                        errorflag = True
                    End If
                Else
                    lbl_SolutionsComponents.Text = "Junctions:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_SolutionsComponents, "Junction selection required")
                        errorflag = True
                    End If
                End If

                If chklst_SolutionsParameters.CheckedItems.Count = 0 Then
                    ErrorProvider1SetError(chklst_SolutionsParameters, "Parameter required")
                    errorflag = True
                End If

                ' "graphtypePvS" index = 0
                '______________________________________________________________________
            Case tab_Specs.SelectedTabPage Is tab_PvS
                ' single or multiple points
                If cmb_PvSCurveType.SelectedIndex > 0 Then

                    ' An index above 0 selects the multiple-pump mode, which requires at least one
                    ' checked pump.
                    If chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_PvSMultiplePumps, "Pump selection required")
                        errorflag = True
                    End If

                    ' With piping losses shown, each checked pump is passed to CheckGroupStatus,
                    ' and a False result posts a message without setting errorflag, so it does not
                    ' block Apply. All messages go on the same control, and SetError replaces the
                    ' text, so only the last failing pump's name stays visible.
                    If chk_PVSSowPumpPipingLosses.Checked = True Then

                        For c As Integer = 0 To chklst_PvSMultiplePumps.CheckedItems.Count - 1
                            If CheckGroupStatus(CInt(chklst_PvSMultiplePumps.CheckedItems(c).value)) = False Then
                                ErrorProvider1SetError(chklst_PvSMultiplePumps, "Pump " & chklst_PvSMultiplePumps.CheckedItems(c).name & " is in multiple groups - right-click to select the group.")
                            End If
                        Next

                    End If

                Else
                    ' single point
                    If lst_PvSSinglePumps.SelectedItems.Count = 0 Then
                        ' Single-point mode (index 0 or none) needs a selected pump in the list.
                        ErrorProvider1SetError(lst_PvSSinglePumps, "Pump selection required")
                        errorflag = True
                    End If
                    If chk_PVSSowPumpPipingLosses.Checked = True Then
                        ' As with multiple pumps, a pump failing the group check gets a message
                        ' but does not set errorflag.
                        If CheckGroupStatus(lst_PvSSinglePumps.AFTListSelectedValue) = False Then
                            ErrorProvider1SetError(lst_PvSSinglePumps, "Pump " & lst_PvSSinglePumps.AFTListSelectedNameText & " is in multiple groups - right-click to select the group.")
                        End If
                    End If
                End If

                ' The PvS controls are shown or hidden after each PvS validation, whether or not
                ' it passed.
                ShowOrHidePVSControls()

            Case tab_Specs.SelectedTabPage Is tab_SystemCurve
                ' single or multiple points
                If cmb_SystemJunctions.SelectedIndex = -1 Then
                    ErrorProvider1SetError(cmb_SystemJunctions, "Junction selection required")
                    errorflag = True
                End If
                If IsNumeric(txt_SystemFlowStart.Text) = True Then
                Else
                    ErrorProvider1SetError(txt_SystemFlowStart, "Numeric Value required")
                    errorflag = True
                End If
                If IsNumeric(txt_SystemFlowEnd.Text) = True Then
                Else
                    ErrorProvider1SetError(txt_SystemFlowEnd, "Numeric Value required")
                    errorflag = True
                End If
                ' The range test runs only if the junction and both flows passed. This also keeps
                ' CDbl away from blank or text entries.
                If errorflag = True Then
                Else
                    ' The end must be strictly greater than the start: Start 100 with End 100
                    ' fails, because 100 <= 100.
                    If CDbl(txt_SystemFlowEnd.Text) <= CDbl(txt_SystemFlowStart.Text) Then
                        ErrorProvider1SetError(txt_SystemFlowEnd, "Value must be greater than Start Flow")
                        errorflag = True
                    End If
                End If
                '______________________________________________________________________ spsSystemCurve
            Case tab_Specs.SelectedTabPage Is tab_SlurrySystem
                If IsNumeric(txt_SlurryEnd.Text) = True Then
                Else
                    ErrorProvider1SetError(txt_SlurryEnd, "Numeric Value required")
                    errorflag = True
                End If
                If IsNumeric(txt_SlurryStart.Text) = True Then
                Else
                    ErrorProvider1SetError(txt_SlurryStart, "Numeric Value required")
                    errorflag = True
                End If
                ' errorflag starts False and only this branch runs, so here it reflects only the
                ' two numeric checks above. That keeps CDbl from seeing non-numeric text.
                If errorflag = True Then
                Else
                    If CDbl(txt_SlurryEnd.Text) <= CDbl(txt_SlurryStart.Text) Then
                        ErrorProvider1SetError(txt_SlurryEnd, "Value must be greater than start value")
                        errorflag = True
                    End If
                End If
                '______________________________________________________________________ spsSlurry
            Case tab_Specs.SelectedTabPage Is tab_XTS

                ' All Times skips the start and stop checks; only the time-specific option needs
                ' them.
                If opt_XTSTimeRange_AllTimes.Checked = True Then
                Else
                    ' time-specific
                    If IsNumeric(txt_XTSTimeRangeStart.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_XTSTimeRangeStart, "Numeric Value required")
                        errorflag = True
                    End If
                    If IsNumeric(txt_XTSTimeRangeStop.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_XTSTimeRangeStop, "Numeric Value required")
                        errorflag = True
                    End If

                    If errorflag = True Then
                    Else
                        If CDbl(txt_XTSTimeRangeStop.Text) <= CDbl(txt_XTSTimeRangeStart.Text) Then
                            ErrorProvider1SetError(txt_XTSTimeRangeStop, "Value must be greater than start value")
                            errorflag = True
                        End If
                    End If
                End If

                ' At least one object must be checked, whatever the time option.
                If chklst_XTSObjects.CheckedItems.Count > 0 Then
                Else
                    ErrorProvider1SetError(chklst_XTSObjects, "Selection required")
                    errorflag = True
                End If


                '______________________________________________________________________ Transient Junctions
            Case tab_Specs.SelectedTabPage Is tab_TransientJct
                ' When the tree fails, only errorflag is set; no icon is placed from this method.
                If tvw_TransientJunctionParameters.ValidateMe Then
                Else
                    errorflag = True
                End If

                If opt_TransientJunctionsTimeAllTimes.Checked = True Then
                Else
                    'time specific is checked

                    If IsNumeric(txt_TransientJunctionsStartTime.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_TransientJunctionsStartTime, "Numeric Value required")
                        errorflag = True
                    End If
                    If IsNumeric(txt_TransientJunctionsStoptime.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Numeric Value required")
                        errorflag = True
                    End If
                    ' Here errorflag may already be True from the tree validation above, so a
                    ' failed tree also skips the stop-greater-than-start test.
                    If errorflag = True Then
                    Else
                        If CDbl(txt_TransientJunctionsStoptime.Text) <= CDbl(txt_TransientJunctionsStartTime.Text) Then
                            ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Value must be greater than start value")
                            errorflag = True
                        End If
                    End If
                End If

                ' This test uses the count of items in the list, not a selection. The icon goes on
                ' the button panel instead of the list.
                If lst_TransientJunctions.Items.Count > 0 Then
                Else
                    ErrorProvider1SetError(pnl_TransientJunctionsBtns, "Selection required")
                    errorflag = True
                End If

                '______________________________________________________________________ Transien pipe sections 
            Case tab_Specs.SelectedTabPage Is tab_TransientPipe

                ' As on the junction tab, a failed tree sets errorflag, which also skips the time
                ' range test below.
                If tvw_TransientPipeParameters.ValidateMe Then
                Else
                    errorflag = True
                End If

                If opt_TransientPipeStartStoptimeAllTimes.Checked = True Then
                Else
                    ' time specific is checked

                    If IsNumeric(txt_TransientPipeStartTime.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_TransientPipeStartTime, "Numeric Value required")
                        errorflag = True
                    End If

                    If IsNumeric(txt_TransientPipeStoptime.Text) = True Then
                    Else
                        ErrorProvider1SetError(txt_TransientPipeStoptime, "Numeric Value required")
                        errorflag = True
                    End If

                    If errorflag = True Then
                    Else
                        If CDbl(txt_TransientPipeStoptime.Text) <= CDbl(txt_TransientPipeStartTime.Text) Then
                            ErrorProvider1SetError(txt_TransientPipeStoptime, "Value must be greater than start value")
                            errorflag = True
                        End If
                    End If
                End If


                ' At least one pipe section must be in the list; the icon is shown on the
                ' select-buttons panel.
                If lst_TransientPipeSections.Items.Count > 0 Then
                Else
                    ErrorProvider1SetError(pnl_TransientPipeSelectBtns, "Selection required")
                    errorflag = True
                End If

                '______________________________________________________________________ PFA
            Case tab_Specs.SelectedTabPage Is tab_PFA

                ' The PFA tab needs at least one pipe station in the selected list; the icon is
                ' placed on its panel.
                If lst_PFAPipeStationSelected.Items.Count > 0 Then
                Else
                    ErrorProvider1SetError(pnl_PFAPipeStationSelectedList, "Selection required")
                    errorflag = True
                End If
            Case tab_Specs.SelectedTabPage Is tab_Forces
                ' The forces tab needs at least one checked entry.
                If chklst_Forces.CheckedItems.Count > 0 Then
                Else
                    ErrorProvider1SetError(chklst_Forces, "Selection required")
                    errorflag = True
                End If

        End Select

        ' Resuming and invalidating repaints the tab so the new icons appear at once.
        tab_Specs.ResumeLayout()
        tab_Specs.Invalidate()
        If errorflag = True Then
            ValidateMe = False
        Else
            ValidateMe = True
        End If

    End Function

    ''' <summary>
    ''' The -16 padding pulls each icon back over the control's own top-right corner instead of
    ''' beside it. An empty errmsg clears that control's icon.
    ''' </summary>
    Sub ErrorProvider1SetError(ByVal ctrl As Control, ByVal errmsg As String)
        ErrorProvider1.SetIconPadding(ctrl, -16)
        ErrorProvider1.SetIconAlignment(ctrl, ErrorIconAlignment.TopRight)
        ErrorProvider1.SetError(ctrl, errmsg)
    End Sub

#End Region


#Region "Re-Initialize and Re-Execute"

    ''' <summary>
    ''' Executes if the user decides to view the graphing feature/make modifications
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Sub Init()


        ' disable data entry tabs
        tab_Specs.Visible = False
        ' Until ReInit finds output, the bottom panel is hidden and the directions label fills the
        ' form.
        pnlBottom.Visible = False
        lbl_Directions.Visible = True
        lbl_Directions.Dock = DockStyle.Fill

        btn_Apply.Image = My.Resources.aft16_Check_Blue
        mnuGenerate.Image = My.Resources.aft16_Check_Blue

        ' Removing before adding keeps exactly one PageVisibleChanged subscription per page, even
        ' when Init runs more than once. Removing a handler that was never added does nothing.
        RemoveHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged

        AddHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged

        ' note these need to be added in-order of "tab_Specs.Tabpages.Add" in main form, otherwise
        ' tab page and image order/index can get messed up.

        tab_PvS.Image = GraphIcons.Images(GraphIconsloaded + 0)
        ' Icons are offset by GraphIconsloaded, so GraphIcons must hold at least GraphIconsloaded
        ' + 11 images for offsets 0 to 10.
        tab_SystemCurve.Image = GraphIcons.Images(GraphIconsloaded + 1)

        ' The junction tab takes offset 3 and the pipe tab offset 2, so offsets follow the order
        ' the pages were added, not the order of these lines.
        tab_TransientJct.Image = GraphIcons.Images(GraphIconsloaded + 3)
        tab_TransientPipe.Image = GraphIcons.Images(GraphIconsloaded + 2)

        tab_Profile.Image = GraphIcons.Images(GraphIconsloaded + 4)
        tab_Gradeline.Image = GraphIcons.Images(GraphIconsloaded + 5)

        tab_Solutions.Image = GraphIcons.Images(GraphIconsloaded + 6)
        tab_XTS.Image = GraphIcons.Images(GraphIconsloaded + 7)
        tab_SlurrySystem.Image = GraphIcons.Images(GraphIconsloaded + 8)

        tab_Forces.Image = GraphIcons.Images(GraphIconsloaded + 9)
        tab_PFA.Image = GraphIcons.Images(GraphIconsloaded + 10)

        SetFonts(Me)
        SetFormStyles(Me, 0)

        ' The four grids get a custom style, single border and white background so they match.
        GRD_GradelinePipes.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Custom
        GRD_ProfilePipes.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Custom
        grd_SolutionsComponents.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Custom
        GRD_ForcesGraphData.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Custom

        GRD_GradelinePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ProfilePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grd_SolutionsComponents.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ForcesGraphData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle

        GRD_GradelinePipes.BackColorBkg = Color.White
        GRD_ProfilePipes.BackColorBkg = Color.White
        grd_SolutionsComponents.BackColorBkg = Color.White
        GRD_ForcesGraphData.BackColorBkg = Color.White

        Me.ForeColor = SystemColors.WindowText

        ' No real graph type equals -1, so the next comparison always sees a change.
        GraphTypeLastTime = -1 ' force re-initialization
        ' New graph set and transient objects replace any earlier ones. GraphDataLoaded is set
        ' False so the next ReInit reloads everything.
        DataGraphSet = New CGraphSet

        FORMGraph.GraphGrTransObj = New cGraphTransient

        GraphDataLoaded = False

    End Sub

    ''' <summary>
    ''' Data entry screen is shown to user after initial use
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Sub ReInit(Optional ByVal UnloadGraphData As Boolean = False)

        ' If ReInit is called when the Graph Form is already loaded, do nothing
        If COMPDATA.OutputData.IsThereOutput AndAlso GraphDataLoaded = True Then
            ' This check runs before UnloadGraphData is read, so while output exists and data is
            ' loaded, passing True has no effect.
            Exit Sub
        End If

        ' Hides the form first, to avoid user interference during the
        ' data loading process.
        If TopLevel = False Then
            ' Only an embedded (non-top-level) form is hidden here; the Finally block makes it
            ' visible again.
            Me.Visible = False
        End If

        Try

            If UnloadGraphData = True Then

                GraphDataLoaded = False

            End If

            ' There are three outcomes. With output and no loaded data, the tabs are shown and
            ' loading continues. Without output and no loaded data, the directions are shown and
            ' the method exits. Without output but with loaded data, neither branch runs and
            ' loading continues with the current visibility.
            If COMPDATA.OutputData.IsThereOutput And GraphDataLoaded = False Then

                tab_Specs.Visible = True
                pnlBottom.Visible = True
                lbl_Directions.Visible = False
            ElseIf GraphDataLoaded = False Then
                tab_Specs.Visible = False
                pnlBottom.Visible = False
                lbl_Directions.Visible = True
                lbl_Directions.Dock = DockStyle.Fill

                GraphDataLoaded = False
                ' Exit Sub inside Try still runs Finally, so the form is re-shown. Everything
                ' after End Try, including ValidateMe, is skipped.
                Exit Sub
            End If

            ' The forces grid is given a fixed 100 rows before sizing below.
            GRD_ForcesGraphData.Rows = 100

            btn_Apply.Image = My.Resources.aft16_Check_Blue


            Dim p1 As C1.Win.C1Command.C1DockingTabPage
            ' Transient data is taken to exist when the output form has a pipe tab with this name.
            ' Option Compare Text makes the name match case-insensitive.
            TransientDataExists = False
            For Each p1 In FORMOutput.TAB_PipeOutput.TabPages
                If p1.Name = "Transient_MaxMin_Table" Then
                    TransientDataExists = True
                    Exit For
                End If
            Next

            Me.ForeColor = SystemColors.WindowText

            ' Resetting the dirty flags and the saved-property flag marks titles, legend, colors
            ' and axis for rebuilding.
            GraphTypeLastTime = -1 ' force re-initialization
            DirtyGraphTitle = True
            DirtyLeftTitle = True
            DirtyBottomTitle = True
            DirtyLegend = True
            DirtyColors = True
            DirtyYAxis = True
            GraphSetColors = False
            PropertySavedFlag = False

            ' LoadFlag is True from ArrangeForm through Load_ListBoxes. It is cleared together
            ' with DirtySet, so the load itself ends with the form not marked dirty.
            LoadFlag = True


            ArrangeForm()


            AllStationsInOutput = True


            InitializeGraphTypes()

            ' If the page at index 0 is visible, that graph type is shown and the first pump is
            ' selected when any exist; otherwise graph type 4 is shown.
            If tab_Specs.TabPages.Item(0).PageVisible = True Then
                ShowGraphTypes(0)
                If lst_PvSSinglePumps.Items.Count > 0 Then
                    lst_PvSSinglePumps.SelectedIndex = 0
                End If
            Else
                ShowGraphTypes(4)
            End If

            ' Both path types are reset to index 0 either way. Only XTS loads the transient types,
            ' and every other analysis hides the page at index 7.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                cmb_ProfilePathType.SelectedIndex = 0
                cmb_GradelinePathType.SelectedIndex = 0
                LoadTransientTypes()
            Else
                tab_Specs.TabPages.Item(7).PageVisible = False
                cmb_ProfilePathType.SelectedIndex = 0
                cmb_GradelinePathType.SelectedIndex = 0


            End If

            ' The three grids are sized with the same arguments after the graph types are set up.
            SizeGridGeneric(GRD_ForcesGraphData, 10, 0, False, False)
            SizeGridGeneric(GRD_GradelinePipes, 10, 0, False, False)
            SizeGridGeneric(GRD_ProfilePipes, 10, 0, False, False)

            Load_ListBoxes()

            DirtySet = False
            LoadFlag = False

            Me.ResumeLayout()
            lbl_TransientPipeParameterY1.AFTCollapse = True
            lbl_TransientJunctionsParameterY1.AFTCollapse = True
            lbl_ProfileParameter.AFTCollapse = True
            lbl_XTSParameters.AFTCollapse = True

            ' GraphDataLoaded becomes True only when the whole Try body completes. From then on,
            ' while output exists, later ReInit calls exit at the top.
            GraphDataLoaded = True
            ResizeMe()
        Catch Ex As Exception

        Finally

            ' Hides the form until init routine is complete
            If TopLevel = False Then
                ' This runs on normal completion, on the early Exit Sub and after an exception.
                Me.Visible = True
            End If

        End Try

        ' The Profile tab is reset to its defaults: x units and the parameter tree shown, other
        ' profile extras hidden.
        lbl_ProfileAnimate.Visible = False
        lbl_ProfileXUnits.Visible = True
        lbl_ProfileParameterY2.Visible = False
        lbl_ProfileParameter.Visible = False
        pnl_ProfileParameterY1.Visible = False
        pnl_ProfileParameterY2.Visible = False
        cmb_ProfileXUnits.Visible = True
        lbl_ProfileDesignAlert.Visible = False
        chk_ProfileDesignAlerts.Visible = False
        lbl_ProfileSteadyState.Visible = False
        chk_ProfileSteadyState.Visible = False
        tvw_ProfileParameters.Visible = True

        ' Only XTS shows the profile animation controls and the animation time units on both the
        ' profile and gradeline tabs.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            lbl_ProfileAnimate.Visible = True
            pnl_ProfileAnimate.Visible = True
            lbl_ProfileMaxMin.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileAnimationTimeUnits.Visible = True
            cmb_ProfileAnimationTimeUnits.Visible = True
            lbl_GradelineAnimationTimeUnits.Visible = True
            cmb_GradelineAnimationTimeUnits.Visible = True
        Else
            lbl_ProfileAnimate.Visible = False
            pnl_ProfileAnimate.Visible = False
            lbl_ProfileMaxMin.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileAnimationTimeUnits.Visible = False
            cmb_ProfileAnimationTimeUnits.Visible = False
            lbl_GradelineAnimationTimeUnits.Visible = False
            cmb_GradelineAnimationTimeUnits.Visible = False
        End If

        tl_Profile.AFTHeightAdjust = 1

        ' When a graph already exists, its saved properties are reloaded into the controls. And
        ' evaluates both sides.
        If COMPDATA.OutputData.IsThereOutput And FORMGraph.GraphExists Then
            GraphParamsLoad(FORMGraph.GraphGraphset.GetProperties)
        End If

        ' Validation runs last so error icons match the current tab at once; its result is not
        ' used here.
        ValidateMe()

    End Sub

#End Region

    Public Property LoadingTab() As Boolean
        Get
            Return _LoadingTab
        End Get
        Set(ByVal value As Boolean)
            _LoadingTab = value
        End Set
    End Property

    ''' <summary>
    ''' The list holds 10 to 90 in steps of 10 (9 entries), then 100 to 200 in steps of 25 (100,
    ''' 125, 150, 175, 200), so 14 entries in all. BindStart and BindEnd bracket the rebuild.
    ''' </summary>
    Private Sub LoadDataPointCombo(ByRef Combo1 As AFTComboBox)
        Dim i As Integer
        With Combo1
            .BindStart()
            .AFTList.Clear()
            For i = 10 To 90 Step 10
                .AFTListAdd(ToSTR(i), i)
            Next
            For i = 100 To 200 Step 25
                .AFTListAdd(ToSTR(i), i)
            Next
            ' After the list is rebuilt, the entry found for the text "30" is selected.
            .SelectedIndex = Find_ComboBox_ListIndex(Combo1, "30", False, False)
            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new check state is committed. CheckedItems read in the forwarded
    ''' handler therefore still show the state from before this click.
    ''' </summary>
    Private Sub chklst_PvSMultiplePumps_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklst_PvSMultiplePumps.ItemCheck
        chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
    End Sub

End Class

#End Region
