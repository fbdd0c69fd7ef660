' Builds the transient profile graph for the pipes or pipe groups chosen on the form and loads it
' into FORMGraph.GraphGrTransObj. Show_TransientProfileOnPath checks the selections first. It then
' fills the graph object with the flowpath pipes and junctions, or with the checked grid groups,
' and sets up both Y axes. Next it counts plots and points, picks a skip factor, opens
' TransOutFile and builds the ProfilePlots list before plotting. With CalcNumPlotsOnly set, it
' stops after the counting and does not plot. The small helpers count the points along a flowpath
' and convert node-type text to an index and back; Option Compare Text makes those string tests
' case-insensitive.
Option Compare Text

Imports System.windows.forms
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports RENVEVIA.RTL
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form

#Region "Transient Profile"

    ''' <summary>
    ''' Reports failure through ErrorFlag, which every error branch sets. In plotting mode, early
    ''' exits go through EXIT_SUB, which calls TransOutFile.CloseFile. In counting mode, the
    ''' validation exits return directly.
    ''' </summary>
    Private Sub Show_TransientProfileOnPath(ByRef ErrorFlag As Boolean, Optional ByRef CalcNumPlotsOnly As Boolean = False)
        Dim ErrMsg As String

        Dim PipeIndx As Integer
        Const MaxFlowPipes As Integer = 1
        Dim PipeArray(MaxFlowPipes) As Integer
        Dim ActualPipeArray(MaxFlowPipes) As Integer
        Dim NodeArray(MaxFlowPipes) As Integer
        Dim NumPipesOnPath As Integer
        Dim NumPipesOnActualPath As Integer

        Dim GraphProfile As GraphProfileEnum
        Dim PipeParameter As transFilePipeEnum

        Dim IsAllScenario As Boolean
        Dim IsAllTime As Boolean

        Dim SkipFactor As Integer = 1


        'For plotting
        Dim NumProfilePoints As Integer
        Dim NumPlotsOnGraph As Integer

        'Initialize ErrorFlag to assume no errors are encountered in this function
        ErrorFlag = False

        ' Only the final word of the message depends on the mode. The exit route differs as well:
        ' plotting mode jumps to EXIT_SUB, which closes the file, while counting mode returns at
        ' once.
        If cmb_ProfilePathType.SelectedIndex = 0 And chklst_ProfilePipes.CheckedItems.Count = 0 Then
            'If flowpath is selected and no pipe is selected for profile, 
            '   give error message and return without doing anything
            ErrMsg = "At least one pipe must be selected."
            If CalcNumPlotsOnly = False Then
                ErrMsg = ErrMsg & " Cannot produce graph."
            Else
                ErrMsg = ErrMsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then
                GoTo EXIT_SUB
            Else
                Exit Sub
            End If
        ElseIf (cmb_ProfileParameters.SelectedIndex = -1) Then
            'If NEITHER a pipe parameter or a node parameter is specified, then give error message and return
            ErrMsg = "No parameters are specified."
            If CalcNumPlotsOnly = False Then
                ErrMsg = ErrMsg & " Cannot produce graph."
            Else
                ErrMsg = ErrMsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then
                GoTo EXIT_SUB
            Else
                Exit Sub
            End If
        ElseIf (cmb_ProfilePathType.SelectedIndex = 1 And _
                NumberOfSelectedItemsInGrid(GRD_ProfilePipes, 0) = 0) Then


            'If pipe groups is selected and no pipe group is selected for profile, 
            '   give error message and return without doing anything
            ErrMsg = "No groups were selected for plotting."
            If CalcNumPlotsOnly = False Then
                ErrMsg = ErrMsg & " Cannot produce graph."
            Else
                ErrMsg = ErrMsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then
                GoTo EXIT_SUB
            Else
                Exit Sub
            End If
        Else
            'Reset ErrorFlag to allow error checking without setting off alert
            ErrorFlag = False

            ' Only the flowpath case (index 0) needs a path built here. The group case (index 1)
            ' is assembled further down from the grid.
            Select Case cmb_ProfilePathType.SelectedIndex
                Case 0
                    'Get pipe array from ListBox
                    GetPipeArrayFromList(chklst_ProfilePipes, PipeArray, NumPipesOnPath)

                    'With the PipeArray as initial path, find the flowpath
                    FindFlowPath(PipeArray, NumPipesOnPath, ActualPipeArray, NodeArray, ErrMsg, False)
                    ' FindFlowPath reports a problem by leaving text in ErrMsg, so any non-empty
                    ' message stops the graph.
                    If Len(ErrMsg) > 0 Then
                        ErrorFlag = True
                        MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
                        If CalcNumPlotsOnly = False Then
                            GoTo EXIT_SUB
                        Else
                            Exit Sub
                        End If
                    End If

                    'The GraphOnFlowpathDataObj is set up given the flowpath nodes 
                    '   and the full-size header pipes
                    'Add Pipes to GraphGrTransObj, this is flowpath
                    FORMGraph.GraphGrTransObj(0).Clear()
                    ' The pipe and node arrays are read from index 1. A path of N pipes has N+1
                    ' junctions, so 3 pipes add junctions 1 through 4 in the next loop.
                    For PipeIndx = 1 To NumPipesOnPath
                        FORMGraph.GraphGrTransObj(0).AddPipe(ActualPipeArray(PipeIndx))
                    Next
                    NumPipesOnActualPath = NumPipesOnPath
                    ' The first pipe on the resolved path becomes the common tag for flowpath 0.
                    FORMGraph.GraphGrTransObj(0).PipeTagCommon = ActualPipeArray(1)
                    For PipeIndx = 1 To (NumPipesOnPath + 1)
                        FORMGraph.GraphGrTransObj(0).AddJct(NodeArray(PipeIndx))
                    Next
            End Select

            GraphProfile = cmb_ProfileParameters.SelectedItem.Value

            ' The secondary (Y2) parameter is optional. When nothing is chosen, -1 is passed to
            ' SetupGraph as the parameter.
            If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                PipeParameter = cmb_ProfileParametersY2.SelectedItem.Value
            Else
                PipeParameter = -1
            End If

            IsAllTime = False
            IsAllScenario = False

            ' These design-alert flags are cleared so that values from an earlier graph do not
            ' carry into the checks further down that add design-alert plots.
            MaxDesignAlertExistsY1 = False
            MaxDesignAlertDescriptionY1 = ""
            MinDesignAlertExistsY1 = False
            MinDesignAlertDescriptionY1 = ""

            MaxDesignAlertExistsY2 = False
            MaxDesignAlertDescriptionY2 = ""
            MinDesignAlertExistsY2 = False
            MinDesignAlertDescriptionY2 = ""

            With FORMGraph.GraphGrTransObj
                '   Y Axis
                If cmb_ProfileYUnits.SelectedIndex = -1 And cmb_ProfileYUnits.Items.Count > 0 Then
                    cmb_ProfileYUnits.SelectedIndex = 0
                End If
                If cmb_ProfileYUnits.SelectedIndex >= 0 Then
                    ErrMsg = cmb_ProfileYUnits.SelectedItem.name
                Else
                    ErrMsg = "None"
                End If
                ' The final argument is False for the primary axis and True in the matching Y2
                ' call below. Both calls share the same X-axis unit.
                .SetupGraph(GraphProfile, cmb_ProfileXUnits.SelectedItem.name, ErrMsg, False)


                '   Y2 Axis
                If cmb_ProfileY2Units.SelectedIndex = -1 And cmb_ProfileY2Units.Items.Count > 0 Then
                    cmb_ProfileY2Units.SelectedIndex = 0
                End If
                If cmb_ProfileY2Units.SelectedIndex >= 0 Then
                    ErrMsg = cmb_ProfileY2Units.SelectedItem.name
                Else
                    ErrMsg = "None"
                End If
                .SetupGraph(PipeParameter, cmb_ProfileXUnits.SelectedItem.name, ErrMsg, True)
            End With

            'Fill group array for profile and get number of groups on profile
            FORMGraph.GraphGrTransObj.ProfileGroups.Clear()
            Select Case cmb_ProfilePathType.SelectedIndex
                Case 0
                    FORMGraph.GraphGrTransObj.ProfileGroups.Add(0)

                    ' Each pipe on the path counts as one static plot. The cases below add the
                    ' extra plots for max/min, animation or steady state.
                    NumPlotsOnGraph = NumPipesOnActualPath
                    FORMGraph.GraphGrTransObj.NumStaticPlots = NumPipesOnActualPath
                    If cmb_ProfileMaxMin.SelectedIndex > 0 Then
                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            ' Selecting both Max and Min adds two plots, and every plot slot
                            ' points at flowpath 0. For example, 3 pipes give NumPlotsOnGraph = 5,
                            ' and slots 1 to 5 are all set to 0.
                            Case 1
                                NumPlotsOnGraph = NumPlotsOnGraph + 2
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph
                                For PipeIndx = 1 To NumPlotsOnGraph
                                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = 0
                                Next
                                PipeIndx = 0
                                ' The group label is "Pipe" (localized) followed by the single
                                ' pipe's tag, or by the first and last tags joined with " - " when
                                ' the path has several pipes.
                                If FORMGraph.GraphGrTransObj(PipeIndx).NumPipes = 1 Then
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx)(1))
                                Else
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagFirst) & " - " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagLast)
                                End If
                            ' Selecting only Max or only Min adds one plot, and slot 1 points at
                            ' flowpath 0.
                            Case Else
                                NumPlotsOnGraph = NumPlotsOnGraph + 1
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph
                                PipeIndx = 1
                                FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = 0
                                PipeIndx = 0
                                If FORMGraph.GraphGrTransObj(PipeIndx).NumPipes = 1 Then
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx)(1))
                                Else
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagFirst) & " - " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagLast)
                                End If
                        End Select
                    Else
                        ' With no max/min choice, an animation option adds one plot. If animation
                        ' is off, steady state adds one instead; with neither, the count stays at
                        ' the pipe count and no group name is set.
                        If opt_ProfileAnimateNone.Checked = False Then
                            NumPlotsOnGraph = NumPlotsOnGraph + 1
                            FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph
                            PipeIndx = 1
                            FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = 0
                            PipeIndx = 0
                            If FORMGraph.GraphGrTransObj(PipeIndx).NumPipes = 1 Then
                                FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx)(1))
                            Else
                                FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagFirst) & " - " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagLast)
                            End If
                        Else
                            If chk_ProfileSteadyState.Checked Then
                                NumPlotsOnGraph = NumPlotsOnGraph + 1
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph
                                PipeIndx = 1
                                FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = 0
                                PipeIndx = 0
                                If FORMGraph.GraphGrTransObj(PipeIndx).NumPipes = 1 Then
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx)(1))
                                Else
                                    FORMGraph.GraphGrTransObj(PipeIndx).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & " " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagFirst) & " - " & CommonStrings.ToSTR(FORMGraph.GraphGrTransObj(PipeIndx).PipeTagLast)
                                End If
                            End If
                        End If
                    End If
                    'Get max number of points in the flowpath
                    NumProfilePoints = GetNumPointsInFlowPath(NumPipesOnPath, ActualPipeArray)
                    FORMGraph.GraphGrTransObj.NumProfilePoints = NumProfilePoints

                Case 1
                    Dim ProfileGroup As Integer
                    Dim MyList As List(Of Integer)

                    'Get list of selected groups
                    MyList = New List(Of Integer)
                    With GRD_ProfilePipes
                        For ProfileGroup = 0 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked Then
                                MyList.Add(ProfileGroup)
                            End If
                        Next
                    End With

                    'Revert back to original grid selection
                    SetupProfileGrid()
                    With GRD_ProfilePipes
                        For Each ProfileGroup In MyList
                            .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked
                        Next
                    End With

                    NumPlotsOnGraph = NumberOfSelectedItemsInGrid(GRD_ProfilePipes, 0)
                    ' Group profiles have no static per-pipe plots.
                    FORMGraph.GraphGrTransObj.NumStaticPlots = 0

                    If cmb_ProfileMaxMin.SelectedIndex > 0 Then
                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            Case 1
                                ' Each checked group gets two consecutive slots, one for max and
                                ' one for min. For example, if rows 2 and 5 are checked, slots 1
                                ' and 2 map to row 2 and slots 3 and 4 map to row 5.
                                NumPlotsOnGraph = 2 * NumPlotsOnGraph
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph

                                PipeIndx = 0
                                With GRD_ProfilePipes
                                    For ProfileGroup = 1 To .Rows - 1
                                        If .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked Then
                                            PipeIndx = PipeIndx + 2
                                            FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx - 1) = ProfileGroup
                                            FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = ProfileGroup
                                            FORMGraph.GraphGrTransObj.ProfileGroups.Add(ProfileGroup)
                                        End If
                                    Next
                                End With
                            ' A single max or min choice gives each checked group one slot,
                            ' numbered in grid-row order from 1.
                            Case Else
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph

                                PipeIndx = 0
                                With GRD_ProfilePipes
                                    For ProfileGroup = 1 To .Rows - 1
                                        If .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked Then
                                            PipeIndx = PipeIndx + 1
                                            FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = ProfileGroup
                                            FORMGraph.GraphGrTransObj.ProfileGroups.Add(ProfileGroup)
                                        End If
                                    Next
                                End With
                        End Select
                        ' The point count is set from the group flowpath with the most points, and
                        ' the offsets are set up once NumProfilePoints is known.
                        NumProfilePoints = FORMGraph.GraphGrTransObj.GetMaxPointsInAnyProfileFlowPath
                        FORMGraph.GraphGrTransObj.NumProfilePoints = NumProfilePoints
                        FORMGraph.GraphGrTransObj.SetupProfileOffsets()
                    Else
                        ' The slot mapping is filled only when animation or steady state is
                        ' chosen. If neither is chosen, no slots or groups are recorded here.
                        If opt_ProfileAnimateNone.Checked = False Then
                            FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph

                            PipeIndx = 0
                            With GRD_ProfilePipes
                                For ProfileGroup = 1 To .Rows - 1
                                    If .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked Then
                                        PipeIndx = PipeIndx + 1
                                        FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = ProfileGroup
                                        FORMGraph.GraphGrTransObj.ProfileGroups.Add(ProfileGroup)
                                    End If
                                Next
                            End With
                        Else
                            If chk_ProfileSteadyState.Checked = True Then
                                ' Steady state reserves one plot slot beyond the number of checked
                                ' groups.
                                FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlotsOnGraph + 1

                                PipeIndx = 0
                                With GRD_ProfilePipes
                                    For ProfileGroup = 1 To .Rows - 1
                                        If .Cell(CellPropertySettings.flexcpChecked, ProfileGroup, 0, ProfileGroup, 0) = CellCheckedSettings.flexChecked Then
                                            PipeIndx = PipeIndx + 1
                                            FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(PipeIndx) = ProfileGroup
                                            FORMGraph.GraphGrTransObj.ProfileGroups.Add(ProfileGroup)
                                        End If
                                    Next
                                End With
                            End If
                        End If

                    End If
                    ' Every group branch reaches this step, so the point count and offsets match
                    ' whatever groups were recorded above.
                    NumProfilePoints = FORMGraph.GraphGrTransObj.GetMaxPointsInAnyProfileFlowPath
                    FORMGraph.GraphGrTransObj.NumProfilePoints = NumProfilePoints
                    FORMGraph.GraphGrTransObj.SetupProfileOffsets()
            End Select

            'Adjust skipping variable to make sure each profile has no more than MaxPointsInPointsOverTimeGraph/NumProfilePlots points
            SkippedData = False
            ' SkipFactor starts at 1, so the first test compares the raw total of plots times
            ' points against GraphMaxTotalPoints. For example, with 5 plots of 2000 points and a
            ' limit of 5000, Int(10000/5000)+1 = 3, which keeps about 3334 points.
            If NumPlotsOnGraph * NumProfilePoints / SkipFactor > GraphMaxTotalPoints Then
                SkipFactor = CInt(Int(NumPlotsOnGraph * NumProfilePoints / GraphMaxTotalPoints) + 1)
            End If
            ' Because of the +1, any factor computed above is at least 2, so SkippedData is set to
            ' True only when points are actually dropped.
            If SkipFactor < 1 Then SkipFactor = 1
            If SkipFactor > 1 Then
                SkippedData = True
            End If

            FORMGraph.GraphGrTransObj.SkipData = SkipFactor

            ' Runtime errors before this line are not sent to ERROR_HANDLER. From here on, any
            ' error closes the file and sets ErrorFlag.
            On Error GoTo ERROR_HANDLER
            'Open Binary file
            Call TransOutFile.OpenFile(False, -1, False)

            With FORMGraph
                'fill proflieplot matrix
                FORMGraph.GraphGrTransObj.ProfilePlots.Clear()

                ' paramValMaxMin is always the first entry, and NumProfilePlots is later set to
                ' Count - 1. That entry is therefore never counted as a plot; only the entries
                ' added after it are.
                FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValMaxMin)

                'ANIMATION
                If Opt_ProfileAnimateOutput.Checked = True Then
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValAnimateOutfile)
                End If

                ' The max/min combo index maps as 1 to both, 2 to Max only and 3 to Min only. For
                ' example, both plus steady state give the list [MaxMin, Max, Min, SteadyState],
                ' and NumProfilePlots = 3.
                If (cmb_ProfileMaxMin.SelectedIndex = 1) Then
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValMax)
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValMin)
                End If
                If cmb_ProfileMaxMin.SelectedIndex = 2 Then
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValMax)
                End If
                If cmb_ProfileMaxMin.SelectedIndex = 3 Then
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValMin)
                End If
                If chk_ProfileSteadyState.Checked = True Then
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValSteadyState)
                End If
                FORMGraph.GraphGrTransObj.ProfilePlotMaxDesignAlert = False
                FORMGraph.GraphGrTransObj.ProfilePlotMinDesignAlert = False
                ' A design-alert plot is added when either axis has the matching alert flag set.
                If MaxDesignAlertExistsY1 = True Or MaxDesignAlertExistsY2 = True Then
                    FORMGraph.GraphGrTransObj.ProfilePlotMaxDesignAlert = True
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValDesignAlertMax)
                End If
                If MinDesignAlertExistsY1 = True Or MinDesignAlertExistsY2 = True Then
                    FORMGraph.GraphGrTransObj.ProfilePlotMinDesignAlert = True
                    FORMGraph.GraphGrTransObj.ProfilePlots.Add(paramValEnum.paramValDesignAlertMin)
                End If
                ' This overwrites the plot counts set in the branches above with the number of
                ' entries actually in the list.
                FORMGraph.GraphGrTransObj.NumProfilePlots = FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1

                ' A count of zero means no max/min, animation or steady-state option was chosen,
                ' so there is nothing to draw.
                If FORMGraph.GraphGrTransObj.NumProfilePlots = 0 Then
                    ErrorFlag = True
                    ErrMsg = "You need to select a Parameter (Max/Min, Animation, Steady-State) to show a graph."
                    MsgBoxtoErrorMsg(ErrMsg, vbExclamation, AFTAppName)
                    GoTo EXIT_SUB
                End If

                ' Counting mode ends here with the counts already stored on the graph object.
                ' EXIT_SUB closes the file that was opened above.
                If CalcNumPlotsOnly = True Then
                    GoTo EXIT_SUB
                Else
                    .GraphGrTransObj.PlotProfile(0, 0, True)
                    Call SetDefaultLegend(ErrorFlag)
                End If

            End With

            ' Labels are set after plotting, and then the file is closed on the success path.
            Call SetDefaultLabels()
            Call TransOutFile.CloseFile(False)
        End If

        ' A successful run returns here and skips the EXIT_SUB block.
        Exit Sub

EXIT_SUB:
        Call TransOutFile.CloseFile(False)
        Exit Sub

' Resume EXIT_SUB clears the error state and leaves through the common exit, which calls CloseFile
' again after the call made here.
ERROR_HANDLER:
        Call TransOutFile.CloseFile(False)  'close the file.. due to a previous error
        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, vbExclamation, AFTAppName)
        Resume EXIT_SUB
    End Sub

    ''' <summary>
    ''' Adds, for each pipe on the path, its length-segment count plus one, since the segment
    ''' boundaries include both ends. For example, pipes with 10 and 5 segments give 11 + 6 = 17
    ''' points. Each tag is first converted to an index into PipeObj.
    ''' </summary>
    Private Function GetNumPointsInFlowPath(ByRef NumPipesOnPath As Integer, ByRef PipeArray() As Integer) As Integer
        Dim i As Integer
        Dim PipeIndex As Integer
        Dim NumPoints As Integer

        NumPoints = 0

        For i = 1 To NumPipesOnPath
            PipeIndex = PipeIndexFromTag(PipeArray(i))
            NumPoints = NumPoints + PipeObj(PipeIndex).NumLengthSegments + 1
        Next

        GetNumPointsInFlowPath = NumPoints

    End Function

    ''' <summary>
    ''' Under Option Compare Text the match is case-insensitive, so "point" also returns 1. Any
    ''' other text leaves the Integer result at its default of 0.
    ''' </summary>
    Private Function GetNodeTypeIndex(ByRef NodeText As String) As Integer
        If NodeText = "Difference" Then
            GetNodeTypeIndex = 0
        ElseIf NodeText = "Point" Then
            GetNodeTypeIndex = 1
        End If

    End Function

    ''' <summary>
    ''' The reverse of GetNodeTypeIndex. Any value other than 0 or 1 leaves the String result as
    ''' Nothing.
    ''' </summary>
    Private Function GetNodeTypeText(ByRef NodeType As Integer) As String
        Select Case NodeType
            Case 0
                GetNodeTypeText = "Difference"
            Case 1
                GetNodeTypeText = "Point"
        End Select
    End Function

#End Region

End Class
