' Handles the main window's File, Help, Options, Arrange, View and Window menu commands, status
' bar double-clicks and model readiness checks for the MDI_Form class. Most handlers read or
' change shared state on GlobalMod and COMPDATA, such as the saved flag, the project name, the
' highest pipe and junction indexes and the workspace undo flag, and open their dialogs modally.
' WindowPrimary makes a primary window current by resetting the toolbar toggles, title and status
' bar text, and then calls ChangeMenus. The top-level menu handlers call ChangeMenus only when
' MenuIndex differs from PrimaryWindowActive. UpdateCheckList turns the mvarCheckList fields into
' ModelReady, which OnlyObjectsIncomplete then reads. Option Compare Text makes the string
' comparisons with = and Select Case here case-insensitive, including the form and control name
' matches.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region "File Menu"
    ''' <summary>
    ''' Opens the recent-file entry at Index in GlobalMod.LastFile. If the current model has unsaved
    ''' changes, the user is asked about them first. A missing file falls back to a new, empty model
    ''' with the workspace shown; an existing file becomes the working directory and is loaded by
    ''' OldProject.
    ''' </summary>
    Public Sub MNU_FilePrevious(ByRef Index As Integer)

        '*************************************************************************************************
        'MNU_FilePrevious
        '
        '*************************************************************************************************

        Dim msg As String
        Dim Response As Integer

        ' The prompt appears only for an unsaved model; a saved one goes straight to the file
        ' lookup.
        If (Not GlobalMod.ModelSavedFlag) Then
            msg = "Save changes to '" & GlobalMod.ProjectName & "'?"

            ' OR-ing AbortRetryIgnore (2) with OkCancel (1) gives 3, the Yes/No/Cancel button set,
            ' and Question adds 32, so the style is 35. That is why the branches below test
            ' Cancel, Yes and otherwise No.
            Response = MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, GlobalMod.AFTAppName)
            ' Cancel leaves the current project and recent-file list untouched.
            If Response = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf Response = MsgBoxResult.Yes Then
                ' SaveProjectDialog sets this flag. MNU_FileSave treats True as the user
                ' cancelling, so in that case the open is abandoned here too.
                Dim ScenariosSaved As Boolean = False
                SaveProjectDialog(ScenariosSaved)
                If ScenariosSaved Then Exit Sub
            Else
                ' Choosing No discards the work: the active scenario is marked unsaved and its
                ' unsaved output files are removed before the other model replaces it.
                COMPDATA.ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                COMPDATA.ScenarioMgr.DeleteAllUnSavedOutFiles()
            End If
        End If

        ' The project name is taken from the trimmed full path, not from the file name alone.
        GlobalMod.ProjectPathName = GlobalMod.LastFile(Index)
        GlobalMod.ProjectName = Trim(GlobalMod.ProjectPathName)


        ' The existence check runs only after the globals point at the chosen entry, so on the
        ' missing-file path they hold the missing path while MNU_FileNew runs.
        If Not CommonFiles.FileExists(GlobalMod.ProjectPathName) Then

            Cursor.Current = System.Windows.Forms.Cursors.Default

            msg = "The following file does not exist:"
            msg = msg & vbCrLf & vbCrLf & GlobalMod.ProjectPathName
            ShowMessage(msg, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)

            ' We are deleting all the scenarios present in the .AFT that is missing...
            GlobalMod.ModelSavedFlag = True
            ' The saved flag is set just above, before MNU_FileNew is called, so the discarded
            ' model is treated as saved while the new model is set up.
            GlobalMod.FORMMDI.MNU_FileNew()

            ' Setting WorkspaceChangeFlag makes WindowPrimary refill the model data tables the
            ' next time the Model Data window is shown.
            GlobalMod.WorkspaceChangeFlag = True
            GlobalMod.FORMMDI.SetActiveForm(GlobalMod.FORMWorkspace)
            Exit Sub
        Else
            ' The working directory moves to the project's folder before OldProject runs, so
            ' relative paths resolve from there during the load.
            System.Environment.CurrentDirectory = CommonFiles.GetFolderPathOnly(GlobalMod.ProjectPathName)
            OldProject()
        End If

    End Sub

    ''' <summary>
    ''' Prints the report with no export format. MNU_FilePrintSpecial makes the same call.
    ''' </summary>
    Public Sub MNU_FilePrint()

        '*************************************************************************************************
        'MNU_FilePrint
        '
        '*************************************************************************************************

        PrinterMod.PrintReport(PrinterMod.ExportEnum.none)

    End Sub

    ''' <summary>
    ''' Shows the printer setup dialog modally and with no owner form.
    ''' </summary>
    Public Sub MNU_FilePrintSetup()

        '*************************************************************************************************
        'MNU_FilePrintSetup
        '
        '*************************************************************************************************

        Dim PrinterForm = New PrinterForm
        PrinterForm.ShowDialog()
    End Sub

    Public Sub MNU_FilePrintSpecial()

        '*************************************************************************************************
        'MNU_FilePrintSpecial
        '
        '*************************************************************************************************

        PrinterMod.PrintReport(PrinterMod.ExportEnum.none)

    End Sub

    ''' <summary>
    ''' Saves the project. The undo state is cleared only when the save dialog does not report a
    ''' cancel.
    ''' </summary>
    Public Sub MNU_FileSave()

        '*************************************************************************************************
        'MNU_FileSave
        '
        '*************************************************************************************************

        Dim ScenariosSaved As Boolean = False
        ' ScenariosSaved is filled in by SaveProjectDialog. Its True value is handled as the
        ' cancel case on the next line.
        SaveProjectDialog(ScenariosSaved)

        If ScenariosSaved Then Exit Sub ' For the canceled case, they want to get back to where they were.
        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone ' So the user cannot undo anything pre-inserted
    End Sub

    ''' <summary>
    ''' Same flow as MNU_FileSave, but through the save-as dialog, so a cancel also keeps the
    ''' current undo state.
    ''' </summary>
    Public Sub MNU_FileSaveAs()

        '*************************************************************************************************
        'MNU_FileSaveAs
        '
        '*************************************************************************************************

        Dim ScenariosSaved As Boolean = False
        SaveProjectAsDialog(ScenariosSaved)

        If ScenariosSaved Then Exit Sub ' For the canceled case , not reset, they want to get back to where they were
        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone
    End Sub

    Public Sub MNU_FileSaveGraphData()

        '*************************************************************************************************
        'MNU_FileSaveGraphData Mod4_50
        '
        '*************************************************************************************************

        Dim msg As String

        ' Demo option 1 is blocked with a message. Every other DemoType value, including 0,
        ' reaches the save dialog.
        If GlobalMod.DemoType = 1 Then
            msg = "You cannot save graph data in Demo Option 1."
            ShowMessage(msg, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)
        Else
            ' The tab character is passed to SaveGraphDataDialog.
            SaveGraphDataDialog(vbTab)
        End If

    End Sub

