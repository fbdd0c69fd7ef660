' Responds to the graph data form's unit combo boxes, option buttons and grid selection buttons,
' and builds the graphs the form shows. Most unit handlers only mark an axis title as dirty, using
' DirtyLeftTitle for Y units and DirtyBottomTitle for X units, and then re-run ValidateMe. The
' slurry handler also converts the stored slurry values into the chosen unit and proposes a
' plotting range. ShowGraph walks the parameter list of the selected tab and, for each entry,
' loads that entry into the tab's combo boxes through a SetComboBoxes routine before calling
' ShowGraphSingle. Option Compare Text makes string comparisons here case-insensitive, including
' the Select Case on slurry parameter names and the GraphsetName = "" test.
Option Compare Text

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region "Events"

#Region "Forces"


    ''' <summary>
    ''' Hides and disables the force time-range controls when all times are to be graphed, then lets
    ''' ResizeMe reflow the form.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_StartStoptimeForce_AllTimes.CheckedChanged

        ' CheckedChanged fires both on the button being checked and on it being cleared, so this
        ' guard lets only the newly checked button act.
        If Not opt_StartStoptimeForce_AllTimes.Checked Then Exit Sub

        tl_ForcesTimes.Visible = False
        lbl_ForcesTimes.Visible = False

        tl_ForcesTimes.Enabled = False
        lbl_ForcesTimes.Enabled = False

        ResizeMe()

    End Sub

    ''' <summary>
    ''' Shows the time-range controls and seeds them with the model's transient start and stop
    ''' times, converted from the model's time units into the unit currently picked in
    ''' cmb_XUnits_Forces.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_StartStoptimeForce_UserSpecified.CheckedChanged

        If Not opt_StartStoptimeForce_UserSpecified.Checked Then Exit Sub

        tl_ForcesTimes.Visible = True
        lbl_ForcesTimes.Visible = True

        tl_ForcesTimes.Enabled = True
        lbl_ForcesTimes.Enabled = True

        ' Only empty boxes are filled, so a range the user already typed survives switching
        ' between the two options.
        If Len(txt_StartTimeForce.Text) = 0 Then
            txt_StartTimeForce.Text = ToSTR(COMPDATA.TransientControl.StartTime * UNITS.GetConversionFactor(24, COMPDATA.TransientControl.TimeUnits, cmb_XUnits_Forces.Text))
        End If

        If Len(txt_Stoptimeforce.Text) = 0 Then
            txt_Stoptimeforce.Text = ToSTR(COMPDATA.TransientControl.StopTime * UNITS.GetConversionFactor(24, COMPDATA.TransientControl.TimeUnits, cmb_XUnits_Forces.Text))
        End If

        ResizeMe()

    End Sub

    ''' <summary>
    ''' Checks every data row of the force grid. RowIndex holds 0 and is passed as the column
    ''' arguments, so column 0 holds the check boxes and row 0 is skipped as the header.
    ''' </summary>
    Private Sub BTN_SelectGridPair_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectGridPair_All.Click
        Dim RowIndex As Integer = 0
        Dim G As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = GRD_ForcesGraphData

        With G
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, 1, RowIndex, .Rows - 1, RowIndex) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
        End With
        ' Each bulk change ends with SetForceCheckList, so that call sees the new check states.
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Toggles each row separately because every cell can flip a different way. Any state other
    ''' than flexChecked, including no check box at all, becomes checked.
    ''' </summary>
    Private Sub BTN_SelectGridPair_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectGridPair_Invert.Click

        Dim RowIndex As Integer = 0
        Dim rowi As Integer
        Dim G As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = GRD_ForcesGraphData

        With G
            For rowi = 1 To .Rows - 1
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rowi, RowIndex, rowi, RowIndex) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rowi, RowIndex, rowi, RowIndex) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                Else
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, rowi, RowIndex, rowi, RowIndex) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                End If
            Next
        End With
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Clears every check in column 0 from row 1 to the last row in one range call.
    ''' </summary>
    Private Sub BTN_SelectGridPair_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectGridPair_None.Click
        Dim RowIndex As Integer = 0
        Dim G As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = GRD_ForcesGraphData

        With G
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, 1, RowIndex, .Rows - 1, RowIndex) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
        End With
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' The two display options call HideGridUncheckedRows on the same grid and column 0, differing
    ''' only in the Boolean flag.
    ''' </summary>
    Private Sub OPT_DisplayPairs_ShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DisplayPairs_ShowAll.CheckedChanged
        If Not opt_DisplayPairs_ShowAll.Checked Then Exit Sub

        HideGridUncheckedRows(GRD_ForcesGraphData, 0, False)
    End Sub

    Private Sub OPT_DisplayPairs_ShowApplied_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_DisplayPairs_ShowApplied.CheckedChanged
        If Not opt_DisplayPairs_ShowApplied.Checked Then Exit Sub

        HideGridUncheckedRows(GRD_ForcesGraphData, 0, True)
    End Sub

