Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents tb_P_Duplicatelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_Paste As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_Deletelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SelectAlllink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SelectSpeciallink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SelectFlowPathlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_Alignlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_P_Arrange_Objects As C1.Win.C1Command.C1ContextMenu

    Friend WithEvents ts_P_Arrange_Align_Both As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_Arrange_Align_Both As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_leftlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_left As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Centerlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Center As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_rightlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_right As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Toplink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Top As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Middlelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Middle As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Bottomlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_BOTH_Bottom As C1.Win.C1Command.C1CommandMenu

    Friend WithEvents ts_P_Arrange_Align_Junctions As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_Arrange_Align_Junctions As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Leftlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Left As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Centerlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Center As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Rightlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Right As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Toplink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Top As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Middlelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Middle As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Bottomlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_JUNCTIONS_Bottom As C1.Win.C1Command.C1CommandMenu

    Friend WithEvents ts_P_Arrange_Align_Pipes As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_Arrange_Align_Pipes As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Leftlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Left As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Centerlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Center As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Rightlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Right As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Toplink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Top As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Middlelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Middle As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Bottomlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_ALIGN_PIPES_Bottom As C1.Win.C1Command.C1CommandMenu


    Friend WithEvents tb_P_Zoomlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_sm_View_Zoom As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_View_ZoomNormallink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_View_ZoomNormal As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_View_Zoom75link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_View_Zoom75 As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_View_Zoom50link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_View_Zoom50 As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_View_Zoom25link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_View_Zoom25 As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_View_ZoomFitlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_View_ZoomFit As C1.Win.C1Command.C1CommandMenu

    Friend WithEvents tb_P_AddRemoveSegmentlink As C1.Win.C1Command.C1CommandLink

    Friend WithEvents tb_P_CustomIconLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_CustomIcon As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Edit_clear As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_TransferResultsToInitial As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_CopyGraphics As C1.Win.C1Command.C1CommandMenu
End Class