#End Region

#Region "Help Menu"
    ''' <summary>
    ''' Runs when the Help menu opens. It resynchronises the menus with the primary window only when
    ''' they differ, and resets the workspace drawing tools when the workspace is the primary
    ''' window. MNU_Options, MNU_View and MNU_Window repeat this pattern.
    ''' </summary>
    Public Sub MNU_Help()
        '*************************************************************************************************
        'MNU_Help
        '
        '*************************************************************************************************

        If (MenuIndex <> PrimaryWindowActive) Then
            ChangeMenus(PrimaryWindowActive)
        End If

        If PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW Then
            WORKMOD.SetDrawToolsToUp()  ' undo tool tip problem
        End If

    End Sub
    Public Sub MNU_HelpAbout()
        '*************************************************************************************************
        'MNU_HelpAbout
        '
        '*************************************************************************************************

        Dim HelpAbout = New AboutForm
        HelpAbout.ShowDialog(Me)
    End Sub
    Public Sub MNU_HelpContent()
        ' Opens the table of contents of the help file named by the Application_Help
        ' HelpNamespace, with the global MDI form as the parent.
        Help.ShowHelp(GlobalMod.FORMMDI, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TableOfContents)
    End Sub

    Public Sub MNU_HelpDemoChange()
        '*************************************************************************************************
        'MNU_HelpDemoChange
        '
        '*************************************************************************************************

        Dim Result As Integer

        ' ConfirmDemoForm's result decides whether the demo form is shown. Only -1 opens it; any
        ' other value leaves without a change.
        Result = ConfirmDemoForm()

        If Result = -1 Then
            ShowDemoForm()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens help entry 589 through Get_Help.
    ''' </summary>
    Public Function MNU_HelpKeyboard() As InfoForm

        '*************************************************************************************************
        'MNU_HelpKeyboard
        '
        '*************************************************************************************************

        Get_Help(589)

    End Function

    ''' <summary>
    ''' Returns at once without any other effect.
    ''' </summary>
    Friend Sub MNU_HelpAppAssistant()

        '*************************************************************************************************
        'Subroutine:  MNU_HelpAppAssistant()
        '*************************************************************************************************


        Exit Sub
    End Sub

    Public Sub MNU_HelpOrder()

        '*************************************************************************************************
        'MNU_HelpOrder
        '
        '*************************************************************************************************

        ShowOrderForm()
    End Sub

    Friend Sub MNU_HelpOverview()

        '*************************************************************************************************
        'MNU_HelpOverview
        '
        '*************************************************************************************************

        Get_Help(581)

    End Sub

    ''' <summary>
    ''' Looks for the examples help file, first in an Examples subfolder and then in the base folder
    ''' built by BuildFilePath, and shows a message when neither exists. In EXE_Mode, runtime errors
    ''' in the rest of the routine are skipped by On Error Resume Next.
    ''' </summary>
    Friend Sub MNU_HelpShowWalkThru(ByRef UnitType As UNITS.unitsystemEnum)

        '*************************************************************************************************
        'MNU_HelpShowWalkThru
        '
        '*************************************************************************************************

        If (GlobalMod.EXE_Mode) Then On Error Resume Next
        Dim errorMsg As String
        ' The file name is fixed here. Only the folder varies between the two lookups.
        Dim HelpFileName As String = "PSIMExamples.chm"

        Dim HelpFilePathName As String
        ' BuildFilePath gets the same trailing arguments (1, 0) in both lookups, so the two
        ' candidate paths differ only by the Examples\ prefix.
        HelpFilePathName = CommonFiles.BuildFilePath(("Examples\" & HelpFileName), 1, 0)

        If Not CommonFiles.FileExists(HelpFilePathName) Then
            ' Falls back to the base folder only when the Examples copy is absent.
            HelpFilePathName = CommonFiles.BuildFilePath(HelpFileName, 1, 0)
        End If

        ' The check runs again on the fallback path, so the message appears only when both
        ' locations lack the file.
        If Not CommonFiles.FileExists(HelpFilePathName) Then
            errorMsg = "Could not find " & HelpFileName & " file."
            MsgBox(errorMsg, MsgBoxStyle.Information, GlobalMod.AFTAppName)
        End If
    End Sub

    ''' <summary>
    ''' Opens the slurry modules guide PDF that matches the unit system, through COMMON.LaunchApp.
    ''' </summary>
    Public Sub MNU_HelpSlurryModuleGuide(ByVal UnitType As UNITS.unitsystemEnum)
        '*************************************************************************************************
        'MNU_HelpSlurryModuleGuide
        '
        '*************************************************************************************************

        If (GlobalMod.EXE_Mode) Then On Error Resume Next

        Dim FilePath As String

        ' Any nonzero DemoType ends the routine, so the guide opens only when DemoType is 0.
        If GlobalMod.DemoType <> 0 Then Exit Sub

        ' English and user-defined units share the standard guide; SI units get the Metric guide.
        ' For example, unitsystemSI gives AppNameVer followed by " Slurry Modules Guide
        ' Metric.pdf".
        Select Case UnitType
            Case UNITS.unitsystemEnum.unitsystemEnglish, UNITS.unitsystemEnum.unitsystemUserDefined
                FilePath = GlobalMod.AppNameVer & " Slurry Modules Guide.pdf"
            Case UNITS.unitsystemEnum.unitsystemSI
                FilePath = GlobalMod.AppNameVer & " Slurry Modules Guide Metric.pdf"
        End Select

        Dim Success As Boolean
        ' The bare file name is made into a full path before launch, with the same BuildFilePath
        ' arguments the walkthrough lookup uses.
        FilePath = CommonFiles.BuildFilePath(FilePath, 1, 0)
        Success = COMMON.LaunchApp(FilePath, 0, True, Nothing)

    End Sub

    Public Sub MNU_HelpSupport()

        '*************************************************************************************************
        'MNU_HelpSupport
        '
        '*************************************************************************************************

        ShowSupportForm() ' support information form
    End Sub

#End Region

#Region "Optimization Menu"

    ''' <summary>
    ''' Each handler in this region has an empty body, so calling any of them changes nothing.
    ''' </summary>
    Friend Sub MNU_Optimization()
    End Sub

    Friend Sub MNU_OptimizationColorLinks()
    End Sub

    Friend Sub MNU_OptimizationJunction()
    End Sub

    Friend Sub MNU_OptimizationLinking()
    End Sub

    Friend Sub MNU_DevOptTransferPipe()
    End Sub

    Friend Sub MNU_OptimizationLinkPipes()
    End Sub

    Friend Sub MNU_OptimizationOpenSizingPanel()
    End Sub

    Friend Sub MNU_OptimizationPipe()
    End Sub

    Friend Sub MNU_OptimizationPump()
    End Sub

    Friend Sub MNU_OptimizationValve()
    End Sub

#End Region

#Region "Options Menu"
    ''' <summary>
    ''' Runs when the Options menu opens, with the same menu sync and drawing-tool reset as
    ''' MNU_Help.
    ''' </summary>
    Public Sub MNU_Options()
        '*************************************************************************************************
        'MNU_Options
        '
        '*************************************************************************************************

        If MenuIndex <> PrimaryWindowActive Then
            ChangeMenus(PrimaryWindowActive)
        End If

        If PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW Then
            WORKMOD.SetDrawToolsToUp() ' undo tool tip problem
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every tee-branch junction by destroying and recreating it at the same index, and
    ''' then runs the extended model check with its completion message. A wait cursor is shown
    ''' throughout.
    ''' </summary>
    Public Sub MNU_Dev_TeeBranchAll()

        '*************************************************************************************************
        'MNU_Dev_TeeBranchAll
        '
        '*************************************************************************************************

        Dim JctImageIndex As Integer
        Dim NewImageIndex As Integer
        Dim JctIndex As Integer

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Junction indexes are scanned from 1 to MaxJctIndex inclusive, so index 0 is never
        ' touched.
        For JctIndex = 1 To GlobalMod.MaxJctIndex
            If GlobalMod.JctObj(JctIndex).JctType = GlobalMod.jctypeEnum.jctypeTeeBranch Then
                ' DestroyJctObject receives JctImageIndex. The same variable is passed to
                ' CreateJctObject on the next line, which ties the new junction to the image slot
                ' the destroy step reports.
                COMPDATA.DestroyJctObject(JctIndex, True, JctImageIndex, True)
                ' The junction is recreated at the same JctIndex, so indexes held by other code
                ' still point at a junction of this slot.
                COMPDATA.CreateJctObject("", JctIndex, 1, True, JctImageIndex)
                NewImageIndex = GlobalMod.JctObj(JctIndex).ImageIndex
            End If
        Next JctIndex

        ' The extended check reconnects pipes, cleans tag registers and resets defined and
        ' solution status after the rebuild. Passing True shows the completion message box.
        MNU_ViewExtended(True)
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    Public Sub MNU_OptionsCustomizeGraph()

        '*************************************************************************************************
        'MNU_OptionsCustomizeGraph
        '
        '*************************************************************************************************

        CustomizeGraph()
    End Sub
    Public Sub MNU_OptionsGeneral()
        '*************************************************************************************************
        'MNU_OptionsGeneral
        '
        '*************************************************************************************************

        Dim PrefForm = New UserOptionsForm
        PrefForm.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Toggles parameter highlighting and keeps the toolbar button's pressed state matching it.
    ''' When UpdateGeneralPref is True (the default), the new value is also copied into the general
    ''' preferences and written to the INI file; passing False changes only the current display
    ''' state.
    ''' </summary>
    Public Sub MNU_OptionsHighlight(Optional ByVal UpdateGeneralPref As Boolean = True)
        '*************************************************************************************************
        'MNU_OptionsHighlight
        '
        '*************************************************************************************************

        COMPDATA.ParameterData.Highlight = (Not (COMPDATA.ParameterData.Highlight))
        ' The button state is read back from the toggled value rather than flipped on its own, so
        ' the two cannot drift apart.
        GlobalMod.FORMMenus.tb_Options_Highlight.Pressed = COMPDATA.ParameterData.Highlight

        ' The INI write happens after the preference copy, so the file stores the toggled value.
        If UpdateGeneralPref Then
            COMPDATA.GeneralPref.HighlightRequired = COMPDATA.ParameterData.Highlight
            Write_INI_Highlight()
        End If
    End Sub

    ''' <summary>
    ''' Sets the output language from Index, writes it to the INI file and then applies it. Index is
    ''' read but not changed.
    ''' </summary>
    Friend Sub MNU_OptionsOutLanguage(ByRef Index As Integer)
        '*************************************************************************************************
        'MNU_OptionsOutLanguage
        '
        '*************************************************************************************************

        GlobalMod.LanguageObj.OutputLanguage = Index
        ' Any index above 6 is stored as 99. For example, Index 7 becomes 99, while Index 3 stays
        ' 3.
        If GlobalMod.LanguageObj.OutputLanguage > 6 Then GlobalMod.LanguageObj.OutputLanguage = 99 ' Custom Language
        ' The setting is saved before UpdateLanguage runs, so the stored value is already the one
        ' being applied.
        Write_INI_Language()
        GlobalMod.LanguageObj.UpdateLanguage(True)

    End Sub

    Friend Sub MNU_OptionsToolbars()
        '*************************************************************************************************
        'MNU_OptionsToolbars
        '
        '*************************************************************************************************


    End Sub

#End Region

#Region "Arrange Menu"

    ''' <summary>
    ''' Toggles snap-to-grid. Turning it off needs no questions. Turning it on can ask whether to
    ''' snap existing objects and whether to show the grid, and it replaces the plain gridOn size
    ''' with gridSmall.
    ''' </summary>
    Public Sub MNU_ArrangeSnapTo()
        '*************************************************************************************************
        'MNU_ArrangeSnapTo
        '
        '
        '*************************************************************************************************

        Dim msg As String
        Dim Response As Integer
        Dim DoAll As Boolean

        ' The toolbar checkbox's current state decides the direction: checked means snap is on now
        ' and is turned off.
        If FORMMenus.tb_Arrange_SnaptoGrid.Checked Then
            SetSnapToState(False)
        Else
            DoAll = False
            ' The snap-all question is asked only when the model has at least one pipe or
            ' junction, measured by the sum of the two highest indexes. An empty model (0 + 0)
            ' goes straight to enabling snap.
            If GlobalMod.MaxPipeIndex + GlobalMod.MaxJctIndex > 0 Then

                msg = "Snap all current pipes and junctions to the grid?"
                ' The style combines to Yes/No/Cancel (35), as in MNU_FilePrevious, so these three
                ' cases cover every button.
                Select Case MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, GlobalMod.AFTAppName)
                    Case MsgBoxResult.Yes
                        DoAll = True

                    Case MsgBoxResult.No
                        DoAll = False

                    ' Cancel leaves before SetSnapToState is called, so snap stays off.
                    Case MsgBoxResult.Cancel
                        Exit Sub

                End Select
            End If
            ' Snap is switched on before the grid question and the optional snap-all, so both run
            ' with snap already enabled.
            SetSnapToState(True)

            ' The grid-visibility question is asked only when the grid is hidden; a visible grid
            ' is left as is.
            If Not FORMMenus.tb_Arrange_ShowGrid.Checked Then

                msg = "Do you want the grid to be visible?"
                Response = MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, GlobalMod.AFTAppName)

                If Response = MsgBoxResult.Yes Then MNU_ArrangeShowGrid()

            End If

            ' A grid size of gridOn is replaced with gridSmall. Any other size is kept.
            If COMPDATA.WorkspacePref.GridSizeIndex = GlobalMod.gridsizeEnum.gridOn Then COMPDATA.WorkspacePref.GridSizeIndex = GlobalMod.gridsizeEnum.gridSmall

            ' Existing objects are moved last, after the snap state and grid size are set, and
            ' only if the user chose Yes above.
            If DoAll Then SnapAllPipeAndJunctions(True, False)

        End If

    End Sub