#End Region

#Region "PVS"

    ''' <summary>
    ''' DirtyBottomTitle is set before the AFTList guard, so the title is still marked when the
    ''' combo's list has not been filled yet.
    ''' </summary>
    Private Sub CMB_XUnits_PumpVsSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_PvSXUnits.SelectedIndexChanged
        DirtyBottomTitle = True

        If cmb_PvSXUnits.AFTList Is Nothing Then Exit Sub

        ' Each data refresh runs before its list box is refilled, for pumps and then for control
        ' valves.
        UpdatePumpFlowData()

        UpdatePumpListBox()

        UpdateControlValveFlowData()

        UpdateControlValveListBox()

        ' The automatic-range handler is called directly with its own button as sender so it can
        ' act on the new units. When the range is not automatic it is not called, and the typed
        ' range stays as it is.
        If GetOptionGD(pnl_PvSFlowRange) = verticalselectionType.vertselAutomatic Then opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs)

        lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.Text

        ValidateMe()

    End Sub

#End Region

#Region "Slurry"


    ''' <summary>
    ''' Owner-draws the slurry unit list. It appends "^-1" to each name while the inverse-time label
    ''' is visible, so the same time units read as rates. Items are late-bound, and their name
    ''' member is read directly.
    ''' </summary>
    Private Sub cmb_XUnits_SlurrySystem_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmb_SlurryXUnits.DrawItem

        ' The background is painted before the index test, so the highlight still draws when there
        ' is no item, with e.Index of -1.
        e.DrawBackground()

        If e.Index < 0 Then Exit Sub

        If lbl_SlurryInverseTime.Visible Then
            e.Graphics.DrawString(cmb_SlurryXUnits.Items(e.Index).name & "^-1", e.Font, Brushes.Black, e.Bounds.Location)
        Else
            e.Graphics.DrawString(cmb_SlurryXUnits.Items(e.Index).name, e.Font, Brushes.Black, e.Bounds.Location)
        End If

    End Sub

    ''' <summary>
    ''' Converts the slurry operating point (V) and the Vsm value (Vs) into the chosen unit, shows
    ''' both, and then widens them into a suggested start and end range.
    ''' </summary>
    Private Sub CMB_XUnits_SlurrySystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SlurryXUnits.SelectedIndexChanged
        Dim Vs As Single
        Dim V As Single
        Dim SlurryOperating As String
        Dim SlurryVs As String

        DirtyBottomTitle = True

        If cmb_SlurryXUnits.SelectedIndex = -1 Then Exit Sub

        ' The label is set before the Select so the 8V/D case can append "^-1" to it.
        lbl_SlurryStart.Text = cmb_SlurryXUnits.SelectedItem.name

        ' A name that matches no case leaves V and Vs at 0. The range code then yields a start and
        ' end of 0.
        Select Case cmb_SlurryFlowParameter.SelectedItem.name
            Case "Mass Flowrate"
                V = SlurryMdot
                V *= UNITS.Convert_from_lbm_s((cmb_SlurryXUnits.SelectedItem.name))

                ' Scales the mass flow by the velocity ratio. With SlurryVsm 5, SlurryV 10 and
                ' SlurryMdot 100, Vs is 50 lbm/s before conversion.
                Vs = SlurryVsm / SlurryV * SlurryMdot
                Vs *= UNITS.Convert_from_lbm_s((cmb_SlurryXUnits.SelectedItem.name))
            Case "Velocity"
                V = SlurryV
                V *= UNITS.Convert_From_FPS((cmb_SlurryXUnits.SelectedItem.name))

                Vs = SlurryVsm
                Vs *= UNITS.Convert_From_FPS((cmb_SlurryXUnits.SelectedItem.name))
            Case "Volumetric Flowrate"
                V = SlurryQ
                V *= UNITS.Convert_From_CFS((cmb_SlurryXUnits.SelectedItem.name))

                Vs = SlurryVsm / SlurryV * SlurryQ
                Vs *= UNITS.Convert_From_CFS((cmb_SlurryXUnits.SelectedItem.name))
            Case "8V/D"
                ' 8V/D has units of inverse time, so the per-second value is divided by the
                ' seconds factor rather than multiplied. With SlurryV 10 and SlurryID 0.5, V is
                ' 160 per second.
                V = 8 * SlurryV / SlurryID
                V /= UNITS.Convert_From_seconds((cmb_SlurryXUnits.SelectedItem.name))

                Vs = 8 * SlurryVsm / SlurryID
                Vs /= UNITS.Convert_From_seconds((cmb_SlurryXUnits.SelectedItem.name))

                lbl_SlurryStart.Text = lbl_SlurryStart.Text & "^-1"

        End Select

        SlurryOperating = FormattedNumber(V, V, V, 4)
        SlurryVs = FormattedNumber(Vs, Vs, Vs, 4)

        ' The labels take the converted values before the range adjustment below changes V and Vs.
        lbl_SlurryOperatingPoint.Text = SlurryOperating & " " & cmb_SlurryXUnits.SelectedItem.name
        lbl_SlurryVsm.Text = SlurryVs & " " & cmb_SlurryXUnits.SelectedItem.name

        ' When the operating point is below Vs, the values are swapped so that Vs holds the
        ' smaller one. For V 4 and Vs 10, the swap gives Vs 4 and V 10; since 4 < 7.5, Vs becomes
        ' 3.8 and V becomes 20.
        If V < Vs Then
            SwapSingle(Vs, V)
            If Vs < 0.75 * V Then
                Vs *= 0.95
            Else
                Vs *= 0.75
            End If
            V *= 2
        Else
            ' The Vs > 0 test keeps V / Vs from dividing by zero. For V 11 and Vs 10, the ratio
            ' 1.1 is below 1.25, so V becomes 15; the range then ends up as 7.5 to 18.
            If Vs > 0 Then
                If V / Vs < 1.25 Then V = Vs * 1.5
            End If
            Vs *= 0.75
            V *= 1.2
        End If

        txt_SlurryStart.Text = FormattedNumber(Vs, Vs, Vs, 4)
        txt_SlurryEnd.Text = FormattedNumber(V, V, V, 4)

        ValidateMe()

    End Sub

#End Region

#Region "System Curve"

    ''' <summary>
    ''' Refreshes the junction flow data before reloading the junction list, then copies the unit
    ''' text into the flow label and revalidates.
    ''' </summary>
    Private Sub CMB_XUnits_SystemCurve_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SystemXUnits.SelectedIndexChanged

        DirtyBottomTitle = True

        UpdateSystemJctFlowData()

        Load_SystemJctsIntoList()

        LBL_SystemFlowUnits.Text = cmb_SystemXUnits.Text

        ValidateMe()

    End Sub

#End Region

#Region "EGL"

    Private Sub CMB_YUnits_EGLProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_GradelineYUnits.SelectedIndexChanged
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_XUnits_EGLProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_GradelineXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

#End Region

#Region "Forces"

    Private Sub CMB_YUnits_Forces_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_YUnits_Forces.SelectedIndexChanged
        DirtyLeftTitle = True
    End Sub

    ''' <summary>
    ''' The force unit handlers only mark titles dirty and do not call ValidateMe.
    ''' </summary>
    Private Sub CMB_XUnits_Forces_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_XUnits_Forces.SelectedIndexChanged
        DirtyBottomTitle = True
    End Sub

