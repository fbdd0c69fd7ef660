' Handles the main form's ribbon commands for analysis, arrangement, database, developer, edit and
' file actions, mostly by passing work to routines and forms outside this class. Most handlers
' branch on PrimaryWindowActive, and only the workspace window gets diagram work through
' FORMWorkspace.DiagramWS. The top-level tab handlers call ChangeMenus whenever MenuIndex differs
' from the active window, which keeps the ribbon matched to that window. Copy, cut and paste share
' LastCopySelectionBounds and WorkspacePrePasteObject, and PrePaste reuses that object while its
' clip string still matches the clipboard. Option Compare Text makes the string comparisons here
' case-insensitive, including that clipboard match.
Option Compare Text

Imports System.IO
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports Microsoft.VisualBasic.Compatibility

Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region " Variable Declarations "

#End Region

    ''' <summary>
    ''' Switches the Analysis Ribbon Tab
    ''' </summary>
    Public Sub MNU_Analysis()
        ' The ribbon is rebuilt only when it was last set for a different window than the active
        ' one, so opening the tab again costs nothing.
        If MenuIndex <> PrimaryWindowActive Then ChangeMenus(PrimaryWindowActive)

        'Make sure the Master Draw Toolbar is disabled
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then Call SetDrawToolsToUp()


    End Sub

    '
    Public Sub MNU_AnalysisFluid()
        Dim FluidCheckForm As SystemPropertiesForm_Fathom
        Dim CancelledFlag As Boolean

        ' The wait cursor is set before the form is built, so it shows while the system data
        ' loads.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        FluidCheckForm = New SystemPropertiesForm_Fathom
        Call FluidCheckForm.ShowSystemData()
        ' A cancelled fluid dialog returns before the undo state is touched, so the last workspace
        ' edit can still be undone.
        CancelledFlag = FormWasCancelled(FluidCheckForm)
        If (CancelledFlag) Then Exit Sub

        ' Clearing UndoFlag to EditNone stops an Undo from reversing the workspace edit made
        ' before these settings changed.
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub

    '
    Public Sub MNU_AnalysisOutput()
        Dim OutputPrefsForm As OutputPreferenceForm

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        OutputPrefsForm = New OutputPreferenceForm()
        Call OutputPrefsForm.ShowDialog()

        'These settings cannot be undone via the 'Undo' menu item
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub

    '
    Public Sub MNU_AnalysisRun()
        Dim CheckListForm As CheckListForm

        'Auto Connect When Flow Direction is defined
        If (Not ModelReady) Then
            ' The auto-connect runs only when the model is not ready, and it runs before the
            ' readiness check below.
            Call AutoConnectAll(True)
        End If

        ' When only object data is incomplete, the object status display is handled before the run
        ' check: MNU_ViewShowDefine is called only if its toolbar button is pressed, then the
        ' status marks are set off.
        If OnlyObjectsIncomplete() Then
            If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
                Call MNU_ViewShowDefine()
            End If
            Call WORKMOD.ShowObjStatus(False)
        End If


        'Check readiness for run
        If (ModelReady) Then

            ' ModelReady is read again here, after the auto-connect above, and the solver starts
            ' only if it is now true.
            If (GeneralDebugFlag = gendebugEnum.gendebugModelRun) Then
                Call WriteDebugLineToFile("Starting to run model", 0, "", 1, 0, False)
            End If
            Call StartSolver()
        Else
            ' When the model is still not ready, the checklist opens in its from-run mode instead
            ' of starting the solver.
            CheckListForm = New CheckListForm()
            CheckListForm.FormUsage = CheckListForm.FormUsageEnum.formusageFromRun
            Call CheckListForm.ShowDialog()
        End If

    End Sub

    '
    Public Sub MNU_AnalysisSolution()
        Dim SolutionControlFormTemp As SolutionControlForm

        SolutionControlFormTemp = New SolutionControlForm()
        ' CalledFromMenu is set before the dialog opens, and Me is passed as the dialog's owner.
        SolutionControlFormTemp.CalledFromMenu = True
        Call SolutionControlFormTemp.ShowDialog(Me)

        'These settings cannot be undone via the 'Undo' menu item
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub

    '
    Public Sub MNU_AnalysisSectionPipes()
    End Sub

    '
    Public Sub MNU_Arrange()
        If MenuIndex <> PrimaryWindowActive Then ChangeMenus(PrimaryWindowActive)

        'Make sure the Master Draw Toolbar is disabled
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then Call SetDrawToolsToUp()

    End Sub

    '
    Public Sub MNU_ArrangeAlignObjectsItem(ByRef Index As Integer)
    End Sub

    '
    Public Sub MNU_ArrangeJunctionsItem(ByRef Index As Integer)
    End Sub

    '
    Public Sub MNU_ArrangePipesItem(ByRef Index As Integer)
    End Sub

    ''' <summary>
    ''' Splits the five primary documents into two tab groups, or resets them to one group, then
    ''' returns focus to the window that was active on entry.
    ''' </summary>
    Friend Sub WindowsSet(ByVal ArrangeLayout As ArrangeWindowsEnum)
        Dim TempDoc As BaseDocument
        Dim DocList As List(Of BaseDocument)

        ' All five panels are made tabbed documents first, so each of them can be found and moved
        ' by the tabbed view below.
        DockLayer.DockPanel1.DockedAsTabbedDocument = True
        DockLayer.DockPanel2.DockedAsTabbedDocument = True
        DockLayer.DockPanel3.DockedAsTabbedDocument = True
        DockLayer.DockPanel4.DockedAsTabbedDocument = True
        DockLayer.DockPanel5.DockedAsTabbedDocument = True

        ' DocList collects the primary documents other than the active one, in fixed order:
        ' Workspace, Model Data, Output, Graph Results, Visual Report. For example, if Output is
        ' active the list is Workspace, Model Data, Graph Results, Visual Report, and Output stays
        ' behind in the original group.
        DocList = New List(Of BaseDocument)
        TempDoc = DockLayer.TabbedView1.ActiveDocument
        If Not TempDoc Is DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW) Then
            DocList.Add(Me.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW))
        End If
        If Not TempDoc Is DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW) Then
            DocList.Add(Me.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW))
        End If
        If Not TempDoc Is DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW) Then
            DocList.Add(Me.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW))
        End If
        If Not TempDoc Is DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW) Then
            DocList.Add(Me.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW))
        End If
        If Not TempDoc Is DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW) Then
            DocList.Add(Me.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW))
        End If


        Select Case ArrangeLayout
            Case ArrangeWindowsEnum.Reset

                ' Resets the layout to one group in standard order, then activates the first
                ' panel.
                Resetdocs()
                DockLayer.TabbedView1.ActivateDocument(Me.DockLayer.DockPanel1)


            Case ArrangeWindowsEnum.Horizontal2
                ' DocList(0) starts a new group side by side with the original group. DocList(1)
                ' to DocList(3) then move into that next group, which leaves the active document
                ' alone in the first group.
                Resetdocs()

                'Create a new document group
                DockLayer.TabbedView1.Controller.CreateNewDocumentGroup(DocList(0), Orientation.Horizontal)
                'Move the other documents to the next document group
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(1), True)
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(2), True)
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(3), True)

                ' The hosted Form sits two control levels inside the document's control, hence the
                ' nested Controls(0) lookup before the cast.
                SetActiveForm(DirectCast(DocList(0).Control.Controls(0).Controls(0), Form))

            Case ArrangeWindowsEnum.Vertical2
                ' Same steps as the horizontal case, except the new group is placed with vertical
                ' orientation.
                Resetdocs()

                'Create a new document group
                DockLayer.TabbedView1.Controller.CreateNewDocumentGroup(DocList(0), Orientation.Vertical)
                'Move the other documents to the next document group
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(1), True)
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(2), True)
                DockLayer.TabbedView1.Controller.MoveToDocumentGroup(DocList(3), True)

                SetActiveForm(DirectCast(DocList(0).Control.Controls(0).Controls(0), Form))
        End Select

        ' Runs after every case and overrides the activation made inside it, so the window that
        ' was active on entry becomes active again.
        SetActiveForm(DirectCast(TempDoc.Control.Controls(0).Controls(0), Form))
    End Sub

    ''' <summary>
    ''' Gives the standard single-group layout: ResetLayout merges the groups, then each Move sets
    ''' one primary document at a fixed tab index from 0 to 4, with Workspace first.
    ''' </summary>
    Public Sub Resetdocs()

        DockLayer.TabbedView1.Controller.ResetLayout()

        DockLayer.TabbedView1.Controller.Move(Me.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW), 0)
        DockLayer.TabbedView1.Controller.Move(Me.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW), 1)
        DockLayer.TabbedView1.Controller.Move(Me.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW), 2)
        DockLayer.TabbedView1.Controller.Move(Me.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW), 3)
        DockLayer.TabbedView1.Controller.Move(Me.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW), 4)
    End Sub

    '
    Public Sub MNU_ArrangeRotateLeft()
        ' Rotates each selected junction's icon one step backward, then redraws it with the stored
        ' rotation, icon and color.
        Dim IconNumber As Integer
        Dim JctCount As Integer
        Dim NewRotation As System.Drawing.RotateFlipType
        Dim OldRotation As System.Drawing.RotateFlipType
        Dim OldColor As Color

        'Substitute Default
        For JctCount = 1 To NumberSelectedJunctions
            ' SelectJctArray is 1-based and holds indexes into JctObj. A negative rotation or icon
            ' index, or an empty color, means the junction follows its type's toolbox default, so
            ' that default stands in before any calculation.
            OldRotation = JctObj(SelectJctArray(JctCount)).IconRotation
            If (OldRotation < 0) Then OldRotation = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultRotation
            IconNumber = JctObj(SelectJctArray(JctCount)).IconIndex
            If (IconNumber < 0) Then IconNumber = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultIcon
            ' The new rotation is stored on the junction itself, so a junction that was following
            ' the default rotation now keeps its own explicit value.
            JctObj(SelectJctArray(JctCount)).IconRotation = JunctionImages.GetPrevRotation(JctObj(SelectJctArray(JctCount)).JctType, IconNumber, OldRotation)
            OldColor = JctObj(SelectJctArray(JctCount)).WSLabelColor
            If (OldColor.IsEmpty) Then OldColor = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultColor
            ' The stored rotation is read back, and if it is negative the default is used again,
            ' so the icon is never drawn with a negative rotation.
            NewRotation = JctObj(SelectJctArray(JctCount)).IconRotation
            If (NewRotation < 0) Then NewRotation = CType(ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultRotation, System.Drawing.RotateFlipType)
            IconNumber = JctObj(SelectJctArray(JctCount)).IconIndex
            If (IconNumber < 0) Then IconNumber = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultIcon
            ' The icon is rebuilt from the effective values. For example, a junction with
            ' IconIndex -1 is drawn with its type's UserDefaultIcon, but the -1 stays stored.
            JctObj(SelectJctArray(JctCount)).GoJunction.Image.Image = GetJunctionIcon(CType(JctObj(SelectJctArray(JctCount)).JctType, JunctionTypeEnum), IconNumber, NewRotation, OldColor, False)
        Next JctCount

        'Set Model Saved Flag
        ModelSavedFlag = False

    End Sub

    '
    Public Sub MNU_ArrangeRotateRight()
        Dim IconNumber As Integer
        Dim JctCount As Integer
        Dim NewRotation As System.Drawing.RotateFlipType
        Dim OldRotation As System.Drawing.RotateFlipType
        Dim OldColor As Color

        'Substitute Default
        For JctCount = 1 To NumberSelectedJunctions
            OldRotation = JctObj(SelectJctArray(JctCount)).IconRotation
            If (OldRotation < 0) Then OldRotation = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultRotation
            IconNumber = JctObj(SelectJctArray(JctCount)).IconIndex
            If (IconNumber < 0) Then IconNumber = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultIcon
            ' Mirrors the left rotation, except GetNextRotation steps the rotation forward.
            JctObj(SelectJctArray(JctCount)).IconRotation = JunctionImages.GetNextRotation(JctObj(SelectJctArray(JctCount)).JctType, IconNumber, OldRotation)
            OldColor = JctObj(SelectJctArray(JctCount)).WSLabelColor
            If (OldColor.IsEmpty) Then OldColor = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultColor
            NewRotation = JctObj(SelectJctArray(JctCount)).IconRotation
            If (NewRotation < 0) Then NewRotation = CType(ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultRotation, System.Drawing.RotateFlipType)
            IconNumber = JctObj(SelectJctArray(JctCount)).IconIndex
            If (IconNumber < 0) Then IconNumber = ToolboxData(JctObj(SelectJctArray(JctCount)).JctType).UserDefaultIcon
            JctObj(SelectJctArray(JctCount)).GoJunction.Image.Image = GetJunctionIcon(CType(JctObj(SelectJctArray(JctCount)).JctType, JunctionTypeEnum), IconNumber, NewRotation, OldColor, False)
        Next JctCount

        'Set Model Saved Flag
        ModelSavedFlag = False

    End Sub

    '
    Public Sub MNU_ArrangeScaleFlip()
    End Sub

    '
    Public Sub MNU_Database()
        If MenuIndex <> PrimaryWindowActive Then ChangeMenus(PrimaryWindowActive)

        'Make sure the Master Draw Toolbar is disabled
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then Call SetDrawToolsToUp()

    End Sub

    '
    Public Sub MNU_DatabaseAdd()
    End Sub

    '
    Public Sub MNU_DatabaseComponent()
        Dim EditComponentFormTemp As EditComponentForm

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        EditComponentFormTemp = New EditComponentForm()
        ' Me is passed as the owner of the modal component editor.
        Call EditComponentFormTemp.ShowDialog(Me)

        'The replace database settings cannot be undone via the 'Undo' menu item
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub

    '
    Public Sub MNU_DatabaseFluid()

    End Sub

    '
    Public Sub MNU_DatabaseMaterial()
    End Sub

    '
    Public Sub MNU_DatabaseReindex()
        Call RebuildIndexes()

    End Sub

    '
    Public Sub MNU_DatabaseReview()
        Call DBReview()

        'The replace database settings cannot be undone via the 'Undo' menu item
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub

    '
    Public Sub MNU_DevFlowGroup()
    End Sub

    '
    Public Sub MNU_DevIndex()
        ' Each developer toggle flips its ribbon check and then redraws the workspace labels, so
        ' the labels reflect the new state at once.
        FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked = Not FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked
        Call WORKMOD.UpdateWorkspaceLabels(0)
    End Sub

    '
    Public Sub MNU_DevLegs()
        FORMMenus.TB_DEVELOPER_PRINTLEGS.Checked = Not FORMMenus.TB_DEVELOPER_PRINTLEGS.Checked
        Call WORKMOD.UpdateWorkspaceLabels(0)
    End Sub

    '
    Public Sub MNU_DevLegType()
        FORMMenus.TB_DEVELOPER_PRINTLEGTYPES.Checked = Not FORMMenus.TB_DEVELOPER_PRINTLEGTYPES.Checked
        Call WORKMOD.UpdateWorkspaceLabels(0)
    End Sub

    '
    Public Sub MNU_Edit()
        ' Unlike the other tab handlers, this one also refreshes the static edit items every time
        ' the tab opens.
        If MenuIndex <> PrimaryWindowActive Then ChangeMenus(PrimaryWindowActive)
        ' The clipboard and the selection may have changed since the menus were set.
        UpdateStaticEditMenus()

        'Make sure the Master Draw Toolbar is disabled
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then Call SetDrawToolsToUp()

    End Sub

    '
    Friend Sub MNU_DevTransientDetail()
    End Sub

    '
    Friend Sub MNU_DevTransientPrint()
    End Sub

    '
    Friend Sub MNU_DevTransientSummary()
    End Sub

    Public Sub MNU_EditClearInitial()
        Dim Response As Integer
        Dim MsgString As String

        MsgString = "Are you sure you want to clear all initial guesses?"
        ' Only an explicit Yes clears the guesses; No or closing the box leaves them unchanged.
        Response = MsgBox(MsgString, MsgBoxStyle.Question + MsgBoxStyle.YesNo, AFTAppName)

        If (Response <> MsgBoxResult.Yes) Then Exit Sub

        Call ClearInitial()

    End Sub

    Public Sub MNU_EditCopy()
        ' In EXE mode, errors in the copy steps are skipped, so a failed copy does not stop the
        ' program; in other modes they are raised.
        If (EXE_Mode) Then On Error Resume Next

        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                'Copy Selected Icons to Global Clipboard
                FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
                LastCopySelectionBounds = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Copy
                Call WorkspaceCopy()

            Case PrimaryWindowEnum.OUTPUT_WINDOW

            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW

            Case PrimaryWindowEnum.MODEL_DATA_WINDOW

            Case PrimaryWindowEnum.SCENARIO_MANAGER_WINDOW

            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW

            Case PrimaryWindowEnum.TASK_PROPERTY_WINDOW

        End Select

    End Sub

    '
    Public Sub MNU_EditCut()
        'Cancel Current Drawing
        If (UserCancelCheck(False)) Then Exit Sub

        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                'Copy Selected Icons to Global Clipboard
                'and Cut the selected icons
                FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
                LastCopySelectionBounds = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Copy
                Call WorkspaceCut(True)

            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW


            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW


        End Select

    End Sub

    '
    Public Sub MNU_EditDelete()
        'Cancel Current Drawing
        If (UserCancelCheck(False)) Then Exit Sub

        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                'Cut Selected Icons from Workspace AND DELETE
                Call WorkspaceDelete(True)


            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                'Remove Selected Annotations
                Call VRAnnotationDelete()

        End Select

    End Sub

    '
    Public Sub MNU_EditDuplicate()
        'Cancel Current Drawing
        If (UserCancelCheck(False)) Then Exit Sub

        '3 Step Process
        '1 - Copy Selection
        FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
        Call WorkspaceCopy()


        '2 - Cut Icons - but rubber band on plant create again
        Call PrePaste(ProcessClipStrOffsetEnum.GridSize)

    End Sub

    '
    Public Sub MNU_EditGlobalPipes()
    End Sub

    '
    Public Sub MNU_ArrangeLock()
        ' Flips the lock state between On and Off, and CheckLock then applies the new state.
        If (GetLockState() = StateEnum.Off) Then
            Call SetLockState(StateEnum.On)
        Else
            Call SetLockState(StateEnum.Off)
        End If
        Call CheckLock()
    End Sub

    '
    Public Sub PrePaste(ByVal offset As ProcessClipStrOffsetEnum)
        Dim ClipboardText As String


        'Paste As Is
        'Retrieve the clipboard text
        ClipboardText = My.Computer.Clipboard.GetText()

        ' The pre-paste object is rebuilt when it does not exist yet, or when its clip string no
        ' longer matches the clipboard text. If it still matches, with case ignored under Option
        ' Compare Text, the existing object is reused.
        If WorkspacePrePasteObject Is Nothing Then
            'Copy the previous selection
            Call WorkspacePasteCopy(FORMWorkspace.DiagramWS, ProcessClipStrOffsetEnum.none, 0)
            FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
            LastCopySelectionBounds = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Copy
            'Cut Selected Icons from Workspace - do not delete
            Call WorkspaceCut(False)
        Else
            ' A match means this clipboard content was already prepared, so nothing is rebuilt
            ' before the paste.
            If ClipboardText = WorkspacePrePasteObject.clipstring Then
                'Use clipboard information

            Else
                'The current prepaste data has to be replaced
                'Copy the previous selection
                Call WorkspacePasteCopy(FORMWorkspace.DiagramWS, ProcessClipStrOffsetEnum.none, 0)
                FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
                LastCopySelectionBounds = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Copy
                'Cut Selected Icons from Workspace - do not delete
                Call WorkspaceCut(False)
            End If
        End If

        'Now the prepaste exists on the clipboard
        'Add the prepaste item to the current workspace
        Call SetForPrePaste(True)


        'Add the PrePaste Object into the FORMWorkspace.DiagramWS
        If FORMWorkspace.DiagramWS.Document.Contains(WorkspacePrePasteObject) Then FORMWorkspace.DiagramWS.Document.Remove(WorkspacePrePasteObject)
        FORMWorkspace.DiagramWS.Document.Add(WorkspacePrePasteObject)

        ' The offset has to be set before SetPosition, because the position is derived from it;
        ' duplicate passes GridSize, while a plain paste passes the offset it was given.
        WorkspacePrePasteObject.Offset = offset
        WorkspacePrePasteObject.SetPosition()

        Call WorkspacePrePasteObject.TryPaste() 'This does the acutal paste

    End Sub


    '
    Public Sub MNU_EditPaste(ByVal offset As ProcessClipStrOffsetEnum)

        'Cancel Current Drawing
        If (UserCancelCheck(False)) Then Exit Sub

        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                ' Only the workspace pastes; the offset is passed through unchanged to PrePaste.
                PrePaste(offset)

            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW


        End Select

    End Sub

    '
    Public Sub MNU_EditRenumber()
    End Sub

    '
    Public Sub MNU_ArrangeReverse()
        'Cancel Current Drawing
        If (UserCancelCheck(False)) Then Exit Sub

        Call ReverseFlow()

    End Sub

    '
    Public Sub MNU_EditSelectAll()
        ' Select All applies only to the workspace, and the selection count shown is refreshed
        ' afterward.
        If PrimaryWindowActive <> PrimaryWindowEnum.WORKSPACE_WINDOW Then Exit Sub

        Call FORMWorkspace.DiagramWS.RENVEVIASelectAll()

        Call FORMWorkspace.UpdateSelectionCount()

    End Sub

    '
    Public Sub MNU_EditSelectJcts()
        ' SelectLegItems codes as these handlers use them: 0 objects, 1 pipes, 2 junctions, 3
        ' object ends.
        Call SelectLegItems(2)
    End Sub

    '
    Public Sub MNU_EditSelectObjects()
        Call SelectLegItems(0)
    End Sub


    '
    Public Sub MNU_EditSelectObjEnds()
        Call SelectLegItems(3)
    End Sub

    '
    Public Sub MNU_EditSelectPipes()
        Call SelectLegItems(1)
    End Sub

    '
    Public Sub MNU_EditSelectSpecial()
    End Sub

    '
    Public Sub MNU_EditUndo()
        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                ' Only the workspace has an undo action; in other windows this command does
                ' nothing.
                Call WorkspaceUndo(FORMWorkspace.DiagramWS)

            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW


        End Select

    End Sub

    '
    Public Sub MNU_Edit_SelectIcon()
        Dim SelectIconForm As IconForm
        Dim SelectedJct As CJctCommon
        Dim UserValue As System.Windows.Forms.DialogResult
        Dim IconNumber As Integer
        Dim NewRotation As System.Drawing.RotateFlipType
        Dim NewColor As Color

        ' The dialog is created before the selection check, but it is shown only when exactly one
        ' junction is selected.
        SelectIconForm = New IconForm()

        'See if more than one selected
        'All icons set to is different than setting toolbox
        If (NumberSelectedJunctions <> 1) Then Exit Sub

        'Set Initial Values for Junction Type
        'to the Selected Junction
        SelectedJct = JctObj(SelectJctArray(1))
        SelectIconForm.IconJctType = SelectedJct.JctType

        'Set the selected Jct Icon Index
        IconNumber = SelectedJct.IconIndex
        ' IconIndex -1 means the toolbox default is used. For example, if that default is 3, the
        ' form receives the string "3" as IconIdx.
        If (IconNumber = -1) Then IconNumber = ToolboxData(SelectedJct.JctType).UserDefaultIcon
        SelectIconForm.IconIdx = CStr(IconNumber)

        'Set the Selected Jct Icon Rotation into the form
        NewRotation = SelectedJct.IconRotation
        If (NewRotation < 0) Then NewRotation = CType(ToolboxData(SelectedJct.JctType).UserDefaultRotation, System.Drawing.RotateFlipType)
        SelectIconForm.IconRotation = NewRotation

        'Set the Selected Jct Color Setting
        NewColor = SelectedJct.WSLabelColor
        If (NewColor.IsEmpty) Then NewColor = ToolboxData(SelectedJct.JctType).UserDefaultColor
        SelectIconForm.IconColor = NewColor
        'Set the ToolBar Color for next time in the form
        SelectIconForm.tbColor.Color = NewColor

        'Load the Form with the images
        SelectIconForm.LoadIcons()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        UserValue = SelectIconForm.ShowDialog()

        'Make the change
        If UserValue = System.Windows.Forms.DialogResult.OK Then

            'Change the Junctions
            SelectedJct.GoJunction.Image.Image = GetJunctionIcon(CType(SelectedJct.JctType, JunctionTypeEnum), CInt(SelectIconForm.IconIdx), SelectIconForm.IconRotation, SelectIconForm.IconColor, False)
            SelectedJct.IconIndex = CInt(SelectIconForm.IconIdx)
            SelectedJct.WSLabelColor = SelectIconForm.IconColor
            SelectedJct.IconRotation = CInt(SelectIconForm.IconRotation)

        ElseIf UserValue = System.Windows.Forms.DialogResult.Yes Then
            'Set it to the default for the junction
            SelectedJct.GoJunction.Image.Image = GetJunctionIcon(CType(SelectIconForm.IconJctType, JunctionTypeEnum), _
                                                                    ToolboxData(SelectIconForm.IconJctType).UserDefaultIcon, _
                                                                    CType(ToolboxData(SelectIconForm.IconJctType).UserDefaultRotation, System.Drawing.RotateFlipType), _
                                                                    ToolboxData(SelectIconForm.IconJctType).UserDefaultColor, False)
            SelectedJct.IconIndex = -1
            SelectedJct.WSLabelColor = Color.Empty
            SelectedJct.IconRotation = -1
        End If

        SelectedJct = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    '
    Public Sub MNU_File()
        ' The recent-files list is refreshed every time the File tab opens.
        If MenuIndex <> PrimaryWindowActive Then ChangeMenus(PrimaryWindowActive)
        ' The recent files read at start-up are listed before any model is opened.
        Call Update_LastFileOnMenus()

        'Make sure the Master Draw Toolbar is disabled
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then Call SetDrawToolsToUp()

    End Sub

    '
    Public Sub MNU_FileBatch()
    End Sub

    '
    Public Sub MNU_FileBill()
    End Sub

    '
    Public Sub MNU_FileExit()
        Dim ExitQuery As Boolean
        Dim NoErrors As Boolean

        NoErrors = False
        ' Quit fills ExitQuery; True means the user chose to stay, and then Application.Exit is
        ' not called.
        Quit(ExitQuery, NoErrors)
        If (ExitQuery) Then Exit Sub

        Application.Exit()
    End Sub

    '
    Public Sub MNU_FileExport()

    End Sub

    '
    Public Sub MNU_FileExportInput()
    End Sub

    '
    Friend Sub MNU_FileExportForceFileCaesar()


    End Sub

    'EXPORT TO TRIFLEX
    Friend Sub MNU_FileExportForceFileTriflex()

    End Sub

    Public Sub MNU_GISShapefileImport()
    End Sub

    '
    Public Sub MNU_FileImport()

    End Sub

    '
    Public Sub MNU_FileMerge()

        'Call the Merge Model Routine
        Call MergeModel(FORMWorkspace.DiagramWS)

    End Sub

    '
    Public Sub MNU_FileNew()
        Dim Response As Integer
        Dim SaveCancelled As Boolean
        Dim MsgString As String
        Dim TempProjectName As String

        ' The save prompt appears only when there are unsaved changes. Cancel, or cancelling the
        ' save dialog, leaves the current project open.
        If Not ModelSavedFlag Then
            MsgString = "Save changes to '" + ProjectName + "'?"
            Response = MsgBox(MsgString, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AFTAppName)
            If Response = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf Response = MsgBoxResult.Yes Then
                Call SaveProjectDialog(SaveCancelled)
                If SaveCancelled = True Then
                    Exit Sub
                End If
            Else
                'Used to say:
                'Mark Current Scenario as Modified Because Program End
                'Current Editng Scenario cannot be continued because
                'Program Data cannot be saved befor clearing.
                ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                Call ScenarioMgr.DeleteAllUnSavedOutFiles()
            End If
        End If

        ' The recent-files list is written and shown on the menus before the model data is
        ' cleared.
        Call Write_INI_Lastfiles()
        Call Update_LastFileOnMenus()

        Call ClearModelObjects()

        'Erase the Output
        Call ClearOutputWindows(False, False, False, False, False)

        'Delete the lock file for the project
        'so that other users can get access to it.
        Try
            ' The lock file path is derived from the project path. Its attributes are set to
            ' Normal first so a read-only lock file can still be deleted, and any failure is
            ' ignored so the new project is still set up.
            TempProjectName = ProjectPathNameLocked(ProjectPathName)
            If File.Exists(TempProjectName) Then
                File.SetAttributes(TempProjectName, System.IO.FileAttributes.Normal)
                Kill(TempProjectName)
            End If
        Catch ex As Exception
            'Error
        End Try

        ' The new project is built only after the old objects, outputs and lock are cleared; the
        ' scenario control and the last workspace view are then reset to match it.
        Call InitializeProjectObjects()
        Call SetupNewProject()

        ScenarioMgrControl1.initialize()

        'Manage the graph files in the workspace
        Call FORMWorkspace.ClearLastView()

    End Sub

    '
    Public Sub MNU_FileOpenProject()
        Call OpenProjectDialog()
    End Sub


End Class