#End Region

#Region "View Menu"
    ''' <summary>
    ''' Runs when the View menu opens, with the same menu sync and drawing-tool reset as MNU_Help.
    ''' </summary>
    Public Sub MNU_View()
        '*************************************************************************************************
        'MNU_View
        '
        '
        '*************************************************************************************************

        If MenuIndex <> PrimaryWindowActive Then
            ChangeMenus(PrimaryWindowActive)
        End If

        If PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW Then
            WORKMOD.SetDrawToolsToUp() ' undo tool tip problem
        End If

    End Sub

    Public Sub MNU_ViewCalculator()
        '*************************************************************************************************
        'MNU_ViewCalculator
        '
        '*************************************************************************************************

    End Sub
    Public Sub MNU_ViewChecklist()
        '*************************************************************************************************
        'MNU_ViewChecklist
        '
        '*************************************************************************************************

        ViewChecklist()
    End Sub

    Friend Sub MNU_ViewDeleteAllBookmarks()
        '*************************************************************************************************
        'MNU_ViewDeleteAllBookmarks
        '
        '*************************************************************************************************

    End Sub

    Friend Sub MNU_ViewDeleteBookmark()
        '*************************************************************************************************
        'MNU_ViewDeleteBookmark
        '
        '*************************************************************************************************

    End Sub

    Public Sub MNU_ViewDisplay()
        '*************************************************************************************************
        'MNU_ViewDisplay
        '
        '*************************************************************************************************
    End Sub

    ''' <summary>
    ''' Runs the extended model check as a fixed sequence of cleanup, reconnection and status steps,
    ''' with a wait cursor until done. ShowMessages controls only the final confirmation box.
    ''' MNU_Dev_TeeBranchAll calls this after rebuilding junctions.
    ''' </summary>
    Public Sub MNU_ViewExtended(Optional ByRef ShowMessages As Boolean = True)
        '*************************************************************************************************
        'MNU_ViewExtended
        '
        '*************************************************************************************************

        Dim A_Flag As Boolean
        Dim Current As Boolean

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Zero-length pipes and out-of-bounds workspace labels are handled before any connection
        ' pass, so the passes below see the cleaned model.
        RemoveZeroPipeLineLength() ' Adjust Pipe Data structure, for stranded pipes of zero length object
        CheckOutOfBoundsWSLabels()

        Current = False
        ' First connection pass. Current is reset to False before each call because it is passed
        ' by reference and may be changed by AutoConnectAll.
        AutoConnectAll(Current) ' 1st autoconnect all

        ' Deleted tags are purged from the junction and pipe registers between the two connection
        ' passes.
        JctTagRegister.CleanUpDeletedTags(False) ' Tag Register
        PipeTagRegister.CleanUpDeletedTags(False) ' Tag Register
        ' Raw data references are reset after the tag cleanup so they are built on the purged
        ' registers.
        COMPDATA.SetRawDataReferences(0) ' Solve Parameters

        Current = False
        ' The second connection pass runs after the tag cleanup and reference reset, so
        ' connections reflect the model those steps left behind.
        AutoConnectAll(Current) ' Next autoconnect ALL
        ' Every defined flag is reset before CheckAllDefined runs, so the check starts from a
        ' clean state.
        SetModelDefinedStatus(0, True) ' Clear all Ready Status Flags to status Ready = True when defined
        A_Flag = CheckAllDefined(True)

        ' The undo state is cleared because the check has changed the model under any pending
        ' undo.
        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone ' So the user cannot undo anything pre-inserted

        ModelChangeEffect(0, False, False) ' So earlier solutions get nulled out upon a model change
        ' The model status is updated after the earlier results are cleared by ModelChangeEffect.
        SolveMod.SetModelStatus(False, False, True)

        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The message is the last step and appears only after the cursor is restored.
        If ShowMessages Then
            MsgBox("Extended Model Check Completed.", MsgBoxStyle.OkOnly, GlobalMod.AFTAppName)
        End If

    End Sub
    Public Sub MNU_ViewFind()
        '*************************************************************************************************
        'MNU_ViewFind
        '
        '
        '*************************************************************************************************


    End Sub
    Public Sub MNU_ViewFlowTotal()
        '*************************************************************************************************
        'MNU_ViewFlowTotal
        '
        '
        '*************************************************************************************************

    End Sub

    ''' <summary>
    ''' Restores the workspace view that was current before the last view change.
    ''' </summary>
    Friend Sub MNU_ViewLast()
        '*************************************************************************************************
        'MNU_ViewLast
        '
        '
        '*************************************************************************************************

        GlobalMod.FORMWorkspace.RestoreLastWorkspaceView()
    End Sub

    Friend Sub MNU_ViewIntegrationQuery()
        '*************************************************************************************************
        'MNU_ViewIntegrationQuery
        '
        '*************************************************************************************************


    End Sub

    Friend Sub MNU_ViewLastScenario()
        '*************************************************************************************************
        'MNU_ViewLastScenario
        '
        '*************************************************************************************************

    End Sub

    Public Sub MNU_ViewModelData()
        '*************************************************************************************************
        'MNU_ViewModelData
        '
        '*************************************************************************************************

    End Sub
    Friend Sub MNU_ViewNextBookmark()
        '*************************************************************************************************
        'MNU_ViewNextBookmark
        '
        '*************************************************************************************************

    End Sub

    Friend Sub MNU_ViewOptScenario()
        '*************************************************************************************************
        'MNU_ViewOptScenario
        '
        '*************************************************************************************************
    End Sub

    Friend Sub MNU_ViewPreviousBookmark()
        '*************************************************************************************************
        'MNU_ViewPreviousBookmark
        '
        '*************************************************************************************************

    End Sub

    ''' <summary>
    ''' Shows the print format dialog for input content. Once it closes, the undo state is cleared
    ''' and the edit menus are refreshed; the output variant does neither.
    ''' </summary>
    Friend Sub MNU_ViewPrintContentInput()
        '*************************************************************************************************
        'Friend Sub MNU_ViewPrintContentInput
        '
        '*************************************************************************************************

        Dim H_PrintFormat = New PrintFormatForm
        ' The form is set up before ShowDialog, so the setup happens before it loads.
        H_PrintFormat.SetUpFormBeforeLoad()
        H_PrintFormat.ShowDialog(Me)

        ' Undo is cleared after the dialog because the dialog may have changed model content.
        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone
        UpdateEditMenus()
    End Sub

    ''' <summary>
    ''' Same dialog sequence as the input variant, without the undo reset or menu refresh
    ''' afterwards.
    ''' </summary>
    Friend Sub MNU_ViewPrintContentOutput()
        '*************************************************************************************************
        'MNU_ViewPrintContentOutput
        '
        '*************************************************************************************************

        Dim PrintFormat = New PrintFormatForm
        PrintFormat.SetUpFormBeforeLoad()
        PrintFormat.ShowDialog(Me)

    End Sub

    Public Sub MNU_ViewScenarioManager()
        '*************************************************************************************************
        'MNU_ViewScenarioManager
        '
        '*************************************************************************************************

    End Sub
    Friend Sub MNU_ViewSetBookmark()
        '*************************************************************************************************
        'MNU_ViewSetBookmark
        '
        '*************************************************************************************************

    End Sub

    Public Sub MNU_ViewShowDefine()
        '*************************************************************************************************
        'MNU_ViewShowDefine
        '
        '
        '*************************************************************************************************

        ShowObjStatus(True)

    End Sub

    Public Sub MNU_ViewSize()
        '*************************************************************************************************
        'MNU_ViewSize
        '
        '
        '*************************************************************************************************

    End Sub

    ''' <summary>
    ''' Opens the visual report options modally, or warns when the model has no pipes or junctions.
    ''' </summary>
    Public Sub MNU_ViewVisualReport()
        '*************************************************************************************************
        'MNU_ViewVisualReport
        '
        '*************************************************************************************************

        Dim msg As String


        ' A positive sum of the two highest indexes means at least one pipe or junction exists; 0
        ' + 0 shows the warning instead.
        If GlobalMod.MaxPipeIndex + GlobalMod.MaxJctIndex > 0 Then

            Dim VisualForm = New VisualOptionsForm
            VisualForm.ShowDialog(Me)
        Else

            msg = "There are no pipes or junctions to show."
            MsgBox(msg, MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)

        End If

    End Sub

