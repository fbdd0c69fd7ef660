Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.XtraBars


Partial Class MDI_Form
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart9()
        Me.tsb_GraphList.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_gr_LoadL, Me.tb_gr_LoadInNewTabL, Me.tb_gr_NewGroupL, Me.C1CommandLink26, Me.C1CommandLink25, Me.C1CommandLink8, Me.C1CommandLink12, Me.tb_Gr_RenameLink, Me.C1CommandLink11, Me.tb_gr_deleteLink, Me.C1CommandLink10})
        Me.tsb_GraphList.Location = New System.Drawing.Point(0, 48)
        Me.tsb_GraphList.Movable = False
        Me.tsb_GraphList.Name = "tsb_GraphList"
        Me.tsb_GraphList.Size = New System.Drawing.Size(305, 24)
        Me.tsb_GraphList.Text = "tsb_GraphResults"
        Me.tsb_GraphList.Visible = False
        '
        'tb_gr_LoadL
        '
        Me.tb_gr_LoadL.Command = Me.tb_gr_Load
        '
        'tb_gr_LoadInNewTabL
        '
        Me.tb_gr_LoadInNewTabL.Command = Me.tb_gr_LoadInNewTab
        Me.tb_gr_LoadInNewTabL.SortOrder = 1
        '
        'tb_gr_NewGroupL
        '
        Me.tb_gr_NewGroupL.Command = Me.tb_gr_AddNewGroup
        Me.tb_gr_NewGroupL.Delimiter = True
        Me.tb_gr_NewGroupL.SortOrder = 2
        '
        'C1CommandLink26
        '
        Me.C1CommandLink26.Command = Me.tb_gr_FolderLoad
        Me.C1CommandLink26.Delimiter = True
        Me.C1CommandLink26.SortOrder = 3
        '
        'C1CommandLink25
        '
        Me.C1CommandLink25.Command = Me.tb_gr_PrintAll
        Me.C1CommandLink25.Delimiter = True
        Me.C1CommandLink25.SortOrder = 4
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.tb_gr_GraphMoveUp
        Me.C1CommandLink8.Delimiter = True
        Me.C1CommandLink8.SortOrder = 5
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.tb_gr_GraphMoveDown
        Me.C1CommandLink12.SortOrder = 6
        '
        'tb_Gr_RenameLink
        '
        Me.tb_Gr_RenameLink.Command = Me.tb_Gr_Rename
        Me.tb_Gr_RenameLink.Delimiter = True
        Me.tb_Gr_RenameLink.SortOrder = 7
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.tb_gr_GraphSetCopy
        Me.C1CommandLink11.SortOrder = 8
        '
        'tb_gr_deleteLink
        '
        Me.tb_gr_deleteLink.Command = Me.tb_gr_delete
        Me.tb_gr_deleteLink.SortOrder = 9
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.tb_gr_MovetoGroup
        Me.C1CommandLink10.SortOrder = 10
        '
        'tsb_Input
        '
        Me.tsb_Input.AccessibleName = "Tool Bar"
        Me.tsb_Input.Border.BottomEdge = False
        Me.tsb_Input.Border.LeftEdge = False
        Me.tsb_Input.Border.RightEdge = False
        Me.tsb_Input.Border.Width = 1
        Me.tsb_Input.CommandHolder = Nothing
        Me.tsb_Input.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_modelDataLink, Me.C1CommandLink3, Me.tb_ModelDataPrintLink, Me.tb_ModelDataCopyLink, Me.tb_ExpandAllLink})
        Me.tsb_Input.Location = New System.Drawing.Point(0, 96)
        Me.tsb_Input.Movable = False
        Me.tsb_Input.Name = "tsb_Input"
        Me.tsb_Input.Size = New System.Drawing.Size(133, 24)
        Me.tsb_Input.Text = "C1ToolBar1"
        Me.tsb_Input.Visible = False
        '
        'tb_modelDataLink
        '
        Me.tb_modelDataLink.Command = Me.tb_modelData
        Me.tb_modelDataLink.ToolTipText = "Model Data Control"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.ts_Edit_Global
        Me.C1CommandLink3.SortOrder = 1
        '
        'tb_ModelDataPrintLink
        '
        Me.tb_ModelDataPrintLink.Command = Me.tb_ModelDataPrint
        Me.tb_ModelDataPrintLink.SortOrder = 2
        Me.tb_ModelDataPrintLink.ToolTipText = "Model Data Print Content"
        '
        'tb_ModelDataCopyLink
        '
        Me.tb_ModelDataCopyLink.Command = Me.tb_ModelDataCopy
        Me.tb_ModelDataCopyLink.SortOrder = 3
        Me.tb_ModelDataCopyLink.ToolTipText = "Copy"
        '
        'tb_ExpandAllLink
        '
        Me.tb_ExpandAllLink.Command = Me.tb_ExpandAllInput
        Me.tb_ExpandAllLink.SortOrder = 4
        '
        'tsb_Visual_Report
        '
        Me.tsb_Visual_Report.AccessibleName = "Tool Bar"
        Me.tsb_Visual_Report.Border.BottomEdge = False
        Me.tsb_Visual_Report.Border.LeftEdge = False
        Me.tsb_Visual_Report.Border.RightEdge = False
        Me.tsb_Visual_Report.Border.Width = 1
        Me.tsb_Visual_Report.CommandHolder = Nothing
        Me.tsb_Visual_Report.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_VR_Controllink, Me.TB_VR_LEGENDlink, Me.tb_VR_Create_Annotationlink, Me.TB_VR_FONTSlink, Me.TB_VR_FONT_INClink, Me.TB_VR_FONT_DEClink, Me.tb_VR_Copylink})
        Me.tsb_Visual_Report.Location = New System.Drawing.Point(0, 0)
        Me.tsb_Visual_Report.Movable = False
        Me.tsb_Visual_Report.Name = "tsb_Visual_Report"
        Me.tsb_Visual_Report.Size = New System.Drawing.Size(180, 24)
        Me.tsb_Visual_Report.Text = "tsb_VisualReport"
        Me.tsb_Visual_Report.Visible = False
        '
        'tb_VR_Controllink
        '
        Me.tb_VR_Controllink.Command = Me.tb_VR_Control
        Me.tb_VR_Controllink.ToolTipText = "Visual Report Control"
        '
        'TB_VR_LEGENDlink
        '
        Me.TB_VR_LEGENDlink.Command = Me.TB_VR_LEGEND
        Me.TB_VR_LEGENDlink.Delimiter = True
        Me.TB_VR_LEGENDlink.OwnerDraw = True
        Me.TB_VR_LEGENDlink.SortOrder = 1
        '
        'tb_VR_Create_Annotationlink
        '
        Me.tb_VR_Create_Annotationlink.Command = Me.tb_VR_Create_Annotation
        Me.tb_VR_Create_Annotationlink.SortOrder = 2
        '
        'TB_VR_FONTSlink
        '
        Me.TB_VR_FONTSlink.Command = Me.TB_VR_FONTS
        Me.TB_VR_FONTSlink.Delimiter = True
        Me.TB_VR_FONTSlink.SortOrder = 3
        '
        'TB_VR_FONT_INClink
        '
        Me.TB_VR_FONT_INClink.Command = Me.TB_VR_FONT_INC
        Me.TB_VR_FONT_INClink.Delimiter = True
        Me.TB_VR_FONT_INClink.SortOrder = 4
        Me.TB_VR_FONT_INClink.Text = "Font Increase"
        '
        'TB_VR_FONT_DEClink
        '
        Me.TB_VR_FONT_DEClink.Command = Me.TB_VR_FONT_DEC
        Me.TB_VR_FONT_DEClink.SortOrder = 5
        Me.TB_VR_FONT_DEClink.Text = "Font Decrease"
        '
        'tb_VR_Copylink
        '
        Me.tb_VR_Copylink.Command = Me.tb_VR_Copy
        Me.tb_VR_Copylink.Delimiter = True
        Me.tb_VR_Copylink.SortOrder = 6
        '
        'tsb_Optimization
        '
        Me.tsb_Optimization.AccessibleName = "Tool Bar"
        Me.tsb_Optimization.Border.BottomEdge = False
        Me.tsb_Optimization.Border.LeftEdge = False
        Me.tsb_Optimization.Border.RightEdge = False
        Me.tsb_Optimization.Border.Width = 1
        Me.tsb_Optimization.CommandHolder = Nothing
        Me.tsb_Optimization.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_OptimizationControlOlink, Me.tb_LinkSelectedPipesOlink, Me.tb_SelectLinkedPipesOlink, Me.tb_ColorLinkedPipesOlink, Me.tb_OptimizationSummaryOlink, Me.tb_OptimizationAssistantOlink})
        Me.tsb_Optimization.Location = New System.Drawing.Point(0, 24)
        Me.tsb_Optimization.Movable = False
        Me.tsb_Optimization.Name = "tsb_Optimization"
        Me.tsb_Optimization.Size = New System.Drawing.Size(144, 24)
        Me.tsb_Optimization.Text = "tsb_Optimization"
        Me.tsb_Optimization.Visible = False
        '
        'tb_OptimizationControlOlink
        '
        Me.tb_OptimizationControlOlink.Command = Me.tb_OptimizationControlO
        '
        'tb_LinkSelectedPipesOlink
        '
        Me.tb_LinkSelectedPipesOlink.Command = Me.tb_LinkSelectedPipesO
        '
        'tb_SelectLinkedPipesOlink
        '
        Me.tb_SelectLinkedPipesOlink.Command = Me.tb_SelectLinkedPipesO
        '
        'tb_ColorLinkedPipesOlink
        '
        Me.tb_ColorLinkedPipesOlink.Command = Me.tb_ColorLinkedPipesO
        '
        'tb_OptimizationSummaryOlink
        '
        Me.tb_OptimizationSummaryOlink.Command = Me.tb_OptimizationSummaryO
        '
        'tb_OptimizationAssistantOlink
        '
        Me.tb_OptimizationAssistantOlink.Command = Me.tb_OptimizationAssistantO
        '
        'tsb_Output
        '
        Me.tsb_Output.AccessibleName = "Tool Bar"
        Me.tsb_Output.Border.BottomEdge = False
        Me.tsb_Output.Border.LeftEdge = False
        Me.tsb_Output.Border.RightEdge = False
        Me.tsb_Output.Border.Width = 1
        Me.tsb_Output.CommandHolder = Nothing
        Me.tsb_Output.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Output_OutputControllink, Me.tb_Output_PrintFormatOutputlink, Me.tb_Output_SortOutputlink, Me.tb_Output_TransferResultsToInitiallink, Me.tb_Output_SuggestPumplink, Me.tb_Output_Copylink, Me.tb_Output_GenerateOptimizedScenariolink, Me.tb_ExpandAllOutputLink})
        Me.tsb_Output.Location = New System.Drawing.Point(0, 120)
        Me.tsb_Output.Movable = False
        Me.tsb_Output.Name = "tsb_Output"
        Me.tsb_Output.Size = New System.Drawing.Size(207, 24)
        Me.tsb_Output.Text = "tsb_Output"
        Me.tsb_Output.Visible = False
        '
        'tb_Output_OutputControllink
        '
        Me.tb_Output_OutputControllink.Command = Me.tb_Output_OutputControl
        Me.tb_Output_OutputControllink.ToolTipText = "Output Control"
        '
        'tb_Output_PrintFormatOutputlink
        '
        Me.tb_Output_PrintFormatOutputlink.Command = Me.tb_Output_PrintFormatOutput
        Me.tb_Output_PrintFormatOutputlink.Delimiter = True
        Me.tb_Output_PrintFormatOutputlink.SortOrder = 1
        Me.tb_Output_PrintFormatOutputlink.ToolTipText = "Output Print Content"
        '
        'tb_Output_SortOutputlink
        '
        Me.tb_Output_SortOutputlink.Command = Me.tb_Output_SortOutput
        Me.tb_Output_SortOutputlink.SortOrder = 2
        Me.tb_Output_SortOutputlink.ToolTipText = "Sort Table By"
        '
        'tb_Output_TransferResultsToInitiallink
        '
        Me.tb_Output_TransferResultsToInitiallink.Command = Me.tb_Output_TransferResultsToInitial
        Me.tb_Output_TransferResultsToInitiallink.Delimiter = True
        Me.tb_Output_TransferResultsToInitiallink.SortOrder = 3
        '
        'tb_Output_SuggestPumplink
        '
        Me.tb_Output_SuggestPumplink.Command = Me.tb_Output_SuggestPump
        Me.tb_Output_SuggestPumplink.Delimiter = True
        Me.tb_Output_SuggestPumplink.SortOrder = 4
        Me.tb_Output_SuggestPumplink.ToolTipText = "Suggest Pump"
        '
        'tb_Output_Copylink
        '
        Me.tb_Output_Copylink.Command = Me.tb_Output_Copy
        Me.tb_Output_Copylink.Delimiter = True
        Me.tb_Output_Copylink.SortOrder = 5
        '
        'tb_Output_GenerateOptimizedScenariolink
        '
        Me.tb_Output_GenerateOptimizedScenariolink.Command = Me.tb_Output_GenerateOptimizedScenario
        Me.tb_Output_GenerateOptimizedScenariolink.Delimiter = True
        Me.tb_Output_GenerateOptimizedScenariolink.SortOrder = 6
        Me.tb_Output_GenerateOptimizedScenariolink.ToolTipText = "Generate Disconnected Scenario"

        'tb_ExpandAllOutputLink

        Me.tb_ExpandAllOutputLink.Command = Me.tb_ExpandAllOutput
        Me.tb_ExpandAllOutputLink.SortOrder = 7
        '
        'tsb_Graph_Results
        '
        Me.tsb_Graph_Results.AccessibleName = "Tool Bar"
        Me.tsb_Graph_Results.Border.BottomEdge = False
        Me.tsb_Graph_Results.Border.LeftEdge = False
        Me.tsb_Graph_Results.Border.RightEdge = False
        Me.tsb_Graph_Results.Border.Width = 1
        Me.tsb_Graph_Results.CommandHolder = Nothing
        Me.tsb_Graph_Results.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_GR_SelectGraphDatalink, Me.C1CommandLink4, Me.C1CommandLink5, Me.tb_GR_HotSpotlink, Me.tb_gr_ShowDataLink, Me.tb_GR_LegendLink, Me.tb_GR_Copylink, Me.tb_GR_CopyDatalink, Me.tb_Gr_LabelLink, Me.tb_Gr_ShowJctOverlayLink})
        Me.tsb_Graph_Results.Location = New System.Drawing.Point(0, 72)
        Me.tsb_Graph_Results.Movable = False
        Me.tsb_Graph_Results.Name = "tsb_Graph_Results"
        Me.tsb_Graph_Results.Size = New System.Drawing.Size(258, 24)
        Me.tsb_Graph_Results.Text = "tsb_GraphResults"
        Me.tsb_Graph_Results.Visible = False
        '
        'tb_GR_SelectGraphDatalink
        '
        Me.tb_GR_SelectGraphDatalink.Command = Me.tb_GR_SelectGraphData
        Me.tb_GR_SelectGraphDatalink.Delimiter = True
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.tb_gr_FormatQuick
        Me.C1CommandLink4.Delimiter = True
        Me.C1CommandLink4.SortOrder = 1
        Me.C1CommandLink4.Text = "&Quick Graph Formatting"
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.tb_GR_FormatDetail
        Me.C1CommandLink5.SortOrder = 2
        Me.C1CommandLink5.Text = "Detailed Graph &Formatting"
        '
        'tb_GR_HotSpotlink
        '
        Me.tb_GR_HotSpotlink.Command = Me.tb_GR_HotSpot
        Me.tb_GR_HotSpotlink.Delimiter = True
        Me.tb_GR_HotSpotlink.SortOrder = 3
        '
        'tb_gr_ShowDataLink
        '
        Me.tb_gr_ShowDataLink.Command = Me.tb_gr_ShowData
        Me.tb_gr_ShowDataLink.SortOrder = 4
        '
        'tb_GR_LegendLink
        '
        Me.tb_GR_LegendLink.Command = Me.tb_GR_Legend
        Me.tb_GR_LegendLink.SortOrder = 5
        '
        'tb_GR_Copylink
        '
        Me.tb_GR_Copylink.Command = Me.tb_GR_Copy
        Me.tb_GR_Copylink.Delimiter = True
        Me.tb_GR_Copylink.SortOrder = 6
        '
        'tb_GR_CopyDatalink
        '
        Me.tb_GR_CopyDatalink.Command = Me.tb_GR_CopyData
        Me.tb_GR_CopyDatalink.SortOrder = 7
        '
        'tb_Gr_LabelLink
        '
        Me.tb_Gr_LabelLink.Command = Me.tb_Gr_Label
        Me.tb_Gr_LabelLink.Delimiter = True
        Me.tb_Gr_LabelLink.SortOrder = 8
        '
        'tb_Gr_ShowJctOverlayLink
        '
        Me.tb_Gr_ShowJctOverlayLink.Command = Me.tb_Gr_ShowJctOverlay
        Me.tb_Gr_ShowJctOverlayLink.Delimiter = True
        Me.tb_Gr_ShowJctOverlayLink.SortOrder = 9
        '
        'tb_Gr_LoadSetsInNewTabsL
        '
        Me.tb_Gr_LoadSetsInNewTabsL.Command = Me.tb_Gr_LoadSetsInNewTabs
        Me.tb_Gr_LoadSetsInNewTabsL.Delimiter = True
        Me.tb_Gr_LoadSetsInNewTabsL.SortOrder = 2
        '
        'cmbSearch
        '
        Me.cmbSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cmbSearch.Location = New System.Drawing.Point(0, 81)
        Me.cmbSearch.Name = "cmbSearch"
        Me.cmbSearch.Size = New System.Drawing.Size(121, 20)
        Me.cmbSearch.TabIndex = 5
        '
        'tb_Optimizationlink
        '
        Me.tb_Optimizationlink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Optimizationlink.Command = Me.ts_Optimization
        Me.tb_Optimizationlink.SortOrder = 5
        '
        'TB_ARRANGE_NUDGE_UPlink
        '
        Me.TB_ARRANGE_NUDGE_UPlink.Command = Me.TB_ARRANGE_NUDGE_UP
        '
        'tb_Databaselink
        '
        Me.tb_Databaselink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Databaselink.Command = Me.ts_Database
        Me.tb_Databaselink.SortOrder = 6
        '
        'tb_ConfigureLink
        '
        Me.tb_ConfigureLink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_ConfigureLink.Command = Me.tb_Configure
        Me.tb_ConfigureLink.SortOrder = 4
        '
        'tb_Helplink
        '
        Me.tb_Helplink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Helplink.Command = Me.ts_Help
        Me.tb_Helplink.SortOrder = 9
        '
        'tb_Arrangelink
        '
        Me.tb_Arrangelink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Arrangelink.Command = Me.ts_Arrange
        Me.tb_Arrangelink.SortOrder = 7
        '
        'tb_Analysislink
        '
        Me.tb_Analysislink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Analysislink.Command = Me.ts_Analysis
        Me.tb_Analysislink.SortOrder = 3
        '
        'tb_Windowlink
        '
        Me.tb_Windowlink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Windowlink.Command = Me.ts_Window
        Me.tb_Windowlink.SortOrder = 8
        '
        'TB_ARRANGE_NUDGE_LEFTlink
        '
        Me.TB_ARRANGE_NUDGE_LEFTlink.Command = Me.TB_ARRANGE_NUDGE_LEFT
        '
        'tb_Viewlink
        '
        Me.tb_Viewlink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Viewlink.Command = Me.ts_View
        Me.tb_Viewlink.SortOrder = 2
        '
        'TB_ARRANGE_NUDGE_RIGHTlink
        '
        Me.TB_ARRANGE_NUDGE_RIGHTlink.Command = Me.TB_ARRANGE_NUDGE_RIGHT
        '
        'TB_ARRANGE_NUDGE_DOWNlink
        '
        Me.TB_ARRANGE_NUDGE_DOWNlink.Command = Me.TB_ARRANGE_NUDGE_DOWN
        '
        'tb_Editlink
        '
        Me.tb_Editlink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Editlink.Command = Me.ts_Edit
        Me.tb_Editlink.SortOrder = 1
        '
        'ts_Main
        '
        Me.ts_Main.AccessibleName = "Menu Bar"
        Me.ts_Main.CommandHolder = Nothing
        Me.ts_Main.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Filelink, Me.tb_Editlink, Me.tb_Viewlink, Me.tb_Analysislink, Me.tb_ConfigureLink, Me.tb_Optimizationlink, Me.tb_Databaselink, Me.tb_Arrangelink, Me.tb_Windowlink, Me.tb_Helplink, Me.tb_Developerlink})
        Me.ts_Main.Dock = System.Windows.Forms.DockStyle.Top
        Me.ts_Main.Location = New System.Drawing.Point(0, 0)
        Me.ts_Main.Name = "ts_Main"
        Me.ts_Main.Size = New System.Drawing.Size(825, 21)
        '
        'tb_Filelink
        '
        Me.tb_Filelink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Filelink.Command = Me.ts_File
        '
        'tb_Developerlink
        '
        Me.tb_Developerlink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.tb_Developerlink.Command = Me.ts_Developer
        Me.tb_Developerlink.SortOrder = 10
        '
        'MDI_Form
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(825, 398)
        Me.Controls.Add(Me.C1D)
        Me.Controls.Add(Me.cmbSearch)
        Me.Controls.Add(Me.C1CommandDockTop)
        Me.Controls.Add(Me.ts_Main)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(29, 143)
        Me.Name = "MDI_Form"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Workspace"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDockTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDockTop.ResumeLayout(False)
        CType(Me.C1D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1D.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


#End Region

End Class
