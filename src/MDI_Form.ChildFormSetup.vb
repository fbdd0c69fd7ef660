' Builds the main window's docked child layout at startup. Initiialize sets the toolbar and
' tooltip flags and relabels eight ribbon buttons, then calls LoadImages, InitializeMainForms and
' InitializeGraphForms in that order. InitializeMainForms creates the workspace, input, output,
' graph and visual forms and embeds each in a DockLayer panel through ShowWindow. It also hosts
' the scenario, properties, graph list, renumber, checklist and overview panes inside
' FORMMDIControls, which ShowControl then places in the scenario panel. MainFormsLoaded makes that
' construction run once, and MDILoadFlag is set while Initiialize runs. Closing the window is
' redirected to MNU_FileExit unless the close comes from an application exit call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Resources
Imports System.Math
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports C1.Win.C1List
Imports Northwoods.Go
Imports Northwoods.Go.Draw

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills IML_Equations with the equation images. Each image's index comes only from the order
    ''' of the Add calls, so inserting, removing or reordering a line shifts every later index.
    ''' eqDH_Q is added at both index 0 and index 1.
    ''' </summary>
    Public Sub LoadImages()
        '---- load variable equations into image list for use in optimization input form

        Try

            ' Clearing first means a repeated call rebuilds the list instead of appending a second
            ' set after the first.
            Me.IML_Equations.Clear()
            Me.IML_Equations.Add(My.Resources.eqDH_Q)
            Me.IML_Equations.Add(My.Resources.eqDH_Q)
            Me.IML_Equations.Add(My.Resources.eqDP_Q)
            Me.IML_Equations.Add(My.Resources.eqDH_M)
            Me.IML_Equations.Add(My.Resources.eqDP_M)
            Me.IML_Equations.Add(My.Resources.eqDH_V)
            Me.IML_Equations.Add(My.Resources.eqDP_V)
            Me.IML_Equations.Add(My.Resources.eqDH_R)
            Me.IML_Equations.Add(My.Resources.eqDP_R)
            Me.IML_Equations.Add(My.Resources.eqK_Q)
            Me.IML_Equations.Add(My.Resources.eqK_M)
            Me.IML_Equations.Add(My.Resources.eqK_V)
            Me.IML_Equations.Add(My.Resources.eqK_R)
            Me.IML_Equations.Add(My.Resources.eqNPSH_Q)
            Me.IML_Equations.Add(My.Resources.eqNPSP_Q)
            Me.IML_Equations.Add(My.Resources.eqNPSH_M)
            Me.IML_Equations.Add(My.Resources.eqNPSP_M)
            Me.IML_Equations.Add(My.Resources.eqNPSH_N)
            Me.IML_Equations.Add(My.Resources.eqNPSP_N)
            Me.IML_Equations.Add(My.Resources.eqEFF_Q)
            Me.IML_Equations.Add(My.Resources.eqEFF_M)
            Me.IML_Equations.Add(My.Resources.eqPOWER_Q)
            Me.IML_Equations.Add(My.Resources.eqPOWER_M)
            Me.IML_Equations.Add(My.Resources.eqNPSHR_N)
            Me.IML_Equations.Add(My.Resources.eqNPSPR_N)
            Me.IML_Equations.Add(My.Resources.eqRHO_T)
            Me.IML_Equations.Add(My.Resources.eqMU_T)
            Me.IML_Equations.Add(My.Resources.eqCP_T)
            Me.IML_Equations.Add(My.Resources.eqK_T)
            Me.IML_Equations.Add(My.Resources.eqPV_T)
            Me.IML_Equations.Add(My.Resources.eqRHO_S)
            Me.IML_Equations.Add(My.Resources.eqMu_s)
            Me.IML_Equations.Add(My.Resources.eqXY_DH_Q)
            Me.IML_Equations.Add(My.Resources.eqXY_DP_Q)
            Me.IML_Equations.Add(My.Resources.eqXY_DH_M)
            Me.IML_Equations.Add(My.Resources.eqXY_DP_M)
            Me.IML_Equations.Add(My.Resources.eqXY_DH_V)
            Me.IML_Equations.Add(My.Resources.eqXY_DP_V)
            Me.IML_Equations.Add(My.Resources.eqXY_DH_R)
            Me.IML_Equations.Add(My.Resources.eqXY_DP_R)
            Me.IML_Equations.Add(My.Resources.eqXY_NPSH_Q)
            Me.IML_Equations.Add(My.Resources.eqXY_NPSP_Q)
            Me.IML_Equations.Add(My.Resources.eqXY_NPSH_M)
            Me.IML_Equations.Add(My.Resources.eqXY_NPSP_M)
            Me.IML_Equations.Add(My.Resources.eqXY_EFF_Q)
            Me.IML_Equations.Add(My.Resources.eqXY_EFF_M)
            Me.IML_Equations.Add(My.Resources.eqQR_Q)
            Me.IML_Equations.Add(My.Resources.eqQR_M)
            Me.IML_Equations.Add(My.Resources.eqCV_H)
            Me.IML_Equations.Add(My.Resources.eqCV_P)
            Me.IML_Equations.Add(My.Resources.eqXY_CV_H)
            Me.IML_Equations.Add(My.Resources.eqXY_CV_P)

        Catch ex As Exception
            ' A failing Add is logged and swallowed, and no later Add runs. The list then holds
            ' only the images added before the failure, so later indices are missing rather than
            ' shifted.
            WriteLog(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Has no body, so calling it has no effect.
    ''' </summary>
    Public Sub ShowMainForms()

    End Sub


    ''' <summary>
    ''' Builds the docked windows and the side panes on the first call. It brackets the work with
    ''' DockLayer hidden and TabbedView1 in BeginUpdate, so the tabbed layout is redrawn once at the
    ''' EndUpdate near the end.
    ''' </summary>
    Public Sub InitializeMainForms()

        '---- This procedure hides the DockLayer and shows the Input,Output, and Workspace window
        '     and then shows the docklayer window and initializes all child forms
        Dim F As System.Windows.Forms.Form
        ' After the first call, each later call only reruns the workspace form's Form_Load with
        ' Nothing arguments and creates no new forms.
        If Me.MainFormsLoaded Then
            FORMWorkspace.Form_Load(Nothing, Nothing)
        Else
            ' The flag is set before any form is built, so if construction throws partway, later
            ' calls take the reload branch and never retry construction.
            Me.MainFormsLoaded = True

            Me.DockLayer.Visible = False
            Me.DockLayer.TabbedView1.BeginUpdate()
            ' Each PrimaryWindowEnum document gets its tab icon here, before any form is placed in
            ' its panel.
            Me.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Image = My.Resources.aft16_hammer
            Me.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Image = My.Resources.aft16_Notebook_Blue_Details
            Me.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Image = My.Resources.aft16_Datasheet_View
            Me.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Image = My.Resources.aft16_chart_curve
            Me.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Image = My.Resources.aft16_eye
            Me.DockLayer.GetDocument(PrimaryWindowEnum.FLOW_GRAPH_WINDOW).Image = My.Resources.aft16_Ruler

            '---- Initialize WORKSPACE_WINDOW
            FORMWorkspace = New WorkspaceForm
            ' ShowWindow takes a Form ByRef, so each typed form variable is passed through F.
            ' ShowWindow never reassigns w, so the assignment back stores the same instance.
            F = FORMWorkspace
            ShowWindow(F, Me.DockLayer.DockPanel1)
            FORMWorkspace = F

            '---- Initialize MODEL_DATA_WINDOW
            FORMInput = New InputForm
            ' The input and output forms are both created before either is shown, and they go into
            ' DockPanel2 and DockPanel3.
            FORMOutput = New OutputForm

            F = FORMInput
            ShowWindow(F, Me.DockLayer.DockPanel2)
            FORMInput = F
            F = FORMOutput
            ShowWindow(F, Me.DockLayer.DockPanel3)
            FORMOutput = F

            '---- Initialize OUTPUT_WINDOW
            FormGraphTabber = New GraphTabber
            ' The graph form is shown and set to fill, but this method adds it to no panel.
            ' FORMGraphChild refers to this same instance.
            FORMGraph = New GraphForm
            FORMGraphChild = FORMGraph
            FORMGraph.Dock = DockStyle.Fill
            FORMGraph.Show()
            F = FormGraphTabber
            ShowWindow(F, Me.DockLayer.DockPanel4)
            FormGraphTabber = F

            '---- Initialize VISUAL_REPORT_WINDOW
            FORMVisual = New VisualForm
            F = FORMVisual
            ShowWindow(F, Me.DockLayer.DockPanel5)
            FORMVisual = F

            '-----------------------------------
            '---- Scenario Data
            '-----------------------------------

            Me.ScenarioMgrControl1 = New ScenarioMgrControl
            ' These panes are Forms, so TopLevel must be False before they can be added to another
            ' control's Controls collection; WinForms rejects adding a top-level form as a child.
            Me.ScenarioMgrControl1.Dock = DockStyle.Fill
            Me.ScenarioMgrControl1.TopLevel = False
            Me.ScenarioMgrControl1.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            FORMMDIControls.tbScenario.Controls.Add(Me.ScenarioMgrControl1)

            Me.ScenarioMgrControl1.Show()

            '-----------------------------------
            '---- Workspace Objects Data
            '-----------------------------------

            Me.WrkspaceObjProps1 = New WrkspaceObjProps
            Me.WrkspaceObjProps1.Dock = DockStyle.Fill
            Me.WrkspaceObjProps1.TopLevel = False
            Me.WrkspaceObjProps1.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            FORMMDIControls.tbProperties.Controls.Add(Me.WrkspaceObjProps1)

            Me.WrkspaceObjProps1.Show()

            '-----------------------------------
            '---- Flow Graph Data
            '-----------------------------------

            Graph.GraphIconsUnloaded = 0
            Graph.GraphIconsloaded = 12
            Graph.GraphIconsChanged = 24

            '---- Load checked/unchecked graph folder icons
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqGreenX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqbrownX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqRedX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblackX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqpurpleX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOrangeX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqdarkblueX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblueX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqPinkX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOliveX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqDarkOrangeX)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_graphfolderX)
            '---- Load unchecked/unchecked graph folder icons
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqGreen)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqbrown)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqRed)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblack)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqpurple)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOrange)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqdarkblue)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblue)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqPink)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOlive)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqDarkOrange)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_graphfolder)
            '---- load checked/unchecked graph folder icons with red checkmark
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqGreenedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqbrownedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqRededit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblackedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqpurpleedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOrangeedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqdarkblueedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqblueedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqPinkedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqOliveedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_sqDarkOrangedit)
            Graph.GraphIcons.Images.Add(My.Resources.aft16_graphfoldermulti)

            ' The graph list fills DockPanel1 of the graph controls, with a 1-pixel top padding,
            ' and is brought to the front of that panel.
            Me.GraphList = New GraphListUC
            Me.GraphList.Dock = DockStyle.Fill
            Me.GraphList.TopLevel = False
            Me.GraphList.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            FORMMDIControls.MdiControlsGraph1.DockPanel1.Controls.Add(Me.GraphList)
            Me.GraphList.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
            Me.GraphList.BringToFront()
            Me.GraphList.Show()

            '---- Add DefaultGraphSet to CurrentGraphsets and Graphs
            Graph.CurrentGraphGroups.Clear()
            ' Existing groups are cleared and one default group, displayed as My Graphs, is added.
            ' The graph list therefore starts with exactly one group, and CurrentGraphSets is
            ' emptied.
            Dim nextgroup As New CGraphGroup("")
            nextgroup.DisplayName = "My Graphs"
            Graph.CurrentGraphGroups.Add("", nextgroup)

            CurrentGraphSets.Clear()

            '-----------------------------------
            '---- Renumberer Data
            '-----------------------------------
            Me.Renumberer = New WrkspaceRenumberUC
            Me.Renumberer.Dock = DockStyle.Fill
            Me.Renumberer.TopLevel = False
            Me.Renumberer.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            ' Under Option Strict Off the integer 1 is converted to the text "1". Renumbering
            ' defaults to start 1, increment 1, junctions only and automatic conflict handling.
            Me.Renumberer.TXT_NextNumber.Text = 1
            Me.Renumberer.TXT_RenumberIncrement.Text = 1
            Me.Renumberer.OPT_ObjectRenumber_JctOnly.Checked = True
            Me.Renumberer.OPT_RenumberConflict_Automatic.Checked = True
            FORMMDIControls.tbRenumber.Controls.Add(Me.Renumberer)
            Me.Renumberer.Show()

            FORMMDIControls.tbRenumber.PageVisible = False  'renumber tab is only visible when needed

            ' FormChecklist and FormOverview are added to their containers only after their
            ' Initialize calls have run.
            Initializechecklist()
            FORMMDIControls.GroupControl1.Controls.Add(FormChecklist)
            FormChecklist.Show()

            InitializeOverview()
            FORMMDIControls.tbOverview.Controls.Add(FormOverview)
            FormOverview.Show()

            ' The scenario tab is selected before FORMMDIControls is moved into the scenario dock
            ' panel.
            FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
            ShowControl(FORMMDIControls)

            FormGraphTabber.ClearGraphs(True)

            Me.DockLayer.TabbedView1.EndUpdate()
            Me.DockLayer.Visible = True
        End If

        ' Runs on both branches, so alerts are shown on the first build and on every reload.
        FORMMDI.DisplayAlerts()

    End Sub

    ''' <summary>
    ''' Unlike InitializeMainForms this has no guard. Each call clears Dockpanel2 and dockpanel3 and
    ''' hosts a new GraphDataForm and GraphFormattingForm in them, replacing the global references.
    ''' </summary>
    Public Sub InitializeGraphForms()


        Dim F As System.Windows.Forms.Form

        FORMMDIControls.MdiControlsGraph1.Dockpanel2.Controls.Clear()
        '---- Show Graph Data form in Graph's pane
        FORMGraphData = New GraphDataForm
        FORMGraphData.TopLevel = False
        FORMGraphData.FormBorderStyle = FormBorderStyle.None

        FORMGraphData.Dock = DockStyle.Fill
        FORMMDIControls.MdiControlsGraph1.Dockpanel2.Controls.Add(FORMGraphData)
        ' The SendToBack and BringToFront pair leaves the form at the front of the panel's
        ' z-order.
        FORMGraphData.SendToBack()
        FORMGraphData.BringToFront()
        FORMGraphData.Show()
        ' Init is called only after the form is hosted, docked and shown.
        FORMGraphData.Init()

        '---- Show Graph Formatting form in Graph's pane
        FORMMDIControls.MdiControlsGraph1.dockpanel3.Controls.Clear()
        FORMGraphFormatting = New GraphFormattingForm
        FORMGraphFormatting.TopLevel = False
        FORMGraphFormatting.FormBorderStyle = FormBorderStyle.None

        FORMGraphFormatting.Dock = DockStyle.Fill
        FORMMDIControls.MdiControlsGraph1.dockpanel3.Controls.Add(FORMGraphFormatting)
        FORMGraphFormatting.SendToBack()
        FORMGraphFormatting.BringToFront()
        FORMGraphFormatting.Show()


    End Sub

    ''' <summary>
    ''' The Try block is empty, so this handler has no effect.
    ''' </summary>
    Sub PaneResize(ByVal o As Object, ByVal e As System.EventArgs)
        Try
        Catch ex As Exception
        End Try

    End Sub

    ' Shows a form in a dockpanel
    Public Sub ShowWindow(ByRef w As System.Windows.Forms.Form, ByVal DockPanel As DevExpress.XtraBars.Docking.DockPanel)

        ' Removes the border and clears TopLevel so the form can be a child control. The panel's
        ' caption and tab text are then copied from the form's Text.
        w.FormBorderStyle = FormBorderStyle.None

        w.TopLevel = False

        w.Show()

        ' Make sure the form becomes visible.
        w.Dock = DockStyle.Fill
        DockPanel.TabText = w.Text
        DockPanel.Text = w.Text
        DockPanel.Controls.Add(w)

    End Sub

    ' Shows a form in a dockpanel
    Public Sub ShowControl(ByRef w As System.Windows.Forms.Form)

        ' Hosts the form in DockPanelScenario without docking it. The form is placed at (-1,-1)
        ' and made 6 pixels wider and 2 pixels taller than the panel, so its edges overhang. For
        ' example, a 300 by 500 panel gives a 306 by 502 form that runs 5 pixels past the right
        ' edge and 1 past the bottom. The size is fixed at call time, and this method sets nothing
        ' that follows later panel resizes.
        w.FormBorderStyle = FormBorderStyle.None

        w.TopLevel = False

        w.Show()

        ' Make sure the form becomes visible.
        Me.DockLayer.DockPanelScenario.Controls.Add(w)
        w.Dock = DockStyle.None

        w.Left = -1
        w.Top = -1
        w.Width = Me.DockLayer.DockPanelScenario.Width + 6
        w.Height = Me.DockLayer.DockPanelScenario.Height + 2

    End Sub
    ''' <summary>
    ''' Startup sequence: sets the flags, relabels the ribbon buttons, then builds images, main
    ''' forms and graph forms in that order, and creates FORMIterate. MDILoadFlag stays True until
    ''' the last step, so an exception partway leaves it set.
    ''' </summary>
    Public Sub Initiialize()
        Dim Factroy As String
        Dim CurrentFont As Font

        Dim Filename As String

        ' Every debug line in this method is written only when GeneralDebugFlag equals
        ' gendebugStatup.
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Starting MDIForm_Initialize")
        End If

        Me.MDILoadFlag = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting SuppressToolbarComboEvent")
        End If
        Me.SuppressToolbarComboEvent = False

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting ToolbarsTextStyle")
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting ShowTooltipsOnToolbars")
        End If
        Me.ShowTooltipsOnToolbars = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting ShowTooltipsOnToolbox")
        End If
        Me.ShowTooltipsOnToolbox = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting ShowTooltipsOnJunctions")
        End If
        Me.ShowTooltipsOnJunctions = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setting DockableMainMenu")
        End If
        Me.DockableMainMenu = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done with MDIForm_Initialize")
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            ' Logs the number and description currently held by the VB Err object; this method
            ' sets neither.
            WriteDebugLineToFile("MDIForm_Initialize Error = " & ToSTR(Err().Number) & " (" & Err().Description & ")")
        End If

        ' The optimization toolbar button is hidden on every startup.
        FORMMenus.tsb_Optimization.Visible = False

        '---- Adjust font size for MDI2010 RibbonBars
        CurrentFont = New Font("Arial Narrow", 8)
        FORMMDIControls.bCost.Text = "Cost Settings"
        FORMMDIControls.bPJ.Text = "Define Pipes and Jcts"
        FORMMDIControls.bOptimization.Text = "Optimization Control"
        FORMMDIControls.bGSCSettings.Text = "GSC Settings"
        FORMMDIControls.bSection.Text = "Section Pipes"
        FORMMDIControls.bSolution.Text = "Solution Control"
        FORMMDIControls.bSystem.Text = "System Properties"
        FORMMDIControls.bTransient.Text = "Transient Control"
        FORMMDIControls.bCost.Font = CurrentFont
        FORMMDIControls.bPJ.Font = CurrentFont
        FORMMDIControls.bOptimization.Font = CurrentFont
        FORMMDIControls.bGSCSettings.Font = CurrentFont
        FORMMDIControls.bSection.Font = CurrentFont
        FORMMDIControls.bSolution.Font = CurrentFont
        FORMMDIControls.bSystem.Font = CurrentFont
        FORMMDIControls.bTransient.Font = CurrentFont

        ' LoadImages runs before the forms are built, and InitializeGraphForms runs after
        ' InitializeMainForms has hosted the graph list in the same graph controls.
        Call LoadImages()

        Call InitializeMainForms()
        Call InitializeGraphForms()

        FORMIterate = New IterateForm
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Starting MDIForm_Load")
        End If

        ' Gets the factory toolbars file name, which is used only to build the path checked below.
        Factroy = PathObj(PathEnum.FACTORY_TOOLBARS_PATH).FileName

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("GetToolTag Formmenus.tb_HELP_ABOUT 1")
        End If

        Filename = ""
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Checking FileExists -> " & Filename)
        End If
        If Not FileExists(Filename) Then
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("BuildFilePath DefaultTBName -> " & Factroy)
            End If

            ' The built path is cleared when ViewerVersion is set. When the file exists, only a
            ' debug line is written, and nothing is loaded from it in this method.
            Filename = BuildFilePath(Factroy, 1, 0)
            If ViewerVersion Then
                Filename = ""
            End If
            If FileExists(Filename) Then
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                    WriteDebugLineToFile("Loading ABR_Main 2 -> " & Filename)
                End If

            End If
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Checking EXE_Mode")
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setup WORKSPACE_WINDOW")
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setup MODEL_DATA_WINDOW")
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setup OUTPUT_WINDOW")
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Setup VISUAL_REPORT_WINDOW")
        End If

        ' Cleared only when every earlier step has returned normally.
        Me.MDILoadFlag = False

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done with MDIForm_Load")
        End If

    End Sub

    ''' <summary>
    ''' Has no body, so nothing extra runs after the form closes.
    ''' </summary>
    Private Sub MDI_Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    ''' <summary>
    ''' Deactivates the graph guide if one exists, then decides whether the close may proceed.
    ''' </summary>
    Private Sub MDIFormClosing(ByVal eventSender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Graph.FormGraphGuide Is Nothing Then
        Else
            Graph.FormGraphGuide.DeactivateGuide()
        End If

        '---- This forces the program to shutdown using FileExit which will close any forms that aren't closing on their own
        '     to make this work, make sure the form where Init procedures begin has a form closing event which set the "response" argument
        '     to cancel to SetMDI process to shutdown
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            '---- Allow the form to close
        Else
            ' Any close not caused by Application.Exit is cancelled and routed to MNU_FileExit;
            ' this includes the user closing the window and Windows shutting down. The close only
            ' goes ahead when ApplicationExitCall is the reason.
            e.Cancel = True
            MNU_FileExit()
        End If

    End Sub
    ''' <summary>
    ''' Has no body and no Handles clause, so it runs only if some other code wires it to an event.
    ''' </summary>
    Private Sub mClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


End Class
