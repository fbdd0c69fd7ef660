' Restores, re-creates or removes groups of junctions and pipes on the diagram workspace. Those
' objects live in global arrays indexed from 1 to MaxJctIndex and MaxPipeIndex. Each restoring
' routine records the current maximum indexes and rebuilds objects from a text payload (clipboard
' text or FORMWorkspace.UndoString) through ProcessClipStr. It then treats every index above the
' recorded maximum as new: it selects the object, refreshes its labels and rebuilds the selection
' arrays. WorkspaceUndo dispatches on FORMWorkspace.UndoFlag and flips FORMWorkspace.RedoFlag, so
' each edit routine must leave UndoFlag naming the edit that the next undo or redo call should act
' on. View settings, byte combining, INI checks, locking and raw-data key remapping on merge sit
' alongside.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Graphics
Imports Microsoft.VisualBasic
Imports DevExpress
Imports C1.C1Command
Imports DevExpress.XtraCharts
Imports System.Drawing.Printing


Imports C1.C1List

Partial Module WORKMOD

    ''' <summary>
    ''' Rebuilds objects from the clipboard text and leaves exactly the new objects selected, with
    ''' UndoFlag set so that WorkspaceUndo can remove them again or re-run this paste as a redo.
    ''' </summary>
    Public Sub WorkspacePasteCut(wrkspace As RENVEVIADiagram, offset As ProcessClipStrOffsetEnum, increment As Integer) ' Increment parameter not used here

        Dim ClipStr As String
        Dim errorflag As Integer
        Dim testheight, testwidth, minx, miny, maxx, maxy As Single ' Used to test whether user is trying to load a file off the workspace edge.
        Dim jctbegin, pipebegin, jctend, pipeend As Integer
        Dim deltax, deltay As Single
        Dim NumJctSelect(), NumPipeSelect() As Integer
        Dim firstjct, lastjct, firstpipe, lastpipe, stepjct, steppipe As Integer
        Dim J, P As Integer
        Dim h, w As Single
        Dim ShowNomsState As Boolean
        Dim UpdatePercentOpenedOnCopy As Single
        Dim DummyBoo As Boolean
        Dim sml As Single
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ShowNomsState = False
        ' ShowNomsState is False here, and it is passed as the first argument when the output
        ' windows are cleared before the paste.
        GRAPHICS.ClearOutputWindows(ShowNomsState, True, False, False, False)


        ' Records the highest junction and pipe indexes before the paste; everything after
        ' ProcessClipStr that sits above these is taken to be pasted.
        jctbegin = GlobalMod.MaxJctIndex
        pipebegin = GlobalMod.MaxPipeIndex
        ' Clears the existing selection first, so that after the loops below only pasted objects
        ' are selected, which WorkspaceUndoPaste relies on when it deletes the selection.
        Call NoItemsSelected(False)
        ' Both tag registers are cleaned against the pre-paste object set, before ProcessClipStr
        ' adds anything.
        COMPDATA.PipeTagRegister.CleanUpDeletedTags(True)
        COMPDATA.JctTagRegister.CleanUpDeletedTags(True)

        'Get data from the Windows clipboard
        ClipStr = My.Computer.Clipboard.GetText() 'Clipboard.GetText holds all data

        ' ProcessClipStr reports failure by setting errorflag to -1; no other value is treated as
        ' an error here.
        ProcessClipStr(ClipStr, errorflag, wrkspace, offset)

        'Set program behaviours based on the new objects

        If errorflag = -1 Then
            ' On failure the undo state is dropped and the clipboard is emptied, so the same
            ' payload cannot be pasted or redone from the clipboard again.
            GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone
            My.Computer.Clipboard.Clear()
            Exit Sub
        End If
        ' Example: jctbegin 10 and MaxJctIndex 13 give an array of bounds 0 to 3, with slots 1 to
        ' 3 holding junctions 11, 12 and 13, each marked Selected.
        If GlobalMod.MaxJctIndex > jctbegin Then
            ReDim NumJctSelect(GlobalMod.MaxJctIndex - jctbegin)
            For J = 1 To GlobalMod.MaxJctIndex - jctbegin
                GlobalMod.JctObj(J + jctbegin).Selected = True
                NumJctSelect(J) = J + jctbegin
            Next J
        End If
        If GlobalMod.MaxPipeIndex > pipebegin Then
            ReDim NumPipeSelect(GlobalMod.MaxPipeIndex - pipebegin)
            For P = 1 To GlobalMod.MaxPipeIndex - pipebegin
                GlobalMod.PipeObj(P + pipebegin).Selected = True
                NumPipeSelect(P) = P + pipebegin
            Next P
        End If

        If deltax + minx < 0 Then  'Make sure file will load on the workspace
            deltax = -minx
        Else
            If deltax + maxx > w Then
                deltax = w - maxx
            End If
        End If

        If deltay + miny < 0 Then
            deltay = -miny
        Else
            If deltay + maxy > h Then
                deltay = h - maxy
            End If
        End If

        ' Labels are refreshed only for the pasted junctions, from jctbegin + 1 up to the new
        ' maximum.
        If GlobalMod.MaxJctIndex > jctbegin Then
            firstjct = jctbegin + 1
            For J = firstjct To GlobalMod.MaxJctIndex
                GlobalMod.JctObj(J).UpdateJctLabel(True)

                UpdateObjectLabel(GlobalMod.JctObj(J).GoJunction)
            Next J
        End If

        If (GlobalMod.MaxPipeIndex > pipebegin) Then
            firstpipe = pipebegin + 1
            For P = firstpipe To GlobalMod.MaxPipeIndex
                With GlobalMod.PipeObj(P)
                    .UpdateLabel(True)
                End With
            Next P
        End If


        ' Rebuilds the selection arrays and counts from the Selected flags set above; the
        ' single-pipe check at the end reads those counts.
        Call SetSelectedArrays()


        ' EditPasteCut routes the next undo to WorkspaceUndoPaste, and a later redo back into this
        ' routine with no offset.
        GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditPasteCut


        ' Connections are recalculated only while the object status toolbar button is pressed.
        If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            COMPDATA.AutoConnectAll(True)
        End If

        COMPDATA.ModelChangeEffect(-1, False, False)
        SolveMod.SetModelStatus(False, False, True)

        ' Pipe handles appear only when the selection is one pipe and nothing else.
        If GlobalMod.NumberSelectedPipes = 1 And GlobalMod.NumberSelectedJunctions = 0 And GlobalMod.NumberSelectedAnnotations = 0 Then
            Call ShowPipeHandles(GlobalMod.SelectPipeArray(1))
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub



    ''' <summary>
    ''' Applies a WorkspaceInfo to the view: grid size and snapping, colours, font, grid lines,
    ''' label and image refresh, and the pipe draw style chosen from WorkspacePref.PipeDrawMode.
    ''' </summary>
    Public Sub UpdateViewSettings(Settings As COMPDATA.WorkspaceInfo, Vw As RENVEVIADiagram, Optional ByVal old_WorkPref As COMPDATA.WorkspaceInfo = Nothing, Optional ByVal UpdateImages As Boolean = True)

        Dim gridchanged As Boolean = False
        Dim i As Integer
        Dim J As Integer

        ' GridSizeIndex 1, 2 and 3 give square cells of 8, 32 and 64; any other index leaves the
        ' cell size as it is. A change to 32 or 64 sets gridchanged, which causes a re-snap below
        ' when snapping was already on.
        Select Case Settings.GridSizeIndex
            Case 1
                If Vw.GridCellSize.Width <> 8 Then 'Changed to Small grid
                    Vw.GridCellSize = New SizeF(8, 8)
                End If
            Case 2
                If Vw.GridCellSize.Width <> 32 Then
                    gridchanged = True
                    Vw.GridCellSize = New SizeF(32, 32)
                End If
            Case 3
                If Vw.GridCellSize.Width <> 64 Then 'Large 
                    gridchanged = True
                    Vw.GridCellSize = New SizeF(64, 64)
                End If
        End Select

        'At this point, SnapToGrid is: -1 if setting user wants to turn on snapping (even though objects may already be snapped);
        '0 if setting user wants to turn off snapping.

        If WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric Then
            Settings.SnapToGrid = -1

            Call SnapAllPipeAndJunctions(True, False)

        Else ''not isometric - orthogonal or line
            If Settings.SnapToGrid Then
                ' GridSnapDrag already set to After means snapping was on, so objects are
                ' re-snapped only if the cell size changed.
                If Vw.GridSnapDrag = Northwoods.Go.GoViewSnapStyle.After Then
                    If gridchanged Then
                        Call SnapAllPipeAndJunctions(True, False)
                    End If

                Else 'turning on from off
                    Vw.GridSnapDrag = Northwoods.Go.GoViewSnapStyle.After
                    Call SnapAllPipeAndJunctions(True, False)

                End If
            Else 'turning off snap to grid
                Vw.GridSnapDrag = Northwoods.Go.GoViewSnapStyle.None
            End If
        End If



        Vw.RENVEVIAGridLineColor = Settings.GridColor

        Vw.Font = Settings.Font

        If Settings.ShowGrid = False Then
            Vw.GridStyle = Northwoods.Go.GoViewGridStyle.None
        Else
            Vw.GridStyle = Northwoods.Go.GoViewGridStyle.Line
            ' Every second grid line is drawn as a major line of width 2.
            Vw.GridMajorLineWidth = 2
            Vw.GridMajorLineFrequency = New System.Drawing.Size(2, 2)

            Select Case Settings.GridLineStyle
                Case 0 'solid   
                Case 1 'Dash
                Case 2 'dot
                Case 3 'dash dot
                Case 4 'dash dot dot
            End Select
            ' The style index is assigned without conversion, which Option Strict Off allows; the
            ' case labels above give its order, 0 solid to 4 dash dot dot.
            Vw.GridLineDashStyle = Settings.GridLineStyle
            Vw.GridMajorLineDashStyle = Settings.GridLineStyle
        End If
        GlobalMod.FORMWorkspace.DiagramWS.Font = New Font(WorkspacePref.Font, WorkspacePref.Font.Style)
        Call UpdateAllPipeLabels()

        For i = 1 To GlobalMod.PipeObj.GetUpperBound(0) - 1
            UpdateObjectLabel(GlobalMod.PipeObj(i).GoPipe)
        Next

        For J = 1 To GlobalMod.MaxJctIndex
            ' Only junctions whose ImageSize is -1 have their image size recomputed.
            If GlobalMod.JctObj(J).ImageSize = -1 Then


                GlobalMod.JctObj(J).UpdateJctImageSize()
            End If
        Next

        For J = 1 To GlobalMod.MaxJctIndex
            GlobalMod.JctObj(J).UpdateJctLabel(True)
        Next

        For i = 1 To GlobalMod.MaxPipeIndex
            GlobalMod.PipeObj(i).UpdateLabel(True)
        Next


        ' Any draw mode other than Orthogonal or Isometric falls back to the Line style.
        If WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal Then
            Vw.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Orthogonal
        ElseIf WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric Then
            Vw.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric
        Else
            Vw.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Line
        End If

        ' UpdateImages defaults to True, so junction images are refreshed unless the caller opts
        ' out.
        If UpdateImages Then
            UpdateJctImages()
        End If


    End Sub


    ''' <summary>
    ''' Toggles between undo and redo of the last edit. RedoFlag False means the edit stands and is
    ''' undone; True means it was undone and is redone. The flag is flipped after either branch.
    ''' </summary>
    Public Sub WorkspaceUndo(wrkspace As RENVEVIADiagram)

        Dim Cancel As Boolean

        ' Errors are suppressed only in EXE_Mode; otherwise they propagate to the caller.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        Cancel = False
        ' UserCancelCheck may set Cancel, in which case neither undo nor redo runs and both flags
        ' stay unchanged.
        Call UserCancelCheck(Cancel)

        If Cancel Then
            Exit Sub        'User has canceled all actions
        End If

        If GlobalMod.FORMWorkspace.RedoFlag = False Then
            Select Case GlobalMod.FORMWorkspace.UndoFlag

                Case editEnum.EditCut
                    Call WorkspaceUndoCut(GlobalMod.FORMWorkspace.DiagramWS)

                Case editEnum.EditPasteCopy, editEnum.EditPasteCut
                    Call WorkspaceUndoPaste()

                Case editEnum.EditDeleted
                    Call WorkspaceUndoDelete(GlobalMod.FORMWorkspace.DiagramWS)

                Case editEnum.EditDuplicate
                    Call WorkspaceUndoDup()

                ' EditGO edits were made through the diagram itself, so they are undone by the
                ' diagram's own undo manager.
                Case editEnum.EditGO
                    GlobalMod.FORMWorkspace.DiagramWS.Undo()

            End Select

            GlobalMod.FORMWorkspace.RedoFlag = True
        Else 'Redo an already Undone operation

            Select Case GlobalMod.FORMWorkspace.UndoFlag
                Case editEnum.EditCut
                    Call WorkspaceCut(True)

                Case editEnum.EditPasteCut
                    ' Redo of a paste re-reads whatever is on the clipboard at that moment, with
                    ' no offset.
                    Call WorkspacePasteCut(wrkspace, ProcessClipStrOffsetEnum.none, 0)

                Case editEnum.EditPasteCopy
                    Call WorkspacePasteCopy(wrkspace, ProcessClipStrOffsetEnum.none, 0)

                Case editEnum.EditDeleted

                    Call WorkspaceDelete(True)

                Case editEnum.EditDuplicate

                    ' Redo of a duplicate rebuilds the objects from UndoString through
                    ' WorkspaceUndoDelete. That routine leaves UndoFlag at EditDeleted, so the
                    ' flag is put back to EditDuplicate.
                    Call WorkspaceUndoDelete(wrkspace)

                    GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditDuplicate

                Case editEnum.EditGO


                    ' When the diagram's next redo is named as an insert, the diagram redo is
                    ' followed by rebuilding objects from UndoString. That leaves UndoFlag at
                    ' EditDeleted.
                    If GlobalMod.FORMWorkspace.DiagramWS.Document.UndoManager.RedoPresentationName.StartsWith("Insert") Then
                        'NOTE: This is a kludge which assumes TYPE is redoing a pipe insert
                        'which will involve the redo of change in start and end junctions as well as the
                        GlobalMod.FORMWorkspace.DiagramWS.Redo()
                        Call WorkspaceUndoDelete(wrkspace)
                    Else
                        GlobalMod.FORMWorkspace.DiagramWS.Redo()
                    End If
            End Select
            ' Back to the undone-not-pending state, so the next call undoes again.
            GlobalMod.FORMWorkspace.RedoFlag = False
        End If

        Call UpdateEditMenus()

    End Sub

    ''' <summary>
    ''' Puts cut objects back from the clipboard text. On success it empties the clipboard and
    ''' UndoString and keeps UndoFlag at EditCut, so a redo repeats the cut through
    ''' WorkspaceCut(True).
    ''' </summary>
    Private Sub WorkspaceUndoCut(wrkspace As RENVEVIADiagram)
        Dim ClipStr As String
        Dim ClipFormat, errorflag As Integer
        Dim errstr As String
        Dim jctend, pipeend As Integer
        Dim J, P As Integer
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        jctend = GlobalMod.MaxJctIndex
        pipeend = GlobalMod.MaxPipeIndex

        'Get data from the Windows clipboard
        ClipStr = My.Computer.Clipboard.GetText() 'Clipboard.GetText holds all data

        ProcessClipStr(ClipStr, errorflag, wrkspace, ProcessClipStrOffsetEnum.none)

        ' A bad payload clears both undo flags and the clipboard, and tells the user that the cut
        ' cannot be undone.
        If errorflag = -1 Then
            GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditNone
            GlobalMod.FORMWorkspace.RedoFlag = False
            My.Computer.Clipboard.Clear()
            errstr = "Could not undo cut operation. Data on clipboard is in error."
            MsgBox(errstr, MsgBoxStyle.Information, AFTAppName)
            Exit Sub
        End If

        My.Computer.Clipboard.Clear()
        ' UndoString is set to a single space once the cut objects are back.
        GlobalMod.FORMWorkspace.UndoString = " "

        GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditCut

        If GlobalMod.MaxJctIndex > jctend Then
            For J = jctend + 1 To GlobalMod.MaxJctIndex

                ClipFormat = GlobalMod.JctObj(J).ImageIndex
                GlobalMod.JctObj(J).Selected = True
                GlobalMod.JctObj(J).UpdateJctLabel(True)
                UpdateObjectLabel(GlobalMod.JctObj(J).GoJunction)
                ' Each restored junction and pipe is passed to its change-effect routine with
                ' True.
                JctChangeEffect(J, True)

            Next J
        End If

        If GlobalMod.MaxPipeIndex > pipeend Then
            For P = pipeend + 1 To GlobalMod.MaxPipeIndex
                GlobalMod.PipeObj(P).Selected = True
                GlobalMod.PipeObj(P).UpdateLabel(True)
                PipeChangeEffect(P, True)

            Next P
        End If

        ' For objects that existed before the restore (indexes up to jctend and pipeend), the undo
        ' arrays are passed with their current Defined and NumberOfPipes values to
        ' CommonNumbers.SwapIntegers. This happens only when ForceUpdateConnections is set and the
        ' status button is pressed.
        If WorkspacePref.ForceUpdateConnections = True Then

            If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
                For J = 1 To jctend
                    CommonNumbers.SwapIntegers(COMPDATA.JctDefineUndoArray(J), CInt(GlobalMod.JctObj(J).Defined))
                    CommonNumbers.SwapIntegers(COMPDATA.JctConnectNumberUndoArray(J), GlobalMod.JctObj(J).NumberOfPipes)
                Next J
                For P = 1 To pipeend
                    CommonNumbers.SwapIntegers(COMPDATA.PipeDefineUndoArray(P), CInt(GlobalMod.PipeObj(P).Defined))
                Next P
            End If

        End If

        Call SetSelectedArrays()

        If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            COMPDATA.AutoConnectAll(True)
        End If

        If GlobalMod.NumberSelectedPipes = 1 And GlobalMod.NumberSelectedJunctions = 0 And GlobalMod.NumberSelectedAnnotations = 0 Then
            Call ShowPipeHandles(GlobalMod.SelectPipeArray(1))
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds deleted objects from UndoString rather than the clipboard. It also reconnects each
    ''' restored object and sets its solver connection indexes, which WorkspaceUndoCut does not do.
    ''' </summary>
    Private Sub WorkspaceUndoDelete(wrkspace As RENVEVIADiagram)

        Dim ClipStr As String
        Dim ClipFormat, errorflag As Integer
        Dim errstr As String
        Dim jctstart, pipestart As Integer
        Dim J, P As Integer

        If EXE_Mode = True Then
            On Error Resume Next
        End If


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        jctstart = GlobalMod.MaxJctIndex
        pipestart = GlobalMod.MaxPipeIndex

        NoItemsSelected(False)

        'Recover data from string

        ClipStr = GlobalMod.FORMWorkspace.UndoString

        ' UndoString is passed straight to ProcessClipStr. The copy taken just before is written
        ' back afterwards, so UndoString keeps the same payload for a later redo whatever
        ' ProcessClipStr does with its argument.
        ProcessClipStr(GlobalMod.FORMWorkspace.UndoString, errorflag, wrkspace, ProcessClipStrOffsetEnum.none)

        GlobalMod.FORMWorkspace.UndoString = ClipStr

        ' On failure only UndoFlag is cleared and the user is told; RedoFlag is left as it was.
        If errorflag = -1 Then
            GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditNone
            errstr = "Could not undo delete operation."
            MsgBox(errstr, MsgBoxStyle.Information, AFTAppName)
            Exit Sub
        Else

            If GlobalMod.MaxJctIndex > jctstart Then

                For J = jctstart + 1 To GlobalMod.MaxJctIndex

                    ClipFormat = GlobalMod.JctObj(J).ImageIndex
                    GlobalMod.JctObj(J).Selected = True
                    GlobalMod.JctObj(J).UpdateJctLabel(True)
                    ' Restored objects reconnect to their neighbours and get solver connection
                    ' indexes before their change effects run.
                    GlobalMod.JctObj(J).SetConnectedPipes(False)
                    SetSolverObjConnectionIndexes(COMPDATA.objtypesEnum.objtypeJct, J)
                    UpdateObjectLabel(GlobalMod.JctObj(J).GoJunction)
                    JctChangeEffect(J, True)

                Next J
            End If

            If GlobalMod.MaxPipeIndex > pipestart Then

                For P = pipestart + 1 To GlobalMod.MaxPipeIndex
                    GlobalMod.PipeObj(P).Selected = True

                    GlobalMod.PipeObj(P).UpdateLabel(True)
                    GlobalMod.PipeObj(P).SetConnectedJcts(False)
                    SetSolverObjConnectionIndexes(COMPDATA.objtypesEnum.objtypePipe, P)
                    PipeChangeEffect(P, True)

                Next P
            End If

            ' EditDeleted is set here even when WorkspaceUndo called this routine for a duplicate
            ' or insert redo; the duplicate path overwrites it afterwards.
            GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditDeleted
            If WorkspacePref.ForceUpdateConnections = True Then

                If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
                    For J = 1 To jctstart
                        CommonNumbers.SwapIntegers(COMPDATA.JctDefineUndoArray(J), CInt(GlobalMod.JctObj(J).Defined))
                        CommonNumbers.SwapIntegers(COMPDATA.JctConnectNumberUndoArray(J), GlobalMod.JctObj(J).NumberOfPipes)
                    Next J
                    For P = 1 To pipestart
                        CommonNumbers.SwapIntegers(COMPDATA.PipeDefineUndoArray(P), CInt(GlobalMod.PipeObj(P).Defined))
                    Next P
                End If

            End If

            SetSelectedArrays()

            ' Here connections are recalculated when the model is ready, not when the status
            ' button is pressed.
            If GlobalMod.FORMMDI.ModelReady Then
                COMPDATA.AutoConnectAll(True)
            End If

            Call UpdateEditMenus()

            If GlobalMod.NumberSelectedPipes = 1 And GlobalMod.NumberSelectedJunctions = 0 And GlobalMod.NumberSelectedAnnotations = 0 Then
                Call ShowPipeHandles(GlobalMod.SelectPipeArray(1))
            End If

        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Undoes a duplicate by deleting the selection as an undo of a paste would. It then restores
    ''' UndoString and sets UndoFlag to EditDuplicate, so a redo can rebuild the duplicates from
    ''' that string.
    ''' </summary>
    Private Sub WorkspaceUndoDup()


        If EXE_Mode = True Then
            On Error Resume Next
        End If

        ' UndoString is saved before WorkspaceUndoPaste runs and is written back afterwards.
        Dim tmpClipStr As String = GlobalMod.FORMWorkspace.UndoString

        Call WorkspaceUndoPaste()

        GlobalMod.FORMWorkspace.UndoFlag = GlobalMod.editEnum.EditDuplicate
        GlobalMod.FORMWorkspace.UndoString = tmpClipStr
        GlobalMod.FORMWorkspace.RedoFlag = True

    End Sub


    Public Sub DrawArrow_DEAD(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single,
                            g As System.Drawing.Graphics, ByRef ArrowSize As Single)

    End Sub

    ''' <summary>
    ''' True only when the pipe's link shape bounds are smaller than one grid cell in both
    ''' directions. With 32 by 32 cells, bounds of 20 by 10 give True, while 20 by 40 give False.
    ''' </summary>
    Public Function PipeSegmentTooSmall(ByRef PipeIndex As Integer) As Boolean

        Dim rect As System.Drawing.RectangleF
        With GlobalMod.PipeObj(PipeIndex)
            rect = CType(.GoPipe.RealLink, Northwoods.Go.GoShape).Bounds
            If rect.Width < GlobalMod.FORMWorkspace.DiagramWS.Grid.CellSize.Width And CType(.GoPipe.RealLink, Northwoods.Go.GoShape).Bounds.Height < GlobalMod.FORMWorkspace.DiagramWS.Grid.CellSize.Height Then
                PipeSegmentTooSmall = True
            Else
                PipeSegmentTooSmall = False
            End If
        End With
    End Function


    ''' <summary>
    ''' Undoes a paste or duplicate by deleting every currently selected junction and then every
    ''' selected pipe. This relies on the pasted objects still being the selection, as the paste and
    ''' restore routines leave them.
    ''' </summary>
    Private Sub WorkspaceUndoPaste()
        Dim J, P As Integer
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim NumberLastJct As Integer
        Dim NumberLastPipe As Integer
        Dim jj As Integer
        Dim tempOldPastCut As editEnum
        Dim throwaway As Integer
        Dim DummyBoo As Boolean

        If GlobalMod.NumberSelectedJunctions > 0 Then
            For jj = GlobalMod.NumberSelectedJunctions To 1 Step -1
                Call SwitchAndDelJct(GlobalMod.SelectJctArray(jj), throwaway, False, True)
            Next jj
        End If

        If GlobalMod.NumberSelectedPipes > 0 Then
            For jj = GlobalMod.NumberSelectedPipes To 1 Step -1
                Call SwitchAndDelPipe(GlobalMod.SelectPipeArray(jj), throwaway, True)
            Next jj
        End If
        ' UndoFlag is saved after the deletions and written back at the end, so the calls in
        ' between do not change which edit the next redo repeats.
        tempOldPastCut = GlobalMod.FORMWorkspace.UndoFlag

        DummyBoo = False

        Call NoItemsSelected(DummyBoo)

        ' Unlike the restore routines, this pass covers all objects remaining after the deletions.
        If WorkspacePref.ForceUpdateConnections = True Then

            If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
                For J = 1 To GlobalMod.MaxJctIndex
                    CommonNumbers.SwapIntegers(COMPDATA.JctDefineUndoArray(J), CInt(GlobalMod.JctObj(J).Defined))
                    CommonNumbers.SwapIntegers(COMPDATA.JctConnectNumberUndoArray(J), GlobalMod.JctObj(J).NumberOfPipes)
                Next J
                For P = 1 To GlobalMod.MaxPipeIndex
                    CommonNumbers.SwapIntegers(COMPDATA.PipeDefineUndoArray(P), CInt(GlobalMod.PipeObj(P).Defined))
                Next P
            End If
        End If

        If GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            COMPDATA.AutoConnectAll(True)
        End If

        GlobalMod.FORMWorkspace.UndoFlag = tempOldPastCut
        ' Marks the edit as undone, so the next WorkspaceUndo call takes the redo branch.
        GlobalMod.FORMWorkspace.RedoFlag = True
        Call UpdateEditMenus()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
    End Sub


    ''' <summary>
    ''' Combines two bytes big-endian: Hi 1 and Lo 2 give 1 * 256 + 2 = 258.
    ''' </summary>
    Public Function Add2Bytes(ByRef Hi As Byte, ByRef Lo As Byte) As Integer

        Add2Bytes = Hi * 256 + Lo
    End Function

    ''' <summary>
    ''' Combines four bytes big-endian into an Integer: 0, 1, 0, 2 give 65536 + 2 = 65538. A HiHi of
    ''' 128 or more exceeds the Integer range.
    ''' </summary>
    Public Function Add4Bytes(ByRef HiHi As Byte, ByRef HiLo As Byte, ByRef LoHi As Byte, ByRef LoLo As Byte) As Integer
        Add4Bytes = HiHi * 65536 * 256 + HiLo * 65536 + LoHi * 256 + LoLo
    End Function


    ''' <summary>
    ''' Checks that INI_FileName can be opened for input. It shows a message on failure and sets
    ''' ErrorFlag to -1, or leaves it at 0 when the open succeeds.
    ''' </summary>
    Public Sub CheckINIFile(ByRef ErrorFlag As Integer)


        Dim filenum, idx As Integer
        Dim mymsg As String
        ErrorFlag = 0
        ' All errors are suppressed, so Err.Number is inspected after each step instead.
        On Error Resume Next
        filenum = FreeFile()
        FileOpen(filenum, INI_FileName, OpenMode.Input)

        ' Error 53 is file not found, which gets its own message; any other error is reported by
        ' its text.
        If Err.Number = 53 Then  'File not found;

            mymsg = INI_FileName & " file not found. Defaults must first be Set"
            mymsg = mymsg & " before they can be recalled as User defaults."
            MsgBox(mymsg, MsgBoxStyle.Exclamation, AFTAppName)

        ElseIf Err.Number > 0 Then

            mymsg = "The following error occurred when opening file " & INI_FileName & ":" & vbCrLf
            mymsg = mymsg & vbCrLf & "      " & ErrorToString(Err.Number) & vbCrLf
            mymsg = mymsg & vbCrLf & "User defaults not obtained."
            MsgBox(mymsg, MsgBoxStyle.Exclamation, AFTAppName)
        End If
        FileClose(filenum)

        ' Err.Number is read after FileClose, so a failure from either the open or the close sets
        ' ErrorFlag.
        If Err.Number > 0 Then ErrorFlag = -1   ' Some Message occured and Defaults were not successfully Set
    End Sub


    Public Sub CheckLock()
        ' GetLockState() = 1 gives True or False, which CInt turns into -1 or 0 for Lock_Object.
        Call Lock_Object(CInt((GetLockState() = 1)))
        ' The lock change drops the undo state, so a following WorkspaceUndo call does nothing.
        GlobalMod.FORMWorkspace.UndoFlag = editEnum.EditNone
        GlobalMod.FORMWorkspace.DiagramWS.RENVEVIAReSelectPipes()

    End Sub


    ''' <summary>
    ''' Finds the first entry in RawDataKeys (1 to NumRawDataLocal) equal to OldKey and returns its
    ''' position in FoundAtIndex, or 0 if there is none. The first time an entry is met, it decides
    ''' whether the merged data keeps OldKey or gets a fresh key. RawDataDone makes later calls for
    ''' the same entry reuse that decision.
    ''' </summary>
    Private Sub ChangeRawDataOnMerge(ByRef ObjType As COMPDATA.objtypesEnum, ByRef ObjIndex As Integer, ByRef OldKey As String, ByRef NumRawDataLocal As Integer, ByRef RawDataLine() As String, ByRef RawDataKeys() As String, ByRef RawDataNewKey() As String, ByRef RawDataDone() As Boolean, ByRef FoundAtIndex As Integer)
        If EXE_Mode = True Then
            On Error Resume Next
        End If


        Dim pos As Integer
        Dim Dataindex As Integer
        Dim rdItem As Integer
        Dim IsSameData As Boolean
        Dim tempRawData As CRawDataSet

        FoundAtIndex = 0
        'find if the key is anywhere in the loaded workspace
        For rdItem = 1 To NumRawDataLocal
            ' Example: keys A, B, C and OldKey B give FoundAtIndex 2.
            If RawDataKeys(rdItem) = OldKey Then
                FoundAtIndex = rdItem
                Exit For
            End If
        Next rdItem

        If FoundAtIndex = 0 Then 'no further work is required
            Exit Sub
        End If

        If RawDataDone(FoundAtIndex) = False Then

            ' IsSameData stays True when no data set with OldKey exists yet, which always leads to
            ' a new key.
            IsSameData = True
            Dataindex = COMPDATA.RawDataManager.GetDataSetIndex(OldKey)

            If Dataindex > 0 Then
                tempRawData = New CRawDataSet()
                pos = 1
                tempRawData.ParseDataSetData(RawDataLine(FoundAtIndex), pos, True)
                ' IsSameData takes the result of HasDataChanged on the parsed incoming line. When
                ' that result is True a new key is created; when it is False OldKey is kept.
                IsSameData = COMPDATA.RawDataManager(Dataindex).HasDataChanged(tempRawData)
                tempRawData = Nothing
            End If

            If IsSameData = True Then
                ' A fresh key comes from GetNextRawDataRef, and the incoming line is parsed into
                ' the new data set created under it.
                RawDataNewKey(FoundAtIndex) = COMPDATA.RawDataManager.GetNextRawDataRef
                Dim newindex As Integer = COMPDATA.RawDataManager.CreateRawDataSet(RawDataNewKey(FoundAtIndex))
                ' pos is reset to 1 so that parsing starts at the beginning of the line.
                pos = 1
                COMPDATA.RawDataManager(newindex).ParseDataSetData(RawDataLine(FoundAtIndex), pos, True)
            Else
                RawDataNewKey(FoundAtIndex) = OldKey
            End If

            'keep track of where we are done
            RawDataDone(FoundAtIndex) = True
        End If

    End Sub

    Public Sub ClearOptimizationData()
    End Sub

End Module