#End Region

#Region "Profile"

    Private Sub cmb_ProfileYUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_ProfileYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_ProfilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_ProfileXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ValidateMe()

    End Sub

#End Region

#Region "PVS"

    Private Sub CMB_YUnits_PumpVsSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_PvSYUnits.SelectedIndexChanged
        DirtyLeftTitle = True

        ValidateMe()

    End Sub

#End Region

#Region "Slurry"

    Private Sub CMB_YUnits_SlurrySystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SlurryYUnits.SelectedIndexChanged
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

#End Region

#Region "Solutions"

    Private Sub CMB_YUnits_Solutions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SolutionsYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_Solutions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SolutionsXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

#End Region

#Region "System Curve"

    Private Sub CMB_YUnits_SystemCurve_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SystemYUnits.SelectedIndexChanged
        DirtyLeftTitle = True

        ValidateMe()
    End Sub

#End Region

#Region "Transient Junction"

    Private Sub CMB_YUnits_TransientJct_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_TransientJunctionsYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_TransientJct_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_TransientJunctionsXUnits.SelectedIndexChanged
        DirtyBottomTitle = True

        ' Re-runs the junction user-specified time handler with Nothing for both the sender and
        ' the arguments, so that handler must not rely on them. This handler does not call
        ' ValidateMe.
        Me.OPT_StartStopTimeJct_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub

