' Builds a transient gradeline (profile) graph request from this form's controls and draws it
' through the shared FORMGraph.GraphGrTransObj, and also fills the transient-type combo.
' Show_TransientGradelineOnPath checks the selections first. It then fills either one flow path
' (path type 0) or a list of checked grid groups (path type 1). It counts the plots, derives a
' point-skip factor from GraphMaxTotalPoints, and opens TransOutFile. Next it builds the
' GradelinePlots list and plots it. The file is closed again on the success path, the early-exit
' label and the error handler.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math

Imports RENVEVIA
Imports RENVEVIAAppCodeForVB
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets ErrorFlag True on any failed check or runtime error. With CalcNumPlotsOnly True it
    ''' stops once the plot counts and plot list are set, without drawing; validation failures in
    ''' that mode leave by Exit Sub instead of Err_L1. On Error is only installed just before
    ''' TransOutFile is opened, so runtime errors before that point go to the caller.
    ''' </summary>
    Private Sub Show_TransientGradelineOnPath(ByRef ErrorFlag As Boolean, Optional ByRef CalcNumPlotsOnly As Boolean = False)
        '--- plot gradeline for all defined pipes
        Dim ErrString As String
        ' These numbers are the same as the item data tested in chklst_GradelineParameters: item 0
        ' drives EGL entries, item 3 HGL entries and item 1 the pressure/elevation entries.
        Const EglMaxparam As Integer = 0 ' constant index for parameter in plot array
        Const HglMaxparam As Integer = 3
        Const PressureParam As Integer = 1 '  constant index for parameter in plot array
        Dim i As Integer
        Dim NumPoints As Integer
        Dim TotalStatic As Integer
        Dim P As Integer
        Dim j As Integer
        ' Only indexes from 1 are read below: PipeAry(1..NumFittings) and
        ' JctAry(1..NumFittings+1), so the routines that fill these arrays must size them to fit.
        Dim SelectedPipeAry(1) As Integer
        Dim PipeAry(1) As Integer
        Dim JctAry(1) As Integer
        Dim ErrorMssg As String
        Dim J0 As Integer
        Dim NumFittings As Integer
        Dim NumJcts As Integer
        Dim PlotVariableStartIndex As Integer
        ' P is the point-skip factor; starting at 1 makes the first NumPoints / P test compare the
        ' raw point count.
        P = 1
        ErrorFlag = False

        ' Checks run in order: path type 0 needs a checked pipe, any type needs a checked
        ' parameter, and path type 1 needs a checked grid row. Only the first failing check
        ' reports a message.
        If ((cmb_GradelinePathType.SelectedIndex = 0) And (chklst_GradelinePipes.CheckedItems.Count = 0)) Then
            ErrorMssg = "At least one pipe must be selected."
            If Not CalcNumPlotsOnly Then
                ErrorMssg = ErrorMssg & " Cannot produce graph."
            Else
                ErrorMssg = ErrorMssg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrorMssg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly Then Exit Sub
            ' Err_L1 only closes the transient output file and exits, so no graph state is changed
            ' on this path.
            GoTo Err_L1
        ElseIf chklst_GradelineParameters.CheckedItems.Count = 0 Then
            ErrorMssg = "No parameters are specified."
            If Not CalcNumPlotsOnly Then
                ErrorMssg = ErrorMssg & " Cannot produce graph."
            Else
                ErrorMssg = ErrorMssg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrorMssg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly Then Exit Sub
            GoTo Err_L1
        ElseIf (cmb_GradelinePathType.SelectedIndex = 1) And _
        NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0) = 0 Then
            ErrorMssg = "No groups were selected for plotting."
            If Not CalcNumPlotsOnly Then
                ErrorMssg = ErrorMssg & " Cannot produce graph."
            Else
                ErrorMssg = ErrorMssg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrorMssg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly Then Exit Sub
            GoTo Err_L1
        Else
            ErrorFlag = False
            ' Only path type 0 builds its flow path here; path type 1 uses the flow paths already
            ' held for the grid rows.
            Select Case cmb_GradelinePathType.SelectedIndex
                Case 0 ' plot only one path (along selected pipes from left to right)
                    Call GetPipeArrayFromList(chklst_GradelinePipes, SelectedPipeAry, NumFittings)
                    ' FindFlowPath turns the selected pipes into PipeAry and JctAry, with
                    ' NumFittings as the pipe count; a non-empty ErrString marks failure and
                    ' nothing on the graph object is touched.
                    Call FindFlowPath(SelectedPipeAry, NumFittings, PipeAry, JctAry, ErrString, False)
                    If Len(ErrString) > 0 Then
                        ErrorFlag = True
                        MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                        If Not CalcNumPlotsOnly Then
                            GoTo Err_L1
                        Else
                            Exit Sub
                        End If
                    End If
                    ' Flow path 0 is rebuilt from scratch. N pipes carry N+1 junctions, so 3 pipes
                    ' add 4 junctions. The first pipe's tag becomes PipeTagCommon.
                    FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).Clear()
                    For J0 = 1 To NumFittings
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddPipe(PipeAry(J0))
                    Next J0
                    FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).PipeTagCommon = PipeAry(1)
                    For J0 = 1 To NumFittings + 1
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddJct(JctAry(J0))
                    Next J0
            End Select
            Dim AnimationGraphing As GraphProfileEnum
            ' AnimationGraphing is not assigned anywhere else in this method, so the EGL/HGL test
            ' at the density warning is always met.
            AnimationGraphing = EglMaxparam
            With FORMGraph.GraphGrTransObj
                ' The items are late bound (Option Strict Off), so each selected unit item must
                ' expose a name member or a runtime error reaches the caller. The names are
                ' written back after SetupGraph, keeping the combo items in step with the strings
                ' after the call.
                Dim xLang As Object = cmb_GradelineXUnits.SelectedItem
                Dim xdefaultLangString As String = xLang.name
                Dim yLang As Object = cmb_GradelineYUnits.SelectedItem
                Dim ydefaultLangString As String = yLang.name
                .SetupGraph(AnimationGraphing, xdefaultLangString, ydefaultLangString, False)
                yLang.name = ydefaultLangString
                xLang.name = xdefaultLangString
            End With
            PlotVariableStartIndex = 0
            Select Case cmb_GradelinePathType.SelectedIndex
                Case 0 ' calculate for only one path
                    ' A single path is plotted as group 0. NumStaticPlots counts one static plot
                    ' when item 1 is checked; item 1 also adds the Elevation entry to
                    ' GradelinePlots later.
                    FORMGraph.GraphGrTransObj.GradelineGroups.Clear()
                    FORMGraph.GraphGrTransObj.GradelineGroups.Add(0)
                    TotalStatic = PlotVariableStartIndex
                    FORMGraph.GraphGrTransObj.NumStaticPlots = PlotVariableStartIndex
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(1) Then
                        FORMGraph.GraphGrTransObj.NumStaticPlots = FORMGraph.GraphGrTransObj.NumStaticPlots + 1
                    End If
                    ' Here either Max or Min gives EGL and HGL two slots each, while group mode
                    ' below needs both boxes. Example: EGL, HGL and item 1 checked with Max only
                    ' gives 2+2+1 = 5 plots.
                    If (chk_GradelineMax.Checked Or chk_GradelineMin.Checked) Then
                        ' calculate each parameter using min and max values
                        TotalStatic = PlotVariableStartIndex
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then TotalStatic = TotalStatic + 2
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then TotalStatic = TotalStatic + 2
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then TotalStatic = TotalStatic + 1
                        FORMGraph.GraphGrTransObj.NumGradelinePlots = TotalStatic
                        ' Every plot in single-path mode reads flow path 0.
                        For i = 1 To TotalStatic
                            FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = 0
                        Next
                        i = 0
                        ' The localized "Pipe" word is followed by one tag for a one-pipe path, or
                        ' by first and last tags for longer paths, e.g. "Pipe 3 - 9".
                        If FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).NumPipes = 1 Then
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i)(1))
                        Else
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagLast)
                        End If

                        ' Parameter slots are filled from 1 in the fixed order EGL, HGL, item 1,
                        ' with EGL and HGL taking two adjacent slots. Example: EGL and item 1
                        ' checked gives slots 1 and 2 = EglMaxparam and slot 3 = PressureParam.
                        i = 0
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then
                            i = i + 2
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = EglMaxparam
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EglMaxparam
                        End If
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then
                            i = i + 2
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = HglMaxparam
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HglMaxparam
                        End If
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then
                            i = i + 1
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = PressureParam
                        End If
                    Else
                        ' calculate without min or max specified
                        TotalStatic = PlotVariableStartIndex
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then TotalStatic = TotalStatic + 1
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then TotalStatic = TotalStatic + 1
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then TotalStatic = TotalStatic + 1
                        FORMGraph.GraphGrTransObj.NumGradelinePlots = TotalStatic
                        For i = 1 To TotalStatic
                            FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = 0
                        Next
                        i = 0
                        If FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).NumPipes = 1 Then
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i)(1))
                        Else
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagLast)
                        End If

                        i = 0
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then
                            i = i + 1
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EglMaxparam
                        End If
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then
                            i = i + 1
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HglMaxparam
                        End If
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then
                            i = i + 1
                            FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = PressureParam
                        End If

                    End If
                    ' The point count for the single path comes from its pipe list and feeds both
                    ' NumGradelinePoints and the skip-factor sum below.
                    NumJcts = GetNumPointsInFlowPath(NumFittings, PipeAry)
                    FORMGraph.GraphGrTransObj.NumGradelinePoints = NumJcts
                ' In group mode each checked grid row is one group, and item 1 adds one static
                ' plot per checked row.
                Case 1  ' plot for all groups specified
                    FORMGraph.GraphGrTransObj.GradelineGroups.Clear()
                    TotalStatic = 0
                    FORMGraph.GraphGrTransObj.NumStaticPlots = 0
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(1) Then
                        FORMGraph.GraphGrTransObj.NumStaticPlots = NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                    End If
                    If (chk_GradelineMax.Checked And chk_GradelineMin.Checked) Then
                        ' calculate each parameter using min and max values
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then TotalStatic = TotalStatic + 2
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then TotalStatic = TotalStatic + 2
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then TotalStatic = TotalStatic + 1
                        ' The per-group count is multiplied by the checked rows. EGL and HGL with
                        ' Max and Min over 3 rows gives (2+2)*3 = 12 plots.
                        TotalStatic = TotalStatic * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                        FORMGraph.GraphGrTransObj.NumGradelinePlots = TotalStatic
                        i = 0
                        With GRD_GradelinePipes
                            ' Row 0 is the header, so scanning starts at 1, and the grid row
                            ' number j itself is stored as the group and flow-path index. The slot
                            ' counter i runs on across rows, so each row's slots follow the
                            ' previous row's.
                            For j = 1 To .Rows - 1
                                If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                    FORMGraph.GraphGrTransObj.GradelineGroups.Add(j)
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then
                                        i = i + 2
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i - 1) = j
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = EglMaxparam
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EglMaxparam
                                    End If
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then
                                        i = i + 2
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i - 1) = j
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = HglMaxparam
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HglMaxparam
                                    End If
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then
                                        i = i + 1
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = PressureParam
                                    End If
                                End If
                            Next
                        End With
                    Else
                        ' calculate without min or max specified
                        TotalStatic = 0
                        ' Same as the Max-and-Min branch, but with one slot per checked parameter,
                        ' e.g. EGL and item 1 over 2 rows gives 4 plots.
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then TotalStatic = TotalStatic + 1
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then TotalStatic = TotalStatic + 1
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then TotalStatic = TotalStatic + 1
                        TotalStatic = TotalStatic * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                        FORMGraph.GraphGrTransObj.NumGradelinePlots = TotalStatic
                        i = 0
                        With GRD_GradelinePipes
                            For j = 1 To .Rows - 1
                                If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                    FORMGraph.GraphGrTransObj.GradelineGroups.Add(j)
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then
                                        i = i + 1
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EglMaxparam
                                    End If
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then
                                        i = i + 1
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HglMaxparam
                                    End If
                                    If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then
                                        i = i + 1
                                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = PressureParam
                                    End If
                                End If
                            Next
                        End With

                    End If
                    ' Groups can differ in length, so the longest path sets the point count.
                    ' SetupGradelineOffsets runs only after the groups list is complete.
                    NumJcts = FORMGraph.GraphGrTransObj.GetMaxPointsInAnyGradelineFlowPath()
                    FORMGraph.GraphGrTransObj.NumGradelinePoints = NumJcts
                    FORMGraph.GraphGrTransObj.SetupGradelineOffsets()
            End Select
            SkippedData = False
            ' Skip factor: when TotalStatic*NumJcts exceeds GraphMaxTotalPoints, P becomes
            ' Int(NumPoints/GraphMaxTotalPoints)+1. With 25000 points and a maximum of 10000,
            ' Int(2.5)+1 = 3, so every third point is used. A count at or below the maximum keeps
            ' P = 1.
            NumPoints = (TotalStatic * NumJcts)
            If (NumPoints / P) > GraphMaxTotalPoints Then
                P = Int((NumPoints / GraphMaxTotalPoints)) + 1
            End If
            If P < 1 Then P = 1
            ' SkippedData records for other code in this form that points were thinned.
            If P > 1 Then
                SkippedData = True
            End If

            FORMGraph.GraphGrTransObj.SkipData = P
            ' From here any runtime error goes to Err_Handler1, which closes the file before
            ' leaving.
            On Error GoTo Err_Handler1
            ' The transient output file stays open while the plot list is built and drawn, and is
            ' closed on every exit below.
            TransOutFile.OpenFile(False, -1, False)
            With FORMGraph
                ' The None entry is a placeholder, so a count of 1 later means no real plot was
                ' chosen.
                FORMGraph.GraphGrTransObj.GradelinePlots.Clear()
                FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.None)
                If chklst_GradelineParameters.AFTListItemDataIsChecked(1) = True Then
                    FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.Elevation)
                End If
                ' Animation entries exist only for EGL and HGL; item 1 adds only the Elevation
                ' entry above.
                If OPT_GradelineAnimateOutput.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLAnimateOutfile)
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLAnimateOutfile)
                End If

                ' Max and Min together add both entries per parameter, otherwise only the checked
                ' one. EGL and HGL with both boxes and steady state gives None plus six entries, 7
                ' in all.
                If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then
                        FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMax)
                        FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMin)
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then
                        FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMax)
                        FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMin)
                    End If
                ElseIf chk_GradelineMax.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMax)
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMax)
                ElseIf chk_GradelineMin.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMin)
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMin)
                End If
                If chk_GradelineSteadyState.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(0) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLSteadyState)
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(3) = True Then FORMGraph.GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLSteadyState)
                End If
                FORMGraph.GraphGrTransObj.GradeLinePlotMaxDesignAlert = False
                FORMGraph.GraphGrTransObj.GradeLinePlotMinDesignAlert = False
                ' The plot count is overwritten here with the list length, replacing the
                ' slot-based count used for the skip factor.
                FORMGraph.GraphGrTransObj.NumGradelinePlots = FORMGraph.GraphGrTransObj.GradelinePlots.Count
                If FORMGraph.GraphGrTransObj.NumGradelinePlots = 1 Then
                    ErrorFlag = True
                    ErrString = "You need to select a Parameter (Max/Min, Animation, Steady-State) to show a graph."
                    MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                    GoTo Err_L1
                End If
                ' In count-only mode the counts and plot list are now set; the exit goes through
                ' Err_L1 so the opened file is closed.
                If CalcNumPlotsOnly Then GoTo Err_L1

                ' SetDefaultLegend may set ErrorFlag, but the flag is not tested before
                ' PlotGradeline runs.
                SetDefaultLegend(ErrorFlag)
                FORMGraph.GraphGrTransObj.PlotGradeline(0.0!, -1, True)

                SetDefaultLabels()
                ' inform user about density discrepancy here
                If (SystemData.VariableProperties >= 1) And (SystemData.ConstantDensity = 0) Then
                    If (AnimationGraphing = EglMaxparam) Or (AnimationGraphing = HglMaxparam) Then
                        ErrorMssg = "EGL/HGL parameters may be inconsistent for variable density models."
                        ErrorMssg = ErrorMssg & " A default density of " & ToSTR(SystemData.Density) & " " & SystemData.DensityUnits
                        ErrorMssg = ErrorMssg & " was used for head/pressure conversions."
                        MsgBoxtoErrorMsg(ErrorMssg, MsgBoxStyle.Exclamation, AFTAppName)
                    End If
                End If

                TransOutFile.CloseFile(False)
            End With
        End If
        Exit Sub

