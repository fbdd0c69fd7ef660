' Sets up the graph-specification tabs of GraphDataForm and gathers the pump list used by the
' pump-versus-system tab. ShowGraphTypes is the entry point: the tab-change handler calls it with
' the new tab index, and it fills and defaults that tab's combo boxes before selecting the tab and
' calling ValidateMe. SetupPumpData builds the 1-based PumpData array from pumps whose JctClosedBy
' is empty, in ascending number order. It then calls UpdatePumpFlowData, which adds each pump's
' solved flow, list text and end-of-curve flow. UpdatePumpListBox later reads PumpData to fill the
' single and multiple pump lists, so SetupPumpData must run first.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form


    Private Sub GRD_GradelinePipes_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_GradelinePipes.BeforeEdit

        ' Every failure inside the handler is caught and dropped, so a bad row or flow-path index
        ' simply leaves the cell with whatever ComboList was set before the error.
        Try
            ' Clearing the list first means a cell gets a plain text editor unless a branch below
            ' builds a two-item pick list.
            GRD_GradelinePipes.ComboList = ""
            Const LineBreak As String = "|"

            ' Columns 0 and 1 reset the focus trackers and leave without marking the form dirty.
            If eventArgs.Col <= 1 Then
                ColOnFocus = 0
                RowOnFocus = 0
                Exit Sub
            End If

            ' A cell whose stored data is zero is not edited through a list and is left as is.
            If (GRD_GradelinePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0) Then Exit Sub

            ' Grid rows map directly onto GradelineFlowPaths, so the row number is used as the
            ' flow-path index.
            Dim AGradelineFlowPath As cFlowPath = GlobalMod.FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)

            ' A choice list is only offered when the path has more than one pipe; with a single
            ' pipe the ComboList stays empty.
            If AGradelineFlowPath.NumPipes > 1 Then
                ' When both pipe indexes are positive the entries show pipe number and name;
                ' otherwise the raw tags are shown.
                If AGradelineFlowPath.PipeIndexFirst > 0 And AGradelineFlowPath.PipeIndexLast > 0 Then
                    ' The lower tag always goes first, e.g. PipeTagFirst 7 and PipeTagLast 3 give
                    ' the list "3|7".
                    If AGradelineFlowPath.PipeTagFirst < AGradelineFlowPath.PipeTagLast Then
                        GRD_GradelinePipes.ComboList = GlobalMod.PipeObj(AGradelineFlowPath.PipeIndexFirst).NumberAndName(False, 1, True) & LineBreak & GlobalMod.PipeObj(AGradelineFlowPath.PipeIndexLast).NumberAndName(False, 1, True)
                    Else
                        GRD_GradelinePipes.ComboList = GlobalMod.PipeObj(AGradelineFlowPath.PipeIndexLast).NumberAndName(False, 1, True) & LineBreak & GlobalMod.PipeObj(AGradelineFlowPath.PipeIndexFirst).NumberAndName(False, 1, True)
                    End If
                ElseIf AGradelineFlowPath.PipeTagFirst < AGradelineFlowPath.PipeTagLast Then
                    ' ComboList items are separated by the "|" in LineBreak, so each branch yields
                    ' exactly two entries.
                    GRD_GradelinePipes.ComboList = CommonStrings.ToSTR(GlobalMod.FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst) & LineBreak & CommonStrings.ToSTR(GlobalMod.FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast)
                Else
                    GRD_GradelinePipes.ComboList = CommonStrings.ToSTR(GlobalMod.FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast) & LineBreak & CommonStrings.ToSTR(GlobalMod.FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst)
                End If
            End If

            AGradelineFlowPath = Nothing
            ' Reached only when no early exit or exception occurred.
            DirtySet = True

        Catch ex As Exception

        End Try
    End Sub


    '---------------------------------------------------------------
    '   Public interface
    '---------------------------------------------------------------
    Public Sub ShowGraphTypes(ByRef GraphType As Integer)

        ' The same number is stored in mFormUsageType so the second Select below can compare it
        ' against formusageEnum members.
        mFormUsageType = GraphType

        Dim TempUnitsX As String
        Dim TempUnitsY As String
        Dim ChangedFlag As Boolean

        ' The current unit text of the tab is saved before any unit list is reloaded, so the
        ' user's choice can be reselected afterward.
        Select Case GraphType
            Case 0
                TempUnitsX = cmb_PvSXUnits.Text
                TempUnitsY = cmb_PvSYUnits.Text
            Case 1
                TempUnitsX = cmb_SystemXUnits.Text
                TempUnitsY = cmb_SystemYUnits.Text
            Case 2
                TempUnitsX = cmb_TransientPipeXUnits.Text
                TempUnitsY = cmb_TransientPipeYUnits.Text
            Case 3
                TempUnitsX = cmb_TransientJunctionsXUnits.Text
                TempUnitsY = cmb_TransientJunctionsYUnits.Text
            Case 4
                TempUnitsX = cmb_ProfileXUnits.Text
                TempUnitsY = cmb_ProfileYUnits.Text
            Case 5
                TempUnitsX = cmb_GradelineXUnits.Text
                TempUnitsY = cmb_GradelineYUnits.Text
            Case 6
                TempUnitsX = cmb_SolutionsXUnits.Text
                TempUnitsY = cmb_SolutionsYUnits.Text
            Case 7
                TempUnitsX = cmb_XTSXUnits.Text
                TempUnitsY = cmb_XTSYUnits.Text
            Case 8
                TempUnitsX = cmb_SlurryXUnits.Text
                TempUnitsY = cmb_SlurryYUnits.Text
            Case 9
                TempUnitsX = cmb_XUnits_Forces.Text
                TempUnitsY = cmb_YUnits_Forces.Text
            Case Else
                'nothing special
        End Select

        ' Each Items.Contains guard makes a repeated call add nothing twice, because this method
        ' runs on every tab change.
        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve
                If Not cmb_PvSGenerationMethod.Items.Contains("Enhanced (Proportional Flow and Additive Head)") Then cmb_PvSGenerationMethod.Items.Add("Enhanced (Proportional Flow and Additive Head)")
                If Not cmb_PvSGenerationMethod.Items.Contains("Traditional (Equal Flow Split Through Pumps)") Then cmb_PvSGenerationMethod.Items.Add("Traditional (Equal Flow Split Through Pumps)")
                If Not cmb_PVSFlowType.Items.Contains("Volumetric") Then cmb_PVSFlowType.Items.Add("Volumetric")
                If Not cmb_PVSFlowType.Items.Contains("Mass") Then cmb_PVSFlowType.Items.Add("Mass")
                If Not cmb_PvSPressureType.Items.Contains("Head") Then cmb_PvSPressureType.Items.Add("Head")
                If Not cmb_PvSPressureType.Items.Contains("Pressure") Then cmb_PvSPressureType.Items.Add("Pressure")
                If Not cmb_PvSCurveType.Items.Contains("Single") Then cmb_PvSCurveType.Items.Add("Single")
                ' The composite curve types are only offered when more than one pump has flow; the
                ' code only adds items, so once present they stay.
                If NumPumpsWithFlow > 1 Then
                    If Not cmb_PvSCurveType.Items.Contains("Parallel (Composite)") Then cmb_PvSCurveType.Items.Add("Parallel (Composite)")
                    If Not cmb_PvSCurveType.Items.Contains("Series (Composite)") Then cmb_PvSCurveType.Items.Add("Series (Composite)")
                End If

                ' PVSInit limits the default selections to the first visit, so later visits keep
                ' what the user picked.
                If PVSInit = False Then
                    Dim TempAppName As String = ""

                    ' When GetAppNumber returns 6, index 1 of the first three lists is chosen
                    ' instead of index 0.
                    If COMMON.GetAppNumber(TempAppName) = 6 Then
                        cmb_PvSGenerationMethod.SelectedIndex = 1
                        cmb_PVSFlowType.SelectedIndex = 1
                        cmb_PvSPressureType.SelectedIndex = 1
                        cmb_PvSCurveType.SelectedIndex = 0
                    Else
                        cmb_PvSGenerationMethod.SelectedIndex = 0
                        cmb_PVSFlowType.SelectedIndex = 0
                        cmb_PvSPressureType.SelectedIndex = 0
                        cmb_PvSCurveType.SelectedIndex = 0
                    End If
                    PVSInit = True
                End If

            Case formusageEnum.formusageGraphSystemCurve
                If Not cmb_SystemFlowType.Items.Contains("Volumetric") Then cmb_SystemFlowType.Items.Add("Volumetric")
                If Not cmb_SystemFlowType.Items.Contains("Mass") Then cmb_SystemFlowType.Items.Add("Mass")
                If Not cmb_SystemPressureType.Items.Contains("Head") Then cmb_SystemPressureType.Items.Add("Head")
                If Not cmb_SystemPressureType.Items.Contains("Pressure") Then cmb_SystemPressureType.Items.Add("Pressure")
                If Not cmb_SystemSearchMethod.Items.Contains("Interpolation (recommended)") Then cmb_SystemSearchMethod.Items.Add("Interpolation (recommended)")
                If Not cmb_SystemSearchMethod.Items.Contains("Incremental") Then cmb_SystemSearchMethod.Items.Add("Incremental")

                ' Unlike the pump tab, these defaults are applied on every visit to this tab.
                If COMMON.GetAppNumber("") = 6 Then
                    cmb_SystemFlowType.SelectedIndex = 1
                    cmb_SystemPressureType.SelectedIndex = 1
                    cmb_SystemSearchMethod.SelectedIndex = 0

                    ' For this app number the flow and pressure type combos are hidden and labels
                    ' shown instead, and the unit combos are docked to fill the freed space.
                    cmb_SystemFlowType.Visible = False
                    lbl_SystemFlowType.Visible = True
                    lbl_SystemFlowType.Text = "Mass Flow Rate Units:"
                    cmb_SystemPressureType.Visible = False
                    lbl_SystemPressureType.Visible = True
                    lbl_SystemPressureType.Text = "Pressure Loss Units:"

                    cmb_SystemXUnits.Dock = DockStyle.Fill
                    cmb_SystemYUnits.Dock = DockStyle.Fill
                Else
                    cmb_SystemFlowType.SelectedIndex = 0
                    cmb_SystemPressureType.SelectedIndex = 0
                    cmb_SystemSearchMethod.SelectedIndex = 0
                End If

            Case formusageEnum.formusageTransientWHPipeData
                UNITS.Load_Time_Units(cmb_TransientPipeXUnits)
                ' The saved unit text is only restored if UnitsExist accepts it; otherwise the
                ' freshly loaded list keeps its own selection.
                If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_TransientPipeXUnits, TempUnitsX, False, False, False)

            Case formusageEnum.formusageTransientWHJctData
                UNITS.Load_Time_Units(cmb_TransientJunctionsXUnits)
                If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_TransientJunctionsXUnits, TempUnitsX, False, False, False)

            Case formusageEnum.formusageGraphProfile
                SetupProfileGrid()
                ' An empty list marks the first visit, so units, label and both parameter handlers
                ' are set up only then.
                If cmb_ProfileXUnits.Items.Count = 0 Then
                    Call UNITS.Load_Length_Units(cmb_ProfileXUnits)
                    If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_ProfileXUnits, TempUnitsX, False, False, False)

                    lbl_ProfileXUnits.Text = "Length Units:"
                    ' The handler is called directly, once per parameter combo, so both Y axes
                    ' pick up the current parameter.
                    cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
                    cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)
                End If

            Case formusageEnum.formusageGraphGradeline
                SetupGradelineGrid(False)

                ' Gradeline unit lists are loaded once, but the saved units are reapplied on every
                ' visit.
                If cmb_GradelineXUnits.Items.Count = 0 Then Call UNITS.Load_Length_Units(cmb_GradelineXUnits)

                If cmb_GradelineYUnits.Items.Count = 0 Then Call UNITS.Load_Length_Units(cmb_GradelineYUnits)

                If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_GradelineXUnits, TempUnitsX, False, False, False)

                If CommonStrings.UnitsExist(TempUnitsY) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_GradelineYUnits, TempUnitsY, False, False, False)

                lbl_GradelineXUnits.Text = "Length Units"
                lbl_GradelineYUnits.Text = "Gradeline Units:"

            Case formusageEnum.formusageGraphSolutions
                cmb_SolutionsComponentsFilter.SelectedIndex = 0
                cmb_SolutionsParameter.SelectedIndex = 0

            Case formusageEnum.formusageTransientXTSData
                UNITS.Load_Time_Units(cmb_XTSXUnits)
                If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_XTSXUnits, TempUnitsX, False, False, False)

            Case formusageEnum.formusageGraphSlurrySystemCurve
                'nothing for now

            Case formusageEnum.formusageTransientWHForceData
                ' Time units go on the X axis and force units on both Y axes.
                UNITS.Load_Time_Units(cmb_XUnits_Forces)
                If CommonStrings.UnitsExist(TempUnitsX) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(cmb_XUnits_Forces, TempUnitsX, False, False, False)
                lbl_ForcesXUnits.Text = "Time Units:"

                Call UNITS.Load_Force_Units(Me.cmb_YUnits_Forces)
                If CommonStrings.UnitsExist(TempUnitsY) Then ChangedFlag = CommonControls.Change_ComboBox_ListIndex(Me.cmb_YUnits_Forces, TempUnitsY, False, False, False)

                ' The second Y axis gets a leading "none" item with value -1, and that item is
                ' selected so no second axis is drawn by default.
                Call UNITS.Load_Force_Units(Me.cmb_YUnits_ForcesY2)
                With cmb_YUnits_ForcesY2
                    .AFTList.Insert(0, New AFTListItem("none", -1))
                    .AFTListSetSelectedItem(-1)
                End With

                With GRD_ForcesGraphData
                    ' The first data cell is selected only when the grid has rows beyond its
                    ' header row.
                    If .Rows > 1 Then
                        .Select(1, 1)
                    End If
                End With
        End Select

        ' The tab is selected after the setup above so the page shows its filled lists.
        tab_Specs.SelectedTabPageIndex = GraphType

        ValidateMe()

    End Sub

    Private Sub Show_TransientForceData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean)

    End Sub

    Private Sub Show_PFAData(ByRef ErrorFlag As Boolean)

    End Sub


    Private Sub Show_TransientPipeData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean)

    End Sub

    ''' <summary>
    ''' Removes every "P" and "J", then returns the text before the first tab, trimmed and
    ''' implicitly converted to Integer under Option Strict Off. Example: "P12" &amp; vbTab &amp;
    ''' "Pump" becomes "12" &amp; vbTab &amp; "ump", the tab is found at position 3, and Mid gives
    ''' "12", returning 12.
    ''' </summary>
    Public Function FindTextBeforeTabRemoveP(ByVal s As String) As Integer
        Dim TabLocation As Integer

        ' String.Replace is case-sensitive even under Option Compare Text, so a lowercase "p" or
        ' "j" is kept.
        s = s.Replace("P", "").Replace("J", "")

        'turn off error trapping temporarily to do sanity check
        If EXE_Mode Then
            ' In EXE_Mode a text that cannot convert to Integer is passed over instead of raising,
            ' and the function keeps its default of 0.
            On Error Resume Next
        End If

        TabLocation = VB.InStr(s, vbTab)
        ' Without a tab the whole trimmed string is converted.
        If TabLocation > 0 Then
            FindTextBeforeTabRemoveP = VB.Trim(VB.Mid(s, 1, TabLocation - 1))
        Else
            FindTextBeforeTabRemoveP = VB.Trim(s)
        End If

    End Function 'FindTextBeforeTab

    Private Sub Show_TransientJunctionData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean)

    End Sub


    '--------------------------------------------------------------
    '   Change tabs
    '--------------------------------------------------------------
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles tab_Specs.SelectedPageChanged
        ' Tooltips of the graph guide are hidden only when that form exists.
        If Not Graph.FormGraphGuide Is Nothing Then
            Graph.FormGraphGuide.HideTooltips()
        End If
        lbl_Error.Visible = False
        ValidateMe()

        ' The extra parentheses pass the tab index by value, so the ByRef parameter cannot write
        ' back into the tab control.
        ShowGraphTypes((tab_Specs.SelectedTabPageIndex))

        DirtySet = True

        ' During form loading the layout pass is skipped; ResizeMe runs only for user-driven tab
        ' changes.
        If LoadFlag Then
            Exit Sub
        End If

        ResizeMe()
    End Sub

    '--------------------------------------------------------------
    '   Functions to set default graphics parameters
    '--------------------------------------------------------------
    Private Function GetGraphColor(ByRef Index As Integer) As Integer

        ' Index is shifted by one and wrapped every 15, so Index 1 and 16 both map to case 0 and
        ' return 9, and Index 2 returns 12. An Index below -13 gives a negative remainder and
        ' falls to Case Else, returning 0.
        Select Case (((Index - 1 + 15) Mod 15))
            Case 0
                GetGraphColor = 9
            Case 1
                GetGraphColor = 12
            Case 2
                GetGraphColor = 10
            Case 3
                GetGraphColor = 14
            Case 4
                GetGraphColor = 0
            Case 5
                GetGraphColor = 7
            Case 6
                GetGraphColor = 13
            Case 7
                GetGraphColor = 6
            Case 8
                GetGraphColor = 5
            Case 9
                GetGraphColor = 4
            Case 10
                GetGraphColor = 1
            Case 11
                GetGraphColor = 2
            Case 12
                GetGraphColor = 8
            Case 13
                GetGraphColor = 15
            Case 14
                GetGraphColor = 11
            Case 15
                GetGraphColor = 3
            Case Else
                GetGraphColor = 0
        End Select

    End Function

    Public Sub FormatForceSetGraphAlignment()

        Dim i As Integer

        ' All ten columns get right-bottom alignment first; columns 2 and 1 are then overridden,
        ' so this loop must come before those two calls.
        For i = 0 To 9
            CommonControls.SetGridColAlignment(GRD_ForcesGraphData, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, i, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
        Next
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, 2, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
        ' Auto-sizing runs last so widths fit the final alignment and content.
        For i = 0 To 9
            GRD_ForcesGraphData.AutoSize(i)
        Next
    End Sub

    Private Sub SetupPumpData()
        Dim Index As Integer
        Dim TempPump As CJctCommon
        Dim PumpNumberArray() As Integer
        Dim JctIndex As Integer

        ' With no components of this type there is nothing to list, and PumpData keeps its
        ' previous contents.
        If COMPDATA.NumberOfComponentTypes(17) = 0 Then Exit Sub

        ' Both arrays are 1-based; slot 0 is left unused.
        ReDim PumpData(COMPDATA.NumberOfComponentTypes(17))
        ReDim PumpNumberArray(COMPDATA.NumberOfComponentTypes(17))

        ' The count is rebuilt from zero on each call; only pumps with an empty JctClosedBy are
        ' counted.
        NumPumpsWithFlow = 0
        For Index = 1 To COMPDATA.NumberOfComponentTypes(17)
            TempPump = JctPump(Index)
            If Len(TempPump.JctClosedBy) = 0 Then
                NumPumpsWithFlow = NumPumpsWithFlow + 1
                PumpNumberArray(NumPumpsWithFlow) = TempPump.Number
            End If
            TempPump = Nothing
        Next

        ' PumpData stays allocated but unfilled when no pump has flow, and UpdatePumpFlowData is
        ' not called.
        If NumPumpsWithFlow = 0 Then Exit Sub
        ' The array is trimmed to the counted pumps so the sort only sees filled slots.
        ReDim Preserve PumpNumberArray(NumPumpsWithFlow)

        Sort_Integer_Array(PumpNumberArray, NumPumpsWithFlow)

        ' PumpData is filled in the order produced by the sort, so slots above NumPumpsWithFlow
        ' keep an unset Number, which UpdatePumpListBox skips.
        For Index = 1 To NumPumpsWithFlow
            JctIndex = JctIndexFromTag(PumpNumberArray(Index))
            With JctObj(JctIndex)
                PumpData(Index).Number = CommonStrings.ToSTR(PumpNumberArray(Index))
                PumpData(Index).JctName = .Name
            End With
        Next Index

        UpdatePumpFlowData()

    End Sub

    ''' <summary>
    ''' For each listed pump, reads its solved flow in the chosen flow type and units, builds its
    ''' list text, and works out the flow where its curve should end.
    ''' </summary>
    Private Sub UpdatePumpFlowData()
        Dim JctIndex As Integer
        Dim Units As String
        Dim TempSingle As Single
        Dim PumpIndex As Integer
        Dim DensityTempSingle As Single
        Dim OperatingPumpSpeed As Single
        Dim UnitsExist As Boolean
        ' The output array is indexed by junction index, so it is sized to cover every junction.
        Dim JctOutArray(GlobalMod.MaxJctIndex) As Double
        Dim PipeIndex As Integer

        For PumpIndex = 1 To NumPumpsWithFlow
            JctIndex = JctIndexFromTag(PumpData(PumpIndex).Number)

            With JctObj(JctIndex).JPump

                Select Case cmb_PVSFlowType.SelectedIndex

                    'Volumetric
                    Case 0
                        ' The units in the X combo win when one is selected; otherwise the
                        ' preferred units from ParameterData are used.
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            Units = cmb_PvSXUnits.Text
                        Else
                            Units = COMPDATA.ParameterData.PreferredUnits(4)
                        End If

                        ' Steady runs read results directly with -1; transient runs open the
                        ' transient output file around the call and pass 0.
                        If FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                            SolveMod.GetJctOutputVars(JctOutArray, 30, Units, JctIndex, True, -1, False, 3)
                        Else
                            TransOutFile.OpenFile(False, -1, False)
                            SolveMod.GetJctOutputVars(JctOutArray, 30, Units, JctIndex, True, 0, False, 3)
                            TransOutFile.CloseFile(False)
                        End If

                        'Mass
                    Case 1
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            Units = cmb_PvSXUnits.Text
                        Else
                            Units = COMPDATA.ParameterData.PreferredUnits(5)
                        End If

                        If FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                            SolveMod.GetJctOutputVars(JctOutArray, 29, Units, JctIndex, True, -1, False, 3)
                        Else
                            TransOutFile.OpenFile(False, -1, False)
                            SolveMod.GetJctOutputVars(JctOutArray, 29, Units, JctIndex, True, 0, False, 3)
                            TransOutFile.CloseFile(False)
                        End If
                End Select

                TempSingle = JctOutArray(JctIndex)
                ' The formatted value is stored as text, e.g. pump 12 named "Pump A" with flow 150
                ' in gpm gives the list text "12  Pump A  (150 gpm)".
                PumpData(PumpIndex).Flow = CommonNumbers.FormattedNumber(TempSingle, TempSingle, TempSingle, 6)
                PumpData(PumpIndex).FlowUnits = Units
                With PumpData(PumpIndex)
                    .ListString = PumpData(PumpIndex).Number _
                        & "  " & PumpData(PumpIndex).JctName _
                        & "  (" & PumpData(PumpIndex).Flow _
                        & " " & PumpData(PumpIndex).FlowUnits & ")"
                End With

                ' With no current configuration, or runout units that UnitsExist rejects, the
                ' curve end is the operating flow times 1.2, e.g. 150 gives 180.
                If .CurrentConfig = 0 Then
                    UnitsExist = False
                Else
                    If CommonStrings.UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then
                        UnitsExist = True
                    Else
                        UnitsExist = False
                    End If
                End If
                If Not UnitsExist Then
                    PumpData(PumpIndex).FlowEndOfCurve = CSng(CommonNumbers.CSingle(PumpData(PumpIndex).Flow, False, False) * 1.2)
                Else
                    ' Otherwise the configured runout flow is scaled by the operating speed and
                    ' the impeller ratio.
                    OperatingPumpSpeed = GetPumpSpeedLocal(JctIndex, True)
                    PumpData(PumpIndex).FlowEndOfCurve = .PumpConfig(.CurrentConfig).RunoutFlow * OperatingPumpSpeed * .ImpellerRatio
                    ' Conversion is only needed when the runout units differ from the display
                    ' units.
                    If .PumpConfig(.CurrentConfig).RunoutFlowUnits <> Units Then

                        Select Case cmb_PVSFlowType.SelectedIndex

                            Case 0 'Volumetric
                                Select Case .PumpConfig(.CurrentConfig).RunoutFlowType
                                    Case 0 'Volumetric
                                        ' Same flow type: a single conversion factor between the
                                        ' two unit names.
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(4, .PumpConfig(.CurrentConfig).RunoutFlowUnits, Units)
                                    Case 1 'Mass
                                        ' Mass runout to volumetric display: convert to lbm/sec,
                                        ' divide by the density of the junction's first connected
                                        ' pipe, then treat the result as ft3/sec and convert to
                                        ' the display units.
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(5, .PumpConfig(.CurrentConfig).RunoutFlowUnits, "lbm/sec")
                                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                        DensityTempSingle = PipeObj(PipeIndex).rho
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve / DensityTempSingle
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(4, "ft3/sec", Units)
                                    Case Else
                                        'do nothing
                                End Select

                            Case 1 'Mass
                                Select Case .PumpConfig(.CurrentConfig).RunoutFlowType
                                    Case 0 'Volumetric
                                        ' Volumetric runout to mass display reverses that chain:
                                        ' to ft3/sec, times the first pipe's density, then from
                                        ' lbm/sec to the display units.
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(4, .PumpConfig(.CurrentConfig).RunoutFlowUnits, "ft3/sec")
                                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                        DensityTempSingle = PipeObj(PipeIndex).rho
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * DensityTempSingle
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(5, "lbm/sec", Units)
                                    Case 1 'Mass
                                        PumpData(PumpIndex).FlowEndOfCurve = PumpData(PumpIndex).FlowEndOfCurve * CodeBase.UNITS.GetConversionFactor(5, .PumpConfig(.CurrentConfig).RunoutFlowUnits, Units)
                                End Select
                        End Select

                    End If

                End If

            End With

        Next PumpIndex

    End Sub

    Private Sub UpdatePumpListBox()
        ' Nothing is listed until SetupPumpData has allocated PumpData.
        If PumpData Is Nothing Then Exit Sub
        Dim Index As Integer
        ' Keying the sorted dictionary by the integer pump number orders both lists numerically. A
        ' repeated number would make Add raise an exception.
        Dim MyDictionary As New System.Collections.Generic.SortedDictionary(Of Integer, String)
        Dim SelectedPump As Integer

        For Index = 1 To PumpData.Length - 1
            ' Slots that SetupPumpData did not fill have an unset Number and are skipped.
            If PumpData(Index).Number Is vbNullString Then
                Continue For
            End If
            ' While the piping-losses box is checked every pump is skipped, so both lists are
            ' refilled from an empty dictionary.
            If chk_PVSSowPumpPipingLosses.Checked Then
                Continue For
            End If
            MyDictionary.Add(CType(PumpData(Index).Number, Integer), PumpData(Index).ListString)
        Next

        SelectedPump = lst_PvSSinglePumps.SelectedIndex
        ' An empty list is bound once before its first fill.
        If lst_PvSSinglePumps.AFTList.Count = 0 Then
            lst_PvSSinglePumps.BindStart()
            lst_PvSSinglePumps.BindEnd()
        End If
        UpdateRENVEVIAListBox(lst_PvSSinglePumps, MyDictionary)
        btn_PvSSelectAllPumps.Enabled = False
        btn_PvSSelectNonePumps.Enabled = False

        If chklst_PvSMultiplePumps.AFTList.Count = 0 Then
            chklst_PvSMultiplePumps.BindStart()
            chklst_PvSMultiplePumps.BindEnd()
        End If
        ' The flag is raised only while the checked list is refilled, then the ItemCheck handler
        ' is called once directly with Nothing arguments to act on the new contents.
        suppressPvSMultiplePumpsCheck = True
        UpdateRENVEVIACheckedListBox(chklst_PvSMultiplePumps, MyDictionary)
        suppressPvSMultiplePumpsCheck = False
        chklst_PvSMultiplePumps_ItemCheck(Nothing, Nothing)

        btn_PvSSelectAllPumps.Enabled = False
        btn_PvSSelectNonePumps.Enabled = False

    End Sub

End Class
