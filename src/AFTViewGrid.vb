' Provides a grid that draws and snaps to an isometric lattice when the view is a RENVEVIADiagram
' in Isometric draw style, and otherwise defers to GoGrid. InitializeIsoGridPoints, through
' Calculatepoints, must run before any isometric snapping or drawing, because it fills the
' endpoint arrays, the corner array and the line count that those paths read. Lines from side A to
' side C form one diagonal family and lines from B to D the other; lattice points are their
' crossings, and vertical lines through the A points act as a third axis. Snapping picks the
' nearest line of each family and returns their crossing.
Option Explicit On

Imports Northwoods.Go
Imports System.Drawing.Drawing2D

<Serializable()> _
Public Class AFTViewGrid
	Inherits GoGrid

	''' <summary>
	''' Calculatepoints fills indices 1 to lastgridlines: line i of one family runs from
	''' sideApoints(i) to sideCpoints(i), and line i of the other from sideBpoints(i) to
	''' sideDpoints(i).
	''' </summary>
	Private sideApoints() As Point
	Private sideBpoints() As Point
	Private sideCpoints() As Point
	Private sideDpoints() As Point
	''' <summary>
	''' Highest array index, equal to the NumberOfGridlines passed to Calculatepoints; the loops
	''' here run from 0 to this value inclusive.
	''' </summary>
	Private lastgridlines As Integer
	''' <summary>
	''' Slot 0 holds (0,0), so the four corners sit at indices 1 to 4 and match the Corner1 to
	''' Corner4 parameters.
	''' </summary>
	Private Stored_Corners() As Point
	Private mAFTIsometricSnapRightDistance As Single 'Distance from Zero X starting point to first grid point to the right, when drawing on the isometric grid

	'Overridden so that text can go anywhere
	Public Overrides Function CanSnapPoint(ByVal p As System.Drawing.PointF, ByVal obj As Northwoods.Go.GoObject, ByVal view As Northwoods.Go.GoView) As Boolean
		' GoText and GoRectangle objects are never snapped; every other object follows the GoGrid
		' rule.
		If TypeOf obj Is GoText Then
			Return False
		ElseIf TypeOf obj Is GoRectangle Then
			Return False
		Else
			Return MyBase.CanSnapPoint(p, obj, view)
		End If
	End Function

	Public Overrides Property UnboundedSpots() As Integer
		Get
			Return MyBase.UnboundedSpots
		End Get
		Set(ByVal value As Integer)
			MyBase.UnboundedSpots = value
		End Set
	End Property

	''' <summary>
	''' The view must be a RENVEVIADiagram or the cast throws. In Isometric style obj is ignored and
	''' the point moves to the nearest lattice crossing.
	''' </summary>
	Public Overrides Function SnapPoint(ByVal p As System.Drawing.PointF, ByVal obj As Northwoods.Go.GoObject, ByVal view As Northwoods.Go.GoView) As System.Drawing.PointF
		'must not snap to orthogonal axis when in Iso drawing mode

		If CType(view, RENVEVIADiagram).RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
			Return GetIsoGridPoint(p)
		Else
			Return MyBase.SnapPoint(p, obj, view)
		End If

	End Function


	''' <summary>
	''' Overload for callers that don't need the indices of the chosen lines.
	''' </summary>
	Public Function GetIsoGridPoint(ByVal pt As PointF) As PointF
		Dim LineAC As Integer
		Dim LineBD As Integer
		Return GetIsoGridPoint(pt, LineAC, LineBD)
	End Function

	''' <summary>
	''' Finds the A-C line and the B-D line nearest to pt, returns their indices through LineAC and
	''' LineBD, and returns their crossing. The A-C search stops at the first index whose distance
	''' is not smaller than the best so far, so it relies on distances falling and then rising as i
	''' grows; an equal distance keeps the lower index. The B-D search scans every index.
	''' </summary>
	Public Function GetIsoGridPoint(ByVal pt As PointF, ByRef LineAC As Integer, ByRef LineBD As Integer) As PointF
		'ok, first we look for the nearest AC line
		Dim ClosestValue As Double = Double.MaxValue
		Dim ThisValue As Double = Double.MaxValue
		For i As Integer = 0 To lastgridlines
			ThisValue = FindDistanceToSegment(pt, SideA_Points(i), sideC_points(i))
			If ThisValue < ClosestValue Then
				ClosestValue = ThisValue
				LineAC = i
			Else 'once the closest starts to climb, stop looking
				Exit For
			End If
		Next
		ThisValue = Double.MaxValue
		ClosestValue = Double.MaxValue

		'ok, BD Line
		For i As Integer = 0 To lastgridlines
			ThisValue = FindDistanceToSegment(pt, sideB_points(i), sideD_points(i))
			If ThisValue < ClosestValue Then
				ClosestValue = ThisValue
				LineBD = i
			End If
		Next
		Return GetIntersect(SideA_Points(LineAC), sideC_points(LineAC), sideB_points(LineBD), sideD_points(LineBD))

	End Function


	Public Function GetIsoIntersect(ByVal LineAC As Integer, ByVal LineBD As Integer) As PointF
		'return the intersect of LineAC and LineBD
		Return GetIntersect(SideA_Points(LineAC), sideC_points(LineAC), sideB_points(LineBD), sideD_points(LineBD))

	End Function


	''' <summary>
	''' Gathers candidate points for a segment from PtA (on lines LineAC1 and LineBD1) to PtB (on
	''' LineAC2 and LineBD2). These are the two opposite lattice corners and the crossings of the
	''' verticals through PtA.X and PtB.X with the other point's lines. When both points share an
	''' A-C line, a B-D line or an X value, every crossing along that shared line between their
	''' indices is added, ends included. ListAdd drops points that fail its check, and duplicates
	''' are kept.
	''' </summary>
	Public Function GetIsoIntersects(ByVal PtA As PointF, ByVal PtB As PointF, ByVal LineAC1 As Integer, ByVal LineBD1 As Integer, ByVal LineAC2 As Integer, ByVal LineBD2 As Integer) As List(Of PointF)
		'return a list of all the relevant points
		Dim PtList As New List(Of PointF)
		'the first two ponts should both be isometric grid coordinates
		ListAdd(GetIntersect(SideA_Points(LineAC1), sideC_points(LineAC1), sideB_points(LineBD2), sideD_points(LineBD2)), PtList)

		ListAdd(GetIntersect(SideA_Points(LineAC2), sideC_points(LineAC2), sideB_points(LineBD1), sideD_points(LineBD1)), PtList)

		'other two points should be an AC thing and a BD thing
		ListAdd(GetIntersect(New PointF(PtA.X, 0), New PointF(PtA.X, 10000), SideA_Points(LineAC2), sideC_points(LineAC2)), PtList)

		' The 0 to 10000 span only sets the vertical direction, since GetIntersect treats both
		' segments as infinite lines.
		ListAdd(GetIntersect(New PointF(PtB.X, 0), New PointF(PtB.X, 10000), SideA_Points(LineAC1), sideC_points(LineAC1)), PtList)

		ListAdd(GetIntersect(New PointF(PtA.X, 0), New PointF(PtA.X, 10000), sideB_points(LineBD2), sideD_points(LineBD2)), PtList)

		ListAdd(GetIntersect(New PointF(PtB.X, 0), New PointF(PtB.X, 10000), sideB_points(LineBD1), sideD_points(LineBD1)), PtList)

		If LineAC1 = LineAC2 Then
			'ad in all the ones between LineBD1 and LineBD2
			If LineBD1 < LineBD2 Then
				For i As Integer = LineBD1 To LineBD2
					ListAdd(GetIntersect(SideA_Points(LineAC1), sideC_points(LineAC1), sideB_points(i), sideD_points(i)), PtList)
				Next
			Else
				For i As Integer = LineBD2 To LineBD1
					ListAdd(GetIntersect(SideA_Points(LineAC1), sideC_points(LineAC1), sideB_points(i), sideD_points(i)), PtList)
				Next
			End If
		End If
		If LineBD1 = LineBD2 Then
			'add in all the ones between LineAC1 and LineAC2
			If LineAC1 < LineAC2 Then
				For i As Integer = LineAC1 To LineAC2
					ListAdd(GetIntersect(SideA_Points(i), sideC_points(i), sideB_points(LineBD1), sideD_points(LineBD1)), PtList)
				Next
			Else
				For i As Integer = LineAC2 To LineAC1
					ListAdd(GetIntersect(SideA_Points(i), sideC_points(i), sideB_points(LineBD1), sideD_points(LineBD1)), PtList)
				Next
			End If
		End If
		If PtA.X = PtB.X Then
			'add in all the ones between LineAC1 and LineAC2
			If LineAC1 < LineAC2 Then
				For i As Integer = LineAC1 To LineAC2
					ListAdd(GetIntersect(New PointF(PtA.X, 0), New PointF(PtA.X, 10000), SideA_Points(i), sideC_points(i)), PtList)
				Next
			Else
				For i As Integer = LineAC2 To LineAC1
					ListAdd(GetIntersect(New PointF(PtA.X, 0), New PointF(PtA.X, 10000), SideA_Points(i), sideC_points(i)), PtList)
				Next
			End If
		End If
		Return PtList

	End Function

	''' <summary>
	''' Both coordinates must be strictly positive, so this also drops the (0,0) that GetIntersect
	''' returns for parallel lines.
	''' </summary>
	Public Sub ListAdd(ByVal pt As PointF, ByVal list As List(Of PointF))
		If pt.X > 0 And pt.Y > 0 Then 'outside the size of the coordinate system
			list.Add(pt)
		End If
	End Sub


	''' <summary>
	''' Intersects the infinite lines through the two point pairs, each written as A x + B y + C =
	''' 0, after converting the coordinates to Long, which rounds fractional inputs. Example: the
	''' vertical through (5,0) and (5,10000) gives A1=10000, B1=0, C1=-50000, and the horizontal
	''' through (0,3) and (10,3) gives A2=0, B2=-10, C2=30. Then Denom=-100000, X=-500000/-100000=5
	''' and Y=-300000/-100000=3.
	''' </summary>
	Public Function GetIntersect(ByVal Line1Start As PointF, ByVal Line1End As PointF, ByVal Line2Start As PointF, ByVal Line2End As PointF) As PointF
		Dim A1 As Long = Line1End.Y - Line1Start.Y
		Dim B1 As Long = Line1Start.X - Line1End.X
		Dim C1 As Long = (Line1End.X * Line1Start.Y) - (Line1Start.X * Line1End.Y)

		Dim A2 As Long = Line2End.Y - Line2Start.Y
		Dim B2 As Long = Line2Start.X - Line2End.X
		Dim C2 As Long = (Line2End.X * Line2Start.Y) - (Line2Start.X * Line2End.Y)

		Const ZeroCutoff As Long = 0

		Dim Denom As Long = A1 * B2 - A2 * B1
		Dim NewPoint As PointF

		' Parallel or coincident lines leave NewPoint at its default (0,0).
		If Denom = ZeroCutoff Then
			' The boundaries are parallel;  Having three parallel lines just won't work to bound the sheet 
		Else
			NewPoint.X = ((B1 * C2 - B2 * C1) / Denom)
			NewPoint.Y = ((A2 * C1 - A1 * C2) / Denom)
		End If
		Return NewPoint
	End Function


	''' <summary>
	''' Projects pt onto the line, clamps the projection parameter t to the segment, and returns the
	''' Euclidean distance. Example: pt (5,5) against (0,0)-(10,0) gives t=0.5 and distance 5; pt
	''' (15,5) gives t=1.5, so the distance is measured to (10,0), about 7.07.
	''' </summary>
	Public Function FindDistanceToSegment(ByVal pt As PointF, ByVal p1 As PointF, ByVal p2 As PointF) As Double
		'The closest point is not always the intersect, so the distance is measured to the line segment

		Dim dx As Single = p2.X - p1.X
		Dim dy As Single = p2.Y - p1.Y
		Dim t As Single

		If (dx = 0 AndAlso dy = 0) Then
			' It's a point not a line segment.
			dx = pt.X - p1.X
			dy = pt.Y - p1.Y
			Return Math.Sqrt((dx * dx) + (dy * dy))
		Else
			' Calculate the t that minimizes the distance.
			t = ((pt.X - p1.X) * dx + (pt.Y - p1.Y) * dy) / (dx * dx + dy * dy)

			' See if this represents one of the segment's
			' end points or a point in the middle.
			If (t < 0) Then
				dx = pt.X - p1.X
				dy = pt.Y - p1.Y
			ElseIf (t > 1) Then
				dx = pt.X - p2.X
				dy = pt.Y - p2.Y
			Else
				Dim closest As New PointF(p1.X + t * dx, p1.Y + t * dy)
				dx = pt.X - closest.X
				dy = pt.Y - closest.Y
			End If
			Return Math.Sqrt((dx * dx) + (dy * dy))
		End If

	End Function

	''' <summary>
	''' Returns the index of the point nearest testPt by squared distance; the first of equally near
	''' points wins. An empty list throws on PtList(0).
	''' </summary>
	Public Function ClosestPtToPtList(ByRef testPt As PointF, ByRef PtList As List(Of PointF)) As Integer
		Dim ClosestNum As Integer = 0
		Dim ThisDist As Double
		Dim ClosestDist As Double = Dist_NoSquare(testPt, PtList(0))
		For i As Integer = 1 To PtList.Count - 1
			ThisDist = Dist_NoSquare(testPt, PtList(i))
			If ClosestDist > ThisDist Then
				ClosestDist = ThisDist
				ClosestNum = i
			End If
		Next
		Return ClosestNum
	End Function

	''' <summary>
	''' Squared distance: skipping the square root keeps the ordering, which is all
	''' ClosestPtToPtList compares. dz stays 0, so the result is dx squared plus dy squared.
	''' </summary>
	Public Function Dist_NoSquare(ByRef pt1 As PointF, ByRef pt2 As PointF) As Double
		Dim dx As Double = pt2.X - pt1.X
		Dim dy As Double = pt2.Y - pt1.Y
		Dim dz As Double
		Return dx ^ 2 + dy ^ 2 + dz ^ 2

	End Function

	Protected Overrides Sub DrawGridCrosses(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView, ByVal cross As System.Drawing.SizeF, ByVal clipRect As System.Drawing.RectangleF)
		MyBase.DrawGridCrosses(g, view, cross, clipRect)
	End Sub


	''' <summary>
	''' The line count is 40000 divided by the view's grid cell width, so the A points step one cell
	''' width in X. Example: width 20 gives 2000 lines, A points 20 apart in X and 10 in Y, and
	''' crossings 40 apart horizontally. The view must be a RENVEVIADiagram, and a width that rounds
	''' to 0 makes CInt throw OverflowException.
	''' </summary>
	Friend Sub InitializeIsoGridPoints()
		Dim GSize As Integer = CInt(CType(Me.View, RENVEVIADiagram).GridCellSize.Width)
		Dim Corner1 As New Point(-20000, 10000)
		Dim Corner2 As New Point(20000, 30000)
		Dim Corner3 As New Point(20000, -10000)
		Dim Corner4 As New Point(60000, 10000)
		Dim NumberOfGridlines As Integer = CInt(40000 / GSize)
		Calculatepoints(Corner1, Corner2, Corner3, Corner4, NumberOfGridlines)
	End Sub

	''' <summary>
	''' Isometric style draws the whole lattice in the view's line color and dash style without
	''' using clipRect; other styles use GoGrid's line drawing.
	''' </summary>
	Protected Overrides Sub DrawGridLines(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView, ByVal clipRect As System.Drawing.RectangleF)
		If CType(Me.View, RENVEVIADiagram).RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
			DrawIsoGrid(g, CType(view, RENVEVIADiagram).GridLineColor, CType(view, RENVEVIADiagram).GridLineDashStyle)
		Else
			MyBase.DrawGridLines(g, view, clipRect)
		End If
	End Sub

	Protected Overrides Sub DrawGridDots(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView, ByVal clipRect As System.Drawing.RectangleF)
		MyBase.DrawGridDots(g, view, clipRect)
	End Sub

	Public ReadOnly Property SideA_Points() As Point()
		Get
			Return sideApoints
		End Get
	End Property

	Public ReadOnly Property sideB_points() As Point()
		Get
			Return sideBpoints
		End Get
	End Property

	Public ReadOnly Property sideC_points() As Point()
		Get
			Return sideCpoints
		End Get
	End Property

	Public ReadOnly Property sideD_points() As Point()
		Get
			Return sideDpoints
		End Get
	End Property

	''' <summary>
	''' Fills indices 1 to NumberOfGridlines of each array by linear interpolation rounded with
	''' CInt. A walks Corner1 to Corner2, C walks Corner3 to Corner4, B walks Corner1 to Corner3 and
	''' D walks Corner2 to Corner4, so A-C lines run parallel to side 1-3 and B-D lines to side 1-2.
	''' Each loop ends when Morph reaches its end corner or when the Count guard trips.
	''' </summary>
	Public Sub Calculatepoints(ByVal Corner1 As Point, ByVal Corner2 As Point, ByVal Corner3 As Point, ByVal Corner4 As Point, ByVal NumberOfGridlines As Integer)
		' A parallel to Corners one and two
		' B Parallel to Corners one and three
		' Place the points for each set into their own set of arrays, numbered in order for ease
		Dim Count As Integer
		Stored_Corners = New Point(4) {New Point(0, 0), Corner1, Corner2, Corner3, Corner4}
		lastgridlines = NumberOfGridlines
		sideApoints = New Point(NumberOfGridlines) {}
		sideBpoints = New Point(NumberOfGridlines) {}
		sideCpoints = New Point(NumberOfGridlines) {}
		sideDpoints = New Point(NumberOfGridlines) {}

		Dim Morph As New Point()
		Count = 0
		Do Until Morph.X = Corner2.X And Morph.Y = Corner2.Y
			Count = Count + 1
			' Safeguard against endless loops
			If Count > NumberOfGridlines Then Exit Do
			Morph.X = CInt(Corner1.X - (Corner1.X - Corner2.X) / NumberOfGridlines * Count)
			Morph.Y = CInt(Corner1.Y - (Corner1.Y - Corner2.Y) / NumberOfGridlines * Count)
			sideApoints(Count) = Morph
		Loop

		Count = 0
		Do Until Morph.X = Corner4.X And Morph.Y = Corner4.Y
			Count = Count + 1
			' Safeguard against endless loops
			If Count > NumberOfGridlines Then Exit Do
			Morph.X = CInt(Corner3.X - (Corner3.X - Corner4.X) / NumberOfGridlines * Count)
			Morph.Y = CInt(Corner3.Y - (Corner3.Y - Corner4.Y) / NumberOfGridlines * Count)
			sideCpoints(Count) = Morph
		Loop

		Count = 0
		Do Until Morph.X = Corner3.X And Morph.Y = Corner3.Y
			Count = Count + 1
			' Safeguard against endless loops
			If Count > NumberOfGridlines Then Exit Do
			Morph.X = CInt(Corner1.X + (Corner3.X - Corner1.X) / NumberOfGridlines * Count)
			Morph.Y = CInt(Corner1.Y + (Corner3.Y - Corner1.Y) / NumberOfGridlines * Count)
			sideBpoints(Count) = Morph
		Loop

		Count = 0
		Do Until Morph.X = Corner4.X And Morph.Y = Corner4.Y
			Count = Count + 1
			' Safeguard against endless loops
			If Count > NumberOfGridlines Then Exit Do
			Morph.X = CInt(Corner2.X + (Corner4.X - Corner2.X) / NumberOfGridlines * Count)
			Morph.Y = CInt(Corner2.Y + (Corner4.Y - Corner2.Y) / NumberOfGridlines * Count)
			sideDpoints(Count) = Morph
		Loop
		'WE'VE GOT THE STARTING POINTS
		'Corner 2.X For SideA_Points(1), sideC_points(1)
		'Corner 4.X For sideB_points(1), sideD_points(1)
		Dim Pt1, Pt2 As PointF
		' These two crossings differ by one step in each family, which is a purely horizontal
		' move. With the InitializeIsoGridPoints corners it is 80000 divided by NumberOfGridlines,
		' for example 40 for 2000 lines. At least 3 lines are needed, or the index 3 lookup fails.
		Pt1 = GetIntersect(SideA_Points(1), sideC_points(1), sideB_points(2), sideD_points(2))
		Pt2 = GetIntersect(SideA_Points(2), sideC_points(2), sideB_points(3), sideD_points(3))
		mAFTIsometricSnapRightDistance = AFTDiagramGlobal.Distance(Pt1, Pt2)

	End Sub

	''' <summary>
	''' Zero until Calculatepoints has run.
	''' </summary>
	Friend ReadOnly Property AFTIsometricSnapRightDistance() As Single
		Get
			Return mAFTIsometricSnapRightDistance
		End Get
	End Property

	''' <summary>
	''' Draws the parallelogram outline and then each A-C and B-D line: even indices use the 2-unit
	''' pen and odd ones a zero-width pen, which GDI+ renders one pixel wide at any zoom. A
	''' lightened vertical from Y 0 to 10000 is drawn at each A point's X. Calculatepoints must have
	''' run first, because this reads Stored_Corners and the endpoint arrays.
	''' </summary>
	Public Sub DrawIsoGrid(ByVal graphicsobject As Drawing.Graphics, ByVal linecolor As Color, ByVal dashstyle As DashStyle)
		Dim Black As New Pen(linecolor, 2)
		Dim Gray As New Pen(linecolor, 0)
		Dim GrayLight As New Pen(ControlPaint.LightLight(linecolor), 0)
		Black.DashStyle = dashstyle
		Gray.DashStyle = dashstyle
		GrayLight.DashStyle = dashstyle

		graphicsobject.SmoothingMode = SmoothingMode.AntiAlias
		With graphicsobject
			.DrawLine(Black, Stored_Corners(1), Stored_Corners(2))
			.DrawLine(Black, Stored_Corners(1), Stored_Corners(3))
			.DrawLine(Black, Stored_Corners(2), Stored_Corners(4))
			.DrawLine(Black, Stored_Corners(4), Stored_Corners(3))
		End With
		Dim x, y As Integer
		For x = 0 To lastgridlines
			If x Mod 2 = 0 Then
				graphicsobject.DrawLine(Black, SideA_Points(x), sideC_points(x))
			Else
				graphicsobject.DrawLine(Gray, SideA_Points(x), sideC_points(x))
			End If
			graphicsobject.DrawLine(GrayLight, New PointF(SideA_Points(x).X, 0), _
				New PointF(SideA_Points(x).X, 10000))
		Next
		For y = 0 To lastgridlines
			If y Mod 2 = 0 Then
				graphicsobject.DrawLine(Black, sideB_points(y), sideD_points(y))
			Else
				graphicsobject.DrawLine(Gray, sideB_points(y), sideD_points(y))
			End If
		Next
		Black.Dispose()
		Gray.Dispose()
		GrayLight.Dispose()
	End Sub

End Class