#End Region

#Region "Window Menu"
    ''' <summary>
    ''' Runs when the Window menu opens, with the same menu sync and drawing-tool reset as MNU_Help.
    ''' </summary>
    Public Sub MNU_Window()
        '*************************************************************************************************
        'MNU_Window
        '
        '
        '*************************************************************************************************

        If MenuIndex <> PrimaryWindowActive Then
            ChangeMenus(PrimaryWindowActive)
        End If

        If PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW Then
            WORKMOD.SetDrawToolsToUp() ' undo tool tip problem
        End If


    End Sub
    ''' <summary>
    ''' Brings a primary form's tab to the front of the tabbed dock view by matching its Name
    ''' against the known forms, each mapped to one of DockPanel1 to DockPanel5. A form with no
    ''' matching name changes nothing.
    ''' </summary>
    Public Sub SetActiveForm(ByVal Frm As Form)
        '*************************************************************************************************
        'SetActiveForm
        '
        '
        '*************************************************************************************************

        Select Case Frm.Name
            ' Names are compared case-insensitively under Option Compare Text, and the first
            ' matching case wins.
            Case GlobalMod.FORMWorkspace.Name
                DockLayer.TabbedView1.ActivateDocument(DockLayer.DockPanel1)
            Case GlobalMod.FORMInput.Name
                DockLayer.TabbedView1.ActivateDocument(DockLayer.DockPanel2)
            Case GlobalMod.FORMOutput.Name
                DockLayer.TabbedView1.ActivateDocument(DockLayer.DockPanel3)
            Case GlobalMod.FormGraphTabber.Name
                DockLayer.TabbedView1.ActivateDocument(DockLayer.DockPanel4)
            Case GlobalMod.FORMVisual.Name
                DockLayer.TabbedView1.ActivateDocument(DockLayer.DockPanel5)
        End Select
    End Sub

    ''' <summary>
    ''' Makes wndw the primary window. It clears every window toggle, presses the matching pair,
    ''' sets the title and status bar text, refreshes that window's data and then resynchronises the
    ''' status bar and menus. Any exception ends the method without a message, leaving the steps
    ''' done so far in place.
    ''' </summary>
    Private Sub WindowPrimary(ByVal wndw As GlobalMod.PrimaryWindowEnum)
        '*************************************************************************************************
        'WindowPrimary
        '
        '
        '*************************************************************************************************

        Try
            Dim Idx1 As Integer
            Dim Idx2 As Integer
            Dim GraphParamsString As String

            ' PrimaryWindowActive is set first and set again inside each case below, so it already
            ' holds the new window during the refresh calls.
            PrimaryWindowActive = wndw

            Idx1 = 1
            Idx2 = 1
            ' Every case in this Select is empty, so it has no effect.
            Select Case wndw
                Case GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                Case GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW
                Case GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW
                Case GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                Case GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW

            End Select

            ' The Show Data button's Enabled state is kept in Idx1 (Output) or Idx2 (Model Data),
            ' and the button is disabled while the window is set up. CInt turns True into -1 and
            ' False into 0, while the other index keeps 1.
            If PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW Then
                Idx1 = CInt(FORMMenus.tb_View_ShowData.Enabled)
                FORMMenus.tb_View_ShowData.Enabled = False
            ElseIf PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                Idx2 = CInt(FORMMenus.tb_View_ShowData.Enabled)
                FORMMenus.tb_View_ShowData.Enabled = False
            End If

            ' All ten window toggles, two per window, are cleared here so that exactly the pair
            ' for wndw is pressed by the Select below.
            FORMMenus.tb_Window_GraphResults.Pressed = False
            FORMMenus.tb_Window_ModelData.Pressed = False
            FORMMenus.tb_Window_Output.Pressed = False
            FORMMenus.tb_Window_VisualReport.Pressed = False
            FORMMenus.tb_Window_Workspace.Pressed = False

            FORMMenus.tb_ChangeGraphResultsP.Pressed = False
            FORMMenus.tb_ChangeModelDataP.Pressed = False
            FORMMenus.tb_ChangeOutputP.Pressed = False
            FORMMenus.tb_ChangeVisualReportP.Pressed = False
            FORMMenus.tb_ChangeWorkspaceP.Pressed = False

            ' The old status text is blanked before CurrentStatusBarText is pointed at the new
            ' window's status field.
            If CurrentStatusBarText IsNot Nothing Then CurrentStatusBarText.Text = ""
            Select Case wndw
                Case GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    FORMMenus.tb_Window_GraphResults.Pressed = True
                    FORMMenus.tb_ChangeGraphResultsP.Pressed = True
                    Me.Text = GlobalMod.AFTAppName & " - " & GlobalMod.ProjectName & " (Graph Results)"
                    PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    CurrentStatusBarText = FormGraphTabber.SBR_Text
                    ' The graph's current properties are loaded into the graph data form, which is
                    ' then reinitialised.
                    GraphParamsString = GlobalMod.FORMGraph.GraphGraphset.GetProperties()
                    ' A properties string that starts with "-1" is replaced with an empty string
                    ' before loading.
                    If GraphParamsString.StartsWith("-1") Then GraphParamsString = ""
                    GlobalMod.FORMGraphData.GraphParamsLoad((GraphParamsString))
                    GlobalMod.FORMGraphData.ReInit(False)

                Case GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW
                    FORMMenus.tb_Window_ModelData.Pressed = True
                    FORMMenus.tb_ChangeModelDataP.Pressed = True
                    ' The tables are filled again when the workspace changed since they were.
                    If GlobalMod.WorkspaceChangeFlag Then
                        ' The tables are refilled only while WorkspaceChangeFlag is set, and the
                        ' flag is cleared so later visits skip the refill until the workspace
                        ' changes again.
                        INPUTMOD.FormInputFillData()
                        GlobalMod.WorkspaceChangeFlag = False
                    End If
                    FORMInput.RefreshForm()
                    PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW
                    Me.Text = GlobalMod.AFTAppName & " - " & GlobalMod.ProjectName & " (Model Data)"
                    CurrentStatusBarText = FORMInput.SBR_Text

                Case GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW
                    FORMMenus.tb_Window_Output.Pressed = True
                    FORMMenus.tb_ChangeOutputP.Pressed = True
                    FORMOutput.RefreshForm()
                    FORMOutput.Refresh()
                    PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW
                    Me.Text = GlobalMod.AFTAppName & " - " & GlobalMod.ProjectName & " (Output)"
                    CurrentStatusBarText = FORMOutput.SBR_Text

                Case GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    FORMMenus.tb_Window_VisualReport.Pressed = True
                    FORMMenus.tb_ChangeVisualReportP.Pressed = True
                    PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    Me.Text = GlobalMod.AFTAppName & " - " & GlobalMod.ProjectName & " (Visual Report)"
                    CurrentStatusBarText = FORMVisual.SBR_Text

                Case GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW
                    FORMMenus.tb_Window_Workspace.Pressed = True
                    FORMMenus.tb_ChangeWorkspaceP.Pressed = True
                    PrimaryWindowActive = GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW
                    Me.Text = GlobalMod.AFTAppName & " - " & GlobalMod.ProjectName & " (Workspace)"
                    CurrentStatusBarText = FORMWorkspace.SBR_Text

            End Select

            ' Restores the saved Show Data state. For example, if the button was enabled when
            ' Output was chosen, Idx1 is -1, which converts back to True; if it was disabled, Idx1
            ' is 0 (False). For any other window both indexes stay 1, so neither branch runs.
            If (Idx1 <= 0) Then
                FORMMenus.tb_View_ShowData.Enabled = Idx1

            ElseIf (Idx2 <= 0) Then
                FORMMenus.tb_View_ShowData.Enabled = Idx2
            End If

            ' The status bar object info and menus are updated last, after PrimaryWindowActive and
            ' the toggles are final.
            UpdateStatusBarObjectInfo(False)
            ChangeMenus(PrimaryWindowActive)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Always returns True.
    ''' </summary>
    Private Function CheckTransientControlComplete() As Boolean

        CheckTransientControlComplete = True

    End Function
    ''' <summary>
    ''' Dispatches a double-click on a status bar ribbon item to the command for that item, found by
    ''' comparing the sender's Name with the known status bar controls. The sender must be a
    ''' RibbonItem, or the cast throws.
    ''' </summary>
    Private Sub StatusBarDoubleClick(ByVal o As Object, ByVal e As EventArgs)
        'Here we decide what to do based on what component got clicked...

        Dim OptForm As OptimizationControlForm


        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' A playing graph animation is paused before any dialog opens; a paused or stopped
        ' animation is left alone.
        If GlobalMod.FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Then
            GlobalMod.FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePause
        End If

        Dim s As String = CType(o, C1.Win.C1Ribbon.RibbonItem).Name

        ' The model-ready item only restores the cursor and returns, skipping the menu sync and
        ' undo reset that the other items get.
        If s = GlobalMod.FORMMDIControls.SB_ModelReady.Name Then
            Cursor.Current = System.Windows.Forms.Cursors.Default ' Just a status thing...
            Exit Sub
        ElseIf s = GlobalMod.FORMMDIControls.bSolution.Name Then
            ' Each matched item runs its menu handler directly; an unmatched name falls through to
            ' the common cleanup below.
            MNU_AnalysisSolution()
        ElseIf s = GlobalMod.FORMMDIControls.bGSCSettings.Name Then
            MNU_ViewGSCManager()
        ElseIf s = GlobalMod.FORMMDIControls.bSystem.Name Then
            MNU_AnalysisFluid()
        ElseIf s = GlobalMod.FORMMDIControls.bPJ.Name Then
            MNU_ViewShowDefine()
        ElseIf s = GlobalMod.FORMMDIControls.bSection.Name Then
            MNU_AnalysisSectionPipes()
        ElseIf s = GlobalMod.FORMMDIControls.bTransient.Name Then
            MNU_AnalysisTransientControl()
        ElseIf s = GlobalMod.FORMMDIControls.bOptimization.Name Then
            ' Optimization opens a new form instance each time, while the cost item below uses the
            ' My.Forms default instance of the same form type.
            OptForm = New OptimizationControlForm
            OptForm.ShowOptimization(Me)
        ElseIf s = GlobalMod.FORMMDIControls.bCost.Name Then
            My.Forms.OptimizationControlForm.ShowCST(Me, True)
        End If

        ' After any handled item, the menus are resynchronised and undo is cleared, because the
        ' dialogs above may have changed the model.
        ChangeMenus(PrimaryWindowActive)
        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

