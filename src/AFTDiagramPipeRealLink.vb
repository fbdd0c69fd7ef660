' Draws a pipe link on a Go diagram and constrains how its points move when edited. Paint draws
' each segment with its own arrowhead, then, while the view's animation timer runs, an animated
' red dot. StepPaint advances the shared distance `mydist`, and Animate consumes it and advances
' `myseg`. In isometric draw style it also draws dashed pink guides to grid intersections.
' SetPoint chooses a behaviour by document state. Holding Shift snaps a middle point to a corner
' and stores the rectangle that Paint outlines, and a document named 1 keeps segments horizontal
' or vertical by moving neighbouring points along with the dragged one.
Option Compare Text
Imports System.Math
Imports Northwoods.Go


<System.Serializable()> _
  Partial Friend Class AFTDiagramPipeRealLink
    Inherits Northwoods.Go.GoLink

  ''' <summary>
  ''' Distance travelled along the current segment by the animated dot; StepPaint adds 3 to it, and
  ''' Animate resets it to 0 when it reaches the segment length.
  ''' </summary>
  Private mydist As Single
  ''' <summary>
  ''' Index of the segment the animated dot is on; Animate wraps it to 0 once it reaches PointsCount
  ''' - 1.
  ''' </summary>
  Private myseg As Integer
  Public Sub New()
    MyBase.New()
    ToArrow = True
    ToArrowFilled = True
  End Sub

  ''' <summary>
  ''' Moves the dot 3 units and invalidates the views, so the next Paint passes the new distance to
  ''' Animate.
  ''' </summary>
  Public Sub StepPaint()
    Me.mydist += 3
    Me.InvalidateViews()
  End Sub

  ''' <summary>
  ''' Replaces the base drawing: each segment is a straight line with its own arrowhead, so a bent
  ''' link shows an arrow at every bend, not only at its end.
  ''' </summary>
  Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView)
    Dim NumPoints As Integer
    NumPoints = PointsCount
    If NumPoints > 1 Then


      ' The outline appears only under the same Shift and non-isometric condition in which
      ' SetPoint stores the rectangle.
      If Not Me.AFTCornerRectangle.IsEmpty Then
        Dim p As Pen
        If My.Computer.Keyboard.ShiftKeyDown And FORMWorkspace.DiagramWS.RENVEVIAPipeDrawStyle <> RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
          p = New Pen(Brushes.Red)
          p.Width = 1
          p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
          p.DashPattern = New Single() {5, 5}
          g.DrawRectangle(p, Me.AFTCornerRectangle.X, Me.AFTCornerRectangle.Y, Me.AFTCornerRectangle.Width, Me.AFTCornerRectangle.Height)
          p.Dispose()
        End If
      End If
      ' Guides are painted only for a link the view recorded on mouse-down, while the left button
      ' is held and the view is not scrolling.
      If FORMWorkspace.DiagramWS.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
        If TypeOf view Is RENVEVIADiagram Then
          Dim myview As RENVEVIADiagram
          myview = CType(view, RENVEVIADiagram)
          If myview.RENVEVIAMouseDownRENVEVIADiagramPipeRealLinks.Contains(Me) Then
            If Not myview.Scrolling And Control.MouseButtons = MouseButtons.Left Then
              Me.PaintIsoPaths(g)
            End If
          End If
        End If
      End If
      Dim i As Integer
      i = 0
      ' A link with N points has N - 1 segments, from point i to point i + 1.
      Do While i < NumPoints - 1
        Dim pt1 As PointF
        Dim pt2 As PointF
        pt1 = GetPoint(i)
        pt2 = GetPoint(i + 1)
        g.DrawLine(Pen, pt1, pt2)

        ' optionally draw start and end arrowheads as quadrilaterals for Links
        Dim p1 As PointF
        Dim p2 As PointF
        If ToArrow Then
          ' Both calls fill the shared four-point buffer for this segment before it is drawn.
          CalculateArrowPoints(i, i + 1, p1, p2)
          CalculateArrowhead(p1, p2, True, myPoly)
          ' A segment no longer than the arrow length gets no arrowhead, which keeps short legs
          ' from being covered by the arrow.
          If Distance(pt1, pt2) > ToArrowLength Then
            Using arrowPen As New Pen(Pen.Color), arrowBrush As New SolidBrush(Pen.Color)
              Me.DrawArrowhead(g, view, arrowPen, arrowBrush, True, 0, 0, myPoly)
            End Using
          End If
        End If

        ' Advances i by one; the value returned by Max is discarded.
        Math.Max(System.Threading.Interlocked.Increment(i), i - 1)
      Loop

      ' does the current "view" belong to this AFTDiagram
      If TypeOf view Is RENVEVIADiagram Then
        ' The dot is drawn after all segments so it sits on top of them.
        If (CType(view, RENVEVIADiagram)).TimerAnimate.Enabled Then
          Animate(g)
        End If
      End If

    End If

  End Sub


  ''' <summary>
  ''' For a two-point link, the candidate intersection closest to the start is found first;
  ''' candidates between the start and that point are then computed, and a guide is drawn only if
  ''' that point is among them. Longer links are walked three points at a time.
  ''' </summary>
  Public Sub PaintIsoPaths(ByVal g As System.Drawing.Graphics)
    Dim myLink As GoStroke
    myLink = Me
    CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).InvalidateViews()
    If myLink.PointsCount = 2 Then
      Dim pt1 As PointF = myLink.GetPoint(0)
      Dim pt2 As PointF = myLink.GetPoint(1)
      Dim ptClosestFixed As PointF
      Dim ptSecond As PointF
      Dim ptClosestsecond As PointF
      GetIsoPoints(pt1, pt2, pt1, ptClosestFixed)
      ptSecond = ptClosestFixed
      Dim isopointsSecond As List(Of PointF) = GetIsoPoints(pt1, ptSecond, pt2, ptClosestsecond)
      PaintISOLines(g, CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(pt1), pt2, isopointsSecond, ptSecond)
      Exit Sub
    End If
    ' For each point starting with 3rd point, paint the isopoints, then get next point
    Dim i As Integer
    Dim thispoint As PointF
    Dim lastPoint As PointF
    Dim nextPoint As PointF
    Dim ptClosest As PointF
    Dim isopoints As List(Of PointF)
    ' The last point is snapped to the iso grid unless it is already within 2 units of one; the
    ' walk stops after the first window in which any point is off the grid.
    For i = 2 To myLink.PointsCount - 1
      lastPoint = myLink.GetPoint(i - 2)
      thispoint = myLink.GetPoint(i - 1)
      nextPoint = myLink.GetPoint(i)
      If i = myLink.PointsCount - 1 Then
        If PointCloseToISOPoint(nextPoint) Then
        Else
          nextPoint = CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(nextPoint)
        End If
      End If
      ' get candidate isopoints for next leg of path
      isopoints = GetIsoPoints(lastPoint, nextPoint, thispoint, ptClosest)
      PaintISOLines(g, CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(lastPoint), CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(nextPoint), isopoints, ptClosest)
      If PointCloseToISOPoint(lastPoint) And PointCloseToISOPoint(thispoint) And PointCloseToISOPoint(nextPoint) Then
      Else
        Exit For
      End If
    Next
  End Sub

  ''' <summary>
  ''' Draws lines from pt1 and pt2 to the candidate exactly equal to prefPt; if no candidate matches
  ''' exactly, nothing is drawn.
  ''' </summary>
  Public Sub PaintISOLines(ByVal g As System.Drawing.Graphics, ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal isopoints As List(Of PointF), ByVal prefPt As PointF)
    Dim p As New Pen(Brushes.LightPink)
    p.Width = 2
    p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Dim isopt As PointF
    For Each isopt In isopoints
      If isopt.Equals(prefPt) Then
        g.DrawLine(p, pt1, isopt)
        g.DrawLine(p, pt2, isopt)
      End If
    Next
    p.Dispose()
  End Sub

  ''' <summary>
  ''' True only when both X and Y are less than 2 units from the nearest iso grid point, so (101.5,
  ''' 50) near (100, 50) passes and (102, 50) fails.
  ''' </summary>
  Public Function PointCloseToISOPoint(ByVal p As PointF) As Boolean
    Dim myisoPt As PointF = CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(p)
    If Math.Abs(p.X - myisoPt.X) < 2 Then
    Else
      Return False
    End If
    If Math.Abs(p.Y - myisoPt.Y) < 2 Then
    Else
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' In the open style the dot moves mydist along the segment; when mydist reaches the length, the
  ''' segment advances and that frame draws the dot at the segment end. The closed style never
  ''' changes segment.
  ''' </summary>
  Public Sub Animate(ByVal g As System.Drawing.Graphics)
    ' paints an Animated dot traversing this GoStroke
    Dim myLink As GoStroke
    myLink = Me
    ' Also recovers when points were removed since the last frame.
    If Me.myseg >= myLink.PointsCount - 1 Then
      Me.myseg = 0
    End If
    Dim p1 As PointF
    Dim p2 As PointF
    Dim px As Single
    p1 = myLink.GetPoint(myseg)
    p2 = myLink.GetPoint(myseg + 1)
    px = CSng(Math.Sqrt(CDbl((p2.X - p1.X) * (p2.X - p1.X) + (p2.Y - p1.Y) * (p2.Y - p1.Y))))
    Dim pt As New System.Drawing.PointF(p2.X, p2.Y)
    If Me.Pen.DashStyle = COMPDATA.WorkspacePref.ClosedPipeStyle Then
      ' With StepPaint's steps of 3, mydist Mod 6 alternates between 0 and 3, so the dot jitters
      ' near the middle; for a length of 20 it lands at 8.5/20 or 7/20 of the way along.
      pt.X = p1.X + (p2.X - p1.X) * ((px - 3 - (Me.mydist Mod 6)) / 2) / px
      pt.Y = p1.Y + (p2.Y - p1.Y) * ((px - 3 - (Me.mydist Mod 6)) / 2) / px
    Else
      If Me.mydist >= px Then
        Me.myseg += 1
        Me.mydist = 0
      Else
        ' A segment shorter than 1 leaves the dot at p2 rather than dividing by a near-zero
        ' length.
        If px >= 1 Then
          pt.X = p1.X + (p2.X - p1.X) * Me.mydist / px
          pt.Y = p1.Y + (p2.Y - p1.Y) * Me.mydist / px
        End If
      End If
    End If
    ' A 7 by 7 box offset 3 left and up roughly centres the dot on pt.
    Dim r As New RectangleF(pt.X - 3, pt.Y - 3, 7, 7)
    GoShape.DrawEllipse(g, View, Nothing, Brushes.Red, r.X, r.Y, r.Width, r.Height)
  End Sub

  Protected Overrides Function AdjustPoints(ByVal startIndex As Integer, ByVal newFromPoint As System.Drawing.PointF, ByVal endIndex As Integer, ByVal newToPoint As System.Drawing.PointF) As Boolean
    Dim b As Boolean = MyBase.AdjustPoints(startIndex, newFromPoint, endIndex, newToPoint)

    Return b
  End Function

  Public Overrides Sub CalculateRoute()
    MyBase.CalculateRoute()
  End Sub

  Protected Overrides Function ModifyEndPoints(ByVal startIndex As Integer, ByVal newFromPoint As System.Drawing.PointF, ByVal endIndex As Integer, ByVal newToPoint As System.Drawing.PointF) As Boolean
    Dim b As Boolean = MyBase.ModifyEndPoints(startIndex, newFromPoint, endIndex, newToPoint)
    Return b
  End Function

  Public Overrides Sub SetPoints(ByVal points As System.Drawing.PointF())
    MyBase.SetPoints(points)
  End Sub

  Public Overrides Sub AddSelectionHandles(ByVal sel As Northwoods.Go.GoSelection, ByVal selectedObj As Northwoods.Go.GoObject)
    MyBase.AddSelectionHandles(sel, selectedObj)
  End Sub

  ''' <summary>
  ''' Compares p only with the points before index i; on an exact match it returns p shifted right
  ''' by one grid cell width. The shifted point is not checked again, and any exception returns p
  ''' unchanged.
  ''' </summary>
  Public Function CheckPoint(ByVal i As Integer, ByVal p As PointF) As PointF
    ' CheckPoint is used by Paste when Real Pipes are connected to other real pipes
    Dim existingP As PointF
    Try
      For myindex As Integer = 0 To Me.PointsCount - 1
        If i = myindex Then
          Exit For
        End If
        existingP = Me.GetPoint(myindex)
        If existingP = p Then
          Return New PointF(p.X + FORMWorkspace.DiagramWS.GridCellSize.Width, p.Y)
        End If
      Next
      Return p
    Catch ex As Exception
      Return p
    End Try
  End Function
  ''' <summary>
  ''' Set by SetPoint's Shift branch and outlined in red by Paint.
  ''' </summary>
  Friend Property AFTCornerRectangle As System.Drawing.RectangleF = System.Drawing.RectangleF.Empty

  ''' <summary>
  ''' A single four-point buffer shared by every instance and refilled for each arrowhead before
  ''' drawing.
  ''' </summary>
  Private Shared myPoly(3) As PointF
  Public Overrides Sub SetPoint(ByVal i As Integer, ByVal p As System.Drawing.PointF)


    ' Captured before anything moves, so later branches can tell from a shared X whether the old
    ' segment was vertical.
    Dim myPointF As PointF = GetPoint(i) ' the point we are going to set
    Dim pipe As AFTDiagramPipe
    pipe = CType(Parent, AFTDiagramPipe)
    ' With no document, the base call runs and its exceptions are swallowed; a document with a
    ' blank name leaves the point unconstrained.
    If Document Is Nothing Then
      Try
        MyBase.SetPoint(i, p)
      Catch ex As Exception
      End Try
    ElseIf Document.Name.Trim = "" Then
      MyBase.SetPoint(i, p)
    ElseIf My.Computer.Keyboard.ShiftKeyDown And FORMWorkspace.DiagramWS.RENVEVIAPipeDrawStyle <> RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then ' SHIFT is held down - Start Orthogonal Sketch
      Try

        ' Nothing is set unless the parent pipe is the only selected object, so the drag has no
        ' effect otherwise.
        If FORMWorkspace.DiagramWS.Selection.Count = 1 And FORMWorkspace.DiagramWS.Selection.Contains(Me.Parent) Then
          '  Me.Document.Name:                1 = is a Real Pipe

          If i > 0 And i < Me.PointsCount - 1 Then
            Dim pt1 As PointF
            Dim pt2 As PointF
            pt1 = Me.GetPoint(i - 1)
            pt2 = Me.GetPoint(i + 1)

            Dim mycornerrectangle As RectangleF
            mycornerrectangle = RENVEVIADiagram.RENVEVIAGetRectangleFrom2Points(pt1, pt2)

            Me.AFTCornerRectangle = mycornerrectangle

            ' With neighbours (0,0) and (10,20) and p = (2,18), corner (0,20) is about 2.8 away
            ' and (10,0) about 19.7, so the point snaps to (0,20).
            If Distance(p, New PointF(pt1.X, pt2.Y)) < Distance(p, New PointF(pt2.X, pt1.Y)) Then
              ' P is closer to (pt1.X, pt2.Y)
              MyBase.SetPoint(i, New PointF(pt1.X, pt2.Y))
            Else
              ' P is closer to (pt2.X, pt1.Y)
              MyBase.SetPoint(i, New PointF(pt2.X, pt1.Y))
            End If
          Else
            MyBase.SetPoint(i, p)
          End If
        End If
      Catch ex As Exception

      End Try
    ElseIf Me.Parent.IsInDocument And CInt(Document.Name) = 1 Then
      ' Keep point at same coordinate as adjacent point
      If Me.PointsCount = 2 Then
        ' Two-point links move freely because there is no bend to keep square.
        MyBase.SetPoint(i, p)
      Else
        ' Moving the first point drags point 1 along: if the first segment was vertical, point 1
        ' takes the new X; otherwise it takes the new Y. For example, old (0,0), point 1 at (0,50)
        ' and p = (10,5) give point 1 the position (10,50).
        If i = 0 Then
          Dim secondPoint As PointF = GetPoint(1)
          If myPointF.X = secondPoint.X Then
            MyBase.SetPoint(1, New PointF(p.X, secondPoint.Y))
          Else
            MyBase.SetPoint(1, New PointF(secondPoint.X, p.Y))
          End If
          MyBase.SetPoint(i, p)
        ElseIf i = Me.PointsCount - 1 Then
          ' The same rule applied to the last segment.
          Dim secondToLastPoint As PointF = GetPoint(Me.PointsCount - 2)
          If myPointF.X = secondToLastPoint.X Then
            MyBase.SetPoint(Me.PointsCount - 2, New PointF(p.X, secondToLastPoint.Y))
          Else
            MyBase.SetPoint(Me.PointsCount - 2, New PointF(secondToLastPoint.X, p.Y))
          End If
          MyBase.SetPoint(i, p)
        ElseIf i > 0 And i < Me.PointsCount - 1 Then
          MyBase.SetPoint(i, p)
          ' A three-point link has a single bend, so it snaps to the nearer corner exactly as in
          ' the Shift branch.
          If i = 1 And Me.PointsCount = 3 Then
            Dim prevpoint As PointF
            Dim nextPoint As PointF
            prevpoint = Me.GetPoint(i - 1)
            nextPoint = Me.GetPoint(i + 1)
            If Distance(p, New PointF(prevpoint.X, nextPoint.Y)) < Distance(p, New PointF(nextPoint.X, prevpoint.Y)) Then
              ' P is closer to (pt1.X, pt2.Y)
              MyBase.SetPoint(i, New PointF(prevpoint.X, nextPoint.Y))
            Else
              ' P is closer to (pt2.X, pt1.Y)
              MyBase.SetPoint(i, New PointF(nextPoint.X, prevpoint.Y))
            End If
          End If
          ' Overrides the plain set above: points 1 and 2 shift together across the segment's
          ' axis, and point 1 keeps point 0's other coordinate so the first bend stays square.
          If i = 1 And Me.PointsCount > 3 Then
            Dim previousPoint1 As PointF = GetPoint(0)
            Dim nextpoint1 As PointF = GetPoint(2)
            If myPointF.X = nextpoint1.X Then
              MyBase.SetPoint(2, New PointF(p.X, nextpoint1.Y))
              MyBase.SetPoint(1, New PointF(p.X, previousPoint1.Y))
            Else
              MyBase.SetPoint(2, New PointF(nextpoint1.X, p.Y))
              MyBase.SetPoint(1, New PointF(previousPoint1.X, p.Y))
            End If
          ElseIf i > 1 And i < Me.PointsCount - 2 And Me.PointsCount > 3 Then  ' not the beginning or ending segments of a link with more than 3 points
            ' The general middle case applies the same rule to the segment from i to i + 1, and
            ' point i keeps the previous point's other coordinate.
            Dim previousPoint As PointF = GetPoint(i - 1)
            Dim nextpoint As PointF = GetPoint(i + 1)
            If myPointF.X = nextpoint.X Then
              ' moving vertical segment - move adjacent Points horizontally
              MyBase.SetPoint(i + 1, New PointF(p.X, nextpoint.Y))
              MyBase.SetPoint(i, New PointF(p.X, previousPoint.Y))
            Else
              ' moving horizontal segment - move adjacent Points vertically
              MyBase.SetPoint(i + 1, New PointF(nextpoint.X, p.Y))
              MyBase.SetPoint(i, New PointF(previousPoint.X, p.Y))
            End If
          ElseIf i = Me.PointsCount - 2 And Me.PointsCount > 3 Then
            Dim previousPoint2 As PointF = GetPoint(Me.PointsCount - 3)
            Dim nextpoint2 As PointF = GetPoint(Me.PointsCount - 1)
            ' When the last segment is vertical, this point and the one before it both take p.Y. When it
            ' is horizontal, this point and the one before it both take p.X, so both bends stay
            ' square.
            If myPointF.X = nextpoint2.X Then
              MyBase.SetPoint(Me.PointsCount - 3, New PointF(previousPoint2.X, p.Y))
              MyBase.SetPoint(Me.PointsCount - 2, New PointF(nextpoint2.X, p.Y))
            ElseIf myPointF.Y = nextpoint2.Y Then
              MyBase.SetPoint(Me.PointsCount - 3, New PointF(p.X, previousPoint2.Y))
              MyBase.SetPoint(Me.PointsCount - 2, New PointF(p.X, nextpoint2.Y))
            End If
          End If
        End If
      End If
    Else
      ' Reached when the parent is not in a document or the document name is not 1.
      MyBase.SetPoint(i, p)
    End If

  End Sub

  ''' <summary>
  ''' Both points are snapped to the iso grid, and the grid supplies candidate intersections. Only
  ''' candidates whose X and Y both exceed half a cell width may become ptClosest, and the nearest
  ''' of those to ComparePt wins. ptClosest is left untouched when none qualifies, and the full list
  ''' is returned.
  ''' </summary>
  Friend Shared Function GetIsoPoints(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal ComparePt As PointF, ByRef ptClosest As PointF) As List(Of PointF)
    Dim iClosest As Integer = -1
    Dim gridpts1 As Integer
    Dim gridpts2 As Integer
    Dim iLine1 As Integer
    Dim iLine2 As Integer
    Dim pt1iso As PointF = CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(pt1, gridpts1, iLine1)
    Dim pt2iso As PointF = CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoGridPoint(pt2, gridpts2, iLine2)
    Dim iposslines As List(Of PointF) = CType(FORMWorkspace.DiagramWS.Grid, AFTViewGrid).GetIsoIntersects(pt1iso, pt2iso, gridpts1, iLine1, gridpts2, iLine2)
    Dim closest As Double = Double.MaxValue
    Dim ClosestTemp As Double = Double.MaxValue
    iClosest = -1
    For i As Integer = 0 To iposslines.Count - 1
      If iposslines(i).X > FORMWorkspace.DiagramWS.GridCellSize.Width / 2 And iposslines(i).Y > FORMWorkspace.DiagramWS.GridCellSize.Width / 2 Then
        ClosestTemp = Distance(ComparePt, iposslines(i))
        If ClosestTemp < closest Then
          closest = ClosestTemp
          iClosest = i
        End If
      End If
    Next
    If iClosest >= 0 Then ptClosest = iposslines(iClosest)
    Return iposslines
  End Function

  ''' <summary>
  ''' Straight-line distance; (0,0) to (3,4) gives 5.
  ''' </summary>
  Friend Shared Function Distance(p1 As PointF, p2 As PointF) As Double
    Return Math.Sqrt(CDbl((p2.X - p1.X) * (p2.X - p1.X) + (p2.Y - p1.Y) * (p2.Y - p1.Y)))
  End Function

  ''' <summary>
  ''' Averages the coordinates, so (0,0) and (10,4) give (5,2).
  ''' </summary>
  Friend Shared Function MidPoint(ByVal p1 As PointF, ByVal p2 As PointF) As PointF
    Return New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
  End Function
  Public Overrides Sub CalculateStroke()
    MyBase.CalculateStroke()
  End Sub


  Public Overrides Function OnSelectionDropped(ByVal evt As Northwoods.Go.GoObjectEventArgs, ByVal view As Northwoods.Go.GoView) As Boolean
    Dim x As Boolean
    x = MyBase.OnSelectionDropped(evt, view)
    Return x
  End Function

End Class
