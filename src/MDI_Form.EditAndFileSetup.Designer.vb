Option Compare Text

Imports RENVEVIAShared.modRENVEVIAShared
Imports C1.Win.C1Command
Imports MenuStrip = C1.Win.C1Command.C1CommandMenu
Imports System.IO
Imports System.Xml.Serialization
Imports C1.C1Excel

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        '
        'tb_Edit_CopyData
        '
        Me.tb_Edit_CopyData.Image = Global.CodeBase.My.Resources.Resources.aft16_database_copy
        Me.tb_Edit_CopyData.Name = "tb_Edit_CopyData"
        Me.tb_Edit_CopyData.ShortcutText = ""
        Me.tb_Edit_CopyData.Text = "Copy &X-Y Data"
        '
        'tb_Edit_Duplicate
        '
        Me.tb_Edit_Duplicate.Image = Global.CodeBase.My.Resources.Resources.aft16_dupe
        Me.tb_Edit_Duplicate.Name = "tb_Edit_Duplicate"
        Me.tb_Edit_Duplicate.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.tb_Edit_Duplicate.ShortcutText = ""
        Me.tb_Edit_Duplicate.Text = "Dupl&icate"
        '
        'tb_Edit_Paste
        '
        Me.tb_Edit_Paste.Image = Global.CodeBase.My.Resources.Resources.aft16_Paste
        Me.tb_Edit_Paste.Name = "tb_Edit_Paste"
        Me.tb_Edit_Paste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.tb_Edit_Paste.ShortcutText = ""
        Me.tb_Edit_Paste.Text = "&Paste"
        '
        'tb_Edit_specialconditions
        '
        Me.tb_Edit_specialconditions.Image = Global.CodeBase.My.Resources.Resources.aft16_cancel
        Me.tb_Edit_specialconditions.Name = "tb_Edit_specialconditions"
        Me.tb_Edit_specialconditions.ShortcutText = ""
        Me.tb_Edit_specialconditions.Text = "Specia&l Conditions"
        '
        'tb_Edit_Undo
        '
        Me.tb_Edit_Undo.Image = Global.CodeBase.My.Resources.Resources.aft16_Undo
        Me.tb_Edit_Undo.Name = "tb_Edit_Undo"
        Me.tb_Edit_Undo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.tb_Edit_Undo.ShortcutText = ""
        Me.tb_Edit_Undo.Text = "&Undo"
        '
        'tb_Edit_CustomIcon
        '
        Me.tb_Edit_CustomIcon.Image = Global.CodeBase.My.Resources.Resources.aft16_Activity_Go_To_Selected
        Me.tb_Edit_CustomIcon.Name = "tb_Edit_CustomIcon"
        Me.tb_Edit_CustomIcon.ShortcutText = ""
        Me.tb_Edit_CustomIcon.Text = "Customi&ze Icon..."
        '
        'tb_Edit_DuplicateSpecial
        '
        Me.tb_Edit_DuplicateSpecial.Name = "tb_Edit_DuplicateSpecial"
        Me.tb_Edit_DuplicateSpecial.ShortcutText = ""
        Me.tb_Edit_DuplicateSpecial.Text = "Duplicat&e Special..."
        '
        'ts_Edit
        '
        Me.ts_Edit.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Edit_Undolink, Me.tb_Edit_Cutlink, Me.tb_Edit_Copylink, Me.tb_Edit_CopyDatalink, Me.tb_Edit_CopyGraphicslink, Me.tb_Edit_Pastelink, Me.tb_Edit_Deletelink, Me.tb_Edit_Duplicatelink, Me.tb_Edit_DuplicateSpeciallink, Me.tb_Edit_CreateAnnotationlink, Me.tb_Edit_SelectAlllink, Me.tb_Edit_SelectLastSelectionlink, Me.tb_Edit_SelectSpeciallink, Me.tb_Edit_SelectFlowPathlink, Me.tb_Edit_SelectLinkedPipeslink, Me.tb_Edit_CustomIconLink, Me.tb_Edit_specialconditionslink, Me.tb_Edit_Groupslink, Me.tb_Edit_Renumberlink, Me.tb_Edit_GlobalPipeEditlink, Me.tb_Edit_GlobalJunctionEditlink, Me.tb_Edit_TransferResultsToInitiallink, Me.tb_Edit_clearlink})
        Me.ts_Edit.HideNonRecentLinks = False
        Me.ts_Edit.Name = "ts_Edit"
        Me.ts_Edit.ShortcutText = ""
        Me.ts_Edit.Text = "&Edit"
        '
        'tb_Edit_Undolink
        '
        Me.tb_Edit_Undolink.Command = Me.tb_Edit_Undo
        '
        'tb_Edit_Cutlink
        '
        Me.tb_Edit_Cutlink.Command = Me.tb_Edit_Cut
        Me.tb_Edit_Cutlink.Delimiter = True
        Me.tb_Edit_Cutlink.SortOrder = 1
        '
        'tb_Edit_Copylink
        '
        Me.tb_Edit_Copylink.Command = Me.tb_Edit_Copy
        Me.tb_Edit_Copylink.SortOrder = 2
        '
        'tb_Edit_CopyDatalink
        '
        Me.tb_Edit_CopyDatalink.Command = Me.tb_Edit_CopyData
        Me.tb_Edit_CopyDatalink.SortOrder = 3
        '
        'tb_Edit_CopyGraphicslink
        '
        Me.tb_Edit_CopyGraphicslink.Command = Me.tb_Edit_CopyGraphics
        Me.tb_Edit_CopyGraphicslink.SortOrder = 4
        '
        'tb_Edit_Pastelink
        '
        Me.tb_Edit_Pastelink.Command = Me.tb_Edit_Paste
        Me.tb_Edit_Pastelink.SortOrder = 5
        '
        'tb_Edit_Deletelink
        '
        Me.tb_Edit_Deletelink.Command = Me.tb_Edit_Delete
        Me.tb_Edit_Deletelink.SortOrder = 6
        '
        'tb_Edit_Duplicatelink
        '
        Me.tb_Edit_Duplicatelink.Command = Me.tb_Edit_Duplicate
        Me.tb_Edit_Duplicatelink.SortOrder = 7
        '
        'tb_Edit_DuplicateSpeciallink
        '
        Me.tb_Edit_DuplicateSpeciallink.Command = Me.tb_Edit_DuplicateSpecial
        Me.tb_Edit_DuplicateSpeciallink.SortOrder = 8
        '
        'tb_Edit_CreateAnnotationlink
        '
        Me.tb_Edit_CreateAnnotationlink.Command = Me.tb_Edit_CreateAnnotation
        Me.tb_Edit_CreateAnnotationlink.SortOrder = 9
        '
        'tb_Edit_CreateAnnotation
        '
        Me.tb_Edit_CreateAnnotation.Image = Global.CodeBase.My.Resources.Resources.aft16_Text_Box
        Me.tb_Edit_CreateAnnotation.Name = "tb_Edit_CreateAnnotation"
        Me.tb_Edit_CreateAnnotation.ShortcutText = ""
        Me.tb_Edit_CreateAnnotation.Text = "Create Ann&otation"
        '
        'tb_Edit_SelectAlllink
        '
        Me.tb_Edit_SelectAlllink.Command = Me.tb_Edit_SelectAll
        Me.tb_Edit_SelectAlllink.Delimiter = True
        Me.tb_Edit_SelectAlllink.SortOrder = 10
        '
        'tb_Edit_SelectLastSelectionlink
        '
        Me.tb_Edit_SelectLastSelectionlink.Command = Me.tb_Edit_SelectLastSelection
        Me.tb_Edit_SelectLastSelectionlink.SortOrder = 11
        '
        'tb_Edit_SelectLastSelection
        '
        Me.tb_Edit_SelectLastSelection.Name = "tb_Edit_SelectLastSelection"
        Me.tb_Edit_SelectLastSelection.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.tb_Edit_SelectLastSelection.ShortcutText = ""
        Me.tb_Edit_SelectLastSelection.Text = "Select Last Selection"
        '
        'tb_Edit_SelectSpeciallink
        '
        Me.tb_Edit_SelectSpeciallink.Command = Me.tb_Edit_SelectSpecial
        Me.tb_Edit_SelectSpeciallink.SortOrder = 12
        '
        'tb_Edit_SelectFlowPathlink
        '
        Me.tb_Edit_SelectFlowPathlink.Command = Me.ts_sm_Edit_Flow_Path
        Me.tb_Edit_SelectFlowPathlink.SortOrder = 13
        '
        'tb_Edit_SelectLinkedPipeslink
        '
        Me.tb_Edit_SelectLinkedPipeslink.Command = Me.tb_Edit_SelectLinkedPipes
        Me.tb_Edit_SelectLinkedPipeslink.SortOrder = 14
        '
        'tb_Edit_SelectLinkedPipes
        '
        Me.tb_Edit_SelectLinkedPipes.Image = Global.CodeBase.My.Resources.Resources.ti_tb_Edit_SelectLinkedPipes
        Me.tb_Edit_SelectLinkedPipes.Name = "tb_Edit_SelectLinkedPipes"
        Me.tb_Edit_SelectLinkedPipes.ShortcutText = ""
        Me.tb_Edit_SelectLinkedPipes.Text = "Select Lin&ked Pipes"
        '
        'tb_Edit_CustomIconLink
        '
        Me.tb_Edit_CustomIconLink.Command = Me.tb_Edit_CustomIcon
        Me.tb_Edit_CustomIconLink.SortOrder = 15
        Me.tb_Edit_CustomIconLink.Text = "Customi&ze Icon..."
        '
        'tb_Edit_specialconditionslink
        '
        Me.tb_Edit_specialconditionslink.Command = Me.tb_Edit_specialconditions
        Me.tb_Edit_specialconditionslink.Delimiter = True
        Me.tb_Edit_specialconditionslink.SortOrder = 16
        '
        'tb_Edit_Groupslink
        '
        Me.tb_Edit_Groupslink.Command = Me.ts_sm_Edit_Groups
        Me.tb_Edit_Groupslink.SortOrder = 17
        '
        'ts_sm_Edit_Groups
        '
        Me.ts_sm_Edit_Groups.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Edit_GroupSelectlink, Me.tb_Edit_GroupCreatelink, Me.tb_Edit_GroupManagerlink, Me.tb_Edit_GroupFluidslink})
        Me.ts_sm_Edit_Groups.HideNonRecentLinks = False
        Me.ts_sm_Edit_Groups.Image = Global.CodeBase.My.Resources.Resources.aft16_Group
        Me.ts_sm_Edit_Groups.Name = "ts_sm_Edit_Groups"
        Me.ts_sm_Edit_Groups.ShortcutText = ""
        Me.ts_sm_Edit_Groups.Text = "G&roups"
        '
        'tb_Edit_GroupSelectlink
        '
        Me.tb_Edit_GroupSelectlink.Command = Me.tb_Edit_GroupSelect
        '
        'tb_Edit_GroupSelect
        '
        Me.tb_Edit_GroupSelect.Name = "tb_Edit_GroupSelect"
        Me.tb_Edit_GroupSelect.ShortcutText = ""
        Me.tb_Edit_GroupSelect.Text = "&Select..."
        '
        'tb_Edit_GroupCreatelink
        '
        Me.tb_Edit_GroupCreatelink.Command = Me.tb_Edit_GroupCreate
        '
        'tb_Edit_GroupCreate
        '
        Me.tb_Edit_GroupCreate.Name = "tb_Edit_GroupCreate"
        Me.tb_Edit_GroupCreate.ShortcutText = ""
        Me.tb_Edit_GroupCreate.Text = "&Create..."
        '
        'tb_Edit_GroupManagerlink
        '
        Me.tb_Edit_GroupManagerlink.Command = Me.tb_Edit_GroupManager
        '
        'tb_Edit_GroupManager
        '
        Me.tb_Edit_GroupManager.Name = "tb_Edit_GroupManager"
        Me.tb_Edit_GroupManager.ShortcutText = ""
        Me.tb_Edit_GroupManager.Text = "&Manager..."
        '
        'tb_Edit_GroupFluidslink
        '
        Me.tb_Edit_GroupFluidslink.Command = Me.tb_Edit_GroupFluids
        '
        'tb_Edit_GroupFluids
        '
        Me.tb_Edit_GroupFluids.Name = "tb_Edit_GroupFluids"
        Me.tb_Edit_GroupFluids.ShortcutText = ""
        Me.tb_Edit_GroupFluids.Text = "&Fluids..."
        '
        'tb_Edit_Renumberlink
        '
        Me.tb_Edit_Renumberlink.Command = Me.ts_sm_Renumber
        Me.tb_Edit_Renumberlink.SortOrder = 18
        '
        'ts_sm_Renumber
        '
        Me.ts_sm_Renumber.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Edit_RenumberWizardlink, Me.tb_Edit_RenumberAutomaticlink, Me.tb_Edit_RenumberIncrementlink})
        Me.ts_sm_Renumber.HideNonRecentLinks = False
        Me.ts_sm_Renumber.Image = Global.CodeBase.My.Resources.Resources.aft16_renumber
        Me.ts_sm_Renumber.Name = "ts_sm_Renumber"
        Me.ts_sm_Renumber.ShortcutText = ""
        Me.ts_sm_Renumber.Text = "Renum&ber"
        '
        'tb_Edit_RenumberWizardlink
        '
        Me.tb_Edit_RenumberWizardlink.Command = Me.tb_Edit_RenumberWizard
        '
        'tb_Edit_RenumberWizard
        '
        Me.tb_Edit_RenumberWizard.Name = "tb_Edit_RenumberWizard"
        Me.tb_Edit_RenumberWizard.ShortcutText = ""
        Me.tb_Edit_RenumberWizard.Text = "Wi&zard..."
        '
        'tb_Edit_RenumberAutomaticlink
        '
        Me.tb_Edit_RenumberAutomaticlink.Command = Me.tb_Edit_RenumberAutomatic
        '
        'tb_Edit_RenumberAutomatic
        '
        Me.tb_Edit_RenumberAutomatic.Name = "tb_Edit_RenumberAutomatic"
        Me.tb_Edit_RenumberAutomatic.ShortcutText = ""
        Me.tb_Edit_RenumberAutomatic.Text = "&Automatic..."
        '
        'tb_Edit_RenumberIncrementlink
        '
        Me.tb_Edit_RenumberIncrementlink.Command = Me.tb_Edit_RenumberIncrement
        '
        'tb_Edit_RenumberIncrement
        '
        Me.tb_Edit_RenumberIncrement.Name = "tb_Edit_RenumberIncrement"
        Me.tb_Edit_RenumberIncrement.ShortcutText = ""
        Me.tb_Edit_RenumberIncrement.Text = "&Increment..."
        '
        'tb_Edit_GlobalPipeEditlink
        '
        Me.tb_Edit_GlobalPipeEditlink.Command = Me.tb_Edit_GlobalPipeEdit
        Me.tb_Edit_GlobalPipeEditlink.Delimiter = True
        Me.tb_Edit_GlobalPipeEditlink.SortOrder = 19
        '
        'tb_Edit_GlobalPipeEdit
        '
        Me.tb_Edit_GlobalPipeEdit.Name = "tb_Edit_GlobalPipeEdit"
        Me.tb_Edit_GlobalPipeEdit.ShortcutText = ""
        Me.tb_Edit_GlobalPipeEdit.Text = "&Global Pipe Edit..."
        '
        'tb_Edit_GlobalJunctionEditlink
        '
        Me.tb_Edit_GlobalJunctionEditlink.Command = Me.ts_sm_Edit_Global_Junction
        Me.tb_Edit_GlobalJunctionEditlink.SortOrder = 20
        '
        'tb_Edit_TransferResultsToInitiallink
        '
        Me.tb_Edit_TransferResultsToInitiallink.Command = Me.tb_Edit_TransferResultsToInitial
        Me.tb_Edit_TransferResultsToInitiallink.SortOrder = 21
        '
        'tb_Edit_clearlink
        '
        Me.tb_Edit_clearlink.Command = Me.tb_Edit_clear
        Me.tb_Edit_clearlink.Delimiter = True
        Me.tb_Edit_clearlink.SortOrder = 22
        '
        'tb_tabH
        '
        Me.tb_tabH.Image = Global.CodeBase.My.Resources.Resources.ti_tb_tabH
        Me.tb_tabH.Name = "tb_tabH"
        Me.tb_tabH.ShortcutText = ""
        Me.tb_tabH.Text = "Toggle Horizontal Tabs"
        '
        'tbTabV
        '
        Me.tbTabV.Image = Global.CodeBase.My.Resources.Resources.ti_tbTabV
        Me.tbTabV.Name = "tbTabV"
        Me.tbTabV.ShortcutText = ""
        Me.tbTabV.Text = "Toggle Vertical Tabs"
        '
        'tb_tabReset
        '
        Me.tb_tabReset.Image = Global.CodeBase.My.Resources.Resources.ti_tb_tabReset
        Me.tb_tabReset.Name = "tb_tabReset"
        Me.tb_tabReset.ShortcutText = ""
        Me.tb_tabReset.Text = "Reset Tabs (single tab group)"
        '
        'TB_GLOBAL_EDIT
        '
        Me.TB_GLOBAL_EDIT.Name = "TB_GLOBAL_EDIT"
        Me.TB_GLOBAL_EDIT.ShortcutText = ""
        Me.TB_GLOBAL_EDIT.Text = "Global Edit"
        '
        'tb_Workspace_SelectFlowPath
        '
        Me.tb_Workspace_SelectFlowPath.Name = "tb_Workspace_SelectFlowPath"
        Me.tb_Workspace_SelectFlowPath.ShortcutText = ""
        Me.tb_Workspace_SelectFlowPath.Text = "Select Flo&w Path"
        '
        'tb_Workspace_AddRemoveSegment
        '
        Me.tb_Workspace_AddRemoveSegment.Name = "tb_Workspace_AddRemoveSegment"
        Me.tb_Workspace_AddRemoveSegment.ShortcutText = ""
        Me.tb_Workspace_AddRemoveSegment.Text = "Add/Remove Segment"
        '
        'TB_ALIGN
        '
        Me.TB_ALIGN.Name = "TB_ALIGN"
        Me.TB_ALIGN.ShortcutText = ""
        Me.TB_ALIGN.Text = "Align"
        '
        'tb_Common_ChangeWorkspace
        '
        Me.tb_Common_ChangeWorkspace.Name = "tb_Common_ChangeWorkspace"
        Me.tb_Common_ChangeWorkspace.ShortcutText = ""
        Me.tb_Common_ChangeWorkspace.Text = "&Workspace"
        '
        'tb_NudgeDownNudge
        '
        Me.tb_NudgeDownNudge.Image = Global.CodeBase.My.Resources.Resources.ti_tb_NudgeDownNudge
        Me.tb_NudgeDownNudge.Name = "tb_NudgeDownNudge"
        Me.tb_NudgeDownNudge.ShortcutText = ""
        Me.tb_NudgeDownNudge.Text = "Nudge &Down"
        '
        'tb_NudgeLeftNudge
        '
        Me.tb_NudgeLeftNudge.Image = Global.CodeBase.My.Resources.Resources.ti_tb_NudgeLeftNudge
        Me.tb_NudgeLeftNudge.Name = "tb_NudgeLeftNudge"
        Me.tb_NudgeLeftNudge.ShortcutText = ""
        Me.tb_NudgeLeftNudge.Text = "Nudge &Left"
        '
        'tb_NudgeUpNudge
        '
        Me.tb_NudgeUpNudge.Image = Global.CodeBase.My.Resources.Resources.ti_tb_NudgeUpNudge
        Me.tb_NudgeUpNudge.Name = "tb_NudgeUpNudge"
        Me.tb_NudgeUpNudge.ShortcutText = ""
        Me.tb_NudgeUpNudge.Text = "Nudge &Up"
        '
        'tb_SHOWOP
        '
        Me.tb_SHOWOP.Name = "tb_SHOWOP"
        Me.tb_SHOWOP.ShortcutText = ""
        Me.tb_SHOWOP.Text = "All"
        '
        'tb_NudgeRightNudge
        '
        Me.tb_NudgeRightNudge.Image = Global.CodeBase.My.Resources.Resources.ti_tb_NudgeRightNudge
        Me.tb_NudgeRightNudge.Name = "tb_NudgeRightNudge"
        Me.tb_NudgeRightNudge.ShortcutText = ""
        Me.tb_NudgeRightNudge.Text = "Nudge &Right"
        '
        'TB_SHOWHEADER_OP
        '
        Me.TB_SHOWHEADER_OP.Name = "TB_SHOWHEADER_OP"
        Me.TB_SHOWHEADER_OP.ShortcutText = ""
        Me.TB_SHOWHEADER_OP.Text = "Show:"
        '
        'tb_P_Zoom
        '
        Me.tb_P_Zoom.Name = "tb_P_Zoom"
        Me.tb_P_Zoom.ShortcutText = ""
        Me.tb_P_Zoom.Text = "&Zoom"
        '
        'tb_P_SelectFlowPath
        '
        Me.tb_P_SelectFlowPath.Name = "tb_P_SelectFlowPath"
        Me.tb_P_SelectFlowPath.ShortcutText = ""
        Me.tb_P_SelectFlowPath.Text = "Select Flo&w Path"
        '
        'tb_P_Align
        '
        Me.tb_P_Align.Name = "tb_P_Align"
        Me.tb_P_Align.ShortcutText = ""
        Me.tb_P_Align.Text = "&Align"
        '
        'CustomizeToolStripMenuItem
        '
        Me.CustomizeToolStripMenuItem.Name = "CustomizeToolStripMenuItem"
        Me.CustomizeToolStripMenuItem.ShortcutText = ""
        Me.CustomizeToolStripMenuItem.Text = "Customize..."
        '
        'ts_Customize
        '
        Me.ts_Customize.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.CustomizeToolStripMenuItemlink})
        Me.ts_Customize.HideNonRecentLinks = False
        Me.ts_Customize.Name = "ts_Customize"
        Me.ts_Customize.ShortcutText = ""
        Me.ts_Customize.ShowToolTips = True
        Me.ts_Customize.Text = "Customize"
        '
        'CustomizeToolStripMenuItemlink
        '
        Me.CustomizeToolStripMenuItemlink.Command = Me.CustomizeToolStripMenuItem
        '
        'tb_P_SelectAll
        '
        Me.tb_P_SelectAll.Name = "tb_P_SelectAll"
        Me.tb_P_SelectAll.ShortcutText = ""
        Me.tb_P_SelectAll.Text = "Select &All"
        '
        'TB_ZOOMHEADER_WS
        '
        Me.TB_ZOOMHEADER_WS.Name = "TB_ZOOMHEADER_WS"
        Me.TB_ZOOMHEADER_WS.ShortcutText = ""
        Me.TB_ZOOMHEADER_WS.Text = "100%"
        '
        'TB_ZOOMWS
        '
        Me.TB_ZOOMWS.Name = "TB_ZOOMWS"
        Me.TB_ZOOMWS.ShortcutText = ""
        Me.TB_ZOOMWS.Text = "100%"
        '
        'TB_ZOOM100
        '
        Me.TB_ZOOM100.Image = Global.CodeBase.My.Resources.Resources.ti_TB_ZOOM100
        Me.TB_ZOOM100.Name = "TB_ZOOM100"
        Me.TB_ZOOM100.ShortcutText = ""
        Me.TB_ZOOM100.Text = "Zoom 100"
        '
        'tb_Workspace_ZoomIn
        '
        Me.tb_Workspace_ZoomIn.Image = Global.CodeBase.My.Resources.Resources.ti_tb_Workspace_ZoomIn
        Me.tb_Workspace_ZoomIn.Name = "tb_Workspace_ZoomIn"
        Me.tb_Workspace_ZoomIn.ShortcutText = ""
        Me.tb_Workspace_ZoomIn.Text = "Zoom &In"
        '
        'tb_Workspace_ZoomOut
        '
        Me.tb_Workspace_ZoomOut.Image = Global.CodeBase.My.Resources.Resources.ti_tb_Workspace_ZoomOut
        Me.tb_Workspace_ZoomOut.Name = "tb_Workspace_ZoomOut"
        Me.tb_Workspace_ZoomOut.ShortcutText = ""
        Me.tb_Workspace_ZoomOut.Text = "Zoom &Out"
        '
        'tb_Window_Output
        '
        Me.tb_Window_Output.Image = Global.CodeBase.My.Resources.Resources.aft16_Datasheet_View
        Me.tb_Window_Output.Name = "tb_Window_Output"
        Me.tb_Window_Output.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.tb_Window_Output.ShortcutText = ""
        Me.tb_Window_Output.Text = "&Output"
        '
        'tb_Window_GraphResults
        '
        Me.tb_Window_GraphResults.Image = Global.CodeBase.My.Resources.Resources.aft16_Chart
        Me.tb_Window_GraphResults.Name = "tb_Window_GraphResults"
        Me.tb_Window_GraphResults.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.tb_Window_GraphResults.ShortcutText = ""
        Me.tb_Window_GraphResults.Text = "&Graph Results"
        '
        'tb_Window_ModelData
        '
        Me.tb_Window_ModelData.Image = Global.CodeBase.My.Resources.Resources.aft16_Notebook_Blue_Details
        Me.tb_Window_ModelData.Name = "tb_Window_ModelData"
        Me.tb_Window_ModelData.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.tb_Window_ModelData.ShortcutText = ""
        Me.tb_Window_ModelData.Text = "&Model Data"
        '
        'tb_ChangeWorkspaceP
        '
        Me.tb_ChangeWorkspaceP.Image = Global.CodeBase.My.Resources.Resources.aft16_hammer
        Me.tb_ChangeWorkspaceP.Name = "tb_ChangeWorkspaceP"
        Me.tb_ChangeWorkspaceP.ShortcutText = ""
        Me.tb_ChangeWorkspaceP.Text = "&Workspace"
        '
        'tb_Window_VisualReport
        '
        Me.tb_Window_VisualReport.Image = Global.CodeBase.My.Resources.Resources.aft16_eye
        Me.tb_Window_VisualReport.Name = "tb_Window_VisualReport"
        Me.tb_Window_VisualReport.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.tb_Window_VisualReport.ShortcutText = ""
        Me.tb_Window_VisualReport.Text = "&Visual Report"
        '
        'tb_Window_Workspace
        '
        Me.tb_Window_Workspace.Image = Global.CodeBase.My.Resources.Resources.aft16_hammer
        Me.tb_Window_Workspace.Name = "tb_Window_Workspace"
        Me.tb_Window_Workspace.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.tb_Window_Workspace.ShortcutText = ""
        Me.tb_Window_Workspace.Text = "&Workspace"
        '
        'ts_Primary
        '
        Me.ts_Primary.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_ChangeWorkspacePlink, Me.tb_ChangeModelDataPlink, Me.tb_ChangeOutputPlink, Me.tb_ChangeGraphResultsPlink, Me.tb_ChangeVisualReportPlink})
        Me.ts_Primary.HideNonRecentLinks = False
        Me.ts_Primary.Image = Global.CodeBase.My.Resources.Resources.aft16_hammer
        Me.ts_Primary.Name = "ts_Primary"
        Me.ts_Primary.ShortcutText = ""
        Me.ts_Primary.ShowToolTips = True
        Me.ts_Primary.Text = "&Workspace"
        '
        'tb_ChangeWorkspacePlink
        '
        Me.tb_ChangeWorkspacePlink.Command = Me.tb_ChangeWorkspaceP
        '
        'tb_ChangeModelDataPlink
        '
        Me.tb_ChangeModelDataPlink.Command = Me.tb_ChangeModelDataP
        '
        'tb_ChangeModelDataP
        '
        Me.tb_ChangeModelDataP.Image = Global.CodeBase.My.Resources.Resources.aft16_Notebook_Blue_Details
        Me.tb_ChangeModelDataP.Name = "tb_ChangeModelDataP"
        Me.tb_ChangeModelDataP.ShortcutText = ""
        Me.tb_ChangeModelDataP.Text = "&Model Data"
        '
        'tb_ChangeOutputPlink
        '
        Me.tb_ChangeOutputPlink.Command = Me.tb_ChangeOutputP
        '
        'tb_ChangeOutputP
        '
        Me.tb_ChangeOutputP.Image = Global.CodeBase.My.Resources.Resources.aft16_Database_Edit
        Me.tb_ChangeOutputP.Name = "tb_ChangeOutputP"
        Me.tb_ChangeOutputP.ShortcutText = ""
        Me.tb_ChangeOutputP.Text = "&Output"
        '
        'tb_ChangeGraphResultsPlink
        '
        Me.tb_ChangeGraphResultsPlink.Command = Me.tb_ChangeGraphResultsP
        '
        'tb_ChangeGraphResultsP
        '
        Me.tb_ChangeGraphResultsP.Image = Global.CodeBase.My.Resources.Resources.aft16_Chart
        Me.tb_ChangeGraphResultsP.Name = "tb_ChangeGraphResultsP"
        Me.tb_ChangeGraphResultsP.ShortcutText = ""
        Me.tb_ChangeGraphResultsP.Text = "&Graph Results"
        '
        'tb_ChangeVisualReportPlink
        '
        Me.tb_ChangeVisualReportPlink.Command = Me.tb_ChangeVisualReportP
        '
        'tb_ChangeVisualReportP
        '
        Me.tb_ChangeVisualReportP.Image = Global.CodeBase.My.Resources.Resources.aft16_eye
        Me.tb_ChangeVisualReportP.Name = "tb_ChangeVisualReportP"
        Me.tb_ChangeVisualReportP.ShortcutText = ""
        Me.tb_ChangeVisualReportP.Text = "&Visual Report"
        '
        'ts_Window
        '
        Me.ts_Window.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Window_Workspacelink, Me.tb_Window_ModelDatalink, Me.tb_Window_Outputlink, Me.tb_Window_GraphResultslink, Me.tb_Window_VisualReportlink})
        Me.ts_Window.HideNonRecentLinks = False
        Me.ts_Window.Name = "ts_Window"
        Me.ts_Window.ShortcutText = ""
        Me.ts_Window.Text = "&Window"
        '
        'tb_Window_Workspacelink
        '
        Me.tb_Window_Workspacelink.Command = Me.tb_Window_Workspace
        '
        'tb_Window_ModelDatalink
        '
        Me.tb_Window_ModelDatalink.Command = Me.tb_Window_ModelData
        '
        'tb_Window_Outputlink
        '
        Me.tb_Window_Outputlink.Command = Me.tb_Window_Output
        Me.tb_Window_Outputlink.Delimiter = True
        '
        'tb_Window_GraphResultslink
        '
        Me.tb_Window_GraphResultslink.Command = Me.tb_Window_GraphResults
        '
        'tb_Window_VisualReportlink
        '
        Me.tb_Window_VisualReportlink.Command = Me.tb_Window_VisualReport
        '
        'tb_Options_OutputLanguage
        '
        Me.tb_Options_OutputLanguage.Name = "tb_Options_OutputLanguage"
        Me.tb_Options_OutputLanguage.ShortcutText = ""
        Me.tb_Options_OutputLanguage.Text = "&Output Language"
        '
        'tb_File_save
        '
        Me.tb_File_save.Image = Global.CodeBase.My.Resources.Resources.aft16_Save_Tick
        Me.tb_File_save.Name = "tb_File_save"
        Me.tb_File_save.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.tb_File_save.ShortcutText = ""
        Me.tb_File_save.Text = "&Save"
        '
        'tb_File_print
        '
        Me.tb_File_print.Image = Global.CodeBase.My.Resources.Resources.aft16_Print
        Me.tb_File_print.Name = "tb_File_print"
        Me.tb_File_print.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.tb_File_print.ShortcutText = ""
        Me.tb_File_print.Text = "&Print Preview..."
        '
        'tb_File_open
        '
        Me.tb_File_open.Name = "tb_File_open"
        Me.tb_File_open.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.tb_File_open.ShortcutText = ""
        Me.tb_File_open.Text = "&Open..."
        '
        'tb_File_Export_PDF
        '
        Me.tb_File_Export_PDF.Image = Global.CodeBase.My.Resources.Resources.aft16_filetype_pdf
        Me.tb_File_Export_PDF.Name = "tb_File_Export_PDF"
        Me.tb_File_Export_PDF.ShortcutText = ""
        Me.tb_File_Export_PDF.Text = "Create A&dobe PDF..."
        '
        'tb_File_PrintPreViewSpecial
        '
        Me.tb_File_PrintPreViewSpecial.Image = Global.CodeBase.My.Resources.Resources.ti_tb_File_PrintPreViewSpecial
        Me.tb_File_PrintPreViewSpecial.Name = "tb_File_PrintPreViewSpecial"
        Me.tb_File_PrintPreViewSpecial.ShortcutText = ""
        Me.tb_File_PrintPreViewSpecial.Text = "Print Previe&w/Special..."
        '
        'tb_File_new
        '
        Me.tb_File_new.Image = Global.CodeBase.My.Resources.Resources.aft16_Document_New
        Me.tb_File_new.Name = "tb_File_new"
        Me.tb_File_new.ShortcutText = ""
        Me.tb_File_new.Text = "&New"
        '
        'tb_File_printsetup
        '
        Me.tb_File_printsetup.Image = Global.CodeBase.My.Resources.Resources.ti_tb_File_printsetup
        Me.tb_File_printsetup.Name = "tb_File_printsetup"
        Me.tb_File_printsetup.ShortcutText = ""
        Me.tb_File_printsetup.Text = "P&rint Setup..."
        '
        'tb_Options_language_UserSpecified
        '
        Me.tb_Options_language_UserSpecified.Name = "tb_Options_language_UserSpecified"
        Me.tb_Options_language_UserSpecified.ShortcutText = ""
        Me.tb_Options_language_UserSpecified.Text = "User Specified"
        '
        'tb_Options_ToolbarCustomize
        '
        Me.tb_Options_ToolbarCustomize.Image = Global.CodeBase.My.Resources.Resources.aft16_settingstoolbars
        Me.tb_Options_ToolbarCustomize.Name = "tb_Options_ToolbarCustomize"
        Me.tb_Options_ToolbarCustomize.ShortcutText = ""
        Me.tb_Options_ToolbarCustomize.Text = "C&ustomize Toolbars..."
        Me.tb_Options_ToolbarCustomize.Visible = False
        '
        'tb_Options_language_Chinese
        '
        Me.tb_Options_language_Chinese.Name = "tb_Options_language_Chinese"
        Me.tb_Options_language_Chinese.ShortcutText = ""
        Me.tb_Options_language_Chinese.Text = "Chinese"
        '
        'tb_Tools_Options
        '
        Me.tb_Tools_Options.Image = Global.CodeBase.My.Resources.Resources.Gears_Meshed_Gold
        Me.tb_Tools_Options.Name = "tb_Tools_Options"
        Me.tb_Tools_Options.ShortcutText = ""
        Me.tb_Tools_Options.Text = "&User Options..."
        '
        'tb_Options_ToolboxPreferences
        '
        Me.tb_Options_ToolboxPreferences.Name = "tb_Options_ToolboxPreferences"
        Me.tb_Options_ToolboxPreferences.ShortcutText = ""
        Me.tb_Options_ToolboxPreferences.Text = "Too&lbox Preferences..."
        '
        'ts_Tools
        '
        Me.ts_Tools.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_View_Calculatorlink})
        Me.ts_Tools.HideNonRecentLinks = False
        Me.ts_Tools.Name = "ts_Tools"
        Me.ts_Tools.ShortcutText = ""
        Me.ts_Tools.Text = "&Tools"
        Me.ts_Tools.Visible = False
        '
        'tb_View_Calculatorlink
        '
        Me.tb_View_Calculatorlink.Command = Me.tb_View_Calculator
        Me.tb_View_Calculatorlink.Delimiter = True
        '
        'tb_View_Calculator
        '
        Me.tb_View_Calculator.Image = Global.CodeBase.My.Resources.Resources.aft16_Calculator
        Me.tb_View_Calculator.Name = "tb_View_Calculator"
        Me.tb_View_Calculator.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.tb_View_Calculator.ShortcutText = ""
        Me.tb_View_Calculator.Text = "&Calculator..."
        '
        'tb_Options_CustomizeGraph
        '
        Me.tb_Options_CustomizeGraph.Image = Global.CodeBase.My.Resources.Resources.aft16_chart_bar_edit
        Me.tb_Options_CustomizeGraph.Name = "tb_Options_CustomizeGraph"
        Me.tb_Options_CustomizeGraph.ShortcutText = ""
        Me.tb_Options_CustomizeGraph.Text = "Detail Gr&aph Format"
        '
        'tb_Help_About
        '
        Me.tb_Help_About.Name = "tb_Help_About"
        Me.tb_Help_About.ShortcutText = ""
        Me.tb_Help_About.Text = "&About RENVEVIA Mercury..."
        '
        'tb_Options_WorkspacePreferences
        '
        Me.tb_Options_WorkspacePreferences.Image = Global.CodeBase.My.Resources.Resources.ti_tb_Options_WorkspacePreferences
        Me.tb_Options_WorkspacePreferences.Name = "tb_Options_WorkspacePreferences"
        Me.tb_Options_WorkspacePreferences.ShortcutText = ""
        Me.tb_Options_WorkspacePreferences.Text = "&Workspace Preferences..."
        '
        'tb_Help_UserGuides
        '
        Me.tb_Help_UserGuides.Name = "tb_Help_UserGuides"
        Me.tb_Help_UserGuides.ShortcutText = ""
        Me.tb_Help_UserGuides.Text = "&User Guides (PDF Format)"
        '
        'tb_Options_ParameterandUnitPreferences
        '
        Me.tb_Options_ParameterandUnitPreferences.Image = Global.CodeBase.My.Resources.Resources.ti_tb_Options_ParameterandUnitPreferences
        Me.tb_Options_ParameterandUnitPreferences.Name = "tb_Options_ParameterandUnitPreferences"
        Me.tb_Options_ParameterandUnitPreferences.ShortcutText = ""
        Me.tb_Options_ParameterandUnitPreferences.Text = "&Parameter and Unit Preferences..."
        '
        'tb_Help_QuickStartGuide
        '
        Me.tb_Help_QuickStartGuide.Name = "tb_Help_QuickStartGuide"
        Me.tb_Help_QuickStartGuide.ShortcutText = ""
        Me.tb_Help_QuickStartGuide.Text = "Quick Start G&uide (PDF Format)"
        '
        'tb_Options_ToolbarandTooltips
        '
        Me.tb_Options_ToolbarandTooltips.Name = "tb_Options_ToolbarandTooltips"
        Me.tb_Options_ToolbarandTooltips.ShortcutText = ""
        Me.tb_Options_ToolbarandTooltips.Text = "&Toolbar Styles and Tooltips..."
        '
        'tb_Help_ShowWalkThru
        '
        Me.tb_Help_ShowWalkThru.Name = "tb_Help_ShowWalkThru"
        Me.tb_Help_ShowWalkThru.ShortcutText = ""
        Me.tb_Help_ShowWalkThru.Text = "Show E&xamples"
        '
        'tb_Options_language_Italian
        '
        Me.tb_Options_language_Italian.Name = "tb_Options_language_Italian"
        Me.tb_Options_language_Italian.ShortcutText = ""
        Me.tb_Options_language_Italian.Text = "Italian"
        '
        'tb_Options_Modules
        '
        Me.tb_Options_Modules.Name = "tb_Options_Modules"
        Me.tb_Options_Modules.ShortcutText = ""
        Me.tb_Options_Modules.Text = "Activate &Modules..."
        '
        'tb_Options_language_German
        '
        Me.tb_Options_language_German.Name = "tb_Options_language_German"
        Me.tb_Options_language_German.ShortcutText = ""
        Me.tb_Options_language_German.Text = "German"
        '
        'tb_Options_language_Japanese
        '
        Me.tb_Options_language_Japanese.Name = "tb_Options_language_Japanese"
        Me.tb_Options_language_Japanese.ShortcutText = ""
        Me.tb_Options_language_Japanese.Text = "Japanese"
        '
        'tb_Options_language_English
        '
        Me.tb_Options_language_English.Name = "tb_Options_language_English"
        Me.tb_Options_language_English.ShortcutText = ""
        Me.tb_Options_language_English.Text = "English"
        '
        'tb_Options_language_Spanish
        '
        Me.tb_Options_language_Spanish.Name = "tb_Options_language_Spanish"
        Me.tb_Options_language_Spanish.ShortcutText = ""
        Me.tb_Options_language_Spanish.Text = "Spanish"
        '
        'ts_sm_Options_Language
        '
        Me.ts_sm_Options_Language.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Options_language_Englishlink, Me.tb_Options_language_Frenchlink, Me.tb_Options_language_Spanishlink, Me.tb_Options_language_Germanlink, Me.tb_Options_language_Italianlink, Me.tb_Options_language_Japaneselink, Me.tb_Options_language_Chineselink, Me.tb_Options_language_UserSpecifiedlink})
        Me.ts_sm_Options_Language.HideNonRecentLinks = False
        Me.ts_sm_Options_Language.Name = "ts_sm_Options_Language"
        Me.ts_sm_Options_Language.ShortcutText = ""
        Me.ts_sm_Options_Language.ShowToolTips = True
        Me.ts_sm_Options_Language.Text = "Output &Language"
        '
        'tb_Options_language_Englishlink
        '
        Me.tb_Options_language_Englishlink.Command = Me.tb_Options_language_English
        '
        'tb_Options_language_Frenchlink
        '
        Me.tb_Options_language_Frenchlink.Command = Me.tb_Options_language_French
        Me.tb_Options_language_Frenchlink.SortOrder = 1
        '
        'tb_Options_language_French
        '
        Me.tb_Options_language_French.Name = "tb_Options_language_French"
        Me.tb_Options_language_French.ShortcutText = ""
        Me.tb_Options_language_French.Text = "French"
        '
        'tb_Options_language_Spanishlink
        '
        Me.tb_Options_language_Spanishlink.Command = Me.tb_Options_language_Spanish
        Me.tb_Options_language_Spanishlink.SortOrder = 2
        '
        'tb_Options_language_Germanlink
        '
        Me.tb_Options_language_Germanlink.Command = Me.tb_Options_language_German
        Me.tb_Options_language_Germanlink.SortOrder = 3
        '
        'tb_Options_language_Italianlink
        '
        Me.tb_Options_language_Italianlink.Command = Me.tb_Options_language_Italian
        Me.tb_Options_language_Italianlink.SortOrder = 4
        '
        'tb_Options_language_Japaneselink
        '
        Me.tb_Options_language_Japaneselink.Command = Me.tb_Options_language_Japanese
        Me.tb_Options_language_Japaneselink.SortOrder = 5
        '
        'tb_Options_language_Chineselink
        '
        Me.tb_Options_language_Chineselink.Command = Me.tb_Options_language_Chinese
        Me.tb_Options_language_Chineselink.SortOrder = 6
        '
        'tb_Options_language_UserSpecifiedlink
        '
        Me.tb_Options_language_UserSpecifiedlink.Command = Me.tb_Options_language_UserSpecified
        Me.tb_Options_language_UserSpecifiedlink.SortOrder = 7
        '
        'tb_File_Excel_Import
        '
        Me.tb_File_Excel_Import.Image = Global.CodeBase.My.Resources.Resources.aft16_Import_Excel
        Me.tb_File_Excel_Import.Name = "tb_File_Excel_Import"
        Me.tb_File_Excel_Import.ShortcutText = ""
        Me.tb_File_Excel_Import.Text = "Import Excel C&hange Data..."
        '
        'tb_TB_File_ExportSPPID
        '
        Me.tb_TB_File_ExportSPPID.Name = "tb_TB_File_ExportSPPID"
        Me.tb_TB_File_ExportSPPID.ShortcutText = ""
        Me.tb_TB_File_ExportSPPID.Text = "&Export to SmartPlant..."
        '
        'tb_File_saveas
        '
        Me.tb_File_saveas.Image = Global.CodeBase.My.Resources.Resources.aft16_Save_As
        Me.tb_File_saveas.Name = "tb_File_saveas"
        Me.tb_File_saveas.ShortcutText = ""
        Me.tb_File_saveas.Text = "Save &As..."
        '
        'tb_TB_File_ImportSPPID
        '
        Me.tb_TB_File_ImportSPPID.Name = "tb_TB_File_ImportSPPID"
        Me.tb_TB_File_ImportSPPID.ShortcutText = ""
        Me.tb_TB_File_ImportSPPID.Text = "&Import SmartPlant..."
        '
        'tb_File_Previous2
        '
        Me.tb_File_Previous2.Name = "tb_File_Previous2"
        Me.tb_File_Previous2.ShortcutText = ""
        Me.tb_File_Previous2.ShowTextAsToolTip = False
        Me.tb_File_Previous2.ShowToolTips = True
        Me.tb_File_Previous2.Text = "Recent File 2"
        Me.tb_File_Previous2.Visible = False
        '
        'tb_File_Previous1
        '
        Me.tb_File_Previous1.Name = "tb_File_Previous1"
        Me.tb_File_Previous1.ShortcutText = ""
        Me.tb_File_Previous1.ShowTextAsToolTip = False
        Me.tb_File_Previous1.ShowToolTips = True
        Me.tb_File_Previous1.Text = "Recent File 1"
        Me.tb_File_Previous1.Visible = False
        '
        'tb_File_ExportPicture
        '
        Me.tb_File_ExportPicture.Name = "tb_File_ExportPicture"
        Me.tb_File_ExportPicture.ShortcutText = ""
        Me.tb_File_ExportPicture.Text = "Export As Pi&cture..."
        '
        'ts_sm_Smart_Plant
        '
        Me.ts_sm_Smart_Plant.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_TB_File_ImportSPPIDlink, Me.tb_TB_File_ExportSPPIDlink})
        Me.ts_sm_Smart_Plant.HideNonRecentLinks = False
        Me.ts_sm_Smart_Plant.Name = "ts_sm_Smart_Plant"
        Me.ts_sm_Smart_Plant.ShortcutText = ""
        Me.ts_sm_Smart_Plant.Text = "SmartPlant"
        '
        'tb_TB_File_ImportSPPIDlink
        '
        Me.tb_TB_File_ImportSPPIDlink.Command = Me.tb_TB_File_ImportSPPID
        '
        'tb_TB_File_ExportSPPIDlink
        '
        Me.tb_TB_File_ExportSPPIDlink.Command = Me.tb_TB_File_ExportSPPID
        '
        'tb_File_LoadBackgroundPicture
        '
        Me.tb_File_LoadBackgroundPicture.Name = "tb_File_LoadBackgroundPicture"
        Me.tb_File_LoadBackgroundPicture.ShortcutText = ""
        Me.tb_File_LoadBackgroundPicture.Text = "&Load Background Picture..."
        '
        'tb_File_Previous3
        '
        Me.tb_File_Previous3.Name = "tb_File_Previous3"
        Me.tb_File_Previous3.ShortcutText = ""
        Me.tb_File_Previous3.ShowTextAsToolTip = False
        Me.tb_File_Previous3.ShowToolTips = True
        Me.tb_File_Previous3.Text = "Recent File 3"
        Me.tb_File_Previous3.Visible = False
        '
        'tb_File_Previous4
        '
        Me.tb_File_Previous4.Name = "tb_File_Previous4"
        Me.tb_File_Previous4.ShortcutText = ""
        Me.tb_File_Previous4.ShowTextAsToolTip = False
        Me.tb_File_Previous4.ShowToolTips = True
        Me.tb_File_Previous4.Text = "Recent File 4"
        Me.tb_File_Previous4.Visible = False
        '
        'tb_File_SmartPlant
        '
        Me.tb_File_SmartPlant.Name = "tb_File_SmartPlant"
        Me.tb_File_SmartPlant.ShortcutText = ""
        Me.tb_File_SmartPlant.Text = "SmartPlant"
        '
        'tb_File_importGraphData
        '
        Me.tb_File_importGraphData.Name = "tb_File_importGraphData"
        Me.tb_File_importGraphData.ShortcutText = ""
        Me.tb_File_importGraphData.Text = "&Import Graph Data..."
        '
        'tb_File_exit
        '
        Me.tb_File_exit.Name = "tb_File_exit"
        Me.tb_File_exit.ShortcutText = ""
        Me.tb_File_exit.Text = "E&xit"
        '
        'tb_File_BillOfMaterials
        '
        Me.tb_File_BillOfMaterials.Name = "tb_File_BillOfMaterials"
        Me.tb_File_BillOfMaterials.ShortcutText = ""
        Me.tb_File_BillOfMaterials.Text = "&Bill of Materials..."
        '
        'tb_File_saveOutput
        '
        Me.tb_File_saveOutput.Name = "tb_File_saveOutput"
        Me.tb_File_saveOutput.ShortcutText = ""
        Me.tb_File_saveOutput.Text = "Sa&ve Output..."
        '
        'tb_File_ExportInput
        '
        Me.tb_File_ExportInput.Name = "tb_File_ExportInput"
        Me.tb_File_ExportInput.ShortcutText = ""
        Me.tb_File_ExportInput.Text = "&Export Model Data..."
        '
        'tb_File_savegraphas
        '
        Me.tb_File_savegraphas.Name = "tb_File_savegraphas"
        Me.tb_File_savegraphas.ShortcutText = ""
        Me.tb_File_savegraphas.Text = "Sa&ve Graph As..."
        '
        'tb_File_saveoutputas
        '
        Me.tb_File_saveoutputas.Name = "tb_File_saveoutputas"
        Me.tb_File_saveoutputas.ShortcutText = ""
        Me.tb_File_saveoutputas.Text = "Save O&utput As..."
        '
        'tb_File_SaveInput
        '
        Me.tb_File_SaveInput.Name = "tb_File_SaveInput"
        Me.tb_File_SaveInput.ShortcutText = ""
        Me.tb_File_SaveInput.Text = "Sa&ve Model Data to File..."
        '
        'ts_File
        '
        Me.ts_File.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_File_newlink, Me.tb_File_openlink, Me.tb_File_savelink, Me.tb_File_saveaslink, Me.tb_File_SaveInputlink, Me.tb_File_ExportInputlink, Me.tb_File_saveOutputlink, Me.tb_File_saveoutputaslink, Me.tb_File_savegraphaslink, Me.tb_File_savegraphdataaslink, Me.tb_File_importGraphDataLink, Me.tb_File_exportoutputlink, Me.tb_File_ExportForceLink, Me.tb_File_mergelink, Me.tb_File_printlink, Me.tb_File_PrintNFPALink, Me.tb_File_startBatchRunlink, Me.tb_File_BillOfMaterialslink, Me.tb_File_Export_PDFlink, Me.tb_File_ExportPicturelink, Me.tb_File_LoadBackgroundPicturelink, Me.tb_File_GISImportLink, Me.tb_File_Excel_Importlink, Me.tb_File_SmartPlantlink, Me.tb_File_Previous1link, Me.tb_File_Previous2link, Me.tb_File_Previous3link, Me.tb_File_Previous4link, Me.tb_File_exitlink})
        Me.ts_File.HideNonRecentLinks = False
        Me.ts_File.LargeMenuDisplay = CType(1, C1.Win.C1Command.LargeMenuDisplayEnum)
        Me.ts_File.Name = "ts_File"
        Me.ts_File.ShortcutText = ""
        Me.ts_File.Text = "&File"
        '
        'tb_File_newlink
        '
        Me.tb_File_newlink.Command = Me.tb_File_new
        '
        'tb_File_openlink
        '
        Me.tb_File_openlink.Command = Me.tb_File_open
        Me.tb_File_openlink.SortOrder = 1
        '
        'tb_File_savelink
        '
        Me.tb_File_savelink.Command = Me.tb_File_save
        Me.tb_File_savelink.Delimiter = True
        Me.tb_File_savelink.SortOrder = 2
        '
        'tb_File_saveaslink
        '
        Me.tb_File_saveaslink.Command = Me.tb_File_saveas
        Me.tb_File_saveaslink.SortOrder = 3
        '
        'tb_File_SaveInputlink
        '
        Me.tb_File_SaveInputlink.Command = Me.tb_File_SaveInput
        Me.tb_File_SaveInputlink.SortOrder = 4
        '
        'tb_File_ExportInputlink
        '
        Me.tb_File_ExportInputlink.Command = Me.tb_File_ExportInput
        Me.tb_File_ExportInputlink.SortOrder = 5
        '
        'tb_File_saveOutputlink
        '
        Me.tb_File_saveOutputlink.Command = Me.tb_File_saveOutput
        Me.tb_File_saveOutputlink.SortOrder = 6
        '
        'tb_File_saveoutputaslink
        '
        Me.tb_File_saveoutputaslink.Command = Me.tb_File_saveoutputas
        Me.tb_File_saveoutputaslink.SortOrder = 7
        '
        'tb_File_savegraphaslink
        '
        Me.tb_File_savegraphaslink.Command = Me.tb_File_savegraphas
        Me.tb_File_savegraphaslink.SortOrder = 8
        '
        'tb_File_savegraphdataaslink
        '
        Me.tb_File_savegraphdataaslink.Command = Me.tb_File_savegraphdataas
        Me.tb_File_savegraphdataaslink.SortOrder = 9
        '
        'tb_File_savegraphdataas
        '
        Me.tb_File_savegraphdataas.Name = "tb_File_savegraphdataas"
        Me.tb_File_savegraphdataas.ShortcutText = ""
        Me.tb_File_savegraphdataas.Text = "Save &Graph Data As..."
        '
        'tb_File_importGraphDataLink
        '
        Me.tb_File_importGraphDataLink.Command = Me.tb_File_importGraphData
        Me.tb_File_importGraphDataLink.SortOrder = 10
        '
        'tb_File_exportoutputlink
        '
        Me.tb_File_exportoutputlink.Command = Me.tb_File_exportoutput
        Me.tb_File_exportoutputlink.SortOrder = 11
        '
        'tb_File_exportoutput
        '
        Me.tb_File_exportoutput.Name = "tb_File_exportoutput"
        Me.tb_File_exportoutput.ShortcutText = ""
        Me.tb_File_exportoutput.Text = "&Export Output..."
        '
        'tb_File_ExportForceLink
        '
        Me.tb_File_ExportForceLink.Command = Me.ts_sm_ExportForce
        Me.tb_File_ExportForceLink.SortOrder = 12
        '
        'ts_sm_ExportForce
        '
        Me.ts_sm_ExportForce.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink14, Me.C1CommandLink15})
        Me.ts_sm_ExportForce.HideNonRecentLinks = False
        Me.ts_sm_ExportForce.Name = "ts_sm_ExportForce"
        Me.ts_sm_ExportForce.ShortcutText = ""
        Me.ts_sm_ExportForce.Text = "Expor&t Force File"
        '
        'C1CommandLink14
        '
        Me.C1CommandLink14.Command = Me.TB_File_ExportForceFileCaesar
        '
        'TB_File_ExportForceFileCaesar
        '
        Me.TB_File_ExportForceFileCaesar.Name = "TB_File_ExportForceFileCaesar"
        Me.TB_File_ExportForceFileCaesar.ShortcutText = ""
        Me.TB_File_ExportForceFileCaesar.Text = "&CAESAR II® Force File..."
        '
        'C1CommandLink15
        '
        Me.C1CommandLink15.Command = Me.TB_File_ExportForceFileTriflex
        Me.C1CommandLink15.SortOrder = 1
        '
        'TB_File_ExportForceFileTriflex
        '
        Me.TB_File_ExportForceFileTriflex.Name = "TB_File_ExportForceFileTriflex"
        Me.TB_File_ExportForceFileTriflex.ShortcutText = ""
        Me.TB_File_ExportForceFileTriflex.Text = "&TRIFLEX® Force File..."
        '
        'tb_File_mergelink
        '
        Me.tb_File_mergelink.Command = Me.tb_File_merge
        Me.tb_File_mergelink.Delimiter = True
        Me.tb_File_mergelink.SortOrder = 13
        '
        'tb_File_merge
        '
        Me.tb_File_merge.Name = "tb_File_merge"
        Me.tb_File_merge.ShortcutText = ""
        Me.tb_File_merge.Text = "&Merge..."
        '
        'tb_File_printlink
        '
        Me.tb_File_printlink.Command = Me.tb_File_print
        Me.tb_File_printlink.Delimiter = True
        Me.tb_File_printlink.SortOrder = 14
        '
        'tb_File_PrintNFPALink
        '
        Me.tb_File_PrintNFPALink.Command = Me.tb_File_PrintNFPA
        Me.tb_File_PrintNFPALink.SortOrder = 15
    End Sub

End Class
