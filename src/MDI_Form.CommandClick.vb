' Routes each toolbar and menu command click in the main window to the action for that command. It
' does this by comparing the clicked command's Name with the names of the commands held by
' FORMMenus and this form. Before dispatch it ignores clicks while the workspace is in pre-paste
' mode or the renumber panel is visible, closes the graph guide, stops graph animation, brings
' forward the primary window whose toolbar was clicked, resets the draw tools and clears graph
' annotation mode. Most cases hand off to an MNU_ method on FORMMDI or to a shared helper, and a
' few change display state directly here. Afterwards the menus are rebuilt for the active primary
' window and the status bar object info is refreshed, except for Run Model, Exit and the cases
' that leave early. Option Compare Text makes every string comparison in this file ignore letter
' case, including the Select Case on command names.
Option Compare Text

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form
#Region "Command Bar"
    ''' <summary>
    ''' Called when a toolbar button is clicked
    ''' </summary>
    Private Sub Command_Click(ByVal o As Object, ByVal e As C1.Win.C1Command.ClickEventArgs)

        'Any zoom function performed while
        '   the workspace is in 'Pre paste' mode
        '   The workspace diagram renumber form is open
        'should be ignored as the view won't be updated
        If FORMWorkspace.WorkspaceMode = workspaceModeEnum.workspaceModePrepaste Then
            ' Leaving here skips every later step, including the graph guide shutdown, the
            ' animation stop and the menu refresh at the end, so a click in pre-paste mode has no
            ' effect at all.
            Exit Sub
        End If

        ' The renumber panel is a second gate with the same effect: while
        ' FORMWorkspace.DiagramRenumber is visible, no command runs and no menus are rebuilt.
        If FORMWorkspace.DiagramRenumber.Visible Then
            Exit Sub
        End If

        ''If the guide window is open then close it
        If FormGraphGuide Is Nothing Then
        Else
            ' The empty Then branch is the case where no guide window exists. Otherwise
            ' DeactivateGuide runs for every command that gets past the two gates, whatever the
            ' command is.
            FormGraphGuide.DeactivateGuide()
        End If

        ''Stop animation when any menu is clicked
        If FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePlay Then
            ' Only Play is turned into Stop, and any other animation mode is left as it is. This
            ' runs before dispatch for every command, not only the graph commands.
            FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeStop
        End If

        ' DBGeneral is used only by the general preferences case further down, which calls
        ' Initialize on it.
        Dim DBGeneral As COMPDATA.WorkspaceInfo
        ' WorkspaceViewInfoA is passed to UpdateViewSettings by the snap-to-grid, show-grid and
        ' general preferences cases.
        Dim WorkspaceViewInfoA As COMPDATA.WorkspaceInfo

        ' Window activation is wrapped so that any exception while finding the owning form is
        ' swallowed and the command itself still runs below.
        Try


            ' Activation only applies to clicks that arrive through a link owned by a C1ToolBar. A
            ' click with no CallerLink, or whose link belongs to anything else, goes straight to
            ' dispatch.
            If e.CallerLink IsNot Nothing AndAlso TypeOf e.CallerLink.Owner Is C1.Win.C1Command.C1ToolBar Then
                ' FindForm gives the form hosting the toolbar, and that form's Name is matched
                ' against each primary window. A toolbar on any other form matches no case and
                ' activates nothing. If FindForm returns Nothing, reading Name throws and the
                ' Catch absorbs it.
                Select Case CType(CType(e.CallerLink.Owner, C1.Win.C1Command.C1ToolBar).FindForm, Form).Name
                    Case FORMWorkspace.Name
                        ' SetActiveForm is skipped when this window is already the active primary
                        ' window. Clicking a toolbar on the current window therefore does not
                        ' re-activate it.
                        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW Then
                        Else
                            FORMMDI.SetActiveForm(FORMWorkspace)
                        End If
                    Case FORMInput.Name
                        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                        Else
                            FORMMDI.SetActiveForm(FORMInput)
                        End If
                    Case FORMOutput.Name
                        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW Then
                        Else
                            FORMMDI.SetActiveForm(FORMOutput)
                        End If
                    Case FORMVisual.Name
                        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                        Else
                            FORMMDI.SetActiveForm(FORMVisual)
                        End If
                    Case FORMGraph.Name
                        If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW Then
                        Else
                            ' The graph toolbar checks GRAPH_RESULTS_WINDOW but activates
                            ' FormGraphTabber rather than FORMGraph itself, the same form the
                            ' Window menu's graph results item activates further down.
                            FORMMDI.SetActiveForm(FormGraphTabber)
                        End If
                End Select
            End If
        Catch ex As Exception
            'Do nothing here
        End Try

        ''Test Command
        Dim mnu_item As C1.Win.C1Command.C1Command = CType(o, C1.Win.C1Command.C1Command)

        ''This will reset the shorcut to up position for idle phase
        SetDrawToolsToUp()

        ''Turns off annotation mode when a selection is done
        If mnu_item.Name = tb_Gr_Label.Name Then
        Else
            ' The sender was cast to C1Command above without a check, so a sender of any other
            ' type throws there. SetDrawToolsToUp runs for every command. Annotation mode is
            ' cleared for every command except the graph label button, whose case below toggles
            ' it. If it were cleared first for that button too, the toggle would always end up
            ' turning annotation mode on.
            FORMGraph.SetAnnotationMode(False)
        End If

        ' The first Case whose list holds the clicked name wins, so a name already matched by an
        ' earlier Case never reaches a later one. Many lists pair a main-menu item with its twin
        ' on a window toolbar or popup so that both run the same handler. A name that matches no
        ' Case does nothing here, but still gets the menu refresh at the end.
        ln: Select Case mnu_item.Name
                ''NEW MAIN MENU BAR

            Case FORMMenus.tb_File.Name, FORMMenus.ts_File.Name
                ' The top-level File entry from either the menu bar or the toolbar strip reaches
                ' MNU_File.
                FORMMDI.MNU_File()
            Case FORMMenus.tb_File_new.Name
                FORMMDI.MNU_FileNew()
            ' Open from the File menu and Open from the common toolbar share one handler. Save and
            ' Print below follow the same pairing.
            Case FORMMenus.tb_File_open.Name, (FORMMenus.tb_Common_Open).Name
                'mnu_File_Open_Click
                FORMMDI.MNU_FileOpenProject()
            Case FORMMenus.tb_File_GISImport.Name
                FORMMDI.MNU_GISShapefileImport()
            Case FORMMenus.tb_File_importGraphData.Name
                FORMMDI.MNU_FileImport()
            Case FORMMenus.tb_File_save.Name, (FORMMenus.tb_Common_Save).Name
                'mnu_File_Save_Click
                FORMMDI.MNU_FileSave()
            Case FORMMenus.tb_File_saveas.Name
                'mnumnu_File_SaveAs_Click
                FORMMDI.MNU_FileSaveAs()
            Case FORMMenus.tb_File_SaveInput.Name
                FORMMDI.MNU_FileSaveOutputToFileAs()
            Case FORMMenus.tb_File_saveOutput.Name
                'mnu_File_SaveOutput_Click
                FORMMDI.MNU_FileSaveOutputToFile()
            Case FORMMenus.tb_File_saveoutputas.Name
                'mnu_File_SaveOutputAs_Click
                FORMMDI.MNU_FileSaveOutputToFileAs()
            Case FORMMenus.tb_File_savegraphas.Name
                'mnu_File_SaveGraphAs_Click
                FORMMDI.MNU_FileSaveGraphAs()
            Case FORMMenus.tb_File_savegraphdataas.Name
                FORMMDI.MNU_FileSaveGraphData()
            Case FORMMenus.tb_File_exportoutput.Name
                FORMMDI.MNU_FileExport()
            Case FORMMenus.tb_File_ExportInput.Name
                FORMMDI.MNU_FileExportInput()
            Case FORMMenus.tb_File_ExportPicture.Name
                FORMMDI.MNU_FileExportPicture()
            Case FORMMenus.tb_File_Export_PDF.Name
                FORMMDI.MNU_FileExportPDF()
            Case FORMMenus.tb_File_merge.Name
                FORMMDI.MNU_FileMerge()
            Case FORMMenus.tb_File_print.Name, (FORMMenus.tb_Common_Print).Name
                'mnu_File_Print_Click
                FORMMDI.MNU_FilePrint()
            Case FORMMenus.tb_File_PrintPreViewSpecial.Name
                FORMMDI.MNU_FilePrintSpecial()
            Case FORMMenus.tb_File_printsetup.Name
                'mnu_File_PrintSetup_Click
                FORMMDI.MNU_FilePrintSetup()
            Case FORMMenus.tb_File_startBatchRun.Name
                FORMMDI.MNU_FileBatch()
            Case FORMMenus.tb_File_BillOfMaterials.Name
                FORMMDI.MNU_FileBill()
            Case FORMMenus.tb_File_LoadBackgroundPicture.Name
                FORMMDI.MNU_FileLoadBackgroundPicture()
            Case FORMMenus.tb_File_Excel_Import.Name
                FORMMDI.MNU_FileExcelImport()
            Case FORMMenus.tb_File_exit.Name
                'mnu_File_Exit_Click
                FORMMDI.MNU_FileExit()
            Case FORMMenus.tb_File_Previous1.Name, FORMMenus.tb_File_Previous2.Name, _
                    FORMMenus.tb_File_Previous3.Name, FORMMenus.tb_File_Previous4.Name
                ' The recent-file index is taken from the last character of the command name. For
                ' example, "tb_File_Previous3" gives "3", which is converted to Int16 3. This
                ' relies on each of the four names ending in a single digit.
                FORMMDI.MNU_FilePrevious(CType(Strings.Right(mnu_item.Name, 1), Int16))

            Case FORMMenus.tb_Edit.Name
                FORMMDI.MNU_Edit()
            Case FORMMenus.tb_Edit_Undo.Name, (FORMMenus.tb_Workspace_Undo).Name
                FORMMDI.MNU_EditUndo()
            Case FORMMenus.tb_Edit_Cut.Name, (FORMMenus.tb_Workspace_Cut).Name
                FORMMDI.MNU_EditCut()
            ' Copy from the Edit menu and from the workspace, graph, visual report, output and
            ' model data toolbars all go to MNU_EditCopy, which receives no hint of where the
            ' click came from.
            Case FORMMenus.tb_Edit_Copy.Name, (FORMMenus.tb_Workspace_Copy).Name, (FORMMenus.tb_GR_Copy).Name, _
                    (FORMMenus.tb_VR_Copy).Name, (FORMMenus.tb_Output_Copy).Name, (FORMMenus.tb_Output_Copy).Name, (FORMMenus.tb_ModelDataCopy).Name
                FORMMDI.MNU_EditCopy()
            Case FORMMenus.tb_Edit_CopyGraphics.Name
                FORMMDI.MNU_EditCopyGraphics()
            ' Copying graph data has its own handler, reached from both the Edit menu and the
            ' graph toolbar.
            Case FORMMenus.tb_Edit_CopyData.Name, (FORMMenus.tb_GR_CopyData).Name
                FORMMDI.MNU_EditCopyGraphData()
            Case FORMMenus.tb_Edit_Paste.Name, (FORMMenus.tb_Workspace_Paste).Name
                Try
                    If Not IsNothing(e.CallerLink) Then
                        ' Both operands of And are evaluated, but the Is test against ts_Popup is
                        ' simply False when Owner is Nothing, so the outcome matches a
                        ' short-circuit test.
                        If Not IsNothing(e.CallerLink.Owner) And _
                            e.CallerLink.Owner Is FORMMenus.ts_Popup Then
                            ' A paste started from the popup toolbar places the clipboard objects
                            ' at the mouse position.
                            FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.MousePosition)
                        Else
                            ' A paste from any other toolbar or menu places the objects in
                            ' available space instead of at the pointer.
                            FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                        End If
                    Else
                        ' With no CallerLink the paste also uses available space. An exception
                        ' from the tests above or from MNU_EditPaste itself leads to one more call
                        ' with AvailableSpace in the Catch.
                        FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                    End If
                Catch ex As Exception
                    'Possibly caused when the user hit ctrl-v?
                    FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                End Try
            Case FORMMenus.tb_Edit_Delete.Name, (FORMMenus.tb_Workspace_Delete).Name
                FORMMDI.MNU_EditDelete()
            Case FORMMenus.tb_Edit_Duplicate.Name, (FORMMenus.tb_Workspace_Duplicate).Name, FORMMenus.tb_P_Duplicate.Name
                FORMMDI.MNU_EditDuplicate()
            Case FORMMenus.tb_Edit_DuplicateSpecial.Name
                FORMMDI.MNU_EditDuplicateSpecial()
            Case FORMMenus.tb_Edit_CreateAnnotation.Name, (FORMMenus.tb_VR_Create_Annotation).Name
                FORMMDI.MNU_EditCreateAnnotation()
            Case FORMMenus.tb_Edit_SelectAll.Name
                FORMMDI.MNU_EditSelectAll()
            Case FORMMenus.tb_Edit_SelectLastSelection.Name
                ' Reloading the previous selection is handled on this form directly, not through
                ' an MNU_ method on FORMMDI.
                ReloadPreviousSelection()
            Case FORMMenus.tb_Edit_SelectSpecial.Name
                FORMMDI.MNU_EditSelectSpecial()
            Case FORMMenus.tb_Edit_SFP_PipesOnly.Name
                FORMMDI.MNU_EditSelectPipes()
            Case FORMMenus.tb_Edit_SFP_JunctionsOnly.Name
                FORMMDI.MNU_EditSelectJcts()
            Case FORMMenus.tb_Edit_SFP_AllObjectsExcluding.Name
                FORMMDI.MNU_EditSelectObjects()
            Case FORMMenus.tb_Edit_SFP_AllObjectsIncluding.Name
                FORMMDI.MNU_EditSelectObjEnds()
            Case FORMMenus.tb_Edit_SelectLinkedPipes.Name, (FORMMenus.tb_SelectLinkedPipesO).Name
                FORMMDI.MNU_EditSelectLinkedPipes()
            Case FORMMenus.tb_Edit_specialconditions.Name, (FORMMenus.tb_Workspace_spec_cond).Name
                FORMMDI.MNU_EditSpecialConditions()

            Case FORMMenus.tb_Edit_RenumberAutomatic.Name
                FORMMDI.MNU_EditRenumber()
            Case FORMMenus.tb_Edit_RenumberWizard.Name
                FORMMDI.MNU_EditRenumberWizard()
                ' Exit Sub here skips the menu rebuild and status bar refresh at the end, so the
                ' renumber wizard returns with the menus as they were.
                Exit Sub
            Case FORMMenus.tb_Edit_RenumberIncrement.Name
                FORMMDI.MNU_EditRenumberIncrement()
            Case FORMMenus.tb_Edit_GlobalPipeEdit.Name, FORMMenus.tb_GE_GlobalPipeEdit.Name
                FORMMDI.MNU_EditGlobalPipes()

            ' Every junction type item in the global junction edit submenu, plus the edit-current
            ' item, shares one handler.
            Case FORMMenus.TB_EDIT_GLOBALJCTAREA_CHANGE.Name, FORMMenus.TB_EDIT_GLOBALJCTBRANCH.Name, FORMMenus.TB_EDIT_GLOBALJCTCHECK_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTCOMMON.Name, FORMMenus.TB_EDIT_GLOBALJCTCONTROL_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTDEAD_END.Name, FORMMenus.TB_EDIT_GLOBALJCTELBOW.Name, FORMMenus.TB_EDIT_GLOBALJCTFLOW_KNOWN.Name, FORMMenus.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTGENCOMP.Name, FORMMenus.TB_EDIT_GLOBALJCTHEAT_EXCH.Name, FORMMenus.TB_EDIT_GLOBALJCTJET_PUMP.Name, FORMMenus.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTORIFICE.Name, FORMMenus.TB_EDIT_GLOBALJCTPRESSURE_KNOWN.Name, FORMMenus.TB_EDIT_GLOBALJCTPUMP.Name, FORMMenus.TB_EDIT_GLOBALJCTRELIEF_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTRESERVOIR.Name, FORMMenus.TB_EDIT_GLOBALJCTSCREEN_LOSS.Name, FORMMenus.TB_EDIT_GLOBALJCTSEPARATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTSPRAY.Name, FORMMenus.TB_EDIT_GLOBALJCTSURGE_TANK.Name, FORMMenus.TB_EDIT_GLOBALJCTTEE_AND_WYE.Name, FORMMenus.TB_EDIT_GLOBALJCTTHREEWAY_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVACUUM_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVENTURI.Name, FORMMenus.TB_EDIT_GLOBALJCTVOLUME_BALANCE.Name, FORMMenus.TB_EDIT_GLOBALJCTWEIR.Name, TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.Name
                ' The clicked command itself is passed along, so the handler receives the item
                ' that was chosen instead of a separate index.
                FORMMenus.MNU_EditGlobalJunctions(mnu_item)

            Case FORMMenus.tb_Edit_TransferResultsToInitial.Name, _
            (FORMMenus.tb_Output_TransferResultsToInitial).Name
                ' Transfer of results to initial values is reachable from both the Edit menu and
                ' the output toolbar.
                FORMMDI.MNU_EditTransfer()
            Case FORMMenus.tb_Edit_clear.Name
                FORMMDI.MNU_EditClearInitial()
            Case FORMMenus.tb_Edit_SFP_PipesOnly.Name
                FORMMDI.MNU_EditSelectPipes()
            Case FORMMenus.tb_Edit_SFP_JunctionsOnly.Name
                FORMMDI.MNU_EditSelectJcts()
            Case FORMMenus.tb_Edit_SFP_AllObjectsExcluding.Name
                FORMMDI.MNU_EditSelectObjects()
            Case FORMMenus.tb_Edit_SFP_AllObjectsIncluding.Name
                FORMMDI.MNU_EditSelectObjEnds()
            ' Group Select has no action here. It only gets the common steps: draw tools reset,
            ' annotation mode cleared and menus refreshed.
            Case FORMMenus.tb_Edit_GroupSelect.Name
            Case (FORMMenus.tb_P_CustomIcon).Name, (FORMMenus.tb_Edit_CustomIcon).Name, (FORMMenus.tb_Workspace_SelectIcon).Name
                ' Custom icon selection is shared by the pipe toolbar, the Edit menu and the
                ' workspace toolbar.
                FORMMDI.MNU_Edit_SelectIcon()

            Case FORMMenus.tb_View.Name
                FORMMDI.MNU_View()
            Case FORMMenus.tb_View_ScenarioManager.Name, (FORMMenus.tb_Common_ScenarioManager).Name
                ' The scenario manager and last-scenario commands come from either the View menu
                ' or the common toolbar.
                FORMMDI.MNU_ViewScenarioManager()
            Case FORMMenus.tb_View_LastScenario.Name, (FORMMenus.tb_Common_LastScenario).Name
                FORMMDI.MNU_ViewLastScenario()
            Case FORMMenus.tb_View_GenerateDisconnectScenario.Name, (FORMMenus.tb_Output_GenerateOptimizedScenario).Name
                ' Generating a disconnected scenario from the View menu and generating an
                ' optimized scenario from the output toolbar both call MNU_ViewOptScenario.
                FORMMDI.MNU_ViewOptScenario()
            Case FORMMenus.tb_View_GSCManager.Name
                FORMMDI.MNU_ViewGSCManager()
            Case FORMMenus.tb_View_AnnotationManager.Name
                FORMMDI.MNU_ViewAnnotationManager()
            Case FORMMenus.tb_View_CostAppManager.Name
                FORMMDI.MNU_ViewCostAppManager()
            Case FORMMenus.tb_View_CostSummary.Name
                FORMMDI.MNU_ViewCostSummary()
            Case FORMMenus.tb_View_VisualReportControl.Name, (FORMMenus.tb_VR_Control).Name
                FORMMDI.MNU_ViewVisualReport()
            Case FORMMenus.tb_View_ModelDataControl.Name, (tb_modelData).Name
                FORMMDI.MNU_ViewModelData()
            Case FORMMenus.tb_View_WorkspaceSize.Name
                FORMMDI.MNU_ViewSize()
            Case FORMMenus.tb_View_DisplayPipesAndJunctions.Name
                FORMMDI.MNU_ViewDisplay()
            Case (FORMMenus.tb_View_ShowMap).Name
                ' Show Map is handled by FORMMDIControls rather than FORMMDI.
                FORMMDIControls.tb_View_ShowMap_Click()
            Case FORMMenus.tb_View_PrintFormatInput.Name, _
                (FORMMenus.tb_ModelDataPrint).Name
                FORMMDI.MNU_ViewPrintContentInput()
            Case FORMMenus.tb_View_PrintFormatOutput.Name, _
            (FORMMenus.tb_Output_PrintFormatOutput).Name
                FORMMDI.MNU_ViewPrintContentOutput()
            Case FORMMenus.tb_View_ShowObjectStatus.Name, (FORMMenus.tb_Workspace_status).Name
                FORMMDI.MNU_ViewShowDefine()

            Case FORMMenus.tb_View_ExtendedModelCheck.Name
                ' The extended model check always passes True.
                FORMMDI.MNU_ViewExtended(True)
            Case FORMMenus.tb_View_Checklist.Name, (FORMMenus.tb_Common_Checklist).Name
                FORMMDI.MNU_ViewChecklist()
            Case FORMMenus.tb_View_ListUndefined.Name, (FORMMenus.tb_Workspace_ListUndefinedObjects).Name
                ' FORMMDI passes itself as the argument to its own MNU_ViewUndefined.
                FORMMDI.MNU_ViewUndefined(FORMMDI)
            Case FORMMenus.tb_View_FlowTotal.Name
                FORMMDI.MNU_ViewFlowTotal()
            Case FORMMenus.tb_View_Find.Name, (FORMMenus.tb_Workspace_Find).Name
                FORMMDI.MNU_ViewFind()
            Case FORMMenus.tb_View_Last.Name, (FORMMenus.tb_Workspace_LastView).Name
                FORMMDI.MNU_ViewLast()
            Case FORMMenus.TB_VIEW_BOOKMARK_SET.Name
                FORMMDI.MNU_ViewSetBookmark()
            Case FORMMenus.TB_VIEW_BOOKMARK_DELETE.Name
                FORMMDI.MNU_ViewDeleteBookmark()
            Case FORMMenus.TB_VIEW_BOOKMARK_DELETEALL.Name
                FORMMDI.MNU_ViewDeleteAllBookmarks()
            Case FORMMenus.TB_VIEW_BOOKMARK_NEXT.Name
                FORMMDI.MNU_ViewNextBookmark()
            Case FORMMenus.TB_VIEW_BOOKMARK_PREVIOUS.Name
                FORMMDI.MNU_ViewPreviousBookmark()
            Case FORMMenus.tb_View_ZoomNormal.Name, FORMMenus.tb_View_Zoom25.Name, _
                    FORMMenus.tb_View_Zoom50.Name, FORMMenus.tb_View_Zoom75.Name, _
                    FORMMenus.tb_View_ZoomFit.Name, FORMMenus.tb_View_ZoomCustom.Name   'Definitely zoom here...
                ' Preset zooms send the command's UserData text to DoZoom. Only the workspace and
                ' visual report windows respond. With any other primary window active, a preset
                ' click changes nothing.
                Select Case FORMMDI.PrimaryWindowActive
                    Case Is = PrimaryWindowEnum.WORKSPACE_WINDOW
                        DoZoom(mnu_item.UserData.ToString, FORMWorkspace.DiagramWS)
                    Case Is = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                        DoZoom(mnu_item.UserData.ToString, FORMVisual.DiagramVR)
                End Select
            Case FORMMenus.tb_View_ZoomOut.Name
                ' The View menu's zoom out always steps the workspace diagram by -1, whichever
                ' primary window is active.
                DoZoom(-1, FORMWorkspace.DiagramWS)
            Case (FORMMenus.tb_Workspace_ZoomIn).Name
                'mnu_Popup_ZoomPlus_Click
                DoZoom(1, FORMWorkspace.DiagramWS)
            Case (FORMMenus.tb_VR_ZoomIn).Name
                ' The visual report's zoom in steps the visual report diagram by +1. It is the
                ' only stepwise zoom in this method that targets DiagramVR.
                DoZoom(1, FORMVisual.DiagramVR)
                'mnu_PopupVR_ZoomPlus_Click
            Case FORMMenus.tb_View_ZoomOut.Name
                'mnu_Popup_ZoomMinus_Click
                'do nothing, top line does the deed
            Case (FORMMenus.tb_Workspace_ZoomOut).Name
                ' The workspace toolbar's zoom out steps the workspace diagram by -1, the same as
                ' the View menu item.
                DoZoom(-1, FORMWorkspace.DiagramWS)
                'mnu_PopupVR_ZoomMinus_Click
            Case FORMMenus.TB_VIEW_SHOWDATA_ALL.Name, FORMMenus.TB_VIEW_SHOWDATA_JUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPES.Name, FORMMenus.TB_VIEW_SHOWDATA_PIPESANDJUNCTIONS.Name, FORMMenus.TB_VIEW_SHOWDATA_GENERAL.Name
            Case FORMMenus.tb_Analysis.Name
                FORMMDI.MNU_Analysis()
            Case FORMMenus.tb_Analysis_AnalysisType.Name
                FORMMDI.MNU_AnalysisTime()
            Case FORMMenus.tb_Analysis_Transient.Name
                ' The analysis type items pass fixed indexes to MNU_AnalysisTypeIndex: 2 for
                ' transient and 1 for steady.
                FORMMDI.MNU_AnalysisTypeIndex(2)
            Case FORMMenus.tb_Analysis_Steady.Name
                FORMMDI.MNU_AnalysisTypeIndex(1)
            Case FORMMenus.tb_Analysis_GoalSeekControl.Name
                FORMMDI.MNU_AnalysisGSC()
            Case FORMMenus.tb_Analysis_GSC_Ignore.Name
                ' The goal seek access items pass 2 for ignore and 1 for use. The PFA access items
                ' below use the same pattern.
                FORMMDI.MNU_AnalysisGSCAccessIndex(2)
            Case FORMMenus.tb_Analysis_GSC_USE.Name
                FORMMDI.MNU_AnalysisGSCAccessIndex(1)
            Case (FORMMenus.tb_Analysis_Cost_DontCalc).Name
                ' Each cost calculation choice maps to one optlevelEnum value: none, the pump
                ' energy design case, or a cost report only.
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelNone)
            Case (FORMMenus.tb_Analysis_Cost_PumpEnergy).Name
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelDependentDesignCase)
            Case (FORMMenus.tb_Analysis_Cost_Calculate).Name
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelCostReportOnly)
            Case (FORMMenus.tb_Analysis_AutoSize_NotUsed).Name
                ' The automatic sizing and NFPA mode items call methods on this form directly with
                ' indexes 1 to 3, in the order their cases are listed.
                MNU_Analysis_ApsAns(1)
            Case (FORMMenus.tb_Analysis_AutoSize_SinglePipeline).Name
                MNU_Analysis_ApsAns(2)
            Case (FORMMenus.tb_Analysis_AutoSize_Network).Name
                MNU_Analysis_ApsAns(3)
            Case (FORMMenus.tb_Analysis_NFPAConfig_Disabled).Name
                MNU_Analysis_NFPAMode(1)
            Case (FORMMenus.tb_Analysis_NFPAConfig_Quick).Name
                MNU_Analysis_NFPAMode(2)
            Case (FORMMenus.tb_Analysis_NFPAConfig_Exhaustive).Name
                MNU_Analysis_NFPAMode(3)
            Case FORMMenus.tb_Analysis_Slurry.Name
                FORMMDI.MNU_AnalysisSlurry()
            Case FORMMenus.ts_sm_Analysis_PFA.Name
                FORMMDI.MNU_AnalysisPFA()
            Case (FORMMenus.tb_Analysis_PFA_Ignore).Name
                FORMMDI.MNU_AnalysisPFAAccess(2)
            Case (FORMMenus.tb_Analysis_PFA_Use).Name
                FORMMDI.MNU_AnalysisPFAAccess(1)
            Case FORMMenus.tb_Analysis_SolutionControl.Name
                'mnu_Analysis_Solve_Click
                FORMMDI.MNU_AnalysisSolution()
            Case FORMMenus.tb_View_OutputControl.Name, (FORMMenus.tb_Output_OutputControl).Name
                FORMMDI.MNU_AnalysisOutput()
            ' The common toolbar's output control opens the same output control handler as the
            ' View menu and the output toolbar.
            Case (tb_Common_OutputControl).Name
                FORMMDI.MNU_AnalysisOutput()
            Case FORMMenus.tb_Analysis_SystemProperties.Name, (FORMMenus.tb_Common_SystemProperties).Name
                'mnu_Analysis_Fluid_Click
                FORMMDI.MNU_AnalysisFluid()
            Case FORMMenus.tb_Analysis_OptimizationControl.Name, (FORMMenus.tb_OptimizationControlO).Name
                FORMMDI.MNU_AnalysisOptimization()
            Case FORMMenus.tb_Analysis_CostSettings.Name
                ' Cost settings opens the same optimization control handler as the Analysis menu
                ' item above.
                FORMMDI.MNU_AnalysisOptimization()
            ' Pulsation setup shares the transient control handler.
            Case FORMMenus.tb_Analysis_TransientControl.Name, (FORMMenus.tb_Analysis_PulsationSetup).Name
                FORMMDI.MNU_AnalysisTransientControl()
            Case FORMMenus.tb_Analysis_RunModel.Name, (FORMMenus.tb_Common_Run).Name
                ' Run Model is one of the two commands that skip the menu rebuild at the end of
                ' this method.
                FORMMDI.MNU_AnalysisRun()
            Case (FORMMenus.tb_Analysis_ExtendedOpt).Name
                MNU_Analysis_ExtendedOpt()
            Case FORMMenus.tb_Database.Name
                FORMMDI.MNU_Database()
            Case FORMMenus.tb_Database_AddComponent.Name
                FORMMDI.MNU_DatabaseAdd()
            Case FORMMenus.tb_Database_ComponentBrowse.Name
                FORMMDI.MNU_DatabaseComponent()
            Case FORMMenus.tb_Database_FluidEdit.Name
                FORMMDI.MNU_DatabaseFluid()
            Case FORMMenus.tb_Database_MaterialEdit.Name
                FORMMDI.MNU_DatabaseMaterial()
            Case FORMMenus.tb_Database_InsulationEdit.Name
                FORMMDI.MNU_DatabaseInsulation()
            Case FORMMenus.tb_Database_Fittings_Losses.Name
                FORMMDI.MNU_DatabaseFittingsAndLosses()
            Case FORMMenus.tb_Database_SolidsEdit.Name
                FORMMDI.MNU_DatabaseSolid()
            Case FORMMenus.tb_Database_DatabaseManager.Name
                FORMMDI.MNU_DatabaseManager()
            Case FORMMenus.tb_Database_KbaseBuild.Name
                FORMMDI.MNU_DatabaseKbaseBuild()
            Case FORMMenus.tb_Database_KbaseEdit.Name
                FORMMDI.MNU_DatabaseKbaseEdit()
            Case FORMMenus.tb_Database_KbaseDelete.Name
                FORMMDI.MNU_DatabaseKbaseDelete()
            Case FORMMenus.tb_Database_KbaseRead.Name
                FORMMDI.MNU_DatabaseKbaseRead()
            Case FORMMenus.tb_Database_KbaseValidate.Name
                FORMMDI.MNU_DatabaseKbaseValidate()
            Case FORMMenus.tb_Database_CreatedCostDB.Name
                FORMMDI.MNU_DatabaseCostDatabaseCreate()
            Case FORMMenus.tb_Database_EnergyCost.Name
                FORMMDI.MNU_DatabaseEnergyCreate()
            Case FORMMenus.tb_Database_ReviewContent.Name
                FORMMDI.MNU_DatabaseReview()
            Case FORMMenus.tb_Database_Reinitialize.Name
                ' Reinitialize calls MNU_DatabaseReindex.
                FORMMDI.MNU_DatabaseReindex()
            Case FORMMenus.tb_Database_SuggestPump.Name, (FORMMenus.tb_Output_SuggestPump).Name
                ' Suggest Pump is reachable from both the Database menu and the output toolbar.
                FORMMDI.MNU_DatabaseSuggestPump()
            Case FORMMenus.tb_Arrange.Name
                FORMMDI.MNU_Arrange()
            ' The primary windows submenu header has no action of its own.
            Case FORMMenus.tb_Arrange_PrimaryWindows.Name
            Case FORMMenus.tb_Arrange_SortTables.Name, (FORMMenus.tb_Output_SortOutput).Name
                FORMMDI.MNU_ArrangeSort()
            Case FORMMenus.tb_Arrange_RotateIconRight.Name, (FORMMenus.tb_Workspace_RotateIconsRight).Name
                FORMMDI.MNU_ArrangeRotateRight()
            Case FORMMenus.tb_Arrange_RotateIconLeft.Name, (FORMMenus.tb_Workspace_RotateIconsLeft).Name
                FORMMDI.MNU_ArrangeRotateLeft()
            ' The Align submenu header has no action of its own. The alignment items are handled
            ' together further down.
            Case FORMMenus.tb_Arrange_Align.Name
            Case FORMMenus.tb_Arrange_ScaleFlipWorkspace.Name
                FORMMDI.MNU_ArrangeScaleFlip()
            Case FORMMenus.tb_Arrange_ResetLabels.Name
                FORMMDI.MNU_ArrangeResetLabels()
            Case FORMMenus.tb_Arrange_lock.Name, (FORMMenus.tb_Workspace_lock).Name
                FORMMDI.MNU_ArrangeLock()
            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADDREMOVE.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD.Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE).Name, FORMMenus.TB_ARRANGE_SEGMENTPIPE_MANAGER.Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE).Name, (FORMMenus.Remove2).Name, (FORMMenus.Remove3).Name, (FORMMenus.Remove4).Name, (FORMMenus.Remove5).Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_ONE).Name, (FORMMenus.Segment2).Name, (FORMMenus.Segment3).Name, (FORMMenus.Segment4).Name, (FORMMenus.Segment5).Name, FORMMenus.ts_sm_Arrange_Segments.Name
                ' Every segment item reads its segment count or index from UserData as an Integer
                ' and segments pipes on the workspace diagram with no corner preference. UserData
                ' that cannot convert to Integer throws here.
                Dim lngToolStripIndex As Integer = CType(mnu_item.UserData, Integer)
                SegmentPipes(lngToolStripIndex, FORMWorkspace.DiagramWS, SegmentCornerEnum.None)
                ' The index is stored back into UserData after the call, so the command keeps
                ' whatever value the variable holds once SegmentPipes returns.
                mnu_item.UserData = lngToolStripIndex
            Case (FORMMenus.SegmentBottom).Name
                ' Segmenting toward the bottom or the top always passes 1 together with the chosen
                ' corner, ignoring the command's UserData.
                SegmentPipes(1, FORMWorkspace.DiagramWS, SegmentCornerEnum.Bottom)
            Case (FORMMenus.SegmentTop).Name
                SegmentPipes(1, FORMWorkspace.DiagramWS, SegmentCornerEnum.Top)
            Case FORMMenus.tb_Arrange_ReverseDirection.Name, (FORMMenus.tb_Workspace_Reverse).Name
                FORMMDI.MNU_ArrangeReverse()
            Case (FORMMenus.tb_Arrange_SetLocationsToParent).Name
                FORMMDI.MNU_ArrangeSetLocationsToParent()
            Case (FORMMenus.TB_WindowReset).Name
                ' Each window layout item passes one ArrangeWindowsEnum value to WindowsSet.
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Reset)
            Case (FORMMenus.TB_WindowVert2).Name
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Vertical2)
            Case (FORMMenus.TB_WindowVert3).Name
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Vertical3)
            Case (FORMMenus.tb_WindowHorz2).Name
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Horizontal2)
            Case (FORMMenus.tb_WindowHorz3).Name
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Horizontal3)
            Case (FORMMenus.tb_windowTile4).Name
                FORMMDI.WindowsSet(MDI_Form.ArrangeWindowsEnum.Tile4)
            Case FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Name
                FORMMDI.MNU_ArrangePrimarySaveOnExit()

            ' All alignment items, whether for pipes, junctions or both, and the short toolbar
            ' buttons, share this case. The object kind and the edge are decoded from the command
            ' name, so a new item must follow the same naming.
            Case FORMMenus.TB_ARRANGE_ALIGN_BOTH_Bottom.Name, FORMMenus.TB_ARRANGE_ALIGN_BOTH_Center.Name, FORMMenus.TB_ARRANGE_ALIGN_BOTH_left.Name, FORMMenus.TB_ARRANGE_ALIGN_BOTH_Middle.Name, FORMMenus.TB_ARRANGE_ALIGN_BOTH_right.Name, FORMMenus.TB_ARRANGE_ALIGN_BOTH_Top.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Center.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Left.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Middle.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Right.Name, FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Top.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Bottom.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Center.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Left.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Middle.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Right.Name, FORMMenus.TB_ARRANGE_ALIGN_PIPES_Top.Name, FORMMenus.tb_AlignLeft.Name, FORMMenus.tb_AlignCenter.Name, FORMMenus.tb_AlignRight.Name, FORMMenus.tb_AlignTop.Name, FORMMenus.tb_AlignMiddle.Name, FORMMenus.tb_AlignBottom.Name
                Dim eAlign As WORKMOD.AlignObjectsEnum
                Dim eObjs As COMPDATA.objtypesEnum

                ' The name is passed through ToUpperAFT and tested with Contains, which compares
                ' exactly rather than under Option Compare Text, so the match depends on the
                ' upper-case words below. PIPE is tested before JUNCTION. For example,
                ' "TB_ARRANGE_ALIGN_PIPES_Bottom" contains PIPE and gives objtypePipe, while
                ' "tb_AlignLeft" contains neither word and gives objtypeBoth.
                If ToUpperAFT(mnu_item.Name).Contains("PIPE") Then
                    eObjs = objtypesEnum.objtypePipe
                ElseIf ToUpperAFT(mnu_item.Name).Contains("JUNCTION") Then
                    eObjs = objtypesEnum.objtypeJct
                Else
                    eObjs = objtypesEnum.objtypeBoth
                End If

                ' Edges are tested in the order LEFT, CENTER, RIGHT, TOP, MIDDLE, BOTTOM, and the
                ' first hit wins. For example, "TB_ARRANGE_ALIGN_JUNCTIONS_Middle" gives Middles.
                ' A name with none of these words falls back to Lefts.
                If ToUpperAFT(mnu_item.Name).Contains("LEFT") Then
                    eAlign = AlignObjectsEnum.Lefts
                ElseIf ToUpperAFT(mnu_item.Name).Contains("CENTER") Then
                    eAlign = AlignObjectsEnum.Centers
                ElseIf ToUpperAFT(mnu_item.Name).Contains("RIGHT") Then
                    eAlign = AlignObjectsEnum.Rights
                ElseIf ToUpperAFT(mnu_item.Name).Contains("TOP") Then
                    eAlign = AlignObjectsEnum.Tops
                ElseIf ToUpperAFT(mnu_item.Name).Contains("MIDDLE") Then
                    eAlign = AlignObjectsEnum.Middles
                ElseIf ToUpperAFT(mnu_item.Name).Contains("BOTTOM") Then
                    eAlign = AlignObjectsEnum.Bottoms
                Else
                    eAlign = AlignObjectsEnum.Lefts
                End If

                ' Alignment always acts on the workspace diagram, whichever primary window is
                ' active.
                WORKMOD.AlignObjects(eObjs, eAlign, FORMWorkspace.DiagramWS)

            Case FORMMenus.tb_Arrange_RotateSelectionRight.Name
                FORMMDI.MNU_ArrangeRotateObjectsRight()
            Case FORMMenus.tb_Arrange_RotateSelectionLeft.Name
                FORMMDI.MNU_ArrangeRotateObjectsLeft()
            ' The three alignment submenu headers are matched so that they do nothing beyond the
            ' common steps.
            Case FORMMenus.TB_ARRANGE_ALIGN_BOTH.Name
                'Do nothing
            Case FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS.Name
                'Do nothing
            Case FORMMenus.TB_ARRANGE_ALIGN_PIPES.Name
                'Do nothing
            Case FORMMenus.tb_Arrange_SnaptoGrid.Name
                ' After snap-to-grid is toggled, the workspace view settings are applied again
                ' with True as the last argument. The show-grid case below passes False instead.
                FORMMDI.MNU_ArrangeSnapTo()
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, True)
            Case FORMMenus.tb_Arrange_Orthogonal.Name '        'mnu_Arrange_Orthogonal_Click
                FORMMDI.MNU_ArrangeOrthogonal()
            Case (FORMMenus.tb_Arrange_Isometric).Name
                FORMMDI.MNU_ArrangeIsometric()
            Case FORMMenus.tb_Arrange_OrthogonalizeSelected.Name
                FORMMDI.MNU_ArrangeOrthogonalizeSelected()
            Case FORMMenus.tb_Arrange_FlipVertex.Name
                FORMMDI.MNU_ArrangeFlipVertex()
            Case FORMMenus.tb_Arrange_ShowGrid.Name
                FORMMDI.MNU_ArrangeShowGrid()
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, False)
            Case FORMMenus.tb_Options.Name    ' 'Options_Main_Click
                FORMMDI.MNU_Options()



            ' The integration query item has no action here.
            Case (FORMMenus.tb_tools_Integration_Query).Name

            Case FORMMenus.tb_Tools_Options.Name
                'mnu_Options_GeneralPrefs_Click
                FORMMDI.MNU_OptionsGeneral()
                ' After the general preferences dialog, DBGeneral is initialized and the workspace
                ' view settings are applied again, so preference changes reach the diagram.
                DBGeneral.Initialize()
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, True)

            Case (FORMMenus.tb_GR_FormatDetail).Name, _
            FORMMenus.tb_Options_CustomizeGraph.Name
                'mnu_Options_Customize_Click
                FORMMDI.MNU_OptionsCustomizeGraph()
            Case (FORMMenus.tb_gr_FormatQuick).Name
                'mnu_Options_Graph_Click
                FORMGraph.MenuFormatEasy()
            Case (FORMMenus.tb_GR_SelectGraphData).Name, FORMMenus.tb_View_SelectGraphData.Name
                ' Selecting graph data is shared by the graph toolbar and the View menu.
                FORMGraph.SelectGraphData()
            Case (FORMMenus.tb_GR_HotSpot).Name
                FORMMDI.MNU_OptionsHotspot()
            Case (FORMMenus.tb_GR_GraphFormatting).Name
                ' The graph list commands from here on are forwarded to FORMMDI.GraphList, one
                ' method per item.
                FORMMDI.GraphList.menuGraphFormat()
            Case (FORMMenus.tb_gr_ShowData).Name
                FORMMDI.GraphList.menuShowHideData()
            Case (FORMMenus.tb_gr_Create).Name
                FORMMDI.GraphList.menuNew()
            Case (FORMMenus.tb_gr_save).Name
                FORMMDI.GraphList.menuSave()
            Case (FORMMenus.tb_gr_Load).Name
                FORMMDI.GraphList.menuLoad()
            Case (FORMMenus.tb_gr_GraphSetCopy).Name
                ' Duplicating a graph set passes Nothing to menuDupe.
                FORMMDI.GraphList.menuDupe(Nothing)
            Case (FORMMenus.tb_gr_LoadInNewTab).Name
                FORMMDI.GraphList.menuLoadIntoNewTab()
            Case (FORMMenus.tb_Gr_LoadSetsInNewTabs).Name
                FORMMDI.GraphList.menuLoadSetsInNewTabs()
            Case (FORMMenus.tb_gr_LoadSetsSame).Name
                FORMMDI.GraphList.menuLoadSetsInSameTab()
            Case (FORMMenus.tb_gr_PrintAll).Name
                FORMMDI.GraphList.menuPrintAll()
            Case (FORMMenus.tb_gr_FolderCloseItems).Name
                ' Closing all items passes True to MenuCloseAll, and deleting a single item passes
                ' True to menuDelete.
                FORMMDI.GraphList.MenuCloseAll(True)
            Case (FORMMenus.tb_gr_GraphDeleteItems).Name
                FORMMDI.GraphList.MenuDeleteAll()
            Case (FORMMenus.tb_gr_LoadAllInSameGraph).Name
                FORMMDI.GraphList.menuLoadSetsInSameGraph()
            Case (FORMMenus.tb_gr_GraphMoveUp).Name
                FORMMDI.GraphList.menumoveGraphUp()
            Case (FORMMenus.tb_gr_GraphMoveDown).Name
                FORMMDI.GraphList.menuMoveGraphDown()
            Case (FORMMenus.tb_gr_AddNewGroup).Name
                FORMMDI.GraphList.menuAddNewGroup()
            Case (FORMMenus.tb_Gr_Rename).Name
                FORMMDI.GraphList.menuRename()
            Case (FORMMenus.tb_gr_delete).Name
                FORMMDI.GraphList.menuDelete(True)
            Case (FORMMenus.tb_gr_GroupLoadLayout).Name
                FORMMDI.GraphList.menuResetGroupLayout()

            Case (FORMMenus.tb_gr_GroupSaveLayout).Name
                FORMMDI.GraphList.menuSaveGroupLayout()

            Case (FORMMenus.tb_gr_FormatQuick).Name
                FORMGraph.MenuFormatEasy()
            Case (FORMMenus.tb_Gr_Label).Name
                ' The label button flips annotation mode from its current value. This works
                ' because the step above the Select leaves annotation mode alone for this button
                ' only.
                FORMGraph.SetAnnotationMode(Not FORMGraph.AnnotationMode)
            Case (FORMMenus.tb_Gr_ShowJctOverlay).Name
                ' The toolbar's Pressed state is flipped here, before FORMGraph.ShowGraphToggles
                ' is called, and the legend button below follows the same order.
                tb_Gr_ShowJctOverlay.Pressed = Not tb_Gr_ShowJctOverlay.Pressed
                FORMGraph.ShowGraphToggles()
            Case (FORMMenus.tb_GR_Legend).Name
                tb_GR_Legend.Pressed = Not tb_GR_Legend.Pressed
                FORMGraph.ShowGraphToggles()
            Case (FORMMenus.tb_gr_MultiScenario).Name
                FORMMDI.GraphList.menuLoadMultiScenario()


            ' Toolbar customization has no action here.
            Case FORMMenus.tb_Options_ToolbarCustomize.Name
                'mnu_options_Toolbars_custom_Click
            Case FORMMenus.tb_Options_ToolbarandTooltips.Name
                FORMMDI.MNU_OptionsToolbars()
            Case FORMMenus.tb_Options_Highlight.Name
                FORMMDI.MNU_OptionsHighlight(True)
            Case FORMMenus.tb_Options_Modules.Name
                FORMMDI.MNU_OptionsModules()
            Case FORMMenus.tb_Options_OutputLanguage.Name
                'mnu_options_outputlanguage_Click
            Case FORMMenus.tb_Options_language_English.Name
                ' Each output language item passes its own fixed code to MNU_OptionsOutLanguage.
                ' The codes are not in the order the items are listed, so check each code when
                ' adding or reordering languages.
                FORMMDI.MNU_OptionsOutLanguage(0)
            Case FORMMenus.tb_Options_language_Chinese.Name
                FORMMDI.MNU_OptionsOutLanguage(6)
            Case FORMMenus.tb_Options_language_French.Name
                FORMMDI.MNU_OptionsOutLanguage(1)
            Case FORMMenus.tb_Options_language_German.Name
                FORMMDI.MNU_OptionsOutLanguage(3)
            Case FORMMenus.tb_Options_language_Italian.Name
                FORMMDI.MNU_OptionsOutLanguage(4)
            Case FORMMenus.tb_Options_language_Japanese.Name
                FORMMDI.MNU_OptionsOutLanguage(5)
            Case FORMMenus.tb_Options_language_Spanish.Name
                FORMMDI.MNU_OptionsOutLanguage(2)
            Case FORMMenus.tb_Options_language_UserSpecified.Name
                FORMMDI.MNU_OptionsOutLanguage(99)
            Case (FORMMenus.tb_Tools_DesignAlerts).Name
                ' Design alerts and NFPA options are handled on this form directly.
                MNU_Tools_DesignAlerts()
            Case (FORMMenus.tb_Tools_NFPAOptions).Name
                MNU_Tools_NFPAOptions()


            Case FORMMenus.tb_Window.Name
                FORMMDI.MNU_Window()
            Case FORMMenus.tb_Window_Workspace.Name, FORMMenus.tb_ChangeWorkspaceP.Name
                ' The Window menu items and the primary-window toolbar buttons activate the
                ' matching window. As in the toolbar check above, graph results activate
                ' FormGraphTabber.
                FORMMDI.SetActiveForm(FORMWorkspace)
            Case FORMMenus.tb_Window_VisualReport.Name, FORMMenus.tb_ChangeVisualReportP.Name
                FORMMDI.SetActiveForm(FORMVisual)
            Case FORMMenus.tb_Window_GraphResults.Name, FORMMenus.tb_ChangeGraphResultsP.Name
                FORMMDI.SetActiveForm(FormGraphTabber)
            Case FORMMenus.tb_Window_ModelData.Name, FORMMenus.tb_ChangeModelDataP.Name
                FORMMDI.SetActiveForm(FORMInput)
            Case FORMMenus.tb_Window_Output.Name, FORMMenus.tb_ChangeOutputP.Name
                FORMMDI.SetActiveForm(FORMOutput)
            Case FORMMenus.ts_Primary.Name
                ' The primary-window strip itself activates the workspace.
                FORMMDI.SetActiveForm(FORMWorkspace)

            Case FORMMenus.tb_Help.Name
                FORMMDI.MNU_Help()
            Case FORMMenus.tb_Help_Contents.Name
                FORMMDI.MNU_HelpContent()
            Case FORMMenus.tb_Help_Keyboard.Name
                FORMMDI.MNU_HelpKeyboard()
            Case FORMMenus.tb_Help_WebHome.Name
                FORMMDI.MNU_HelpWebHome()
            Case FORMMenus.tb_Help_WebSupport.Name
                FORMMDI.MNU_HelpWebSupport()
            Case FORMMenus.tb_Help_WebLatest_Release.Name
                FORMMDI.MNU_HelpWebLatestRelease()
            Case (FORMMenus.tb_help_webSubscriptions).Name
                FORMMDI.MNU_HelpWebSubscriptions()
            Case FORMMenus.tb_Help_OptAssistant.Name, (FORMMenus.tb_OptimizationAssistantO).Name
                'mnu_Help_OptimizationAssistant_Click
                If IsAutomatedSizingUsedAny() Then FORMMDI.MNU_HelpAppAssistant()
            Case FORMMenus.tb_Help_Overview.Name
                FORMMDI.MNU_HelpOverview()
            Case FORMMenus.tb_Help_HowtoOrder.Name
                FORMMDI.MNU_HelpOrder()
            Case FORMMenus.tb_Help_ChangeDemoOption.Name
                FORMMDI.MNU_HelpDemoChange()
            Case FORMMenus.tb_Help_About.Name
                FORMMDI.MNU_HelpAbout()
            Case (FORMMenus.tb_Help_QuickStartVideoEnglish).Name
                Dim t As Boolean
                ' The quick start video items differ only in the unit system passed to
                ' LaunchWebVideos, and the returned Boolean is kept in t without being checked.
                t = LaunchWebVideos(UNITS.unitsystemEnum.unitsystemEnglish)
            Case (FORMMenus.tb_Help_QuickStartVideoSI).Name
                Dim t As Boolean
                t = LaunchWebVideos(UNITS.unitsystemEnum.unitsystemSI)

            Case (FORMMenus.tb_Help_VideoTutorial).Name
                Dim t As Boolean
                Dim webSite As String
                Dim flag As Integer

                webSite = "http://www.vendor.example/learning-center/video-tutorials"

                flag = 1
                ' A fixed web address is opened through COMMON.LaunchApp with flag 1, False and
                ' Nothing. The result is stored in t and not checked, and the forum and blog cases
                ' below follow the same pattern.
                t = COMMON.LaunchApp(webSite, flag, False, Nothing)
            Case (FORMMenus.tb_Help_TechnicalSeminars).Name
                Dim FILEPATH As String
                Dim Flag As Integer
                Dim t As Boolean

                Flag = 1
                t = COMMON.LaunchApp(FILEPATH, Flag, False, Nothing)
            Case (FORMMenus.tb_Help_FlowExpertPackage).Name
                Dim FILEPATH As String
                Dim t As Boolean
                Dim Flag As Integer

                Flag = 1
                t = COMMON.LaunchApp(FILEPATH, Flag, False, Nothing)
            Case tb_Help_Examples_English.Name
                ' Both example items pass the same second argument to Get_ExamplesHelp and differ
                ' only in unit system.
                Get_ExamplesHelp(UNITS.unitsystemEnum.unitsystemEnglish, 4001)
            Case tb_Help_Examples_SI.Name
                Get_ExamplesHelp(UNITS.unitsystemEnum.unitsystemSI, 4001)
            Case (FORMMenus.tb_Help_UserGuides_Quick_Start_English).Name
                ' Each user guide has an English-units and an SI-units item that pass the matching
                ' unitsystemEnum value.
                FORMMDI.MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemEnglish)
            Case (FORMMenus.tb_Help_UserGuides_Quick_Start_SI).Name
                FORMMDI.MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemSI)
            Case (FORMMenus.tb_Help_UserGuides_Modules_English).Name
                FORMMDI.MNU_HelpModuleGuide(unitsystemEnum.unitsystemEnglish)
            Case (FORMMenus.tb_Help_UserGuides_Modules_SI).Name
                FORMMDI.MNU_HelpModuleGuide(unitsystemEnum.unitsystemSI)
            Case (FORMMenus.tb_Help_UserGuides_SlurryModules_English).Name
                FORMMDI.MNU_HelpSlurryModuleGuide(unitsystemEnum.unitsystemEnglish)
            Case (FORMMenus.tb_Help_UserGuides_SlurryModules_SI).Name
                FORMMDI.MNU_HelpSlurryModuleGuide(unitsystemEnum.unitsystemSI)
            Case FORMMenus.tb_Help_ShowWalkThru.Name
                FORMMDI.MNU_HelpShowWalkThru(unitsystemEnum.unitsystemEnglish)
            Case FORMMenus.tb_Help_ShowWalkThru.Name
                FORMMDI.MNU_HelpShowWalkThru(unitsystemEnum.unitsystemSI)
            Case (tb_Help_UserForum).Name
                Dim webSite As String
                Dim flag As Integer
                Dim t As Boolean
                webSite = "https://forum.vendor.example/"
                flag = 1
                ' Opens the forum address with the same LaunchApp arguments as the video tutorial
                ' case.
                t = COMMON.LaunchApp(webSite, flag, False, Nothing)
            Case (tb_Help_AFTBlog).Name
                Dim webSite As String
                Dim flag As Integer
                Dim t As Boolean
                webSite = "http://www.vendor.example/blog"
                flag = 1
                ' Opens the blog address the same way.
                t = COMMON.LaunchApp(webSite, flag, False, Nothing)

            ' The Developer menu header has no action of its own.
            Case FORMMenus.tb_Developer.Name

            Case FORMMenus.TB_DEVELOPER_PRINTINDEXES.Name
                FORMMDI.MNU_DevIndex()
            Case FORMMenus.TB_DEVELOPER_PRINTLEGS.Name
                FORMMDI.MNU_DevLegs()
            Case FORMMenus.TB_DEVELOPER_PRINTLEGTYPES.Name
                FORMMDI.MNU_DevLegType()
            Case FORMMenus.TB_DEVELOPER_EXEMODE.Name
                FORMMDI.MNU_Dev_EXEMode()
            Case FORMMenus.TB_DEVELOPER_SOLVERERRORTRAPPING.Name
                FORMMDI.MNU_DevErrorTrapping()
            Case FORMMenus.TB_DEVELOPER_OPT_DEBUGALL.Name
                FORMMDI.MNU_DevOptDebug()
            Case FORMMenus.TB_DEVELOPER_OPT_DEBUGLINKBASIS.Name
                FORMMDI.MNU_DevOptDebugLinkBasis()
            Case FORMMenus.TB_DEVELOPER_CHANGETEETOBRANCH.Name
                FORMMDI.MNU_Dev_TeeBranch()
            Case FORMMenus.TB_DEVELOPER_CHANGEALLTEESTOBRANCHES.Name
                FORMMDI.MNU_Dev_TeeBranchAll()
            Case FORMMenus.TB_DEVELOPER_HIDEDEVELOPERMENU.Name
                FORMMDI.MNU_DevHideMenu()
            Case FORMMenus.TB_DEVELOPER_LOAD_DEFAULT_TOOLBAR.Name
                FORMMDI.MNU_DevDefaultToolbar()
            Case FORMMenus.TB_DEVELOPER_PRINT_LABEL_INDEX.Name
                FORMMDI.MNU_DevLabelIndex()
            Case FORMMenus.TB_DEVELOPER_OPT_DOTPRINT.Name
                FORMMDI.MNU_DevDOTPrint()
            Case FORMMenus.TB_DEVELOPER_OPT_OPENDOTFILE.Name
                FORMMDI.MNU_DevOpenDOTFile()
            Case FORMMenus.TB_DEVELOPER_ENABLE_ALL_TB.Name
                FORMMDI.MNU_DevEnableToolbars()
                ' Exit Sub here skips the menu rebuild at the end, so the menus keep the state
                ' MNU_DevEnableToolbars leaves them in.
                Exit Sub
            Case (FORMMenus.tb_IconRotations).Name
                ' The two icon rotation items call the same method, with False and with True.
                FORMWorkspace.IconRotations(False)
            Case (FORMMenus.tb_IconRotationsOld).Name
                FORMWorkspace.IconRotations(True)
            Case FORMMenus.TB_DEVELOPER_CLEAR_ARCHIVE.Name
                FORMMDI.MNU_DevClearArchive()
            Case FORMMenus.TB_DEVELOPER_LUMP_SELECTED_PIPES.Name
                FORMMDI.MNU_DevLumpPipes()
            Case FORMMenus.tb_SHOWOP.Name
            Case FORMMenus.TB_GLOBAL_EDIT.Name, (FORMMenus.TB_SHOWHEADER_OP).Name
            Case (FORMMenus.TB_ZOOMHEADER_VR).Name
                ' The zoom header buttons fit the visual report or the workspace diagram to the
                ' window by passing "Fit" to DoZoom.
                DoZoom("Fit", FORMVisual.DiagramVR)
            Case (FORMMenus.TB_ZOOMHEADER_WS).Name
                DoZoom("Fit", FORMWorkspace.DiagramWS)
            Case (FORMMenus.TB_VR_LEGEND).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    ' The legend only changes while the visual report control is enabled. Checked
                    ' is flipped first and then read to choose the state.
                    FORMMenus.TB_VR_LEGEND.Checked = Not FORMMenus.TB_VR_LEGEND.Checked
                    If FORMMenus.TB_VR_LEGEND.Checked Then
                        ' When the legend is shown, ShowUnits is set to -1 and PutBit is called
                        ' with 1 and 3 on VRColorMapOptions. The Else branch sets 0 and calls
                        ' PutBit with 0 and 3.
                        VisualOutput.ShowUnits = -1
                        PutBit(1, 3, VisualOutput.VRColorMapOptions)
                    Else
                        VisualOutput.ShowUnits = 0
                        PutBit(0, 3, VisualOutput.VRColorMapOptions)
                    End If

                    ' The visual report is redrawn with True and -1 so the legend change appears
                    ' at once.
                    DisplayVisualReport(True, -1)
                End If
            Case (FORMMenus.TB_VR_FONTS).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    Dim fFont As Font
                    Dim bolCancel As Boolean
                    fFont = VisualOutput.Font
                    ' FontSelectDialogGeneral receives the current visual report font and fills
                    ' fFont and bolCancel. The font is replaced only when the dialog was not
                    ' cancelled.
                    FontSelectDialogGeneral(fFont, bolCancel)

                    If Not bolCancel Then
                        VisualOutput.Font = fFont

                        ' The visual report is redrawn only after a new font was accepted.
                        DisplayVisualReport(True, -1)
                    End If
                End If
            Case (FORMMenus.TB_VR_FONT_INC).Name, (FORMMenus.TB_VR_FONT_DEC).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    If mnu_item.Name = FORMMenus.TB_VR_FONT_INC.Name Then
                        ' Growing or shrinking keeps the font family and style and changes the
                        ' size by one point. For example, a 10 pt font becomes 11 pt. A result of
                        ' zero or less makes the Font constructor throw.
                        VisualOutput.Font = New Font(VisualOutput.Font.FontFamily, VisualOutput.Font.SizeInPoints + 1, VisualOutput.Font.Style)
                    Else
                        VisualOutput.Font = New Font(VisualOutput.Font.FontFamily, VisualOutput.Font.SizeInPoints - 1, VisualOutput.Font.Style)
                    End If

                    DisplayVisualReport(True, -1)
                End If
            Case (FORMMenus.TB_OPENSPEC).Name
                ' Open Spec acts only on a single object. Exactly one pipe or junction with no
                ' annotations selected sends an Enter keypress to FORMWorkspace.FormWorkspace.
                ' Exactly one annotation with no pipes or junctions opens it for editing. Any
                ' other selection does nothing.
                If NumberSelectedJunctions + NumberSelectedPipes = 1 And NumberSelectedAnnotations = 0 Then
                    FORMWorkspace.FormWorkspace(Nothing, New System.Windows.Forms.KeyPressEventArgs(ControlChars.Cr))
                ElseIf NumberSelectedJunctions + NumberSelectedPipes = 0 And NumberSelectedAnnotations = 1 Then
                    ' SelectAnnotationArray is read at index 1, the single selected annotation.
                    EditAnnotation(1, SelectAnnotationArray(1))
                End If

            Case (FORMMenus.TB_ZOOM100).Name
                ' TB_ZOOM100 sets the workspace to 100, and the alternate button does the same for
                ' the visual report.
                DoZoom("100", FORMWorkspace.DiagramWS)
            Case (FORMMenus.TB_ZOOM100alt).Name
                DoZoom("100", FORMVisual.DiagramVR)
            Case FORMMenus.TB_ALIGN.Name
                'Do nothing
            Case FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADDREMOVE.Name
                Dim lngToolStripIndex As Integer = CType(mnu_item.UserData, Integer)
                SegmentPipes(lngToolStripIndex, FORMWorkspace.DiagramWS, SegmentCornerEnum.None)
                mnu_item.UserData = lngToolStripIndex
            Case (FORMMenus.AlternateIconsToolStripMenuItem).Name
                ' Alternate icons are handled by FORMWorkspace.
                FORMWorkspace.mnu_AlternateIconsToolStripMenuItem()
            Case (tb_ExpandAllInput).Name
                ' The expand-all buttons call AFTPanelXpand.ExpandOrCollpase on the tab panel of
                ' the model data window or the output window.
                AFTPanelXpand.ExpandOrCollpase(FORMInput.pnlTabs)
            Case (tb_ExpandAllOutput).Name
                AFTPanelXpand.ExpandOrCollpase(FORMOutput.pnlTabs)
            Case (tb_tabH).Name
            Case (tbTabV).Name
            Case (tb_tools_BandC).Name
                ' EnableMisaVoFeatures is set to the opposite of the current Checked state, and
                ' Checked is then flipped. Both end with the same new value, and every graph is
                ' cleared afterward.
                EnableMisaVoFeatures = Not tb_tools_BandC.Checked
                tb_tools_BandC.Checked = Not tb_tools_BandC.Checked

                FormGraphTabber.ClearGraphs(True)
            Case (tb_tabReset).Name
            Case (tbWrkspaceHints).Name
                ' Workspace hints are shown by FORMWorkspace.
                FORMWorkspace.ShowHints()
            Case (ToggleDockScenarioTab).Name
                ' Docking the scenario tab passes True to DockScenarioTab.
                FORMMDI.DockScenarioTab(True)
            Case (tsbPoint).Name, (ts_View_Select).Name
                ' The select tool and the pan tool switch the workspace mode to none or to pan,
                ' from either the toolbar button or the View item.
                FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
            Case (tsbPan).Name, (ts_View_Pan).Name
                FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModePan)
            Case (tb_Help_Bug).Name
        End Select
LN1:

        ' Run Model and Exit skip the menu rebuild and status refresh. Every other command that
        ' reaches here gets them, including empty cases and names that match no Case.
        LN2: If Not (mnu_item.Name = FORMMenus.tb_Analysis_RunModel.Name) And Not _
        (mnu_item.Name = FORMMenus.tb_File_exit.Name) Then
            ' The menus are rebuilt for whichever primary window is now active, which may have
            ' changed through the toolbar activation above or through a Window command.
            PRIMARY.ChangeMenus(FORMMDI.PrimaryWindowActive)
            ' The status bar object info is refreshed with False after every command that reaches
            ' this point.
            FORMMDI.UpdateStatusBarObjectInfo(False)
        End If

    End Sub
#End Region
End Class
