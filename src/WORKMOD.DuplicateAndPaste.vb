' Duplicates the selected junctions and pipes as new objects placed beside the selection, pastes
' objects from clipboard text, and sets the View toolbar's enabled state. Both copy routines add
' objects above the current MaxJctIndex and MaxPipeIndex. They record the source object numbers in
' arrays indexed by the new index, then pass these arrays and the old maximum to
' ConnectObjAfterDup so that the copies are connected to each other rather than to the originals.
' Afterwards both select the new objects, set the undo data and flag, and update the model status.
' Option Compare Text makes string tests such as the "None" checks case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports Northwoods.Go
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1List
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Module WORKMOD

    ''' <summary>
    ''' Copies every selected junction and pipe, offset by a grid-aligned distance into free space.
    ''' When DupIncrement is nonzero, each new number starts from the source number plus the
    ''' increment. When DupSpecial is True, each copy keeps its source's number as a link. DupFailed
    ''' returns True when the limits would be exceeded or when a trapped error occurs.
    ''' </summary>
    Public Sub WorkspaceDup(ByVal Diagram As RENVEVIADiagram, Optional ByRef DupSpecial As Boolean = False, Optional ByRef DupIncrement As Integer = 0, Optional ByRef DupFailed As Boolean = False)

        Dim StartIndex As Integer
        Dim VertexArray() As Integer
        Dim PipeVertexArray() As Integer
        Dim j As Integer
        Dim i As Integer
        Dim TagTmp As Integer
        Dim PipeIndex As Integer
        Dim NewTag As Integer
        Dim JctType As Integer
        Dim JctConfig As Integer
        Dim TstDataFileName As String
        Dim AddRemoveObject As Boolean
        Dim NumD As Integer
        Dim JctIndex As Integer
        Dim AwayX As Single
        Dim AwayY As Single
        Dim Delta As Single
        Dim UndoStr As String
        Dim PipeStart As Integer
        Dim PipeEnd As Integer
        Dim StartPt As New PointF
        Dim DiagramBnds As RectangleF
        Dim errmsg As String
        Dim OldLeft As Single
        Dim OldRight As Single
        Dim OldTop As Single
        Dim OldBottom As Single
        Dim NewDiagramBounds As RectangleF
        Dim AddDirection As RelDirectionEnum
        Dim NewPoint As PointF
        Dim PointArray() As PointF
        Dim NumObjectsChanged As Integer
        Dim ObjectsChanged() As String
        Dim TotalObjects As Integer
        Dim NumberObjects() As Integer
        Dim Special As Integer
        Dim DataSetNumberString As String
        Dim DataSetName As String
        Dim ScenarioManager As CScenarioManager
        Dim ScenInJctArray() As Boolean
        Dim pump As CJctPump
        Dim k As Integer
        Dim LoopParamsetNo As Integer
        Dim LoopArrayIndex As Integer
        Dim LoopParamsetIndex As Integer
        Dim ijl As Integer
        Dim LinkageIndex As Integer

        ' Errors are trapped here only in EXE_Mode; in any other mode, runtime errors are not
        ' handled by this routine.
        If EXE_Mode = True Then On Error GoTo DupErrHandler

        ' These checks run before anything is changed. For example, with 995 junctions, 10
        ' selected and a maximum of 1000, the total would be 1005, so the routine refuses and
        ' leaves the model untouched.
        If NumberSelectedJunctions + MaxJctIndex > MaxAllowedJcts Then
            errmsg = "This duplication cannot be performed because it will result in more than the maximum allowed junctions on the Workspace (Max = " & ToSTR(MaxAllowedJcts) & ")."
            MsgBox((errmsg), MsgBoxStyle.Information, AFTAppName)
            DupFailed = True
            Exit Sub
        ElseIf NumberSelectedPipes + MaxPipeIndex > MaxAllowedPipes Then
            errmsg = "This duplication cannot be performed because it will result in more than the maximum allowed pipes on the Workspace (Max = " & ToSTR(MaxAllowedPipes) & ")."
            MsgBox((errmsg), MsgBoxStyle.Information, AFTAppName)
            DupFailed = True
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ClearOutputWindows(False, True, False, False, False)

        Delta = 32

        ' The undo text is the junction count, one BuildData line per new junction, then the pipe
        ' count and one line per new pipe, with every entry separated by CrLf.
        FORMWorkspace.UndoString = "NumberOfJunctions=" & ToSTR(NumberSelectedJunctions) & vbCrLf
        ' The bounds are recomputed so that the selected-bounds rectangle matches the current
        ' selection before the offset is derived from it.
        Diagram.RENVEVIABoundsCompute(True)
        DiagramBnds = Diagram.RENVEVIABoundsAll
        With Diagram.RENVEVIABoundsSelectedAll

            ' A free rectangle is searched for from the selection's bottom-right corner. Its
            ' top-left corner minus the selection's top-left corner gives one offset, which is
            ' applied to every copied junction and pipe point so the copies keep their relative
            ' layout.
            StartPt = Diagram.RENVEVIAGetAvailableRectangle(Diagram.RENVEVIABoundsSelectedAll, New PointF(Diagram.RENVEVIABoundsSelectedAll.Right, Diagram.RENVEVIABoundsSelectedAll.bottom)).Location
            AwayX = StartPt.X - Diagram.RENVEVIABoundsSelectedAll.Left
            AwayY = StartPt.Y - Diagram.RENVEVIABoundsSelectedAll.Top

            ' Rounds the offset up to the next grid multiple. For example, with a cell size of 20,
            ' an offset of 45 gives 45 \ 20 = 2, and (2 + 1) * 20 = 60. Exact multiples are left
            ' unchanged.
            If AwayX Mod Diagram.GridCellSize.Width <> 0 Then
                AwayX = ((AwayX \ Diagram.GridCellSize.Width) + 1) * Diagram.GridCellSize.Width
            End If

            ' The vertical offset gets the same round-up, using the cell width as the step.
            If AwayY Mod Diagram.GridCellSize.Width <> 0 Then
                AwayY = ((AwayY \ Diagram.GridCellSize.Width) + 1) * Diagram.GridCellSize.Width
            End If

        End With


        'MOVE AND DUPLICATE THE SELECTED JUNCTIONS AND PIPES
        FORMWorkspace.DiagramWS.Selection.Clear()

        ' DUPLICATE THE JUNCTIONS
        If NumberSelectedJunctions > 0 Then

            ' The array is indexed by new junction index and holds the source junction's number.
            ' It is sized for the final MaxJctIndex so the new slots fit.
            ReDim VertexArray(MaxJctIndex + NumberSelectedJunctions)

            For i = 1 To NumberSelectedJunctions

                JctIndex = SelectJctArray(i)
                ' MaxJctIndex is advanced before the object is created, so the new junction
                ' occupies the next slot above all existing ones.
                MaxJctIndex = MaxJctIndex + 1

                ' GET THE NEW JUNCTION NUMBER
                If DupIncrement <> 0 Then
                    ' For example, source number 12 with increment 100 asks for 112. The request
                    ' goes through FindAvailJctNum, which is also called with -1 to get the next
                    ' available number.
                    NewTag = JctObj(JctIndex).Number + DupIncrement
                    NewTag = FindAvailJctNum(NewTag)
                Else ' OTHERWISE GET THE NEXT AVAILABLE NUMBER
                    NewTag = FindAvailJctNum(-1)
                End If

                ' CREATE A NEW JUNCTION OBJECT AND INITIALIZE
                TstDataFileName = ""
                ' A junction of the same type is created in the new slot and then filled from the
                ' source with copy mode 3. The index and lock state are set after the copy so the
                ' new object keeps its own slot and starts unlocked.
                CreateJctObject(TstDataFileName, MaxJctIndex, JctObj(JctIndex).JctType, False, Special)
                JctObj(MaxJctIndex).CopyMeFrom(JctObj(JctIndex), 3)
                JctObj(MaxJctIndex).JctIndex = MaxJctIndex
                JctObj(MaxJctIndex).Locked = False
                ' The source number recorded under the new index is what ConnectObjAfterDup
                ' matches against.
                VertexArray(MaxJctIndex) = JctObj(JctIndex).Number

                '' ASSIGN THE NEW TAG
                JctObj(MaxJctIndex).UpdateTagOnly((NewTag))

                ' LOOP FOR EACH RAW DATA TABLE IN THE JUNCTION
                'Make a best effort to set the new PUMP or JUNCTION raw data references
                ' CREATE NEW RAWDATATABLES!!!
                SetRawDataReferences(MaxJctIndex)

                ' This applies only to junctions that have a raw data file or are pumps, and only
                ' when more than one scenario exists. The current scenario's junction record is
                ' updated with a new, all-False Boolean array. Raw data references are then moved
                ' to the data set "None", per pump configuration that has a nonempty file name, or
                ' once as configuration 1 for any other junction type.
                If ((JctObj(MaxJctIndex).RawDataFileName <> "" Or JctObj(MaxJctIndex).JctType = JctTypeEnum.JctType_pump) And ScenarioMgr.NumScenarios > 1) Then
                    ReDim ScenInJctArray(ScenarioMgr.NumParentJcts)
                    With ScenarioMgr
                        .Scenario(.CurrentNumber).UpdateScenarioJct(MaxJctIndex, ScenInJctArray, False)
                    End With

                    DataSetName = "None"

                    If JctObj(MaxJctIndex).JctType = JctTypeEnum.JctType_pump Then
                        pump = JctObj(MaxJctIndex).JPump
                        For ijl = 1 To pump.NumConfigs
                            If CommonStrings.EmptyString(pump.PumpConfig(ijl).RawDataFileName) = False Then
                                RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(MaxJctIndex).Number, ijl, DataSetName, pump.PumpConfig(ijl).RawDataFileName)
                            End If
                        Next
                    Else
                        RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(MaxJctIndex).Number, 1, DataSetName, JctObj(MaxJctIndex).RawDataFileName)
                    End If
                End If

                '' SETUP THE NEW JUNCTION ICON
                ' NEED TO SETUP THE CONTROL JUNCTION REFERENCE HERE.
                LoadAndSetupJctIcon(MaxJctIndex, Diagram, False, 0)
                ' SET UP THE JUNCTION TAG
                JctObj(MaxJctIndex).UpdateJctLabel(True)

                ' The label is set up after UpdateJctLabel has rebuilt the tag text for the new
                ' number.
                SetupObjectLabel(JctObj(MaxJctIndex).GoJunction)
                ' The selection moves from the source to the copy. Because the diagram selection
                ' was cleared earlier, it ends up holding only the copies.
                JctObj(JctIndex).Selected = False
                JctObj(MaxJctIndex).Selected = True
                Diagram.Selection.Add(JctObj(MaxJctIndex).GoJunction.Image)

                ' The copy's center is the source center plus the offset. For example, a source at
                ' (100,40) with offset (160,0) places the copy at (260,40).
                With StartPt
                    .X = 0
                    .Y = 0
                    '' GET THE ORIGIN DATA ON THE REAL JUNCTION
                    .X = JctObj(JctIndex).CenterX + AwayX
                    .Y = JctObj(JctIndex).CenterY + AwayY
                    '' INITIALLY MOVE THE DUPLICATED REAL JUNCTION DOWN THE PAGE SO IT IS DISPLAYED
                    '' MOVE THE DUPLICATED ICON TO THE SAME COORDINATES
                    JctObj(MaxJctIndex).GoJunction.Center = StartPt

                End With

                ' SourceJctNumber ties the copy to its source only for a special duplicate; 0
                ' means no link.
                If DupSpecial = True Then
                    JctObj(MaxJctIndex).SourceJctNumber = JctObj(JctIndex).Number
                Else
                    JctObj(MaxJctIndex).SourceJctNumber = 0
                End If

                ' The entry is built after the new tag and position are set, so the undo text
                ' describes the copy as placed.
                FORMWorkspace.UndoString = FORMWorkspace.UndoString & JctObj(MaxJctIndex).BuildData(False) & vbCrLf
            Next i

        End If

        FORMWorkspace.UndoString = FORMWorkspace.UndoString & "NumberOfPipes=" & ToSTR(NumberSelectedPipes) & vbCrLf
        ' DUPLICATE THE PIPES
        If NumberSelectedPipes > 0 Then
            ' Same layout as VertexArray: indexed by new pipe index, holding the source pipe's
            ' number.
            ReDim PipeVertexArray(MaxPipeIndex + NumberSelectedPipes)
            For i = 1 To NumberSelectedPipes
                PipeIndex = SelectPipeArray(i)
                MaxPipeIndex = MaxPipeIndex + 1

                ' GET THE NEW PIPE NUMBER
                If DupIncrement <> 0 Then
                    NewTag = PipeObj(PipeIndex).Number + DupIncrement
                    NewTag = FindAvailPipeNum(NewTag)
                Else
                    NewTag = FindAvailPipeNum(-1)
                End If
                ' The pipe array is grown by one slot here, keeping the existing pipes.
                ReDim Preserve PipeObj(MaxPipeIndex)

                '' CREATE A NEW PIPE OBJECT EQUAL TO THE ORIGINAL AND INITIALIZE
                PipeObj(MaxPipeIndex) = New CPipe
                ' PipeIndex and ScenarioName are set before CopyMeFrom, and PipeIndex is set again
                ' after it so the copy keeps its own slot.
                PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
                PipeObj(MaxPipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
                PipeObj(MaxPipeIndex).CopyMeFrom(PipeObj(PipeIndex), 3)
                PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
                PipeObj(MaxPipeIndex).Locked = False
                PipeVertexArray(MaxPipeIndex) = PipeObj(PipeIndex).Number

                ' ASSIGN THE NEW TAG
                PipeObj(MaxPipeIndex).UpdateTagOnly((NewTag))

                ' THE LINE MUST FIRST BE CREATED WITH THE STROKE TYPE slstStraightLine THEN THE FULL IMAGE IS DUPLICATED TO SHOW THE ASSOCIATED PIPE VERTICES
                NumD = DuplicatePipeVertices((MaxPipeIndex), True)

                '' OFFSET THE DUPLICATED IMAGE FROM THE ORIGINAL
                ReDim PointArray(CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).PointsCount - 1)
                ' Every point of the duplicated stroke is shifted by the same offset as the
                ' junctions, so pipe ends stay over the copied junctions.
                For j = 0 To CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).PointsCount - 1

                    PointArray(j) = CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).GetPoint(j)

                    PointArray(j).X = PointArray(j).X + AwayX
                    PointArray(j).Y = PointArray(j).Y + AwayY
                Next j

                ' The shifted points are written back in one call.
                CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).SetPoints(PointArray)

                ' The pipe is added to the document only after its points are final.
                Diagram.Document.Add(PipeObj(MaxPipeIndex).GoPipe)

                '' ATTACH THE AFT PIPE REFERENCE
                PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                PipeObj(PipeIndex).Selected = False
                PipeObj(MaxPipeIndex).Selected = True
                Diagram.Selection.Add(PipeObj(MaxPipeIndex).GoPipe)

                ' Reorders the new pipe within the links layer.
                FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, PipeObj(MaxPipeIndex).GoPipe)

                ' SET UP THE PIPE TAG
                PipeObj(MaxPipeIndex).UpdateLabel(True)
                '' SET THE ASSOCIATED FLAG TO EXTRA
                If DupSpecial = True Then
                    PipeObj(MaxPipeIndex).SourcePipeNumber = PipeObj(PipeIndex).Number
                Else
                    PipeObj(MaxPipeIndex).SourcePipeNumber = 0
                End If

                ' BuildData runs after the new tag is assigned, so the undo line holds the new
                ' number.
                FORMWorkspace.UndoString = FORMWorkspace.UndoString & PipeObj(MaxPipeIndex).BuildData & vbCrLf

            Next i
        End If

        ' Rebuilds the selection arrays from the diagram's selection, which now holds only the
        ' copies.
        FORMWorkspace.SelectionArraysUpdate(Diagram, 0)

        ' UPDATE CHECK LIST BOXES
        StartPt.X = 0
        StartPt.Y = 0
        ' The scroll target is the whole diagram's right edge plus 32 plus half the selected
        ' width, and half the selected height. For example, a right edge of 500 and a width of 100
        ' give X = 582 before the offset is added.
        StartPt.X = DiagramBnds.Right + 32 + (Diagram.RENVEVIABoundsSelectedAll.Right - Diagram.RENVEVIABoundsSelectedAll.Left) / 2
        StartPt.Y = (Diagram.RENVEVIABoundsSelectedAll.bottom - Diagram.RENVEVIABoundsSelectedAll.Top) / 2
        ' SCROLL TO THE NEW OBJECTS
        Diagram.RescaleWithCenter(Diagram.DocScale, New PointF(StartPt.X + AwayX, StartPt.Y + AwayY))

        ' The base index is the current maximum minus the copy count, that is, the maximum before
        ' duplication. The copies therefore occupy base+1 to MaxJctIndex and base+1 to
        ' MaxPipeIndex.
        ConnectObjAfterDup(VertexArray, MaxJctIndex - NumberSelectedJunctions, PipeVertexArray, MaxPipeIndex - NumberSelectedPipes)


        SetMenuAndToolbar(COMPDATA.objtypesEnum.objtypeBoth, 0, 0)
        FORMWorkspace.UndoFlag = editEnum.EditDuplicate

        ' Automatic connection runs only while the object status view is switched on.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then
            AutoConnectAll(True)
        End If

        ModelChangeEffect(-1, False, False)
        SetModelStatus(False, False, True)

        PipeChangeEffect(0, True)
        JctChangeEffect(0, True)

        ' After an ordinary duplicate, the menu item is relabelled so the user can repeat it.
        If DupSpecial = False Then
            FORMMenus.tb_Edit_Duplicate.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "D&uplicate Again", "", "", "", "")
        End If
        ' A single pipe copy with nothing else selected gets its handles shown, so it can be
        ' edited at once.
        If NumberSelectedPipes = 1 And NumberSelectedJunctions = 0 And NumberSelectedAnnotations = 0 Then
            ShowPipeHandles(SelectPipeArray(1))
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default
        FORMWorkspace.UpdateSelectionCount()
        Exit Sub

