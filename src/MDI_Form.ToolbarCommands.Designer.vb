Imports C1.Win.C1Command

Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents tb_AlignMiddlelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignMiddle As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_AlignBottomlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignBottom As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_OPENSPEC As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_spec_cond As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_ListUndefinedObjects As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_status As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_Open As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_Save As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_Print As C1.Win.C1Command.C1Command
    Friend WithEvents TB_WindowReset As C1.Win.C1Command.C1Command
    Friend WithEvents TB_WindowVert2 As C1.Win.C1Command.C1Command
    Friend WithEvents tb_WindowHorz2 As C1.Win.C1Command.C1Command
    Friend WithEvents tb_windowTile4 As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_ScenarioManager As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_LastScenario As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_SystemProperties As C1.Win.C1Command.C1Command
    Friend WithEvents Search As C1.Win.C1Command.C1CommandControl
    Friend WithEvents tb_Common_Checklist As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Common_Run As C1.Win.C1Command.C1Command
    Friend WithEvents tb_VR_Control As C1.Win.C1Command.C1Command
    Friend WithEvents TB_VR_LEGEND As C1.Win.C1Command.C1Command
    Friend WithEvents tb_VR_Create_Annotation As C1.Win.C1Command.C1Command
    Friend WithEvents TB_VR_FONTS As C1.Win.C1Command.C1Command
    Friend WithEvents TB_VR_FONT_INC As C1.Win.C1Command.C1Command
    Friend WithEvents TB_VR_FONT_DEC As C1.Win.C1Command.C1Command
    Friend WithEvents tb_VR_Copy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_OptimizationControlO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_LinkSelectedPipesO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_SelectLinkedPipesO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_ColorLinkedPipesO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_OptimizationSummaryO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_OptimizationAssistantO As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_OutputControl As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_PrintFormatOutput As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_SortOutput As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_TransferResultsToInitial As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_SuggestPump As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_Copy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Output_GenerateOptimizedScenario As C1.Win.C1Command.C1Command
    Friend WithEvents tb_ExpandAllOutput As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_FormatDetail As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_HotSpot As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_ShowData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_Legend As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_Copy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_CopyData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Gr_Label As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Gr_ShowJctOverlay As C1.Win.C1Command.C1Command
    Friend WithEvents ts_P_Edit_Flow_Path As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_SFP_PipesOnlyLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SFP_JunctionsOnlylink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SFP_AllObjectsExcludingLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SFP_AllObjectsIncludingLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SelectSpecial As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_P_ScenarioManager As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Groups As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_AddRemoveSegment As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Renumber As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit_SelectFlowPath As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_Duplicate As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GlobalJunctionEdit As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_Delete As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents ts_P_Arrange_Segments As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_P_ARRANGE_SEGMENTPIPE_ADD_ONE As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_P_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_P_ARRANGE_SEGMENTPIPE_ADD_MULTI As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ONE As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_P_ARRANGE_SEGMENTPIPE_REMOVE_ALL As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Copy As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SelectSpecial As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Delete As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Cut As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SelectAll As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents ts_Popup As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_CutLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_CopyLink As C1.Win.C1Command.C1CommandLink

#End Region
End Class
