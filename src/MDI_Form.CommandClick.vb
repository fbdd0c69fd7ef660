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
            ' This exit and the next apply to every command, not only zoom ones. They come before
            ' the guide, animation and annotation changes below, so a blocked click leaves all of
            ' that state untouched and also skips the menu refresh at the end.
            Exit Sub
        End If

        ' While the renumber form is visible, every click is dropped in the same way.
        If FORMWorkspace.DiagramRenumber.Visible Then
            Exit Sub
        End If

        ''If the guide window is open then close it
        If FormGraphGuide Is Nothing Then
        Else
            ' The guide is closed for every command that gets past the two checks above, including
            ' ones unrelated to graphs.
            FormGraphGuide.DeactivateGuide()
        End If

        ''Stop animation when any menu is clicked
        If FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePlay Then
            ' Playback stops for any command that gets past the checks above, not only graph
            ' commands.
            FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeStop
        End If

        Dim DBGeneral As COMPDATA.WorkspaceInfo
        Dim WorkspaceViewInfoA As COMPDATA.WorkspaceInfo

        ' Any failure while finding the owner form is swallowed, so the command itself still runs
        ' with the window left as it was.
        Try


            ' Only clicks from a toolbar switch windows. Menu items, popups and calls with no
            ' CallerLink leave the active primary window as it is.
            If e.CallerLink IsNot Nothing AndAlso TypeOf e.CallerLink.Owner Is C1.Win.C1Command.C1ToolBar Then
                ' The owner form is matched by Form.Name. If FindForm returns Nothing, reading
                ' Name throws and the Catch below skips activation.
                Select Case CType(CType(e.CallerLink.Owner, C1.Win.C1Command.C1ToolBar).FindForm, Form).Name
                    Case FORMWorkspace.Name
                        ' A window is activated only when it is not already primary.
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
                            ' The graph toolbar is matched by FORMGraph's name, but the form
                            ' activated is FormGraphTabber, the same target the Window menu uses.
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
            ' The graph Label button is left out because its own branch toggles annotation mode.
            ' Clearing the mode here first would make that toggle always switch it on.
            FORMGraph.SetAnnotationMode(False)
        End If

        ' Dispatch is by Name, and Option Compare Text makes every comparison in this file
        ' case-insensitive. The first matching Case wins, so a name listed in two branches only
        ' ever runs the earlier one. Menu items and their toolbar or popup twins are listed in one
        ' Case so they share an action.
        ln: Select Case mnu_item.Name
                ''NEW MAIN MENU BAR

            Case CType(FORMMenus.tb_File, C1.Win.C1Command.C1Command).Name, FORMMenus.ts_File.Name
                FORMMDI.MNU_File()
            Case CType(FORMMenus.tb_File_new, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileNew()
            Case CType(FORMMenus.tb_File_open, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_Open).Name
                'mnu_File_Open_Click
                FORMMDI.MNU_FileOpenProject()
            Case FORMMenus.tb_File_GISImport.Name
                FORMMDI.MNU_GISShapefileImport()
            Case CType(FORMMenus.tb_File_importGraphData, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileImport()
            Case CType(FORMMenus.tb_File_save, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_Save).Name
                'mnu_File_Save_Click
                FORMMDI.MNU_FileSave()
            Case CType(FORMMenus.tb_File_saveas, C1.Win.C1Command.C1Command).Name
                'mnumnu_File_SaveAs_Click
                FORMMDI.MNU_FileSaveAs()
            Case CType(FORMMenus.tb_File_SaveInput, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileSaveOutputToFileAs()
            Case CType(FORMMenus.tb_File_saveOutput, C1.Win.C1Command.C1Command).Name
                'mnu_File_SaveOutput_Click
                FORMMDI.MNU_FileSaveOutputToFile()
            Case CType(FORMMenus.tb_File_saveoutputas, C1.Win.C1Command.C1Command).Name
                'mnu_File_SaveOutputAs_Click
                FORMMDI.MNU_FileSaveOutputToFileAs()
            Case CType(FORMMenus.tb_File_savegraphas, C1.Win.C1Command.C1Command).Name
                'mnu_File_SaveGraphAs_Click
                FORMMDI.MNU_FileSaveGraphAs()
            Case CType(FORMMenus.tb_File_savegraphdataas, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileSaveGraphData()
            Case CType(FORMMenus.tb_File_exportoutput, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileExport()
            Case CType(FORMMenus.tb_File_ExportInput, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileExportInput()
            Case CType(FORMMenus.tb_File_ExportPicture, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileExportPicture()
            Case CType(FORMMenus.tb_File_Export_PDF, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileExportPDF()
            Case CType(FORMMenus.tb_File_merge, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileMerge()
            Case CType(FORMMenus.tb_File_print, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_Print).Name
                'mnu_File_Print_Click
                FORMMDI.MNU_FilePrint()
            Case CType(FORMMenus.tb_File_PrintPreViewSpecial, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FilePrintSpecial()
            Case CType(FORMMenus.tb_File_printsetup, C1.Win.C1Command.C1Command).Name
                'mnu_File_PrintSetup_Click
                FORMMDI.MNU_FilePrintSetup()
            Case CType(FORMMenus.tb_File_startBatchRun, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileBatch()
            Case CType(FORMMenus.tb_File_BillOfMaterials, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileBill()
            Case CType(FORMMenus.tb_File_LoadBackgroundPicture, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileLoadBackgroundPicture()
            Case CType(FORMMenus.tb_File_Excel_Import, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_FileExcelImport()
            Case CType(FORMMenus.tb_File_exit, C1.Win.C1Command.C1Command).Name
                'mnu_File_Exit_Click
                FORMMDI.MNU_FileExit()
            Case CType(FORMMenus.tb_File_Previous1, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_File_Previous2, C1.Win.C1Command.C1Command).Name, _
                    CType(FORMMenus.tb_File_Previous3, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_File_Previous4, C1.Win.C1Command.C1Command).Name
                ' The history slot comes from the last character of the item name, so
                ' tb_File_Previous3 gives 3. These names must end in a single digit from 1 to 4,
                ' or the Int16 conversion fails.
                FORMMDI.MNU_FilePrevious(CType(Strings.Right(mnu_item.Name, 1), Int16))

            Case CType(FORMMenus.tb_Edit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Edit()
            Case CType(FORMMenus.tb_Edit_Undo, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Undo).Name
                FORMMDI.MNU_EditUndo()
            Case CType(FORMMenus.tb_Edit_Cut, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Cut).Name
                FORMMDI.MNU_EditCut()
            Case CType(FORMMenus.tb_Edit_Copy, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Copy).Name, (FORMMenus.tb_GR_Copy).Name, _
                    (FORMMenus.tb_VR_Copy).Name, (FORMMenus.tb_Output_Copy).Name, (FORMMenus.tb_Output_Copy).Name, (FORMMenus.tb_ModelDataCopy).Name
                FORMMDI.MNU_EditCopy()
            Case CType(FORMMenus.tb_Edit_CopyGraphics, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditCopyGraphics()
            Case CType(FORMMenus.tb_Edit_CopyData, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_GR_CopyData).Name
                FORMMDI.MNU_EditCopyGraphData()
            Case CType(FORMMenus.tb_Edit_Paste, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Paste).Name
                ' If anything fails while inspecting the caller, the paste still happens, in
                ' available space.
                Try
                    If Not IsNothing(e.CallerLink) Then
                        If Not IsNothing(e.CallerLink.Owner) And _
                            e.CallerLink.Owner Is FORMMenus.ts_Popup Then
                            ' A paste started from the workspace popup lands at the mouse
                            ' position. Any other owner places it in available space.
                            FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.MousePosition)
                        Else
                            FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                        End If
                    Else
                        ' With no CallerLink there is no owner to test, so the paste goes to
                        ' available space.
                        FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                    End If
                Catch ex As Exception
                    'Possibly caused when the user hit ctrl-v?
                    FORMMDI.MNU_EditPaste(ProcessClipStrOffsetEnum.AvailableSpace)
                End Try
            Case CType(FORMMenus.tb_Edit_Delete, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Delete).Name
                FORMMDI.MNU_EditDelete()
            Case CType(FORMMenus.tb_Edit_Duplicate, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Duplicate).Name, CType(FORMMenus.tb_P_Duplicate, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditDuplicate()
            Case CType(FORMMenus.tb_Edit_DuplicateSpecial, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditDuplicateSpecial()
            Case CType(FORMMenus.tb_Edit_CreateAnnotation, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_VR_Create_Annotation).Name
                FORMMDI.MNU_EditCreateAnnotation()
            Case CType(FORMMenus.tb_Edit_SelectAll, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectAll()
            Case CType(FORMMenus.tb_Edit_SelectLastSelection, C1.Win.C1Command.C1Command).Name
                ReloadPreviousSelection()
            Case CType(FORMMenus.tb_Edit_SelectSpecial, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectSpecial()
            Case CType(FORMMenus.tb_Edit_SFP_PipesOnly, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectPipes()
            Case CType(FORMMenus.tb_Edit_SFP_JunctionsOnly, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectJcts()
            Case CType(FORMMenus.tb_Edit_SFP_AllObjectsExcluding, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectObjects()
            Case CType(FORMMenus.tb_Edit_SFP_AllObjectsIncluding, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectObjEnds()
            Case CType(FORMMenus.tb_Edit_SelectLinkedPipes, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_SelectLinkedPipesO).Name
                FORMMDI.MNU_EditSelectLinkedPipes()
            Case CType(FORMMenus.tb_Edit_specialconditions, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_spec_cond).Name
                FORMMDI.MNU_EditSpecialConditions()

            Case CType(FORMMenus.tb_Edit_RenumberAutomatic, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditRenumber()
            Case CType(FORMMenus.tb_Edit_RenumberWizard, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditRenumberWizard()
                ' This returns at once, so the menu and status bar refresh at the end does not run
                ' for the renumber wizard.
                Exit Sub
            Case CType(FORMMenus.tb_Edit_RenumberIncrement, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditRenumberIncrement()
            Case CType(FORMMenus.tb_Edit_GlobalPipeEdit, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_GE_GlobalPipeEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditGlobalPipes()

            Case CType(FORMMenus.TB_EDIT_GLOBALJCTAREA_CHANGE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTBRANCH, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTCHECK_VALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTCOMMON, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTCONTROL_VALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTDEAD_END, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTELBOW, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTFLOW_KNOWN, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTGENCOMP, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTHEAT_EXCH, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTJET_PUMP, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTORIFICE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTPRESSURE_KNOWN, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTPUMP, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTRELIEF_VALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTRESERVOIR, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTSCREEN_LOSS, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTSEPARATOR, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTSPRAY, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTSURGE_TANK, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTTEE_AND_WYE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTTHREEWAY_VALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTVACUUM_VALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTVALVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTVENTURI, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTVOLUME_BALANCE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_EDIT_GLOBALJCTWEIR, C1.Win.C1Command.C1Command).Name, CType(TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT, C1.Win.C1Command.C1Command).Name
                ' The clicked item itself is passed on, so one handler serves every junction type
                ' and the current-type entry.
                FORMMenus.MNU_EditGlobalJunctions(mnu_item)

            Case CType(FORMMenus.tb_Edit_TransferResultsToInitial, C1.Win.C1Command.C1Command).Name, _
            (FORMMenus.tb_Output_TransferResultsToInitial).Name
                FORMMDI.MNU_EditTransfer()
            Case CType(FORMMenus.tb_Edit_clear, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditClearInitial()
            Case CType(FORMMenus.tb_Edit_SFP_PipesOnly, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectPipes()
            Case CType(FORMMenus.tb_Edit_SFP_JunctionsOnly, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectJcts()
            Case CType(FORMMenus.tb_Edit_SFP_AllObjectsExcluding, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectObjects()
            Case CType(FORMMenus.tb_Edit_SFP_AllObjectsIncluding, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_EditSelectObjEnds()
            Case CType(FORMMenus.tb_Edit_GroupSelect, C1.Win.C1Command.C1Command).Name
            Case (FORMMenus.tb_P_CustomIcon).Name, (FORMMenus.tb_Edit_CustomIcon).Name, (FORMMenus.tb_Workspace_SelectIcon).Name
                FORMMDI.MNU_Edit_SelectIcon()

            Case CType(FORMMenus.tb_View, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_View()
            Case CType(FORMMenus.tb_View_ScenarioManager, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_ScenarioManager).Name
                FORMMDI.MNU_ViewScenarioManager()
            Case CType(FORMMenus.tb_View_LastScenario, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_LastScenario).Name
                FORMMDI.MNU_ViewLastScenario()
            Case CType(FORMMenus.tb_View_GenerateDisconnectScenario, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Output_GenerateOptimizedScenario).Name
                FORMMDI.MNU_ViewOptScenario()
            Case CType((FORMMenus.tb_View_GSCManager), C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewGSCManager()
            Case CType((FORMMenus.tb_View_AnnotationManager), C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewAnnotationManager()
            Case CType((FORMMenus.tb_View_CostAppManager), C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewCostAppManager()
            Case CType((FORMMenus.tb_View_CostSummary), C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewCostSummary()
            Case CType(FORMMenus.tb_View_VisualReportControl, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_VR_Control).Name
                FORMMDI.MNU_ViewVisualReport()
            Case CType(FORMMenus.tb_View_ModelDataControl, C1.Win.C1Command.C1Command).Name, (tb_modelData).Name
                FORMMDI.MNU_ViewModelData()
            Case CType(FORMMenus.tb_View_WorkspaceSize, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewSize()
            Case CType(FORMMenus.tb_View_DisplayPipesAndJunctions, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewDisplay()
            Case (FORMMenus.tb_View_ShowMap).Name
                FORMMDIControls.tb_View_ShowMap_Click()
            Case CType(FORMMenus.tb_View_PrintFormatInput, C1.Win.C1Command.C1Command).Name, _
                (FORMMenus.tb_ModelDataPrint).Name
                FORMMDI.MNU_ViewPrintContentInput()
            Case CType(FORMMenus.tb_View_PrintFormatOutput, C1.Win.C1Command.C1Command).Name, _
            (FORMMenus.tb_Output_PrintFormatOutput).Name
                FORMMDI.MNU_ViewPrintContentOutput()
            Case CType(FORMMenus.tb_View_ShowObjectStatus, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_status).Name
                FORMMDI.MNU_ViewShowDefine()

            Case CType(FORMMenus.tb_View_ExtendedModelCheck, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewExtended(True)
            Case CType(FORMMenus.tb_View_Checklist, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_Checklist).Name
                FORMMDI.MNU_ViewChecklist()
            Case CType(FORMMenus.tb_View_ListUndefined, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_ListUndefinedObjects).Name
                FORMMDI.MNU_ViewUndefined(FORMMDI)
            Case CType(FORMMenus.tb_View_FlowTotal, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewFlowTotal()
            Case CType(FORMMenus.tb_View_Find, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Find).Name
                FORMMDI.MNU_ViewFind()
            Case CType(FORMMenus.tb_View_Last, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_LastView).Name
                FORMMDI.MNU_ViewLast()
            Case CType(FORMMenus.TB_VIEW_BOOKMARK_SET, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewSetBookmark()
            Case CType(FORMMenus.TB_VIEW_BOOKMARK_DELETE, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewDeleteBookmark()
            Case CType(FORMMenus.TB_VIEW_BOOKMARK_DELETEALL, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewDeleteAllBookmarks()
            Case CType(FORMMenus.TB_VIEW_BOOKMARK_NEXT, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewNextBookmark()
            Case CType(FORMMenus.TB_VIEW_BOOKMARK_PREVIOUS, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ViewPreviousBookmark()
            Case CType(FORMMenus.tb_View_ZoomNormal, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_View_Zoom25, C1.Win.C1Command.C1Command).Name, _
                    CType(FORMMenus.tb_View_Zoom50, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_View_Zoom75, C1.Win.C1Command.C1Command).Name, _
                    CType(FORMMenus.tb_View_ZoomFit, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_View_ZoomCustom, C1.Win.C1Command.C1Command).Name   'Definitely zoom here...
                ' Preset zooms act only on the workspace or the visual report, whichever is
                ' primary. With any other window active nothing happens. The item's UserData
                ' carries the zoom argument as text, in the same form as the "Fit" and "100"
                ' literals used further down.
                Select Case FORMMDI.PrimaryWindowActive
                    Case Is = PrimaryWindowEnum.WORKSPACE_WINDOW
                        DoZoom(mnu_item.UserData.ToString, FORMWorkspace.DiagramWS)
                    Case Is = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                        DoZoom(mnu_item.UserData.ToString, FORMVisual.DiagramVR)
                End Select
            Case CType(FORMMenus.tb_View_ZoomOut, C1.Win.C1Command.C1Command).Name
                ' This zoom-out always targets the workspace, whatever window is primary.
                DoZoom(-1, FORMWorkspace.DiagramWS)
            Case (FORMMenus.tb_Workspace_ZoomIn).Name
                'mnu_Popup_ZoomPlus_Click
                DoZoom(1, FORMWorkspace.DiagramWS)
            ' Zooming in on the visual report uses the same +1 step as the workspace.
            Case (FORMMenus.tb_VR_ZoomIn).Name
                DoZoom(1, FORMVisual.DiagramVR)
                'mnu_PopupVR_ZoomPlus_Click
            Case CType(FORMMenus.tb_View_ZoomOut, C1.Win.C1Command.C1Command).Name
                'mnu_Popup_ZoomMinus_Click
                'do nothing, top line does the deed
            Case (FORMMenus.tb_Workspace_ZoomOut).Name
                DoZoom(-1, FORMWorkspace.DiagramWS)
                'mnu_PopupVR_ZoomMinus_Click
            Case CType(FORMMenus.TB_VIEW_SHOWDATA_ALL, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_VIEW_SHOWDATA_JUNCTIONS, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_VIEW_SHOWDATA_PIPES, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_VIEW_SHOWDATA_PIPESANDJUNCTIONS, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_VIEW_SHOWDATA_GENERAL, C1.Win.C1Command.C1Command).Name
            Case CType(FORMMenus.tb_Analysis, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Analysis()
            Case CType(FORMMenus.tb_Analysis_AnalysisType, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisTime()
            Case CType(FORMMenus.tb_Analysis_Transient, C1.Win.C1Command.C1Command).Name
                ' Transient passes 2 and Steady passes 1. These values belong to
                ' MNU_AnalysisTypeIndex and do not follow menu order.
                FORMMDI.MNU_AnalysisTypeIndex(2)
            Case CType(FORMMenus.tb_Analysis_Steady, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisTypeIndex(1)
            Case CType(FORMMenus.tb_Analysis_GoalSeekControl, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisGSC()
            Case CType(FORMMenus.tb_Analysis_GSC_Ignore, C1.Win.C1Command.C1Command).Name
                ' Ignore passes 2 and Use passes 1, the same pairing as the PFA access items
                ' below.
                FORMMDI.MNU_AnalysisGSCAccessIndex(2)
            Case CType(FORMMenus.tb_Analysis_GSC_USE, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisGSCAccessIndex(1)
            Case (FORMMenus.tb_Analysis_Cost_DontCalc).Name
                ' Each cost item selects one optlevelEnum value, and the three are mutually
                ' exclusive choices.
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelNone)
            Case (FORMMenus.tb_Analysis_Cost_PumpEnergy).Name
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelDependentDesignCase)
            Case (FORMMenus.tb_Analysis_Cost_Calculate).Name
                FORMMDI.MNU_Analysis_CostCalc(optlevelEnum.optlevelCostReportOnly)
            Case (FORMMenus.tb_Analysis_AutoSize_NotUsed).Name
                ' The auto-sizing items and the NFPA items each pass 1, 2 and 3 in the order they
                ' are listed.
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
            Case CType(FORMMenus.tb_Analysis_Slurry, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisSlurry()
            Case CType((FORMMenus.ts_sm_Analysis_PFA), C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_AnalysisPFA()
            Case (FORMMenus.tb_Analysis_PFA_Ignore).Name
                FORMMDI.MNU_AnalysisPFAAccess(2)
            Case (FORMMenus.tb_Analysis_PFA_Use).Name
                FORMMDI.MNU_AnalysisPFAAccess(1)
            Case CType(FORMMenus.tb_Analysis_SolutionControl, C1.Win.C1Command.C1Command).Name
                'mnu_Analysis_Solve_Click
                FORMMDI.MNU_AnalysisSolution()
            Case CType(FORMMenus.tb_View_OutputControl, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Output_OutputControl).Name
                FORMMDI.MNU_AnalysisOutput()
            Case (tb_Common_OutputControl).Name
                FORMMDI.MNU_AnalysisOutput()
            Case CType(FORMMenus.tb_Analysis_SystemProperties, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_SystemProperties).Name
                'mnu_Analysis_Fluid_Click
                FORMMDI.MNU_AnalysisFluid()
            Case CType(FORMMenus.tb_Analysis_OptimizationControl, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_OptimizationControlO).Name
                FORMMDI.MNU_AnalysisOptimization()
            Case CType(FORMMenus.tb_Analysis_CostSettings, C1.Win.C1Command.C1Command).Name
                ' Cost settings opens the same optimization dialog as the optimization control
                ' item.
                FORMMDI.MNU_AnalysisOptimization()
            Case CType(FORMMenus.tb_Analysis_TransientControl, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Analysis_PulsationSetup).Name
                FORMMDI.MNU_AnalysisTransientControl()
            Case CType(FORMMenus.tb_Analysis_RunModel, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Common_Run).Name
                FORMMDI.MNU_AnalysisRun()
            Case (FORMMenus.tb_Analysis_ExtendedOpt).Name
                MNU_Analysis_ExtendedOpt()
            Case CType(FORMMenus.tb_Database, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Database()
            Case CType(FORMMenus.tb_Database_AddComponent, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseAdd()
            Case CType(FORMMenus.tb_Database_ComponentBrowse, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseComponent()
            Case CType(FORMMenus.tb_Database_FluidEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseFluid()
            Case CType(FORMMenus.tb_Database_MaterialEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseMaterial()
            Case CType(FORMMenus.tb_Database_InsulationEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseInsulation()
            Case CType(FORMMenus.tb_Database_Fittings_Losses, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseFittingsAndLosses()
            Case CType(FORMMenus.tb_Database_SolidsEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseSolid()
            Case CType(FORMMenus.tb_Database_DatabaseManager, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseManager()
            Case CType(FORMMenus.tb_Database_KbaseBuild, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseKbaseBuild()
            Case CType(FORMMenus.tb_Database_KbaseEdit, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseKbaseEdit()
            Case CType(FORMMenus.tb_Database_KbaseDelete, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseKbaseDelete()
            Case CType(FORMMenus.tb_Database_KbaseRead, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseKbaseRead()
            Case CType(FORMMenus.tb_Database_KbaseValidate, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseKbaseValidate()
            Case CType(FORMMenus.tb_Database_CreatedCostDB, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseCostDatabaseCreate()
            Case CType(FORMMenus.tb_Database_EnergyCost, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseEnergyCreate()
            Case CType(FORMMenus.tb_Database_ReviewContent, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseReview()
            Case CType(FORMMenus.tb_Database_Reinitialize, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DatabaseReindex()
            Case CType(FORMMenus.tb_Database_SuggestPump, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Output_SuggestPump).Name
                FORMMDI.MNU_DatabaseSuggestPump()
            Case CType(FORMMenus.tb_Arrange, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Arrange()
            Case CType(FORMMenus.tb_Arrange_PrimaryWindows, C1.Win.C1Command.C1Command).Name
            Case CType(FORMMenus.tb_Arrange_SortTables, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Output_SortOutput).Name
                FORMMDI.MNU_ArrangeSort()
            Case CType(FORMMenus.tb_Arrange_RotateIconRight, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_RotateIconsRight).Name
                FORMMDI.MNU_ArrangeRotateRight()
            Case CType(FORMMenus.tb_Arrange_RotateIconLeft, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_RotateIconsLeft).Name
                FORMMDI.MNU_ArrangeRotateLeft()
            Case CType(FORMMenus.tb_Arrange_Align, C1.Win.C1Command.C1Command).Name
            Case CType(FORMMenus.tb_Arrange_ScaleFlipWorkspace, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeScaleFlip()
            Case CType(FORMMenus.tb_Arrange_ResetLabels, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeResetLabels()
            Case CType(FORMMenus.tb_Arrange_lock, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_lock).Name
                FORMMDI.MNU_ArrangeLock()
            Case CType(FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADDREMOVE, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL, C1.Win.C1Command.C1Command).Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE).Name, CType(FORMMenus.TB_ARRANGE_SEGMENTPIPE_MANAGER, C1.Win.C1Command.C1Command).Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE).Name, (FORMMenus.Remove2).Name, (FORMMenus.Remove3).Name, (FORMMenus.Remove4).Name, (FORMMenus.Remove5).Name, (FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADD_ONE).Name, (FORMMenus.Segment2).Name, (FORMMenus.Segment3).Name, (FORMMenus.Segment4).Name, (FORMMenus.Segment5).Name, CType((FORMMenus.ts_sm_Arrange_Segments), C1.Win.C1Command.C1Command).Name
                ' UserData must hold a value convertible to Integer, and Nothing converts to 0.
                ' The value is stored back after SegmentPipes, so the item holds an Integer for
                ' the next click.
                Dim lngToolStripIndex As Integer = CType(mnu_item.UserData, Integer)
                SegmentPipes(lngToolStripIndex, FORMWorkspace.DiagramWS, SegmentCornerEnum.None)
                mnu_item.UserData = lngToolStripIndex
            Case (FORMMenus.SegmentBottom).Name
                ' The bottom and top variants both pass 1 and differ only in the corner.
                SegmentPipes(1, FORMWorkspace.DiagramWS, SegmentCornerEnum.Bottom)
            Case (FORMMenus.SegmentTop).Name
                SegmentPipes(1, FORMWorkspace.DiagramWS, SegmentCornerEnum.Top)
            Case CType(FORMMenus.tb_Arrange_ReverseDirection, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_Workspace_Reverse).Name
                FORMMDI.MNU_ArrangeReverse()
            Case (FORMMenus.tb_Arrange_SetLocationsToParent).Name
                FORMMDI.MNU_ArrangeSetLocationsToParent()
            Case (FORMMenus.TB_WindowReset).Name
                ' Each layout item passes its own ArrangeWindowsEnum value to WindowsSet.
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
            Case CType(FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangePrimarySaveOnExit()

            Case CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_Bottom, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_Center, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_left, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_Middle, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_right, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH_Top, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Center, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Left, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Middle, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Right, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS_Top, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Bottom, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Center, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Left, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Middle, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Right, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES_Top, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignLeft, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignCenter, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignRight, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignTop, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignMiddle, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_AlignBottom, C1.Win.C1Command.C1Command).Name
                Dim eAlign As WORKMOD.AlignObjectsEnum
                Dim eObjs As COMPDATA.objtypesEnum

                ' The object type is read from the item name. PIPE is tested before JUNCTION, and
                ' names with neither, such as tb_AlignLeft, act on both. Renaming an item can
                ' change what it aligns.
                If ToUpperAFT(mnu_item.Name).Contains("PIPE") Then
                    eObjs = objtypesEnum.objtypePipe
                ElseIf ToUpperAFT(mnu_item.Name).Contains("JUNCTION") Then
                    eObjs = objtypesEnum.objtypeJct
                Else
                    eObjs = objtypesEnum.objtypeBoth
                End If

                ' The direction is the first keyword found in this order, and Lefts is used when
                ' none is found. For example, TB_ARRANGE_ALIGN_PIPES_Middle aligns pipe middles
                ' and tb_AlignTop aligns the tops of both.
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

                WORKMOD.AlignObjects(eObjs, eAlign, FORMWorkspace.DiagramWS)

            Case CType(FORMMenus.tb_Arrange_RotateSelectionRight, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeRotateObjectsRight()
            Case CType(FORMMenus.tb_Arrange_RotateSelectionLeft, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeRotateObjectsLeft()
            ' Submenu headers run nothing here but still reach the menu and status bar refresh at
            ' the end.
            Case CType(FORMMenus.TB_ARRANGE_ALIGN_BOTH, C1.Win.C1Command.C1Command).Name
                'Do nothing
            Case CType(FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS, C1.Win.C1Command.C1Command).Name
                'Do nothing
            Case CType(FORMMenus.TB_ARRANGE_ALIGN_PIPES, C1.Win.C1Command.C1Command).Name
                'Do nothing
            Case CType(FORMMenus.tb_Arrange_SnaptoGrid, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeSnapTo()
                ' After snap-to-grid the workspace view settings are applied again. Show grid does
                ' the same with False as the last argument.
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, True)
            Case CType(FORMMenus.tb_Arrange_Orthogonal, C1.Win.C1Command.C1Command).Name '        'mnu_Arrange_Orthogonal_Click
                FORMMDI.MNU_ArrangeOrthogonal()
            Case (FORMMenus.tb_Arrange_Isometric).Name
                FORMMDI.MNU_ArrangeIsometric()
            Case CType(FORMMenus.tb_Arrange_OrthogonalizeSelected, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeOrthogonalizeSelected()
            Case CType(FORMMenus.tb_Arrange_FlipVertex, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeFlipVertex()
            Case CType(FORMMenus.tb_Arrange_ShowGrid, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_ArrangeShowGrid()
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, False)
            Case CType(FORMMenus.tb_Options, C1.Win.C1Command.C1Command).Name    ' 'Options_Main_Click
                FORMMDI.MNU_Options()



            Case (FORMMenus.tb_tools_Integration_Query).Name

            Case CType(FORMMenus.tb_Tools_Options, C1.Win.C1Command.C1Command).Name
                'mnu_Options_GeneralPrefs_Click
                FORMMDI.MNU_OptionsGeneral()
                DBGeneral.Initialize()
                UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, WorkspaceViewInfoA, True)

            Case (FORMMenus.tb_GR_FormatDetail).Name, _
            CType(FORMMenus.tb_Options_CustomizeGraph, C1.Win.C1Command.C1Command).Name
                'mnu_Options_Customize_Click
                FORMMDI.MNU_OptionsCustomizeGraph()
            Case (FORMMenus.tb_gr_FormatQuick).Name
                'mnu_Options_Graph_Click
                FORMGraph.MenuFormatEasy()
            Case (FORMMenus.tb_GR_SelectGraphData).Name, CType(FORMMenus.tb_View_SelectGraphData, C1.Win.C1Command.C1Command).Name
                FORMGraph.SelectGraphData()
            Case (FORMMenus.tb_GR_HotSpot).Name
                FORMMDI.MNU_OptionsHotspot()
            Case (FORMMenus.tb_GR_GraphFormatting).Name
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
                ' This is the only branch that can turn annotation mode on, because the check near
                ' the top leaves this button alone.
                FORMGraph.SetAnnotationMode(Not FORMGraph.AnnotationMode)
            Case (FORMMenus.tb_Gr_ShowJctOverlay).Name
                ' Pressed is flipped before ShowGraphToggles is called, so that call runs with the
                ' new state. The legend button below works the same way.
                tb_Gr_ShowJctOverlay.Pressed = Not tb_Gr_ShowJctOverlay.Pressed
                FORMGraph.ShowGraphToggles()
            Case (FORMMenus.tb_GR_Legend).Name
                tb_GR_Legend.Pressed = Not tb_GR_Legend.Pressed
                FORMGraph.ShowGraphToggles()
            Case (FORMMenus.tb_gr_MultiScenario).Name
                FORMMDI.GraphList.menuLoadMultiScenario()


            Case CType(FORMMenus.tb_Options_ToolbarCustomize, C1.Win.C1Command.C1Command).Name
                'mnu_options_Toolbars_custom_Click
            Case CType(FORMMenus.tb_Options_ToolbarandTooltips, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsToolbars()
            Case CType(FORMMenus.tb_Options_Highlight, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsHighlight(True)
            Case CType(FORMMenus.tb_Options_Modules, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsModules()
            Case CType(FORMMenus.tb_Options_OutputLanguage, C1.Win.C1Command.C1Command).Name
                'mnu_options_outputlanguage_Click
            Case CType(FORMMenus.tb_Options_language_English, C1.Win.C1Command.C1Command).Name
                ' The code passed to MNU_OptionsOutLanguage does not follow menu order, so keep
                ' each code paired with its language item. The user-specified item passes 99.
                FORMMDI.MNU_OptionsOutLanguage(0)
            Case CType(FORMMenus.tb_Options_language_Chinese, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(6)
            Case CType(FORMMenus.tb_Options_language_French, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(1)
            Case CType(FORMMenus.tb_Options_language_German, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(3)
            Case CType(FORMMenus.tb_Options_language_Italian, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(4)
            Case CType(FORMMenus.tb_Options_language_Japanese, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(5)
            Case CType(FORMMenus.tb_Options_language_Spanish, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(2)
            Case CType(FORMMenus.tb_Options_language_UserSpecified, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_OptionsOutLanguage(99)
            Case (FORMMenus.tb_Tools_DesignAlerts).Name
                MNU_Tools_DesignAlerts()
            Case (FORMMenus.tb_Tools_NFPAOptions).Name
                MNU_Tools_NFPAOptions()


            Case CType(FORMMenus.tb_Window, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Window()
            Case CType(FORMMenus.tb_Window_Workspace, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_ChangeWorkspaceP, C1.Win.C1Command.C1Command).Name
                ' Window items activate the form directly. Graph results go through
                ' FormGraphTabber rather than FORMGraph.
                FORMMDI.SetActiveForm(FORMWorkspace)
            Case CType(FORMMenus.tb_Window_VisualReport, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_ChangeVisualReportP, C1.Win.C1Command.C1Command).Name
                FORMMDI.SetActiveForm(FORMVisual)
            Case CType(FORMMenus.tb_Window_GraphResults, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_ChangeGraphResultsP, C1.Win.C1Command.C1Command).Name
                FORMMDI.SetActiveForm(FormGraphTabber)
            Case CType(FORMMenus.tb_Window_ModelData, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_ChangeModelDataP, C1.Win.C1Command.C1Command).Name
                FORMMDI.SetActiveForm(FORMInput)
            Case CType(FORMMenus.tb_Window_Output, C1.Win.C1Command.C1Command).Name, CType(FORMMenus.tb_ChangeOutputP, C1.Win.C1Command.C1Command).Name
                FORMMDI.SetActiveForm(FORMOutput)
            ' The primary windows header itself activates the workspace.
            Case CType(FORMMenus.ts_Primary, C1.Win.C1Command.C1Command).Name
                FORMMDI.SetActiveForm(FORMWorkspace)

            Case CType(FORMMenus.tb_Help, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Help()
            Case CType(FORMMenus.tb_Help_Contents, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpContent()
            Case CType(FORMMenus.tb_Help_Keyboard, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpKeyboard()
            Case CType(FORMMenus.tb_Help_WebHome, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpWebHome()
            Case CType(FORMMenus.tb_Help_WebSupport, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpWebSupport()
            Case CType(FORMMenus.tb_Help_WebLatest_Release, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpWebLatestRelease()
            Case (FORMMenus.tb_help_webSubscriptions).Name
                FORMMDI.MNU_HelpWebSubscriptions()
            Case CType(FORMMenus.tb_Help_OptAssistant, C1.Win.C1Command.C1Command).Name, (FORMMenus.tb_OptimizationAssistantO).Name
                'mnu_Help_OptimizationAssistant_Click
                If IsAutomatedSizingUsedAny() Then FORMMDI.MNU_HelpAppAssistant()
            Case CType(FORMMenus.tb_Help_Overview, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpOverview()
            Case CType(FORMMenus.tb_Help_HowtoOrder, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpOrder()
            Case CType(FORMMenus.tb_Help_ChangeDemoOption, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpDemoChange()
            Case CType(FORMMenus.tb_Help_About, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpAbout()
            Case (FORMMenus.tb_Help_QuickStartVideoEnglish).Name
                Dim t As Boolean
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
            Case CType(tb_Help_Examples_English, C1.Win.C1Command.C1Command).Name
                ' Both example items pass the same second argument and differ only in the unit
                ' system.
                Get_ExamplesHelp(UNITS.unitsystemEnum.unitsystemEnglish, 4001)
            Case CType(tb_Help_Examples_SI, C1.Win.C1Command.C1Command).Name
                Get_ExamplesHelp(UNITS.unitsystemEnum.unitsystemSI, 4001)
            Case (FORMMenus.tb_Help_UserGuides_Quick_Start_English).Name
                ' The guide items come in English and SI pairs that differ only in the unit system
                ' passed.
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
            Case CType(FORMMenus.tb_Help_ShowWalkThru, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpSlurryModuleGuide(unitsystemEnum.unitsystemEnglish)
            Case CType(FORMMenus.tb_Help_ShowWalkThru, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_HelpSlurryModuleGuide(unitsystemEnum.unitsystemSI)
            Case (tb_Help_UserForum).Name
                Dim webSite As String
                Dim flag As Integer
                Dim t As Boolean
                webSite = "https://forum.vendor.example/"
                flag = 1
                t = COMMON.LaunchApp(webSite, flag, False, Nothing)
            Case (tb_Help_AFTBlog).Name
                Dim webSite As String
                Dim flag As Integer
                Dim t As Boolean
                webSite = "http://www.vendor.example/blog"
                flag = 1
                t = COMMON.LaunchApp(webSite, flag, False, Nothing)

            Case CType(FORMMenus.tb_Developer, C1.Win.C1Command.C1Command).Name

            Case CType(FORMMenus.TB_DEVELOPER_PRINTINDEXES, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevIndex()
            Case CType(FORMMenus.TB_DEVELOPER_PRINTLEGS, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevLegs()
            Case CType(FORMMenus.TB_DEVELOPER_PRINTLEGTYPES, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevLegType()
            Case CType(FORMMenus.TB_DEVELOPER_EXEMODE, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Dev_EXEMode()
            Case CType(FORMMenus.TB_DEVELOPER_SOLVERERRORTRAPPING, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevErrorTrapping()
            Case CType(FORMMenus.TB_DEVELOPER_OPT_DEBUGALL, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevOptDebug()
            Case CType(FORMMenus.TB_DEVELOPER_OPT_DEBUGLINKBASIS, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevOptDebugLinkBasis()
            Case CType(FORMMenus.TB_DEVELOPER_CHANGETEETOBRANCH, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Dev_TeeBranch()
            Case CType(FORMMenus.TB_DEVELOPER_CHANGEALLTEESTOBRANCHES, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_Dev_TeeBranchAll()
            Case CType(FORMMenus.TB_DEVELOPER_HIDEDEVELOPERMENU, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevHideMenu()
            Case CType(FORMMenus.TB_DEVELOPER_LOAD_DEFAULT_TOOLBAR, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevDefaultToolbar()
            Case CType(FORMMenus.TB_DEVELOPER_PRINT_LABEL_INDEX, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevLabelIndex()
            Case CType(FORMMenus.TB_DEVELOPER_OPT_DOTPRINT, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevDOTPrint()
            Case CType(FORMMenus.TB_DEVELOPER_OPT_OPENDOTFILE, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevOpenDOTFile()
            Case CType(FORMMenus.TB_DEVELOPER_ENABLE_ALL_TB, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevEnableToolbars()
                ' This returns early like the renumber wizard and skips the final menu and status
                ' bar refresh.
                Exit Sub
            Case (FORMMenus.tb_IconRotations).Name
                FORMWorkspace.IconRotations(False)
            Case (FORMMenus.tb_IconRotationsOld).Name
                FORMWorkspace.IconRotations(True)
            Case CType(FORMMenus.TB_DEVELOPER_CLEAR_ARCHIVE, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevClearArchive()
            Case CType(FORMMenus.TB_DEVELOPER_LUMP_SELECTED_PIPES, C1.Win.C1Command.C1Command).Name
                FORMMDI.MNU_DevLumpPipes()
            Case CType(FORMMenus.tb_SHOWOP, C1.Win.C1Command.C1Command).Name
            Case CType(FORMMenus.TB_GLOBAL_EDIT, C1.Win.C1Command.C1Command).Name, (FORMMenus.TB_SHOWHEADER_OP).Name
            Case (FORMMenus.TB_ZOOMHEADER_VR).Name
                DoZoom("Fit", FORMVisual.DiagramVR)
            Case (FORMMenus.TB_ZOOMHEADER_WS).Name
                DoZoom("Fit", FORMWorkspace.DiagramWS)
            Case (FORMMenus.TB_VR_LEGEND).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    ' Checked is flipped first and then read, so the branches below follow the new
                    ' state.
                    FORMMenus.TB_VR_LEGEND.Checked = Not FORMMenus.TB_VR_LEGEND.Checked
                    If FORMMenus.TB_VR_LEGEND.Checked Then
                        ' ShowUnits uses -1 for on, the integer value of True in Visual Basic, and
                        ' 0 for off. PutBit gets 1 or 0 together with 3, so VRColorMapOptions
                        ' follows the same on or off state.
                        VisualOutput.ShowUnits = -1
                        PutBit(1, 3, VisualOutput.VRColorMapOptions)
                    Else
                        VisualOutput.ShowUnits = 0
                        PutBit(0, 3, VisualOutput.VRColorMapOptions)
                    End If

                    ' The report is redrawn so the legend change shows at once.
                    DisplayVisualReport(True, -1)
                End If
            Case (FORMMenus.TB_VR_FONTS).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    Dim fFont As Font
                    Dim bolCancel As Boolean
                    fFont = VisualOutput.Font
                    FontSelectDialogGeneral(fFont, bolCancel)

                    ' The chosen font is applied only when the dialog was not cancelled. On cancel
                    ' the report keeps its font and is not redrawn.
                    If Not bolCancel Then
                        VisualOutput.Font = fFont

                        DisplayVisualReport(True, -1)
                    End If
                End If
            ' Font size changes apply only while the visual report control command is enabled, as
            ' with the legend and font dialog items.
            Case (FORMMenus.TB_VR_FONT_INC).Name, (FORMMenus.TB_VR_FONT_DEC).Name
                If FORMMenus.tb_View_VisualReportControl.Enabled Then
                    If mnu_item.Name = FORMMenus.TB_VR_FONT_INC.Name Then
                        ' System.Drawing.Font cannot be changed once built, so a new Font is made
                        ' with the size moved by one point, for example 9 to 10. The Font
                        ' constructor rejects a size of zero or less, so decreasing from 1 point
                        ' throws an ArgumentException.
                        VisualOutput.Font = New Font(VisualOutput.Font.FontFamily, VisualOutput.Font.SizeInPoints + 1, VisualOutput.Font.Style)
                    Else
                        VisualOutput.Font = New Font(VisualOutput.Font.FontFamily, VisualOutput.Font.SizeInPoints - 1, VisualOutput.Font.Style)
                    End If

                    DisplayVisualReport(True, -1)
                End If
            Case (FORMMenus.TB_OPENSPEC).Name
                ' Exactly one pipe or junction and no annotation opens that object through the
                ' workspace Enter-key handler. Exactly one annotation and nothing else opens that
                ' annotation. Any other selection does nothing.
                If NumberSelectedJunctions + NumberSelectedPipes = 1 And NumberSelectedAnnotations = 0 Then
                    ' A Nothing sender with a carriage-return KeyPressEventArgs makes the
                    ' workspace handler act as if Enter was pressed.
                    FORMWorkspace.FormWorkspace(Nothing, New System.Windows.Forms.KeyPressEventArgs(ControlChars.Cr))
                ElseIf NumberSelectedJunctions + NumberSelectedPipes = 0 And NumberSelectedAnnotations = 1 Then
                    ' SelectAnnotationArray is read from index 1, the only selected annotation
                    ' here.
                    EditAnnotation(1, SelectAnnotationArray(1))
                End If

            Case (FORMMenus.TB_ZOOM100).Name
                DoZoom("100", FORMWorkspace.DiagramWS)
            Case (FORMMenus.TB_ZOOM100alt).Name
                DoZoom("100", FORMVisual.DiagramVR)
            Case CType(FORMMenus.TB_ALIGN, C1.Win.C1Command.C1Command).Name
                'Do nothing
            Case CType(FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADDREMOVE, C1.Win.C1Command.C1Command).Name
                Dim lngToolStripIndex As Integer = CType(mnu_item.UserData, Integer)
                SegmentPipes(lngToolStripIndex, FORMWorkspace.DiagramWS, SegmentCornerEnum.None)
                mnu_item.UserData = lngToolStripIndex
            Case (FORMMenus.AlternateIconsToolStripMenuItem).Name
                FORMWorkspace.mnu_AlternateIconsToolStripMenuItem()
            Case (tb_ExpandAllInput).Name
                AFTPanelXpand.ExpandOrCollpase(FORMInput.pnlTabs)
            Case (tb_ExpandAllOutput).Name
                AFTPanelXpand.ExpandOrCollpase(FORMOutput.pnlTabs)
            Case (tb_tabH).Name
            Case (tbTabV).Name
            Case (tb_tools_BandC).Name
                ' The flag is set from the state before the toggle, so after the next line the
                ' flag and the checkmark hold the same new value. The graphs are then cleared.
                EnableMisaVoFeatures = Not tb_tools_BandC.Checked
                tb_tools_BandC.Checked = Not tb_tools_BandC.Checked

                FormGraphTabber.ClearGraphs(True)
            Case (tb_tabReset).Name
            Case (tbWrkspaceHints).Name
                FORMWorkspace.ShowHints()
            Case (ToggleDockScenarioTab).Name
                FORMMDI.DockScenarioTab(True)
            Case (tsbPoint).Name, (ts_View_Select).Name
                ' The select and pan buttons, from either toolbar, set the workspace mode no
                ' matter which window is primary.
                FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
            Case (tsbPan).Name, (ts_View_Pan).Name
                FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModePan)
            Case (tb_Help_Bug).Name
        End Select
LN1:

        ' Running the model and exiting skip this refresh. Every other branch that gets here, the
        ' empty ones included, rebuilds the menus for whichever window is primary now. That window
        ' may have changed at the top of this method or in a window branch.
        LN2: If Not (mnu_item.Name = CType(FORMMenus.tb_Analysis_RunModel, C1.Win.C1Command.C1Command).Name) And Not _
        (mnu_item.Name = CType(FORMMenus.tb_File_exit, C1.Win.C1Command.C1Command).Name) Then
            ' ChangeMenus receives the primary window as it stands after the command, so a switch
            ' made above is reflected in the menus.
            PRIMARY.ChangeMenus(FORMMDI.PrimaryWindowActive)
            FORMMDI.UpdateStatusBarObjectInfo(False)
        End If

    End Sub
#End Region
End Class
