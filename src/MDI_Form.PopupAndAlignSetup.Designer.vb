Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'ts_sm_Arrange_Segments
        '
        Me.ts_sm_Arrange_Segments.ShortcutText = ""
        Me.ts_sm_Arrange_Segments.ShowToolTips = True
        Me.ts_sm_Arrange_Segments.Text = "Add/Remove &Segments"
        Me.ts_sm_Arrange_Segments.UserData = "1"
        '
        'TB_ARRANGE_SEGMENTPIPE_ADDlink
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADDlink.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE
        '
        'TB_ARRANGE_SEGMENTPIPE_ADD_ONE
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.Name = "TB_ARRANGE_SEGMENTPIPE_ADD_ONE"
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.ShortcutText = ""
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.Text = "&Add Segment"
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE.UserData = "1"
        '
        'TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLElink
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLElink.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLElink.SortOrder = 1
        '
        'TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.SegmentTopLink, Me.SegmentBottomLink})
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.HideNonRecentLinks = False
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.Name = "TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE"
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.ShortcutText = ""
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.Text = "Add Segment at Right Angle"
        '
        'SegmentTopLink
        '
        Me.SegmentTopLink.Command = Me.SegmentTop
        '
        'SegmentTop
        '
        Me.SegmentTop.Name = "SegmentTop"
        Me.SegmentTop.ShortcutText = ""
        Me.SegmentTop.Text = "Top"
        '
        'SegmentBottomLink
        '
        Me.SegmentBottomLink.Command = Me.SegmentBottom
        Me.SegmentBottomLink.SortOrder = 1
        '
        'SegmentBottom
        '
        Me.SegmentBottom.Name = "SegmentBottom"
        Me.SegmentBottom.ShortcutText = ""
        Me.SegmentBottom.Text = "Bottom"
        '
        'TB_ARRANGE_SEGMENTPIPE_ADD_MULTILink
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTILink.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTILink.SortOrder = 2
        '
        'TB_ARRANGE_SEGMENTPIPE_ADD_MULTI
        '
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.Segment2Link, Me.Segment4Link, Me.Segment3Link, Me.Segment5Link})
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.HideNonRecentLinks = False
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.Name = "TB_ARRANGE_SEGMENTPIPE_ADD_MULTI"
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.ShortcutText = ""
        Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI.Text = "Add Multiple Segments"
        '
        'Segment2Link
        '
        Me.Segment2Link.Command = Me.Segment2
        '
        'Segment2
        '
        Me.Segment2.Name = "Segment2"
        Me.Segment2.ShortcutText = ""
        Me.Segment2.Text = "2"
        Me.Segment2.UserData = "2"
        '
        'Segment4Link
        '
        Me.Segment4Link.Command = Me.Segment4
        Me.Segment4Link.SortOrder = 1
        '
        'Segment4
        '
        Me.Segment4.Name = "Segment4"
        Me.Segment4.ShortcutText = ""
        Me.Segment4.Text = "4"
        Me.Segment4.UserData = "4"
        '
        'Segment3Link
        '
        Me.Segment3Link.Command = Me.Segment3
        Me.Segment3Link.SortOrder = 2
        '
        'Segment3
        '
        Me.Segment3.Name = "Segment3"
        Me.Segment3.ShortcutText = ""
        Me.Segment3.Text = "8"
        Me.Segment3.UserData = "8"
        '
        'Segment5Link
        '
        Me.Segment5Link.Command = Me.Segment5
        Me.Segment5Link.SortOrder = 3
        '
        'Segment5
        '
        Me.Segment5.Name = "Segment5"
        Me.Segment5.ShortcutText = ""
        Me.Segment5.Text = "10"
        Me.Segment5.UserData = "10"
        '
        'TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink
        '
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink.Command = Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink.Delimiter = True
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink.SortOrder = 3
        '
        'TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE
        '
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Name = "TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE"
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.ShortcutText = ""
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Text = "Remove Segment"
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE.UserData = "-1"
        '
        'TB_ARRANGE_SEGMENTPIPE_REMOVE_ALLlink
        '
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALLlink.Command = Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALLlink.SortOrder = 4
        '
        'TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL
        '
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Image = My.Resources.Resources.ti_TB_ARRANGE_SEGMENTPIPE_REMOVE
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Name = "TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL"
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.ShortcutText = ""
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Text = "&Remove All Segments"
        Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL.UserData = 0
        '
        'ts_Align
        '
        Me.ts_Align.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_AlignLeftlink, Me.tb_AlignCenterlink, Me.tb_AlignRightlink, Me.tb_AlignToplink, Me.tb_AlignMiddlelink, Me.tb_AlignBottomlink})
        Me.ts_Align.HideNonRecentLinks = False
        Me.ts_Align.Image = My.Resources.Resources.aft16_Object_Align
        Me.ts_Align.Name = "ts_Align"
        Me.ts_Align.ShortcutText = ""
        Me.ts_Align.ShowToolTips = True
        Me.ts_Align.Text = "Align"
        '
        'tb_AlignLeftlink
        '
        Me.tb_AlignLeftlink.Command = Me.tb_AlignLeft
        '
        'tb_AlignLeft
        '
        Me.tb_AlignLeft.Image = My.Resources.Resources.aft16_Object_Align
        Me.tb_AlignLeft.Name = "tb_AlignLeft"
        Me.tb_AlignLeft.ShortcutText = ""
        Me.tb_AlignLeft.Text = "&Lefts"
        '
        'tb_AlignCenterlink
        '
        Me.tb_AlignCenterlink.Command = Me.tb_AlignCenter
        '
        'tb_AlignCenter
        '
        Me.tb_AlignCenter.Image = My.Resources.Resources.aft16_Object_Align_Center
        Me.tb_AlignCenter.Name = "tb_AlignCenter"
        Me.tb_AlignCenter.ShortcutText = ""
        Me.tb_AlignCenter.Text = "&Centers"
        '
        'tb_AlignRightlink
        '
        Me.tb_AlignRightlink.Command = Me.tb_AlignRight
        '
        'tb_AlignRight
        '
        Me.tb_AlignRight.Image = My.Resources.Resources.aft16_Object_Align_Right
        Me.tb_AlignRight.Name = "tb_AlignRight"
        Me.tb_AlignRight.ShortcutText = ""
        Me.tb_AlignRight.Text = "&Rights"
        '
        'tb_AlignToplink
        '
        Me.tb_AlignToplink.Command = Me.tb_AlignTop
        Me.tb_AlignToplink.Delimiter = True
        '
        'tb_AlignTop
        '
        Me.tb_AlignTop.Image = My.Resources.Resources.aft16_Object_Align_Top
        Me.tb_AlignTop.Name = "tb_AlignTop"
        Me.tb_AlignTop.ShortcutText = ""
        Me.tb_AlignTop.Text = "&Tops"
        '
        'tb_AlignMiddlelink
        '
        Me.tb_AlignMiddlelink.Command = Me.tb_AlignMiddle
        '
        'tb_AlignMiddle
        '
        Me.tb_AlignMiddle.Image = My.Resources.Resources.aft16_Object_Align_Middle
        Me.tb_AlignMiddle.Name = "tb_AlignMiddle"
        Me.tb_AlignMiddle.ShortcutText = ""
        Me.tb_AlignMiddle.Text = "&Middles"
        '
        'tb_AlignBottomlink
        '
        Me.tb_AlignBottomlink.Command = Me.tb_AlignBottom
        '
        'tb_AlignBottom
        '
        Me.tb_AlignBottom.Image = My.Resources.Resources.aft16_Object_Align_Bottom
        Me.tb_AlignBottom.Name = "tb_AlignBottom"
        Me.tb_AlignBottom.ShortcutText = ""
        Me.tb_AlignBottom.Text = "&Bottoms"
        '
        'TB_OPENSPEC
        '
        Me.TB_OPENSPEC.Image = My.Resources.Resources.aft16_Form_New
        Me.TB_OPENSPEC.Name = "TB_OPENSPEC"
        Me.TB_OPENSPEC.ShortcutText = ""
        Me.TB_OPENSPEC.Text = "Open Pipe/Jct Window"
        '
        'tb_Workspace_spec_cond
        '
        Me.tb_Workspace_spec_cond.Image = My.Resources.Resources.aft16_cancel
        Me.tb_Workspace_spec_cond.Name = "tb_Workspace_spec_cond"
        Me.tb_Workspace_spec_cond.ShortcutText = ""
        Me.tb_Workspace_spec_cond.Text = "Specia&l Conditions"
        '
        'tb_Workspace_ListUndefinedObjects
        '
        Me.tb_Workspace_ListUndefinedObjects.Image = My.Resources.Resources.aft16_Control_List_Box
        Me.tb_Workspace_ListUndefinedObjects.Name = "tb_Workspace_ListUndefinedObjects"
        Me.tb_Workspace_ListUndefinedObjects.ShortcutText = ""
        Me.tb_Workspace_ListUndefinedObjects.Text = "List &Undefined Objects..."
        '
        'tb_Workspace_status
        '
        Me.tb_Workspace_status.Image = My.Resources.Resources.aft16_lightbulb
        Me.tb_Workspace_status.Name = "tb_Workspace_status"
        Me.tb_Workspace_status.ShortcutText = ""
        Me.tb_Workspace_status.Text = "&Show Object Status"
        '
        'tb_Common_Open
        '
        Me.tb_Common_Open.Image = My.Resources.Resources.aft16_Open
        Me.tb_Common_Open.Name = "tb_Common_Open"
        Me.tb_Common_Open.ShortcutText = ""
        Me.tb_Common_Open.Text = "&Open..."
        Me.tb_Common_Open.ToolTipText = "Open"
        '
        'tb_Common_Save
        '
        Me.tb_Common_Save.Image = My.Resources.Resources.aft16_Save_Tick
        Me.tb_Common_Save.Name = "tb_Common_Save"
        Me.tb_Common_Save.ShortcutText = ""
        Me.tb_Common_Save.Text = "&Save"
        '
        'tb_Common_Print
        '
        Me.tb_Common_Print.Image = My.Resources.Resources.aft16_Print
        Me.tb_Common_Print.Name = "tb_Common_Print"
        Me.tb_Common_Print.ShortcutText = ""
        Me.tb_Common_Print.Text = "&Print..."
        '
        'TB_WindowReset
        '
        Me.TB_WindowReset.Image = My.Resources.Resources.aft16_Window_Generic
        Me.TB_WindowReset.Name = "TB_WindowReset"
        Me.TB_WindowReset.ShortcutText = ""
        Me.TB_WindowReset.Text = "&Reset Panes"
        '
        'TB_WindowVert2
        '
        Me.TB_WindowVert2.Image = My.Resources.Resources.aft16_Window_Tile_Vertical
        Me.TB_WindowVert2.Name = "TB_WindowVert2"
        Me.TB_WindowVert2.ShortcutText = ""
        Me.TB_WindowVert2.Text = "T&wo Vertical Panes"
        '
        'tb_WindowHorz2
        '
        Me.tb_WindowHorz2.Image = My.Resources.Resources.aft16_Window_Tile_Horizontal
        Me.tb_WindowHorz2.Name = "tb_WindowHorz2"
        Me.tb_WindowHorz2.ShortcutText = ""
        Me.tb_WindowHorz2.Text = "Two &Horizontal Tabs"
        '
        'tb_windowTile4
        '
        Me.tb_windowTile4.Image = My.Resources.Resources.aft16_Window_Tile4
        Me.tb_windowTile4.Name = "tb_windowTile4"
        Me.tb_windowTile4.ShortcutText = ""
        Me.tb_windowTile4.Text = "Tile Four Tabs"
        '
        'tb_Common_ScenarioManager
        '
        Me.tb_Common_ScenarioManager.Image = My.Resources.Resources.aft16_chart_organisation
        Me.tb_Common_ScenarioManager.Name = "tb_Common_ScenarioManager"
        Me.tb_Common_ScenarioManager.ShortcutText = ""
        Me.tb_Common_ScenarioManager.Text = "Scenario &Manager..."
        '
        'tb_Common_LastScenario
        '
        Me.tb_Common_LastScenario.Image = My.Resources.Resources.aft16_chart_organisation_add
        Me.tb_Common_LastScenario.Name = "tb_Common_LastScenario"
        Me.tb_Common_LastScenario.ShortcutText = ""
        Me.tb_Common_LastScenario.Text = "Las&t Scenario"
        '
        'tb_Common_SystemProperties
        '
        Me.tb_Common_SystemProperties.Image = My.Resources.Resources.Beaker
        Me.tb_Common_SystemProperties.Name = "tb_Common_SystemProperties"
        Me.tb_Common_SystemProperties.ShortcutText = ""
        Me.tb_Common_SystemProperties.Text = "System Properties"
        '
        'Search
        '
        Me.Search.Name = "Search"
        Me.Search.ShortcutText = ""
        Me.Search.Text = "Search:"
        '
        'tb_Common_Checklist
        '
        Me.tb_Common_Checklist.Image = My.Resources.Resources.aft16_Check_Blue
        Me.tb_Common_Checklist.Name = "tb_Common_Checklist"
        Me.tb_Common_Checklist.ShortcutText = ""
        Me.tb_Common_Checklist.Text = "C&hecklist..."
        '
        'tb_Common_Run
        '
        Me.tb_Common_Run.Image = My.Resources.Resources.aft16_mm_Play_Green_Forbidden
        Me.tb_Common_Run.Name = "tb_Common_Run"
        Me.tb_Common_Run.ShortcutText = ""
        Me.tb_Common_Run.Text = "&Run Model..."
        '
        'tb_VR_Control
        '
        Me.tb_VR_Control.Image = My.Resources.Resources.aft16_eye_pencil
        Me.tb_VR_Control.Name = "tb_VR_Control"
        Me.tb_VR_Control.ShortcutText = ""
        Me.tb_VR_Control.Text = "&Visual Report Control..."
        '
        'TB_VR_LEGEND
        '
        Me.TB_VR_LEGEND.Image = My.Resources.Resources.aft16_legend
        Me.TB_VR_LEGEND.Name = "TB_VR_LEGEND"
        Me.TB_VR_LEGEND.ShortcutText = ""
        Me.TB_VR_LEGEND.Text = "Legend"
        '
        'tb_VR_Create_Annotation
        '
        Me.tb_VR_Create_Annotation.Image = My.Resources.Resources.aft16_Text_Box
        Me.tb_VR_Create_Annotation.Name = "tb_VR_Create_Annotation"
        Me.tb_VR_Create_Annotation.ShortcutText = ""
        Me.tb_VR_Create_Annotation.Text = "Create Ann&otation"
        '
        'TB_VR_FONTS
        '
        Me.TB_VR_FONTS.Image = My.Resources.Resources.aft16_Font
        Me.TB_VR_FONTS.Name = "TB_VR_FONTS"
        Me.TB_VR_FONTS.ShortcutText = ""
        Me.TB_VR_FONTS.Text = "Fonts"
        '
        'TB_VR_FONT_INC
        '
        Me.TB_VR_FONT_INC.Image = My.Resources.Resources.aft16_Font_Enlarge
        Me.TB_VR_FONT_INC.Name = "TB_VR_FONT_INC"
        Me.TB_VR_FONT_INC.ShortcutText = ""
        Me.TB_VR_FONT_INC.Text = "Font Big"
        '
        'TB_VR_FONT_DEC
        '
        Me.TB_VR_FONT_DEC.Image = My.Resources.Resources.aft16_Font_Reduce
        Me.TB_VR_FONT_DEC.Name = "TB_VR_FONT_DEC"
        Me.TB_VR_FONT_DEC.ShortcutText = ""
        Me.TB_VR_FONT_DEC.Text = "Font Small"
        '
        'tb_VR_Copy
        '
        Me.tb_VR_Copy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_VR_Copy.Name = "tb_VR_Copy"
        Me.tb_VR_Copy.ShortcutText = ""
        Me.tb_VR_Copy.Text = "&Copy"
        '
        'tb_OptimizationControlO
        '
        Me.tb_OptimizationControlO.Image = My.Resources.Resources.aft16_Function
        Me.tb_OptimizationControlO.Name = "tb_OptimizationControlO"
        Me.tb_OptimizationControlO.ShortcutText = ""
        Me.tb_OptimizationControlO.Text = "O&ptimization Control..."
        '
        'tb_LinkSelectedPipesO
        '
        Me.tb_LinkSelectedPipesO.Image = My.Resources.Resources.ti_tb_LinkSelectedPipesO
        Me.tb_LinkSelectedPipesO.Name = "tb_LinkSelectedPipesO"
        Me.tb_LinkSelectedPipesO.ShortcutText = ""
        Me.tb_LinkSelectedPipesO.Text = "&Link Selected Pipes..."
        '
        'tb_SelectLinkedPipesO
        '
        Me.tb_SelectLinkedPipesO.Image = My.Resources.Resources.ti_tb_SelectLinkedPipesO
        Me.tb_SelectLinkedPipesO.Name = "tb_SelectLinkedPipesO"
        Me.tb_SelectLinkedPipesO.ShortcutText = ""
        Me.tb_SelectLinkedPipesO.Text = "Select Lin&ked Pipes"
        '
        'tb_ColorLinkedPipesO
        '
        Me.tb_ColorLinkedPipesO.Image = My.Resources.Resources.ti_tb_ColorLinkedPipesO
        Me.tb_ColorLinkedPipesO.Name = "tb_ColorLinkedPipesO"
        Me.tb_ColorLinkedPipesO.ShortcutText = ""
        Me.tb_ColorLinkedPipesO.Text = "Colo&r Linked Pipes"
        '
        'tb_OptimizationSummaryO
        '
        Me.tb_OptimizationSummaryO.Image = My.Resources.Resources.ti_tb_OptimizationSummaryO
        Me.tb_OptimizationSummaryO.Name = "tb_OptimizationSummaryO"
        Me.tb_OptimizationSummaryO.ShortcutText = ""
        Me.tb_OptimizationSummaryO.Text = "&Optimization Summary..."
        '
        'tb_OptimizationAssistantO
        '
        Me.tb_OptimizationAssistantO.Image = My.Resources.Resources.ti_tb_OptimizationAssistantO
        Me.tb_OptimizationAssistantO.Name = "tb_OptimizationAssistantO"
        Me.tb_OptimizationAssistantO.ShortcutText = ""
        Me.tb_OptimizationAssistantO.Text = "Optimi&zation Assistant..."
        '
        'tb_Output_OutputControl
        '
        Me.tb_Output_OutputControl.Image = My.Resources.Resources.aft16_Datasheet_Edit
        Me.tb_Output_OutputControl.Name = "tb_Output_OutputControl"
        Me.tb_Output_OutputControl.ShortcutText = ""
        Me.tb_Output_OutputControl.Text = "&Output Control..."
        '
        'tb_Output_PrintFormatOutput
        '
        Me.tb_Output_PrintFormatOutput.Image = My.Resources.Resources.aft16_Print_Options
        Me.tb_Output_PrintFormatOutput.Name = "tb_Output_PrintFormatOutput"
        Me.tb_Output_PrintFormatOutput.ShortcutText = ""
        Me.tb_Output_PrintFormatOutput.Text = "Output &Print Content..."
        '
        'tb_Output_SortOutput
        '
        Me.tb_Output_SortOutput.Image = My.Resources.Resources.aft16_Sort_A_to_Z
        Me.tb_Output_SortOutput.Name = "tb_Output_SortOutput"
        Me.tb_Output_SortOutput.ShortcutText = ""
        Me.tb_Output_SortOutput.Text = "&Sort Table By..."
        '
        'tb_Output_TransferResultsToInitial
        '
        Me.tb_Output_TransferResultsToInitial.Image = My.Resources.Resources.aft16_pin
        Me.tb_Output_TransferResultsToInitial.Name = "tb_Output_TransferResultsToInitial"
        Me.tb_Output_TransferResultsToInitial.ShortcutText = ""
        Me.tb_Output_TransferResultsToInitial.Text = "Trans&fer Results to Initial Guesses"
        '
        'tb_Output_SuggestPump
        '
        Me.tb_Output_SuggestPump.Image = My.Resources.Resources.ti_tb_Output_SuggestPump
        Me.tb_Output_SuggestPump.Name = "tb_Output_SuggestPump"
        Me.tb_Output_SuggestPump.ShortcutText = ""
        Me.tb_Output_SuggestPump.Text = "Suggest &Pump..."
        '
        'tb_Output_Copy
        '
        Me.tb_Output_Copy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_Output_Copy.Name = "tb_Output_Copy"
        Me.tb_Output_Copy.ShortcutText = ""
        Me.tb_Output_Copy.Text = "&Copy"
        '
        'tb_Output_GenerateOptimizedScenario
        '
        Me.tb_Output_GenerateOptimizedScenario.Image = My.Resources.Resources.ti_tb_Output_GenerateOptimizedScenario
        Me.tb_Output_GenerateOptimizedScenario.Name = "tb_Output_GenerateOptimizedScenario"
        Me.tb_Output_GenerateOptimizedScenario.ShortcutText = ""
        Me.tb_Output_GenerateOptimizedScenario.Text = "Ge&nerate Disconnected Scenario..."
        '
        'tb_ExpandAllOutput
        '
        Me.tb_ExpandAllOutput.Image = My.Resources.Resources.aft16_Window_Tile_Horizontal
        Me.tb_ExpandAllOutput.Name = "tb_ExpandAllOutput"
        Me.tb_ExpandAllOutput.ShortcutText = ""
        Me.tb_ExpandAllOutput.Text = "Expand All Tabs"
        '
        'tb_GR_FormatDetail
        '
        Me.tb_GR_FormatDetail.Image = My.Resources.Resources.aft16_chart_bar_edit
        Me.tb_GR_FormatDetail.Name = "tb_GR_FormatDetail"
        Me.tb_GR_FormatDetail.ShortcutText = ""
        Me.tb_GR_FormatDetail.Text = "Detailed Graph &Formatting"
        '
        'tb_GR_HotSpot
        '
        Me.tb_GR_HotSpot.Image = My.Resources.Resources.aft16_chart_line
        Me.tb_GR_HotSpot.Name = "tb_GR_HotSpot"
        Me.tb_GR_HotSpot.ShortcutText = ""
        Me.tb_GR_HotSpot.Text = "&Hot Spot on Graph"
        '
        'tb_gr_ShowData
        '
        Me.tb_gr_ShowData.Image = My.Resources.Resources.aft16_text_columns
        Me.tb_gr_ShowData.Name = "tb_gr_ShowData"
        Me.tb_gr_ShowData.ShortcutText = ""
        Me.tb_gr_ShowData.Text = "Show Data"
        '
        'tb_GR_Legend
        '
        Me.tb_GR_Legend.Image = My.Resources.Resources.aft16_legend
        Me.tb_GR_Legend.Name = "tb_GR_Legend"
        Me.tb_GR_Legend.Pressed = True
        Me.tb_GR_Legend.ShortcutText = ""
        Me.tb_GR_Legend.Text = "Show/Hide Legend"
        '
        'tb_GR_Copy
        '
        Me.tb_GR_Copy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_GR_Copy.Name = "tb_GR_Copy"
        Me.tb_GR_Copy.ShortcutText = ""
        Me.tb_GR_Copy.Text = "&Copy"
        '
        'tb_GR_CopyData
        '
        Me.tb_GR_CopyData.Image = My.Resources.Resources.aft16_database_copy
        Me.tb_GR_CopyData.Name = "tb_GR_CopyData"
        Me.tb_GR_CopyData.ShortcutText = ""
        Me.tb_GR_CopyData.Text = "Copy &X-Y Data"
        '
        'tb_Gr_Label
        '
        Me.tb_Gr_Label.Image = My.Resources.Resources.aft16_LabelText
        Me.tb_Gr_Label.Name = "tb_Gr_Label"
        Me.tb_Gr_Label.ShortcutText = ""
        Me.tb_Gr_Label.Text = "Create Annotation"
        '
        'tb_Gr_ShowJctOverlay
        '
        Me.tb_Gr_ShowJctOverlay.Image = My.Resources.Resources.aft16_jctnotSelect
        Me.tb_Gr_ShowJctOverlay.Name = "tb_Gr_ShowJctOverlay"
        Me.tb_Gr_ShowJctOverlay.ShortcutText = ""
        Me.tb_Gr_ShowJctOverlay.Text = "Show/Hde Juncton Overlay"
        '
        'ts_P_Edit_Flow_Path
        '
        Me.ts_P_Edit_Flow_Path.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_P_SFP_PipesOnlyLink, Me.tb_P_SFP_JunctionsOnlylink, Me.tb_P_SFP_AllObjectsExcludingLink, Me.tb_P_SFP_AllObjectsIncludingLink})
        Me.ts_P_Edit_Flow_Path.HideNonRecentLinks = False
        Me.ts_P_Edit_Flow_Path.Image = My.Resources.Resources.ti_tb_Workspace_SelectFlowPath
        Me.ts_P_Edit_Flow_Path.Name = "ts_P_Edit_Flow_Path"
        Me.ts_P_Edit_Flow_Path.ShortcutText = ""
        Me.ts_P_Edit_Flow_Path.ShowToolTips = True
        Me.ts_P_Edit_Flow_Path.Text = "Select Flo&w Path"
        '
        'tb_P_SFP_PipesOnlyLink
        '
        Me.tb_P_SFP_PipesOnlyLink.Command = Me.tb_Edit_SFP_PipesOnly
        '
        'tb_P_SFP_JunctionsOnlylink
        '
        Me.tb_P_SFP_JunctionsOnlylink.Command = Me.tb_Edit_SFP_JunctionsOnly
        Me.tb_P_SFP_JunctionsOnlylink.SortOrder = 1
        '
        'tb_P_SFP_AllObjectsExcludingLink
        '
        Me.tb_P_SFP_AllObjectsExcludingLink.Command = Me.tb_Edit_SFP_AllObjectsExcluding
        Me.tb_P_SFP_AllObjectsExcludingLink.SortOrder = 2
        '
        'tb_P_SFP_AllObjectsIncludingLink
        '
        Me.tb_P_SFP_AllObjectsIncludingLink.Command = Me.tb_Edit_SFP_AllObjectsIncluding
        Me.tb_P_SFP_AllObjectsIncludingLink.SortOrder = 3
        '
        'tb_P_SelectSpecial
        '
        Me.tb_P_SelectSpecial.Image = My.Resources.Resources.ti_tb_P_SelectSpecial
        Me.tb_P_SelectSpecial.Name = "tb_P_SelectSpecial"
        Me.tb_P_SelectSpecial.ShortcutText = ""
        Me.tb_P_SelectSpecial.Text = "&Select Special..."
        '
        'tb_P_ScenarioManager
        '
        Me.tb_P_ScenarioManager.Image = My.Resources.Resources.ti_tb_P_ScenarioManager
        Me.tb_P_ScenarioManager.Name = "tb_P_ScenarioManager"
        Me.tb_P_ScenarioManager.ShortcutText = ""
        Me.tb_P_ScenarioManager.Text = "Scenario &Manager..."
        '
        'tb_Edit_Groups
        '
        Me.tb_Edit_Groups.Name = "tb_Edit_Groups"
        Me.tb_Edit_Groups.ShortcutText = ""
        Me.tb_Edit_Groups.Text = "G&roups"
        '
        'tb_P_AddRemoveSegment
        '
        Me.tb_P_AddRemoveSegment.Image = My.Resources.Resources.ti_tb_P_AddRemoveSegment
        Me.tb_P_AddRemoveSegment.Name = "tb_P_AddRemoveSegment"
        Me.tb_P_AddRemoveSegment.ShortcutText = ""
        Me.tb_P_AddRemoveSegment.Text = "Add/Remove Segment"
        '
        'tb_Edit_Renumber
        '
        Me.tb_Edit_Renumber.Name = "tb_Edit_Renumber"
        Me.tb_Edit_Renumber.ShortcutText = ""
        Me.tb_Edit_Renumber.Text = "Renum&ber"
        '
        'tb_Edit_SelectFlowPath
        '
        Me.tb_Edit_SelectFlowPath.Name = "tb_Edit_SelectFlowPath"
        Me.tb_Edit_SelectFlowPath.ShortcutText = ""
        Me.tb_Edit_SelectFlowPath.Text = "Select Flo&w Path"
        '
        'tb_P_Duplicate
        '
        Me.tb_P_Duplicate.Image = My.Resources.Resources.ti_tb_P_Duplicate
        Me.tb_P_Duplicate.Name = "tb_P_Duplicate"
        Me.tb_P_Duplicate.ShortcutText = ""
        Me.tb_P_Duplicate.Text = "Dupl&icate"
        '
        'tb_Edit_GlobalJunctionEdit
        '
        Me.tb_Edit_GlobalJunctionEdit.Name = "tb_Edit_GlobalJunctionEdit"
        Me.tb_Edit_GlobalJunctionEdit.ShortcutText = ""
        Me.tb_Edit_GlobalJunctionEdit.Text = "Global &Junction Edit"
        '
        'tb_P_Delete
        '
        Me.tb_P_Delete.Image = My.Resources.Resources.ti_tb_P_Delete
        Me.tb_P_Delete.Name = "tb_P_Delete"
        Me.tb_P_Delete.ShortcutText = ""
        Me.tb_P_Delete.Text = "&Delete"
        '
        'ts_P_Arrange_Segments
        '
        Me.ts_P_Arrange_Segments.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_ONE, Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE, Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_MULTI, Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE, Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ALL})
        Me.ts_P_Arrange_Segments.HideNonRecentLinks = False
        Me.ts_P_Arrange_Segments.Image = My.Resources.Resources.ti_tb_Workspace_AddRemoveSegment
        Me.ts_P_Arrange_Segments.Name = "ts_P_Arrange_Segments"
        Me.ts_P_Arrange_Segments.ShortcutText = ""
        Me.ts_P_Arrange_Segments.ShowToolTips = True
        Me.ts_P_Arrange_Segments.Text = "Add/Remove &Segments"
        Me.ts_P_Arrange_Segments.UserData = "1"
        '
        'TB_P_ARRANGE_SEGMENTPIPE_ADD_ONE
        '
        Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_ONE.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_ONE
        '
        'TB_P_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE
        '
        Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE
        Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE.SortOrder = 1
        '
        'TB_P_ARRANGE_SEGMENTPIPE_ADD_MULTI
        '
        Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_MULTI.Command = Me.TB_ARRANGE_SEGMENTPIPE_ADD_MULTI
        Me.TB_P_ARRANGE_SEGMENTPIPE_ADD_MULTI.SortOrder = 2
        '
        'TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE
        '
        Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Command = Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE
        Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE.Delimiter = True
        Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE.SortOrder = 3
        '
        'TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ALL
        '
        Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ALL.Command = Me.TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL
        Me.TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ALL.SortOrder = 4
        '
        'tb_Edit_Copy
        '
        Me.tb_Edit_Copy.Image = My.Resources.Resources.aft16_Copy
        Me.tb_Edit_Copy.Name = "tb_Edit_Copy"
        Me.tb_Edit_Copy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.tb_Edit_Copy.ShortcutText = ""
        Me.tb_Edit_Copy.Text = "&Copy"
        '
        'tb_Edit_SelectSpecial
        '
        Me.tb_Edit_SelectSpecial.Image = My.Resources.Resources.ti_tb_Edit_SelectSpecial
        Me.tb_Edit_SelectSpecial.Name = "tb_Edit_SelectSpecial"
        Me.tb_Edit_SelectSpecial.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.tb_Edit_SelectSpecial.ShortcutText = ""
        Me.tb_Edit_SelectSpecial.Text = "&Select Special..."
        '
        'tb_Edit_Delete
        '
        Me.tb_Edit_Delete.Image = My.Resources.Resources.aft16_Delete
        Me.tb_Edit_Delete.Name = "tb_Edit_Delete"
        Me.tb_Edit_Delete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.tb_Edit_Delete.ShortcutText = ""
        Me.tb_Edit_Delete.Text = "&Delete"
        '
        'tb_Edit_Cut
        '
        Me.tb_Edit_Cut.Image = My.Resources.Resources.aft16_Cut
        Me.tb_Edit_Cut.Name = "tb_Edit_Cut"
        Me.tb_Edit_Cut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.tb_Edit_Cut.ShortcutText = ""
        Me.tb_Edit_Cut.Text = "Cu&t"
        '
        'tb_Edit_SelectAll
        '
        Me.tb_Edit_SelectAll.Name = "tb_Edit_SelectAll"
        Me.tb_Edit_SelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.tb_Edit_SelectAll.ShortcutText = ""
        Me.tb_Edit_SelectAll.Text = "Select &All"
        '
        'ts_Popup
        '
        Me.ts_Popup.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_P_CutLink, Me.tb_P_CopyLink, Me.tb_P_Duplicatelink, Me.tb_P_Paste, Me.tb_P_Deletelink, Me.tb_P_SelectAlllink, Me.tb_P_SelectSpeciallink, Me.tb_P_SelectFlowPathlink, Me.tb_P_Alignlink, Me.tb_P_Zoomlink, Me.tb_P_AddRemoveSegmentlink, Me.tb_P_CustomIconLink, Me.tb_gr_GFWProfileLink, Me.tb_gr_GFWTransientPipeLink, Me.tb_gr_GFWTransientJunctionLink})
        Me.ts_Popup.HideNonRecentLinks = False
        Me.ts_Popup.Name = "ts_Popup"
        Me.ts_Popup.ShortcutText = ""
        Me.ts_Popup.ShowToolTips = True
        Me.ts_Popup.Text = "Workspace Popup"
        '
        'tb_P_CutLink
        '
        Me.tb_P_CutLink.Command = Me.tb_Edit_Cut
        '
        'tb_P_CopyLink
        '
        Me.tb_P_CopyLink.Command = Me.tb_Edit_Copy
        Me.tb_P_CopyLink.SortOrder = 1
        '
        'tb_P_Duplicatelink
        '
        Me.tb_P_Duplicatelink.Command = Me.tb_P_Duplicate
        Me.tb_P_Duplicatelink.SortOrder = 2
        '
        'tb_P_Paste
        '
        Me.tb_P_Paste.Command = Me.tb_Workspace_Paste
        Me.tb_P_Paste.SortOrder = 3
        '
        'tb_P_Deletelink
        '
        Me.tb_P_Deletelink.Command = Me.tb_Edit_Delete
        Me.tb_P_Deletelink.SortOrder = 4
        '
        'tb_P_SelectAlllink
        '
        Me.tb_P_SelectAlllink.Command = Me.tb_Edit_SelectAll
        Me.tb_P_SelectAlllink.Delimiter = True
        Me.tb_P_SelectAlllink.SortOrder = 5
        '
        'tb_P_SelectSpeciallink
        '
        Me.tb_P_SelectSpeciallink.Command = Me.tb_Edit_SelectSpecial
        Me.tb_P_SelectSpeciallink.SortOrder = 6
        '
        'tb_P_SelectFlowPathlink
        '
        Me.tb_P_SelectFlowPathlink.Command = Me.ts_P_Edit_Flow_Path
        Me.tb_P_SelectFlowPathlink.SortOrder = 7
        '
        'tb_P_Alignlink
        '
        Me.tb_P_Alignlink.Command = Me.ts_P_Arrange_Objects
        Me.tb_P_Alignlink.SortOrder = 8
        '
        'ts_P_Arrange_Objects
        '
        Me.ts_P_Arrange_Objects.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.ts_P_Arrange_Align_Both, Me.ts_P_Arrange_Align_Junctions, Me.ts_P_Arrange_Align_Pipes})
        Me.ts_P_Arrange_Objects.HideNonRecentLinks = False
        Me.ts_P_Arrange_Objects.Name = "ts_P_Arrange_Objects"
        Me.ts_P_Arrange_Objects.ShortcutText = ""
        Me.ts_P_Arrange_Objects.ShowToolTips = True
        Me.ts_P_Arrange_Objects.Text = "&Align"
        '
        'ts_P_Arrange_Align_Both
        '
        Me.ts_P_Arrange_Align_Both.Command = Me.ts_Arrange_Align_Both
        '
        'ts_Arrange_Align_Both
        '
        Me.ts_Arrange_Align_Both.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_ARRANGE_ALIGN_BOTH_leftlink, Me.TB_ARRANGE_ALIGN_BOTH_Centerlink, Me.TB_ARRANGE_ALIGN_BOTH_rightlink, Me.TB_ARRANGE_ALIGN_BOTH_Toplink, Me.TB_ARRANGE_ALIGN_BOTH_Middlelink, Me.TB_ARRANGE_ALIGN_BOTH_Bottomlink})
        Me.ts_Arrange_Align_Both.HideNonRecentLinks = False
        Me.ts_Arrange_Align_Both.Name = "ts_Arrange_Align_Both"
        Me.ts_Arrange_Align_Both.ShortcutText = ""
        Me.ts_Arrange_Align_Both.Text = "Pipes &and Junctions"
        '
        'TB_ARRANGE_ALIGN_BOTH_leftlink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_leftlink.Command = Me.TB_ARRANGE_ALIGN_BOTH_left
        '
        'TB_ARRANGE_ALIGN_BOTH_left
        '
        Me.TB_ARRANGE_ALIGN_BOTH_left.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_left
        Me.TB_ARRANGE_ALIGN_BOTH_left.Name = "TB_ARRANGE_ALIGN_BOTH_left"
        Me.TB_ARRANGE_ALIGN_BOTH_left.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_left.Text = "&Lefts"
        '
        'TB_ARRANGE_ALIGN_BOTH_Centerlink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Centerlink.Command = Me.TB_ARRANGE_ALIGN_BOTH_Center
        '
        'TB_ARRANGE_ALIGN_BOTH_Center
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Center.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_Center
        Me.TB_ARRANGE_ALIGN_BOTH_Center.Name = "TB_ARRANGE_ALIGN_BOTH_Center"
        Me.TB_ARRANGE_ALIGN_BOTH_Center.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_Center.Text = "&Centers"
        '
        'TB_ARRANGE_ALIGN_BOTH_rightlink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_rightlink.Command = Me.TB_ARRANGE_ALIGN_BOTH_right
        '
        'TB_ARRANGE_ALIGN_BOTH_right
        '
        Me.TB_ARRANGE_ALIGN_BOTH_right.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_right
        Me.TB_ARRANGE_ALIGN_BOTH_right.Name = "TB_ARRANGE_ALIGN_BOTH_right"
        Me.TB_ARRANGE_ALIGN_BOTH_right.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_right.Text = "&Rights"
        '
        'TB_ARRANGE_ALIGN_BOTH_Toplink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Toplink.Command = Me.TB_ARRANGE_ALIGN_BOTH_Top
        Me.TB_ARRANGE_ALIGN_BOTH_Toplink.Delimiter = True
        '
        'TB_ARRANGE_ALIGN_BOTH_Top
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Top.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_Top
        Me.TB_ARRANGE_ALIGN_BOTH_Top.Name = "TB_ARRANGE_ALIGN_BOTH_Top"
        Me.TB_ARRANGE_ALIGN_BOTH_Top.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_Top.Text = "&Tops"
        '
        'TB_ARRANGE_ALIGN_BOTH_Middlelink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Middlelink.Command = Me.TB_ARRANGE_ALIGN_BOTH_Middle
        '
        'TB_ARRANGE_ALIGN_BOTH_Middle
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Middle.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_Middle
        Me.TB_ARRANGE_ALIGN_BOTH_Middle.Name = "TB_ARRANGE_ALIGN_BOTH_Middle"
        Me.TB_ARRANGE_ALIGN_BOTH_Middle.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_Middle.Text = "&Middles"
        '
        'TB_ARRANGE_ALIGN_BOTH_Bottomlink
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Bottomlink.Command = Me.TB_ARRANGE_ALIGN_BOTH_Bottom
        '
        'TB_ARRANGE_ALIGN_BOTH_Bottom
        '
        Me.TB_ARRANGE_ALIGN_BOTH_Bottom.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_BOTH_Bottom
        Me.TB_ARRANGE_ALIGN_BOTH_Bottom.Name = "TB_ARRANGE_ALIGN_BOTH_Bottom"
        Me.TB_ARRANGE_ALIGN_BOTH_Bottom.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_BOTH_Bottom.Text = "&Bottoms"
        '
        'ts_P_Arrange_Align_Junctions
        '
        Me.ts_P_Arrange_Align_Junctions.Command = Me.ts_Arrange_Align_Junctions
        Me.ts_P_Arrange_Align_Junctions.SortOrder = 1
        '
        'ts_Arrange_Align_Junctions
        '
        Me.ts_Arrange_Align_Junctions.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_ARRANGE_ALIGN_JUNCTIONS_Leftlink, Me.TB_ARRANGE_ALIGN_JUNCTIONS_Centerlink, Me.TB_ARRANGE_ALIGN_JUNCTIONS_Rightlink, Me.TB_ARRANGE_ALIGN_JUNCTIONS_Toplink, Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middlelink, Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottomlink})
        Me.ts_Arrange_Align_Junctions.HideNonRecentLinks = False
        Me.ts_Arrange_Align_Junctions.Name = "ts_Arrange_Align_Junctions"
        Me.ts_Arrange_Align_Junctions.ShortcutText = ""
        Me.ts_Arrange_Align_Junctions.Text = "&Junctions"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Leftlink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Leftlink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Left
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Left
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Left.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Left
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Left.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Left"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Left.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Left.Text = "&Lefts"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Centerlink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Centerlink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Center
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Center
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Center.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Center
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Center.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Center"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Center.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Center.Text = "&Centers"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Rightlink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Rightlink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Right
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Right
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Right.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Right
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Right.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Right"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Right.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Right.Text = "&Rights"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Toplink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Toplink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Top
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Toplink.Delimiter = True
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Top
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Top.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Top
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Top.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Top"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Top.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Top.Text = "&Tops"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Middlelink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middlelink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middle
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Middle
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middle.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Middle
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middle.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Middle"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middle.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Middle.Text = "&Middles"
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Bottomlink
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottomlink.Command = Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom
        '
        'TB_ARRANGE_ALIGN_JUNCTIONS_Bottom
        '
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_JUNCTIONS_Bottom
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom.Name = "TB_ARRANGE_ALIGN_JUNCTIONS_Bottom"
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_JUNCTIONS_Bottom.Text = "&Bottoms"
        '
        'ts_P_Arrange_Align_Pipes
        '
        Me.ts_P_Arrange_Align_Pipes.Command = Me.ts_Arrange_Align_Pipes
        Me.ts_P_Arrange_Align_Pipes.SortOrder = 2
        '
        'ts_Arrange_Align_Pipes
        '
        Me.ts_Arrange_Align_Pipes.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.TB_ARRANGE_ALIGN_PIPES_Leftlink, Me.TB_ARRANGE_ALIGN_PIPES_Centerlink, Me.TB_ARRANGE_ALIGN_PIPES_Rightlink, Me.TB_ARRANGE_ALIGN_PIPES_Toplink, Me.TB_ARRANGE_ALIGN_PIPES_Middlelink, Me.TB_ARRANGE_ALIGN_PIPES_Bottomlink})
        Me.ts_Arrange_Align_Pipes.HideNonRecentLinks = False
        Me.ts_Arrange_Align_Pipes.Name = "ts_Arrange_Align_Pipes"
        Me.ts_Arrange_Align_Pipes.ShortcutText = ""
        Me.ts_Arrange_Align_Pipes.Text = "&Pipes"
        '
        'TB_ARRANGE_ALIGN_PIPES_Leftlink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Leftlink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Left
        '
        'TB_ARRANGE_ALIGN_PIPES_Left
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Left.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Left
        Me.TB_ARRANGE_ALIGN_PIPES_Left.Name = "TB_ARRANGE_ALIGN_PIPES_Left"
        Me.TB_ARRANGE_ALIGN_PIPES_Left.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Left.Text = "&Lefts"
        '
        'TB_ARRANGE_ALIGN_PIPES_Centerlink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Centerlink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Center
        '
        'TB_ARRANGE_ALIGN_PIPES_Center
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Center.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Center
        Me.TB_ARRANGE_ALIGN_PIPES_Center.Name = "TB_ARRANGE_ALIGN_PIPES_Center"
        Me.TB_ARRANGE_ALIGN_PIPES_Center.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Center.Text = "&Centers"
        '
        'TB_ARRANGE_ALIGN_PIPES_Rightlink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Rightlink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Right
        '
        'TB_ARRANGE_ALIGN_PIPES_Right
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Right.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Right
        Me.TB_ARRANGE_ALIGN_PIPES_Right.Name = "TB_ARRANGE_ALIGN_PIPES_Right"
        Me.TB_ARRANGE_ALIGN_PIPES_Right.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Right.Text = "&Rights"
        '
        'TB_ARRANGE_ALIGN_PIPES_Toplink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Toplink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Top
        Me.TB_ARRANGE_ALIGN_PIPES_Toplink.Delimiter = True
        '
        'TB_ARRANGE_ALIGN_PIPES_Top
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Top.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Top
        Me.TB_ARRANGE_ALIGN_PIPES_Top.Name = "TB_ARRANGE_ALIGN_PIPES_Top"
        Me.TB_ARRANGE_ALIGN_PIPES_Top.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Top.Text = "&Tops"
        '
        'TB_ARRANGE_ALIGN_PIPES_Middlelink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Middlelink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Middle
        '
        'TB_ARRANGE_ALIGN_PIPES_Middle
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Middle.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Middle
        Me.TB_ARRANGE_ALIGN_PIPES_Middle.Name = "TB_ARRANGE_ALIGN_PIPES_Middle"
        Me.TB_ARRANGE_ALIGN_PIPES_Middle.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Middle.Text = "&Middles"
        '
        'TB_ARRANGE_ALIGN_PIPES_Bottomlink
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Bottomlink.Command = Me.TB_ARRANGE_ALIGN_PIPES_Bottom
        '
        'TB_ARRANGE_ALIGN_PIPES_Bottom
        '
        Me.TB_ARRANGE_ALIGN_PIPES_Bottom.Image = My.Resources.Resources.ti_TB_ARRANGE_ALIGN_PIPES_Bottom
        Me.TB_ARRANGE_ALIGN_PIPES_Bottom.Name = "TB_ARRANGE_ALIGN_PIPES_Bottom"
        Me.TB_ARRANGE_ALIGN_PIPES_Bottom.ShortcutText = ""
        Me.TB_ARRANGE_ALIGN_PIPES_Bottom.Text = "&Bottoms"
        '
        'tb_P_Zoomlink
        '
        Me.tb_P_Zoomlink.Command = Me.ts_sm_View_Zoom
        Me.tb_P_Zoomlink.SortOrder = 9
        '
        'ts_sm_View_Zoom
        '
        Me.ts_sm_View_Zoom.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_View_ZoomNormallink, Me.tb_View_Zoom75link, Me.tb_View_Zoom50link, Me.tb_View_Zoom25link, Me.tb_View_ZoomFitlink})
        Me.ts_sm_View_Zoom.HideNonRecentLinks = False
        Me.ts_sm_View_Zoom.Name = "ts_sm_View_Zoom"
        Me.ts_sm_View_Zoom.ShortcutText = ""
        Me.ts_sm_View_Zoom.Text = "&Zoom"
        '
        'tb_View_ZoomNormallink
        '
        Me.tb_View_ZoomNormallink.Command = Me.tb_View_ZoomNormal
        '
        'tb_View_ZoomNormal
        '
        Me.tb_View_ZoomNormal.Name = "tb_View_ZoomNormal"
        Me.tb_View_ZoomNormal.ShortcutText = ""
        Me.tb_View_ZoomNormal.Text = "Normal Size"
        Me.tb_View_ZoomNormal.UserData = 100
        '
        'tb_View_Zoom75link
        '
        Me.tb_View_Zoom75link.Command = Me.tb_View_Zoom75
        Me.tb_View_Zoom75link.SortOrder = 1
        '
        'tb_View_Zoom75
        '
        Me.tb_View_Zoom75.Name = "tb_View_Zoom75"
        Me.tb_View_Zoom75.ShortcutText = ""
        Me.tb_View_Zoom75.Text = "75%"
        Me.tb_View_Zoom75.UserData = 75
        '
        'tb_View_Zoom50link
        '
        Me.tb_View_Zoom50link.Command = Me.tb_View_Zoom50
        Me.tb_View_Zoom50link.SortOrder = 2
        '
        'tb_View_Zoom50
        '
        Me.tb_View_Zoom50.Name = "tb_View_Zoom50"
        Me.tb_View_Zoom50.ShortcutText = ""
        Me.tb_View_Zoom50.Text = "50%"
        Me.tb_View_Zoom50.UserData = 50
        '
        'tb_View_Zoom25link
        '
        Me.tb_View_Zoom25link.Command = Me.tb_View_Zoom25
        Me.tb_View_Zoom25link.SortOrder = 3
        '
        'tb_View_Zoom25
        '
        Me.tb_View_Zoom25.Name = "tb_View_Zoom25"
        Me.tb_View_Zoom25.ShortcutText = ""
        Me.tb_View_Zoom25.Text = "25%"
        Me.tb_View_Zoom25.UserData = 25
        '
        'tb_View_ZoomFitlink
        '
        Me.tb_View_ZoomFitlink.Command = Me.tb_View_ZoomFit
        Me.tb_View_ZoomFitlink.SortOrder = 4
        '
        'tb_View_ZoomFit
        '
        Me.tb_View_ZoomFit.Image = My.Resources.Resources.aft16_View_Fit_To_Window
        Me.tb_View_ZoomFit.Name = "tb_View_ZoomFit"
        Me.tb_View_ZoomFit.ShortcutText = ""
        Me.tb_View_ZoomFit.Text = "Fit"
        Me.tb_View_ZoomFit.UserData = "Fit"
        '
        'tb_P_AddRemoveSegmentlink
        '
        Me.tb_P_AddRemoveSegmentlink.Command = Me.ts_P_Arrange_Segments
        Me.tb_P_AddRemoveSegmentlink.Delimiter = True
        Me.tb_P_AddRemoveSegmentlink.SortOrder = 10
        '
        'tb_P_CustomIconLink
        '
        Me.tb_P_CustomIconLink.Command = Me.tb_P_CustomIcon
        Me.tb_P_CustomIconLink.SortOrder = 11
        '
        'tb_P_CustomIcon
        '
        Me.tb_P_CustomIcon.Image = My.Resources.Resources.aft16_Activity_Go_To_Selected
        Me.tb_P_CustomIcon.Name = "tb_P_CustomIcon"
        Me.tb_P_CustomIcon.ShortcutText = ""
        Me.tb_P_CustomIcon.Text = "Customize Icon..."
        '
        'tb_gr_GFWProfileLink
        '
        Me.tb_gr_GFWProfileLink.Command = Me.tb_gr_GFWProfile
        Me.tb_gr_GFWProfileLink.Delimiter = True
        Me.tb_gr_GFWProfileLink.SortOrder = 12
        '
        'tb_gr_GFWProfile
        '
        Me.tb_gr_GFWProfile.Name = "tb_gr_GFWProfile"
        Me.tb_gr_GFWProfile.ShortcutText = ""
        Me.tb_gr_GFWProfile.Text = "Generate Profile Graph for Pipes"
        '
        'tb_gr_GFWTransientPipeLink
        '
        Me.tb_gr_GFWTransientPipeLink.Command = Me.tb_gr_GFWTransientPipe
        Me.tb_gr_GFWTransientPipeLink.SortOrder = 13
        '
        'tb_gr_GFWTransientPipe
        '
        Me.tb_gr_GFWTransientPipe.Name = "tb_gr_GFWTransientPipe"
        Me.tb_gr_GFWTransientPipe.ShortcutText = ""
        Me.tb_gr_GFWTransientPipe.Text = "Generate Transient Graph for Pipes "
        '
        'tb_gr_GFWTransientJunctionLink
        '
        Me.tb_gr_GFWTransientJunctionLink.Command = Me.tb_gr_GFWTransientJunction
        Me.tb_gr_GFWTransientJunctionLink.SortOrder = 14
        '
        'tb_gr_GFWTransientJunction
        '
        Me.tb_gr_GFWTransientJunction.Name = "tb_gr_GFWTransientJunction"
        Me.tb_gr_GFWTransientJunction.ShortcutText = ""
        Me.tb_gr_GFWTransientJunction.Text = "Generate Transient Graph for Junctions"
        '
        'tb_Edit_clear
        '
        Me.tb_Edit_clear.Image = My.Resources.Resources.aft16_Eraser
        Me.tb_Edit_clear.Name = "tb_Edit_clear"
        Me.tb_Edit_clear.ShortcutText = ""
        Me.tb_Edit_clear.Text = "Clear I&nitial Guesses..."
        '
        'tb_Edit_TransferResultsToInitial
        '
        Me.tb_Edit_TransferResultsToInitial.Image = My.Resources.Resources.aft16_pin
        Me.tb_Edit_TransferResultsToInitial.Name = "tb_Edit_TransferResultsToInitial"
        Me.tb_Edit_TransferResultsToInitial.ShortcutText = ""
        Me.tb_Edit_TransferResultsToInitial.Text = "Trans&fer Results to Initial Guesses"
        '
        'tb_Edit_CopyGraphics
        '
        Me.tb_Edit_CopyGraphics.Name = "tb_Edit_CopyGraphics"
        Me.tb_Edit_CopyGraphics.ShortcutText = ""
        Me.tb_Edit_CopyGraphics.Text = "Copy Grap&hics..."

    End Sub
End Class
