' Provides the workspace editing routines: lining up selected pipes and junctions, building index
' lists of pipes or junctions that meet a selection rule, scaling or mirroring their positions,
' refreshing labels, and resetting all model and graph state. The pipe and junction tables PipeObj
' and JctObj are indexed from 1 to MaxPipeIndex and MaxJctIndex. FillPipeArray and FillJctArray
' return 1-based index arrays with a count, and ScaleFlipWorkspace and MoveWorkspace take arrays
' and counts in that same form. AlignObjects and ScaleFlipWorkspace call RENVEVIABoundsCompute
' before they read any bounds, so the box they align to or mirror about matches the current
' diagram.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports Northwoods.Go
Imports Northwoods.Go.Draw

Partial Module WORKMOD
    ''' <summary>
    ''' Moves each selected junction and pipe so that the chosen edge or centre matches the same
    ''' edge or centre of one box. That box is worked out once, before any object moves, so the
    ''' objects moved first don't shift the target for the ones after them. A junction is measured
    ''' by its Image and moved through its Location. A pipe is measured and positioned by its
    ''' RealLink. Every move goes through doMove.
    ''' </summary>
    Sub AlignObjects(ByVal Objs As COMPDATA.objtypesEnum, ByVal align As AlignObjectsEnum, ByVal Diagram As RENVEVIADiagram)

        Dim b As AFTBounds
        Dim sngValue As Single
        Dim sngValueY As Single
        Dim m_coord As PointF
        Dim ObjJct As AFTDiagramJunction
        Dim pipe As AFTDiagramPipe
        Dim ObjPipe As AFTDiagramPipe
        Dim p As PointF
        'use the workspace diagram as default
        If Diagram Is Nothing Then
            Diagram = FORMWorkspace.DiagramWS
        End If

        ' Passes True, the same argument ScaleFlipWorkspace uses when it works on the selection
        ' only, so the Selected bounds used below are current.
        Diagram.RENVEVIABoundsCompute(True)
        ' With nothing selected, the procedure changes nothing.
        If Diagram.Selection.Count = 0 Then
        Else
            ' The box depends on which kinds are being aligned. When only pipes are aligned, the
            ' junction extents are ignored, and the other way round. When both kinds are aligned,
            ' the two loops below share one combined box.
            Select Case Objs
                Case COMPDATA.objtypesEnum.objtypeBoth
                    b = Diagram.RENVEVIABoundsSelectedAll
                Case COMPDATA.objtypesEnum.objtypePipe
                    b = Diagram.RENVEVIABoundsSelectedPipes
                Case COMPDATA.objtypesEnum.objtypeJct
                    b = Diagram.RENVEVIABoundsSelectedJunctions
            End Select
            'align junctions
            If Objs = COMPDATA.objtypesEnum.objtypeBoth Or Objs = COMPDATA.objtypesEnum.objtypeJct Then
                For Each ObjJct In Diagram.RENVEVIAListJunctionsSelected
                    Select Case align
                        Case AlignObjectsEnum.Bottoms
                            'get the Y coord of the bottom of the selection
                            'and the junction
                            sngValueY = b.bottom - ObjJct.Image.Bottom
                            ' The offset is added to Location, not to the image, so the distance
                            ' between a junction's location and its image is kept. E.g. a box
                            ' bottom of 400 and an image bottom of 370 give +30, which moves the
                            ' junction down 30.
                            doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X, ObjJct.Location.Y + sngValueY))

                        Case AlignObjectsEnum.Centers
                            'get midpoint of group and move junctions accordingly
                            sngValue = ((b.Right - b.Left) / 2 + b.Left)
                            ' Both branches add the same signed amount, midpoint minus image centre,
                            ' to X. E.g. bounds 100 to 300 give midpoint 200, and an image centre of
                            ' 150 moves by +50.
                            If sngValue > ObjJct.Image.Center.X Then
                                sngValue = sngValue - ObjJct.Image.Center.X
                                'move this object
                                doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X + sngValue, ObjJct.Location.Y))
                            Else
                                sngValue = ObjJct.Image.Center.X - sngValue
                                'move this object
                                doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X - sngValue, ObjJct.Location.Y))
                            End If
                        Case AlignObjectsEnum.Lefts
                            'move all junctions to the left of the selection
                            sngValue = ObjJct.Image.Left - b.Left
                            doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X - sngValue, ObjJct.Location.Y))

                        Case AlignObjectsEnum.Middles
                            'get midpoint of group and move junctions accordingly
                            sngValueY = ((b.bottom - b.Top) / 2 + b.Top)
                            'move this object
                            If sngValueY > ObjJct.Image.Center.Y Then
                                sngValueY = sngValueY - ObjJct.Image.Center.Y
                                'move this object
                                doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X, ObjJct.Location.Y + sngValueY))
                            Else
                                sngValueY = ObjJct.Image.Center.Y - sngValueY
                                'move this object
                                doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X, ObjJct.Location.Y - sngValueY))
                            End If
                        Case AlignObjectsEnum.Rights
                            ' E.g. a box right of 500 and an image right of 460 give +40, so the
                            ' junction moves right until its image's right edge is at 500.
                            sngValue = b.Right - ObjJct.Image.Right
                            'move this object to the far right of the selection
                            doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X + sngValue, ObjJct.Location.Y))

                        Case AlignObjectsEnum.Tops
                            'get the Y coord of the selection top
                            'and the junction
                            sngValueY = ObjJct.Image.Top - b.Top
                            'move this object
                            doMove(Diagram, ObjJct, New PointF(ObjJct.Location.X, ObjJct.Location.Y - sngValueY))

                    End Select
                Next
            End If

            'align pipes
            If Objs = COMPDATA.objtypesEnum.objtypeBoth Or Objs = COMPDATA.objtypesEnum.objtypePipe Then
                'use go selection's bounds here:
                For Each ObjPipe In Diagram.RENVEVIAListPipesSelected
                    Select Case align
                        ' For pipes, the point given to doMove is the new top-left corner of
                        ' RealLink, not an offset from a Location. E.g. a box bottom of 400, a
                        ' link top of 300 and a height of 60 give 40, so the new top is 340 and
                        ' the link's bottom sits at 400.
                        Case AlignObjectsEnum.Bottoms
                            'get the Y coord of the bottom selection
                            'and the pipe
                            sngValueY = b.bottom - ObjPipe.RealLink.Top - ObjPipe.RealLink.Height
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF(ObjPipe.RealLink.Left, ObjPipe.RealLink.Top + sngValueY))
                        ' Unlike the junction case, this works out the new left directly, with no
                        ' branch. E.g. a midpoint of 200 and a link width of 80 give a left of
                        ' 160.
                        Case AlignObjectsEnum.Centers
                            'get midpoint of group and move Pipes accordingly
                            sngValue = (b.Right - b.Left) / 2 + b.Left
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF(sngValue - ObjPipe.RealLink.Width / 2, ObjPipe.RealLink.Top))
                        Case AlignObjectsEnum.Lefts
                            'move all Pipes to the left of the selection
                            'get coord of left of just the Pipes
                            'and  of the selection group
                            sngValue = ObjPipe.RealLink.Left - b.Left
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF((ObjPipe.RealLink.Left - sngValue), ObjPipe.RealLink.Top))
                        Case AlignObjectsEnum.Middles
                            'get midpoint of group and move Pipes accordingly
                            sngValueY = (b.bottom - b.Top) / 2 + b.Top
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF(ObjPipe.RealLink.Left, sngValueY - ObjPipe.RealLink.Height / 2))

                        Case AlignObjectsEnum.Rights
                            'move all Pipes to the far right of the group of selected JUnctions
                            sngValue = b.Right - ObjPipe.RealLink.Left - ObjPipe.RealLink.Width
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF(ObjPipe.RealLink.Left + sngValue, ObjPipe.RealLink.Top))

                        Case AlignObjectsEnum.Tops
                            'get the Y coord of the selection top and the pipe
                            sngValueY = ObjPipe.RealLink.Top - b.Top
                            'move this object
                            doMove(Diagram, ObjPipe, New PointF(ObjPipe.RealLink.Left, ObjPipe.RealLink.Top - sngValueY))
                    End Select
                Next
            End If


        End If


    End Sub
    ''' <summary>
    ''' Fills PipeArray with the indexes of the pipes that meet TypeFlag, from element 1 up, and
    ''' leaves element 0 unused. NumPipes gets the count. When no pipe matches, PipeArray is set to
    ''' Nothing. PipeVal is only read for the Kbase and SPDrawing rules. If TypeFlag matches none of
    ''' the cases, NumPipes stays 0 and PipeArray is left as it was passed in.
    ''' </summary>
    Sub FillPipeArray(ByRef TypeFlag As GlobalMod.ObjSelectEnum, ByRef PipeArray() As Integer, ByRef NumPipes As Integer, Optional ByRef SortByTag As Boolean = False, Optional ByRef PipeVal As Object = -1)

        Dim i As Integer
        Dim j As Integer
        Dim NumCandidatePipes As Integer
        Dim PipeArrayTemp() As Integer

        'returns an array that contains the indexes of all pipes satisfying the condition given

        NumPipes = 0
        ' With no pipes in the model, the procedure returns with NumPipes at 0 and PipeArray
        ' untouched.
        If MaxPipeIndex = 0 Then Exit Sub

        Select Case TypeFlag
            Case ObjSelectEnum.ObjSelectAll
                ' Every pipe index from 1 to MaxPipeIndex, in order. E.g. with 3 pipes, PipeArray
                ' gets 4 elements holding 0,1,2,3.
                NumPipes = MaxPipeIndex
                If NumPipes > 0 Then
                    ReDim PipeArray(NumPipes)
                    For i = 1 To NumPipes
                        PipeArray(i) = i
                    Next i
                Else
                    PipeArray = Nothing
                End If

            Case ObjSelectEnum.ObjSelectWorkspaceSelected
                ' Copies the workspace selection list as it is, in selection order, so element i
                ' matches SelectPipeArray(i).
                NumPipes = NumberSelectedPipes
                If NumPipes > 0 Then
                    ReDim PipeArray(NumPipes)
                    For i = 1 To NumPipes
                        PipeArray(i) = SelectPipeArray(i)
                    Next i
                Else
                    PipeArray = Nothing
                End If

            Case ObjSelectEnum.ObjSelectWorkspaceVisible
                j = 0
                If MaxPipeIndex > 0 Then
                    ' Makes room for every pipe, fills the first j slots with the matches, then
                    ' shrinks with ReDim Preserve. E.g. with 5 pipes where only 2 and 4 are shown,
                    ' the array ends as elements 0..2 holding 2 and 4, and NumPipes is 2.
                    ReDim PipeArray(MaxPipeIndex)
                    For i = 1 To MaxPipeIndex
                        If PipeObj(i).ShowOnWorkspace > 0 Then
                            j = j + 1
                            PipeArray(j) = i
                        End If
                    Next i
                Else
                    PipeArray = Nothing

                End If
                NumPipes = j
                If NumPipes > 0 Then
                    ReDim Preserve PipeArray(NumPipes)
                Else
                    PipeArray = Nothing
                End If

            Case ObjSelectEnum.ObjSelectVisualReportVisible
                j = 0
                If MaxPipeIndex > 0 Then
                    ReDim PipeArray(MaxPipeIndex)
                    For i = 1 To MaxPipeIndex
                        ' Same allocate, fill and shrink pattern as the workspace case, here keyed
                        ' on ShowOnVR.
                        If PipeObj(i).ShowOnVR > 0 Then
                            j = j + 1
                            PipeArray(j) = i

                        End If

                    Next i
                Else
                    PipeArray = Nothing

                End If

                NumPipes = j
                If NumPipes > 0 Then
                    ReDim Preserve PipeArray(NumPipes)

                Else
                    PipeArray = Nothing
                End If
            Case ObjSelectEnum.ObjSelectCost
                j = 0
                If MaxPipeIndex > 0 Then
                    ReDim PipeArray(MaxPipeIndex)
                    For i = 1 To MaxPipeIndex
                        ' Counts pipes whose OptimizeFlag is above zero.
                        If PipeObj(i).OptimizeFlag > 0 Then
                            j = j + 1
                            PipeArray(j) = i

                        End If

                    Next i

                Else
                    PipeArray = Nothing


                End If
                NumPipes = j

                If NumPipes > 0 Then
                    ReDim Preserve PipeArray(NumPipes)

                Else
                    PipeArray = Nothing

                End If

            Case ObjSelectEnum.ObjSelectKbase, ObjSelectEnum.ObjSelectKbaseRange
                j = 0
                If MaxPipeIndex > 0 Then
                    ReDim PipeArray(MaxPipeIndex)
                    For i = 1 To MaxPipeIndex
                        ' ObjSelectKbase keeps an exact match on component type, and
                        ' ObjSelectKbaseRange keeps every type at or above PipeVal. E.g. with
                        ' PipeVal 3, the range case takes types 3, 4 and so on, while the exact
                        ' case takes only 3. PipeVal is an Object, so with Option Strict Off the
                        ' comparison is late-bound.
                        If ((PipeObj(i).KbaseComponentType = PipeVal) And TypeFlag = ObjSelectEnum.ObjSelectKbase) _
                            Or ((PipeObj(i).KbaseComponentType >= PipeVal) And TypeFlag = ObjSelectEnum.ObjSelectKbaseRange) Then
                            j = j + 1
                            PipeArray(j) = i

                        End If

                    Next i

                Else
                    PipeArray = Nothing

                End If

                NumPipes = j
                If NumPipes > 0 Then
                    ReDim Preserve PipeArray(NumPipes)
                Else
                    PipeArray = Nothing

                End If
            Case ObjSelectEnum.ObjSelectSPDrawing
                j = 0
                If MaxPipeIndex > 0 Then
                    ReDim PipeArray(MaxPipeIndex)
                    For i = 1 To MaxPipeIndex
                        ' Keeps pipes whose SPDrawingID equals PipeVal.
                        If PipeObj(i).SPDrawingID = PipeVal Then
                            j = j + 1
                            PipeArray(j) = i

                        End If

                    Next i

                Else
                    PipeArray = Nothing

                End If

                NumPipes = j
                If NumPipes > 0 Then
                    ReDim Preserve PipeArray(NumPipes)

                Else
                    PipeArray = Nothing
                End If
        End Select
        ' Ordering only makes sense for two or more entries. PipeArrayTemp(j) holds the Number of
        ' the pipe at PipeArray(j), giving the sort routine a key for each entry.
        If SortByTag = True And NumPipes > 1 Then
            ReDim PipeArrayTemp(NumPipes)

            For j = 1 To NumPipes
                PipeArrayTemp(j) = PipeObj(PipeArray(j)).Number
            Next j
            Sort_Integer_Array_With_IntegerData(PipeArrayTemp, PipeArray, NumPipes, False)

        End If

    End Sub
    ''' <summary>
    ''' Does the same job as FillPipeArray for junctions, but all rules share one pass over JctObj
    ''' with a single allocate and shrink. JctType narrows the search to one junction type, and 0
    ''' means any type. Unlike FillPipeArray, an unhandled TypeFlag, including ObjSelectGroup, still
    ''' reaches the shrink step, so it returns JctArray = Nothing and a count of 0.
    ''' </summary>
    Sub FillJctArray(ByRef TypeFlag As GlobalMod.ObjSelectEnum, ByRef JctArray() As Integer, _
                     ByRef NumJcts As Integer, Optional ByRef SortByTag As Boolean = False, Optional ByRef JctVal As Object = -1, Optional ByRef JctType As Integer = 0)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim NumCandidateJcts As Integer
        Dim JctArrayTemp() As Integer

        'returns an array that contains the indexes of all junctions satisfying the condition given

        NumJcts = 0
        If MaxJctIndex = 0 Then Exit Sub

        If MaxJctIndex > 0 Then
            ReDim JctArray(MaxJctIndex)
            k = 0
            For i = 1 To MaxJctIndex
                ' The type filter is tested before the selection rule, so a junction of another
                ' type is never added under any rule.
                If JctType = 0 Or JctType = JctObj(i).JctType Then
                    Select Case TypeFlag
                        Case ObjSelectEnum.ObjSelectAll
                            k = k + 1
                            JctArray(k) = i
                        Case ObjSelectEnum.ObjSelectWorkspaceSelected
                            ' The selection is read from each junction's own Selected flag, not
                            ' from a separate selection list as for pipes, so the result follows
                            ' index order.
                            If JctObj(i).Selected = True Then
                                k = k + 1
                                JctArray(k) = i
                            End If

                        Case ObjSelectEnum.ObjSelectWorkspaceVisible
                            If JctObj(i).ShowOnWorkspace > 0 Then
                                k = k + 1
                                JctArray(k) = i
                            End If
                        Case ObjSelectEnum.ObjSelectVisualReportVisible
                            If JctObj(i).ShowOnVR > 0 Then
                                k = k + 1
                                JctArray(k) = i
                            End If
                        Case ObjSelectEnum.ObjSelectCost
                            ' Includes a junction only when its optimisation level is above
                            ' optlevelNone.
                            If JctObj(i).SpecificJunctionType.OptimizeFlag > optlevelEnum.optlevelNone Then
                                k = k + 1
                                JctArray(k) = i
                            End If

                        Case ObjSelectEnum.ObjSelectKbase, ObjSelectEnum.ObjSelectKbaseRange
                            Select Case JctObj(i).JctType
                                ' Only junctions of these type codes take part in component-type
                                ' selection. All other types are skipped even when their component
                                ' type would match.
                                Case 2, 3, 4, 15, 16, 17
                                    If ((JctObj(i).KbaseComponentType = JctVal) And TypeFlag = ObjSelectEnum.ObjSelectKbase) _
                                        Or ((JctObj(i).KbaseComponentType >= JctVal) And TypeFlag = ObjSelectEnum.ObjSelectKbaseRange) Then
                                        k = k + 1
                                        JctArray(k) = i
                                    End If

                            End Select

                        Case ObjSelectEnum.ObjSelectSPDrawing
                            If JctObj(i).SPDrawingID = JctVal Then
                                k = k + 1
                                JctArray(k) = i
                            End If

                        Case ObjSelectEnum.ObjSelectGroup


                        Case Else
                    End Select
                End If

            Next i

        End If

        ' k counts only the slots filled, so the shrink drops the unused tail. Element 0 stays
        ' unused, as in FillPipeArray.
        NumJcts = k
        If NumJcts > 0 Then
            ReDim Preserve JctArray(NumJcts)
        Else
            JctArray = Nothing

        End If
        ' Builds the same Number key array as FillPipeArray and passes it to the shared sort
        ' routine.
        If SortByTag = True And NumJcts > 1 Then
            ReDim JctArrayTemp(NumJcts)
            For j = 1 To NumJcts
                JctArrayTemp(j) = JctObj(JctArray(j)).Number
            Next j
            Sort_Integer_Array_With_IntegerData(JctArrayTemp, JctArray, NumJcts, False)

        End If

    End Sub
    ''' <summary>
    ''' With ActionFlag 0, the listed pipe vertices and junction centres are scaled. With ActionFlag
    ''' 1, they are mirrored. Any other value changes nothing and still returns True.
    ''' ScaleFlipHorizontal and ScaleFlipVertical pick the axes, and an axis that isn't picked keeps
    ''' its coordinate. Pipes are reshaped one vertex at a time. Junctions are only moved by their
    ''' centre through MoveJunction, never resized. The wait cursor is put back before a normal
    ''' return.
    ''' </summary>
    Public Function ScaleFlipWorkspace(ByVal Selected As Boolean, ByRef ActionFlag As Integer, ByRef ScaleFlipHorizontal As Boolean, _
                        ByRef ScaleFlipVertical As Boolean, ByRef PipeArray() As Integer, _
                        ByRef NPipes As Integer, ByRef JctArray() As Integer, ByRef NJcts As Integer, _
                        ByRef AnnotArray() As Integer, ByRef NAnnot As Integer, ByRef SuppressWarnings As Boolean, ByRef ScaleFactor As Single) As Boolean

        'Perform Scale/Flip operation on Workspace

        'ActionFlag = 0: Scale only
        'ActionFlag = 1: Flip only

        Dim kIndex As Integer
        Dim i As Integer
        Dim k As Integer
        Dim JctPoint As System.Drawing.PointF
        Dim JunctionIndex As Integer

        Dim CurrentCursor As System.Windows.Forms.Cursor
        Dim MaxY As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim MinX As Single
        Dim dh, dv As Single
        Dim JctName, Butmsg, Msgt As String
        Dim Retval As Short
        Dim JctDiameter, JctNominalDiameter As Single
        Dim JctNominalDiameterStr As String
        Dim CommaPos As Short

        Dim ratio As Single
        Dim PipeIndex As Integer
        Dim CustomPoint As PointF
        Dim AdjustX As Single
        Dim AdjustY As Single

        ScaleFlipWorkspace = False
        CurrentCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The bounds cover the selection or the whole diagram. Only the flip branch uses the
        ' extents read below.
        If Selected = True Then
            FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
        Else
            FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(False)
        End If
        ' Find dimensions of region, which will be scaled up
        MaxY = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.bottom
        MinX = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Left
        MaxX = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Right
        MinY = FORMWorkspace.DiagramWS.RENVEVIABoundsSelectedAll.Top

        ' The check is made only when enlarging with warnings on. When Butmsg is not empty, the
        ' cursor is reset, the message is shown and the function returns False before any geometry
        ' changes.
        If ScaleFactor > 1 And ActionFlag = 0 And SuppressWarnings = False Then
            'check that pz increases are within limits
            Butmsg = ""

            If Len(Butmsg) > 0 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(Butmsg, MsgBoxStyle.Exclamation, AFTAppName)
                Exit Function
            End If
        End If
        Dim pipe As Integer
        Dim JctGoCenter, JctCenter, vertex As System.Drawing.PointF
        Dim ScaleCenterPoint, RealCenterPoint As System.Drawing.PointF

        'Do Scale
        If ActionFlag = 0 Then
            ' Scaling multiplies raw workspace coordinates, so it works about the origin (0,0) and
            ' not about the centre of the bounds. E.g. a vertex X of 100 with a factor of 2
            ' becomes 200.
            For k = 1 To NPipes
                pipe = PipeArray(k)
                For i = 1 To PipeObj(pipe).NumVerticies
                    If ScaleFlipVertical = True Then
                        JctPoint.Y = PipeObj(pipe).Ywksp(i) * ScaleFactor
                    Else
                        JctPoint.Y = PipeObj(pipe).Ywksp(i)
                    End If

                    If ScaleFlipHorizontal = True Then
                        JctPoint.X = PipeObj(pipe).Xwksp(i) * ScaleFactor

                    Else
                        JctPoint.X = PipeObj(pipe).Xwksp(i)

                    End If

                    ' Xwksp and Ywksp run from 1, while link points run from 0, hence the i - 1.
                    PipeObj(pipe).GoPipe.RealLink.SetPoint(i - 1, JctPoint)
                Next i
                ' The label is refreshed once, after every vertex of the pipe has been set.
                PipeObj(pipe).UpdateLabel(True)
            Next k
            'For Junctions, don't scale, just move
            For k = 1 To NJcts
                JunctionIndex = JctArray(k)

                If ScaleFlipVertical = True Then
                    ' E.g. a centre of (120, 80) with a factor of 1.5 on both axes moves to (180,
                    ' 120).
                    JctPoint.Y = JctObj(JunctionIndex).GoJunction.Image.Center.Y * ScaleFactor
                Else
                    JctPoint.Y = JctObj(JunctionIndex).GoJunction.Image.Center.Y
                End If

                If ScaleFlipHorizontal = True Then
                    JctPoint.X = JctObj(JunctionIndex).GoJunction.Image.Center.X * ScaleFactor
                Else
                    JctPoint.X = JctObj(JunctionIndex).GoJunction.Image.Center.X
                End If
                JctObj(JunctionIndex).GoJunction.MoveJunction(JctPoint, FORMWorkspace.DiagramWS)
            Next k

        ElseIf ActionFlag = 1 Then


            'Flip
            dh = MaxX - MinX
            ' The mirror centre is the middle of the bounds, snapped by the diagram's SnapPoint,
            ' so mirrored points line up with the same positions the diagram snaps to.
            dv = MaxY - MinY
            ScaleCenterPoint = FORMWorkspace.DiagramWS.SnapPoint(New PointF(MinX + dh / 2, MinY + dv / 2), Nothing)
            RealCenterPoint.X = ScaleCenterPoint.X
            RealCenterPoint.Y = ScaleCenterPoint.Y
            For k = 1 To NPipes
                pipe = PipeArray(k)

                For i = 1 To PipeObj(pipe).NumVerticies
                    If ScaleFlipVertical = True Then
                        ' This is the reflection 2c - y. E.g. a centre Y of 200 and a vertex Y of
                        ' 150 give 150 + 2*50 = 250, and mirroring twice gives back the start
                        ' point.
                        JctPoint.Y = PipeObj(pipe).Ywksp(i) + 2 * (RealCenterPoint.Y - PipeObj(pipe).Ywksp(i))
                    Else
                        JctPoint.Y = PipeObj(pipe).Ywksp(i)
                    End If

                    If ScaleFlipHorizontal = True Then
                        JctPoint.X = PipeObj(pipe).Xwksp(i) + 2 * (RealCenterPoint.X - PipeObj(pipe).Xwksp(i))
                    Else
                        JctPoint.X = PipeObj(pipe).Xwksp(i)

                    End If
                    PipeObj(pipe).GoPipe.RealLink.SetPoint(i - 1, JctPoint)
                Next i
                PipeObj(pipe).UpdateLabel(True)
            Next k
            'For Junctions, don't scale, just move
            For k = 1 To NJcts
                JunctionIndex = JctArray(k)


                If ScaleFlipVertical = True Then
                    ' Junction centres are mirrored with the same 2c - v rule as pipe vertices, so
                    ' pipes and their junctions stay matched after the flip.
                    JctPoint.Y = JctObj(JunctionIndex).GoJunction.Image.Center.Y + 2 * (RealCenterPoint.Y - JctObj(JunctionIndex).GoJunction.Image.Center.Y)
                Else
                    JctPoint.Y = JctObj(JunctionIndex).GoJunction.Image.Center.Y
                End If

                If ScaleFlipHorizontal = True Then
                    JctPoint.X = JctObj(JunctionIndex).GoJunction.Image.Center.X + 2 * (RealCenterPoint.X - JctObj(JunctionIndex).GoJunction.Image.Center.X)
                Else
                    JctPoint.X = JctObj(JunctionIndex).GoJunction.Image.Center.X

                End If
                JctObj(JunctionIndex).GoJunction.MoveJunction(JctPoint, FORMWorkspace.DiagramWS)
            Next k

        End If

        ' Puts back the cursor saved on entry, not simply the default.
        System.Windows.Forms.Cursor.Current = CurrentCursor
        ScaleFlipWorkspace = True
    End Function
    ''' <summary>
    ''' Refreshes the label of each listed pipe and junction, reading index arrays that start at
    ''' element 1 as FillPipeArray and FillJctArray build them, then puts back the cursor and
    ''' returns True. It returns False only through the warning exit.
    ''' </summary>
    Public Function MoveWorkspace(ByRef MoveHorizontalAmount As Single, _
                        ByRef MoveVerticalAmount As Single, ByRef PipeArray() As Integer, _
                         ByRef NPipes As Integer, ByRef JctArray() As Integer, ByRef NJcts As Integer, _
                       ByRef AnnotArray() As Integer, ByRef NAnnot As Integer, _
                       Optional ByRef SuppressWarnings As Boolean = False) As Boolean


        Dim i As Integer
        Dim JunctionIndex, JctType As Integer
        Dim JctDiameter As Single
        Dim strJctName, Butmsg, Msgt As String
        Dim JctName As String
        Dim Retval As MsgBoxResult
        Dim CurrentPipe As CPipe
        Dim CurrentCursor As System.Windows.Forms.Cursor

        CurrentCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        MoveWorkspace = False

        ' When Butmsg is not empty, the cursor is reset, the message is shown and the function
        ' returns False before any label is touched.
        If SuppressWarnings = False Then
            Butmsg = ""

            If Len(Butmsg) > 0 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(Butmsg, MsgBoxStyle.Exclamation, AFTAppName)
                Exit Function
            End If
        End If

        For i = 1 To NPipes
            ' JunctionIndex holds a pipe index in this loop, and CurrentPipe is released after
            ' each refresh.
            JunctionIndex = PipeArray(i)
            CurrentPipe = PipeObj(JunctionIndex)
            CurrentPipe.UpdateLabel(True)
            CurrentPipe = Nothing
        Next i

        For i = 1 To NJcts
            JunctionIndex = JctArray(i)
            JctDiameter = 32
            With JctObj(JunctionIndex)
                .UpdateJctLabel(True)


            End With

        Next i


        System.Windows.Forms.Cursor.Current = CurrentCursor

        MoveWorkspace = True


    End Function
    Sub FillAnnotArray(ByRef TypeFlag As GlobalMod.ObjSelectEnum, ByRef AnnotArray() As Integer, ByRef NumAnnots As Integer)

    End Sub
    ''' <summary>
    ''' Resets the application to the no-model state in this order: rebuild the main and graph
    ''' forms, reseed the graph groups, clear the graph sets and the scenario tree, then release the
    ''' scenario, custom junction, manager and optimisation data. Errors are ignored only in
    ''' EXE_Mode, so in other modes an error stops the reset part way.
    ''' </summary>
    Sub ClearModelObjects()
        If EXE_Mode Then
            On Error Resume Next  'Can give incorrect error if called from GUI_PROC close when no files open
        End If

        FORMMDI.InitializeMainForms()

        FORMGraph.GRA_Data.Enabled = True
        ' An empty graph and a new graph data pane, so the next model's pages and lists are set up afresh.
        FORMGraph = Nothing
        FormGraphTabber.ClearGraphs(True)
        FORMMDI.InitializeGraphForms()
        FORMMDI.GraphList.lst_Current.Nodes.Clear()

        Graph.CurrentGraphGroups.Clear()
        ' Graph groups restart with a single group keyed by the empty string and shown as "My
        ' Graphs".
        Dim d As New CGraphGroup("")
        d.DisplayName = "My Graphs"

        Graph.CurrentGraphGroups.Add("", d)
        CurrentGraphSets.Clear()
        'reset default graph set
        FORMMDI.GraphList.GraphStateLoadList(-1)
        FORMMDI.SetActiveForm(FORMWorkspace)
        FORMMDI.ShowMainForms()

        FORMMDI.ScenarioMgrControl1.TVW_Scenarios.Nodes.Clear()

        Call ClearScenarioObjects()


        ' Each custom junction entry from 1 to NumCustomJcts is released before the array itself,
        ' and the count is then zeroed so loops bounded by NumCustomJcts see none.
        For i As Integer = 1 To NumCustomJcts
            CustomJctObj(i) = Nothing
        Next i
        CustomJctObj = Nothing
        NumCustomJcts = 0

        ' These managers are left as Nothing, so code that runs after this reset must create them
        ' again before using them.
        ScenarioMgr = Nothing
        RawDataManager = Nothing
        GraphSetObj = Nothing
        AddLossMgr = Nothing
        Call ClearOptimizationData()
    End Sub

End Module
