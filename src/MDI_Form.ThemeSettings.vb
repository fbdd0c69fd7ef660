' Applies, stores and restores the application's visual theme across the MDI window, its menus,
' toolbars, docking panels and child forms. SetStyles reads the theme fields (MDIStyle,
' MDIBackColor, ScenarioPanelDock, status bar and tab styles) and pushes them onto every control
' it touches, deriving lighter and darker shades from one base back color. WriteMDIStyle and
' ReadMDIStyle move the same fields to and from a settings file as "Key= value" lines in one fixed
' order. SaveRestoreMDIStyle copies them into Save* fields and back, and SetMDIStyleDefaults
' resets most of them. Values changed by reading, restoring or defaulting only show on screen
' after SetStyles runs.
#Region "Imports"
Imports System.Windows.Forms.Control
Imports System.Drawing.Printing
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports System.Data.OleDb
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Docking2010.Views.Widget
#End Region

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole look from the current theme fields, so it can be called again after any
    ''' of them change. MDIBackColorLight is derived partway through and then used by most later
    ''' back color assignments, so the order of steps below matters.
    ''' </summary>
    Friend Sub SetStyles()
        ' Made visible first, so a ScenarioPanelDock value outside the four cases below still
        ' leaves the panel shown with its current Dock.
        FORMMDI.DockLayer.DockPanelScenario.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible

        Select Case ScenarioPanelDock
            Case DockOptionsEnum.DockLeft
                FORMMDI.DockLayer.DockPanelScenario.Dock = DockingStyle.Left
                FORMMDI.DockLayer.DockPanelScenario.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
            Case DockOptionsEnum.DockLeftAutoHide
                FORMMDI.DockLayer.DockPanelScenario.Dock = DockingStyle.Left
                FORMMDI.DockLayer.DockPanelScenario.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
            Case DockOptionsEnum.DockRight
                FORMMDI.DockLayer.DockPanelScenario.Dock = DockingStyle.Right
                FORMMDI.DockLayer.DockPanelScenario.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
            Case DockOptionsEnum.DockRightAutoHide
                FORMMDI.DockLayer.DockPanelScenario.Dock = DockingStyle.Right
                FORMMDI.DockLayer.DockPanelScenario.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
        End Select

        ' The plain system control grey is swapped for a fixed grey, the same value ReadMDIStyle
        ' substitutes and SetMDIStyleDefaults uses as the default.
        If MDIBackColor = SystemColors.Control Then
            MDIBackColor = System.Drawing.Color.FromArgb(227, 230, 232)
        End If

        'change the visual style of the toolstrip holder
        FORMMenus.tsb_Common.VisualStyle = MDIStyle
        FORMMenus.tsb_Graph_Results.VisualStyle = MDIStyle

        Dim myStyle As C1.Win.C1Command.VisualStyle
        myStyle = MDIStyle
        Dim ThisMenu As C1.Win.C1Command.C1Command
        Dim ThisMenu2 As C1.Win.C1Command.C1Command

        Try
            ' The inner Try lets a failure on one command be skipped without stopping the rest,
            ' while the outer Catch reports only a failure of the enumeration itself. Commands
            ' that are neither context menus nor command menus keep their style.
            For Each ThisMenu In C1CommandHolder1.Commands
                Try
                    If TypeOf ThisMenu Is C1.Win.C1Command.C1ContextMenu Then
                        CType(ThisMenu, C1.Win.C1Command.C1ContextMenu).VisualStyle = myStyle
                    ElseIf TypeOf ThisMenu Is C1.Win.C1Command.C1CommandMenu Then
                        CType(ThisMenu, C1.Win.C1Command.C1CommandMenu).VisualStyle = myStyle
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            ' Same pass as above, for the scenario manager's own command holder.
            For Each ThisMenu2 In FORMMDI.ScenarioMgrControl1.C1CommandHolder1.Commands
                Try
                    If TypeOf ThisMenu2 Is C1.Win.C1Command.C1ContextMenu Then
                        CType(ThisMenu2, C1.Win.C1Command.C1ContextMenu).VisualStyle = myStyle
                    ElseIf TypeOf ThisMenu2 Is C1.Win.C1Command.C1CommandMenu Then
                        CType(ThisMenu2, C1.Win.C1Command.C1CommandMenu).VisualStyle = myStyle
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        FORMMenus.tsb_Optimization.VisualStyle = MDIStyle
        FORMMenus.tsb_Output.VisualStyle = MDIStyle
        FORMMenus.tsb_Input.VisualStyle = MDIStyle
        FORMMenus.tsb_Visual_Report.VisualStyle = MDIStyle
        FORMMenus.tsb_Workspace.VisualStyle = MDIStyle

        ' Border width and Dock are set again near the end, after MDI_Form_Resize and the other
        ' calls, so those later values are the ones left in place.
        FORMMenus.tsb_Optimization.Border.Width = 0
        FORMMenus.tsb_Output.Border.Width = 0
        FORMMenus.tsb_Input.Border.Width = 0
        FORMMenus.tsb_Visual_Report.Border.Width = 0
        FORMMenus.tsb_Workspace.Border.Width = 0
        FORMMenus.tsb_Common.Border.Width = 0

        FORMMenus.tsb_Optimization.Dock = DockStyle.None
        FORMMenus.tsb_Output.Dock = DockStyle.None
        FORMMenus.tsb_Input.Dock = DockStyle.None
        FORMMenus.tsb_Visual_Report.Dock = DockStyle.None
        FORMMenus.tsb_Workspace.Dock = DockStyle.None
        FORMMenus.tsb_Common.Dock = DockStyle.None

        FormGraphTabber.SetTabStyles()
        'change  the visual style fo the graph list toolstrip
        FORMMenus.tsb_GraphList.VisualStyle = MDIStyle

        FORMMenus.ts_GraphList.VisualStyle = MDIStyle

        FORMWorkspace.C1DockingTab1.VisualStyle = MDIStyle
        FORMWorkspace.SetToolstripStyle()

        FORMMDI.WrkspaceObjProps1.pnlInput.HeaderBar.VisualStyle = MDIStyle
        FORMMDI.WrkspaceObjProps1.pnlOutput.HeaderBar.VisualStyle = MDIStyle

        FORMMDI.ScenarioMgrControl1.C1ToolBar1.VisualStyle = MDIStyle
        FORMMDI.ScenarioMgrControl1.C1ToolBar1.Height = 25

        ' Light shade used for panels and trees; ControlPaint.Light takes a fraction from 0 to 1,
        ' and a larger fraction gives a paler color.
        MDIBackColorLight = ControlPaint.Light(FORMMenus.MDIBackColor, 0.75)

        ' For these seven styles the base color is forced back to the system control color and the
        ' light shade is recomputed with the smaller fraction 0.4; every other style keeps the
        ' base color and only tints the top dock.
        If MDIStyle = C1.Win.C1Command.VisualStyle.WindowsXP Or MDIStyle = C1.Win.C1Command.VisualStyle.Custom Or MDIStyle = C1.Win.C1Command.VisualStyle.Office2003 Or _
        MDIStyle = C1.Win.C1Command.VisualStyle.System Or MDIStyle = C1.Win.C1Command.VisualStyle.Windows7 Or MDIStyle = C1.Win.C1Command.VisualStyle.Office2010Silver Or _
         MDIStyle = C1.Win.C1Command.VisualStyle.Office2007Silver Then
            MDIBackColor = SystemColors.Control
            MDIBackColorLight = ControlPaint.Light(FORMMenus.MDIBackColor, 0.4)

            FORMMDI.C1CommandDockTop.BackColor = ControlPaint.Light(FORMMenus.MDIBackColor, 0.2)
        Else
            FORMMDI.C1CommandDockTop.BackColor = ControlPaint.Light(FORMMenus.MDIBackColor, 0.9)

        End If

        ' This style list matches the If above and should be kept in step with it: those styles
        ' clear the skin mask, and all others tint the DevExpress skins with a very light version
        ' of the base color.
        Select Case MDIStyle
            Case C1.Win.C1Command.VisualStyle.Custom, C1.Win.C1Command.VisualStyle.System, C1.Win.C1Command.VisualStyle.Office2007Silver, C1.Win.C1Command.VisualStyle.Office2010Silver, _
                C1.Win.C1Command.VisualStyle.Office2003, C1.Win.C1Command.VisualStyle.WindowsXP, C1.Win.C1Command.VisualStyle.Windows7

                DockLayer.BarAndDockingController1.LookAndFeel.SkinMaskColor = Color.Empty

            Case Else
                DockLayer.BarAndDockingController1.LookAndFeel.SkinMaskColor = ControlPaint.LightLight(FORMMenus.MDIBackColor)

        End Select

        ' Sharing one BarAndDockingController makes the graph tabber's documents use the same look
        ' and feel and skin mask set just above.
        FormGraphTabber.DocumentManager1.BarAndDockingController = DockLayer.BarAndDockingController1
        FORMMDI.DockLayer.TabbedView1.Appearance.BackColor2 = FORMMenus.MDIBackColorLight
        FORMMDI.DockLayer.TabbedView1.Appearance.BackColor = ControlPaint.Dark(FORMMenus.MDIBackColor)

        FormGraphTabber.TabbedView1.Appearance.BackColor2 = FORMMenus.MDIBackColorLight
        FormGraphTabber.TabbedView1.Appearance.BackColor = FORMMenus.MDIBackColor

        FORMMDI.C1CommandDockTop.BackColor = MDIBackColorLight

        FORMMDI.SetSBRStyles(MDIStatusBarStyle)

        FORMMDI.ScenarioMgrControl1.BackColor = MDIBackColorLight

        FORMMDIControls.BackColor = FORMMenus.MDIBackColor

        FORMMDI.ScenarioMgrControl1.C1CommandDock1.BackColor = FORMMenus.MDIBackColor

        FORMMenus.ts_Main.BackColor = MDIBackColor

        FormChecklist.BackColor = FORMMDI.MDIBackColorLight

        FormOverview.BackColor = FORMMenus.MDIBackColor

        FORMMDI.ScenarioMgrControl1.Splitter1.BackColor = MDIBackColorLight
        FORMMDI.ScenarioMgrControl1.TVW_Scenarios.BackColor = MDIBackColorLight
        FORMMDI.ScenarioMgrControl1.TXT_Notes.BackColor = MDIBackColorLight

        Try
            FormChecklist.BackColor = FORMMDI.MDIBackColorLight
            FormChecklist.CheckListUC_OnForm.BackColor = FORMMDI.MDIBackColorLight
        Catch ex As Exception

        End Try

        FORMMDI.BackColor = MDIBackColorLight

        FORMMDI.GraphList.BackColor = FORMMenus.MDIBackColor

        ' Each toolbar's Parent is cast to C1CommandDock; if one parent is another type, the cast
        ' throws and the remaining lines in this block are skipped silently.
        Try
            CType(FORMMenus.tsb_Workspace.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
            CType(FORMMenus.tsb_Visual_Report.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
            CType(FORMMenus.tsb_Output.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
            CType(FORMMenus.tsb_Input.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
            CType(FORMMenus.tsb_Graph_Results.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
            CType(FORMMenus.tsb_GraphList.Parent, C1.Win.C1Command.C1CommandDock).BackColor = FORMMenus.MDIBackColor
        Catch ex As Exception

        End Try

        ' Errors from docking the scenario tab are ignored so the rest of the styling still runs.
        Try
            FORMMDI.DockScenarioTab(False)
        Catch ex As Exception
        End Try

        FORMGraphFormatting.BackColor = Color.White
        FORMGraphData.BackColor = Color.White

        SetFormStyles(FORMInput, 0)
        SetFormStyles(FORMOutput, 0)

        ' The resize handler is called directly with Nothing for sender and event args, so it must
        ' not rely on either.
        MDI_Form_Resize(Nothing, Nothing)

        FORMMenus.tsb_Optimization.Border.Width = 0
        FORMMenus.tsb_Output.Border.Width = 0
        FORMMenus.tsb_Input.Border.Width = 0
        FORMMenus.tsb_Visual_Report.Border.Width = 0
        FORMMenus.tsb_Workspace.Border.Width = 0
        FORMMenus.tsb_Common.Border.Width = 0

        FORMMenus.tsb_Optimization.Dock = DockStyle.None
        FORMMenus.tsb_Output.Dock = DockStyle.None
        FORMMenus.tsb_Input.Dock = DockStyle.None
        FORMMenus.tsb_Visual_Report.Dock = DockStyle.None
        FORMMenus.tsb_Workspace.Dock = DockStyle.None
        FORMMenus.tsb_Common.Dock = DockStyle.None

        ' Lets pending window messages, such as repaints from the changes above, be processed
        ' before returning.
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes nine "Key= value" lines to the already-open file number via PrintLine. Enums are
    ''' written as their numbers, the back color as an OLE color integer and ShowWindowTitles as
    ''' True or False. Key names must match those ReadMDIStyle asks for.
    ''' </summary>
    Friend Sub WriteMDIStyle(ByRef FileNum As Integer)

        With FORMMenus
            PrintLine(FileNum, "VisualTheme= " & CStr(.MDIStyle))
            PrintLine(FileNum, "MainTabStyle= " & CStr(.MDIMainTabStyle))
            PrintLine(FileNum, "SecondaryTabStyle= " & CStr(.MDISecondaryTabStyle))
            PrintLine(FileNum, "GridStyle= " & CStr(.GridStyle))
            PrintLine(FileNum, "StatusBarStyle= " & CStr(.MDIStatusBarStyle))
            PrintLine(FileNum, "ShowWindowTitles= " & CStr(.MDIShowTitles))
            PrintLine(FileNum, "MenuBackColor= " & CStr(ColorTranslator.ToOle(.MDIBackColor)))
            PrintLine(FileNum, "ScenarioPanelDock= " & CStr(.ScenarioPanelDock))
        End With

        PrintLine(FileNum, "ToolboxStyle= " & CInt(FORMMenus.WorkspaceToolBarStyle).ToString)

    End Sub
    ''' <summary>
    ''' For each key, GetInputLine fills NumRead and InputArray; a field is assigned only when
    ''' NumRead &gt; 0. NumRead = 0 And AllRequired is a bitwise Integer test: with NumRead 0 the
    ''' Boolean becomes -1, so for AllRequired 1 the result is 1 and the method returns at once,
    ''' leaving fields already read assigned and later ones unchanged. With AllRequired 0, missing
    ''' keys are simply skipped.
    ''' </summary>
    Friend Sub ReadMDIStyle(ByRef AllRequired As Integer, ByRef ErrLocation As String)
        Dim InputArray As String = Nothing
        Dim NumRead As Integer = 0
        ' Cleared first, so it is left empty when no lookup sets it.
        ErrLocation = ""
        With FORMMenus
            GetInputLine("VisualTheme", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .MDIStyle = CType(CInteger(InputArray), C1.Win.C1Command.VisualStyle)

            GetInputLine("MainTabStyle", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .MDIMainTabStyle = CType(CInteger(InputArray), C1.Win.C1Command.TabStyleEnum)
            GetInputLine("SecondaryTabStyle", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .MDISecondaryTabStyle = CType(CInteger(InputArray), C1.Win.C1Command.TabStyleEnum)
            GetInputLine("GridStyle", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .GridStyle = CType(CInteger(InputArray), C1.Win.C1FlexGrid.VisualStyle)
            GetInputLine("StatusBarStyle", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            ' Converted straight from the string with CType instead of through CInteger, so the
            ' stored text must be the numeric enum value.
            If NumRead > 0 Then Me.MDIStatusBarStyle = CType(InputArray, C1.Win.C1Ribbon.VisualStyle)
            GetInputLine("ShowWindowTitles", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .MDIShowTitles = CBoolean(InputArray)
            GetInputLine("MenuBackColor", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            If NumRead > 0 Then .MDIBackColor = ColorTranslator.FromOle(CInteger(InputArray))

            ' Same fixed grey substitution that SetStyles applies to the system control color.
            If MDIBackColor = System.Drawing.SystemColors.Control Then
                MDIBackColor = System.Drawing.Color.FromArgb(227, 230, 232)
            End If

            GetInputLine("ScenarioPanelDock", NumRead, InputArray, ErrLocation)
            If NumRead = 0 And AllRequired Then Exit Sub
            ' Also converted straight from the numeric string with CType.
            If NumRead > 0 Then .ScenarioPanelDock = CType(InputArray, DockOptionsEnum)
        End With

        GetInputLine("ToolboxStyle", NumRead, InputArray, ErrLocation)
        If NumRead = 0 And AllRequired Then Exit Sub
        If NumRead > 0 Then FORMMenus.WorkspaceToolBarStyle = CType(CInteger(InputArray), AFTToolstripVisualStyle)

        ' Not is bitwise on an Integer: ErrLocation is kept only when AllRequired is -1; for 0 it
        ' is cleared, and also for 1, since Not 1 = -2 is treated as True.
        If Not AllRequired Then
            ErrLocation = ""
        End If
    End Sub

    ''' <summary>
    ''' With RestoreFlag False it copies the current theme fields and the header and fixed-column
    ''' grid colors of OutputData and MDPref into the Save* fields. With True it copies them back.
    ''' Restoring before any save yields whatever the Save* fields hold. Neither branch redraws
    ''' anything; SetStyles must follow a restore for it to show.
    ''' </summary>
    Friend Sub SaveRestoreMDIStyle(ByRef RestoreFlag As Boolean)

        If Not RestoreFlag Then
            SaveMDIStyle = MDIStyle
            SaveMDIMainTabStyle = MDIMainTabStyle
            SaveMDISecondaryTabStyle = MDISecondaryTabStyle
            SaveMDIBackColor = MDIBackColor
            SaveMDIShowTitles = MDIShowTitles
            SaveMDIStatusBarStyle = MDIStatusBarStyle
            SaveWorkspaceToolBarStyle = WorkspaceToolBarStyle
            SaveGridStyle = GridStyle
            SaveScenarioPanelDock = ScenarioPanelDock

            SaveOutputHeaderColor = OutputData.HeaderColor
            SaveOutputFixedColor = OutputData.FixedColColor
            SaveMDHeaderColor = MDPref.HeaderColor
            SaveMDFixedColor = MDPref.FixedColColor

        Else
            MDIStyle = SaveMDIStyle
            MDIMainTabStyle = SaveMDIMainTabStyle
            MDISecondaryTabStyle = SaveMDISecondaryTabStyle
            MDIBackColor = SaveMDIBackColor
            MDIShowTitles = SaveMDIShowTitles
            MDIStatusBarStyle = SaveMDIStatusBarStyle
            WorkspaceToolBarStyle = SaveWorkspaceToolBarStyle
            GridStyle = SaveGridStyle
            ' The saved dock value is held in a field of another type, so it is cast back to
            ' DockOptionsEnum here.
            ScenarioPanelDock = CType(SaveScenarioPanelDock, DockOptionsEnum)

            OutputData.HeaderColor = SaveOutputHeaderColor
            OutputData.FixedColColor = SaveOutputFixedColor
            MDPref.HeaderColor = SaveMDHeaderColor
            MDPref.FixedColColor = SaveMDFixedColor
        End If
    End Sub

    ''' <summary>
    ''' Resets most theme fields. ScenarioPanelDock and the grid header and fixed-column colors are
    ''' not touched, so they keep their current values.
    ''' </summary>
    Friend Sub SetMDIStyleDefaults()
        MDIStyle = C1.Win.C1Command.VisualStyle.Office2007Black
        MDIMainTabStyle = C1.Win.C1Command.TabStyleEnum.ThreeDVerticalColor
        MDISecondaryTabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        MDIBackColor = System.Drawing.Color.FromArgb(227, 230, 232)
        MDIShowTitles = True
        MDIStatusBarStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        WorkspaceToolBarStyle = AFTToolstripVisualStyle.Office2010Silver
        GridStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Silver
    End Sub

    Private Sub tsbgotfocus(sender As Object, e As EventArgs)


    End Sub

End Class