Err_L1:
        TransOutFile.CloseFile(False)
        Exit Sub

' The handler shows Err.Description. Resume Err_L1 clears the error state and leaves through
' Err_L1, which calls CloseFile a second time.
Err_Handler1:
        TransOutFile.CloseFile(False)
        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
        Resume Err_L1
    End Sub
    ''' <summary>
    ''' Pipes and general junctions are always listed; other entries appear only when the model
    ''' holds at least one component of the tested types. The Valves entry appears when the sum of
    ''' five type counts is positive. Item data 31 to 36 identify the entries, and the combo opens
    ''' on Pipes (31). BindStart and BindEnd bracket the rebuild.
    ''' </summary>
    Private Sub LoadTransientTypes()
        cmb_XTSTypes.BindStart()
        With cmb_XTSTypes
            .AFTList.Clear()
            .AFTListAdd("Pipes", 31)
            .AFTListAdd("Junctions (General)", 32)
            If COMPDATA.NumberOfComponentTypes(17) > 0 Then .AFTListAdd("Pumps", 33)

            If COMPDATA.NumberOfComponentTypes(8) + COMPDATA.NumberOfComponentTypes(10) + COMPDATA.NumberOfComponentTypes(21) + COMPDATA.NumberOfComponentTypes(9) + COMPDATA.NumberOfComponentTypes(27) > 0 Then .AFTListAdd("Valves", 35)

            If COMPDATA.NumberOfComponentTypes(15) > 0 Then .AFTListAdd("Heat Exchangers", 34)

            If COMPDATA.NumberOfComponentTypes(2) > 0 Then .AFTListAdd("Reservoir", 36)
            .SelectedIndex = cmb_XTSTypes.AFTListGetIndex(31)
        End With
        cmb_XTSTypes.BindEnd()

    End Sub

End Class
