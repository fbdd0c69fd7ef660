' Works out a visibility code for one menu or toolbar command link. It goes by the active primary
' window, the viewer build flag, the complexity level, the enabled sizing modules, the NFPA mode,
' whether output exists and what is selected in the workspace. CheckToolVisible compares the
' link's command name with the FORMMenus command names in one large Select Case, and a result of 0
' stands unless a branch assigns something else. A final quick-NFPA pass can then replace the
' result for commands on the Analysis toolbar. Results are 0 for withheld tools, 1 mostly for
' tools that ignore the window, and -1 mostly where a window, selection or feature test passed.
' Option Compare Text makes every = and Select Case string comparison here case-insensitive, but
' not String.Contains.
Option Compare Text

Partial Module PRIMARY

    ''' <summary>
    ''' Returns the code for the command behind ToolIndex, given PrimaryWindowIndex as a
    ''' PrimaryWindowIndexes value. Both parameters are ByRef, yet neither is reassigned here.
    ''' ToolIndex supplies the command name and, for the recent-file slots, its caption. For the
    ''' three graph generation commands, calling this also changes command text, submenu links,
    ''' shared selected-tag arrays and toolbar delimiters, so it is more than a query.
    ''' </summary>
    Private Function CheckToolVisible(ByRef PrimaryWindowIndex As Integer,
                                      ByRef ToolIndex As C1.Win.C1Command.C1CommandLink) As Integer


        ' Default result. A command that matches no Case, matches an empty Case, or fails its
        ' window test returns 0. For example, tb_Edit_Copy while the Output window is active
        ' matches its Case but not the Workspace test, so it returns 0.
        Dim Retval As Integer = 0
        Dim RO As Boolean


        If ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then RO = True

        ' Matches the command's Name against each FORMMenus command Name, ignoring case because of
        ' Option Compare Text. VB runs only the first matching Case and never falls through to the
        ' next, so a command is decided by the earliest Case that lists it.
        Select Case ToolIndex.Command.Name

            ' New, Save and Save As follow one rule: 0 in the viewer build and 1 otherwise,
            ' whatever window is active.
            Case FORMMenus.tb_File_new.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Retval = 1
                End If
            Case FORMMenus.tb_File_open.Name
                Retval = 1
            ' GIS import is withheld in every build and window.
            Case FORMMenus.tb_File_GISImport.Name
                Retval = 0
            Case FORMMenus.tb_File_save.Name

                If ViewerVersion Then
                    Retval = 0
                Else
                    Retval = 1
                End If
            Case FORMMenus.tb_File_saveas.Name

                If ViewerVersion Then
                    Retval = 0
                Else
                    Retval = 1
                End If
            ' The print tools ignore the window and the viewer flag and always give 1.
            Case FORMMenus.tb_File_print.Name

                Retval = 1
            Case FORMMenus.tb_File_PrintPreViewSpecial.Name
                Retval = 1
            Case FORMMenus.tb_File_printsetup.Name

                Retval = 1
            ' The viewer build gets 0. Outside it, the inner Select assigns nothing even for
            ' CostApplication, so this command gives 0 in every window.
            Case FORMMenus.ts_sm_Smart_Plant.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex

                        Case PrimaryWindowIndexes.CostApplication
                    End Select

                End If

            ' The four recent-file slots are decided by their caption, not the window. A slot
            ' whose text contains the phrase Recent File gets 0, and one showing any other text
            ' gets -1. String.Contains is an ordinal, case-sensitive comparison, so Option Compare
            ' Text does not relax it.
            Case FORMMenus.tb_File_Previous1.Name, FORMMenus.tb_File_Previous2.Name, FORMMenus.tb_File_Previous3.Name, FORMMenus.tb_File_Previous4.Name
                If ToolIndex.Text.Contains("Recent File") Then
                    Retval = 0
                Else
                    Retval = -1
                End If
            ' Exit ignores the window and always gives 1.
            Case FORMMenus.tb_File_exit.Name
                Retval = 1
            Case FORMMenus.tb_File_PrintNFPA.Name
                Retval = 0
            ' Undo, Cut, Paste, Duplicate and special conditions share one pattern: 0 in the
            ' viewer build, otherwise -1 only while the Workspace window is active and 0 in any
            ' other window.
            Case FORMMenus.tb_Edit_Undo.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select

                End If
            Case FORMMenus.tb_Edit_Cut.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select

                End If

            ' Copy, Delete and Select All skip the viewer test, so even the viewer build gets -1
            ' for them in the Workspace window.
            Case FORMMenus.tb_Edit_Copy.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1

                End Select


            ' Both the Edit menu paste and the workspace paste command fall under this one Case.
            Case FORMMenus.tb_Edit_Paste.Name, FORMMenus.tb_Workspace_Paste.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1

                    End Select

                End If

            Case FORMMenus.tb_Edit_Delete.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace

                        Retval = -1


                End Select
            Case FORMMenus.tb_Edit_Duplicate.Name, FORMMenus.tb_P_Duplicate.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1


                    End Select

                End If
            Case FORMMenus.tb_Edit_SelectAll.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace

                        Retval = -1


                End Select
            Case FORMMenus.tb_Edit_specialconditions.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1

                    End Select

                End If

            ' Transferring results to initial values is tied to the Output window, not the
            ' Workspace, and is withheld in the viewer build.
            Case FORMMenus.tb_Edit_TransferResultsToInitial.Name

                If ViewerVersion Then
                    Retval = 0
                Else

                    Select Case PrimaryWindowIndex

                        Case PrimaryWindowIndexes.Output

                            Retval = -1


                    End Select

                End If
            ' Annotations can only be created from the Visual Report Control window outside the
            ' viewer build.
            Case FORMMenus.tb_Edit_CreateAnnotation.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.VisualReportControl

                            Retval = -1


                    End Select

                End If

            ' Needs an automated sizing module in use, as reported by IsAutomatedSizingUsedAny,
            ' and the Workspace window. Failing either test leaves 0, and there is no viewer test
            ' here.
            Case FORMMenus.tb_Edit_SelectLinkedPipes.Name
                If IsAutomatedSizingUsedAny() Then

                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1

                    End Select

                End If

            ' Copying data applies only to the Graph window.
            Case FORMMenus.tb_Edit_CopyData.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Graph

                        Retval = -1

                End Select

            ' The four SFP variants share one Workspace-only rule with no viewer test.
            Case FORMMenus.tb_Edit_SFP_PipesOnly.Name, FORMMenus.tb_Edit_SFP_JunctionsOnly.Name, FORMMenus.tb_Edit_SFP_AllObjectsExcluding.Name, FORMMenus.tb_Edit_SFP_AllObjectsIncluding.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace

                        Retval = -1

                End Select

            ' Depends on the selection. In the Workspace with two pipes selected,
            ' NumberSelectedPipes is 2 and the result is -1; with only junctions selected it is 0.
            Case FORMMenus.ts_P_Edit_Flow_Path.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        If NumberSelectedPipes > 0 Then
                            Retval = -1
                        End If

                End Select

            ' A custom icon needs at least one selected junction in the Workspace; pipes alone
            ' leave 0.
            Case FORMMenus.tb_P_CustomIcon.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace

                        If NumberSelectedJunctions > 0 Then
                            Retval = -1
                        End If

                End Select
            ' Besides the viewer and Workspace tests, grouping fluids needs
            ' SystemData.VariableProperties to equal exactly 3. Any other value leaves 0.
            Case FORMMenus.tb_Edit_GroupFluids.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            If SystemData.VariableProperties = 3 Then
                                Retval = -1
                            End If
                    End Select

                End If
            ' Unlike most edit tools, global junction edits are also offered in the ModelData
            ' window.
            Case FORMMenus.TB_EDIT_GLOBALJCTCOMMON.Name
                If ViewerVersion Then
                    Retval = 0
                Else


                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1
                        Case PrimaryWindowIndexes.ModelData
                            Retval = -1

                    End Select

                End If
            ' The three renumber tools need a non-viewer build, a ComplexityLevel below 100 and
            ' the Workspace window. Not binds tighter than And, and And evaluates both sides. With
            ' ComplexityLevel at 100 the test fails and the result stays 0.
            Case FORMMenus.tb_Edit_RenumberAutomatic.Name
                If Not ViewerVersion And ComplexityLevel < 100 Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If

            Case FORMMenus.tb_Edit_RenumberWizard.Name
                If Not ViewerVersion And ComplexityLevel < 100 Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Edit_RenumberIncrement.Name
                If Not ViewerVersion And ComplexityLevel < 100 Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace

                            Retval = -1


                    End Select
                End If
            ' Each of these View tools is offered only while its own window is active.
            Case FORMMenus.tb_View_VisualReportControl.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1
                End Select


            Case FORMMenus.tb_View_ModelDataControl.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.ModelData
                        Retval = -1


                End Select
            Case FORMMenus.tb_View_SelectGraphData.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Graph
                        Retval = -1

                End Select
            Case FORMMenus.tb_View_WorkspaceSize.Name
                If ViewerVersion Then
                    Retval = 0
                Else
                    Select Case PrimaryWindowIndex

                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select

                End If
            ' The Show submenu applies to both tabular windows, ModelData and Output.
            Case FORMMenus.ts_sm_View_Show.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.ModelData, PrimaryWindowIndexes.Output
                        Retval = -1

                End Select
            Case FORMMenus.tb_View_PrintFormatInput.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.ModelData
                        Retval = -1

                End Select
            Case FORMMenus.tb_View_PrintFormatOutput.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Output
                        Retval = -1

                End Select
            Case FORMMenus.tb_View_ShowObjectStatus.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1

                End Select


            ' Extended model check and the calculator ignore the window. They give 1 outside the
            ' viewer build when ComplexityLevel is under 100, and 0 otherwise.
            Case FORMMenus.tb_View_ExtendedModelCheck.Name

                If Not ViewerVersion And ComplexityLevel < 100 Then
                    Retval = 1
                End If

            ' The checklist is offered in every build and window.
            Case FORMMenus.tb_View_Checklist.Name
                Retval = 1
            ' Flow total has no viewer test, so the viewer build still gets -1 in the Workspace
            ' when ComplexityLevel is under 100.
            Case FORMMenus.tb_View_FlowTotal.Name
                If ComplexityLevel < 100 Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1


                    End Select
                End If
            Case FORMMenus.tb_View_Calculator.Name
                If Not ViewerVersion And ComplexityLevel < 100 Then
                    Retval = 1
                End If

            ' Zooming works in both the Workspace and Visual Report Control windows. The preset
            ' zoom levels and TB_ZOOM100 below repeat this pair.
            Case FORMMenus.tb_View_ZoomIn.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace, PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select
            Case FORMMenus.tb_View_ZoomOut.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace, PrimaryWindowIndexes.VisualReportControl
                        Retval = -1


                End Select

            ' Listing undefined objects appears both in the View menu and on the workspace menu,
            ' and both are Workspace-only.
            Case FORMMenus.tb_View_ListUndefined.Name, FORMMenus.tb_Workspace_ListUndefinedObjects.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1

                End Select
            ' GSCEnabled is converted with CInt. If it is a Boolean, VB turns True into -1 and
            ' False into 0, so an enabled manager joins the -1 group.
            Case FORMMenus.tb_View_GSCManager.Name


                Retval = CInt(GSCEnabled)
            ' The cost application manager and cost summary are withheld in every case.
            Case FORMMenus.tb_View_CostAppManager.Name
                Retval = 0
            Case FORMMenus.tb_View_CostSummary.Name
                Retval = 0
            Case FORMMenus.tb_View_ZoomNormal.Name, FORMMenus.tb_View_Zoom75.Name, FORMMenus.tb_View_Zoom50.Name, FORMMenus.tb_View_Zoom25.Name, FORMMenus.tb_View_ZoomFit.Name, FORMMenus.tb_View_ZoomCustom.Name


                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace, PrimaryWindowIndexes.VisualReportControl
                        Retval = -1


                End Select

            ' The five show-data filters apply to the tabular ModelData and Output windows.
            Case FORMMenus.TB_VIEW_SHOWDATA_ALL.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPESANDJUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPES.Name, FORMMenus.TB_VIEW_SHOWDATA_JUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_GENERAL.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.ModelData, PrimaryWindowIndexes.Output
                        Retval = -1

                End Select


            ' All bookmark commands are Workspace-only.
            Case FORMMenus.TB_VIEW_BOOKMARK_SET.Name, FORMMenus.TB_VIEW_BOOKMARK_DELETE.Name, FORMMenus.TB_VIEW_BOOKMARK_DELETEALL.Name, FORMMenus.TB_VIEW_BOOKMARK_NEXT.Name, FORMMenus.TB_VIEW_BOOKMARK_PREVIOUS.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1


                End Select


            ' Solution control, output control and system properties ignore the window and give 1.
            Case FORMMenus.tb_Analysis_SolutionControl.Name
                Retval = 1
            Case FORMMenus.tb_View_OutputControl.Name
                Retval = 1
            Case FORMMenus.tb_Analysis_SystemProperties.Name
                Retval = 1
            ' Optimization control, the auto-size submenu and its entries give -1 when either
            ' APSEnabled or ANSEnabled is set, in any window, and 0 when neither is.
            Case FORMMenus.tb_Analysis_OptimizationControl.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.ts_sm_Analysis_AutoSize.Name, FORMMenus.tb_Analysis_AutoSize_SinglePipeline.Name, FORMMenus.tb_Analysis_AutoSize_Network.Name, FORMMenus.tb_Analysis_AutoSize_NotUsed.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
                '
                'sets the NFPA configuration tools visibility
                '
            Case FORMMenus.ts_sm_Analysis_NFPAConfig.Name, FORMMenus.tb_Analysis_NFPAConfig_Disabled.Name, FORMMenus.tb_Analysis_NFPAConfig_Exhaustive.Name
                ' The NFPA configuration entries start at 0 here. The quick-NFPA pass at the end
                ' of the function can turn the submenu and its Disabled and Exhaustive entries
                ' into -1.
                Retval = 0
            Case FORMMenus.tb_Analysis_NFPAConfig_Quick.Name
                Retval = 0
            ' Run Model gives 1 here. The quick-NFPA pass can replace this with -1.
            Case FORMMenus.tb_Analysis_RunModel.Name
                Retval = 1
            ' An empty Case still consumes the match. Because VB does not fall through, analysis
            ' type, integration query, transient control and pulsation setup end with the default
            ' 0, not the cost-settings result below.
            Case FORMMenus.ts_sm_Analysis_Type.Name
            Case FORMMenus.tb_tools_Integration_Query.Name

            Case FORMMenus.tb_Analysis_TransientControl.Name
            Case FORMMenus.tb_Analysis_PulsationSetup.Name
            ' Cost settings invert the sizing rule: withheld (0) when either sizing module is
            ' enabled, offered (1) when neither is.
            Case FORMMenus.tb_Analysis_CostSettings.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = 0

                Else
                    Retval = 1
                End If
            ' The transient and steady selectors also have empty Cases and return 0 unless the
            ' quick-NFPA pass changes them.
            Case FORMMenus.tb_Analysis_Transient.Name
            Case FORMMenus.tb_Analysis_Steady.Name

            ' The cost calculation submenu and its entries share the inverted sizing rule, and
            ' then the Calculate entry is forced to 0 whatever the flags. With neither module
            ' enabled, Pump Energy gets 1 while Calculate gets 0.
            Case FORMMenus.ts_sm_Analysis_CostCalc.Name, FORMMenus.tb_Analysis_Cost_Calculate.Name, FORMMenus.tb_Analysis_Cost_PumpEnergy.Name, FORMMenus.tb_Analysis_Cost_DontCalc.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = 0

                Else
                    Retval = 1
                End If

                If ToolIndex.Command.Name = FORMMenus.tb_Analysis_Cost_Calculate.Name Then
                    Retval = 0
                End If
            ' The sizing panels, parameter editors, summary, linking and link colouring all give
            ' -1 when APSEnabled or ANSEnabled is set, ignoring the window.
            Case FORMMenus.tb_Optimization_OpenSizePanel.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_PipeParameters.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_PumpParameters.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_ControlValveParameters.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_GeneralJunctionParameters.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Sizing_Summary.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_Linking.Name
                'condition for setting Unlink All in workspace
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            Case FORMMenus.tb_Optimization_ColorLinks.Name
                If APSEnabled Or ANSEnabled Then
                    Retval = -1

                End If
            ' Adding a component gives -1 in the Workspace outside the viewer build, and 0
            ' otherwise.
            Case FORMMenus.tb_Database_AddComponent.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Database_ComponentBrowse.Name
                Retval = 1
            Case FORMMenus.tb_Database_AddComponent.Name
                If Not ViewerVersion Then
                    Retval = 1
                End If


            ' The fluid, material and insulation editors, the database manager, content review and
            ' reinitialize are always offered.
            Case FORMMenus.tb_Database_FluidEdit.Name, FORMMenus.tb_Database_MaterialEdit.Name, FORMMenus.tb_Database_InsulationEdit.Name
                Retval = 1
            Case FORMMenus.tb_Database_DatabaseManager.Name
                Retval = 1
            ' ShowFullCostInfo goes through CInt; if it is a Boolean this yields -1 when set and 0
            ' when clear.
            Case FORMMenus.tb_Database_CreatedCostDB.Name
                Retval = CInt(ShowFullCostInfo)
            Case FORMMenus.tb_Database_ReviewContent.Name
                Retval = 1
            Case FORMMenus.tb_Database_Reinitialize.Name
                Retval = 1
            ' Pump suggestion needs the Output window and a non-viewer build.
            Case FORMMenus.tb_Database_SuggestPump.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Output
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Database_EnergyCost.Name

                'this skips the energy cost screen if cost calculation is turned off
                If FORMMDI.costcalcMode = costcalcmodeEnum.costcalcDoNotCalc Then
                    ' This command follows FORMMDI.costcalcMode rather than the window: DoNotCalc
                    ' gives 0 and every other mode gives -1.
                    Retval = 0
                Else
                    Retval = -1
                End If

            Case FORMMenus.tb_Database_Fittings_Losses.Name
                Retval = 1
            ' Arranging primary windows and toggling the scenario tab dock are always offered.
            Case FORMMenus.ts_sm_Arrange_Primary_Windows.Name
                Retval = 1
            Case FORMMenus.ToggleDockScenarioTab.Name
                Retval = 1
            ' Rotating icons, arranging objects, resetting labels, locking, the segment pipe
            ' manager and reversing direction share one rule: -1 in the Workspace outside the
            ' viewer build.
            Case FORMMenus.tb_Arrange_RotateIconRight.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Arrange_RotateIconLeft.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.ts_sm_Arrange_Objects.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Arrange_ResetLabels.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.tb_Arrange_lock.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_MANAGER.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If

            Case FORMMenus.tb_Arrange_ReverseDirection.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If
            ' Window layout presets and the save-positions-on-exit setting ignore the window and
            ' give 1.
            Case FORMMenus.TB_WindowReset.Name, FORMMenus.tb_windowTile4.Name

                Retval = 1
            Case FORMMenus.TB_WindowVert2.Name, FORMMenus.TB_WindowVert3.Name

                Retval = 1
            Case FORMMenus.tb_WindowHorz2.Name, FORMMenus.tb_WindowHorz3.Name

                Retval = 1
            Case FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Name
                Retval = 1

            Case FORMMenus.ts_Arrange_Align_Both.Name, FORMMenus.ts_Arrange_Align_Junctions.Name, FORMMenus.ts_Arrange_Align_Pipes.Name

                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If

            ' ts_P_Arrange_Objects needs a non-viewer build, the Workspace window and at least one
            ' selected pipe.
            Case FORMMenus.ts_P_Arrange_Objects.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            If NumberSelectedPipes > 0 Then
                                Retval = -1
                            End If

                    End Select
                End If

            ' ts_P_Arrange_Segments needs a selected pipe in the Workspace but has no viewer test.
            Case FORMMenus.ts_P_Arrange_Segments.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        If NumberSelectedPipes > 0 Then
                            Retval = -1
                        End If

                End Select

            ' The segment add and remove commands and their submenu are Workspace-only and
            ' withheld in the viewer build.
            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Name, FORMMenus.ts_sm_Arrange_Segments.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                    End Select
                End If

            Case FORMMenus.tb_Arrange_SnaptoGrid.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1


                    End Select
                End If
            ' Parameter and unit preferences are always offered. Workspace preferences need the
            ' Workspace window, and toolbox preferences also need a non-viewer build.
            Case FORMMenus.tb_Options_ParameterandUnitPreferences.Name
                Retval = 1
            Case FORMMenus.tb_Options_WorkspacePreferences.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1

                End Select
            Case FORMMenus.tb_Options_ToolboxPreferences.Name
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1


                    End Select
                End If
            ' Tools Options gives 1 outside the viewer build and 0 inside it.
            Case FORMMenus.tb_Tools_Options.Name
                If Not ViewerVersion Then
                    Retval = 1
                End If
            Case FORMMenus.tb_Tools_NFPAOptions.Name

                ' Gives -1 only when the NFPA access mode is not Unavailable and FORMMDI is in
                ' Exhaustive NFPA mode. Every other combination gives 0.
                If Not (COMPDATA.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable) Then

                    If FORMMDI.NFPAMode = NFPAmodeEnum.NFPAmodeExhaustive Then
                        Retval = -1

                    Else
                        Retval = 0

                    End If

                Else

                    Retval = 0

                End If

            Case FORMMenus.tb_Options_CustomizeGraph.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Graph
                        Retval = -1
                End Select

            ' Toolbar customize yields 0 on both paths: the non-viewer branch assigns 0, and the
            ' viewer branch keeps the default 0.
            Case FORMMenus.tb_Options_ToolbarCustomize.Name
                If Not ViewerVersion Then
                    Retval = 0
                End If
            Case FORMMenus.tb_Options_ToolbarandTooltips.Name
                ' Toolbar and tooltip options give 1 outside the viewer build and 0 inside it.
                If Not ViewerVersion Then
                    Retval = 1
                End If
            Case FORMMenus.tb_Options_Highlight.Name


                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1


                End Select

            Case FORMMenus.ts_sm_Options_Language.Name
                Retval = 1
            ' The hotspot, the detailed and quick formatting tools and the graph command are
            ' Graph-window only.
            Case FORMMenus.tb_GR_HotSpot.Name, FORMMenus.tb_GR_FormatDetail.Name, FORMMenus.tb_gr_FormatQuick.Name, FORMGraph.cmGraph.Name, FORMGraph.cmGraph.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Graph
                        Retval = -1

                End Select
            ' The graph label and junction overlay tools give -1 in every window, with no viewer
            ' or output test.
            Case FORMMenus.tb_Gr_Label.Name
                Retval = -1
            Case FORMMenus.tb_Gr_ShowJctOverlay.Name

                Retval = -1
            ' Compares string ranges. Any command name that sorts case-insensitively between the
            ' English and user-specified language entry names matches and gets 1. A language entry
            ' whose name sorts outside that span would not match here.
            Case FORMMenus.tb_Options_language_English.Name To FORMMenus.tb_Options_language_UserSpecified.Name
                Retval = 1
            ' The window switchers and help contents and overview are always offered.
            Case FORMMenus.tb_Window_Workspace.Name, FORMMenus.tb_Window_ModelData.Name, FORMMenus.tb_Window_Output.Name, FORMMenus.tb_Window_GraphResults.Name, FORMMenus.tb_Window_VisualReport.Name
                Retval = 1
            Case FORMMenus.tb_Help_Contents.Name
                Retval = 1
            Case FORMMenus.tb_Help_Overview.Name
                Retval = 1


            ' Examples give 1 outside the viewer build and 0 in it.
            Case FORMMenus.ts_sm_Examples.Name
                If Not ViewerVersion Then

                    Retval = 1

                End If

            Case FORMMenus.tb_Help_About.Name
                Retval = 1
            Case FORMMenus.tb_Help_Bug.Name
                ' Bug reporting is withheld everywhere.
                Retval = 0
            Case FORMMenus.tb_Help_OptAssistant.Name
                ' The optimization assistant gives 1 only when IsAutomatedSizingUsedAny reports a
                ' sizing module in use.
                If IsAutomatedSizingUsedAny() Then
                    Retval = 1

                End If

            ' The assistant has an empty Case and returns 0. The keyboard help gives 1.
            Case FORMMenus.tb_Help_Waterhammer_Assistant.Name
            Case FORMMenus.tb_Help_Keyboard.Name

                Retval = 1

            ' The slurry user guide has an empty Case and returns 0. TB_OPENSPEC is
            ' Workspace-only.
            Case FORMMenus.tb_Help_UserGuides_SlurryModules.Name
            Case FORMMenus.TB_OPENSPEC.Name

                Select Case PrimaryWindowIndex

                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1


                End Select
            Case FORMMenus.ts_Align.Name

                ' Align and global edit need a non-viewer build. Global edit is offered in both
                ' the Workspace and ModelData windows.
                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex
                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1


                    End Select
                End If

            Case FORMMenus.ts_Edit_Global.Name

                If Not ViewerVersion Then
                    Select Case PrimaryWindowIndex

                        Case PrimaryWindowIndexes.Workspace
                            Retval = -1

                        Case PrimaryWindowIndexes.ModelData
                            Retval = -1


                    End Select
                End If

            ' These window-specific header, legend and font controls each follow the single window
            ' they belong to: Visual Report Control, Workspace or Output.
            Case FORMMenus.TB_ZOOMHEADER_VR.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select
            Case FORMMenus.TB_ZOOMWS.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace
                        Retval = -1


                End Select

            Case FORMMenus.TB_SHOWHEADER_OP.Name, FORMMenus.tb_SHOWOP.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Output
                        Retval = -1

                End Select
            Case FORMMenus.TB_VR_LEGEND.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select
            Case FORMMenus.TB_VR_FONTS.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select
            Case FORMMenus.TB_VR_FONT_INC.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select
            Case FORMMenus.TB_VR_FONT_DEC.Name

                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.VisualReportControl
                        Retval = -1

                End Select

            Case FORMMenus.TB_ZOOM100.Name
                Select Case PrimaryWindowIndex
                    Case PrimaryWindowIndexes.Workspace, PrimaryWindowIndexes.VisualReportControl
                        Retval = -1


                End Select

            Case FORMMenus.tb_gr_GFWProfile.Name, FORMMenus.tb_gr_GFWTransientJunction.Name, FORMMenus.tb_gr_GFWTransientPipe.Name
                ' The three graph generation commands are considered only when
                ' OutputData.IsThereOutput is non-zero. Without output they keep 0 and nothing
                ' below runs, so their captions, links and delimiters stay as they were.
                If OutputData.IsThereOutput <> 0 Then
                    ' Reset to 0 so that each inner branch only has to assign -1 when its
                    ' conditions hold.
                    Retval = 0
                    Select Case ToolIndex.Command.Name
                        Case FORMMenus.tb_gr_GFWProfile.Name
                            ' A profile graph needs at least one selected pipe and an empty str1
                            ' once FindFlowPath returns.
                            If NumberSelectedPipes > 0 Then
                                Dim str1 As String
                                Dim v1 As Integer
                                Dim PipesOk() As Integer, PipeJCTIND() As Integer
                                ' Refreshes the shared SelectedWSPipeInletTags from the current
                                ' selection. v1 is its last index, so three selected pipes give a
                                ' length of 3 and v1 = 2.
                                SelectedWSPipeInletTags = GetSelectedPipeTags()
                                v1 = SelectedWSPipeInletTags.Length - 1
                                ' str1 must start empty because the test after FindFlowPath reads
                                ' only its emptiness.
                                str1 = ""     'clear String
                                ' FindFlowPath is handed the tags, the last index, PipesOk,
                                ' PipeJCTIND and str1. Only str1 is read afterwards, and the
                                ' profile command is offered when it comes back empty.
                                FORMGraphData.FindFlowPath(SelectedWSPipeInletTags, v1, PipesOk, PipeJCTIND, str1, False)
                                If str1 = "" Then
                                    Retval = -1
                                    ' The caption depends on the analysis type:
                                    ' analysisTypeTransientWH gets the Max/Min wording, and any
                                    ' other type gets the plain profile wording.
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                        FORMMenus.tb_gr_GFWProfile.Text = "Generate Profile Max/Min Graph"
                                    Else
                                        FORMMenus.tb_gr_GFWProfile.Text = "Generate Profile Graph"
                                    End If

                                    'Clear links and reload to reflect currently selected items
                                    FORMMenus.tb_gr_GFWProfile.CommandLinks.Clear()

                                    ' The links were cleared on the line above, so this count test
                                    ' always passes and LoadGraphProfileLinks rebuilds the submenu
                                    ' on every call with a valid selection.
                                    If FORMMenus.tb_gr_GFWProfile.CommandLinks.Count = 0 Then ' preload the links on open
                                        LoadGraphProfileLinks()
                                    End If

                                End If
                            End If

                        Case FORMMenus.tb_gr_GFWTransientJunction.Name
                            ' Transient junction graphs need analysisTypeTransientWH and at least
                            ' one selected junction. The links are cleared before the junction
                            ' type is checked, so when GetSelectedJunctionsType returns NotUsed
                            ' the submenu is left empty and the result stays 0.
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                If NumberSelectedJunctions > 0 Then
                                    FORMMenus.tb_gr_GFWTransientJunction.CommandLinks.Clear()
                                    Dim mySelectedJunctionsType As JunctionTypeEnum = Graph.GetSelectedJunctionsType()

                                    If mySelectedJunctionsType <> JunctionTypeEnum.NotUsed Then

                                        FORMMenus.tb_gr_GFWTransientJunction.Text = "Generate Transient Junction Graph"
                                        ' Updates the shared SelectedWSJunctionTags from the
                                        ' current selection, then builds the submenu.
                                        SelectedWSJunctionTags = GetSelectedJunctionTags()
                                        LoadGraphTransientJunctionLinks()
                                        Retval = -1
                                    End If
                                End If
                            End If

                        Case FORMMenus.tb_gr_GFWTransientPipe.Name
                            ' Pipes take precedence. When any pipe is selected the pipe branch
                            ' runs and the junction branch is skipped, even if junctions are
                            ' selected too.
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                If NumberSelectedPipes > 0 Then
                                    'Check for pipes
                                    SelectedWSPipeInletTags = GetSelectedPipeTags()
                                    ' In the pipe branch, the inlet and outlet arrays are each
                                    ' filled by a separate GetSelectedPipeTags call.
                                    SelectedWSPipeOutletTags = GetSelectedPipeTags()
                                    Retval = -1

                                    'Clear links and reload to reflect currently selected items
                                    FORMMenus.tb_gr_GFWTransientPipe.CommandLinks.Clear()
                                    FORMMenus.tb_gr_GFWTransientPipe.Text = "Generate Transient Pipe Graph"

                                    If FORMMenus.tb_gr_GFWTransientPipe.CommandLinks.Count = 0 Then ' preload the links on open
                                        LoadGraphTransientPipeLinks()
                                    End If

                                ElseIf NumberSelectedJunctions > 0 Then

                                    'Check for junctions
                                    SelectedWSPipeInletTags = GetSelectedJctPipeTags(False)
                                    ' For a junction selection, the inlet and outlet arrays come
                                    ' from GetSelectedJctPipeTags with False and True
                                    ' respectively. A loader variant without stations builds the
                                    ' links, under a caption naming the connected pipes.
                                    SelectedWSPipeOutletTags = GetSelectedJctPipeTags(True)

                                    Retval = -1

                                    'Clear links and reload to reflect currently selected items
                                    FORMMenus.tb_gr_GFWTransientPipe.CommandLinks.Clear()
                                    FORMMenus.tb_gr_GFWTransientPipe.Text = "Generate Transient Graph for connected pipes (Inlet/Outlet)"

                                    If FORMMenus.tb_gr_GFWTransientPipe.CommandLinks.Count = 0 Then ' preload the links on open
                                        LoadGraphTransientPipeLinksWithoutStations()
                                    End If

                                End If
                            End If

                    End Select
                    'set the delimiters for properly positioining quick access toolbar commands
                    'without this, we would have delimiter image change position on the toolbar
                    'as these commands rotate visibility.  Using setting before reset causes delimiters to
                    'be rearranged on the toolbar
                    FORMMenus.tb_gr_GFWProfileLink.Delimiter = False
                    FORMMenus.tb_gr_GFWTransientJunctionLink.Delimiter = False
                    FORMMenus.tb_gr_GFWTransientPipeLink.Delimiter = False
                    ' Only the first visible command, checked in the order profile, transient
                    ' pipe, transient junction, gets the delimiter. Visible is read from the
                    ' commands as they stand, not from the Retval just computed for this command.
                    If FORMMenus.tb_gr_GFWProfile.Visible Then
                        FORMMenus.tb_gr_GFWProfileLink.Delimiter = True
                    ElseIf FORMMenus.tb_gr_GFWTransientPipe.Visible Then
                        FORMMenus.tb_gr_GFWTransientPipeLink.Delimiter = True
                    ElseIf FORMMenus.tb_gr_GFWTransientJunction.Visible Then
                        FORMMenus.tb_gr_GFWTransientJunctionLink.Delimiter = True
                    End If
                End If
            ' Search is offered in every window and build.
            Case FORMMenus.Search.Name
                Retval = -1

        End Select


        ' Quick-and-easy NFPA access overrides whatever the Select produced, but only for commands
        ' on the Analysis toolbar. The NFPA configuration submenu, its Disabled and Exhaustive
        ' entries and Run Model get -1, and every other Analysis toolbar command gets 0. Commands
        ' not on that toolbar keep their earlier result.
        If COMPDATA.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeQuickEasy Then
            Dim tc As C1.Win.C1Command.C1CommandLink
            For Each tc In FORMMenus.ts_Analysis.CommandLinks
                ' Only the first link with a matching command name is used, and Exit For ends the
                ' scan. For example, Run Model leaves the Select with 1 but returns -1 here, while
                ' NFPAConfig_Quick gets 0 either way.
                If tc.Command.Name = ToolIndex.Command.Name Then
                    Select Case tc.Command.Name
                        Case FORMMenus.ts_sm_Analysis_NFPAConfig.Name, FORMMenus.tb_Analysis_NFPAConfig_Disabled.Name, FORMMenus.tb_Analysis_NFPAConfig_Exhaustive.Name, FORMMenus.tb_Analysis_RunModel.Name
                            Retval = -1
                            Exit Select
                        Case Else
                            Retval = 0
                            Exit Select
                    End Select
                    Exit For
                End If
            Next tc
        End If

        ' Single exit point, so the quick-NFPA override above always has the last word for
        ' Analysis toolbar commands.
        Return Retval

    End Function

End Module
