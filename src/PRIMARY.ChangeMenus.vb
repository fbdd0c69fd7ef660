' Reconfigures the shared menu and toolbar strips on FORMMenus for the primary window given as a
' PrimaryWindowEnum value. It first sets each command's visibility from CheckToolVisible, strip by
' strip and into nested context menus. It then applies CheckToolEnable results, forces a fixed set
' of commands hidden, and sets group breaks per window type through SetToolBeginGroup. Later
' assignments overwrite earlier ones for the same command, so the hard-coded hides and the
' graph-marker rule win over the per-tool checks. It ends by syncing edit menus, toolbars,
' selection-dependent state, the search box and a dock panel, and records the window in
' FORMMDI.MenuIndex; Option Compare Text makes the command-name tests in the junction loop ignore
' case.
Option Compare Text

Partial Module PRIMARY

    ''' <summary>
    ''' PrimaryWindow is compared against PrimaryWindowEnum members; a value matching none of them
    ''' skips the Select Case branches, but every strip loop still runs and passes it to
    ''' CheckToolVisible and CheckToolEnable.
    ''' </summary>
    Sub ChangeMenus(ByVal PrimaryWindow As Integer)

        ' Removing before adding keeps exactly one vc subscription on this command's
        ' VisibleChanged event however often ChangeMenus runs; RemoveHandler for a handler that is
        ' not attached does nothing.
        RemoveHandler FORMMenus.ts_Analysis.CommandLinks.Item(1).Command.VisibleChanged, AddressOf vc
        AddHandler FORMMenus.ts_Analysis.CommandLinks.Item(1).Command.VisibleChanged, AddressOf vc

        ' All zoom checks are cleared here; only the workspace and visual report branches of the
        ' Select Case below call a zoom-menu update afterwards.
        FORMMenus.tb_View_Zoom25.Checked = False
        FORMMenus.tb_View_Zoom50.Checked = False
        FORMMenus.tb_View_Zoom75.Checked = False
        FORMMenus.tb_View_ZoomCustom.Checked = False
        FORMMenus.tb_View_ZoomFit.Checked = False
        FORMMenus.tb_View_ZoomNormal.Checked = False


        '''''''''''''''''''''''''''''''''
        ' Check visibility of toolbars  '
        '''''''''''''''''''''''''''''''''
        Dim JctType As Integer
        ' i is used in the File loop and later reused as a scratch link for the single-link checks
        ' after the strip loops.
        Dim i As C1.Win.C1Command.C1CommandLink
        Dim v As Boolean
        ' visrs is an Integer holding CheckToolVisible and CheckToolEnable results; assigning it
        ' to Visible or Enabled turns any nonzero value into True and zero into False.
        Dim visrs As Integer


        ' v records whether any link in the current strip came out visible; it is reset between
        ' strips, and only the global-junction loop further down reads it.
        v = False


        '''''''''
        'File
        '''''''''

        For Each i In FORMMenus.ts_File.CommandLinks
            ' Each top-level File link gets its visibility straight from CheckToolVisible for this
            ' window; the same pattern repeats for every strip below.
            visrs = CheckToolVisible(PrimaryWindow, i)
            i.Command.Visible = visrs
            If (visrs) Then v = True
        Next

        v = False


        '''''''''''''''
        'Edit
        '''''''''''''''
        Dim i1 As C1.Win.C1Command.C1CommandLink
        Dim j As C1.Win.C1Command.C1CommandLink
        Dim ctxmenu As C1.Win.C1Command.C1ContextMenu
        For Each j In FORMMenus.ts_Edit.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, j)
            j.Command.Visible = visrs
            If (visrs) Then v = True
            ' A link whose command is a context menu is a submenu, so its own links are checked
            ' too; their results set visibility but do not change v.
            If (TypeOf j.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctxmenu = j.Command
                For Each i1 In ctxmenu.CommandLinks
                    visrs = CheckToolVisible(PrimaryWindow, i1)
                    i1.Command.Visible = visrs
                Next
            End If
        Next

        '''''''''''''''
        'Popup Edit
        '''''''''''''''
        Dim ja As C1.Win.C1Command.C1CommandLink
        ' Only the top-level popup links are evaluated; this loop does not descend into context
        ' menus.
        For Each ja In FORMMenus.ts_Popup.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, ja)
            ja.Command.Visible = visrs
            If (visrs) Then v = True
        Next

        v = False

        '''''''''''''
        'View
        '''''''''''''
        Dim i2 As C1.Win.C1Command.C1CommandLink
        Dim k As C1.Win.C1Command.C1CommandLink
        Dim ctx1 As C1.Win.C1Command.C1ContextMenu
        For Each k In FORMMenus.ts_View.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, k)
            k.Command.Visible = visrs
            If (visrs) Then v = True
            If (TypeOf k.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctx1 = k.Command
                For Each i2 In ctx1.CommandLinks
                    visrs = CheckToolVisible(PrimaryWindow, i2)
                    i2.Command.Visible = visrs
                Next
            End If
        Next

        ''''''''''''''''''
        'Configure
        ''''''''''''''''''
        Dim n As C1.Win.C1Command.C1CommandLink
        ' Configure is a tb_ strip rather than a ts_ one, but gets the same flat visibility pass
        ' without submenu descent.
        For Each n In FORMMenus.tb_Configure.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, n)
            n.Command.Visible = visrs
            If (visrs) Then v = True
        Next

        v = False

        '''''''''''
        'Analysis
        '''''''''''
        Dim i3 As C1.Win.C1Command.C1CommandLink
        Dim n1 As C1.Win.C1Command.C1CommandLink
        Dim ctx2 As C1.Win.C1Command.C1ContextMenu
        For Each n1 In FORMMenus.ts_Analysis.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, n1)
            n1.Command.Visible = visrs
            If (visrs) Then v = True

            If (TypeOf n1.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctx2 = n1.Command
                For Each i3 In ctx2.CommandLinks
                    visrs = CheckToolVisible(PrimaryWindow, i3)
                    i3.Command.Visible = visrs
                Next
            End If
        Next

        v = False

        '''''''''''
        'Optimization
        '''''''''''
        Dim p As C1.Win.C1Command.C1CommandLink
        For Each p In FORMMenus.ts_Optimization.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p)
            p.Command.Visible = visrs
            If (visrs) Then v = True
        Next
        v = False

        '''''''''''
        'Database
        '''''''''''
        Dim p1 As C1.Win.C1Command.C1CommandLink
        For Each p1 In FORMMenus.ts_Database.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p1)
            p1.Command.Visible = visrs
            If (visrs) Then v = True
        Next

        v = False

        ''''''''''
        'Arrange
        ''''''''''
        Dim p2 As C1.Win.C1Command.C1CommandLink
        Dim q As C1.Win.C1Command.C1CommandLink
        Dim ctx3 As C1.Win.C1Command.C1ContextMenu
        For Each p2 In FORMMenus.ts_Arrange.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p2)
            p2.Command.Visible = visrs
            If (visrs) Then v = True
            If (TypeOf p2.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctx3 = p2.Command
                For Each q In ctx3.CommandLinks
                    visrs = CheckToolVisible(PrimaryWindow, q)
                    q.Command.Visible = visrs
                Next
            End If
        Next

        v = False

        '''''''''
        'Tools
        '''''''''
        Dim i4 As C1.Win.C1Command.C1CommandLink
        Dim p3 As C1.Win.C1Command.C1CommandLink
        Dim ctx4 As C1.Win.C1Command.C1ContextMenu
        For Each p3 In FORMMenus.ts_Tools.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p3)
            p3.Command.Visible = visrs
            If (visrs) Then v = True
            If (TypeOf p3.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctx4 = p3.Command
                For Each i4 In ctx4.CommandLinks
                    visrs = CheckToolVisible(PrimaryWindow, i4)
                    i4.Command.Visible = visrs
                Next
            End If
            'Show "Select Graph Marker" toolbar, but only when Graph Results window is active.
            If (p3.Command Is FORMGraph.cmGraph) Then
                ' This test runs after CheckToolVisible for the same link, so for cmGraph the
                ' window type alone decides: in GRAPH_RESULTS_WINDOW it is shown even if
                ' CheckToolVisible returned 0, and in any other window it is hidden even if it
                ' returned nonzero.
                If (PrimaryWindow = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW) Then
                    p3.Command.Visible = True
                Else
                    p3.Command.Visible = False
                End If
            End If
        Next

        v = False

        '''''''''''
        'Window
        '''''''''''
        Dim p4 As C1.Win.C1Command.C1CommandLink
        For Each p4 In FORMMenus.ts_Window.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p4)
            p4.Command.Visible = visrs
            If (visrs) Then v = True
        Next
        v = False

        '''''''''''
        'Help
        '''''''''''
        Dim p5 As C1.Win.C1Command.C1CommandLink
        For Each p5 In FORMMenus.ts_Help.CommandLinks
            visrs = CheckToolVisible(PrimaryWindow, p5)
            p5.Command.Visible = visrs
            If (visrs) Then v = True
        Next

        ''''''''''''''''''''''''''
        'Developer
        ''''''''''''''''''''''''''
        If Not EXE_Mode Then
            ' Only the Developer strip as a whole is switched here, shown when EXE_Mode is False;
            ' its links are not run through CheckToolVisible in this method.
            FORMMenus.ts_Developer.Visible = True
        Else
            FORMMenus.ts_Developer.Visible = False
        End If


        ''''''''''''''''''
        ' Check visibility of menu dropdowns
        ''''''''''''''''''
        If APSEnabled Or ANSEnabled Then
            ' Strip visibility is separate from the per-link visibility set above: the
            ' Optimization links were already evaluated, but the strip appears only if APSEnabled
            ' or ANSEnabled is set.
            FORMMenus.ts_Optimization.Visible = True
        Else
            FORMMenus.ts_Optimization.Visible = False
        End If

        ' The Database strip is hidden unconditionally, although its links get visibility above
        ' and enable states below.
        FORMMenus.ts_Database.Visible = False


        ' Then set file specific tools ' (Align, openspec, 
        i = FORMMenus.TB_ALIGNlink
        ' These links are evaluated one at a time with i as the scratch link, each getting
        ' visibility from CheckToolVisible for this window.
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs
        i = FORMMenus.TB_OPENSPEClink
        visrs = CheckToolVisible(PrimaryWindow, i)

        i.Command.Visible = visrs

        ' The visibility set here for TB_GLOBAL_EDITlink is later overwritten by the unconditional
        ' hides further down.
        i = FORMMenus.TB_GLOBAL_EDITlink
        visrs = CheckToolVisible(PrimaryWindow, i)

        i.Command.Visible = visrs
        i = FORMMenus.tb_Workspace_ListUndefinedObjectslink
        visrs = CheckToolVisible(PrimaryWindow, i)

        i.Command.Visible = visrs


        i = FORMMenus.SearchLink
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs

        Dim p6 As C1.Win.C1Command.C1CommandLink
        ' v is cleared so the first shown junction-type entry can be recognised in the loop below.
        v = False


        ' Entries are touched only outside ViewerVersion and only in the workspace or model data
        ' window; otherwise their visibility stays as earlier calls left it. Each entry's UserData
        ' holds a junction type, shown only if IsJctTypeValidForApp accepts it and
        ' NumberOfComponentTypes is above zero; entries whose type is not valid for the app are
        ' left unchanged rather than hidden.
        For Each p6 In FORMMenus.ts_sm_Edit_Global_Junction.CommandLinks
            If (Not ViewerVersion) Then
                If (PrimaryWindow = PrimaryWindowEnum.WORKSPACE_WINDOW) Or (PrimaryWindow = PrimaryWindowEnum.MODEL_DATA_WINDOW) Then
                    JctType = CInt(p6.Command.UserData)
                    If (IsJctTypeValidForApp(JctType)) Then
                        If (NumberOfComponentTypes(JctType) > 0) Then
                            p6.Command.Visible = True
                            ' A delimiter goes on the first shown entry only in WORKSPACE_WINDOW
                            ' and never on TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT. That entry still
                            ' sets v when shown, so if it comes first in the workspace no later
                            ' entry gets a delimiter from this rule; in MODEL_DATA_WINDOW none
                            ' does.
                            If (Not v) And (p6.Command.Name <> "TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT") And (PrimaryWindow <> PrimaryWindowEnum.MODEL_DATA_WINDOW) Then
                                p6.Delimiter = True
                            Else
                                p6.Delimiter = False
                            End If
                            ' TB_EDIT_GLOBALJCTCOMMON always gets a delimiter when shown, whatever
                            ' the first-entry rule decided for it.
                            If (p6.Command.Name = "TB_EDIT_GLOBALJCTCOMMON") Then p6.Delimiter = True
                            v = True
                        Else
                            p6.Command.Visible = False
                        End If
                    End If
                End If
            End If
        Next

        ' i still holds SearchLink here, since the loop above used p6, so this evaluates the
        ' search link's visibility a second time.
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs

        ' Visual Report Specific
        i = FORMMenus.TB_VR_LEGENDlink
        ' The four visual-report links get visibility here and their enable state again further
        ' down.
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs
        i = FORMMenus.TB_VR_FONTSlink
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs
        i = FORMMenus.TB_VR_FONT_INClink
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs
        i = FORMMenus.TB_VR_FONT_DEClink
        visrs = CheckToolVisible(PrimaryWindow, i)
        i.Command.Visible = visrs

        ''''''''''''''''''
        ' Check Enabled/disabled state of menu buttons
        ''''''''''''''''''


        ' Check File
        Dim p8 As C1.Win.C1Command.C1CommandLink
        For Each p8 In FORMMenus.ts_File.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, p8)
            ' Only results of zero or below are applied, so a positive result leaves Enabled as it
            ' was: 0 sets False, -1 (True as an Integer) sets True, and 1 changes nothing. Every
            ' enable check below follows this rule.
            If (visrs <= 0) Then p8.Command.Enabled = visrs
        Next


        ' Check Edit
        Dim j3 As C1.Win.C1Command.C1CommandLink
        For Each j3 In FORMMenus.ts_Edit.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, j3)
            If (visrs <= 0) Then j3.Command.Enabled = visrs
        Next

        '''''''''''''''''
        ' Check Popup Edit
        '''''''''''''''''
        Dim k3 As C1.Win.C1Command.C1CommandLink
        For Each k3 In FORMMenus.ts_Popup.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k3)
            If (visrs <= 0) Then k3.Command.Enabled = visrs
        Next

        '''''''''''''''''
        ' Check Entities
        '''''''''''''''''
        Dim k4 As C1.Win.C1Command.C1CommandLink
        ' Submenu strips such as groups, flow path and renumber are walked directly, since the
        ' Edit enable loop above does not descend into context menus.
        For Each k4 In FORMMenus.ts_sm_Edit_Groups.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k4)
            If (visrs <= 0) Then k4.Command.Enabled = visrs
        Next
        Dim k5 As C1.Win.C1Command.C1CommandLink
        For Each k5 In FORMMenus.ts_sm_Edit_Flow_Path.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k5)
            If (visrs <= 0) Then k5.Command.Enabled = visrs
        Next
        Dim k6 As C1.Win.C1Command.C1CommandLink
        For Each k6 In FORMMenus.ts_sm_Renumber.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k6)
            If (visrs <= 0) Then k6.Command.Enabled = visrs
        Next
        ' Check view
        Dim k2 As C1.Win.C1Command.C1CommandLink
        For Each k2 In FORMMenus.ts_View.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k2)
            If (visrs <= 0) Then k2.Command.Enabled = visrs
        Next
        Dim k2a As C1.Win.C1Command.C1CommandLink
        ' Bookmarks under View are handled the same way, as a separate strip with its own loop.
        For Each k2a In FORMMenus.ts_sm_View_Bookmarks.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, k2a)
            If (visrs <= 0) Then k2a.Command.Enabled = visrs
        Next
        'Check Anal
        Dim m As C1.Win.C1Command.C1CommandLink
        For Each m In FORMMenus.ts_Analysis.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, m)
            If (visrs <= 0) Then m.Command.Enabled = visrs
        Next
        Dim n2 As C1.Win.C1Command.C1CommandLink
        For Each n2 In FORMMenus.tb_Configure.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, n2)
            If (visrs <= 0) Then n2.Command.Enabled = visrs
        Next
        Dim o1 As C1.Win.C1Command.C1CommandLink
        ' The analysis type, GSC and auto-size submenus each need their own loop for the same
        ' reason.
        For Each o1 In FORMMenus.ts_sm_Analysis_Type.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, o1)
            If (visrs <= 0) Then o1.Command.Enabled = visrs
        Next
        Dim o1a As C1.Win.C1Command.C1CommandLink
        For Each o1a In FORMMenus.ts_sm_Analysis_GSC.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, o1a)
            If (visrs <= 0) Then o1a.Command.Enabled = visrs
        Next
        Dim o2 As C1.Win.C1Command.C1CommandLink
        For Each o2 In FORMMenus.ts_sm_Analysis_AutoSize.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, o2)
            If (visrs <= 0) Then o2.Command.Enabled = visrs
        Next

        ' Enable the Optimization Drop down
        Dim p4a As C1.Win.C1Command.C1CommandLink
        For Each p4a In FORMMenus.ts_Optimization.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, p4a)
            If (visrs <= 0) Then p4a.Command.Enabled = visrs
        Next

        ' Enable the Database Drop down
        Dim p4b As C1.Win.C1Command.C1CommandLink
        For Each p4b In FORMMenus.ts_Database.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, p4b)
            If (visrs <= 0) Then p4b.Command.Enabled = visrs
        Next

        'Check Arrange
        Dim q1 As C1.Win.C1Command.C1CommandLink
        Dim q2 As C1.Win.C1Command.C1CommandLink
        Dim ctx5 As C1.Win.C1Command.C1ContextMenu
        ' Arrange is the one enable pass that also descends into context-menu children, besides
        ' the separate primary-windows submenu loop after it.
        For Each q1 In FORMMenus.ts_Arrange.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, q1)
            If (visrs <= 0) Then q1.Command.Enabled = visrs

            If (TypeOf q1.Command Is C1.Win.C1Command.C1ContextMenu) Then
                ctx5 = q1.Command
                For Each q2 In ctx5.CommandLinks
                    visrs = CheckToolEnable(PrimaryWindow, q2)
                    If (visrs <= 0) Then q2.Command.Enabled = visrs
                Next
            End If
        Next

        Dim q3 As C1.Win.C1Command.C1CommandLink
        For Each q3 In FORMMenus.ts_sm_Arrange_Primary_Windows.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, q3)
            If (visrs <= 0) Then q3.Command.Enabled = visrs
        Next

        'Check Tools
        Dim r1 As C1.Win.C1Command.C1CommandLink
        For Each r1 In FORMMenus.ts_Tools.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, r1)
            If (visrs <= 0) Then r1.Command.Enabled = visrs
        Next

        Dim r2 As C1.Win.C1Command.C1CommandLink
        For Each r2 In FORMMenus.ts_sm_Options_Language.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, r2)
            If (visrs <= 0) Then r2.Command.Enabled = visrs
        Next

        'Check Window
        Dim r3 As C1.Win.C1Command.C1CommandLink
        For Each r3 In FORMMenus.ts_Window.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, r3)
            If (visrs <= 0) Then r3.Command.Enabled = visrs
        Next


        'Also check Global toolbar - just to keep in sync!
        Dim r4 As C1.Win.C1Command.C1CommandLink
        For Each r4 In FORMMenus.tsb_Workspace.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, r4)
            If (visrs <= 0) Then r4.Command.Enabled = visrs
        Next

        Dim r4a As C1.Win.C1Command.C1CommandLink
        ' The Graph Results toolbar buttons follow the same zero-or-below rule as the menus.
        For Each r4a In FORMMenus.tsb_Graph_Results.CommandLinks
            visrs = CheckToolEnable(PrimaryWindow, r4a)
            If (visrs <= 0) Then r4a.Command.Enabled = visrs
        Next

        ' SuggestPump gets an enable state here although its link is hidden unconditionally a few
        ' lines below.
        i = FORMMenus.tb_Output_SuggestPumplink
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs

        'Check Visual report menus
        i = FORMMenus.TB_VR_LEGENDlink
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs
        i = FORMMenus.TB_VR_FONTSlink
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs
        i = FORMMenus.TB_VR_FONT_INClink
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs
        i = FORMMenus.TB_VR_FONT_DEClink
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs

        ' Common to all -- turn off for now!
        FORMMenus.tb_Common_LastScenariolink.Command.Visible = False
        ' These hides come after every CheckToolVisible and CheckToolEnable pass, so they hold
        ' whatever those returned, including for links evaluated earlier such as
        ' TB_GLOBAL_EDITlink and tb_Output_SuggestPumplink.
        FORMMenus.tb_Common_ScenarioManagerlink.Command.Visible = False
        FORMMenus.C1CommandLink3.Command.Visible = False

        FORMMenus.TB_GLOBAL_EDITlink.Command.Visible = False
        FORMMenus.tb_Workspace_Findlink.Command.Visible = False
        FORMMenus.tb_Workspace_LastViewlink.Command.Visible = False
        FORMMenus.tb_Output_GenerateOptimizedScenariolink.Command.Visible = False
        FORMMenus.tb_Output_SuggestPumplink.Command.Visible = False
        FORMMenus.tb_Output_TransferResultsToInitiallink.Command.Visible = False
        FORMMenus.tb_Output_SortOutputlink.Command.Visible = False

        FORMMenus.tb_VR_Copylink.Command.Visible = False
        FORMMenus.tb_VR_Create_Annotationlink.Command.Visible = False
        FORMMenus.C1CommandLink11.Command.Visible = False

        FORMMenus.tb_GR_Copylink.Command.Visible = False
        FORMMenus.tb_VR_Copylink.Command.Visible = False
        FORMMenus.tb_ModelDataCopyLink.Command.Visible = False
        FORMMenus.tb_Output_Copylink.Command.Visible = False
        FORMMenus.tb_VR_Copylink.Command.Visible = False

        ' The Edit and Arrange strips are enabled as a whole only in WORKSPACE_WINDOW and disabled
        ' in every other window, whatever the per-link enable states above; in the workspace the
        ' primary-windows link under Arrange is hidden.
        If (PrimaryWindow = PrimaryWindowEnum.WORKSPACE_WINDOW) Then
            FORMMenus.ts_Edit.Enabled = True
            FORMMenus.ts_Arrange.Enabled = True
            FORMMenus.tb_Arrange_PrimaryWindowslink.Command.Visible = False

        Else
            FORMMenus.ts_Edit.Enabled = False
            FORMMenus.ts_Arrange.Enabled = False
        End If

        ''Next turn off stuff for Primary windows
        FORMMenus.tsbPan.Visible = False
        ' Pan and point buttons are hidden for every primary window, as are the cost-control and
        ' SI-example links.
        FORMMenus.tsbPoint.Visible = False
        FORMMenus.tb_Analysis_CostControllink.Command.Visible = False
        FORMMenus.tb_Help_Examples_SIlink.Command.Visible = False


        'Check New stuff off topic
        i = FORMMenus.tb_VR_Create_Annotationlink
        ' The create-annotation link was hidden above but still gets its enable state by the same
        ' zero-or-below rule.
        visrs = CheckToolEnable(PrimaryWindow, i)
        If (visrs <= 0) Then i.Command.Enabled = visrs

        ' Hide for Simple Op -- only needed in ML
        If (ComplexityLevel >= 100) Then
            ' At ComplexityLevel 100 or more these commands and rbOverview are hidden as whole
            ' commands, not only through their links; below 100 nothing here changes.
            FORMMenus.tb_Common_ScenarioManager.Visible = False
            FORMMenus.tb_Common_LastScenario.Visible = False
            FORMMenus.tsbPan.Visible = False
            FORMMenus.tb_Workspace_Find.Visible = False
            FORMMenus.tb_Workspace_LastView.Visible = False
            FORMMenus.tb_Output_SuggestPump.Visible = False
            FORMMenus.tb_Output_GenerateOptimizedScenario.Visible = False

            FORMMDIControls.rbOverview.Visible = False
        End If

        ' Each branch sets group breaks for its window type via SetToolBeginGroup with a toolbar,
        ' a link and a True or False flag; a window value outside these five cases gets no group
        ' changes, no Delete caption change and no zoom update.
        Select Case PrimaryWindow
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                UpdateWorkspaceZoomMenu()

                SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_Excel_Importlink, True)
                ' The workspace is the only branch that breaks the View group at the select link
                ' and not at the calculator; every other branch breaks at the calculator.
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.ts_View_SelectLink, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculatorlink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelChecklink, False)

                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControllink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatuslink, False)

                SetToolBeginGroup(FORMMenus.tb_Configure, FORMMenus.tb_Configure_OutputControlLink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Arrange_RotateIconRightlink, False)

                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clearlink, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalPipeEditlink, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalJunctionEditlink, False)

                'Use delimiter on edit pipe since Arrange menu is invisible - keeps spacing better
                If (FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcFullCost) Then
                    ' The energy-cost group break is on for every cost mode except
                    ' costcalcFullCost; the same test repeats in each branch.
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, True)
                Else
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, False)
                End If


                ' Viewer mode adds extra breaks; only the workspace also breaks before Groups and
                ' leaves the checklist break off, while the other windows turn it on.
                If (ViewerVersion) Then


                    SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_BillOfMaterialslink, True)

                    SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_Groupslink, True)

                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguagelink, True)

                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklistlink, False)

                End If
                ' The Delete caption is localized again here, since the visual report branch
                ' changes it to the annotation wording.
                FORMMenus.tb_Edit_Delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Delete", "", "", "", "")
                ' UpdateStaticEditMenus is called only in the workspace and model data branches.
                UpdateStaticEditMenus()

            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_Excel_Importlink, True)

                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculatorlink, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelChecklink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControllink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatuslink, False)
                SetToolBeginGroup(FORMMenus.tb_Configure, FORMMenus.tb_Configure_OutputControlLink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Arrange_RotateIconRightlink, False)

                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clearlink, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalPipeEditlink, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalJunctionEditlink, False)
                If (FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcFullCost) Then
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, True)
                Else
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, False)
                End If

                If (ViewerVersion) Then
                    SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_BillOfMaterialslink, True)

                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguagelink, True)

                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklistlink, True)
                End If
                UpdateStaticEditMenus()
            ' The output and graph results branches skip the Excel import break and the global
            ' pipe and junction edit breaks that the workspace and model data branches set.
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculatorlink, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelChecklink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControllink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatuslink, False)
                SetToolBeginGroup(FORMMenus.tb_Configure, FORMMenus.tb_Configure_OutputControlLink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Arrange_RotateIconRightlink, False)

                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clearlink, True)
                If (FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcFullCost) Then
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, True)
                Else
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, False)
                End If

                If (ViewerVersion) Then
                    ' In viewer mode the File break goes before save-output here, before
                    ' save-graph-as for graph results, and before bill of materials for workspace
                    ' and model data.
                    SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_saveOutputlink, True)

                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguagelink, True)

                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklistlink, True)
                End If
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW

                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculatorlink, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelChecklink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControllink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatuslink, False)
                SetToolBeginGroup(FORMMenus.tb_Configure, FORMMenus.tb_Configure_OutputControlLink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Arrange_RotateIconRightlink, False)

                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clearlink, True)

                If (FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcFullCost) Then
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, True)
                Else
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, False)
                End If

                If (ViewerVersion) Then
                    SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_savegraphaslink, True)
                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguagelink, True)
                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklistlink, True)
                End If
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                ' This is the other branch that refreshes a zoom menu after the top of the method
                ' cleared all zoom checks.
                UpdateVisualReportZoomMenu()

                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculatorlink, True)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControllink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatuslink, False)
                SetToolBeginGroup(FORMMenus.tb_Configure, FORMMenus.tb_Configure_OutputControlLink, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Arrange_RotateIconRightlink, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelChecklink, False)

                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clearlink, True)
                If (FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcFullCost) Then
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, True)
                Else
                    SetToolBeginGroup(FORMMenus.tb_Database, FORMMenus.tb_Database_EnergyCostlink, False)
                End If

                FORMMenus.tb_Edit_Delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Delete Annotation", "", "", "", "")

        End Select
        ' These run after every branch, so they see the visibility, enable and group settings made
        ' above.
        UpdateEditMenus()

        ChangeVisibleToolbars()

        ' Any exception in this block is discarded, and the method still goes on to set MenuIndex,
        ' the graph link and the dock panel.
        Try
            ' Object-specific menus are set only for a selection of exactly one object of one
            ' kind, read from index 1 of its array; e.g. one junction with no pipes or annotations
            ' passes SelectJctArray(1). Mixed or multiple selections skip SetMenuAndToolbar.
            If (NumberSelectedJunctions = 1) And (NumberSelectedPipes = 0) And (NumberSelectedAnnotations = 0) Then
                SetMenuAndToolbar(objtypesEnum.objtypeJct, SelectJctArray(1), -1)
            ElseIf (NumberSelectedJunctions = 0) And (NumberSelectedPipes = 1) And (NumberSelectedAnnotations = 0) Then
                SetMenuAndToolbar(objtypesEnum.objtypePipe, SelectPipeArray(1), -1)
            ElseIf (NumberSelectedJunctions = 0) And (NumberSelectedPipes = 0) And (NumberSelectedAnnotations = 1) Then
                SetMenuAndToolbar(objtypesEnum.objtypeAnnotation, SelectAnnotationArray(1), -1)
            End If

            ' Check for special condition
            Dim pressed As Boolean = False
            ' The special-conditions state is pressed if any selected junction, or failing that
            ' any selected pipe, has SpecialCondition above zero; the search stops at the first
            ' hit and annotations are not checked. With nothing selected both loops run zero times
            ' and the buttons are released.
            Dim count As Integer
            For count = 1 To NumberSelectedJunctions
                If (JctObj(SelectJctArray(count)).SpecialCondition > 0) Then
                    pressed = True
                    Exit For
                End If
            Next
            If Not pressed Then
                For count = 1 To NumberSelectedPipes
                    If (PipeObj(SelectPipeArray(count)).SpecialCondition > 0) Then
                        pressed = True
                        Exit For
                    End If
                Next
            End If
            If pressed Then
                ' The Edit menu item and the workspace toolbar button always take the same pressed
                ' state.
                FORMMenus.tb_Edit_specialconditions.Pressed = True
                FORMMenus.tb_Workspace_spec_cond.Pressed = True
            Else
                FORMMenus.tb_Edit_specialconditions.Pressed = False
                FORMMenus.tb_Workspace_spec_cond.Pressed = False
            End If
            FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions", "", "", "", "")

            ' ***************************
            ' SEARCH
            ' ***************************
            FORMMDI.SearchUC.Enabled = True
            ' This Select reads FORMMDI.PrimaryWindowActive, not the PrimaryWindow argument; the
            ' combo is enabled for the workspace, model data and output windows and disabled for
            ' visual report and graph results.
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    FORMMDI.SearchUC.C1Combo1.Enabled = True

                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    FORMMDI.SearchUC.C1Combo1.Enabled = False

                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    FORMMDI.SearchUC.C1Combo1.Enabled = True

                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    FORMMDI.SearchUC.C1Combo1.Enabled = True

                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    FORMMDI.SearchUC.C1Combo1.Enabled = False

            End Select
        Catch ex As Exception

        End Try

        ' set current active window type
        FORMMDI.MenuIndex = PrimaryWindow

        ' The graph-all link on the MDI form is pointed at the same cmGraph command whose
        ' visibility the Tools loop ties to the graph results window.
        FORMMDI.tb_graphAllLink.Command = FORMGraph.cmGraph

        ' DockPanel6 is made visible when IsAutomatedSizingUsedAny returns True and hidden
        ' otherwise, on every call.
        If IsAutomatedSizingUsedAny() Then
            FORMMDI.DockLayer.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            FORMMDI.DockLayer.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If
    End Sub

End Module
