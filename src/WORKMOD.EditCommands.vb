' Keeps the Edit and Workspace menu items' enabled state and Undo caption in line with the current
' selection counts, clipboard text and undo state, and carries out copy, cut, delete and pipe
' segmenting on the workspace diagram. Copy, cut and delete all start with BuildClipString, which
' turns the selection into a text string. That string goes to the clipboard, to
' FORMWorkspace.UndoString, or to both, and FORMWorkspace.UndoFlag records which operation it
' belongs to. UpdateEditMenus reads UndoFlag and RedoFlag back to label the Undo item, so both
' must be set before it runs. The module shares state: the selection counts and index arrays,
' WorkspacePrePasteObject, and the forms.
Option Compare Text

Imports Northwoods.Go

Partial Module WORKMOD
    Public Sub UpdateEditMenus()
        ' In EXE_Mode any error is skipped and execution moves to the next statement, so one
        ' failing menu item does not stop the rest from being updated.
        If EXE_Mode = True Then On Error Resume Next
        With FORMMDI
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    ' Duplicate is disabled when nothing of any kind is selected, or when the
                    ' pending redo is itself a duplicate.
                    If (FORMWorkspace.RedoFlag And (FORMWorkspace.UndoFlag = editEnum.EditDuplicate)) Or _
                        (NumberSelectedJunctions + NumberSelectedPipes + NumberSelectedAnnotations = 0) Then
                        FORMMenus.tb_Edit_Duplicate.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Dupl&icate")
                        FORMMenus.tb_Edit_Duplicate.Enabled = False
                        FORMMenus.tb_Workspace_Duplicate.Enabled = False
                    ElseIf (NumberSelectedJunctions + NumberSelectedPipes + NumberSelectedAnnotations > 0) Then

                        FORMMenus.tb_Edit_Duplicate.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Dupl&icate")
                        FORMMenus.tb_Edit_Duplicate.Enabled = True
                        FORMMenus.tb_Workspace_Duplicate.Enabled = True
                    Else
                        FORMMenus.tb_Edit_Duplicate.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Dupl&icate")
                        FORMMenus.tb_Edit_Duplicate.Enabled = False
                        FORMMenus.tb_Workspace_Duplicate.Enabled = False
                    End If
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    ' In the model data window, Copy is disabled only when no control was last
                    ' active; every control type found enables it.
                    If FORMInput.ActiveControlLast Is Nothing Then
                        FORMMenus.tb_Edit_Copy.Enabled = False
                    Else
                        If TypeOf FORMInput.ActiveControlLast Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                            FORMMenus.tb_Edit_Copy.Enabled = True
                        ElseIf TypeOf FORMInput.ActiveControlLast Is AFTListBox Or TypeOf FORMInput.ActiveControlLast Is AFTCheckedListBox Then
                            FORMMenus.tb_Edit_Copy.Enabled = True
                        Else
                            FORMMenus.tb_Edit_Copy.Enabled = True
                        End If
                    End If
            End Select
        End With

        ' RedoFlag True means the last edit has been undone, so the one Undo item becomes a Redo
        ' item named after the operation; for example, UndoFlag = EditCut gives "Redo Cut".
        If FORMWorkspace.RedoFlag = True Then
            Select Case FORMWorkspace.UndoFlag
                Case editEnum.EditNone, editEnum.EditCopy
                    FORMMenus.tb_Edit_Undo.Enabled = False
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo")
                Case editEnum.EditCut
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Redo Cut")
                Case editEnum.EditPasteCut, editEnum.EditPasteCopy
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Redo Paste")
                Case editEnum.EditDeleted
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Redo Delete")
                Case editEnum.EditDuplicate
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Redo Duplicate")
                ' EditGO marks a change recorded by the diagram document's own UndoManager, so the
                ' caption appends that manager's description of the redo step.
                Case editEnum.EditGO
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Redo") + " " + FORMWorkspace.DiagramWS.Document.UndoManager.RedoPresentationName
            End Select
        Else
            Select Case FORMWorkspace.UndoFlag
                ' A copy changes nothing in the model, so it is treated like no edit and leaves
                ' Undo disabled with its plain caption.
                Case editEnum.EditNone, editEnum.EditCopy
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo")
                    FORMMenus.tb_Edit_Undo.Enabled = False
                    FORMMenus.tb_Workspace_Undo.Enabled = False
                Case editEnum.EditCut
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Workspace_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo Cut")
                Case editEnum.EditPasteCut, editEnum.EditPasteCopy
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Workspace_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo Paste")
                Case editEnum.EditDeleted
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Workspace_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo Delete")
                Case editEnum.EditDuplicate
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Workspace_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo Duplicate")
                Case editEnum.EditGO
                    FORMMenus.tb_Edit_Undo.Enabled = True
                    FORMMenus.tb_Workspace_Undo.Enabled = True
                    FORMMenus.tb_Edit_Undo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Undo") + " " + FORMWorkspace.DiagramWS.Document.UndoManager.UndoPresentationName
            End Select
        End If
    End Sub

    Public Sub UpdateStaticEditMenus()
        If EXE_Mode = True Then On Error Resume Next
        With FORMMDI
            Select Case .PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    ' Paste needs text on the clipboard and a workspace window that is not
                    ' minimised.
                    If My.Computer.Clipboard.ContainsText() = False Or FORMWorkspace.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        FORMMenus.tb_Edit_Paste.Enabled = False
                        FORMMenus.tb_Workspace_Paste.Enabled = False
                    Else
                        ' Only text whose first 17 characters are "NumberOfJunctions" is accepted
                        ' as pasteable workspace data; Option Compare Text makes this check ignore
                        ' case, and any other text leaves Paste disabled.
                        If Left(Clipboard.GetText(), 17) = "NumberOfJunctions" Then
                            FORMMenus.tb_Edit_Paste.Enabled = True
                            FORMMenus.tb_Workspace_Paste.Enabled = True
                        Else
                            FORMMenus.tb_Edit_Paste.Enabled = False
                            FORMMenus.tb_Workspace_Paste.Enabled = False
                        End If
                    End If

                    ' Cut, Copy and Delete need at least one selected junction, pipe or annotation
                    ' and a visible workspace.
                    If (NumberSelectedJunctions + NumberSelectedPipes + NumberSelectedAnnotations = 0) Or (FORMWorkspace.WindowState = System.Windows.Forms.FormWindowState.Minimized) Then
                        FORMMenus.tb_Edit_Cut.Enabled = False
                        FORMMenus.tb_Workspace_Cut.Enabled = False
                        FORMMenus.tb_Edit_Copy.Enabled = False
                        FORMMenus.tb_Workspace_Copy.Enabled = False
                        FORMMenus.tb_Edit_Delete.Enabled = False
                        FORMMenus.tb_Workspace_Delete.Enabled = False
                    Else
                        FORMMenus.tb_Edit_Cut.Enabled = True
                        FORMMenus.tb_Workspace_Cut.Enabled = True
                        FORMMenus.tb_Edit_Copy.Enabled = True
                        FORMMenus.tb_Workspace_Copy.Enabled = True
                        FORMMenus.tb_Edit_Delete.Enabled = True
                        FORMMenus.tb_Workspace_Delete.Enabled = True

                    End If

                    ' Reversing direction applies to pipes, so it needs at least one selected
                    ' pipe, whatever else is selected.
                    If (NumberSelectedPipes > 0) And (FORMWorkspace.WindowState <> System.Windows.Forms.FormWindowState.Minimized) Then
                        FORMMenus.tb_Arrange_ReverseDirection.Enabled = True
                        FORMMenus.tb_Workspace_Reverse.Enabled = True
                    Else
                        FORMMenus.tb_Arrange_ReverseDirection.Enabled = False
                        FORMMenus.tb_Workspace_Reverse.Enabled = False
                    End If


                    If (NumberSelectedPipes + NumberSelectedJunctions + NumberSelectedAnnotations > 0) And (FORMWorkspace.WindowState <> System.Windows.Forms.FormWindowState.Minimized) Then
                        FORMMenus.tb_Arrange_lock.Enabled = True
                        FORMMenus.tb_Workspace_lock.Enabled = True
                        FORMMenus.tb_Edit_specialconditions.Enabled = True
                        FORMMenus.tb_Workspace_spec_cond.Enabled = True
                    Else
                        FORMMenus.tb_Arrange_lock.Enabled = False
                        FORMMenus.tb_Workspace_lock.Enabled = False
                        FORMMenus.tb_Edit_specialconditions.Enabled = False
                        FORMMenus.tb_Workspace_spec_cond.Enabled = False
                    End If

                    ' The Segments submenu is enabled only when the selection is pipes alone; for
                    ' example, 2 pipes and 1 junction disable it.
                    If (NumberSelectedPipes >= 1) And (NumberSelectedJunctions = 0) And (NumberSelectedAnnotations = 0) Then
                        FORMMenus.ts_sm_Arrange_Segments.Enabled = True
                    Else
                        FORMMenus.ts_sm_Arrange_Segments.Enabled = False
                    End If

                    ' This block overrides the settings made above, so it must stay after them.
                    If DemoType = 3 Then   'Disable icons for PSIMDEMO
                        FORMMenus.tb_Edit_Cut.Enabled = False
                        FORMMenus.tb_Edit_Copy.Enabled = False
                        FORMMenus.tb_Edit_Paste.Enabled = False
                        FORMMenus.tb_Edit_Delete.Enabled = False
                        FORMMenus.tb_Edit_Duplicate.Enabled = False
                        FORMMenus.tb_Edit_DuplicateSpecial.Enabled = False
                    End If

                ' No static items are changed while the model data window is active.
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The sign of Action picks the operation for every selected pipe: 0 removes all segments, a
    ''' positive value inserts a point (or a corner point when corner is not None), and a negative
    ''' value removes segment Abs(Action); for example, -2 removes segment 2.
    ''' </summary>
    Public Sub SegmentPipes(ByRef Action As Integer, ByVal vw As GoView, ByVal corner As SegmentCornerEnum)

        Dim i As Integer
        Dim PipeIndex As Integer

        ' SelectPipeArray is read 1-based, from entry 1 to NumberSelectedPipes.
        For i = 1 To NumberSelectedPipes
            PipeIndex = SelectPipeArray(i)

            If Action = 0 Then
                PipeObj(PipeIndex).GoPipe.RemoveSegmentsAll(vw)
            End If

            If Action > 0 Then
                If corner = SegmentCornerEnum.None Then
                    PipeObj(PipeIndex).GoPipe.InsertPoint(Action, vw)
                Else
                    PipeObj(PipeIndex).GoPipe.InsertCornerPoint(vw, corner, 0)
                End If
            End If

            If Action < 0 Then
                PipeObj(PipeIndex).GoPipe.RemoveSegment(Math.Abs(Action), vw)
            End If
            ' After the geometry changes, the pipe is snapped to the grid and its selection
            ' handles are rebuilt so they match the new points.
            PipeObj(PipeIndex).GoPipe.AFTSnapToGrid(vw)
            PipeObj(PipeIndex).GoPipe.RealLink.AddSelectionHandles(vw.Selection, PipeObj(PipeIndex).GoPipe)
            ' The label goes back to its default location and is refreshed, since its old
            ' placement was set for the old path.
            PipeObj(PipeIndex).WSLabelDefaultLocation = True
            PipeObj(PipeIndex).UpdateLabel(True)
        Next i

    End Sub

    ''' <summary>
    ''' Shows the checklist as a modal dialog, then clears the undo state so the next menu update
    ''' shows a disabled Undo.
    ''' </summary>
    Public Sub ViewChecklist()

        Dim ChkList As New CheckListForm
        ChkList.ShowDialog()
        FORMWorkspace.UndoFlag = editEnum.EditNone

    End Sub
    ''' <summary>
    ''' A previous pre-paste object that is still in the diagram document is removed and released
    ''' before a new one is built from the current selection; the new object keeps the clip string.
    ''' </summary>
    Public Sub SetupPrePaste(ByVal clipstring As String)
        If WorkspacePrePasteObject Is Nothing Then
        Else
            If FORMWorkspace.DiagramWS.Document.Contains(WorkspacePrePasteObject) Then
                FORMWorkspace.DiagramWS.Document.Remove(WorkspacePrePasteObject)
                WorkspacePrePasteObject = Nothing
            End If
        End If
        WorkspacePrePasteObject = New WorkspacePrePaste(FORMWorkspace.DiagramWS.Selection)
        WorkspacePrePasteObject.clipstring = clipstring
    End Sub

    ''' <summary>
    ''' Builds the clip string; if that fails, the cursor is restored and the clipboard and undo
    ''' state stay untouched.
    ''' </summary>
    Public Sub WorkspaceCopy()
        Dim clipstring As String
        Dim errnumber As Integer

        Cursor.Current = Cursors.WaitCursor
        BuildClipString(clipstring, errnumber)
        If errnumber <> 0 Then
            clipstring = ""
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' From here on, errors in EXE_Mode are skipped, so a clipboard failure does not stop the
        ' undo state from being set.
        If EXE_Mode = True Then On Error Resume Next
        'conveyor workspace object
        SetupPrePaste(clipstring)

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(clipstring)

        ' Setting UndoFlag to EditCopy makes UpdateEditMenus treat the copy as nothing to undo.
        FORMWorkspace.UndoString = clipstring ' This will be the redo string
        FORMWorkspace.UndoFlag = editEnum.EditCopy
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Puts the selection on the clipboard and into a pre-paste object, then deletes it through
    ''' WorkspaceDelete.
    ''' </summary>
    Public Sub WorkspaceCut(Optional ByVal prompt As Boolean = True)
        Dim clipstring As String
        Dim errnumber As Integer
        Cursor.Current = Cursors.WaitCursor

        'export the data
        BuildClipString(clipstring, errnumber)
        If errnumber <> 0 Then
            clipstring = ""
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(clipstring)

        SetupPrePaste(clipstring)

        FORMWorkspace.UndoString = clipstring

        ' WorkspaceDelete sets UndoFlag to EditDeleted, so the EditCut assignment below must come
        ' after this call or Undo would read "Undo Delete".
        WorkspaceDelete(prompt)

        FORMWorkspace.UndoFlag = editEnum.EditCut

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Records the selection as an undo string, then deletes the selected junctions and pipes. If
    ''' recording fails, the user may be offered a delete without undo.
    ''' </summary>
    Public Sub WorkspaceDelete(Optional ByVal Prompt As Boolean = True)
        Dim CommandStr As String
        Dim errnumber As Integer
        Dim i As Integer
        Dim deletecount As Integer
        Dim response As Integer
        Dim index As Integer
        Dim oldcursor As Cursor

        oldcursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)

        ClearOutputWindows(False)

        ' The index arrays are sorted ascending so that the loops below visit each selected index
        ' from highest to lowest.
        Sort_Integer_Array(SelectJctArray, NumberSelectedJunctions)
        Sort_Integer_Array(SelectPipeArray, NumberSelectedPipes)
        Sort_Integer_Array(SelectAnnotationArray, NumberSelectedAnnotations)

        'export data
        BuildClipString(CommandStr, errnumber)
        ' If building the string fails, control jumps to RestorePoint, which clears the undo state
        ' before anything is deleted.
        If errnumber <> 0 Then GoTo RestorePoint

        FORMWorkspace.UndoString = CommandStr
        FORMWorkspace.UndoFlag = editEnum.EditDeleted
        ' RedoFlag is set False so the Undo item reads "Undo Delete" rather than a Redo caption.
        FORMWorkspace.RedoFlag = False

' RestorePoint jumps back here when the user accepts a delete without undo; on that path
' UndoString is empty and UndoFlag is EditNone.
ContinueDelete:
        'Note changes here may occur for both delete
        'and CutToClipboard operations

        'delete selected junctions
        If NumberSelectedJunctions > 0 Then
            ' Junctions are deleted before pipes.
            For i = NumberSelectedJunctions To 1 Step -1
                index = SelectJctArray(i)
                ' deletecount is handed to each delete call and tested afterwards to decide
                ' whether the model status is changed.
                SwitchAndDelJct(index, deletecount)
            Next i
        End If

        'delete selected pipes
        If NumberSelectedPipes > 0 Then
            For i = NumberSelectedPipes To 1 Step -1
                index = SelectPipeArray(i)
                SwitchAndDelPipe(index, deletecount)
            Next i
        End If

        ' The diagram selection and the module's selection state are cleared once the objects are
        ' gone.
        FORMWorkspace.DiagramWS.Selection.Clear()
        NoItemsSelected()
        ' Auto-connection of all objects runs only while the Show Object Status toggle is pressed.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then AutoConnectAll(True)

        'set model status if objects deleted
        If deletecount Then SetModelStatus(False, False, True)

        Call ModelChangeEffect(-1)

        ' Refreshes the Undo caption from the flags set above: "Undo Delete" normally, or a
        ' disabled Undo after the no-undo path.
        UpdateEditMenus()
        Cursor.Current = oldcursor

        ' Keeps the normal path from falling into RestorePoint.
        Exit Sub

RestorePoint:
        CommandStr = ""
        FORMWorkspace.UndoString = ""
        FORMWorkspace.UndoFlag = editEnum.EditNone

        Cursor.Current = Cursors.Default
        ' Error 14 gets a Yes/No choice: Yes deletes without undo information, and No leaves the
        ' model unchanged with undo cleared. Any other error is only reported, and nothing is
        ' deleted.
        If errnumber = 14 Then
            'operation aborted, exceeds available memory
            CommandStr = "Information to undo the delete operation exceeds available memory. Continue"
            CommandStr = CommandStr & " without undo?"
            response = MsgBox(CommandStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo, AFTAppName)
            'can to continue without undo information
            If response = MsgBoxResult.Yes Then GoTo ContinueDelete

        Else
            CommandStr = "The following error occurred performing this operation:" & vbCrLf & vbCrLf
            CommandStr = CommandStr & Space(6) & ErrorToString(errnumber)
            response = MsgBox(CommandStr, MsgBoxStyle.Information, AFTAppName)
        End If
    End Sub
End Module
