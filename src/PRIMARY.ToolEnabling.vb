Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Convert
Imports System.Math
Imports C1.Win.C1Command
Imports DevExpress.XtraCharts

Partial Module PRIMARY

    ''' <summary>
    ''' Maps one command link to 0 (disable), 1 (enable) or -1 (leave the toolbars collection
    ''' default) for the given primary window index. Neither argument is assigned here even though
    ''' both are ByRef. ToolIndex.Command must be set, since its Name is read before any Case is
    ''' tested.
    ''' </summary>
    Private Function CheckToolEnable(ByRef PrimaryWindowIndex As Integer, ByRef ToolIndex As C1CommandLink) As Integer

        'Returns:
        ' 0 if disable
        ' 1 if enable
        ' -1 if Do Nothing (whatever is set as default in toolbars collection should be used!)

        Dim ToolIsEnabled As Integer = 0 'default to disabled

        ' Each Case is compared as a string against the command's Name, not as an object, so a
        ' command on another form with the same Name falls into the same Case. Under Option
        ' Compare Text the comparison ignores case. Only the first matching Case runs, so when a
        ' name is listed in two Cases the earlier one decides.
        Select Case ToolIndex.Command.Name

            Case FORMMenus.tb_File_new.Name
                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_open.Name
                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_importGraphData.Name

                ' Only the graph results window can change the result. In every other window the
                ' command stays at 0 even when graph data exists.
                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is graph data
                        If FORMGraph.GraphExists Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_File_save.Name
                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_saveas.Name
                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_saveOutput.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                End Select

            Case FORMMenus.tb_File_savegraphas.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is graph data
                        With FORMGraph.GRA_Data.Series
                            If .Count > 0 Then ToolIsEnabled = -1
                        End With

                End Select

            Case FORMMenus.tb_File_savegraphdataas.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is graph data
                        If FORMGraph.GRA_Data.Series.Count > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_File_exportoutput.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                End Select

            Case FORMMenus.tb_File_merge.Name
                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_print.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    ' In the graph results window printing follows the output flag, not the chart
                    ' series count used by the save-graph commands.
                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals to print
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_File_PrintPreViewSpecial.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals to print
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_File_printsetup.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_startBatchRun.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_BillOfMaterials.Name

                '*** enable only if model has been validated
                ToolIsEnabled = FORMMDI.ModelReady

            Case FORMMenus.tb_File_ExportPicture.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.ts_sm_Smart_Plant.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_LoadBackgroundPicture.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_Previous1.Name, FORMMenus.tb_File_Previous2.Name, FORMMenus.tb_File_Previous3.Name, FORMMenus.tb_File_Previous4.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_exit.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_Excel_Import.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_Export_PDF.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals to export
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_File_SaveInput.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_File_ExportInput.Name

                '*** always enabled
                ToolIsEnabled = 1
                ToolIsEnabled = 1


            ' Outside the Input window the Edit menu is forced to 0. Inside it the toolbars
            ' collection default decides.
            Case FORMMenus.tb_Edit.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** I've put in select this so Toolbars is not locked.
                        ToolIsEnabled = -1

                    Case Else
                        ToolIsEnabled = 0

                End Select

            Case FORMMenus.tb_File_PrintNFPA.Name

                ToolIsEnabled = 0

            Case FORMMenus.tb_Edit_Undo.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_Cut.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_Copy.Name, FORMMenus.tb_GR_Copy.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = 1

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** always enable
                        ToolIsEnabled = 1

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is graph data
                        With FORMGraph.GRA_Data
                            ' Copy in the graph window depends on the chart's series count, not on
                            ' output data. A chart with no series stays at 0.
                            If .Series.Count > 0 Then ToolIsEnabled = -1
                        End With

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_Edit_Paste.Name, FORMMenus.tb_Workspace_Paste.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_Delete.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = 1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_Edit_Duplicate.Name, FORMMenus.tb_P_Duplicate.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_SelectAll.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Edit_SelectSpecial.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.ts_sm_Edit_Flow_Path.Name

                '*** if system is empty, disable
                If NumberSelectedJunctions + NumberSelectedPipes > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Edit_specialconditions.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_CustomIcon.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty or there are pipes selected, disable tool
                        If NumberSelectedJunctions = 1 And NumberSelectedPipes = 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.tb_P_CustomIcon.Name, FORMMenus.tb_Workspace_SelectIcon.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty or there are pipes selected, disable tool
                        If NumberSelectedJunctions = 1 And NumberSelectedPipes = 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.ts_sm_Edit_Groups.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.ts_sm_Renumber.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.ts_Edit_Global.Name

                ' In the viewer version this command stays at 0 in every window, before the model
                ' size is looked at.
                If ViewerVersion = False Then
                    Select Case PrimaryWindowIndex

                        Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX, PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                            '*** if system is empty, disable
                            If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                    End Select
                End If

            Case FORMMenus.tb_Edit_GlobalPipeEdit.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX, PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.ts_sm_Edit_Global_Junction.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX, PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** if system is empty, disable
                        If MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_TransferResultsToInitial.Name

                ' This is not tied to a window; the output flag alone decides, whichever window is
                ' active.
                ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

            Case FORMMenus.tb_Edit_clear.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Edit_CopyGraphics.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX

                        '*** if there is something in the workspace or if there are selected objects, enable command
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                        ' Both arms assign, so in the Input window the outcome comes from the
                        ' diagram selection alone. An empty selection gives 0 even when the model
                        ' holds pipes or junctions.
                        If FORMWorkspace.DiagramWS.Selection.Count > 0 Then
                            ToolIsEnabled = -1
                        Else
                            ToolIsEnabled = 0
                        End If

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_Edit_DuplicateSpecial.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Edit_CreateAnnotation.Name, FORMMenus.tb_VR_Create_Annotation.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enabled
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.tb_Edit_SelectLinkedPipes.Name

                '* if there is an APS or ANS link in the system, enable command

                If IsAutomatedSizingUsedAny() Then
                    ' Reached only when automated sizing is used somewhere in the model. Without
                    ' it the command stays at 0 in every window, whatever is selected.
                    Select Case PrimaryWindowIndex

                        Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                            'enable only if there are selected pipes

                            If NumberSelectedPipes > 0 Then
                                ToolIsEnabled = -1
                            End If

                        Case Else

                    End Select

                End If

            Case FORMMenus.tb_Edit_CopyData.Name, FORMMenus.tb_GR_CopyData.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable only if there is graph data
                        With FORMGraph.GRA_Data
                            If .Series.Count > 0 Then ToolIsEnabled = -1
                        End With

                End Select

            Case FORMMenus.tb_Edit_SelectLastSelection.Name
                Select Case PrimaryWindowIndex
                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        ' Saved selections count only in the Input window; every other window
                        ' leaves 0.
                        If IsThereSavedSelections() Then
                            ToolIsEnabled = -1
                        End If
                    Case Else
                End Select

            Case FORMMenus.tb_Edit_SFP_PipesOnly.Name, FORMMenus.tb_Edit_SFP_JunctionsOnly.Name, FORMMenus.tb_Edit_SFP_AllObjectsExcluding.Name, FORMMenus.tb_Edit_SFP_AllObjectsIncluding.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX


                        'replace action of following tools: gjpe_current, gjpe_common, gpe_branch
                        '*** if system is empty, disable
                        If NumberSelectedJunctions + NumberSelectedPipes > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_GlobalJunctionEdit_Current.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_GlobalJctCommon.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX, PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** if system is empty, disable
                        If MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_GlobalJctBranch.Name

            Case FORMMenus.tb_Edit_Renumber.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_RenumberWizard.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Edit_RenumberIncrement.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

                End Select


            Case FORMMenus.tb_View_VisualReportControl.Name

                ToolIsEnabled = 1

            Case FORMMenus.tb_View_ModelDataControl.Name

                ToolIsEnabled = 1

            Case FORMMenus.tb_View_SelectGraphData.Name, FORMMenus.tb_GR_SelectGraphData.Name, FORMMenus.tb_gr_FormatQuick.Name

                '*** if there is output, enable
                ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

            Case FORMGraph.cmGraph.Name

                '*** if there is output, enable
                ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

            Case FORMMenus.tb_Gr_Label.Name

            Case FORMMenus.tb_Gr_ShowJctOverlay.Name
                ' Depends on junction labels held by the graph form, not on the model's junction
                ' count.
                If FORMGraph.JunctionLabels.Count > 0 Then
                    ToolIsEnabled = -1
                End If

            Case FORMMenus.tb_View_WorkspaceSize.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_View_DisplayPipesAndJunctions.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.ts_sm_View_Zoom.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        ToolIsEnabled = -1


                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.ts_sm_View_Show.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX


                End Select

            Case FORMMenus.tb_View_PrintFormatInput.Name

                '*** always enable
                ToolIsEnabled = -1

            Case FORMMenus.tb_View_PrintFormatOutput.Name

                'enable only if there is output data
                ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

            Case FORMMenus.tb_View_ShowObjectStatus.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_View_ExtendedModelCheck.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_View_Checklist.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_View_FlowTotal.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_View_Find.Name, FORMMenus.tb_Workspace_Find.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_View_Calculator.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.ts_sm_View_Bookmarks.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_View_Last.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_View_ZoomOut.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'enable only if scale is not minimum
                        If FORMWorkspace.Zoom > 0.02 Then ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        If FORMVisual.Zoom > 0.02 And FORMVisual.ContentExists Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_View_ZoomIn.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'enable only if scale is not minimum
                        If FORMWorkspace.Zoom < 2 Then ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        If FORMVisual.Zoom < 2 And FORMVisual.ContentExists Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_View_GenerateDisconnectScenario.Name

                'enable only if there is output data
                ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

            Case FORMMenus.tb_View_ListUndefined.Name, FORMMenus.tb_Workspace_ListUndefinedObjects.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_View_GSCManager.Name

                '*** always enabled
                ToolIsEnabled = -1

            Case FORMMenus.tb_View_CostAppManager.Name

                ToolIsEnabled = 0

            Case FORMMenus.tb_View_CostSummary.Name

                ToolIsEnabled = 0

            Case FORMMenus.tb_View_ZoomNormal.Name, FORMMenus.tb_View_Zoom75.Name, FORMMenus.tb_View_Zoom50.Name, FORMMenus.tb_View_Zoom25.Name, FORMMenus.tb_View_ZoomFit.Name, FORMMenus.tb_View_ZoomCustom.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'enable only if there are visuals
                        ToolIsEnabled = FORMVisual.ContentExists

                End Select

            Case FORMMenus.TB_VIEW_SHOWDATA_ALL.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPESANDJUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPES.Name, FORMMenus.TB_VIEW_SHOWDATA_JUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_GENERAL.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX, PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        '*** always enable
                        ToolIsEnabled = -1

                End Select

            Case FORMMenus.TB_VIEW_BOOKMARK_SET.Name

            Case FORMMenus.TB_VIEW_BOOKMARK_DELETE.Name, FORMMenus.TB_VIEW_BOOKMARK_DELETEALL.Name, FORMMenus.TB_VIEW_BOOKMARK_NEXT.Name, FORMMenus.TB_VIEW_BOOKMARK_PREVIOUS.Name


            Case FORMMenus.tb_tools_BandC.Name

                ToolIsEnabled = -1


            Case FORMMenus.tb_tool_KeepNetworkLicenseCheckedOut.Name, FORMMenus.tb_tool_ShowELicenseStatus.Name

                '*** always enabled
                'comment we check in MDIThinkFlo
                ToolIsEnabled = -1

            Case FORMMenus.tb_Analysis_SolutionControl.Name

                'demo or not: always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_View_OutputControl.Name

                'demo or not: always enable
                ToolIsEnabled = 1


            Case FORMMenus.tb_Analysis_SystemProperties.Name

                '*** always enable
                ToolIsEnabled = 1

            ' Either APS or ANS being enabled is enough. With neither, the result is forced to 0
            ' rather than falling back to the default.
            Case FORMMenus.tb_Analysis_OptimizationControl.Name

                '*** if there is an APS or ANS in the system, enable optimization control
                'comment we check in MDIThinkFlo

                If APSEnabled Or ANSEnabled Then
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Analysis_ExtendedOpt.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Analysis_AutoSize_SinglePipeline.Name

                'enable only if APS is checked out
                If APSEnabled Then
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Analysis_AutoSize_Network.Name

                'enable only if ANS is checked out
                If ANSEnabled Then
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Analysis_RunModel.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.ts_sm_Analysis_Type.Name

                '*** disable to hide Transient Wave Propagation capability for V1

            Case FORMMenus.tb_Analysis_TransientControl.Name

                ToolIsEnabled = -1

            Case FORMMenus.tb_Analysis_Transient.Name

            Case FORMMenus.tb_Analysis_Steady.Name

            Case FORMMenus.tb_Analysis_Section.Name

                ' Only the analysisTypeTransientWH analysis type keeps the default; every other
                ' analysis type forces 0.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Analysis_NFPAConfig_Quick.Name

                '*** disable to hide until the next release;

                ToolIsEnabled = 0

            Case FORMMenus.tb_Optimization_PipeParameters.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** if there is an APS or ANS in the system, enable optimization control using real time costing
                    'comment we check in MDIThinkFlo  

                    ToolIsEnabled = -1

                Else

                    ToolIsEnabled = 0

                End If

            Case FORMMenus.tb_Optimization_PumpParameters.Name

                If APSEnabled = True Or ANSEnabled = True Then

                    '*** if there is an APS or ANS in the system, enable optimization control using real time costing
                    'comment we check in MDIThinkFlo
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Optimization_ControlValveParameters.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** if there is an APS or ANS in the system, enable optimization control to set cV intervals
                    'comment we check in MDIThinkFlo
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Optimization_GeneralJunctionParameters.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** if there is an APS or ANS in the system, enable optimization control
                    'comment we check in MDIThinkFlo
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Sizing_Summary.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** if there is an APS or ANS in the system, enable optimization control
                    'comment we check in MDIThinkFlo
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Optimization_Linking.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** always enable
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Optimization_ColorLinks.Name

                If APSEnabled = True Or ANSEnabled = True Then
                    '*** always enable
                    ToolIsEnabled = -1
                Else
                    ToolIsEnabled = 0
                End If

            Case FORMMenus.tb_Database_AddComponent.Name

                'disable if any object is selected - should only work for valves to add combination head loss component for now
                If NumberSelectedJunctions = 1 And NumberSelectedPipes = 0 Then
                    Try
                        ' The single selected junction is taken from index 1 of SelectJctArray.
                        ' JctType 19 assigns nothing, so it stays disabled. Any exception from the
                        ' lookup is swallowed and also leaves it disabled.
                        Select Case JctObj(SelectJctArray(1)).JctType
                            Case 19
                            Case Else
                                ToolIsEnabled = -1
                        End Select
                    Catch ex As Exception
                        'do nothing
                    End Try
                End If

            Case FORMMenus.tb_Database_ComponentBrowse.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_AddComponent.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_FluidEdit.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_MaterialEdit.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_InsulationEdit.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_DatabaseManager.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_CreatedCostDB.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_ReviewContent.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_Reinitialize.Name

                '*** always enable
                ToolIsEnabled = 1

            ' Needs both output and at least one pump component, so output from a model without
            ' pumps leaves it disabled. And evaluates both operands, so NumberOfComponentTypes is
            ' called even when there is no output.
            Case FORMMenus.tb_Database_SuggestPump.Name, FORMMenus.tb_Output_SuggestPump.Name

                'enable only if there is output data
                'and if there are pumps in the system
                If COMPDATA.OutputData.IsThereOutput And (COMPDATA.NumberOfComponentTypes(enumComponentType.ctPump) > 0) Then
                    ToolIsEnabled = -1
                End If

            Case FORMMenus.ts_sm_Database_Kbase.Name, FORMMenus.tb_Database_KbaseBuild.Name, FORMMenus.tb_Database_KbaseDelete.Name, FORMMenus.tb_Database_KbaseRead.Name, FORMMenus.tb_Database_KbaseValidate.Name, FORMMenus.tb_Database_KbaseEdit.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_EnergyCost.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Database_Fittings_Losses.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Arrange_SortTables.Name

                Select Case PrimaryWindowIndex
                    ' Sorting tables is possible only in the output window. Elsewhere it stays at
                    ' 0 even when output exists.
                    Case PositionENUM.PRIMARY__WINDOW_OUTPUT_INDEX
                        'enable only if there is output data
                        ToolIsEnabled = COMPDATA.OutputData.IsThereOutput

                End Select

            Case FORMMenus.tb_Arrange_RotateIconRight.Name, FORMMenus.tb_Workspace_RotateIconsRight.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system includes one junction or more, always enable, all pipes deselected
                        If NumberSelectedJunctions >= 1 And NumberSelectedPipes = 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.tb_Arrange_RotateIconLeft.Name, FORMMenus.tb_Workspace_RotateIconsLeft.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if system includes one junction or more, always enable, all pipes deselected
                        If NumberSelectedJunctions >= 1 And NumberSelectedPipes = 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.ts_sm_Arrange_Objects.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if objects or groups are selected, enable arrange tool
                        If (NumberSelectedPipes + NumberSelectedJunctions > 0) Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Arrange_ScaleFlipWorkspace.Name

                '*** if system is empty, disable

                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Arrange_ResetLabels.Name

                '*** if system is empty, disable

                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Arrange_lock.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_MANAGER.Name
                '*** enable only in the Input window with exactly one pipe selected
                If PrimaryWindowIndex = PositionENUM.PRIMARY__WINDOW_INPUT_INDEX And NumberSelectedPipes = 1 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Arrange_ReverseDirection.Name

                '*** always enable
                ToolIsEnabled = 1

            Case FORMMenus.tb_Arrange_SetLocationsToParent.Name

                '*** if system is empty, disable
                If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1

            Case FORMMenus.tb_Arrange_RotateSelectionRight.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if objects are selected, always enable
                        If (NumberSelectedPipes + NumberSelectedJunctions > 0) Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Arrange_RotateSelectionLeft.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if objects are selected, always enable
                        If (NumberSelectedPipes + NumberSelectedJunctions > 0) Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.TB_WindowReset.Name, FORMMenus.tb_windowTile4.Name

                '*** for this demo version always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_WindowVert2.Name, FORMMenus.TB_WindowVert3.Name

                '*** for this demo version always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_WindowHorz2.Name, FORMMenus.tb_WindowHorz3.Name

                '*** for this demo version always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.ts_Arrange_Align_Both.Name, FORMMenus.ts_Arrange_Align_Junctions.Name, FORMMenus.ts_Arrange_Align_Pipes.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** always enable
                        If NumberSelectedPipes + NumberSelectedJunctions > 0 Then
                            ToolIsEnabled = -1
                        End If

                    Case Else

                End Select

            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'enable only if one or more pipes are selected
                        If NumberSelectedPipes >= 1 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.Name

                '*** Force vertex on selected pipe to Isometric spacing

                'At least one pipe must be selected to restore or force vertex spacing
                If NumberSelectedPipes > 0 Then

                    Try
                        ' SelectPipeArray is read from index 1 to NumberSelectedPipes. A selected
                        ' pipe with more than two vertices forces 0 and ends the loop. Otherwise
                        ' every pass assigns the same value from the diagram draw style. With all
                        ' pipes at two vertices or fewer, the result is 0 in isometric style and
                        ' -1 in any other. An exception part way returns the value from the last
                        ' completed pass, or 0 if none completed.
                        For i As Integer = 1 To NumberSelectedPipes
                            If PipeObj(SelectPipeArray(i)).NumVerticies > 2 Then 'Disable Isometrics on u-shaped pipes
                                ToolIsEnabled = 0
                                Exit For
                            Else
                                If FORMWorkspace.DiagramWS.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
                                    ToolIsEnabled = 0
                                Else
                                    ToolIsEnabled = -1
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                End If


            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_MANAGER.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        ' Exactly one pipe must be selected; zero or several selected pipes leave
                        ' it at 0.
                        If NumberSelectedPipes = 1 Then
                            'enable
                            ToolIsEnabled = -1
                        Else
                            'disable
                        End If


                End Select

            Case FORMMenus.ts_sm_Arrange_Segments.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'enable only if one or more pipes are selected
                        If NumberSelectedPipes >= 1 Then ToolIsEnabled = -1

                End Select
            Case FORMMenus.ts_P_Arrange_Segments.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'enable only if one or more pipes are selected
                        If NumberSelectedPipes >= 1 And NumberSelectedJunctions = 0 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.tb_Arrange_SnaptoGrid.Name

                'disable snap to grid if the grid is not there and disable if drawing mode is isometric
                If COMPDATA.WorkspacePref.GridSizeIndex = 0 Then
                    ' A grid size index of 0 disables snap to grid whatever the draw mode. With a
                    ' grid present, the isometric draw mode still disables it.
                    ToolIsEnabled = 0
                Else
                    ' This reads the saved workspace preference
                    ' COMPDATA.WorkspacePref.PipeDrawMode. The right-angle segment command reads
                    ' the diagram's AFTPipeDrawStyle instead.
                    If COMPDATA.WorkspacePref.PipeDrawMode = COMPDATA.PipeDrawModeEnum.Isometric Then
                        ToolIsEnabled = 0
                    Else
                        ToolIsEnabled = -1
                    End If
                End If

            Case FORMMenus.tb_Arrange_Orthogonal.Name

                ' Orthogonal and isometric modes need only a grid; the draw mode is not checked
                ' here.
                If COMPDATA.WorkspacePref.GridSizeIndex = 0 Then
                    ToolIsEnabled = 0
                Else
                    ToolIsEnabled = -1
                End If

            Case FORMMenus.tb_Arrange_Isometric.Name

                If COMPDATA.WorkspacePref.GridSizeIndex = 0 Then
                    ToolIsEnabled = 0
                Else
                    ToolIsEnabled = -1
                End If

            Case FORMMenus.tb_Arrange_OrthogonalizeSelected.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        '*** if objects or groups are selected,
                        If NumberSelectedPipes + NumberSelectedJunctions > 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.tb_Arrange_FlipVertex.Name

                'enable only maual pipes are selected
                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        If NumberSelectedPipes > 0 Then
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.tb_Arrange_ShowGrid.Name

                'not if the grid is not drawn on screen

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        If COMPDATA.WorkspacePref.GridSizeIndex = 0 Then
                            ToolIsEnabled = 0
                        Else
                            ToolIsEnabled = -1
                        End If

                End Select

            Case FORMMenus.tb_Options_ParameterandUnitPreferences.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Options_WorkspacePreferences.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Options_ToolboxPreferences.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Tools_Options.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_tools_Integration_Query.Name

                'enabled only if an import is going on

            Case FORMMenus.tb_Options_CustomizeGraph.Name, FORMMenus.tb_GR_FormatDetail.Name, FORMMenus.tb_gr_FormatQuick.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_GRAPHRESULTS_INDEX
                        'enable always if graph tab is active

                End Select

            Case FORMMenus.tb_Options_ToolbarCustomize.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Options_ToolbarandTooltips.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Options_Highlight.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.ts_sm_Options_Language.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_GR_HotSpot.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Options_Modules.Name

            ' With Option Compare Text this is a range test on names, not a list. Any command
            ' whose Name sorts case-insensitively between these two names, and that no earlier
            ' Case caught, is enabled here. Renaming either bound, or adding a command whose name
            ' falls alphabetically between them, changes which commands land in this branch.
            Case FORMMenus.tb_Options_language_English.Name To FORMMenus.tb_Options_language_UserSpecified.Name

                '*** always enabled
                ToolIsEnabled = 1


            Case FORMMenus.tb_Window_Workspace.Name, FORMMenus.tb_Window_ModelData.Name, FORMMenus.tb_Window_Output.Name, FORMMenus.tb_Window_GraphResults.Name, FORMMenus.tb_Window_VisualReport.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_TechnicalSeminars.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_FlowExpertPackage.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_Contents.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_Overview.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_HowtoOrder.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_ChangeDemoOption.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_ShowWalkThru.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_About.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_OptAssistant.Name

            Case FORMMenus.tb_Help_Keyboard.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_UserGuides.Name

                '*** always enabled
                ToolIsEnabled = 1


            Case FORMMenus.tb_Help_WebHome.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_WebSupport.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_WebLatest_Release.Name

                '*** always enabled
                ToolIsEnabled = 1


            Case FORMMenus.tb_Help_UserGuides.Name, FORMMenus.tb_Help_UserGuides_Standard.Name, FORMMenus.tb_Help_UserGuides_Quick_Start.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_Help_UserGuides_Modules.Name

            Case FORMMenus.TB_OPENSPEC.Name

                '*** enabled if one pipe or junction is selected

                If NumberSelectedPipes + NumberSelectedJunctions = 1 Then

                    ToolIsEnabled = -1
                End If

            Case FORMMenus.ts_Align.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'active only in Basic Input
                        'when at least one object is selected

                        If NumberSelectedPipes + NumberSelectedJunctions > 0 Then
                            ToolIsEnabled = -1
                        End If

                    Case Else
                        'do nothing

                End Select

            Case FORMMenus.TB_GLOBAL_EDIT.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX, PositionENUM.PRIMARY__WINDOW_GLOBALS_INDEX
                        '*** if system is empty, disable
                        If MaxPipeIndex + MaxJctIndex > 0 Then ToolIsEnabled = -1


                End Select

            Case FORMMenus.TB_ZOOMHEADER_VR.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_ZOOMWS.Name

                '*** always enabled
                ToolIsEnabled = 1


            Case FORMMenus.TB_SHOWHEADER_OP.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.tb_SHOWOP.Name

                '*** always enabled
                ToolIsEnabled = 1


            Case FORMMenus.TB_VR_LEGEND.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_VR_FONTS.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_VR_FONT_INC.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_VR_FONT_DEC.Name

                '*** always enabled
                ToolIsEnabled = 1

            Case FORMMenus.TB_ZOOM100.Name

                Select Case PrimaryWindowIndex

                    Case PositionENUM.PRIMARY__WINDOW_INPUT_INDEX
                        'Enable only if zoom is not 1
                        If FORMWorkspace.Zoom <> 1 Then ToolIsEnabled = -1

                    Case PositionENUM.PRIMARY__WINDOW_VISUALREPORT_INDEX

                        'Enable only if zoom is not 1
                        If FORMVisual.Zoom <> 1 Then ToolIsEnabled = -1

                End Select

            Case FORMMenus.Search.Name

                ToolIsEnabled = -1

            Case FORMMenus.tb_gr_GFWProfile.Name, FORMMenus.tb_gr_GFWTransientJunction.Name, FORMMenus.tb_gr_GFWTransientPipe.Name

                '*** always enabled
                ToolIsEnabled = 1

            ' Commands not named in any Case are forced on with 1, not left at the toolbars
            ' default. A new command needs its own Case to be disabled or made conditional.
            Case Else

                '*** always enable
                ToolIsEnabled = 1

        End Select


        ' Assigning the function name sets the return value. Nothing returns early, so every path
        ' ends here with exactly one of 0, 1 or -1, unless a Boolean flag was assigned (see
        ' above).
        CheckToolEnable = ToolIsEnabled

    End Function

End Module