#End Region
#Region "AutoSave"

    ''' <summary>
    ''' The autosave timer's tick handler has an empty body, so ticks do nothing.
    ''' </summary>
    Private Sub TIM_AutoSave_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_AutoSave.Tick
    End Sub

#End Region


    Private Sub UpdateCheckList()

        '*************************************************************************************************
        'UpdateCheckList
        '
        'If an object type is incomplete, set the ModelReady flag to false and set the appropriate status
        'bar field to false.  Otherwise, if the object type is complete, leave the ModelReady flag at
        'true and set the appropriate status bar field to true.
        '*************************************************************************************************

        If GlobalMod.EXE_Mode Then On Error Resume Next

        Dim Field As Integer

        ' ModelReady starts True and can only be cleared in the loop. Fields 0, 2, 3 and 6 clear
        ' it whenever they are false, and field 4 clears it only when automated sizing is in use.
        ' Fields 1, 5, 7 and 8 never affect it. For example, if only field 4 is false and no
        ' sizing is used, ModelReady stays True.
        ModelReady = True
        ' Fields 0 through 8 are scanned, nine in all, which mvarCheckList must hold.
        For Field = 0 To 8
            If Not mvarCheckList(Field) Then
                Select Case Field
                    Case 0
                        ModelReady = False
                    Case 1
                        ' Tags
                    Case 2
                        ModelReady = False
                    Case 3
                        ModelReady = False
                    Case 4
                        ' An unmet field 4 counts against readiness only when some automated
                        ' sizing is in use.
                        If IsAutomatedSizingUsedAny() Then
                            ModelReady = False
                        End If
                    Case 5
                        ' Open channel offset
                    Case 6
                        ModelReady = False
                End Select
            End If
        Next Field
        ' The check list docked in the main window shows the new status.
        If GlobalMod.FormChecklist IsNot Nothing AndAlso GlobalMod.FORMMDI Is Me Then GlobalMod.FormChecklist.CheckListUC_OnForm.SetupUCBeforeLoad()
    End Sub

    Public Sub SetToolComboIndex(ByRef Tool As ToolStripComboBox, ByRef Index As Integer)
        '*************************************************************************************************
        'SetToolComboIndex
        '
        '*************************************************************************************************

    End Sub


    ''' <summary>
    ''' Returns True only when the model is not ready and every unmet check-list field is field 3 or
    ''' one of the fields ignored in the current setup. A ready model returns False at once.
    ''' </summary>
    Public Function OnlyObjectsIncomplete() As Boolean

        '*************************************************************************************************
        'OnlyObjectsIncomplete
        '
        '*************************************************************************************************

        Dim Field As Integer


        ' ModelReady comes from UpdateCheckList, so that must run first for this result to match
        ' the current field values.
        If ModelReady Then
            OnlyObjectsIncomplete = False
        Else
            OnlyObjectsIncomplete = True

            ' The result starts True and turns False at the first unmet field that is not excused,
            ' which ends the scan.
            For Field = 0 To 8
                ' Field 3 is skipped whether or not it is met, so it never makes the result False.
                If Field = 3 Then
                ElseIf (Not mvarCheckList(Field)) Then
                    ' An unmet field is excused in these cases: field 7 when GSC is disabled or
                    ' GSC access is not gscAccessUse; field 5 when XTS is disabled or the analysis
                    ' is steady; field 1 always; field 6 when cost calculation is off. For
                    ' example, if only fields 3 and 1 are false the result stays True, while a
                    ' false field 2 makes it False.
                    If (Field = 7 And (Not GlobalMod.GSCEnabled Or Not (GlobalMod.FORMMDI.gscAccess = GlobalMod.gscAccessEnum.gscAccessUse))) Then
                    ElseIf (Field = 5 And (Not GlobalMod.XTSEnabled Or GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady)) Then
                        ' User cannot see the TTS Criteria is not met
                    ElseIf (Field = 1) Then
                        ' User cannot see the tags
                    ElseIf (Field = 6 And GlobalMod.FORMMDI.costcalcMode = GlobalMod.costcalcmodeEnum.costcalcDoNotCalc) Then
                    Else
                        ' Any other unmet field means more than objects are incomplete.
                        OnlyObjectsIncomplete = False
                        Exit For
                    End If
                End If

            Next Field
        End If
    End Function

End Class