#End Region

#Region "Transient Pipe"

    Private Sub CMB_YUnits_TransientPipe_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_TransientPipeYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_XUnits_TransientPipe_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_TransientPipeXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ' Same pattern as the junction X units: the pipe time handler is called with Nothing
        ' arguments.
        Me.OPT_StartStopTimePipe_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub
#End Region

#Region "XTS"

    Private Sub CMB_YUnits_XTS_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_XTSYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
        ValidateMe()
        ' The XTS unit handlers are the only ones that also set DirtySet.
        DirtySet = True
    End Sub

    Private Sub CMB_XUnits_XTS_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_XTSXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ValidateMe()
        DirtySet = True
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Has no Handles clause. After a successful ShowGraph, it sets TopMost on and then off, which
    ''' raises the main window without leaving it always on top.
    ''' </summary>
    Private Sub Btn_showclick(sender As Object, e As EventArgs)
        If ShowGraph("") Then
            FORMMDI.TopMost = True
            FORMMDI.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Loads one profile parameter set into the profile tab. Each parameter is selected and its
    ''' changed handler run before its unit is selected, so the unit is chosen from the refreshed
    ''' list.
    ''' </summary>
    Public Sub SetComboBoxesProfile(param As GraphMultiParms)
        cmb_ProfileParameters.AFTListSetSelectedItem(param.Y1)
        ' ReSelect units
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
        cmb_ProfileYUnits.AFTListSetSelectedItem(param.Y1Units)
        cmb_ProfileParametersY2.AFTListSetSelectedItem(param.Y2)
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)
        cmb_ProfileY2Units.AFTListSetSelectedItem(param.Y2Units)
        ' For transient analyses, the max/min index is 1 for both, 2 for maximum only, 3 for
        ' minimum only, and 0 for neither. Other analyses always use 0 and steady state.
        If param.Y2 = -1 Then
            ' no Y2
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                If param.Y1Maximum And param.Y1Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 1
                ElseIf param.Y1Maximum Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf param.Y1Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts
            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts
            End If
        Else
            ' there is a Y2
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                ' With a Y2 present, the flags of both curves are combined with Or. Y1Maximum with
                ' Y2Minimum gives index 1.
                If (param.Y1Maximum Or param.Y2Maximum) And (param.Y1Minimum Or param.Y2Minimum) Then
                    cmb_ProfileMaxMin.SelectedIndex = 1
                ElseIf param.Y1Maximum Or param.Y2Maximum Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf param.Y1Minimum Or param.Y2Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState Or param.Y2SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
            End If
        End If
        ' This check runs last, so it overrides any steady-state value set above.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) _
         AndAlso (param.Y1 = pv.varFlowrate Or param.Y2 = pv.varFlowrate) Then
            ' must use steady state data for flowrate
            chk_ProfileSteadyState.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the profile pattern for Y1 and Y2, but the design-alert box takes only Y1's flag.
    ''' </summary>
    Public Sub SetComboBoxesTransientJct(param As GraphMultiParms)
        cmb_TransientJunctionsParameter.AFTListSetSelectedItem(param.Y1)
        ' ReSelect units
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameter, Nothing)
        cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(param.Y1Units)
        cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(param.Y2)
        ' ReSelect units
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameterY2, Nothing)
        cmb_TransientJunctionsY2Units.AFTListSetSelectedItem(param.Y2Units)
        chk_TransientJunctionsDesignAlerts.Checked = param.Y1DesignAlerts
    End Sub

    Public Sub SetComboBoxesTransientPipe(param As GraphMultiParms)
        cmb_TransientPipeParameters.AFTListSetSelectedItem(param.Y1)
        ' ReSelect units
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParameters, Nothing)
        cmb_TransientPipeYUnits.AFTListSetSelectedItem(param.Y1Units)
        cmb_TransientPipeParametersY2.AFTListSetSelectedItem(param.Y2)
        ' ReSelect units
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParametersY2, Nothing)
        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(param.Y2Units)
        CHK_TransientPipeDesignAlerts.Checked = param.Y1DesignAlerts

    End Sub

    ''' <summary>
    ''' Sets the parameters and units for the XTS tab only; no check boxes are touched.
    ''' </summary>
    Public Sub SetComboBoxesTransientXTS(param As GraphMultiParms)
        cmb_XTSParameterY.AFTListSetSelectedItem(param.Y1)
        ' ReSelect units
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY, Nothing)
        cmb_XTSYUnits.AFTListSetSelectedItem(param.Y1Units)
        cmb_XTSParameterY2.AFTListSetSelectedItem(param.Y2)
        ' ReSelect units
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY2, Nothing)
        cmb_XTSY2Units.AFTListSetSelectedItem(param.Y2Units)
    End Sub


    ''' <summary>
    ''' On the Profile, TransientJct, XTS and TransientPipe tabs, draws one graph per entry in the
    ''' tab's tree when ValidateMe passes. Every other case draws a single graph and records format
    ''' index -1.
    ''' </summary>
    Public Function ShowGraph(GraphsetName As String) As Boolean ' returns true if valid parameters entered
        Dim GraphTiler As GraphTilerUC
        Dim paramTrees As List(Of GraphMultiParms)
        Dim gDoc As DevExpress.XtraBars.Docking2010.Views.BaseDocument
        Dim GGS As CGraphSet
        Dim paramCurrent As GraphMultiParms
        Dim Count As Integer
        Dim newGraph As GraphForm
        Dim animType As paramValEnum
        Dim isFirst As Boolean
        Dim formatsUsed As New List(Of Integer)

        If tab_Specs.SelectedTabPage Is tab_Profile _
           Or tab_Specs.SelectedTabPage Is tab_TransientJct _
           Or tab_Specs.SelectedTabPage Is tab_XTS _
           Or tab_Specs.SelectedTabPage Is tab_TransientPipe Then
            If ValidateMe() Then
                ' Clears the tiler's registry so entries from an earlier display do not remain.
                FORMGraph.docGraphTiler.GraphsAndChildren.Clear()
                If tab_Specs.SelectedTabPage Is tab_Profile Then
                    paramTrees = tvw_ProfileParameters.GetGraphsForDisplay()
                End If
                If tab_Specs.SelectedTabPage Is tab_TransientJct Then
                    paramTrees = tvw_TransientJunctionParameters.GetGraphsForDisplay()
                End If
                If tab_Specs.SelectedTabPage Is tab_TransientPipe Then
                    paramTrees = tvw_TransientPipeParameters.GetGraphsForDisplay()
                End If
                If tab_Specs.SelectedTabPage Is tab_XTS Then
                    paramTrees = tvw_XTSParameters.GetGraphsForDisplay()
                End If
                isFirst = True
                Dim rootGraph As GraphForm = FORMGraph
                Count = 0
                animType = FORMGraph.AnimationType
                ' One of the four tabs matched above, so paramTrees is set. An empty list draws
                ' nothing and still returns True.
                For Each paramCurrent In paramTrees

                    ' Each entry is pushed into the combos before drawing, because ShowGraphSingle
                    ' reads the form's current selections.
                    ParameterCurrent = paramCurrent
                    If tab_Specs.SelectedTabPage Is tab_Profile Then SetComboBoxesProfile(paramCurrent)
                    If tab_Specs.SelectedTabPage Is tab_TransientJct Then SetComboBoxesTransientJct(paramCurrent)
                    If tab_Specs.SelectedTabPage Is tab_TransientPipe Then SetComboBoxesTransientPipe(paramCurrent)
                    If tab_Specs.SelectedTabPage Is tab_XTS Then SetComboBoxesTransientXTS(paramCurrent)
                    formatsUsed.Add(paramCurrent.FormatIndex)
                    If isFirst Then
                        isFirst = False
                        ' The first entry draws into FORMGraph itself and is registered under key
                        ' 0.
                        Me.ShowGraphSingle(GraphsetName, -1)
                        ' The animation type is re-read after the first graph, and every added
                        ' graph copies that value.
                        animType = FORMGraph.AnimationType
                        FORMGraph.docGraphTiler.GraphsAndChildren.Add(0, FORMGraph)
                    Else
                        newGraph = New GraphForm
                        ' The tiler and document are captured once, on the second entry, and then
                        ' shared by every added graph.
                        If GraphTiler Is Nothing Then
                            GraphTiler = FORMGraph.docGraphTiler
                            gDoc = FORMGraph.docTabMain
                        End If
                        newGraph.docGraphTiler = GraphTiler
                        newGraph.AnimationType = animType
                        newGraph.docTabMain = gDoc
                        newGraph.Dock = DockStyle.Top
                        newGraph.BringToFront()
                        newGraph.Height = 100
                        rootGraph.pnlMultiGraph.Controls.Add(newGraph)
                        FORMGraph.docGraphTiler.GraphsAndChildren.Add(FORMGraph.docGraphTiler.GraphsAndChildren.Count(), newGraph)
                        Graph.SetGraphForm(newGraph)
                        ' The second argument is the panel's control count after the add, so it
                        ' grows by one for each added graph.
                        Me.ShowGraphSingle("", rootGraph.pnlMultiGraph.Controls.Count())
                        ' Without a graphset name, the formatting step is skipped and Count is not
                        ' advanced.
                        If GraphsetName = "" Then GoTo nextGraph
                        ' if loading a tree view graphset, set up formatting for graphset.
                        ' This will overwrite any formatting set by conventional GraphForm loading.
                        Dim GraphsetNode As TreeNode = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphsetName)
                        If GraphsetNode IsNot Nothing Then
                            Try
                                ' A Tag that is not a CGraphSet is caught and leaves GGS
                                ' unchanged. GGS is declared outside the loop, so once found it
                                ' stays set for later entries.
                                GGS = CType(GraphsetNode.Tag, CGraphSet)
                            Catch noGraphsetEx As Exception
                                ' just use default formatting
                            End Try
                        End If
                        If GGS Is Nothing Then GoTo nextGraph
                        ' The child format index is the control count minus 2. With three controls
                        ' in the panel, child 1 is applied, but only if the list holds at least
                        ' two entries.
                        If GGS.Format.FormatChildList.Count > 0 And GGS.Format.FormatChildList.Count > rootGraph.pnlMultiGraph.Controls.Count() - 2 Then
                            FORMGraph.GraphGraphset.Format.SetProperties(GGS.Format.FormatChildList(rootGraph.pnlMultiGraph.Controls.Count() - 2).GetProperties)
                            FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                            FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties
                        End If
                        Count += 1
                    End If
nextGraph:
                    If FormUsageType = formusageEnum.formusageGraphProfile Then
                        For Each G As DevExpress.XtraCharts.Series In FORMGraph.GRA_Data.Series
                        Next
                    End If
                Next
                ' Restores the root graph as current after the added graphs were made current in
                ' turn.
                Graph.SetGraphForm(rootGraph)
                ' Format indexes are appended after the loop, in the same order as the tree
                ' entries.
                For Each index As Integer In formatsUsed
                    FORMGraph.GraphFormatIndexes.Add(index)
                Next
                Return True
            Else
                FORMGraph.GraphFormatIndexes.Add(-1)
                Return Me.ShowGraphSingle(GraphsetName, -1)
            End If
        Else
            ' transient or one line graph
            FORMGraph.GraphFormatIndexes.Add(-1)
            Return Me.ShowGraphSingle(GraphsetName, -1)
        End If
    End Function

End Class
