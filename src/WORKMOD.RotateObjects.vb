Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Collections.Generic
Imports Northwoods.Go
Imports C1.Win.C1Command

Partial Module WORKMOD

    Friend Enum SegmentCornerEnum
        None
        Top
        Bottom
    End Enum

    'used by align object procedures
    Public Enum AlignObjectsEnum
        Lefts
        Centers
        Rights
        Bottoms
        Middles
        Tops
    End Enum
    Friend Enum ProcessClipStrOffsetEnum
        none
        MousePosition
        AvailableSpace
        PrePasteLocation
        GridSize
    End Enum

    'this class (which is not a real model class) is used as a parameter
    'for the validation routine (actually "AvailableSpace" routine)
    '    - this lets me treat a pipe and junction object (for determining
    '      available space routine) the same--I need a center and half-width
    '      between two outer edge coordinates on a specified axis
    '    - this is used in cluster drawing so objects aren't drawn ontop of
    '      other objects!

    Friend Class AFTBounds
        Friend Property Left As Single
        Friend Property Right As Single
        Friend Property Top As Single
        Friend Property bottom As Single
        ''' <summary>
        ''' Returns a new instance, so later edits to the copy leave this one unchanged.
        ''' </summary>
        Public Function Copy() As AFTBounds
            Dim bounds As New AFTBounds
            bounds.Left = Left
            bounds.Right = Right
            bounds.Top = Top
            bounds.bottom = bottom
            Copy = bounds
        End Function
    End Class

    Function FillJctOutputPopup(ByRef Jct As CJctCommon) As List(Of String())
        'fills data string with popup text
        Dim rowstr() As String
        ' Slot 0 is the status line and parameter rows fill from slot 1 upward, one per used
        ' output column.
        rowstr = New String(500) {}
        Dim numParams As Integer
        ' In EXE_Mode any runtime error is skipped and the function still returns whatever rows
        ' were built.
        If EXE_Mode Then On Error Resume Next

        numParams = 0

        Dim i, j As Integer
        Dim str As String
        Dim Units As String
        Dim Value As Object
        Dim ParamIndex As Integer
        Dim displayIndex As Integer
        ' The checks run in this order: no output at all first, then the junction's own hide flag,
        ' then whether the current scenario's output is shown.
        If Not COMPDATA.OutputData.IsThereOutput Then
            rowstr(0) = "No Output"
        ElseIf Not Jct.ShowInOutput Then
            rowstr(0) = "Junction Output Hidden"
        ElseIf Not IsCurrentScenarioOutputDisplayed() Then
            rowstr(0) = "Output Not Displayed"
        Else
            rowstr(0) = "(Output Data)"
            j = Jct.OutputGridRow
            For i = 1 To FORMOutput.GRDLST_JunctionOutput(0).Cols - 1
                ParamIndex = -1
                displayIndex = OUTPUT.GetDisplayIndexFromColumn(COMPDATA.OutputData.NumJctParamsUsed, _
                                                           COMPDATA.OutputData.DisplayOrderJct, i)
                ParamIndex = COMPDATA.OutputData.DisplayOrderJct(displayIndex).ParamID
                Units = COMPDATA.OutputData.DisplayOrderJct(displayIndex).OutputDisplayUnits
                ' Columns whose display entry has no parameter (ID below zero) add no row.
                If ParamIndex >= 0 Then
                    str = CommonStrings.Non_vbCrLf_String(COMPDATA.JctOutputParams(ParamIndex).HeaderNoUnits)
                    Value = FORMOutput.GRDLST_JunctionOutput(0).TextMatrix(j, i)
                    ' Numeric cells are formatted to the output digit setting. Anything else, such
                    ' as a blank cell, is shown as its raw text.
                    If IsNumeric(Value) Then 'value = "" then are we catching empty grid cells?
                        str = str & " = " & _
                              CommonNumbers.FormattedNumber(Value, Value, Value, COMPDATA.OutputData.Digits)
                    Else
                        str = str & " = " & Value.ToString
                    End If
                    ' Units are appended only for parameters flagged as using units, so unitless
                    ' values get no trailing text.
                    If COMPDATA.JctOutputParams(ParamIndex).UsesUnits Then _
                        str = str & " " & Units
                    numParams = numParams + 1
                    rowstr(numParams) = str
                End If
            Next
        End If
        Dim lst As New List(Of String())
        ' Slot 0 holds only the status text, so the loop starts at 1. When there is no output, or
        ' it is hidden, the returned list is empty and the status message is never returned.
        For i = 1 To numParams
            Dim tmpA(1) As String
            ' Splits each "name = value units" row at its first "=". IndexOf is zero-based and Mid
            ' is one-based, so for "Pressure = 12.5 psia" IndexOf gives 9, Mid(s,1,9) gives
            ' "Pressure " and Mid(s,12) gives "12.5 psia".
            tmpA(0) = Mid(rowstr(i), 1, rowstr(i).IndexOf("=")).Trim
            ' The +3 skips the "=" and the single space written after it.
            tmpA(1) = Mid(rowstr(i), rowstr(i).IndexOf("=") + 3).Trim
            lst.Add(tmpA)
        Next
        Return lst
    End Function
    Sub RotateObjects(ByRef Direction As Integer)
        'rotates group of objects
        ' - direction is either 1 for 90 degree CW rotation (
        '            or -1 for 90 degree CCW rotation (
        'by rotating objects grouped together, I actually generate a rectangle
        'encompassing all objects in the group and rotate that rectangle as a whole
        'and then rotate the coords of the individual selected objects
        Dim undoString As String
        Dim undoFlag As Integer
        Dim pipecount As Integer
        Dim jctcount As Integer
        Dim jctindex As Integer
        Dim pipeindex As Integer
        Dim oldCenterX As Single
        Dim oldCenterY As Single

        Dim selectedGrpRectangleLeft As Single
        Dim selectedGrpRectangleRight As Single
        Dim selectedGrpRectangleTop As Single
        Dim selectedGrpRectangleBottom As Single
        Dim selectedGrpRectangleWidth As Single
        Dim selectedGrpRectangleHeight As Single

        Dim MaxLeftChange As Single
        Dim MaxRightChange As Single
        Dim MaxTopChange As Single
        Dim MaxBottomChange As Single

        Dim objdX As Single
        Dim objdY As Single

        Dim LocalSnapToGridFlag As Boolean
        Dim CursorObj As System.Windows.Forms.Cursor

        Dim pipe As CPipe

        Dim i As Integer
        Dim Xwksp, Ywksp As Single
        If EXE_Mode Then On Error Resume Next

        ' Only quarter turns are supported. Without pipes there must be at least two junctions and
        ' annotations in total, because a lone object has nothing to turn about.
        If Direction <> 1 And Direction <> -1 Then Exit Sub
        If NumberSelectedPipes = 0 And NumberSelectedJunctions _
            + NumberSelectedAnnotations <= 1 Then Exit Sub

        ' Snap is switched off while vertices are rewritten, then restored and applied once to the
        ' final positions.
        LocalSnapToGridFlag = (COMPDATA.WorkspacePref.SnapToGrid <> 0)
        COMPDATA.WorkspacePref.SnapToGrid = 0
        CursorObj = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        'set up undo string
        BuildClipString(undoString, undoFlag)
        ' The undo snapshot must be taken before any coordinate is changed. A nonzero flag leaves
        ' through UserCancel without rotating.
        If undoFlag <> 0 Then GoTo UserCancel
        FORMWorkspace.UndoString = undoString
        FORMWorkspace.UndoFlag = editEnum.editGO


        'since we are grouping pipes and junction objects, and sometimes
        'a pipes centerline might slightly overlap the groups bounding
        'box or object bounds, we intentionally "MISS" some objects and
        'therefore some connections
        '- we lose LINKED pipes that are in the group as well
        '- we lose FORCE connectd cross connection on junctions. The reason
        '  it isn't important here is that rotating the group will not break
        '  or create these connects nor will it affect them!

        'what I have to do is emulate the rotation needed to eliminate these
        '"MISSED" connections:
        '1. keep track of the objects partially occluded by the bounding box
        '   area that the rotation uses.
        '2. keep track of the max change in offset caused by the rotate:
        '   this will be used to verify that these partially occluded
        '   objects still are placed within the bounds of the new bounding box
        'I should mention that this is pretty remote because this will only
        'affect those objects partially clipped by the bounding box for the
        'selected objects

        'find the rectangle enclosing the selected pipes and junctions
        selectedGrpRectangleLeft = Single.MaxValue
        selectedGrpRectangleTop = Single.MaxValue
        selectedGrpRectangleRight = Single.MinValue
        selectedGrpRectangleBottom = Single.MinValue
        For pipecount = 1 To NumberSelectedPipes
            pipe = PipeObj(SelectPipeArray(pipecount))
            For i = 1 To pipe.NumVerticies
                selectedGrpRectangleLeft = Math.Min(selectedGrpRectangleLeft, pipe.Xwksp(i))
                selectedGrpRectangleRight = Math.Max(selectedGrpRectangleRight, pipe.Xwksp(i))
                selectedGrpRectangleTop = Math.Min(selectedGrpRectangleTop, pipe.Ywksp(i))
                selectedGrpRectangleBottom = Math.Max(selectedGrpRectangleBottom, pipe.Ywksp(i))
            Next
            pipe = Nothing
        Next
        For jctcount = 1 To NumberSelectedJunctions
            With JctObj(SelectJctArray(jctcount))
                selectedGrpRectangleLeft = Math.Min(selectedGrpRectangleLeft, .CenterX)
                selectedGrpRectangleRight = Math.Max(selectedGrpRectangleRight, .CenterX)
                selectedGrpRectangleTop = Math.Min(selectedGrpRectangleTop, .CenterY)
                selectedGrpRectangleBottom = Math.Max(selectedGrpRectangleBottom, .CenterY)
            End With
        Next

        'must set the value of new center of objects
        oldCenterX = (selectedGrpRectangleRight + selectedGrpRectangleLeft) / 2
        oldCenterY = (selectedGrpRectangleTop + selectedGrpRectangleBottom) / 2

        'reset "ACTUAL CHANGE" variables
        MaxLeftChange = 0
        MaxTopChange = 0
        MaxRightChange = 0
        MaxBottomChange = 0

        'rotate individual objects
        '-this results in an emulation of the rotated group of objects
        '-only reason to maintain the rotated group is to offset the 'actual'
        '    MaxXXXXChange beyond the detection of the bounding box

        'PIPES:  NOTE:  WE CANNOT INSERT A BEND ON A STRAIGHT PIPE IN THIS WAY
        For pipecount = 1 To NumberSelectedPipes
            pipeindex = SelectPipeArray(pipecount)
            pipe = PipeObj(pipeindex)
            For i = 1 To pipe.NumVerticies
                ' Each vertex is taken relative to the group centre so that the rotation pivots
                ' about that centre rather than about the workspace origin.
                Xwksp = pipe.Xwksp(i) - oldCenterX
                Ywksp = pipe.Ywksp(i) - oldCenterY

                ' For Direction 1 the offset (dx, dy) from the centre becomes (-dy, dx). With y
                ' growing downward this turns clockwise on screen. For example, centre (100,100)
                ' and vertex (110,100) give dx=10, dy=0, so the vertex moves to (100,110),
                ' straight below the centre.
                objdY = -Direction * Ywksp
                objdX = Direction * Xwksp
                pipe.Xwksp(i) = oldCenterX + objdY
                pipe.Ywksp(i) = oldCenterY + objdX

                'Now, look for changes in bounds location
                ' - unit being process could be small enough to fit in the 'hole' in
                '   the cluster...therefore the new values for Left, Right, Top, bottom
                '   may be within 'current' bounds already as set up at the first,
                '   possibly skipped over, unit
                If pipe.Xwksp(i) < selectedGrpRectangleLeft Then
                    Dim tempDbl As Single = Math.Abs(selectedGrpRectangleLeft - pipe.Xwksp(i))
                    MaxLeftChange = CommonNumbers.Maximum(MaxLeftChange, tempDbl)
                End If
                If pipe.Xwksp(i) > selectedGrpRectangleRight Then
                    Dim tempDbl As Single = Math.Abs(pipe.Xwksp(i) - selectedGrpRectangleRight)
                    MaxRightChange = CommonNumbers.Maximum(MaxRightChange, tempDbl)
                End If
                If pipe.Ywksp(i) < selectedGrpRectangleTop Then
                    Dim tempDbl As Single = Math.Abs(selectedGrpRectangleTop - pipe.Ywksp(i))
                    MaxTopChange = CommonNumbers.Maximum(MaxTopChange, tempDbl)
                End If
                If pipe.Ywksp(i) > selectedGrpRectangleBottom Then
                    Dim tempDbl As Single = Math.Abs(pipe.Ywksp(i) - selectedGrpRectangleBottom)
                    MaxBottomChange = CommonNumbers.Maximum(MaxBottomChange, tempDbl)
                End If

            Next
            pipe = Nothing
        Next

        'junctions
        For jctcount = 1 To NumberSelectedJunctions
            jctindex = SelectJctArray(jctcount)

            With JctObj(jctindex)
                Xwksp = .CenterX - oldCenterX
                Ywksp = .CenterY - oldCenterY
                objdY = -Direction * Ywksp
                objdX = Direction * Xwksp
                .CenterX = oldCenterX + objdY
                .CenterY = oldCenterY + objdX
            End With

        Next


        'now, check to see if objects are in bounds!

        If MaxLeftChange > 0 Or MaxRightChange > 0 Or MaxTopChange > 0 _
            Or MaxBottomChange > 0 Then
            For pipecount = 1 To NumberSelectedPipes
                pipeindex = SelectPipeArray(pipecount)
                pipe = PipeObj(pipeindex)
                For i = 1 To pipe.NumVerticies

                    ' Every vertex of every selected pipe gets the same shift, so pipe shapes and
                    ' their relative positions are kept.
                    pipe.Xwksp(i) = pipe.Xwksp(i) + MaxLeftChange - MaxRightChange
                    pipe.Ywksp(i) = pipe.Ywksp(i) + MaxTopChange - MaxBottomChange
                Next
                pipe = Nothing
            Next

            'junctions
            For jctcount = 1 To NumberSelectedJunctions
                jctindex = SelectJctArray(jctcount)
                JctObj(jctindex).CenterX = JctObj(jctindex).CenterX + MaxLeftChange - MaxRightChange
                JctObj(jctindex).CenterY = JctObj(jctindex).CenterY + MaxTopChange - MaxBottomChange
            Next

        End If


        'turn on snap to grid
        COMPDATA.WorkspacePref.SnapToGrid = LocalSnapToGridFlag
        If COMPDATA.WorkspacePref.SnapToGrid Then
            Dim tmp1 As Boolean = False
            Dim tmp2 As Boolean = True
            SnapAllPipeAndJunctions(tmp1, tmp2)
        End If
        'side affects:
        '- rotate link only jcts
        If NumberSelectedJunctions > 0 Then
            If Direction = 1 Then
                FORMMDI.MNU_ArrangeRotateRight()
            Else
                FORMMDI.MNU_ArrangeRotateLeft()
            End If
        End If


        'update windows
        JctChangeEffect(0, True)
        PipeChangeEffect(0, True)
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then AutoConnectAll(True)
        SetModelStatus(False, False, True)
        UpdateEditMenus()
        System.Windows.Forms.Cursor.Current = CursorObj


        Exit Sub

UserCancel:
        undoString = ""
        COMPDATA.WorkspacePref.SnapToGrid = LocalSnapToGridFlag

        System.Windows.Forms.Cursor.Current = CursorObj

    End Sub

    Public Sub GetHexThermalLinkGraphicLineEndPoints _
                (ByRef FirstJctIndex As Integer, ByRef SecondJctIndex As Integer, _
                 ByRef X1A As Single, ByRef X2A As Single, ByRef Y1A As Single, ByRef Y2A As Single, _
                 ByRef X1B As Single, ByRef X2B As Single, ByRef Y1B As Single, ByRef Y2B As Single)

        Dim CenterX1, CenterY1 As Single
        Dim CenterX2, CenterY2 As Single
        Dim offset, offset2 As Single

        CenterX1 = JctObj(FirstJctIndex).CenterX
        CenterY1 = JctObj(FirstJctIndex).CenterY
        CenterX2 = JctObj(SecondJctIndex).CenterX
        CenterY2 = JctObj(SecondJctIndex).CenterY


        ' This is the half-spacing between the two parallel link lines. For a vertical link at
        ' x=50, line A runs at x=48 and line B at x=52.
        offset = 2
        offset2 = offset

        ' Equal X or equal Y is tested first, so the diagonal branches below always have both
        ' differences nonzero and every position is covered.
        If CenterX1 = CenterX2 Then

            'the graphic line is vertical
            X1A = CenterX1 - offset
            X1B = CenterX1 + offset
            X2A = CenterX2 - offset
            X2B = CenterX2 + offset
            Y1A = CenterY1
            Y1B = CenterY1
            Y2A = CenterY2
            Y2B = CenterY2


        ElseIf CenterY1 = CenterY2 Then

            'the graphic line is horizontal
            Y1A = CenterY1 - offset2
            Y1B = CenterY1 + offset2
            Y2A = CenterY2 - offset2
            Y2B = CenterY2 + offset2
            X1A = CenterX1
            X1B = CenterX1
            X2A = CenterX2
            X2B = CenterX2


        ElseIf CenterX1 < CenterX2 _
        And CenterY1 < CenterY2 Then

            'the first junction is upper left of second
            X1A = CenterX1 - offset
            X1B = CenterX1 + offset
            X2A = CenterX2 - offset
            X2B = CenterX2 + offset
            Y1A = CenterY1 + offset2
            Y1B = CenterY1 - offset2
            Y2A = CenterY2 + offset2
            Y2B = CenterY2 - offset2


        ElseIf CenterX1 < CenterX2 _
        And CenterY1 > CenterY2 Then
            'the first junction is lower left of second
            X1A = CenterX1 - offset
            X1B = CenterX1 + offset
            X2A = CenterX2 - offset
            X2B = CenterX2 + offset
            Y1A = CenterY1 - offset2
            Y1B = CenterY1 + offset2
            Y2A = CenterY2 - offset2
            Y2B = CenterY2 + offset2


        ElseIf CenterX1 > CenterX2 _
        And CenterY1 < CenterY2 Then
            'the first junction is upper right of second
            X1A = CenterX1 - offset
            X1B = CenterX1 + offset
            X2A = CenterX2 - offset
            X2B = CenterX2 + offset
            Y1A = CenterY1 - offset2
            Y1B = CenterY1 + offset2
            Y2A = CenterY2 - offset2
            Y2B = CenterY2 + offset2

        ElseIf CenterX1 > CenterX2 _
        And CenterY1 > CenterY2 Then
            'the first junction is lower right of second
            X1A = CenterX1 - offset
            X1B = CenterX1 + offset
            X2A = CenterX2 - offset
            X2B = CenterX2 + offset
            Y1A = CenterY1 + offset2
            Y1B = CenterY1 - offset2
            Y2A = CenterY2 + offset2
            Y2B = CenterY2 - offset2

        End If

    End Sub

    Public Sub SetShowGrid(ByVal State As Boolean, Optional ByRef UpdateWorkspaceFlag As Boolean = True)
        'turns on/off visual grid display on workspace AND visual
        COMPDATA.WorkspacePref.ShowGrid = State

        'turn on actual workspace
        FORMWorkspace.DiagramWS.Grid.Visible = True
        FORMWorkspace.DiagramWS.RENVEVIAGridLineColor = COMPDATA.WorkspacePref.GridColor
        If State Then
            ' A stored style of -1 counts as unset. It is replaced by 0 and drawn as line style.
            If COMPDATA.WorkspacePref.GridLineStyle = -1 Then
                COMPDATA.WorkspacePref.GridLineStyle = 0
                FORMWorkspace.DiagramWS.GridStyle = GoViewGridStyle.Line
                'control has no choice if style is 0 or -1
                ' - but the conditional structure after this one
                '   insures that "property" retains its current
                '   (possibly 0) value.
            Else
                FORMWorkspace.DiagramWS.GridStyle = COMPDATA.WorkspacePref.GridLineStyle
            End If
        Else
            FORMWorkspace.DiagramWS.GridStyle = 0
        End If
        ' Keeps the toolbar check in step with the stored preference.
        FORMMenus.tb_Arrange_ShowGrid.Checked = State

        'These are set so that they can be copied to visual workspace window
        If COMPDATA.WorkspacePref.ShowGrid Then
            If COMPDATA.WorkspacePref.GridLineStyle < 0 Then
                COMPDATA.WorkspacePref.GridLineStyle = 0
            End If
            ' A missing or zero grid size index defaults to 2 whenever the grid is shown.
            If COMPDATA.WorkspacePref.GridSizeIndex <= 0 Then
                COMPDATA.WorkspacePref.GridSizeIndex = 2
            End If
        End If

        ' The visual view copies every grid setting from the workspace, so this must come after
        ' the workspace is configured. Both views then draw the same grid.
        FORMVisual.DiagramVR.RENVEVIAGridLineColor = FORMWorkspace.DiagramWS.RENVEVIAGridLineColor
        FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
        FORMVisual.DiagramVR.GridCellSize = FORMWorkspace.DiagramWS.GridCellSize
        FORMVisual.DiagramVR.GridCellSizeHeight = FORMWorkspace.DiagramWS.GridCellSizeHeight
        FORMVisual.DiagramVR.GridCellSizeWidth = FORMWorkspace.DiagramWS.GridCellSizeWidth
        FORMVisual.DiagramVR.GridLineColor = FORMWorkspace.DiagramWS.GridLineColor
        FORMVisual.DiagramVR.GridLineDashPattern = FORMWorkspace.DiagramWS.GridLineDashPattern
        FORMVisual.DiagramVR.GridLineDashStyle = FORMWorkspace.DiagramWS.GridLineDashStyle
        FORMVisual.DiagramVR.GridLineWidth = FORMWorkspace.DiagramWS.GridLineWidth

        FORMVisual.DiagramVR.GridMajorLineColor = FORMWorkspace.DiagramWS.GridMajorLineColor
        FORMVisual.DiagramVR.GridMajorLineDashPattern = FORMWorkspace.DiagramWS.GridMajorLineDashPattern
        FORMVisual.DiagramVR.GridMajorLineDashStyle = FORMWorkspace.DiagramWS.GridMajorLineDashStyle
        FORMVisual.DiagramVR.GridMajorLineFrequency = FORMWorkspace.DiagramWS.GridMajorLineFrequency
        FORMVisual.DiagramVR.GridMajorLineWidth = FORMWorkspace.DiagramWS.GridMajorLineWidth

    End Sub

    Public Function NonOrthogonalPipesExist _
                    (Optional ByRef ChangedSelectedOnly As Boolean = False) As Boolean


        Dim pipecount As Integer
        Dim pipeindex As Integer
        Dim PipeArray_Changed(1) As Integer
        Dim PipeCount_Changed As Integer

        If EXE_Mode Then On Error Resume Next

        NonOrthogonalPipesExist = False

        If ChangedSelectedOnly Then
            FillPipeArray(ObjSelectEnum.ObjSelectWorkspaceSelected, _
                                        PipeArray_Changed, _
                                         PipeCount_Changed, _
                                         False, -1)
        Else
            FillPipeArray(ObjSelectEnum.ObjSelectAll, _
                                      PipeArray_Changed, PipeCount_Changed, _
                                      False, -1)
        End If
        ' Returns True at the first non-orthogonal pipe found, and False when no pipes are listed.
        For pipecount = 1 To PipeCount_Changed
            pipeindex = PipeArray_Changed(pipecount)
            If Not PipeObj(pipeindex).IsPipeOrthogonal Then
                NonOrthogonalPipesExist = True
                Exit Function
            End If
        Next

    End Function
    Function LumpPipesCount() As Integer

    End Function

    Public Function IsObjClosedByItself(ByVal ObjType As objTypesEnum, _
                                        ByVal ObjTag As Integer, _
                                        ByVal LocalClosedByString As String) As Boolean
        Dim ObjString As String
        If ObjType = objTypesEnum.objtypePipe Then
            ObjString = "P" & CommonStrings.ToSTR(ObjTag)
        Else
            ObjString = "J" & CommonStrings.ToSTR(ObjTag)
        End If
        ' The tag is "P" or "J" followed by the object number, matched case-insensitively in the
        ' closed-by string where no further digit follows it, so "J1" is not found in "J12".
        If ContainsObjTag(LocalClosedByString, ObjString) Then
            IsObjClosedByItself = True
        Else
            IsObjClosedByItself = False
        End If
    End Function

    ' True when ObjString (such as "J1") is a whole tag among the run-together tags of ClosedByString.
    Friend Function ContainsObjTag(ByVal ClosedByString As String, ByVal ObjString As String) As Boolean
        Dim pos As Integer = InStr(ClosedByString, ObjString, CompareMethod.Text)
        Do While pos > 0
            Dim nextPos As Integer = pos + ObjString.Length
            If nextPos > ClosedByString.Length OrElse Not Char.IsDigit(ClosedByString(nextPos - 1)) Then Return True
            pos = InStr(nextPos, ClosedByString, ObjString, CompareMethod.Text)
        Loop
        Return False
    End Function

    Public Sub SelectionMoved(ByVal Diagram As RENVEVIADiagram)
        Dim index As Integer
        Dim GoSelectionEnumerator As GoCollectionEnumerator
        Dim changetype As Integer
        Dim noUndo As Boolean
        Dim jct As CJctCommon
        changetype = 0 'none

        ' Passes change type 0 (none) before the per-object effects below.
        ModelChangeEffect(changetype, noUndo, False)
        ' The enumerator is advanced once per selected item, counted by Selection.Count.
        GoSelectionEnumerator = Diagram.Selection.GetEnumerator
        For index = 0 To Diagram.Selection.Count - 1
            GoSelectionEnumerator.MoveNext()
            Select Case True
                ' A selected junction image is resolved to its parent junction, so it gets the
                ' same handling as a selected junction.
                Case TypeOf GoSelectionEnumerator.Current Is AFTDiagramImage
                    ' Junctions are moved off other junctions only while snap to grid is on.
                    If COMPDATA.WorkspacePref.SnapToGrid Then
                        MoveJunctionOffAJunction _
                        (CType(CType(GoSelectionEnumerator.Current, AFTDiagramImage).Parent, AFTDiagramJunction), _
                         Diagram, False)
                    End If
                    jct = CType(GoSelectionEnumerator.Current.Parent, AFTDiagramJunction).AFTJunction
                    changetype = jct.JctIndex
                    JctChangeEffect(changetype, True)
                    ' The index passed to JctChangeEffect is written back to the junction
                    ' afterwards.
                    jct.JctIndex = changetype
                Case TypeOf GoSelectionEnumerator.Current Is AFTDiagramJunction
                    If COMPDATA.WorkspacePref.SnapToGrid Then
                        MoveJunctionOffAJunction(GoSelectionEnumerator.Current, Diagram, False)
                    End If
                    jct = CType(GoSelectionEnumerator.Current, AFTDiagramJunction).AFTJunction
                    changetype = jct.JctIndex
                    JctChangeEffect(changetype, True)
                    jct.JctIndex = changetype
                Case TypeOf GoSelectionEnumerator.Current Is AFTDiagramPipe
                    PipeChangeEffect((CType(GoSelectionEnumerator.Current, AFTDiagramPipe)).AFTPipe.PipeIndex, True)
            End Select
        Next
        ' The selection count is refreshed once after all moved objects are processed.
        FORMWorkspace.UpdateSelectionCount()
    End Sub

    Public Function dbgGetLineCount() As Integer
        Dim arlst As ArrayList
        arlst = New ArrayList(200)

        Dim totalcount As Integer
        totalcount = 0

        Dim emptylinecount As Integer = 0
        Dim Remarklinecount As Integer = 0
        Dim datalinecount As Integer = 0
        Dim filecount As Integer

        Dim str As String
        Dim fi As IO.FileInfo()
        Dim f As IO.FileInfo
        Dim file As IO.StreamReader
        Dim filespecs() As String
        Dim paths() As String
        filecount = 0
        filespecs = New String(3) {}
        filespecs = New String() {"*.vb", "*.bas", "*.cls"}
        paths = New String(3) {}
        paths = New String() {"D:\Source\Suite\Dotnet", _
                                "D:\Source\Suite\Forms", _
                                "D:\Source\Suite\ModulesClasses"}
        For Each path As String In paths
            Dim dir As New IO.DirectoryInfo(path)
            For Each ext As String In filespecs
                ' GetFiles searches only the top level of each directory, not its subfolders.
                fi = dir.GetFiles(ext)
                For Each f In fi
                    arlst.Add(f.FullName)
                    filecount = filecount + 1
                    file = IO.File.OpenText(f.FullName)
                    str = file.ReadLine
                    While str IsNot Nothing
                        totalcount = totalcount + 1
                        ' A line counts as a remark only if it starts with an apostrophe after
                        ' trimming, so REM lines count as data.
                        str = str.Trim()
                        If str.Length = 0 Then
                            emptylinecount = emptylinecount + 1
                        ElseIf VB.Left(str, 1) = "'" Then
                            Remarklinecount = Remarklinecount + 1
                        Else
                            datalinecount = datalinecount + 1
                        End If
                        str = file.ReadLine
                    End While
                    file.Close()
                Next
            Next
        Next
        ' Only the total is returned, which includes blank and remark lines.
        dbgGetLineCount = totalcount
    End Function
    Public Function globalToolTipText(ByVal objectType As objtypesEnum, _
   ByVal objindex As Integer, _
   ByVal ShowDataType As PopUpConstants, _
   ByVal ShowOutput As Boolean) As String
        ' Object types other than pipe or junction fall through and return Nothing.
        Select Case objectType

            Case objTypesEnum.objtypeJct
                Return globalToolTipText(JctObj(objindex), ShowDataType, ShowOutput)

            Case objTypesEnum.objtypePipe
                Return globalToolTipText(PipeObj(objindex), ShowDataType, ShowOutput)
        End Select


    End Function
    Public Function globalToolTipText(ByVal pipe As CPipe, ByVal TypeFlag As PopUpConstants, _
                           ByVal ShowOutput As Boolean) As String
        ' Pipe tooltips use an ivory background and junction tooltips use azure, set on the shared
        ' tooltip before its text is built.
        globalToolTip.BackColor = Color.Ivory
        Dim lst As List(Of String())
        Dim htmlData, htmlOutput, htmlName As String
        htmlData = CommonStrings.ToHTMLTable(FillPopupPipeData(pipe, PopUpConstants.popupSelectData, True), _
                                             "1", "      style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", _
                                             " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")
        If ShowOutput Then
            htmlOutput = CommonStrings.ToHTMLTable(FillPipeOutputPopup(pipe, 2), _
                                     "1", " style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", _
                                     " style=""vertical-align: top; horizontal-align: center; top; border: 1px solid #DBDBDB"" ")
        Else
            htmlOutput = ""
        End If
        ' Brackets in the name become a dash, so "P1 (MAIN)" shows as "P1 - MAIN".
        htmlName = "<b>" & CommonStrings.ToUpperAFT(pipe.NumberAndName(True, 3, False)).Replace("(", "- ").Replace(")", "")
        ' The internal index is shown only outside EXE_Mode.
        If EXE_Mode Then
            'don't show
            htmlName = htmlName & "</b>"
        Else
            htmlName = htmlName & "</b>" & " (" & pipe.pipeIndex & ")"
        End If
        lst = New List(Of String())
        Dim htmlOutputName As String
        Dim tmp() As String
        ' With no output HTML the tooltip is a single column of name and input data. Otherwise
        ' output sits in a second column beside it.
        If htmlOutput.Trim = "" Then
            htmlOutputName = ""
            tmp = New String() {htmlName}
            lst.Add(tmp)
            tmp = New String() {htmlData}
            lst.Add(tmp)
        Else
            htmlOutputName = "<b>OUTPUT</b>"
            tmp = New String() {htmlName, _
                                htmlOutputName}
            lst.Add(tmp)
            tmp = New String() {htmlData, _
                                htmlOutput}
            lst.Add(tmp)
        End If
        globalToolTipText = CommonStrings.ToHTMLTable(lst, "", "Cellpadding=""2""", _
                                                      "style=""vertical-align: top;""")
    End Function

    Public Function globalToolTipText(ByVal jct As CJctCommon, ByVal ShowDataType As PopUpConstants, _
                           ByVal ShowOutput As Boolean) As String
        globalToolTip.BackColor = Color.Azure
        Dim htmlData As List(Of String()) = FillPopupJctData(jct, PopUpConstants.popupSelectData, True)
        Dim htmlOutput, htmlName, htmlOutputName As String
        Dim htmlDef As List(Of String())
        Dim lst As List(Of String())
        Dim tmp() As String
        ' ShowOutput controls only the property definition rows appended to the input data. The
        ' output table is built either way.
        If ShowOutput Then
            htmlDef = FillJctPropertyDefPopup(jct, True)
        Else
            htmlDef = New List(Of String())
        End If
        htmlOutput = CommonStrings.ToHTMLTable(FillJctOutputPopup(jct), "1", " width=""100%"" style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", _
              " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")
        ' Definition rows go after the input rows, so they appear at the bottom of the input
        ' table.
        For Each element As String() In htmlDef
            htmlData.Add(element)
        Next

        htmlName = "<b>" & CommonStrings.ToUpperAFT(jct.NumberAndName(True, 1, False)).Replace("(", "- ").Replace(")", "")
        If EXE_Mode Then
            'don't show index
            htmlName = htmlName & "</b>"
        Else
            htmlName = htmlName & "</b>" & " (" & jct.JctIndex & ") "
        End If
        lst = New List(Of String())

        If htmlOutput.Trim = "" Then
            htmlOutputName = ""
            tmp = New String() {htmlName}
            lst.Add(tmp)
            tmp = New String() {CommonStrings.ToHTMLTable(htmlData, "1", " width=""100%""     style="" border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", _
              " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")}
            lst.Add(tmp)
        Else

            htmlOutputName = "<b>OUTPUT</b>"
            tmp = New String() {htmlName, htmlOutputName}
            lst.Add(tmp)

            tmp = New String() {CommonStrings.ToHTMLTable(htmlData, "1", " width=""100%""     style="" border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", _
              " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" "), htmlOutput}
            lst.Add(tmp)
        End If
        globalToolTipText = CommonStrings.ToHTMLTable(lst, "", "Cellpadding=""2""", _
                                                      "style=""width:100%; vertical-align: top;""")

    End Function
End Module
