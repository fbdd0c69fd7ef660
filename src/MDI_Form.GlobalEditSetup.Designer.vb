Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_Previous4)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_SmartPlant)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_importGraphData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_exit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_BillOfMaterials)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_saveOutput)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_ExportInput)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_savegraphas)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_saveoutputas)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_SaveInput)
        Me.C1CommandHolder1.Commands.Add(Me.ts_File)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_savegraphdataas)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_exportoutput)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_ExportForce)
        Me.C1CommandHolder1.Commands.Add(Me.TB_File_ExportForceFileCaesar)
        Me.C1CommandHolder1.Commands.Add(Me.TB_File_ExportForceFileTriflex)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_merge)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_startBatchRun)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GR_GraphFormatting)
        Me.C1CommandHolder1.Commands.Add(Me.tb_tool_ShowELicenseStatus)
        Me.C1CommandHolder1.Commands.Add(Me.tb_tool_KeepNetworkLicenseCheckedOut)
        Me.C1CommandHolder1.Commands.Add(Me.tb_WindowHorz3)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_CostSummary)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_AnnotationManager)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_CostAppManager)
        Me.C1CommandHolder1.Commands.Add(Me.tb_MoveToGroup)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_SectionPipes)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_hid)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Optimization)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_PipeParameters)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_PumpParameters)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_ControlValveParameters)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_GeneralJunctionParameters)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_Linking)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_ColorLinks)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Sizing_Summary)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_NUDGE_UP)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Database)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_AddComponent)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_ComponentBrowse)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_FluidEdit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_MaterialEdit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_InsulationEdit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_Fittings_Losses)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_SolidsEdit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_CreatedCostDB)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_EnergyCost)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Database_Kbase)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KbaseBuild)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KbaseEdit)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KbaseRead)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KbaseValidate)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KbaseDelete)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_SuggestPump)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_DatabaseManager)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_ReviewContent)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_Reinitialize)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Configure)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ScenarioManager)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_LastScenario)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_GenerateDisconnectScenario)
        Me.C1CommandHolder1.Commands.Add(Me.tb_tools_Integration_Query)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_OutputControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_PrintFormatOutput)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ModelDataControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_PrintFormatInput)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_SelectGraphData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_VisualReportControl)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Help)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Contents)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Quick_Start)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Quick_Start_English)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Quick_Start_SI)
        Me.C1CommandHolder1.Commands.Add(Me.ts_quickstartvideo)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_QuickStartVideoEnglish)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_QuickStartVideoSI)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_OptAssistant)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Waterhammer_Assistant)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Keyboard)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Overview)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_HowtoOrder)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_ChangeDemoOption)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Examples)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Examples_English)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Examples_SI)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_VideoTutorial)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_TechnicalSeminars)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_FlowExpertPackage)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_WebHome)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_WebSupport)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_Bug)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_WebLatest_Release)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_ContactInformation)
        Me.C1CommandHolder1.Commands.Add(Me.tb_help_webSubscriptions)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Arrange)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Arrange_Primary_Windows)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_SortTables)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_RotateIconRight)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_RotateIconLeft)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_RotateSelectionRight)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_RotateSelectionLeft)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Arrange_Objects)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_SnaptoGrid)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_ShowGrid)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_Orthogonal)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_OrthogonalizeSelected)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_FlipVertex)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_ScaleFlipWorkspace)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_SetLocationsToParent)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_ResetLabels)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_lock)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_ReverseDirection)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Analysis)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_Type)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Steady)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Transient)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_GSC)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_GSC_Ignore)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_GSC_USE)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_CostCalc)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Cost_DontCalc)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Cost_PumpEnergy)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Cost_Calculate)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_Slurry)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Slurry_Settling)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Slurry_Disable)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_SolutionControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_SystemProperties)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Section)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_CostSettings)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_GSCManager)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_TransientControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_OptimizationControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_RunModel)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_NUDGE_LEFT)
        Me.C1CommandHolder1.Commands.Add(Me.ts_View)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_Last)
        Me.C1CommandHolder1.Commands.Add(Me.ts_View_Select)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ShowMap)
        Me.C1CommandHolder1.Commands.Add(Me.ts_View_Pan)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ShowObjectStatus)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ListUndefined)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ExtendedModelCheck)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_Checklist)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Options_Highlight)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_View_Bookmarks)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_BOOKMARK_SET)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_BOOKMARK_DELETE)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_BOOKMARK_DELETEALL)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_BOOKMARK_NEXT)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_BOOKMARK_PREVIOUS)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_Find)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_NUDGE_RIGHT)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_NUDGE_DOWN)
        Me.C1CommandHolder1.Commands.Add(Me.ts_Developer)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_PRINTINDEXES)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_PRINT_LABEL_INDEX)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_PRINTLEGS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_PRINTLEGTYPES)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_EXEMODE)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_SOLVERERRORTRAPPING)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_OPT_DOTPRINT)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_OPT_OPENDOTFILE)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_OPT_DEBUGLINKBASIS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_OPT_DEBUGALL)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_HIDEDEVELOPERMENU)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_LOAD_DEFAULT_TOOLBAR)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_ENABLE_ALL_TB)
        Me.C1CommandHolder1.Commands.Add(Me.tb_IconRotations)
        Me.C1CommandHolder1.Commands.Add(Me.tb_IconRotationsOld)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_CHANGETEETOBRANCH)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_CHANGEALLTEESTOBRANCHES)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_INCREMENT_PIPEJCT_NUMBERS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_LUMP_SELECTED_PIPES)
        Me.C1CommandHolder1.Commands.Add(Me.TB_DEVELOPER_CLEAR_ARCHIVE)
        Me.C1CommandHolder1.Commands.Add(Me.BreakToCodeToolStripMenuItem)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox10)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox11)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox09)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox14)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox12)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox08)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox13)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox02)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox07)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox03)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox01)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox06)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox04)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox15)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox05)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox26)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox16)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox27)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox25)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox30)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox28)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox24)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox29)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox18)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox23)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox19)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox17)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox22)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox20)
        Me.C1CommandHolder1.Commands.Add(Me.toolboxAnnotation)
        Me.C1CommandHolder1.Commands.Add(Me.IMGToolBox21)
        Me.C1CommandHolder1.Commands.Add(Me.ToolBoxZoom)
        Me.C1CommandHolder1.Commands.Add(Me.ToolboxSelection)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ZOOMHEADER_VR)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Options)
        Me.C1CommandHolder1.Commands.Add(Me.tb_VR_ZoomIn)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Window)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange)
        Me.C1CommandHolder1.Commands.Add(Me.ToolBoxPipe)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Developer)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ZOOM100alt)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Edit)
        Me.C1CommandHolder1.Commands.Add(Me.AlternateIconsToolStripMenuItem)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_NewGroup)
        Me.C1CommandHolder1.Commands.Add(Me.mnuAddRemoveButtons)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_AddNewGroup)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_MovetoGroup)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LoadInNewTab)
        Me.C1CommandHolder1.Commands.Add(Me.ts_GraphList)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Common_OutputControl)
        Me.C1CommandHolder1.Commands.Add(Me.Remove2)
        Me.C1CommandHolder1.Commands.Add(Me.RemoveSegment)
        Me.C1CommandHolder1.Commands.Add(Me.Remove3)
        Me.C1CommandHolder1.Commands.Add(Me.Remove4)
        Me.C1CommandHolder1.Commands.Add(Me.Remove5)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_SEGMENTPIPE_REMOVE)
        Me.C1CommandHolder1.Commands.Add(Me.mnuCustomizeLink)
        Me.C1CommandHolder1.Commands.Add(Me.mnuToolbarsOnTabs)
        Me.C1CommandHolder1.Commands.Add(Me.tb_InputExpandTabs)
        Me.C1CommandHolder1.Commands.Add(Me.mnuStyles)
        Me.C1CommandHolder1.Commands.Add(Me.tb_)
        Me.C1CommandHolder1.Commands.Add(Me.tb_bug)
        Me.C1CommandHolder1.Commands.Add(Me.SegmentTopRight)
        Me.C1CommandHolder1.Commands.Add(Me.cmIcon)
        Me.C1CommandHolder1.Commands.Add(Me.IconSpecial)
        Me.C1CommandHolder1.Commands.Add(Me.SegmentTopLeft)
        Me.C1CommandHolder1.Commands.Add(Me.IconDefault)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_AnalysisType)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_GoalSeekControl)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_Slurry)
        Me.C1CommandHolder1.Commands.Add(Me.TB_WindowVert3)
        Me.C1CommandHolder1.Commands.Add(Me.ToggleDockScenarioTab)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GE_GlobalJunctionEditGEM)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_SEGMENTPIPE_ADD)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_SEGMENTPIPE_MANAGER)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_PrimaryWindows)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_Align)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_Nudge)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_SEGMENTPIPE_ADDREMOVE)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_ALIGN_BOTH)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_ALIGN_JUNCTIONS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_ARRANGE_ALIGN_PIPES)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_User_Guides)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Standard)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Standard_English)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Standard_SI)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Modules)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Modules_English)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_Modules_SI)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_SlurryModules)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_SlurryModules_English)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserGuides_SlurryModules_SI)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Database_KBase)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ZoomIn)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ZoomOut)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_WorkspaceSize)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_DisplayPipesAndJunctions)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ZoomCustom)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_View_Show)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_SHOWDATA_ALL)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_SHOWDATA_PIPESANDJUNCTIONS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_SHOWDATA_PIPES)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_SHOWDATA_JUNCTIONS)
        Me.C1CommandHolder1.Commands.Add(Me.TB_VIEW_SHOWDATA_GENERAL)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_FlowTotal)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_Zoom)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_ShowData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_View_Bookmark)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_ExtendedOpt)
        Me.C1CommandHolder1.Commands.Add(Me.TestCommand)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_AutoSize)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_AutoSize_SinglePipeline)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_AutoSize_Network)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_AutoSize_NotUsed)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Tools_DesignAlerts)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_GISImport)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LoadSetsSame)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LoadAllInSameGraph)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GroupSaveLayout)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LoadGroupLayout)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GroupLoadLayout)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_NFPAConfig)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_NFPAConfig_Hide)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_NFPAConfig_Quick)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_NFPAConfig_Exhaustive)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Tools_NFPAOptions)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphSetCopy)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphMoveUp)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphMoveDown)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_PrintAll)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphFromWorkspace)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GFWProfile)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GFWXTS)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GFWTransientPipe)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GFWTransientJunction)
        Me.C1CommandHolder1.Commands.Add(Me.tb_File_PrintNFPA)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_NFPAConfig_Disabled)
        Me.C1CommandHolder1.Commands.Add(Me.TB_EDIT_GLOBALJCTTURBINE)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FolderLoad)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FolderLoadMenu)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Gr_LoadSetsInNewTabs)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphDeleteItems)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_KeepLayout)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ResetLayout)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FolderCloseItems)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Arrange_Isometric)
        Me.C1CommandHolder1.Commands.Add(Me.ts_sm_Analysis_PFA)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_PFA_Ignore)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_PFA_Use)
        Me.C1CommandHolder1.Commands.Add(Me.tb_ExportExcel)
        Me.C1CommandHolder1.Commands.Add(Me.tb_ExcelForm)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Analysis_PulsationSetup)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_UserForum)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Help_AFTBlog)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Optimization_OpenSizePanel)
        Me.C1CommandHolder1.Commands.Add(Me.tb_tools_BandC)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_MultiScenario)
        Me.C1CommandHolder1.Owner = Me

        '
        'tb_Workspace_Paste
        '
        Me.tb_Workspace_Paste.Image = My.Resources.Resources.aft16_Paste
        Me.tb_Workspace_Paste.Name = "tb_Workspace_Paste"
        Me.tb_Workspace_Paste.ShortcutText = ""
        Me.tb_Workspace_Paste.Text = "&Paste"
        '
        'tb_GR_SelectGraphData
        '
        Me.tb_GR_SelectGraphData.Image = My.Resources.Resources.aft16_table_edit
        Me.tb_GR_SelectGraphData.Name = "tb_GR_SelectGraphData"
        Me.tb_GR_SelectGraphData.ShortcutText = ""
        Me.tb_GR_SelectGraphData.Text = "Select &Graph Parameters..."
        '
        'tb_gr_FormatQuick
        '
        Me.tb_gr_FormatQuick.Image = My.Resources.Resources.aft16_chart_line_edit
        Me.tb_gr_FormatQuick.Name = "tb_gr_FormatQuick"
        Me.tb_gr_FormatQuick.ShortcutText = ""
        Me.tb_gr_FormatQuick.Text = "&Quick Graph Formatting"
        '
        'tb_gr_Create
        '
        Me.tb_gr_Create.Image = My.Resources.Resources.aft16_chart_bar_add
        Me.tb_gr_Create.Name = "tb_gr_Create"
        Me.tb_gr_Create.ShortcutText = ""
        Me.tb_gr_Create.Text = "Add Graph To List"
        '
        'tb_gr_save
        '
        Me.tb_gr_save.Image = My.Resources.Resources.aft16_Chart_Save
        Me.tb_gr_save.Name = "tb_gr_save"
        Me.tb_gr_save.ShortcutText = ""
        Me.tb_gr_save.Text = "Update Graph"
        '
        'tb_gr_Load
        '
        Me.tb_gr_Load.Image = My.Resources.Resources.aft16_GraphLoadTab
        Me.tb_gr_Load.Name = "tb_gr_Load"
        Me.tb_gr_Load.ShortcutText = ""
        Me.tb_gr_Load.Text = "Load Graph Item in Current Tab"
        '
        'tb_Gr_Rename
        '
        Me.tb_Gr_Rename.Image = My.Resources.Resources.aft16_Label_Rename
        Me.tb_Gr_Rename.Name = "tb_Gr_Rename"
        Me.tb_Gr_Rename.ShortcutText = ""
        Me.tb_Gr_Rename.Text = "Rename Graph Item"
        '
        'tb_gr_delete
        '
        Me.tb_gr_delete.Image = My.Resources.Resources.aft16_Delete
        Me.tb_gr_delete.Name = "tb_gr_delete"
        Me.tb_gr_delete.ShortcutText = ""
        Me.tb_gr_delete.Text = "Delete Graph Item"
        '
        'tb_modelData
        '
        Me.tb_modelData.Image = My.Resources.Resources.aft16_Notebook_Blue_Edit
        Me.tb_modelData.Name = "tb_modelData"
        Me.tb_modelData.ShortcutText = ""
        Me.tb_modelData.Text = "Model Data Control..."
        Me.tb_modelData.ToolTipText = "Model Data Control"
        '
        'ts_Edit_Global
        '
        Me.ts_Edit_Global.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_GE_GlobalPipeEditlink, Me.tb_GE_GlobalJunctionEditGEMlink})
        Me.ts_Edit_Global.DropDown = True
        Me.ts_Edit_Global.HideNonRecentLinks = False
        Me.ts_Edit_Global.Image = My.Resources.Resources.aft16_globaledit
        Me.ts_Edit_Global.Name = "ts_Edit_Global"
        Me.ts_Edit_Global.ShortcutText = ""
        Me.ts_Edit_Global.ShowToolTips = True
        Me.ts_Edit_Global.Text = "Global Edit"
        '
        'tb_GE_GlobalPipeEditlink
        '
        Me.tb_GE_GlobalPipeEditlink.Command = Me.tb_GE_GlobalPipeEdit
        '
        'tb_GE_GlobalPipeEdit
        '
        Me.tb_GE_GlobalPipeEdit.Name = "tb_GE_GlobalPipeEdit"
        Me.tb_GE_GlobalPipeEdit.ShortcutText = ""
        Me.tb_GE_GlobalPipeEdit.Text = "&Global Pipe Edit..."
        '
        'tb_GE_GlobalJunctionEditGEMlink
        '
        Me.tb_GE_GlobalJunctionEditGEMlink.Command = Me.ts_sm_Edit_Global_Junction
        '
        'ts_sm_Edit_Global_Junction
        '
        Me.ts_sm_Edit_Global_Junction.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENTlink, Me.TB_EDIT_GLOBALJCTAREA_CHANGElink, Me.TB_EDIT_GLOBALJCTFLOW_KNOWNlink, Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWNlink, Me.TB_EDIT_GLOBALJCTELBOWlink, Me.TB_EDIT_GLOBALJCTBRANCHlink, Me.TB_EDIT_GLOBALJCTCHECK_VALVElink, Me.TB_EDIT_GLOBALJCTCONTROL_VALVElink, Me.TB_EDIT_GLOBALJCTDEAD_ENDlink, Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATORLINK, Me.TB_EDIT_GLOBALJCTGENCOMPlink, Me.TB_EDIT_GLOBALJCTHEAT_EXCHlink, Me.TB_EDIT_GLOBALJCTJET_PUMPlink, Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATORlink, Me.TB_EDIT_GLOBALJCTORIFICElink, Me.TB_EDIT_GLOBALJCTPUMPlink, Me.TB_EDIT_GLOBALJCTRELIEF_VALVElink, Me.TB_EDIT_GLOBALJCTRESERVOIRlink, Me.TB_EDIT_GLOBALJCTSCREEN_LOSSlink, Me.TB_EDIT_GLOBALJCTSEPARATORlink, Me.TB_EDIT_GLOBALJCTSPRAYlink, Me.TB_EDIT_GLOBALJCTSURGE_TANKlink, Me.TB_EDIT_GLOBALJCTTEE_AND_WYElink, Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVElink, Me.TB_EDIT_GLOBALJCTTURBINElink, Me.TB_EDIT_GLOBALJCTVACUUM_VALVElink, Me.TB_EDIT_GLOBALJCTVALVElink, Me.TB_EDIT_GLOBALJCTVENTURIlink, Me.TB_EDIT_GLOBALJCTVOLUME_BALANCElink, Me.TB_EDIT_GLOBALJCTWEIRlink, Me.TB_EDIT_GLOBALJCTCOMMONlink})
        Me.ts_sm_Edit_Global_Junction.HideNonRecentLinks = False
        Me.ts_sm_Edit_Global_Junction.Name = "ts_sm_Edit_Global_Junction"
        Me.ts_sm_Edit_Global_Junction.ShortcutText = ""
        Me.ts_sm_Edit_Global_Junction.Text = "Global &Junction Edit"
        '
        'TB_EDIT_GLOBALJUNCTIONEDIT_CURRENTlink
        '
        Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENTlink.Command = Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT
        '
        'TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT
        '
        Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.Name = "TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT"
        Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.ShortcutText = ""
        Me.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.Text = "Currentl&y Selected..."
        '
        'TB_EDIT_GLOBALJCTAREA_CHANGElink
        '
        Me.TB_EDIT_GLOBALJCTAREA_CHANGElink.Command = Me.TB_EDIT_GLOBALJCTAREA_CHANGE
        Me.TB_EDIT_GLOBALJCTAREA_CHANGElink.SortOrder = 1
        '
        'TB_EDIT_GLOBALJCTAREA_CHANGE
        '
        Me.TB_EDIT_GLOBALJCTAREA_CHANGE.DropDown = True
        Me.TB_EDIT_GLOBALJCTAREA_CHANGE.Name = "TB_EDIT_GLOBALJCTAREA_CHANGE"
        Me.TB_EDIT_GLOBALJCTAREA_CHANGE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTAREA_CHANGE.Text = "Area Chan&ges..."
        '
        'TB_EDIT_GLOBALJCTFLOW_KNOWNlink
        '
        Me.TB_EDIT_GLOBALJCTFLOW_KNOWNlink.Command = Me.TB_EDIT_GLOBALJCTFLOW_KNOWN
        Me.TB_EDIT_GLOBALJCTFLOW_KNOWNlink.SortOrder = 2
        '
        'TB_EDIT_GLOBALJCTFLOW_KNOWN
        '
        Me.TB_EDIT_GLOBALJCTFLOW_KNOWN.Name = "TB_EDIT_GLOBALJCTFLOW_KNOWN"
        Me.TB_EDIT_GLOBALJCTFLOW_KNOWN.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTFLOW_KNOWN.Text = "Assigned &Flows..."
        '
        'TB_EDIT_GLOBALJCTPRESSURE_KNOWNlink
        '
        Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWNlink.Command = Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWN
        Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWNlink.SortOrder = 3
        '
        'TB_EDIT_GLOBALJCTPRESSURE_KNOWN
        '
        Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWN.Name = "TB_EDIT_GLOBALJCTPRESSURE_KNOWN"
        Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWN.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTPRESSURE_KNOWN.Text = "&Assigned Pressures..."
        '
        'TB_EDIT_GLOBALJCTELBOWlink
        '
        Me.TB_EDIT_GLOBALJCTELBOWlink.Command = Me.TB_EDIT_GLOBALJCTELBOW
        Me.TB_EDIT_GLOBALJCTELBOWlink.SortOrder = 4
        '
        'TB_EDIT_GLOBALJCTELBOW
        '
        Me.TB_EDIT_GLOBALJCTELBOW.Name = "TB_EDIT_GLOBALJCTELBOW"
        Me.TB_EDIT_GLOBALJCTELBOW.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTELBOW.Text = "&Bends..."
        '
        'TB_EDIT_GLOBALJCTBRANCHlink
        '
        Me.TB_EDIT_GLOBALJCTBRANCHlink.Command = Me.TB_EDIT_GLOBALJCTBRANCH
        Me.TB_EDIT_GLOBALJCTBRANCHlink.SortOrder = 5
        '
        'TB_EDIT_GLOBALJCTBRANCH
        '
        Me.TB_EDIT_GLOBALJCTBRANCH.Name = "TB_EDIT_GLOBALJCTBRANCH"
        Me.TB_EDIT_GLOBALJCTBRANCH.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTBRANCH.Text = "Branc&hes..."
        '
        'TB_EDIT_GLOBALJCTCHECK_VALVElink
        '
        Me.TB_EDIT_GLOBALJCTCHECK_VALVElink.Command = Me.TB_EDIT_GLOBALJCTCHECK_VALVE
        Me.TB_EDIT_GLOBALJCTCHECK_VALVElink.SortOrder = 6
        '
        'TB_EDIT_GLOBALJCTCHECK_VALVE
        '
        Me.TB_EDIT_GLOBALJCTCHECK_VALVE.Name = "TB_EDIT_GLOBALJCTCHECK_VALVE"
        Me.TB_EDIT_GLOBALJCTCHECK_VALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTCHECK_VALVE.Text = "Chec&k Valves..."
        '
        'TB_EDIT_GLOBALJCTCONTROL_VALVElink
        '
        Me.TB_EDIT_GLOBALJCTCONTROL_VALVElink.Command = Me.TB_EDIT_GLOBALJCTCONTROL_VALVE
        Me.TB_EDIT_GLOBALJCTCONTROL_VALVElink.SortOrder = 7
        '
        'TB_EDIT_GLOBALJCTCONTROL_VALVE
        '
        Me.TB_EDIT_GLOBALJCTCONTROL_VALVE.Name = "TB_EDIT_GLOBALJCTCONTROL_VALVE"
        Me.TB_EDIT_GLOBALJCTCONTROL_VALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTCONTROL_VALVE.Text = "&Control Valves..."
        '
        'TB_EDIT_GLOBALJCTDEAD_ENDlink
        '
        Me.TB_EDIT_GLOBALJCTDEAD_ENDlink.Command = Me.TB_EDIT_GLOBALJCTDEAD_END
        Me.TB_EDIT_GLOBALJCTDEAD_ENDlink.SortOrder = 8
        '
        'TB_EDIT_GLOBALJCTDEAD_END
        '
        Me.TB_EDIT_GLOBALJCTDEAD_END.Name = "TB_EDIT_GLOBALJCTDEAD_END"
        Me.TB_EDIT_GLOBALJCTDEAD_END.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTDEAD_END.Text = "&Dead Ends..."
        '
        'TB_EDIT_GLOBALJCTGAS_ACCUMULATORLINK
        '
        Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATORLINK.Command = Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR
        Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATORLINK.SortOrder = 9
        '
        'TB_EDIT_GLOBALJCTGAS_ACCUMULATOR
        '
        Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.Name = "TB_EDIT_GLOBALJCTGAS_ACCUMULATOR"
        Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.Text = "Gas Accu&mulators..."
        '
        'TB_EDIT_GLOBALJCTGENCOMPlink
        '
        Me.TB_EDIT_GLOBALJCTGENCOMPlink.Command = Me.TB_EDIT_GLOBALJCTGENCOMP
        Me.TB_EDIT_GLOBALJCTGENCOMPlink.SortOrder = 10
        '
        'TB_EDIT_GLOBALJCTGENCOMP
        '
        Me.TB_EDIT_GLOBALJCTGENCOMP.Name = "TB_EDIT_GLOBALJCTGENCOMP"
        Me.TB_EDIT_GLOBALJCTGENCOMP.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTGENCOMP.Text = "Ge&neral Components..."
        '
        'TB_EDIT_GLOBALJCTHEAT_EXCHlink
        '
        Me.TB_EDIT_GLOBALJCTHEAT_EXCHlink.Command = Me.TB_EDIT_GLOBALJCTHEAT_EXCH
        Me.TB_EDIT_GLOBALJCTHEAT_EXCHlink.SortOrder = 11
        '
        'TB_EDIT_GLOBALJCTHEAT_EXCH
        '
        Me.TB_EDIT_GLOBALJCTHEAT_EXCH.Name = "TB_EDIT_GLOBALJCTHEAT_EXCH"
        Me.TB_EDIT_GLOBALJCTHEAT_EXCH.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTHEAT_EXCH.Text = "Heat E&xchangers..."
        '
        'TB_EDIT_GLOBALJCTJET_PUMPlink
        '
        Me.TB_EDIT_GLOBALJCTJET_PUMPlink.Command = Me.TB_EDIT_GLOBALJCTJET_PUMP
        Me.TB_EDIT_GLOBALJCTJET_PUMPlink.SortOrder = 12
        '
        'TB_EDIT_GLOBALJCTJET_PUMP
        '
        Me.TB_EDIT_GLOBALJCTJET_PUMP.Name = "TB_EDIT_GLOBALJCTJET_PUMP"
        Me.TB_EDIT_GLOBALJCTJET_PUMP.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTJET_PUMP.Text = "&Jet Pumps..."
        '
        'TB_EDIT_GLOBALJCTLIQUID_ACCUMULATORlink
        '
        Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATORlink.Command = Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR
        Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATORlink.SortOrder = 13
        '
        'TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR
        '
        Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.Name = "TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR"
        Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.Text = "Li&quid Accumulators..."
        '
        'TB_EDIT_GLOBALJCTORIFICElink
        '
        Me.TB_EDIT_GLOBALJCTORIFICElink.Command = Me.TB_EDIT_GLOBALJCTORIFICE
        Me.TB_EDIT_GLOBALJCTORIFICElink.SortOrder = 14
        '
        'TB_EDIT_GLOBALJCTORIFICE
        '
        Me.TB_EDIT_GLOBALJCTORIFICE.Name = "TB_EDIT_GLOBALJCTORIFICE"
        Me.TB_EDIT_GLOBALJCTORIFICE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTORIFICE.Text = "Ori&fices..."
        '
        'TB_EDIT_GLOBALJCTPUMPlink
        '
        Me.TB_EDIT_GLOBALJCTPUMPlink.Command = Me.TB_EDIT_GLOBALJCTPUMP
        Me.TB_EDIT_GLOBALJCTPUMPlink.SortOrder = 15
        '
        'TB_EDIT_GLOBALJCTPUMP
        '
        Me.TB_EDIT_GLOBALJCTPUMP.Name = "TB_EDIT_GLOBALJCTPUMP"
        Me.TB_EDIT_GLOBALJCTPUMP.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTPUMP.Text = "&Pumps..."
        '
        'TB_EDIT_GLOBALJCTRELIEF_VALVElink
        '
        Me.TB_EDIT_GLOBALJCTRELIEF_VALVElink.Command = Me.TB_EDIT_GLOBALJCTRELIEF_VALVE
        Me.TB_EDIT_GLOBALJCTRELIEF_VALVElink.SortOrder = 16
        '
        'TB_EDIT_GLOBALJCTRELIEF_VALVE
        '
        Me.TB_EDIT_GLOBALJCTRELIEF_VALVE.Name = "TB_EDIT_GLOBALJCTRELIEF_VALVE"
        Me.TB_EDIT_GLOBALJCTRELIEF_VALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTRELIEF_VALVE.Text = "&Relief Valves..."
        '
        'TB_EDIT_GLOBALJCTRESERVOIRlink
        '
        Me.TB_EDIT_GLOBALJCTRESERVOIRlink.Command = Me.TB_EDIT_GLOBALJCTRESERVOIR
        Me.TB_EDIT_GLOBALJCTRESERVOIRlink.SortOrder = 17
        '
        'TB_EDIT_GLOBALJCTRESERVOIR
        '
        Me.TB_EDIT_GLOBALJCTRESERVOIR.Name = "TB_EDIT_GLOBALJCTRESERVOIR"
        Me.TB_EDIT_GLOBALJCTRESERVOIR.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTRESERVOIR.Text = "R&eservoirs..."
        '
        'TB_EDIT_GLOBALJCTSCREEN_LOSSlink
        '
        Me.TB_EDIT_GLOBALJCTSCREEN_LOSSlink.Command = Me.TB_EDIT_GLOBALJCTSCREEN_LOSS
        Me.TB_EDIT_GLOBALJCTSCREEN_LOSSlink.SortOrder = 18
        '
        'TB_EDIT_GLOBALJCTSCREEN_LOSS
        '
        Me.TB_EDIT_GLOBALJCTSCREEN_LOSS.Name = "TB_EDIT_GLOBALJCTSCREEN_LOSS"
        Me.TB_EDIT_GLOBALJCTSCREEN_LOSS.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTSCREEN_LOSS.Text = "&Screens..."
        '
        'TB_EDIT_GLOBALJCTSEPARATORlink
        '
        Me.TB_EDIT_GLOBALJCTSEPARATORlink.Command = Me.TB_EDIT_GLOBALJCTSEPARATOR
        Me.TB_EDIT_GLOBALJCTSEPARATORlink.SortOrder = 19
        '
        'TB_EDIT_GLOBALJCTSEPARATOR
        '
        Me.TB_EDIT_GLOBALJCTSEPARATOR.Name = "TB_EDIT_GLOBALJCTSEPARATOR"
        Me.TB_EDIT_GLOBALJCTSEPARATOR.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTSEPARATOR.Text = "&Separators..."
        '
        'TB_EDIT_GLOBALJCTSPRAYlink
        '
        Me.TB_EDIT_GLOBALJCTSPRAYlink.Command = Me.TB_EDIT_GLOBALJCTSPRAY
        Me.TB_EDIT_GLOBALJCTSPRAYlink.SortOrder = 20
        '
        'TB_EDIT_GLOBALJCTSPRAY
        '
        Me.TB_EDIT_GLOBALJCTSPRAY.Name = "TB_EDIT_GLOBALJCTSPRAY"
        Me.TB_EDIT_GLOBALJCTSPRAY.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTSPRAY.Text = "S&pray Discharges..."
        '
        'TB_EDIT_GLOBALJCTSURGE_TANKlink
        '
        Me.TB_EDIT_GLOBALJCTSURGE_TANKlink.Command = Me.TB_EDIT_GLOBALJCTSURGE_TANK
        Me.TB_EDIT_GLOBALJCTSURGE_TANKlink.SortOrder = 21
        '
        'TB_EDIT_GLOBALJCTSURGE_TANK
        '
        Me.TB_EDIT_GLOBALJCTSURGE_TANK.Name = "TB_EDIT_GLOBALJCTSURGE_TANK"
        Me.TB_EDIT_GLOBALJCTSURGE_TANK.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTSURGE_TANK.Text = "Surge Ta&nks..."
        '
        'TB_EDIT_GLOBALJCTTEE_AND_WYElink
        '
        Me.TB_EDIT_GLOBALJCTTEE_AND_WYElink.Command = Me.TB_EDIT_GLOBALJCTTEE_AND_WYE
        Me.TB_EDIT_GLOBALJCTTEE_AND_WYElink.SortOrder = 22
        '
        'TB_EDIT_GLOBALJCTTEE_AND_WYE
        '
        Me.TB_EDIT_GLOBALJCTTEE_AND_WYE.Name = "TB_EDIT_GLOBALJCTTEE_AND_WYE"
        Me.TB_EDIT_GLOBALJCTTEE_AND_WYE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTTEE_AND_WYE.Text = "&Tee/Wyes..."
        '
        'TB_EDIT_GLOBALJCTTHREEWAY_VALVElink
        '
        Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVElink.Command = Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVE
        Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVElink.SortOrder = 23
        '
        'TB_EDIT_GLOBALJCTTHREEWAY_VALVE
        '
        Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVE.Name = "TB_EDIT_GLOBALJCTTHREEWAY_VALVE"
        Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTTHREEWAY_VALVE.Text = "&Three Way Valves..."
        '
        'TB_EDIT_GLOBALJCTTURBINElink
        '
        Me.TB_EDIT_GLOBALJCTTURBINElink.Command = Me.TB_EDIT_GLOBALJCTTURBINE
        Me.TB_EDIT_GLOBALJCTTURBINElink.SortOrder = 24
        Me.TB_EDIT_GLOBALJCTTURBINElink.Text = "Turbine"
        '
        'TB_EDIT_GLOBALJCTTURBINE
        '
        Me.TB_EDIT_GLOBALJCTTURBINE.Name = "TB_EDIT_GLOBALJCTTURBINE"
        Me.TB_EDIT_GLOBALJCTTURBINE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTTURBINE.Text = "Turbine"
        '
        'TB_EDIT_GLOBALJCTVACUUM_VALVElink
        '
        Me.TB_EDIT_GLOBALJCTVACUUM_VALVElink.Command = Me.TB_EDIT_GLOBALJCTVACUUM_VALVE
        Me.TB_EDIT_GLOBALJCTVACUUM_VALVElink.SortOrder = 25
        '
        'TB_EDIT_GLOBALJCTVACUUM_VALVE
        '
        Me.TB_EDIT_GLOBALJCTVACUUM_VALVE.Name = "TB_EDIT_GLOBALJCTVACUUM_VALVE"
        Me.TB_EDIT_GLOBALJCTVACUUM_VALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTVACUUM_VALVE.Text = "Vac&uum Breaker Valves..."
        '
        'TB_EDIT_GLOBALJCTVALVElink
        '
        Me.TB_EDIT_GLOBALJCTVALVElink.Command = Me.TB_EDIT_GLOBALJCTVALVE
        Me.TB_EDIT_GLOBALJCTVALVElink.SortOrder = 26
        '
        'TB_EDIT_GLOBALJCTVALVE
        '
        Me.TB_EDIT_GLOBALJCTVALVE.Name = "TB_EDIT_GLOBALJCTVALVE"
        Me.TB_EDIT_GLOBALJCTVALVE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTVALVE.Text = "&Valves..."
        '
        'TB_EDIT_GLOBALJCTVENTURIlink
        '
        Me.TB_EDIT_GLOBALJCTVENTURIlink.Command = Me.TB_EDIT_GLOBALJCTVENTURI
        Me.TB_EDIT_GLOBALJCTVENTURIlink.SortOrder = 27
        '
        'TB_EDIT_GLOBALJCTVENTURI
        '
        Me.TB_EDIT_GLOBALJCTVENTURI.Name = "TB_EDIT_GLOBALJCTVENTURI"
        Me.TB_EDIT_GLOBALJCTVENTURI.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTVENTURI.Text = "Vent&uris..."
        '
        'TB_EDIT_GLOBALJCTVOLUME_BALANCElink
        '
        Me.TB_EDIT_GLOBALJCTVOLUME_BALANCElink.Command = Me.TB_EDIT_GLOBALJCTVOLUME_BALANCE
        Me.TB_EDIT_GLOBALJCTVOLUME_BALANCElink.SortOrder = 28
        '
        'TB_EDIT_GLOBALJCTVOLUME_BALANCE
        '
        Me.TB_EDIT_GLOBALJCTVOLUME_BALANCE.Name = "TB_EDIT_GLOBALJCTVOLUME_BALANCE"
        Me.TB_EDIT_GLOBALJCTVOLUME_BALANCE.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTVOLUME_BALANCE.Text = "Vo&lume Balances..."
        '
        'TB_EDIT_GLOBALJCTWEIRlink
        '
        Me.TB_EDIT_GLOBALJCTWEIRlink.Command = Me.TB_EDIT_GLOBALJCTWEIR
        Me.TB_EDIT_GLOBALJCTWEIRlink.SortOrder = 29
        '
        'TB_EDIT_GLOBALJCTWEIR
        '
        Me.TB_EDIT_GLOBALJCTWEIR.Name = "TB_EDIT_GLOBALJCTWEIR"
        Me.TB_EDIT_GLOBALJCTWEIR.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTWEIR.Text = "We&irs..."
        '
        'TB_EDIT_GLOBALJCTCOMMONlink
        '
        Me.TB_EDIT_GLOBALJCTCOMMONlink.Command = Me.TB_EDIT_GLOBALJCTCOMMON
        Me.TB_EDIT_GLOBALJCTCOMMONlink.Delimiter = True
        Me.TB_EDIT_GLOBALJCTCOMMONlink.SortOrder = 30
        '
        'TB_EDIT_GLOBALJCTCOMMON
        '
        Me.TB_EDIT_GLOBALJCTCOMMON.Name = "TB_EDIT_GLOBALJCTCOMMON"
        Me.TB_EDIT_GLOBALJCTCOMMON.Shortcut = System.Windows.Forms.Shortcut.CtrlJ
        Me.TB_EDIT_GLOBALJCTCOMMON.ShortcutText = ""
        Me.TB_EDIT_GLOBALJCTCOMMON.Text = "C&ommon Data..."
        '
        'tb_ModelDataPrint
        '
        Me.tb_ModelDataPrint.Image = My.Resources.Resources.aft16_Print_Options
        Me.tb_ModelDataPrint.Name = "tb_ModelDataPrint"
        Me.tb_ModelDataPrint.ShortcutText = ""
        Me.tb_ModelDataPrint.Text = "Model Data Print Content..."
        Me.tb_ModelDataPrint.ToolTipText = "Model Data Print Content"
        '
        'tb_ModelDataCopy
        '
        Me.tb_ModelDataCopy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_ModelDataCopy.Name = "tb_ModelDataCopy"
        Me.tb_ModelDataCopy.ShortcutText = ""
        Me.tb_ModelDataCopy.Text = "Copy Data..."
        '
        'tb_ExpandAllInput
        '
        Me.tb_ExpandAllInput.Image = My.Resources.Resources.aft16_Window_Tile_Horizontal
        Me.tb_ExpandAllInput.Name = "tb_ExpandAllInput"
        Me.tb_ExpandAllInput.ShortcutText = ""
        Me.tb_ExpandAllInput.Text = "Expand All Tabs"
        '
        'tbWrkspaceHints
        '
        Me.tbWrkspaceHints.Image = My.Resources.Resources.aft16_Help
        Me.tbWrkspaceHints.Name = "tbWrkspaceHints"
        Me.tbWrkspaceHints.ShortcutText = ""
        Me.tbWrkspaceHints.Text = "Hints"
        '
        'tb_Workspace_Undo
        '
        Me.tb_Workspace_Undo.Image = My.Resources.Resources.aft16_Undo
        Me.tb_Workspace_Undo.Name = "tb_Workspace_Undo"
        Me.tb_Workspace_Undo.ShortcutText = ""
        Me.tb_Workspace_Undo.Text = "&Undo"
        '
        'tb_Workspace_Cut
        '
        Me.tb_Workspace_Cut.Image = My.Resources.Resources.aft16_Cut
        Me.tb_Workspace_Cut.Name = "tb_Workspace_Cut"
        Me.tb_Workspace_Cut.ShortcutText = ""
        Me.tb_Workspace_Cut.Text = "Cu&t"
        '
        'tb_Workspace_Copy
        '
        Me.tb_Workspace_Copy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_Workspace_Copy.Name = "tb_Workspace_Copy"
        Me.tb_Workspace_Copy.ShortcutText = ""
        Me.tb_Workspace_Copy.Text = "&Copy"
        '
        'tb_Workspace_Duplicate
        '
        Me.tb_Workspace_Duplicate.Image = My.Resources.Resources.aft16_dupe
        Me.tb_Workspace_Duplicate.Name = "tb_Workspace_Duplicate"
        Me.tb_Workspace_Duplicate.ShortcutText = ""
        Me.tb_Workspace_Duplicate.Text = "Dupl&icate"
        '
        'tb_Workspace_Delete
        '
        Me.tb_Workspace_Delete.Image = My.Resources.Resources.aft16_Delete
        Me.tb_Workspace_Delete.Name = "tb_Workspace_Delete"
        Me.tb_Workspace_Delete.ShortcutText = ""
        Me.tb_Workspace_Delete.Text = "&Delete"
        '
        'tsbPoint
        '
        Me.tsbPoint.Image = My.Resources.Resources.aft16_point
        Me.tsbPoint.Name = "tsbPoint"
        Me.tsbPoint.ShortcutText = ""
        Me.tsbPoint.Text = "Pointer"
        '
        'tsbPan
        '
        Me.tsbPan.Image = My.Resources.Resources.aft16_hand
        Me.tsbPan.Name = "tsbPan"
        Me.tsbPan.ShortcutText = ""
        Me.tsbPan.Text = "Pan"
        Me.tsbPan.ToolTipText = "Workspace Pan Tool"
        '
        'tb_Workspace_Find
        '
        Me.tb_Workspace_Find.Image = My.Resources.Resources.aft16_Search
        Me.tb_Workspace_Find.Name = "tb_Workspace_Find"
        Me.tb_Workspace_Find.ShortcutText = ""
        Me.tb_Workspace_Find.Text = "&Find..."
        '
        'tb_Workspace_Reverse
        '
        Me.tb_Workspace_Reverse.Image = My.Resources.Resources.aft16_reverse
        Me.tb_Workspace_Reverse.Name = "tb_Workspace_Reverse"
        Me.tb_Workspace_Reverse.ShortcutText = ""
        Me.tb_Workspace_Reverse.Text = "Reverse Pipe &Direction"
        '
        'tb_Workspace_RotateIconsLeft
        '
        Me.tb_Workspace_RotateIconsLeft.Image = My.Resources.Resources.aft16_RotateIconsLeft
        Me.tb_Workspace_RotateIconsLeft.Name = "tb_Workspace_RotateIconsLeft"
        Me.tb_Workspace_RotateIconsLeft.ShortcutText = ""
        Me.tb_Workspace_RotateIconsLeft.Text = "Rotate Icons &Left"
        '
        'tb_Workspace_RotateIconsRight
        '
        Me.tb_Workspace_RotateIconsRight.Image = My.Resources.Resources.aft16_RotateIconsRight
        Me.tb_Workspace_RotateIconsRight.Name = "tb_Workspace_RotateIconsRight"
        Me.tb_Workspace_RotateIconsRight.ShortcutText = ""
        Me.tb_Workspace_RotateIconsRight.Text = "Rotate Icons &Right"
        '
        'tb_Workspace_lock
        '
        Me.tb_Workspace_lock.Image = My.Resources.Resources.aft16_lock
        Me.tb_Workspace_lock.Name = "tb_Workspace_lock"
        Me.tb_Workspace_lock.ShortcutText = ""
        Me.tb_Workspace_lock.Text = "Loc&k Object"
        '
        'tb_Workspace_SelectIcon
        '
        Me.tb_Workspace_SelectIcon.Image = My.Resources.Resources.aft16_Activity_Go_To_Selected
        Me.tb_Workspace_SelectIcon.Name = "tb_Workspace_SelectIcon"
        Me.tb_Workspace_SelectIcon.ShortcutText = ""
        Me.tb_Workspace_SelectIcon.Text = "Select Icon"
        '
        'tb_Workspace_LastView
        '
        Me.tb_Workspace_LastView.Image = My.Resources.Resources.aft16_Search_Previous
        Me.tb_Workspace_LastView.Name = "tb_Workspace_LastView"
        Me.tb_Workspace_LastView.ShortcutText = ""
        Me.tb_Workspace_LastView.Text = "Last &View"
        '
        'ts_sm_Edit_Flow_Path
        '
        Me.ts_sm_Edit_Flow_Path.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Edit_SFP_PipesOnlylink, Me.tb_Edit_SFP_JunctionsOnlylink, Me.tb_Edit_SFP_AllObjectsExcludinglink, Me.tb_Edit_SFP_AllObjectsIncludinglink})
        Me.ts_sm_Edit_Flow_Path.HideNonRecentLinks = False
        Me.ts_sm_Edit_Flow_Path.Image = My.Resources.Resources.ti_tb_Workspace_SelectFlowPath
        Me.ts_sm_Edit_Flow_Path.Name = "ts_sm_Edit_Flow_Path"
        Me.ts_sm_Edit_Flow_Path.ShortcutText = ""
        Me.ts_sm_Edit_Flow_Path.Text = "Select Flo&w Path"
        '
        'tb_Edit_SFP_PipesOnlylink
        '
        Me.tb_Edit_SFP_PipesOnlylink.Command = Me.tb_Edit_SFP_PipesOnly
        '
        'tb_Edit_SFP_PipesOnly
        '
        Me.tb_Edit_SFP_PipesOnly.Name = "tb_Edit_SFP_PipesOnly"
        Me.tb_Edit_SFP_PipesOnly.ShortcutText = ""
        Me.tb_Edit_SFP_PipesOnly.Text = "&Select Pipes Only"
        '
        'tb_Edit_SFP_JunctionsOnlylink
        '
        Me.tb_Edit_SFP_JunctionsOnlylink.Command = Me.tb_Edit_SFP_JunctionsOnly
        '
        'tb_Edit_SFP_JunctionsOnly
        '
        Me.tb_Edit_SFP_JunctionsOnly.Name = "tb_Edit_SFP_JunctionsOnly"
        Me.tb_Edit_SFP_JunctionsOnly.ShortcutText = ""
        Me.tb_Edit_SFP_JunctionsOnly.Text = "&Select Junctions Only"
        '
        'tb_Edit_SFP_AllObjectsExcludinglink
        '
        Me.tb_Edit_SFP_AllObjectsExcludinglink.Command = Me.tb_Edit_SFP_AllObjectsExcluding
        '
        'tb_Edit_SFP_AllObjectsExcluding
        '
        Me.tb_Edit_SFP_AllObjectsExcluding.Name = "tb_Edit_SFP_AllObjectsExcluding"
        Me.tb_Edit_SFP_AllObjectsExcluding.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.tb_Edit_SFP_AllObjectsExcluding.ShortcutText = ""
        Me.tb_Edit_SFP_AllObjectsExcluding.Text = "Select All Objects &Excluding Endpoints"
        '
        'tb_Edit_SFP_AllObjectsIncludinglink
        '
        Me.tb_Edit_SFP_AllObjectsIncludinglink.Command = Me.tb_Edit_SFP_AllObjectsIncluding
        '
        'tb_Edit_SFP_AllObjectsIncluding
        '
        Me.tb_Edit_SFP_AllObjectsIncluding.Name = "tb_Edit_SFP_AllObjectsIncluding"
        Me.tb_Edit_SFP_AllObjectsIncluding.ShortcutText = ""
        Me.tb_Edit_SFP_AllObjectsIncluding.Text = "Select All Objects &Including Endpoints"
        '
        'ts_sm_Arrange_Segments
        '
        Me.ts_sm_Arrange_Segments.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_ARRANGE_SEGMENTPIPE_ADDlink, Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLElink, Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTILink, Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink, Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALLlink})
        Me.ts_sm_Arrange_Segments.HideNonRecentLinks = False
        Me.ts_sm_Arrange_Segments.Image = My.Resources.Resources.ti_tb_Workspace_AddRemoveSegment
        Me.ts_sm_Arrange_Segments.Name = "ts_sm_Arrange_Segments"
    End Sub

End Class
