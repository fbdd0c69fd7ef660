Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Friend Class MDI_Form
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Re-applies translated captions and tooltips across the application's menus and toolbars. It
    ''' first walks every command in C1CommandHolder1 and looks up each caption in the menus group
    ''' of LanguageObj. It then sets fixed keys on individual links and buttons of FORMMenus,
    ''' ScenarioMgrControl1 and FORMWorkspace. Because lookup keys for the loop come from the
    ''' UserData cache rather than the current Text, calling this again after a language change
    ''' translates from the source English instead of re-translating an already translated caption.
    ''' </summary>
    Public Sub UpdateMenuTextAndLanguage()
        Dim TEMPMENUSTRING, TEMPMENUNAME As String

        ' Every command registered with the holder passes through this loop once per call, so a
        ' command added to the holder is picked up here without further wiring.
        For Each TEMPCOMMAND As C1.Win.C1Command.C1Command In C1CommandHolder1.Commands
            ' On the first pass UserData is empty, so the design-time caption is stored there and
            ' becomes the permanent translation key; later passes find it set and keep that
            ' original value even though Text has since been replaced.
            If IsNothing(TEMPCOMMAND.UserData) Then TEMPCOMMAND.UserData = TEMPCOMMAND.Text

            ' A numeric UserData marks a command whose key is a number rather than a caption, such
            ' as the junction-type commands below, which use it as an index into JunctionTypeText.
            ' Such commands cannot be looked up by their UserData as text, so they are matched by
            ' Name instead.
            If IsNumeric(TEMPCOMMAND.UserData) Then
                ' When the caption itself is also numeric there is nothing to translate, so both
                ' branches are skipped and the command is left as it was.
                If IsNumeric(TEMPCOMMAND.Text) Then
                Else
                    'SELECT CASE ACCORDING TO THE COMMAND NAME SINCE THE COMMAND TEXT IS CHANGED
                    Select Case TEMPCOMMAND.Name
                        ' The submenu and popup versions of this command share one key, so both
                        ' get the same translated caption.
                        Case "ts_sm_Arrange_Segments", "ts_P_Arrange_Segments"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Add/Remove &Segments", "", "", "", "")
                        Case "TB_ARRANGE_SEGMENTPIPE_ADD_ONE"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Add Segment", "", "", "", "")
                        Case "TB_ARRANGE_SEGMENTPIPE_REMOVE_ONE"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Remove Segment", "", "", "", "")
                        Case "TB_ARRANGE_SEGMENTPIPE_REMOVE_ALL"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Remove All Segments", "", "", "", "")
                        Case "TB_ARRANGE_SEGMENTPIPE_REMOVE"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Remove &One", "", "", "", "")
                        Case "TB_ARRANGE_SEGMENTPIPE_ADD"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Add", "", "", "", "")
                        Case "tb_View_ZoomNormal"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Normal Size", "", "", "", "")
                        ' These three zoom levels match here only so that no other branch touches
                        ' them; their captions stay exactly as they are.
                        Case "tb_View_Zoom75", "tb_View_Zoom50", "tb_View_Zoom25"

                        ' Select Case stops at the first matching Case, so this command is handled
                        ' here with the fixed "C&ommon Data" key even though its name also appears
                        ' in the junction list on the next Case.
                        Case "TB_EDIT_GLOBALJCTCOMMON"
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "C&ommon Data", "", "", "", "") & "..."
                        ' The names are read from the FORMMenus controls at run time, so renaming
                        ' one of those commands keeps it in this list without editing a string.
                        Case FORMMenus.TB_EDIT_GLOBALJCTAREA_CHANGE.Name, FORMMenus.TB_EDIT_GLOBALJCTBRANCH.Name, FORMMenus.TB_EDIT_GLOBALJCTCHECK_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTCOMMON.Name, FORMMenus.TB_EDIT_GLOBALJCTCONTROL_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTDEAD_END.Name, FORMMenus.TB_EDIT_GLOBALJCTELBOW.Name, FORMMenus.TB_EDIT_GLOBALJCTFLOW_KNOWN.Name, FORMMenus.TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTGENCOMP.Name, FORMMenus.TB_EDIT_GLOBALJCTHEAT_EXCH.Name, FORMMenus.TB_EDIT_GLOBALJCTJET_PUMP.Name, FORMMenus.TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTORIFICE.Name, FORMMenus.TB_EDIT_GLOBALJCTPRESSURE_KNOWN.Name, FORMMenus.TB_EDIT_GLOBALJCTPUMP.Name, FORMMenus.TB_EDIT_GLOBALJCTRELIEF_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTRESERVOIR.Name, FORMMenus.TB_EDIT_GLOBALJCTSCREEN_LOSS.Name, FORMMenus.TB_EDIT_GLOBALJCTSEPARATOR.Name, FORMMenus.TB_EDIT_GLOBALJCTSPRAY.Name, FORMMenus.TB_EDIT_GLOBALJCTSURGE_TANK.Name, FORMMenus.TB_EDIT_GLOBALJCTTEE_AND_WYE.Name, FORMMenus.TB_EDIT_GLOBALJCTTHREEWAY_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVACUUM_VALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVALVE.Name, FORMMenus.TB_EDIT_GLOBALJCTVENTURI.Name, FORMMenus.TB_EDIT_GLOBALJCTVOLUME_BALANCE.Name, FORMMenus.TB_EDIT_GLOBALJCTWEIR.Name
                            ' The junction type number stored in UserData picks the English type
                            ' name, which is then looked up in the junction-type group rather than
                            ' the menus group. For example, UserData "5" is converted by CInt to
                            ' 5, JunctionTypeText(5) gives the key, and "..." is appended after
                            ' translation.
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(CInt(TEMPCOMMAND.UserData)), "", "", "", "") & "..." 'SPECIAL 
                        Case TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.Name
                            ' Matched through the form's own member rather than through FORMMenus,
                            ' and given a fixed key instead of its UserData.
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Currentl&y Selected", "", "", "", "") & "..." 'SPECIAL 
                    End Select

                End If
            Else
                'SELECT CASE ACCORDING TO THE COMMAND NAME SINCE THE COMMAND TEXT IS CHANGED
                Select Case TEMPCOMMAND.Name
                    ' DemoType is appended after the lookup, in parentheses, so the translation
                    ' key stays "Change &Demo Option" whatever demo mode is active.
                    Case FORMMenus.tb_Help_ChangeDemoOption.Name
                        FORMMenus.tb_Help_ChangeDemoOption.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Change &Demo Option", "", "", "", "") & " (" & DemoType & ")..." 'SPECIAL 
                    ' The recent-file entries are matched with an empty body, so this pass never
                    ' overwrites their captions.
                    Case FORMMenus.tb_File_Previous1.Name, FORMMenus.tb_File_Previous2.Name, FORMMenus.tb_File_Previous3.Name, FORMMenus.tb_File_Previous4.Name
                    Case Else
                        ' Captions ending in an ellipsis are translated without it, so the
                        ' language table needs only the bare phrase. Because Option Compare Text
                        ' is on, InStr compares without regard to case, and any position above
                        ' zero means "..." was found.
                        If InStr(TEMPCOMMAND.UserData, "...") > 0 Then
                            ' The last three characters are dropped from the cached caption. For
                            ' example, "Save &As..." has length 11, so Substring(0, 8) gives "Save
                            ' &As" as the key, and the translated result gets "..." appended again
                            ' on the next line.
                            TEMPMENUNAME = TEMPCOMMAND.UserData.ToString().Substring(0, Len(TEMPCOMMAND.UserData) - 3)
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, TEMPMENUNAME, "", "", "", "") & "..." 'SPECIAL 
                        Else
                            ' UserData is an Object; with Option Strict Off it is converted to the
                            ' string key implicitly at the call.
                            TEMPCOMMAND.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, TEMPCOMMAND.UserData, "", "", "", "")
                        End If
                End Select
            End If
        Next TEMPCOMMAND
    
    

        ' The result is compared with its own key to tell whether the language table supplied a
        ' different string.
        TEMPMENUSTRING = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Cost Settings", "", "", "", "")
        ' With Option Compare Text this equality ignores case. When the lookup returns the key
        ' unchanged, the longer English caption "Energy Cos&t Settings..." is used; otherwise the
        ' translated text plus an ellipsis is shown.
        If TEMPMENUSTRING = "&Cost Settings" Then
            tb_Analysis_CostSettings.Text = "Energy Cos&t Settings..."
        Else : tb_Analysis_CostSettings.Text = TEMPMENUSTRING & "..."
        End If


        ' The key is built from AFTAppName, and the next two keys from AppName, so the language
        ' table needs an entry for each application name for these captions to translate.
        FORMMenus.tb_Help_About.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&About " & AFTAppName, "", "", "", "") & "..."
        FORMMenus.tb_Help_Overview.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, AppName & " &Overview", "", "", "", "") & "..."
        FORMMenus.tb_Help_HowtoOrder.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&How to Order AFT " & AppName, "", "", "", "") & "..."
        FORMMenus.tb_Help_WebLatest_Release.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Internet: &Latest Release", "", "", "", "") & "..."
        FORMMenus.tb_Help_WebHomelink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "AFT &Home Page", "", "", "", "") & "..."
        FORMMenus.tb_Help_WebSupportlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Send Email to &Support", "", "", "", "") & "..."

        ' The same "&English Units" key serves four user-guide links, and "&Metric Units" serves
        ' the two below, so one table entry covers every link in the group.
        FORMMenus.tb_Help_UserGuides_Quick_Start_Englishlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&English Units", "", "", "", "") & "..."
        FORMMenus.tb_Help_UserGuides_Standard_Englishlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&English Units", "", "", "", "") & "..."
        FORMMenus.tb_Help_UserGuides_Modules_Englishlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&English Units", "", "", "", "") & "..."
        FORMMenus.tb_Help_UserGuides_SlurryModules_Englishlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&English Units", "", "", "", "") & "..."
        FORMMenus.tb_Help_UserGuides_Quick_Start_SIlink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Metric Units", "", "", "", "") & "..."
        FORMMenus.tb_QuickStartVideoSILink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Metric Units", "", "", "", "") & "..."

        ' The following links have no UserData handling of their own, so each gets an explicit
        ' key, with "..." appended outside the lookup where the item opens a dialog.
        FORMMenus.tb_help_webSubscriptionsLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "AFT &Notifications", "", "", "", "") & "..."
        FORMMenus.tb_File_GISImportLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Import GIS Shapefile", "", "", "", "") & "..."
        FORMMenus.tb_Analysis_ExtendedOptLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Extended Options", "", "", "", "") & "..."

        ' In menu text "&&" displays a single literal ampersand, so the key keeps the doubled form
        ' and no ellipsis is added.
        FORMMenus.tb_Analysis_GoalSeekControllink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Goal Seek && Control", "", "", "", "")
        FORMMenus.tb_Edit_CustomIconLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Customi&ze Icon", "", "", "", "") & "..."

        ' These three link captions are set to their own keys, which can differ from the text the
        ' loop gave the command they belong to.
        FORMMenus.C1CommandLink17.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Flow Expert &Package", "", "", "", "") & "..."
        FORMMenus.tb_WindowHorz2Link.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Two &Horizontal Panes", "", "", "", "")
        FORMMenus.TB_ARRANGE_SEGMENTPIPE_ADDREMOVElink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Pipe &Segments", "", "", "", "")


        ' The three auto-sizing mode links are given plain keys without access-key markers or
        ' ellipses.
        FORMMenus.tb_Analysis_AutoSize_NotUsedLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Not Used", "", "", "", "")
        FORMMenus.tb_Analysis_AutoSize_SinglePipelineLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Single Pipeline", "", "", "", "")
        FORMMenus.tb_Analysis_AutoSize_NetworkLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Network", "", "", "", "")

        FORMMenus.tb_Analysis_Slurrylink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Slurry Modeling", "", "", "", "")
        FORMMenus.tb_AutoSizingLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Automated Sizing", "", "", "", "")


        ' From here, toolbar buttons receive translated ToolTipText rather than Text, so their
        ' visible labels are not touched by these lines.
        FORMMenus.tb_Common_Open.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Open", "", "", "", "")
        FORMMenus.tb_Common_Printlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Print", "", "", "", "")
        FORMMenus.tb_Common_ScenarioManagerlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Scenario Manager", "", "", "", "")
        FORMMenus.tb_Common_Checklistlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Checklist", "", "", "", "")
        FORMMenus.tb_Common_Runlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Run Model", "", "", "", "")

        FORMMenus.tsbPointLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Selection Tool", "", "", "", "")
        FORMMenus.tsbPanLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Workspace Pan", "", "", "", "")
        FORMMenus.tb_Workspace_Findlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Find", "", "", "", "")
        FORMMenus.tb_Workspace_ListUndefinedObjectslink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "List Undefined Objects", "", "", "", "")

        ' The model-data toolbar tooltips use a separate "Copy" key; translating "Copy" therefore
        ' affects every caption that looks up that key.
        FORMMenus.tb_modelDataLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Model Data Control", "", "", "", "")
        FORMMenus.tb_ModelDataPrintLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Model Data Print Content", "", "", "", "")
        FORMMenus.tb_ModelDataCopyLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Copy", "", "", "", "")

        ' The output-window toolbar tooltips follow the same pattern.
        FORMMenus.tb_Output_OutputControllink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Output Control", "", "", "", "")
        FORMMenus.tb_Output_PrintFormatOutputlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Output Print Content", "", "", "", "")
        FORMMenus.tb_Output_SortOutputlink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Sort Table By", "", "", "", "")
        FORMMenus.tb_Output_SuggestPumplink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Suggest Pump", "", "", "", "")
        FORMMenus.tb_Output_GenerateOptimizedScenariolink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Generate Disconnected Scenario", "", "", "", "")

        ' This single tooltip covers the visual report toolbar.
        FORMMenus.tb_VR_Controllink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Visual Report Control", "", "", "", "")


        ' The folder captions set here for rename, delete, copy and move up/down are overwritten a
        ' few lines below by the graph captions. At the end of this block those five commands hold
        ' the graph wording.
        FORMMenus.tb_Gr_Rename.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Rename Folder", "", "", "", "") & "..."
        FORMMenus.tb_gr_delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Delete Folder", "", "", "", "")
        FORMMenus.tb_gr_GraphSetCopy.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Copy Graph", "", "", "", "") & "..."
        FORMMenus.tb_gr_GraphMoveUp.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Folder Up", "", "", "", "")
        FORMMenus.tb_gr_GraphMoveDown.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Folder Down", "", "", "", "")

        FORMMenus.tb_Gr_Rename.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Rename Graph", "", "", "", "") & "..."
        FORMMenus.tb_gr_delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Delete Graph", "", "", "", "")
        ' tb_gr_save is assigned twice in this block; the later "Update Current Graph in List" key
        ' is the one that remains.
        FORMMenus.tb_gr_save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Save Graph", "", "", "", "")
        FORMMenus.tb_gr_MovetoGroup.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move To Folder", "", "", "", "")
        FORMMenus.tb_gr_GraphMoveUp.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Graph Up", "", "", "", "")
        FORMMenus.tb_gr_GraphMoveDown.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Graph Down", "", "", "", "")
        FORMMenus.tb_gr_GraphSetCopy.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Duplicate Graph", "", "", "", "") & "..."
        ' These graph-list captions are set before UpdateGraphMenus runs on FORMGraph below.
        FORMMenus.tb_GR_SelectGraphData.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Select &Graph Parameters", "", "", "", "") & "..."
        FORMMenus.tb_gr_save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Current Graph in List", "", "", "", "")
        FORMMenus.tb_gr_FormatQuick.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Quick Graph Formatting", "", "", "", "") & "..."
        ' C1CommandLink9 is given the same key as tb_gr_FormatQuick, so both show identical text.
        FORMMenus.C1CommandLink9.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Quick Graph Formatting", "", "", "", "") & "..."
        ' The NFPA commands are labelled here with plain keys; only the group selector gets an
        ' ellipsis.
        FORMMenus.tb_Tools_NFPAOptionsLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Select NFPA Group", "", "", "", "") & "..."
        FORMMenus.tb_Analysis_NFPAConfigLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "NFPA Configuration", "", "", "", "")
        FORMMenus.ts_sm_Analysis_NFPAConfig_ExhaustiveLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Use", "", "", "", "")
        FORMMenus.ts_sm_Analysis_NFPAConfig_DisabledLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Ignore", "", "", "", "")

        ' The scenario manager control keeps its own command and link objects, so its captions are
        ' set directly here rather than through the holder loop above.
        ScenarioMgrControl1.tsLoad.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Load Scenario", "", "", "", "")
        ScenarioMgrControl1.tsb_CreateChild.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Create Child", "", "", "", "") & "..."
        ' The Create Child command and its link are set separately from one key, so both show the
        ' same wording.
        ScenarioMgrControl1.tsb_CreateChildLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Create Child", "", "", "", "") & "..."
        ScenarioMgrControl1.tsbExpandLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Expand Nodes", "", "", "", "")
        ScenarioMgrControl1.tsbCollapseLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Collapse Nodes", "", "", "", "")
        ScenarioMgrControl1.TSB_MoveScenario_UpLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Scenario Up", "", "", "", "")
        ScenarioMgrControl1.TSB_MoveScenario_DownLink.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Move Scenario Down", "", "", "", "")
        ' The context menu strip gets a tooltip rather than a caption.
        ScenarioMgrControl1.ContextMenuStrip1.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "More Options", "", "", "", "")
        ScenarioMgrControl1.C1CommandLink12.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Load", "", "", "", "")

        ' The scenario context-menu entries that open a dialog get "..." appended after
        ' translation, as elsewhere in this method.
        ScenarioMgrControl1.tsb_CreateChildNoOutput.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Create Child with No Output", "", "", "", "") & "..."
        ScenarioMgrControl1.mRename.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Rename", "", "", "", "") & "..."
        ScenarioMgrControl1.C1CommandLink4.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Delete Scenario", "", "", "", "")
        ScenarioMgrControl1.mDeleteAllChildren.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Delete All Children", "", "", "", "")
        ScenarioMgrControl1.mCloneWithoutChildren.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Clone Without Children", "", "", "", "")
        ScenarioMgrControl1.mCloneWithChildren.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Clone With Children", "", "", "", "")
        ScenarioMgrControl1.C1CommandLink2.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Insert Scenario Above Selected", "", "", "", "") & "..."
        ScenarioMgrControl1.C1CommandLink7.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Promote", "", "", "", "")
        ScenarioMgrControl1.mSaveScenarioToFileWithChildren.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Save Scenario to File With Children", "", "", "", "") & "..."
        ScenarioMgrControl1.mSaveScenarioToFileWithoutChildren.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Save Scenario to File Without Children", "", "", "", "") & "..."

        ' PROPERLY LOCALIZE THE GRAPH MENUS 
        UpdateGraphMenus(FORMGraph)

        'UPDATE TOOLBOX TOOLTIPS
        FORMWorkspace.ToolboxAnnotation.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Annotation Tool", "", "", "", "")
        ' Toolbox tooltips use the general and junction-type groups rather than the menus group,
        ' so their keys live in different sections of the language table.
        FORMWorkspace.ToolboxPipe.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe Drawing Tool", "", "", "", "")
        ' Junction types are numbered 1 to 29 here, and the same number indexes both IMG_Toolbox
        ' and JunctionTypeText.
        For JCT As Integer = 1 To 29
            ' Only types accepted by IsJctTypeValidForApp get a tooltip; the images of other types
            ' are left unchanged.
            If IsJctTypeValidForApp(JCT) Then FORMWorkspace.IMG_Toolbox(JCT).ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(JCT), "", "", "", "")
        Next JCT

    End Sub
		
End Class
