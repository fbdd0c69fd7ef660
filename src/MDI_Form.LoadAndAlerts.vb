' Sets up the main MDI window when it loads and keeps its shared window chrome in step with
' program state: help file paths, which option buttons are visible, NFPA mode, status bar text and
' the alert buttons. DisplayAlerts picks the alert text and fills the AlertText, BackgroundColor
' and TextColor fields. BTN_AlertText_DrawItem later reads those fields to paint each alert
' button, and a click on one opens the Warnings tab of the output form. ActiveContentChanged takes
' the form that became active, shows or hides the Tools window, records the primary window, and
' chooses which side tab page shows and what the properties panel says. The rest are small
' window-arrangement handlers, setup routines for the overview and checklist child forms, and
' plain properties that keep visual-style settings in backing fields.
Option Compare Text
#Region "Imports"

Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.Math
Imports C1.Win.C1Command


#End Region

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form


#Region " Declarations "


#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region " Form Events "


#End Region

#Region "Form Events"
    Private Sub MDI_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim KeyName As String
        Dim KeyNames As String

        ' DockLayer fills the client area and is brought to the front, so it sits above any other
        ' control already on the form.
        CommonControls.SetFonts(Me)
        DockLayer.Dock = DockStyle.Fill
        Me.Controls.Add(DockLayer)
        DockLayer.BringToFront()
        FORMMenus.tsb_Common.Top = 0
        FORMMenus.tsb_Common.Left = 0

        'Set the help file.
        KeyName = AppName
        ' The help path is only the application name with ".chm" added, so the file is found by a
        ' relative path, not an absolute one.
        KeyName &= ".chm"
        FORMMDI.Application_Help.HelpNamespace = KeyName


        'Set the help file for the examples worbooks.  First for US units then for SI
        KeyName = AppName
        ' The example help files are expected in an Examples subfolder: the US set is named
        ' <AppName>Examples.chm and the metric set <AppName>Examples_Metric.chm.
        KeyName = ".\Examples\" & KeyName & "Examples.chm"
        FORMMDI.Examples_Help_US.HelpNamespace = KeyName

        KeyNames = AppName
        KeyNames = ".\Examples\" & KeyNames & "Examples_Metric.chm"
        FORMMDI.Examples_Help_SI.HelpNamespace = KeyNames

        'hide control options
        FORMMDIControls.bOptimization.Visible = False
        ' Optimization is always hidden. Transient stays visible only when XTSEnabled is true and
        ' the analysis type is not steady.
        If Not XTSEnabled Then
            FORMMDIControls.bTransient.Visible = False
        Else
            If AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                FORMMDIControls.bTransient.Visible = False
            End If
        End If


        'set the NFPA mode
        Select Case COMPDATA.GeneralPref.NFPAAccessMode
            ' Unavailable is folded into Disable. A stored mode that matches none of these cases
            ' has no Case Else, so NFPAMode keeps whatever value it already held.
            Case NFPAmodeEnum.NFPAmodeUnavailable, NFPAmodeEnum.NFPAmodeDisable
                NFPAMode = NFPAmodeEnum.NFPAmodeDisable
            Case NFPAmodeEnum.NFPAmodeExhaustive
                NFPAMode = NFPAmodeEnum.NFPAmodeExhaustive
            Case NFPAmodeEnum.NFPAmodeQuickEasy
                NFPAMode = NFPAmodeEnum.NFPAmodeQuickEasy
        End Select

        ' Every RibbonButton on the model-ready status bar gets StatusBarDoubleClick attached to
        ' its single Click event. Items of any other type are skipped.
        Dim obj As C1.Win.C1Ribbon.RibbonItem
        For Each obj In FORMMDIControls.SB_ModelReady.Items
            If TypeOf obj Is C1.Win.C1Ribbon.RibbonButton Then
                AddHandler CType(obj, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf StatusBarDoubleClick
            End If
        Next


        SetStyles()

    End Sub

    ''' <summary>
    ''' The output form is rearranged each time a different tab is selected here.
    ''' </summary>
    Private Sub tb_SHOWOP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_SHOWOP.SelectedIndexChanged
        OUTPUT.ArrangeFormOutput()
    End Sub

    Private Sub tb_SHOWMD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        INPUTMOD.ArrangeFormInput()
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns an empty string until displayStatus has bound CurrentStatusBarText for the first
    ''' time, so early callers never hit the unset field.
    ''' </summary>
    Public Function GetCurrentStatusBarText() As String
        If CurrentStatusBarText Is Nothing Then
            Return ""
        End If
        Return CurrentStatusBarText.Text
    End Function


    ''' <summary>
    ''' Displays the current status of the program in the status bar.
    ''' </summary>
    Public Sub displayStatus(ByVal s As String)

        'displays the appropriate status in the status bar
        Try

            'Set up the go text of the status bar if the first time
            If CurrentStatusBarText Is Nothing Then
                ' The first call binds lazily to the workspace form's status text item, and later
                ' calls reuse it. Any exception in this method is swallowed, so a failed status
                ' update never stops the caller.
                CurrentStatusBarText = FORMWorkspace.SBR_Text

            End If

            'Put s into model ready text block on Workspace Control
            If CurrentStatusBarText.Text = s Then
            Else
                ' The text is written and the bar refreshed only when the new value differs, so a
                ' repeated status message causes no extra repaint.
                CurrentStatusBarText.Text = s
                CurrentStatusBarText.StatusBar.Refresh()
            End If

            'Update status bar text on input and output forms
            If BatchMode Then
                ' In batch mode the same text is also written straight to the workspace and output
                ' status bars.
                FORMWorkspace.SBR_Text.Text = s
                FORMOutput.SBR_Text.Text = s
            End If

        Catch ex As Exception
            'Suppress error message for now This displays when message is too long
        End Try

    End Sub

#End Region

#Region " Event Handlers "


    '''''''''''''''''''''''''''''''''''''''''' DisplayAlerts
    '
    'The DisplayAlerts subprocedure checks whether there are warnings or
    'design alerts and shows the matching alert text on the status bars.
    '
    '''''''''''''''''''''''''''''''''''''''''' DisplayAlerts
    Friend Sub DisplayAlerts()
        ' Only caution, warning and critical are handled. At any other level, AlertText and both
        ' colours keep their values from the previous call and bool stays False, so the buttons
        ' are hidden but their text keeps the old value.
        Dim WarningLevel As warninglevelEnum
        Dim bool As Boolean = False
        WarningLevel = FORMOutput.WarningLevel
        bool = False
        ' Design alerts change only the wording. The colours depend on the level alone: black fill
        ' for caution, red for warning and critical, and white text in every case.
        If FORMOutput.DesignAlertsExist Then
            Select Case WarningLevel
                Case warninglevelEnum.warninglevelCaution
                    AlertText = "Cautions and Design Alerts Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Black
                    TextColor = System.Drawing.Brushes.White
                Case warninglevelEnum.warninglevelWarning
                    AlertText = "Warnings and Design Alerts Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Red
                    TextColor = System.Drawing.Brushes.White
                Case warninglevelEnum.warninglevelCritical
                    AlertText = "Critical Warnings and Design Alerts Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Red
                    TextColor = System.Drawing.Brushes.White
            End Select
        Else
            Select Case WarningLevel
                Case warninglevelEnum.warninglevelCaution
                    AlertText = "Cautions Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Black
                    TextColor = System.Drawing.Brushes.White
                Case warninglevelEnum.warninglevelWarning
                    AlertText = "Warnings Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Red
                    TextColor = System.Drawing.Brushes.White
                Case warninglevelEnum.warninglevelCritical
                    AlertText = "Critical Warnings Exist"
                    bool = True
                    BackgroundColor = System.Drawing.Brushes.Red
                    TextColor = System.Drawing.Brushes.White
            End Select
        End If

        ' The English phrase is the lookup key for the translation, and an empty text skips the
        ' lookup.
        If AlertText <> "" Then
            AlertText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, AlertText, "", "", "", "")
        End If

        ' The same text goes onto five forms. Below, button visibility is set on all five, but the
        ' separator is set on only four; FormGraphTabber's separator is not touched.
        FORMWorkspace.BTN_AlertText.Text = AlertText
        FORMInput.BTN_AlertText.Text = AlertText
        FORMOutput.BTN_AlertText.Text = AlertText
        FORMVisual.BTN_AlertText.Text = AlertText
        FormGraphTabber.BTN_AlertText.Text = AlertText

        FORMWorkspace.BTN_AlertText.Visible = bool
        FORMInput.BTN_AlertText.Visible = bool
        FORMOutput.BTN_AlertText.Visible = bool
        FORMVisual.BTN_AlertText.Visible = bool
        FormGraphTabber.BTN_AlertText.Visible = bool

        FORMWorkspace.AlertTextSeparator.Visible = bool
        FORMInput.AlertTextSeparator.Visible = bool
        FORMOutput.AlertTextSeparator.Visible = bool
        FORMVisual.AlertTextSeparator.Visible = bool

    End Sub

    ''' <summary>
    ''' Paints the alert button from the AlertText, BackgroundColor and TextColor fields, so the
    ''' colours come from the most recent DisplayAlerts call.
    ''' </summary>
    Friend Sub BTN_AlertText_DrawItem(ByVal sender As Object, ByVal e As C1.Win.C1Ribbon.DrawItemEventArgs)

        Dim f As System.Drawing.Font
        Dim r As Rectangle
        Dim w, h As Int32
        Dim pt As System.Drawing.Point
        Dim si As System.Drawing.Size
        Dim btn As C1.Win.C1Ribbon.RibbonButton
        Dim fmt As New StringFormat

        'The current height and width
        pt = New Point(e.Bounds.Location.X + 4, e.Bounds.Location.Y + 4)
        ' The fill is inset 4 px on each side. For example, bounds of 100x30 at (10,5) give a
        ' 92x22 rectangle at (14,9).
        w = e.Bounds.Width - 8
        h = e.Bounds.Height - 8
        'Set the rectangles for border and fill
        si = New Size(w, h)
        r = New Rectangle(pt, si)

        'Set the font
        btn = sender
        ' Drawing starts with the MDI form's font. The measurement below decides whether a smaller
        ' font replaces it.
        f = FORMMDI.Font

        'Draw the button
        Dim bsize As SizeF
        bsize = e.Graphics.MeasureString(AlertText, f)
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center

        e.DrawBackground()
        e.Graphics.FillRectangle(BackgroundColor, r)

        'Set the font name
        If bsize.Width > w Then
            ' When the text is wider than the inset width, it switches to an 8 pt font of the same
            ' family.
            f = New Font(f.FontFamily.Name, 8)
        End If

        ' At any DPI other than 96, the font becomes 6.5 pt whatever was chosen above. For
        ' example, at 120 DPI text that fitted is still drawn at 6.5 pt. Any 8 pt font made above
        ' is disposed first.
        If CurrentDPI = 96 Then
        Else
            ' Only fonts created in this method are disposed. FORMMDI.Font stays in use by the
            ' form.
            If f IsNot FORMMDI.Font Then f.Dispose()
            f = New Font(FORMMDI.Font.FontFamily.Name, 6.5)
        End If

        'Draw the words
        e.Graphics.DrawString(AlertText, f, TextColor, r, fmt)
        If f IsNot FORMMDI.Font Then f.Dispose()
        fmt.Dispose()


        'set the tootltip
        btn.ToolTip = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Click for More Details", "", "", "", "")

    End Sub

    ''' <summary>
    ''' Selects the output tab page keyed "Warnings". If FORMOutput.P1 is not expanded, it expands
    ''' all panels in pnlTabs, then makes the output form active.
    ''' </summary>
    Friend Sub BTN_AlertText_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        FORMOutput.TAB_GeneralOutput.SelectedTab = FORMOutput.TAB_GeneralOutput.TabPages("Warnings")
        If Not FORMOutput.P1.IsExpanded Then AFTPanelXpand.ExpandAllPanels(FORMOutput.pnlTabs, True)
        FORMMDI.SetActiveForm(FORMOutput)


    End Sub


    ''' <summary>
    ''' On every resize the toolbar is undocked and auto-sized before anything else.
    ''' </summary>
    Private Sub MDI_Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Set docked items to 0 in toolbar
        tsb_Common.Dock = DockStyle.None
        tsb_Common.AutoSize = True

        ''Dont do anything
        If FormGraphTabber Is Nothing Then
            ' Resize can fire before FormGraphTabber exists, and nothing further is done in that
            ' case.
            Exit Sub
        End If

        'Make the floating windows the right size
        If Me.WindowState = FormWindowState.Maximized Or Me.WindowState = FormWindowState.Normal Then
            ' Floating windows are shown while the form is maximized or normal, and hidden when it
            ' is minimized.
            FormGraphTabber.ShowFloatingWindows(True)
        Else
            FormGraphTabber.ShowFloatingWindows(False)
        End If


    End Sub

    Private Sub tbTabReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FORMMDI.WindowsSet(ArrangeWindowsEnum.Reset)

    End Sub

    Private Sub tbtabVert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tbTabsHorz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FORMMDI.WindowsSet(ArrangeWindowsEnum.Vertical2)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Creates the overview as a borderless, non-top-level form so it can be hosted inside another
    ''' container. Its map observes the workspace diagram, so FORMWorkspace must exist before this
    ''' runs.
    ''' </summary>
    Private Sub InitializeOverview()

        FormOverview = New WrkspaceOV
        FormOverview.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        FormOverview.TopLevel = False
        FormOverview.DiagramMap.Observed = FORMWorkspace.DiagramWS

        FormOverview.Dock = DockStyle.Fill
        FormOverview.Text = "Workspace Overview"


    End Sub
    Private Sub Initializechecklist()

        ' Built the same way as the overview. It uses the light background colour as read at this
        ' moment, so later changes to MDIBackColorLight do not reach it.
        FormChecklist = New CheckListForm
        FormChecklist.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        FormChecklist.TopLevel = False
        FormChecklist.Dock = DockStyle.Fill
        FormChecklist.Text = "Checklist"
        FormChecklist.BackColor = FORMMDI.MDIBackColorLight
        FormChecklist.CheckListUC_OnForm.BackColor = FORMMDI.MDIBackColorLight

    End Sub


    Private Sub RibbonButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A Fit zoom goes to the diagram of the workspace or visual report window, whichever is
        ' primary. Any other primary window does nothing.
        Select Case FORMMDI.PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                FORMMenus.DoZoom("Fit", FORMWorkspace.DiagramWS)
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                FORMMenus.DoZoom("Fit", FORMVisual.DiagramVR)
        End Select

    End Sub
    ''' <summary>
    ''' Value switches floating, dropping and tab moving together. Automatic docking on all four
    ''' sides is turned off whatever Value is.
    ''' </summary>
    Public Sub SetDockFloat(ByVal c As C1.Win.C1Command.C1CommandDock, ByVal Value As Boolean)
        'Set the dock to allow docking or not
        'This has to be done for the top, bottom, left, and right docks 
        ' and the text windows
        Try

            'Get and set values
            c.AllowFloat = Value
            c.AllowDrop = Value
            c.AutoDockBottom = False
            c.AutoDockLeft = False
            c.AutoDockRight = False
            c.AutoDockTop = False

            'Get the tab on the dock
            Dim t As C1.Win.C1Command.C1DockingTab
            ' Expects the dock's first child control to be its docking tab. If that cast or index
            ' fails, the Catch ends the method silently, and the properties already set above stay
            ' set.
            t = c.Controls.Item(0)
            t.CanMoveTabs = Value

        Catch ex As Exception

        End Try
    End Sub
    Public Sub DockScenarioTab(ByVal ToggleSetting As Boolean)

    End Sub


    Public Function TextOK(ByVal f As C1.Win.C1Ribbon.C1StatusBar) As Boolean


        Return False
    End Function

    ''' <summary>
    ''' One status bar visual style is applied to the status bars of six forms.
    ''' </summary>
    Public Sub SetSBRStyles(ByVal vs As C1.Win.C1Ribbon.VisualStyle)

        FORMWorkspace.SBR.VisualStyle = vs
        FORMInput.SBR.VisualStyle = vs
        FORMOutput.SBR.VisualStyle = vs
        FORMVisual.SBR.VisualStyle = vs
        FormGraphTabber.SBR.VisualStyle = vs
        FORMMDIControls.SBR1.VisualStyle = vs

    End Sub
    Friend Sub ActiveContentChanged(ByVal frm As Form)

        ' The graph guide is deactivated on every call, even when the controls form itself is the
        ' one passed in.
        If Not FormGraphGuide Is Nothing Then
            FormGraphGuide.DeactivateGuide()
        End If

        ' Activating the controls form changes nothing beyond the guide.
        If frm Is FORMMDIControls Then Exit Sub

        ''''Set the primary window active
        'Hide the tool window when anything other than workspace is active
        Try
            ' Tools windows are found by Name among the open forms; with Option Compare Text, a
            ' name in any letter case matches. They are hidden for the four non-workspace primary
            ' forms and shown for the workspace. Any exception past this point stops the rest of
            ' the method silently.
            If frm Is FORMWorkspace Or frm Is FORMInput Or frm Is FORMOutput Or frm Is FORMVisual Or frm Is FormGraphTabber Then
                If frm IsNot FORMWorkspace Then
                    Try
                        For Each f As Form In My.Application.OpenForms
                            If f.Name = "Tools" Then
                                f.Hide()
                            End If
                        Next
                    Catch ex As Exception
                        'Do Nothing
                    End Try
                Else
                    Try
                        For Each f As Form In My.Application.OpenForms
                            If f.Name = "Tools" Then
                                f.Show()
                            End If
                        Next
                    Catch ex As Exception
                        'Do nothing
                    End Try
                End If

                ' Select Case True runs the first case whose test is true and records that form as
                ' the primary window.
                Select Case True
                    Case frm Is FORMWorkspace
                        WindowPrimary(PrimaryWindowEnum.WORKSPACE_WINDOW)
                    Case frm Is FORMInput
                        WindowPrimary(PrimaryWindowEnum.MODEL_DATA_WINDOW)
                    Case frm Is FORMOutput
                        WindowPrimary(PrimaryWindowEnum.OUTPUT_WINDOW)
                    Case frm Is FORMVisual
                        WindowPrimary(PrimaryWindowEnum.VISUAL_REPORT_WINDOW)
                    Case frm Is FormGraphTabber
                        WindowPrimary(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW)
                End Select
            End If

            'redirect the tab
            If frm Is FormGraphTabber Then
                ' The graph results form gets only the graph list page, and it is selected.
                FORMMDIControls.tbGraphList.PageVisible = True
                FORMMDIControls.tbProperties.PageVisible = False
                FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbGraphList
            ElseIf frm Is FORMWorkspace Then
                ' For the workspace, LastActiveSideTab is reselected when it is still visible.
                ' Otherwise tbScenario is selected, although every branch hides tbScenario's page
                ' below.
                FORMMDIControls.tbProperties.PageVisible = True
                FORMMDIControls.tbGraphList.PageVisible = False

                If LastActiveSideTab Is Nothing Then
                ElseIf LastActiveSideTab.PageVisible Then
                    FORMMDIControls.tabTop.SelectedTabPage = LastActiveSideTab
                Else
                    FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
                End If
            Else
                ''''''''''''''''''Tab selection logic when Output Input Visual Report is seleccted 


                If LastActiveSideTab Is Nothing Then
                    ' For input, output or visual, each of the three known LastActiveSideTab
                    ' values, and Nothing, is reset to tbScenario and selected. Any other value is
                    ' left as it is and no page is selected.
                    LastActiveSideTab = FORMMDIControls.tbScenario
                    FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
                ElseIf LastActiveSideTab Is FORMMDIControls.tbScenario Then
                    LastActiveSideTab = FORMMDIControls.tbScenario
                    FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
                ElseIf LastActiveSideTab Is FORMMDIControls.tbProperties Then
                    LastActiveSideTab = FORMMDIControls.tbScenario
                    FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
                ElseIf LastActiveSideTab Is FORMMDIControls.tabTop Then
                    LastActiveSideTab = FORMMDIControls.tbScenario
                    FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbScenario
                End If

                ' Both pages are hidden here. The Select below shows properties again for input,
                ' output and visual.
                FORMMDIControls.tbGraphList.PageVisible = False
                FORMMDIControls.tbProperties.PageVisible = False

            End If
            ' After every branch the scenario page and the tab headers are hidden, so the user
            ' cannot switch pages by header.
            FORMMDIControls.tbScenario.PageVisible = False
            FORMMDIControls.tabTop.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False

            Select Case True
                Case frm Is FormGraphTabber
                    'Do nothing
                Case frm Is FORMWorkspace
                    ' For the workspace, LastCaption is cleared, the status bar object info is
                    ' updated with False, and the panel shows the prompt to select an object, with
                    ' no info button.
                    LastCaption = ""
                    UpdateStatusBarObjectInfo(False)

                    WrkspaceObjProps1.lblInfo.Text = "Select an object on the Workspace to see properties here."
                    WrkspaceObjProps1.btnInfo.Visible = False

                Case frm Is FORMInput
                    ' Input, output and visual follow one pattern: show the properties page, hide
                    ' object data, take the image from the matching dock document, and point the
                    ' label and info button at the matching control tool. Chr(34) wraps the tool
                    ' name in double quotes.
                    FORMMDIControls.tbProperties.PageVisible = True
                    WrkspaceObjProps1.HideData()
                    FORMMDIControls.tbProperties.Image = DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Image
                    FORMMDIControls.tbProperties.Text = "Model Data"
                    FORMMDI.DockLayer.DockPanelScenario.Text = "Model Data"
                    WrkspaceObjProps1.lblInfo.Text = "To customize the model data select " & Chr(34) & "Model Data Control" & Chr(34) & " from the Tools menu or click here:"
                    WrkspaceObjProps1.btnInfo.Image = FORMMDI.tb_View_ModelDataControl.Image
                    WrkspaceObjProps1.btnInfo.Text = "Model Data Control"
                    WrkspaceObjProps1.btnInfo.Visible = True
                Case frm Is FORMOutput
                    FORMMDIControls.tbProperties.PageVisible = True
                    WrkspaceObjProps1.HideData()
                    FORMMDIControls.tbProperties.Image = DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Image
                    FORMMDIControls.tbProperties.Text = "Output"
                    FORMMDI.DockLayer.DockPanelScenario.Text = "Output"
                    WrkspaceObjProps1.lblInfo.Text = "To customize the output select " & Chr(34) & "Output Control" & Chr(34) & " from the Tools menu or click here:"
                    WrkspaceObjProps1.btnInfo.Image = FORMMDI.tb_View_OutputControl.Image
                    WrkspaceObjProps1.btnInfo.Text = "Output Control"
                    WrkspaceObjProps1.btnInfo.Visible = True
                Case frm Is FORMVisual
                    FORMMDIControls.tbProperties.PageVisible = True
                    WrkspaceObjProps1.HideData()
                    FORMMDIControls.tbProperties.Image = DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Image
                    FORMMDIControls.tbProperties.Text = "Visual Report"
                    FORMMDI.DockLayer.DockPanelScenario.Text = "Visual Report"
                    WrkspaceObjProps1.lblInfo.Text = "To customize the Visual Report select " & Chr(34) & "Visual Report Control" & Chr(34) & " from the Tools menu or click here:"
                    WrkspaceObjProps1.btnInfo.Image = FORMMDI.tb_View_VisualReportControl.Image
                    WrkspaceObjProps1.btnInfo.Text = "Visual Report Control"
                    WrkspaceObjProps1.btnInfo.Visible = True
            End Select

        Catch ex As Exception
        End Try
    End Sub


    Private Sub RibbonButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FORMMDI.WindowsSet(ArrangeWindowsEnum.Horizontal2)
    End Sub

    Private Sub RibbonButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FORMMDI.WindowsSet(ArrangeWindowsEnum.Tile4)
    End Sub
