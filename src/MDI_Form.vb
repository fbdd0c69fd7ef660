' Declares the fields of a Windows Forms form class: C1Command commands, command menus, context
' menus and links for its menus and toolbars, common dialogs, timers, a tooltip, a help provider,
' hosted user controls, and private state and style fields. The C1CommandLink fields place
' commands into the C1ContextMenu and C1CommandMenu fields. The link's Command property decides
' which command it shows, and its position in the parent's CommandLinks collection decides where
' it appears; the shared name stems decide neither. WithEvents on the designer fields lets methods
' anywhere in the partial class bind to their events with Handles clauses. Option Compare Text
' makes string comparisons in this file case-insensitive, and Option Strict Off lets implicit
' narrowing conversions and late binding compile.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.SystemIcons
Imports System.Drawing
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports NorthwoodsDoc.src.Doc
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports C1.Win.C1Command
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Runtime.CompilerServices
Imports System.Threading.Thread


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' A Friend WithEvents field can be reached from any code in the assembly. Assigning a new
    ''' object to it detaches every Handles-bound handler in the class from the old object and
    ''' attaches it to the new one. While the field is Nothing its handlers never run.
    ''' </summary>
    Friend WithEvents tb_Workspace_Paste As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_SelectGraphData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_FormatQuick As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_Create As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_save As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_Load As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Gr_Rename As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_delete As C1.Win.C1Command.C1Command
    Friend WithEvents tb_modelData As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' A C1ContextMenu is a popup whose items are the C1CommandLink objects in its CommandLinks
    ''' collection, shown in collection order. To reorder entries, reorder the links in that
    ''' collection; moving these declarations changes nothing.
    ''' </summary>
    Friend WithEvents ts_Edit_Global As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_GE_GlobalPipeEditlink As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' A C1CommandMenu is a command that carries its own CommandLinks and opens them as a submenu,
    ''' so it acts as a parent entry rather than a single action.
    ''' </summary>
    Friend WithEvents tb_GE_GlobalPipeEdit As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_GE_GlobalJunctionEditGEMlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_sm_Edit_Global_Junction As C1.Win.C1Command.C1ContextMenu
    ''' <summary>
    ''' From here to the common entry, each link and command-menu pair has the same shape. Adding
    ''' another entry means declaring both fields, pointing the link's Command at the menu, and
    ''' inserting the link into the parent's CommandLinks at the wanted position.
    ''' </summary>
    Friend WithEvents TB_EDIT_GLOBALJUNCTIONEDIT_CURRENTlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTAREA_CHANGElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTAREA_CHANGE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTFLOW_KNOWNlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTFLOW_KNOWN As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTPRESSURE_KNOWNlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTPRESSURE_KNOWN As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTELBOWlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTELBOW As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTBRANCHlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTBRANCH As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTCHECK_VALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTCHECK_VALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTCONTROL_VALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTCONTROL_VALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTDEAD_ENDlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTDEAD_END As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTGAS_ACCUMULATORLINK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTGAS_ACCUMULATOR As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTGENCOMPlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTGENCOMP As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTHEAT_EXCHlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTHEAT_EXCH As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTJET_PUMPlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTJET_PUMP As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTLIQUID_ACCUMULATORlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTORIFICElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTORIFICE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTPUMPlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTPUMP As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTRELIEF_VALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTRELIEF_VALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTRESERVOIRlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTRESERVOIR As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTSCREEN_LOSSlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTSCREEN_LOSS As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTSEPARATORlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTSEPARATOR As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTSPRAYlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTSPRAY As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTSURGE_TANKlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTSURGE_TANK As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTTEE_AND_WYElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTTEE_AND_WYE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTTHREEWAY_VALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTTHREEWAY_VALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTVACUUM_VALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTVACUUM_VALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTVALVElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTVALVE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTVENTURIlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTVENTURI As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTVOLUME_BALANCElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTVOLUME_BALANCE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTWEIRlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTWEIR As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_EDIT_GLOBALJCTCOMMONlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_EDIT_GLOBALJCTCOMMON As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' A C1Command raises its Click event when it is chosen through any link that refers to it, so
    ''' one handler serves every menu or toolbar where the command is placed.
    ''' </summary>
    Friend WithEvents tb_ModelDataPrint As C1.Win.C1Command.C1Command
    Friend WithEvents tb_ModelDataCopy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_ExpandAllInput As C1.Win.C1Command.C1Command
    Friend WithEvents tbWrkspaceHints As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Undo As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Cut As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Copy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Duplicate As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Delete As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' tsbPoint and tsbPan are independent command objects, and nothing in their declarations ties
    ''' their enabled or checked state together.
    ''' </summary>
    Friend WithEvents tsbPoint As C1.Win.C1Command.C1Command
    Friend WithEvents tsbPan As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Find As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_Reverse As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_RotateIconsLeft As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_RotateIconsRight As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_lock As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_SelectIcon As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_LastView As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' ts_sm_Edit_Flow_Path is a popup of its own. The four link and command-menu pairs named after
    ''' it are shown in the order of its CommandLinks, not in declaration order.
    ''' </summary>
    Friend WithEvents ts_sm_Edit_Flow_Path As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit_SFP_PipesOnlylink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SFP_PipesOnly As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SFP_JunctionsOnlylink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SFP_JunctionsOnly As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SFP_AllObjectsExcludinglink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SFP_AllObjectsExcluding As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SFP_AllObjectsIncludinglink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SFP_AllObjectsIncluding As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents ts_sm_Arrange_Segments As C1.Win.C1Command.C1ContextMenu
    ''' <summary>
    ''' A link with the ADD stem is declared next to the ADD_ONE command, and a command menu named
    ''' TB_ARRANGE_SEGMENTPIPE_ADD is declared further down. Which of the two this link shows is set
    ''' only by its Command property.
    ''' </summary>
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADDlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD_ONE As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLElink As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' The right-angle entry is typed C1ContextMenu, while its siblings are C1CommandMenu. It is
    ''' therefore a popup in its own right, and its items come from its own CommandLinks.
    ''' </summary>
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD_RIGHTANGLE As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents SegmentTopLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents SegmentTop As C1.Win.C1Command.C1Command
    Friend WithEvents SegmentBottomLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents SegmentBottom As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD_MULTILink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD_MULTI As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' Segment2 to Segment5 are declared in the order 2, 4, 3, 5. Display order follows the owning
    ''' CommandLinks collection, so this order has no effect on the menu.
    ''' </summary>
    Friend WithEvents Segment2Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Segment2 As C1.Win.C1Command.C1Command
    Friend WithEvents Segment4Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Segment4 As C1.Win.C1Command.C1Command
    Friend WithEvents Segment3Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Segment3 As C1.Win.C1Command.C1Command
    Friend WithEvents Segment5Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Segment5 As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' The removal entries mix types: REMOVE_ONE is a plain C1Command with a Click event, while
    ''' REMOVE_ALL is a C1CommandMenu that can also host a submenu of links.
    ''' </summary>
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_REMOVE_ONElink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_REMOVE_ALLlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' ts_Align is a popup. Each alignment direction below is a command menu reached through its
    ''' own link, so it can be enabled, hidden or handled separately.
    ''' </summary>
    Friend WithEvents ts_Align As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_AlignLeftlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignLeft As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_AlignCenterlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignCenter As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_AlignRightlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignRight As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_AlignToplink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_AlignTop As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' These edit command menus are declared apart from their links further down. A link holds a
    ''' reference to its command, so where a field is declared does not affect pairing or placement.
    ''' </summary>
    Friend WithEvents tb_Edit_CopyData As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Duplicate As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Paste As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_specialconditions As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Undo As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_CustomIcon As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Edit_DuplicateSpecial As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents ts_Edit As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit_Undolink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Cutlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Copylink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_CopyDatalink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_CopyGraphicslink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Pastelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Deletelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Duplicatelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_DuplicateSpeciallink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_CreateAnnotationlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_CreateAnnotation As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SelectAlllink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SelectLastSelectionlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SelectLastSelection As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_SelectSpeciallink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SelectFlowPathlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SelectLinkedPipeslink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_SelectLinkedPipes As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_CustomIconLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_specialconditionslink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_Groupslink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_sm_Edit_Groups As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit_GroupSelectlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_GroupSelect As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GroupCreatelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_GroupCreate As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GroupManagerlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_GroupManager As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GroupFluidslink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_GroupFluids As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_Renumberlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_sm_Renumber As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit_RenumberWizardlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_RenumberWizard As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_RenumberAutomaticlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_RenumberAutomatic As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_RenumberIncrementlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_RenumberIncrement As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GlobalPipeEditlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_GlobalPipeEdit As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_Edit_GlobalJunctionEditlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_TransferResultsToInitiallink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Edit_clearlink As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' tb_tabH, tbTabV and tb_tabReset are plain commands with separate Click events. Visual Basic
    ''' treats identifiers case-insensitively, so the mixed casing in these names has no effect and
    ''' cannot create two distinct fields.
    ''' </summary>
    Friend WithEvents tb_tabH As C1.Win.C1Command.C1Command
    Friend WithEvents tbTabV As C1.Win.C1Command.C1Command
    Friend WithEvents tb_tabReset As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' TB_GLOBAL_EDIT, tb_Workspace_SelectFlowPath, tb_Workspace_AddRemoveSegment, TB_ALIGN and
    ''' tb_Common_ChangeWorkspace are typed C1ContextMenu. Each is a popup with its own
    ''' CommandLinks, not a single clickable command.
    ''' </summary>
    Friend WithEvents TB_GLOBAL_EDIT As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Workspace_SelectFlowPath As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Workspace_AddRemoveSegment As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ALIGN As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Common_ChangeWorkspace As C1.Win.C1Command.C1ContextMenu
    ''' <summary>
    ''' Each nudge direction is its own command object, so each has its own Click event, enabled
    ''' state and shortcut setting; disabling one leaves the others active.
    ''' </summary>
    Friend WithEvents tb_NudgeDownNudge As C1.Win.C1Command.C1Command
    Friend WithEvents tb_NudgeLeftNudge As C1.Win.C1Command.C1Command
    Friend WithEvents tb_NudgeUpNudge As C1.Win.C1Command.C1Command
    Friend WithEvents tb_SHOWOP As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_NudgeRightNudge As C1.Win.C1Command.C1Command
    Friend WithEvents TB_SHOWHEADER_OP As C1.Win.C1Command.C1Command
    Friend WithEvents tb_P_Zoom As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_SelectFlowPath As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_P_Align As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents CustomizeToolStripMenuItem As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents ts_Customize As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents CustomizeToolStripMenuItemlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_P_SelectAll As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' TB_ZOOM100 and TB_ZOOM100alt are separate command objects, so disabling or rehandling one
    ''' leaves the other as it was.
    ''' </summary>
    Friend WithEvents TB_ZOOMHEADER_WS As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ZOOMWS As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ZOOM100 As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Workspace_ZoomIn As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' The numbered toolbox commands are declared out of numeric order and mixed with named ones.
    ''' The numbers set no order here; placement comes from the link order in whatever container
    ''' links them.
    ''' </summary>
    Friend WithEvents IMGToolBox15 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox05 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox26 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox16 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox27 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox25 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox30 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox28 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox24 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox29 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox18 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox23 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox19 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox17 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox22 As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox20 As C1.Win.C1Command.C1Command
    Friend WithEvents toolboxAnnotation As C1.Win.C1Command.C1Command
    Friend WithEvents IMGToolBox21 As C1.Win.C1Command.C1Command
    Friend WithEvents ToolBoxZoom As C1.Win.C1Command.C1Command
    Friend WithEvents ToolboxSelection As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ZOOMHEADER_VR As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' The popups named for options, window, arrange, help, database, developer, optimization,
    ''' file, analysis, edit and view are each typed C1ContextMenu, so each shows only the links in
    ''' its own CommandLinks collection.
    ''' </summary>
    Friend WithEvents tb_Options As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_VR_ZoomIn As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Window As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Arrange As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents ToolBoxPipe As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Help As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Database As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Developer As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Optimization As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_File As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ZOOM100alt As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Analysis As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Edit As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents AlternateIconsToolStripMenuItem As C1.Win.C1Command.C1Command
    Friend WithEvents tb_View As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents mnuAddRemoveButtons As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' tb_gr_AddNewGroup is a plain command, while tb_gr_MovetoGroup is a popup. A link can
    ''' therefore point either at a single action or at a nested menu, depending on which field its
    ''' Command refers to.
    ''' </summary>
    Friend WithEvents tb_gr_AddNewGroup As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_MovetoGroup As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_gr_NewGroupLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_LoadInNewTab As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' ts_GraphList is a popup. The links declared around it, such as the PU-suffixed rename and
    ''' delete links, reach it only through its CommandLinks, whatever their names say.
    ''' </summary>
    Friend WithEvents ts_GraphList As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_gr_LoadLink12 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_LoadInNewLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Gr_RenameLinkPU As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_deleteLinkPU As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_MoveToGroupLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_AddNewGroupLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Common_OutputControl As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' Remove2 to Remove5 parallel Segment2 to Segment5 as link and command pairs. RemoveSegment is
    ''' a command menu, so it can hold such links as a submenu.
    ''' </summary>
    Friend WithEvents Remove2 As C1.Win.C1Command.C1Command
    Friend WithEvents RemoveSegment As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents Remove2Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Remove3Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Remove3 As C1.Win.C1Command.C1Command
    Friend WithEvents Remove4Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Remove4 As C1.Win.C1Command.C1Command
    Friend WithEvents Remove5Link As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Remove5 As C1.Win.C1Command.C1Command
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_REMOVE As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' Despite its Link suffix, mnuCustomizeLink is a C1ContextMenu, a popup with its own
    ''' CommandLinks, and not a C1CommandLink.
    ''' </summary>
    Friend WithEvents mnuCustomizeLink As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents mnuToolBarsOnTabsLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuToolbarsOnTabs As C1.Win.C1Command.C1Command
    Friend WithEvents tb_InputExpandTabs As C1.Win.C1Command.C1Command
    Friend WithEvents mnuStyles As C1.Win.C1Command.C1Command
    Friend WithEvents tb_ As C1.Win.C1Command.C1ContextMenu
    ''' <summary>
    ''' Numbered link names such as C1CommandLink19 say nothing about their command, so check the
    ''' link's Command property before changing or removing one.
    ''' </summary>
    Friend WithEvents C1CommandLink19 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_bug As C1.Win.C1Command.C1Command
    Friend WithEvents SegmentTopRight As C1.Win.C1Command.C1Command
    Friend WithEvents cmIcon As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents IconDefaultLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents IconSpecialLink As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' IconSpecial and IconDefault are C1CommandControl entries. These host a Windows Forms control
    ''' inside a menu or toolbar instead of a plain clickable item, and the hosted control is
    ''' supplied through the entry's Control property.
    ''' </summary>
    Friend WithEvents IconSpecial As C1.Win.C1Command.C1CommandControl
    Friend WithEvents SegmentTopLeft As C1.Win.C1Command.C1Command
    Friend WithEvents IconDefault As C1.Win.C1Command.C1CommandControl
    ''' <summary>
    ''' The analysis-type, goal-seek and slurry entries are popups rather than commands, so what
    ''' they offer depends entirely on the links placed in them.
    ''' </summary>
    Friend WithEvents tb_Analysis_AnalysisType As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Analysis_GoalSeekControl As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Analysis_Slurry As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_WindowVert3 As C1.Win.C1Command.C1Command
    Friend WithEvents ToggleDockScenarioTab As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' tb_GE_GlobalJunctionEditGEM is a popup that shares its name stem with
    ''' tb_GE_GlobalJunctionEditGEMlink, declared near the top of the list.
    ''' </summary>
    Friend WithEvents tb_GE_GlobalJunctionEditGEM As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_ADD As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents TB_ARRANGE_SEGMENTPIPE_MANAGER As C1.Win.C1Command.C1CommandMenu
    ''' <summary>
    ''' tb_gr_FolderLoadMenu is a command menu that can carry a submenu. The keep-layout and
    ''' reset-layout entries are plain commands with their own Click events.
    ''' </summary>
    Friend WithEvents tb_gr_FolderLoadMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents tb_gr_KeepLayout As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_ResetLayout As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_FolderCloseItemsLink35 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_FolderCloseItems As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_GraphDeleteItemsLink32 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_GraphDeleteItems As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink31 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink33 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink34 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink36 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink37 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Arrange_IsometricLink22 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Arrange_Isometric As C1.Win.C1Command.C1Command
    ''' <summary>
    ''' The PFA popup is reached through ts_sm_Analysis_PFALink, and the Ignore and Use choices are
    ''' two separate commands. Nothing in these declarations makes them exclusive, so choosing one
    ''' does not change the other's checked state by itself.
    ''' </summary>
    Friend WithEvents ts_sm_Analysis_PFALink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ts_sm_Analysis_PFA As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_Analysis_PFA_Ignorelink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Analysis_PFA_Ignore As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Analysis_PFA_UseLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Analysis_PFA_Use As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink22 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_ExportExcel As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink23 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_ExcelForm As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Analysis_PulsationSetuplink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Analysis_PulsationSetup As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Help_UserForumlink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Help_UserForum As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Help_AFTBloglink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Help_AFTBlog As C1.Win.C1Command.C1Command
    Friend WithEvents tb_File_importGraphDataLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Optimization_OpenSizePanelLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Optimization_OpenSizePanel As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink24 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_tools_BandC As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_MultiScenarioLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_MultiScenario As C1.Win.C1Command.C1Command
#End Region

    ''' <summary>
    ''' One dialog instance is reused for every request. Settings left on the object from one use,
    ''' such as the chosen color, are shown again the next time unless code resets them.
    ''' </summary>
    Friend WithEvents CMDialogColor As System.Windows.Forms.ColorDialog
    Friend WithEvents CMDialogPrint As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' A HelpProvider attaches help strings or help-file topics to individual controls and shows
    ''' them when the user presses F1 on a control that has an entry.
    ''' </summary>
    Friend WithEvents Application_Help As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop. Its handler may
    ''' touch controls directly, but the interface is blocked while the handler runs. The timer does
    ''' nothing until Enabled is set to True or Start is called.
    ''' </summary>
    Friend WithEvents TIM_CrypKey As System.Windows.Forms.Timer

    Friend WithEvents CMDialogFont As System.Windows.Forms.FontDialog
    ''' <summary>
    ''' The open and save dialogs keep FileName and similar settings on the instance between calls.
    ''' ShowDialog returns DialogResult.OK only when the user accepts a file.
    ''' </summary>
    Friend WithEvents CMDialogOpen As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Ticks reach the handler through the same message loop as user input, so a new tick cannot
    ''' start while a previous Tick handler is still running on the UI thread.
    ''' </summary>
    Friend WithEvents TIM_AutoSave As System.Windows.Forms.Timer
    Friend WithEvents CMDialogSave As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' When a Container is disposed, it disposes each component that was added to it, so a
    ''' component added there is released together with the form's container.
    ''' </summary>
    Friend components As System.ComponentModel.IContainer
    ''' <summary>
    ''' One ToolTip component serves any number of controls. The text is set per control with
    ''' SetToolTip, and setting Active to False suppresses all of them at once.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    ''' <summary>
    ''' These four public controls are not WithEvents, so Handles clauses cannot bind to them; event
    ''' handlers must be attached with AddHandler. Each is Nothing until an instance is assigned.
    ''' </summary>
    Public ScenarioMgrControl1 As ScenarioMgrControl
    Public WrkspaceObjProps1 As WrkspaceObjProps
    Public GraphList As GraphListUC
    Public Renumberer As WrkspaceRenumberUC
    ''' <summary>
    ''' Starts False, like the other Boolean fields below, until code assigns it.
    ''' </summary>
    Private mvarQuit As Boolean     'local copy
    Private MDILoadFlag As Boolean 'flag signalling whether MDI_Form is being loaded
    Private SuppressToolbarComboEvent As Boolean
    Private mvarModelReady As Boolean
    ''' <summary>
    ''' MenuIndex is Public and starts at 0. A stored 0 therefore cannot be told apart from a value
    ''' that was never assigned.
    ''' </summary>
    Public MenuIndex As Integer
    ''' <summary>
    ''' Starts at 0, while the tooltip and dockable-menu flags that follow start False.
    ''' </summary>
    Private mvarToolbarsTextStyle As Integer
    Private mvarShowTooltipsOnToolbars As Boolean
    Private mvarShowTooltipsOnToolbox As Boolean
    Private mvarShowTooltipsOnJunctions As Boolean
    Private mvarDockableMainMenu As Boolean
    ''' <summary>
    ''' Each mode field is typed with an enum from GlobalMod and starts at the value 0 of that enum,
    ''' which is the member whose underlying value is 0 if one exists.
    ''' </summary>
    Private mvarAnalysisType As GlobalMod.analysisTypeEnum
    Private mvarGSCAccess As GlobalMod.gscAccessEnum
    Private mvarAPS_ANS_SizingMode As GlobalMod.aps_ans_sizingmodeEnum
    Private mvarNFPAMode As GlobalMod.NFPAmodeEnum
    Private mvarSlurryModulesAccess As GlobalMod.slurrymodulesAccessEnum
    Private mvarCostCalcMode As GlobalMod.costcalcmodeEnum
    Private mvarPFAAccess As GlobalMod.pfaAccessEnum
    ''' <summary>
    ''' PrimaryWindowActive is Public, so any code in the program may read or overwrite it. Like the
    ''' mode fields, it starts at the value 0 of its enum.
    ''' </summary>
    Public PrimaryWindowActive As GlobalMod.PrimaryWindowEnum
    Private DocumentSelection As Integer


    ''' <summary>
    ''' lastloc and lastzoom are kept side by side and start at the origin and at 0. A lastzoom of 0
    ''' is not a usable scale factor, so read it only after a value has been stored.
    ''' </summary>
    Private lastloc As Drawing.PointF
    Private lastzoom As Single

    ''' <summary>
    ''' Indicates whether all the main forms have been loaded (Model Data, Workspace, Output..)
    ''' </summary>
    ''' <remarks>There are conditions where the forms need not be loaded but other formsare doing things that can only
    ''' be done after all forms are loaded, so they can check this value to be in that state</remarks>
    Private MainFormsLoaded As Boolean


    ''' <summary>
    ''' _DockLayer is the only field here created by its own initializer. Visual Basic runs field
    ''' initializers after the base Form constructor and before the rest of this form's constructor
    ''' body, so the object already exists when that body runs.
    ''' </summary>
    Private _DockLayer As New MDIFormDockLayer

    ''' <summary>
    ''' Holds a RibbonLabel reference that is Nothing until assigned, so code that writes status
    ''' text through it depends on the assignment happening first.
    ''' </summary>
    Private CurrentStatusBarText As C1.Win.C1Ribbon.RibbonLabel


    ''' <summary>
    ''' Friend access lets other code in the assembly read or replace the stored tab page. It is
    ''' Nothing until a page is assigned.
    ''' </summary>
    Friend LastActiveSideTab As DevExpress.XtraTab.XtraTabPage

#Region " Visual properties Edit "


    ''' <summary>
    ''' The VisualStyle fields come from three libraries: C1Command here, C1Ribbon for the status
    ''' bar and C1FlexGrid for the grid. This file imports both C1.Win.C1Command and
    ''' C1.Win.C1FlexGrid, so an unqualified VisualStyle would be ambiguous, and the qualified names
    ''' are required.
    ''' </summary>
    Private _MDIStyle As C1.Win.C1Command.VisualStyle
    ''' <summary>
    ''' The main and secondary tab styles share TabStyleEnum, so either value can be assigned to the
    ''' other without conversion.
    ''' </summary>
    Private _MDIMainTabStyle As C1.Win.C1Command.TabStyleEnum
    Private _MDISecondaryTabStyle As C1.Win.C1Command.TabStyleEnum
    ''' <summary>
    ''' Both colors start as Color.Empty, whose IsEmpty is True. Test for an unset color with
    ''' IsEmpty: Color.Empty does not equal Color.FromArgb(0, 0, 0, 0), even though both have ARGB
    ''' value 0.
    ''' </summary>
    Private _MDIBackColor As Color
    Private _MDIBackColorLight As Color
    Private _MDIShowTitles As Boolean
    Private _MDIStatusBarStyle As C1.Win.C1Ribbon.VisualStyle
    Private _WorkspaceToolBarStyle As AFTToolstripVisualStyle
    Private _GridStyle As C1.Win.C1FlexGrid.VisualStyle
    ''' <summary>
    ''' This field uses DockOptionsEnum, a type nested in this class, while SaveScenarioPanelDock is
    ''' a DockStyle. Option Strict Off lets a value pass between them without a cast, through the
    ''' underlying integer. For example, DockStyle.Left, value 3, becomes whichever DockOptionsEnum
    ''' member has value 3.
    ''' </summary>
    Private _ScenarioPanelDock As MDI_Form.DockOptionsEnum

    ''' <summary>
    ''' The Save set repeats the current style fields and adds a primary tab style, a primary tab
    ''' alignment and four header and fixed colors. It has no counterpart for _MDIBackColorLight.
    ''' </summary>
    Private SaveMDIStyle As C1.Win.C1Command.VisualStyle
    Private SaveMDIPrimaryTabStyle As C1.Win.C1Command.TabStyleEnum
    ''' <summary>
    ''' TabAlignment comes from System.Windows.Forms, with Top 0, Bottom 1, Left 2 and Right 3. An
    ''' unassigned field therefore reads as Top.
    ''' </summary>
    Private SaveMDIPrimaryTabAlign As System.Windows.Forms.TabAlignment
    Private SaveMDIMainTabStyle As C1.Win.C1Command.TabStyleEnum
    Private SaveMDISecondaryTabStyle As C1.Win.C1Command.TabStyleEnum
    Private SaveMDIBackColor As Color
    Private SaveMDIShowTitles As Boolean
    Private SaveMDIStatusBarStyle As C1.Win.C1Ribbon.VisualStyle
    Private SaveWorkspaceToolBarStyle As AFTToolstripVisualStyle
    Private SaveGridStyle As C1.Win.C1FlexGrid.VisualStyle
    Private SaveScenarioPanelDock As DockStyle
    ''' <summary>
    ''' These four colors start as Color.Empty, like the current color fields, until values are
    ''' stored in them.
    ''' </summary>
    Private SaveOutputHeaderColor As Color
    Private SaveOutputFixedColor As Color
    Private SaveMDHeaderColor As Color
    Private SaveMDFixedColor As Color

#End Region

End Class