' The flag is set and the undo text and flag are cleared, so no undo is offered. Objects already
' created before the error are not removed here.
DupErrHandler:

        DupFailed = True
        FORMWorkspace.UndoString = ""
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Error 14 gets a message suggesting smaller selections; any other error shows the
        ' runtime's text for its number.
        If (Err.Number = 14) Then
            errmsg = "The current operation exceeds available memory and cannot be performed."
            errmsg = errmsg & " You may have to perform the operation in steps with smaller selections."
        Else
            errmsg = "The following error occurred performing this operation:" & vbCrLf & vbCrLf
            errmsg = errmsg & Space(6) & ErrorToString(Err.Number)
        End If

        MsgBox((errmsg), MsgBoxStyle.Information, AFTAppName)
        FORMWorkspace.UndoString = ""
        FORMWorkspace.UndoFlag = editEnum.EditNone
    End Sub


    ''' <summary>
    ''' When the workspace is minimized, only Workspace Size and Find are disabled; the zoom items
    ''' keep their current state.
    ''' </summary>
    Public Sub WorkspaceMenuState()

        ' ENABLE/DISABLE THE VIEW MENU AND TOOLBAR ITEMS ACROSS THE ENTIRE SYSTEM
        If (FORMWorkspace.WindowState <> FormWindowState.Minimized) Then
            'Normal state. All buttons are in a consistent state
            FORMMenus.tb_View_ZoomNormal.Enabled = True
            FORMMenus.tb_View_Zoom25.Enabled = True
            FORMMenus.tb_View_Zoom50.Enabled = True
            FORMMenus.tb_View_Zoom75.Enabled = True
            FORMMenus.tb_View_ZoomCustom.Enabled = True
            FORMMenus.tb_View_ZoomFit.Enabled = True
            FORMMenus.tb_View_WorkspaceSize.Enabled = True
            FORMMenus.tb_View_Find.Enabled = True

        Else
            FORMMenus.tb_View_WorkspaceSize.Enabled = False
            FORMMenus.tb_View_Find.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Builds objects from the clipboard text through ProcessClipStr, which receives the offset
    ''' mode. It then gives the pasted objects usable numbers, raw data references, labels and
    ''' connections.
    ''' </summary>
    Public Sub WorkspacePasteCopy(ByVal wrkspace As RENVEVIADiagram, ByVal offset As ProcessClipStrOffsetEnum, ByVal increment As Integer)

        Dim ClipStr As String
        Dim StartIndex As Integer
        Dim XPos As Single
        Dim YPos As Single
        Dim TmpLeft As Single
        Dim TmpWidth As Single
        Dim TmpBottom As Single
        Dim TmpHeight As Single
        Dim NJcts As Integer
        Dim i As Integer
        Dim JctIndex As Integer
        Dim LastJctIndex As Integer
        Dim ImageIndex As Integer
        Dim JctTypeIndex As Integer
        Dim lastpipeindex As Integer
        Dim LabelIndex As Integer
        Dim Width As Single
        Dim Height As Single
        Dim DocWidth As Single
        Dim DocHeight As Single
        Dim CenterX As Single
        Dim CenterY As Single
        Dim PipeArrayDup() As Integer
        Dim JctArrayDup() As Integer
        Dim j As Integer
        Dim NumD As Integer

        Dim JctIndexArray() As Integer
        Dim PipeIndexArray() As Integer
        Dim PipeIndex As Integer
        Dim DataSetNumberString As String
        Dim ScenarioManager As CScenarioManager
        Dim TmpArray() As Boolean
        Dim pump As CJctPump
        Dim ConfigIndex As Integer
        Dim DataSetName As String

        ClearOutputWindows(False, True, False, False, False)
        ' The maxima are saved before parsing, so every index above them afterwards belongs to the
        ' pasted objects.
        LastJctIndex = MaxJctIndex
        lastpipeindex = MaxPipeIndex

        ' Clears the current selection and purges deleted tags from both registers, so the
        ' IsTagOKToUse checks below see only live numbers.
        NoItemsSelected(False)
        COMPDATA.PipeTagRegister.CleanUpDeletedTags(True)
        COMPDATA.JctTagRegister.CleanUpDeletedTags(True)

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' GET THE COPY STRING FROM THE CLIPBOARD
        ClipStr = My.Computer.Clipboard.GetText

        ' PROCESS THE STRING
        ProcessClipStr(ClipStr, StartIndex, wrkspace, offset)
        ' A StartIndex of -1 means the clipboard text was not processed. In that case the routine
        ' leaves without creating undo data.
        If StartIndex = -1 Then
            FORMWorkspace.UndoFlag = editEnum.EditNone
            Exit Sub
        End If

        '  NOW GET THE NEW JUNCTION AND PIPE ARRAYS
        If MaxJctIndex > LastJctIndex Then
            ' Numbers are captured before any renumbering. This gives ConnectObjAfterDup the
            ' numbers used in the clipboard text, in the same way as VertexArray in WorkspaceDup.
            ReDim JctIndexArray(MaxJctIndex)
            For i = LastJctIndex + 1 To MaxJctIndex
                JctIndexArray(i) = JctObj(i).Number

                ' MAKE SURE THE TAG IS OPEN - IF IT IS ASSIGN A NEW ONE - OTHERWISE, USE THE TAG FROM THE SOURCE OBJECT
                If COMPDATA.JctTagRegister.IsTagOKToUse(JctObj(i).Number) = False Then
                    JctObj(i).UpdateTagOnly(FindAvailJctNum(-1))
                Else
                    JctObj(i).UpdateTagOnly((JctObj(i).Number))

                End If

                ' MAKE SURE THE RAW DATA TABLES POINT TO THE NEW TAG
                SetRawDataReferences(i)

                ' Because of Option Compare Text, "none" in any case counts as no file. The
                ' scenario and raw data handling then follows the same pattern as in WorkspaceDup.
                If ((JctObj(i).RawDataFileName <> "None" Or JctObj(i).JctType = JctTypeEnum.JctType_pump) And ScenarioMgr.NumScenarios > 1) Then

                    ReDim TmpArray(ScenarioMgr.NumParentJcts)
                    With ScenarioMgr
                        .Scenario(.CurrentNumber).UpdateScenarioJct(i, TmpArray, False)
                    End With

                    With JctObj(i)
                        DataSetName = "None"

                        If .JctType = JctTypeEnum.JctType_pump Then
                            pump = .JPump
                            For ConfigIndex = 1 To pump.NumConfigs
                                If pump.PumpConfig(ConfigIndex).RawDataFileName <> "None" Then
                                    RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(i).Number, ConfigIndex, DataSetName, pump.PumpConfig(ConfigIndex).RawDataFileName)
                                End If
                            Next
                        Else
                            RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(i).Number, 1, DataSetName, .RawDataFileName)
                        End If
                    End With
                End If

                ImageIndex = CType(JctObj(i).GoJunction.Image, GoImage).Index
                LabelIndex = JctObj(i).WSLabelIndex

                ' SET THE JUNCTION TO UNLOCKED AND SELECTED
                JctObj(i).Locked = False
                ' Pasted junctions start unlocked and selected.
                JctObj(i).Selected = True

            Next i
        End If

        If MaxPipeIndex > lastpipeindex Then
            ReDim PipeIndexArray(MaxPipeIndex)
            For i = lastpipeindex + 1 To MaxPipeIndex

                ' As with junctions, the original pipe number is captured before the tag check can
                ' change it.
                PipeIndexArray(i) = PipeObj(i).Number

                ' MAKE SURE THE TAG IS OPEN - IF IT IS ASSIGN A NEW ONE - OTHERWISE, USE THE TAG FROM THE SOURCE OBJECT
                If COMPDATA.PipeTagRegister.IsTagOKToUse(PipeObj(i).Number) = False Then
                    PipeObj(i).UpdateTagOnly(FindAvailPipeNum(-1))
                Else
                    PipeObj(i).UpdateTagOnly((PipeObj(i).Number))
                End If

                LabelIndex = PipeObj(i).WSLabelIndex
                PipeObj(i).Selected = True
                PipeObj(i).Locked = False

            Next i
        End If

        ' Holds the new junction indices in order. For example, LastJctIndex 10 and MaxJctIndex 13
        ' give 11, 12 and 13.
        ReDim JctArrayDup(MaxJctIndex - LastJctIndex)

        For i = 1 To MaxJctIndex - LastJctIndex
            JctArrayDup(i) = i + LastJctIndex
        Next

        ReDim PipeArrayDup(MaxPipeIndex - lastpipeindex)
        For i = 1 To MaxPipeIndex - lastpipeindex
            PipeArrayDup(i) = i + lastpipeindex
        Next

        ' ZOOM IN OR OUT?ZOOM IT IF MORE THAN ONE OBJECT WAS CUT OR PASTED
        DocHeight = FORMWorkspace.DiagramWS.DocExtent.Height
        DocWidth = FORMWorkspace.DiagramWS.DocExtent.Width

        XPos = CenterX - (TmpWidth + Width) / 2
        YPos = CenterY - (TmpHeight + Height) / 2

        ' If the left edge would fall below 0 or the right edge beyond the document width, the
        ' position is pulled back inside.
        If XPos + TmpWidth < 0 Then
            XPos = -TmpWidth
        ElseIf XPos + Width > DocWidth Then
            XPos = DocWidth - Width
        End If

        If YPos + TmpHeight < 0 Then
            YPos = -TmpHeight
        ElseIf YPos + Height > DocHeight Then
            YPos = DocHeight - Height
        End If

        If MaxJctIndex > LastJctIndex Then
            For i = LastJctIndex + 1 To MaxJctIndex

                ' The label of each pasted junction prefers the SE_2 corner before it is rebuilt.
                JctObj(i).RequestedLabelCorner = RelDirectionEnum.SE_2 ' SET THE UPPER RIGHT CORNER AS THE PREFFERED CORNER FOR LABEL PLACEMENT
                ' UPDATE THE JUNCTION LABEL USING PREFERRED CORNER = RelDirectionEnum.SE_2 (upper right)
                JctObj(i).UpdateJctLabel(False)
            Next i

            ' This check sits inside the junction check, so pipe labels are refreshed here only
            ' when junctions were pasted as well.
            If MaxPipeIndex > lastpipeindex Then
                For i = lastpipeindex + 1 To MaxPipeIndex

                    ' UPDATE THE PIPE LABEL
                    PipeObj(i).UpdateLabel(False)
                Next i
            End If
        End If

        ' CONNECT THE REFERENCE OBJECTS
        ConnectObjAfterDup(JctIndexArray, LastJctIndex, PipeIndexArray, lastpipeindex)


        ' UPDATE THE ABILITY TO DELETE A PIPE AND JUNCTION
        FORMWorkspace.UndoString = ClipStr
        ' UPDATE COMBO DATA SELECTION ARRAYS
        SetSelectedArrays()
        ' The undo text for a paste is the whole clipboard string.
        FORMWorkspace.UndoFlag = editEnum.EditPasteCopy
        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then
            AutoConnectAll(True)
        End If

        ModelChangeEffect(-1, False, False)
        SetModelStatus(False, False, True)

        ' A single pasted pipe with nothing else selected gets its handles shown.
        If NumberSelectedPipes = 1 And NumberSelectedJunctions = 0 And NumberSelectedAnnotations = 0 Then
            ShowPipeHandles(SelectPipeArray(1))
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


End Module