#End Region

#Region "Visual Style"


#Region "Properties"

    ''' <summary>
    ''' These properties only store and return their backing fields, with no checks or side effects.
    ''' Setting one does not restyle any control by itself.
    ''' </summary>
    Friend Property MDIStyle() As C1.Win.C1Command.VisualStyle
        Get
            Return _MDIStyle
        End Get
        Set(ByVal Value As C1.Win.C1Command.VisualStyle)
            _MDIStyle = Value
        End Set
    End Property

    'Main Tab Style
    Friend Property MDIMainTabStyle() As C1.Win.C1Command.TabStyleEnum
        Get
            Return _MDIMainTabStyle
        End Get
        Set(ByVal Value As C1.Win.C1Command.TabStyleEnum)
            _MDIMainTabStyle = Value
        End Set
    End Property

    'Secondary Tab Style
    Friend Property MDISecondaryTabStyle() As C1.Win.C1Command.TabStyleEnum
        Get
            Return _MDISecondaryTabStyle
        End Get
        Set(ByVal Value As C1.Win.C1Command.TabStyleEnum)
            _MDISecondaryTabStyle = Value
        End Set
    End Property

    Friend Property MDIBackColor() As Color

        Get
            Return _MDIBackColor
        End Get
        Set(ByVal Value As Color)
            _MDIBackColor = Value
        End Set
    End Property

    Friend Property MDIBackColorLight() As Color

        Get
            Return _MDIBackColorLight
        End Get
        Set(ByVal Value As Color)
            _MDIBackColorLight = Value
        End Set
    End Property


    Friend Property MDIShowTitles() As Boolean

        Get
            Return _MDIShowTitles
        End Get
        Set(ByVal Value As Boolean)
            _MDIShowTitles = Value
        End Set
    End Property

    Friend Property MDIStatusBarStyle() As C1.Win.C1Ribbon.VisualStyle

        Get
            Return _MDIStatusBarStyle
        End Get
        Set(ByVal Value As C1.Win.C1Ribbon.VisualStyle)
            _MDIStatusBarStyle = Value
        End Set
    End Property


    Friend Property WorkspaceToolBarStyle() As AFTToolstripVisualStyle

        Get
            Return _WorkspaceToolBarStyle
        End Get

        Set(ByVal Value As AFTToolstripVisualStyle)
            _WorkspaceToolBarStyle = Value
        End Set
    End Property


    Friend Property GridStyle() As C1.Win.C1FlexGrid.VisualStyle

        Get

            Return _GridStyle

        End Get


        Set(ByVal Value As C1.Win.C1FlexGrid.VisualStyle)

            _GridStyle = Value

        End Set

    End Property


    Friend Property ScenarioPanelDock() As DockOptionsEnum

        Get
            Return _ScenarioPanelDock
        End Get
        Set(ByVal Value As DockOptionsEnum)
            _ScenarioPanelDock = Value
        End Set
    End Property

#End Region

#Region "Variables"

    'Used in declarations above

#End Region


#End Region

End Class
