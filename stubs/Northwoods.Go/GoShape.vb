' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): shapes, ports, strokes (polylines)
' and links between ports, with arrowheads.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Northwoods.Go

    ''' <summary>An object drawn with a pen and filled with a brush.</summary>
    <Serializable()>
    Public MustInherit Class GoShape
        Inherits GoObject

        <NonSerialized()> Private mPen As Pen = New Pen(Color.Black, 1)
        <NonSerialized()> Private mBrush As Brush

        Public Overridable Property Pen As Pen
            Get
                Return mPen
            End Get
            Set(ByVal value As Pen)
                mPen = value
                InvalidateViews()
            End Set
        End Property

        Public Overridable Property Brush As Brush
            Get
                Return mBrush
            End Get
            Set(ByVal value As Brush)
                mBrush = value
                InvalidateViews()
            End Set
        End Property

        Public Property PenColor As Color
            Get
                If mPen Is Nothing Then Return Color.Empty
                Return mPen.Color
            End Get
            Set(ByVal value As Color)
                Dim p As New Pen(value, PenWidth)
                If mPen IsNot Nothing Then p.DashStyle = mPen.DashStyle
                Pen = p
            End Set
        End Property

        Public Property PenWidth As Single
            Get
                If mPen Is Nothing Then Return 0
                Return mPen.Width
            End Get
            Set(ByVal value As Single)
                Dim p As New Pen(If(mPen Is Nothing, Color.Black, mPen.Color), value)
                If mPen IsNot Nothing Then p.DashStyle = mPen.DashStyle
                Pen = p
            End Set
        End Property

        Public Property BrushColor As Color
            Get
                If TypeOf mBrush Is SolidBrush Then Return CType(mBrush, SolidBrush).Color
                Return Color.Empty
            End Get
            Set(ByVal value As Color)
                Brush = New SolidBrush(value)
            End Set
        End Property

        Public Shared Sub DrawEllipse(ByVal g As Graphics, ByVal view As GoView, ByVal pen As Pen, ByVal brush As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            If brush IsNot Nothing Then g.FillEllipse(brush, x, y, width, height)
            If pen IsNot Nothing Then g.DrawEllipse(pen, x, y, width, height)
        End Sub

        Friend Shared Sub DrawRectangle(ByVal g As Graphics, ByVal view As GoView, ByVal pen As Pen, ByVal brush As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            If brush IsNot Nothing Then g.FillRectangle(brush, x, y, width, height)
            If pen IsNot Nothing Then g.DrawRectangle(pen, x, y, width, height)
        End Sub

        Friend Overrides Sub CopyInternals()
            MyBase.CopyInternals()
            If mPen IsNot Nothing Then mPen = CType(mPen.Clone(), Pen)
            If mBrush IsNot Nothing Then mBrush = CType(mBrush.Clone(), Brush)
        End Sub
    End Class

    <Serializable()>
    Public Class GoRectangle
        Inherits GoShape

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            DrawRectangle(g, view, Pen, Brush, Left, Top, Width, Height)
        End Sub
    End Class

    ''' <summary>Something a link can end at: a port (or a link that ends at ports).</summary>
    Public Interface IGoLink
        Property FromPort As GoPort
        Property ToPort As GoPort
    End Interface

    ''' <summary>
    ''' The spot of a node where links end. Links leaving it are its destination links; links
    ''' arriving are its source links. Moving the port moves the ends of its links.
    ''' </summary>
    <Serializable()>
    Public Class GoPort
        Inherits GoShape

        Private mLinks As New List(Of GoObject)

        Public Sub New()
            Pen = Nothing
            Size = New SizeF(6, 6)
        End Sub

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            If Brush IsNot Nothing OrElse Pen IsNot Nothing Then DrawEllipse(g, view, Pen, Brush, Left, Top, Width, Height)
        End Sub

        ''' <summary>Where links attach: the center of the port.</summary>
        Friend Function GetLinkPoint() As PointF
            ' Every link attaches at the port's center in this stub, whichever way it runs.
            ' GoDiagram instead asks the port for a separate from-point and to-point for each
            ' link, placed by the port's spots.
            Return Center
        End Function

        Public ReadOnly Property Links As GoCollection
            Get
                Return Collect(0)
            End Get
        End Property

        ''' <summary>Links that come here from another port (this port is their ToPort).</summary>
        Public ReadOnly Property SourceLinks As GoCollection
            Get
                Return Collect(1)
            End Get
        End Property

        ''' <summary>Links that leave here for another port (this port is their FromPort).</summary>
        Public ReadOnly Property DestinationLinks As GoCollection
            Get
                Return Collect(2)
            End Get
        End Property

        Private Function Collect(ByVal which As Integer) As GoCollection
            Dim c As New GoCollection
            For Each o As GoObject In mLinks
                Dim l As IGoLink = CType(o, IGoLink)
                If which = 0 OrElse (which = 1 AndAlso l.ToPort Is Me) OrElse (which = 2 AndAlso l.FromPort Is Me) Then c.Add(o)
            Next
            Return c
        End Function

        Public ReadOnly Property LinksCount As Integer
            Get
                Return mLinks.Count
            End Get
        End Property

        Public Function ContainsLink(ByVal l As IGoLink) As Boolean
            Return mLinks.Contains(CType(l, GoObject))
        End Function

        ''' <summary>Makes l arrive at this port.</summary>
        Public Sub AddSourceLink(ByVal l As IGoLink)
            l.ToPort = Me
        End Sub

        ''' <summary>Makes l leave from this port.</summary>
        Public Sub AddDestinationLink(ByVal l As IGoLink)
            l.FromPort = Me
        End Sub

        ''' <summary>Disconnects l from this port.</summary>
        Public Sub RemoveLink(ByVal l As IGoLink)
            If l Is Nothing Then Exit Sub
            If l.FromPort Is Me Then l.FromPort = Nothing
            If l.ToPort Is Me Then l.ToPort = Nothing
            mLinks.Remove(CType(l, GoObject))
        End Sub

        Friend Sub AttachLink(ByVal l As GoObject)
            If Not mLinks.Contains(l) Then mLinks.Add(l)
        End Sub

        Friend Sub DetachLink(ByVal l As GoObject)
            Dim lk As IGoLink = CType(l, IGoLink)
            If lk.FromPort IsNot Me AndAlso lk.ToPort IsNot Me Then mLinks.Remove(l)
        End Sub

        Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
            MyBase.OnBoundsChanged(old)
            For Each o As GoObject In mLinks.ToArray()
                Dim lk As GoLink = If(TypeOf o Is GoLabeledLink, CType(o, GoLabeledLink).RealLink, TryCast(o, GoLink))
                If lk IsNot Nothing Then lk.CalculateRoute()
            Next
        End Sub

        Friend Overrides Sub CopyInternals()
            MyBase.CopyInternals()
            mLinks = New List(Of GoObject)
        End Sub
    End Class

    ''' <summary>A polyline through a list of points, with optional arrowheads at its ends.</summary>
    <Serializable()>
    Public Class GoStroke
        Inherits GoShape

        Public Const ChangedAllPoints As Integer = 1201

        Private mPoints As New List(Of PointF)
        Private mSettingBounds As Boolean

        Public Property ToArrow As Boolean
        Public Property FromArrow As Boolean
        Public Property ToArrowFilled As Boolean = True
        Public Property FromArrowFilled As Boolean = True
        Public Property ToArrowLength As Single = 10
        Public Property FromArrowLength As Single = 10
        Public Property ToArrowShaftLength As Single = 8
        Public Property FromArrowShaftLength As Single = 8
        Public Property ToArrowWidth As Single = 8
        Public Property FromArrowWidth As Single = 8

        Public ReadOnly Property PointsCount As Integer
            Get
                Return mPoints.Count
            End Get
        End Property

        Public Overridable Function GetPoint(ByVal i As Integer) As PointF
            Return mPoints(i)
        End Function

        Public Overridable Sub SetPoint(ByVal i As Integer, ByVal p As PointF)
            If mPoints(i) = p Then Exit Sub
            Dim pts As PointF() = mPoints.ToArray()
            pts(i) = p
            ReplacePoints(pts)
        End Sub

        Public Overridable Sub SetPoints(ByVal points As PointF())
            ReplacePoints(CType(points.Clone(), PointF()))
        End Sub

        Public Overridable Function AddPoint(ByVal p As PointF) As Integer
            Dim pts As New List(Of PointF)(mPoints)
            pts.Add(p)
            ReplacePoints(pts.ToArray())
            Return pts.Count - 1
        End Function

        Public Function AddPoint(ByVal x As Single, ByVal y As Single) As Integer
            Return AddPoint(New PointF(x, y))
        End Function

        Public Overridable Sub InsertPoint(ByVal i As Integer, ByVal p As PointF)
            Dim pts As New List(Of PointF)(mPoints)
            pts.Insert(i, p)
            ReplacePoints(pts.ToArray())
        End Sub

        Public Overridable Sub RemovePoint(ByVal i As Integer)
            Dim pts As New List(Of PointF)(mPoints)
            pts.RemoveAt(i)
            ReplacePoints(pts.ToArray())
        End Sub

        Public Overridable Sub ClearPoints()
            ReplacePoints(New PointF() {})
        End Sub

        ''' <summary>Stores new points, recomputes the bounds and records the change for undo.</summary>
        Private Sub ReplacePoints(ByVal pts As PointF())
            Dim old As PointF() = mPoints.ToArray()
            InvalidateViews()
            mPoints = New List(Of PointF)(pts)
            Dim oldBounds As RectangleF = mBounds
            mBounds = ComputePointsBounds()
            Changed(ChangedAllPoints, 0, old, NullRect, 0, mPoints.ToArray(), NullRect)
            AfterBoundsChanged()
            RefreshHandles()
        End Sub

        Private Function ComputePointsBounds() As RectangleF
            If mPoints.Count = 0 Then Return New RectangleF(mBounds.Location, SizeF.Empty)
            Dim minX As Single = Single.MaxValue, minY As Single = Single.MaxValue
            Dim maxX As Single = Single.MinValue, maxY As Single = Single.MinValue
            For Each p As PointF In mPoints
                minX = Math.Min(minX, p.X) : minY = Math.Min(minY, p.Y)
                maxX = Math.Max(maxX, p.X) : maxY = Math.Max(maxY, p.Y)
            Next
            Return New RectangleF(minX, minY, maxX - minX, maxY - minY)
        End Function

        ''' <summary>Setting the bounds moves (and stretches) the points.</summary>
        Public Overrides Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(ByVal value As RectangleF)
                If value = mBounds Then Exit Property
                If mPoints.Count = 0 Then
                    MyBase.Bounds = value
                    Exit Property
                End If
                Dim old As RectangleF = mBounds
                Dim sx As Single = If(old.Width = 0, 1, value.Width / old.Width)
                Dim sy As Single = If(old.Height = 0, 1, value.Height / old.Height)
                Dim pts As PointF() = mPoints.ToArray()
                For i As Integer = 0 To pts.Length - 1
                    pts(i) = New PointF(value.X + (pts(i).X - old.X) * sx, value.Y + (pts(i).Y - old.Y) * sy)
                Next
                ReplacePoints(pts)
                OnBoundsChanged(old)
            End Set
        End Property

        ''' <summary>Repositions the selection handles of this stroke after its points changed.</summary>
        Private Sub RefreshHandles()
            For Each v As GoView In GoView.ViewsOf(Document, View)
                Dim mine As Boolean = False
                For Each h As GoSelectionHandle In v.Selection.HandleList
                    If h.HandledObject Is Me Then mine = True : Exit For
                Next
                If mine Then
                    Dim sel As GoObject = Nothing
                    For Each h As GoSelectionHandle In v.Selection.HandleList
                        If h.HandledObject Is Me Then sel = h.SelectedObject : Exit For
                    Next
                    AddSelectionHandles(v.Selection, sel)
                End If
            Next
        End Sub

        Public Overrides Sub ChangeValue(ByVal e As GoChangedEventArgs, ByVal undo As Boolean)
            If e.SubHint = ChangedAllPoints Then
                ReplacePoints(CType(CType(e.GetValue(undo), PointF()).Clone(), PointF()))
            Else
                MyBase.ChangeValue(e, undo)
            End If
        End Sub

        ''' <summary>A handle on each point; the resizing tool drags them to reshape the stroke.</summary>
        Public Overrides Sub AddSelectionHandles(ByVal sel As GoSelection, ByVal selectedObj As GoObject)
            RemoveSelectionHandles(sel)
            For i As Integer = 0 To mPoints.Count - 1
                Dim h As New GoSelectionHandle
                h.HandledObject = Me
                h.SelectedObject = selectedObj
                h.HandleID = i
                h.Center = mPoints(i)
                sel.AddHandle(h)
            Next
        End Sub

        Public Overrides Function ContainsPoint(ByVal p As PointF) As Boolean
            Dim fuzz As Single = Math.Max(PenWidth / 2, 0) + 3
            For i As Integer = 0 To mPoints.Count - 2
                If DistanceToSegment(p, mPoints(i), mPoints(i + 1)) <= fuzz Then Return True
            Next
            Return False
        End Function

        Friend Shared Function DistanceToSegment(ByVal p As PointF, ByVal a As PointF, ByVal b As PointF) As Single
            Dim dx As Single = b.X - a.X, dy As Single = b.Y - a.Y
            Dim len2 As Single = dx * dx + dy * dy
            Dim t As Single = 0
            If len2 > 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2))
            Dim cx As Single = a.X + t * dx - p.X, cy As Single = a.Y + t * dy - p.Y
            Return CSng(Math.Sqrt(cx * cx + cy * cy))
        End Function

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            If mPoints.Count < 2 OrElse Pen Is Nothing Then Exit Sub
            g.DrawLines(Pen, mPoints.ToArray())
            Dim poly(3) As PointF
            ' Arrowheads here are filled with a new solid brush in the pen's color, and the
            ' stroke's own Brush is ignored. GoDiagram uses the stroke's Brush to fill arrowheads.
            Dim fill As Brush = New SolidBrush(Pen.Color)
            If ToArrow Then
                CalculateArrowhead(mPoints(mPoints.Count - 2), mPoints(mPoints.Count - 1), True, poly)
                DrawArrowhead(g, view, Pen, fill, True, 0, 0, poly)
            End If
            If FromArrow Then
                CalculateArrowhead(mPoints(1), mPoints(0), False, poly)
                DrawArrowhead(g, view, Pen, fill, False, 0, 0, poly)
            End If
        End Sub

        ''' <summary>
        ''' The points an arrowhead on segment startIndex-endIndex is drawn between: from the segment's
        ''' start to half an arrowhead past its middle, so the arrowhead sits in the middle.
        ''' </summary>
        Public Sub CalculateArrowPoints(ByVal startIndex As Integer, ByVal endIndex As Integer, ByRef anchor As PointF, ByRef endPoint As PointF)
            Dim a As PointF = GetPoint(startIndex), b As PointF = GetPoint(endIndex)
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
            anchor = a
            If d = 0 Then
                endPoint = b
            Else
                Dim half As Double = d / 2 + ToArrowLength / 2
                endPoint = New PointF(CSng(a.X + dx / d * half), CSng(a.Y + dy / d * half))
            End If
        End Sub

        ''' <summary>
        ''' Fills poly with the arrowhead pointing from anchor to endPoint: the tip, one barb, the end
        ''' of the shaft and the other barb.
        ''' </summary>
        Public Overridable Sub CalculateArrowhead(ByVal anchor As PointF, ByVal endPoint As PointF, ByVal atEnd As Boolean, ByRef poly As PointF())
            Dim len As Single = If(atEnd, ToArrowLength, FromArrowLength)
            Dim shaft As Single = If(atEnd, ToArrowShaftLength, FromArrowShaftLength)
            Dim wid As Single = If(atEnd, ToArrowWidth, FromArrowWidth)
            Dim dx As Double = endPoint.X - anchor.X, dy As Double = endPoint.Y - anchor.Y
            Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
            If d = 0 Then d = 1 : dx = 1 : dy = 0
            Dim ux As Single = CSng(dx / d), uy As Single = CSng(dy / d)
            If poly Is Nothing OrElse poly.Length < 4 Then ReDim poly(3)
            poly(0) = endPoint
            poly(1) = New PointF(endPoint.X - ux * len - uy * wid / 2, endPoint.Y - uy * len + ux * wid / 2)
            poly(2) = New PointF(endPoint.X - ux * shaft, endPoint.Y - uy * shaft)
            poly(3) = New PointF(endPoint.X - ux * len + uy * wid / 2, endPoint.Y - uy * len - ux * wid / 2)
        End Sub

        Public Overridable Sub DrawArrowhead(ByVal g As Graphics, ByVal view As GoView, ByVal pen As Pen, ByVal brush As Brush, ByVal atEnd As Boolean, ByVal offsetw As Single, ByVal offseth As Single, ByVal poly As PointF())
            Dim pts(poly.Length - 1) As PointF
            For i As Integer = 0 To poly.Length - 1
                pts(i) = New PointF(poly(i).X + offsetw, poly(i).Y + offseth)
            Next
            Dim filled As Boolean = If(atEnd, ToArrowFilled, FromArrowFilled)
            If filled AndAlso brush IsNot Nothing Then g.FillPolygon(brush, pts)
            If pen IsNot Nothing Then g.DrawPolygon(pen, pts)
        End Sub

        Friend Overrides Sub CopyInternals()
            MyBase.CopyInternals()
            mPoints = New List(Of PointF)(mPoints)
        End Sub
    End Class

    ''' <summary>A stroke between two ports; its end points follow the ports.</summary>
    <Serializable()>
    Public Class GoLink
        Inherits GoStroke
        Implements IGoLink

        Private mFromPort As GoPort
        Private mToPort As GoPort

        Public Property Orthogonal As Boolean

        ''' <summary>The object the ports know: the labeled link holding this one, or this link.</summary>
        Friend ReadOnly Property LinkObject As GoObject
            Get
                Dim ll As GoLabeledLink = TryCast(Parent, GoLabeledLink)
                If ll IsNot Nothing AndAlso ll.RealLink Is Me Then Return ll
                Return Me
            End Get
        End Property

        Public Overridable Property FromPort As GoPort Implements IGoLink.FromPort
            Get
                Return mFromPort
            End Get
            Set(ByVal value As GoPort)
                If value Is mFromPort Then Exit Property
                Dim old As GoPort = mFromPort
                mFromPort = value
                If old IsNot Nothing Then old.DetachLink(LinkObject)
                If value IsNot Nothing Then
                    value.AttachLink(LinkObject)
                    CalculateRoute()
                End If
            End Set
        End Property

        Public Overridable Property ToPort As GoPort Implements IGoLink.ToPort
            Get
                Return mToPort
            End Get
            Set(ByVal value As GoPort)
                If value Is mToPort Then Exit Property
                Dim old As GoPort = mToPort
                mToPort = value
                If old IsNot Nothing Then old.DetachLink(LinkObject)
                If value IsNot Nothing Then
                    value.AttachLink(LinkObject)
                    CalculateRoute()
                End If
            End Set
        End Property

        Public Overridable Sub CalculateRoute()
            CalculateStroke()
        End Sub

        ''' <summary>Brings the end points to the ports; a link with fewer than two points gets a straight line.</summary>
        Public Overridable Sub CalculateStroke()
            If mFromPort Is Nothing AndAlso mToPort Is Nothing Then Exit Sub
            If PointsCount < 2 Then
                If mFromPort Is Nothing OrElse mToPort Is Nothing Then Exit Sub
                SetPoints(New PointF() {mFromPort.GetLinkPoint(), mToPort.GetLinkPoint()})
                Exit Sub
            End If
            Dim last As Integer = PointsCount - 1
            Dim fromPt As PointF = If(mFromPort Is Nothing, GetPoint(0), mFromPort.GetLinkPoint())
            Dim toPt As PointF = If(mToPort Is Nothing, GetPoint(last), mToPort.GetLinkPoint())
            If fromPt = GetPoint(0) AndAlso toPt = GetPoint(last) Then Exit Sub
            Dim oldMid As PointF = Middle()
            If Orthogonal Then
                AdjustPoints(0, fromPt, last, toPt)
            Else
                ModifyEndPoints(0, fromPt, last, toPt)
            End If
            ' The middle label of the labeled link holding this one keeps its place by the link's middle.
            Dim ll As GoLabeledLink = TryCast(Parent, GoLabeledLink)
            If ll IsNot Nothing AndAlso ll.RealLink Is Me AndAlso ll.MidLabel IsNot Nothing Then
                Dim newMid As PointF = Middle()
                ll.MidLabel.Position = New PointF(ll.MidLabel.Left + newMid.X - oldMid.X, ll.MidLabel.Top + newMid.Y - oldMid.Y)
            End If
        End Sub

        Private Function Middle() As PointF
            Dim a As PointF = GetPoint(0), b As PointF = GetPoint(PointsCount - 1)
            Return New PointF((a.X + b.X) / 2, (a.Y + b.Y) / 2)
        End Function

        ''' <summary>Moves the end points and keeps the segments next to them orthogonal.</summary>
        Protected Overridable Function AdjustPoints(ByVal startIndex As Integer, ByVal newFromPoint As PointF, ByVal endIndex As Integer, ByVal newToPoint As PointF) As Boolean
            Dim oldFrom As PointF = GetPoint(startIndex)
            Dim oldTo As PointF = GetPoint(endIndex)
            If endIndex - startIndex >= 3 Then
                Dim n1 As PointF = GetPoint(startIndex + 1)
                If n1.X = oldFrom.X Then SetPoint(startIndex + 1, New PointF(newFromPoint.X, n1.Y)) Else SetPoint(startIndex + 1, New PointF(n1.X, newFromPoint.Y))
                Dim n2 As PointF = GetPoint(endIndex - 1)
                If n2.X = oldTo.X Then SetPoint(endIndex - 1, New PointF(newToPoint.X, n2.Y)) Else SetPoint(endIndex - 1, New PointF(n2.X, newToPoint.Y))
            End If
            Return ModifyEndPoints(startIndex, newFromPoint, endIndex, newToPoint)
        End Function

        Protected Overridable Function ModifyEndPoints(ByVal startIndex As Integer, ByVal newFromPoint As PointF, ByVal endIndex As Integer, ByVal newToPoint As PointF) As Boolean
            SetPoint(startIndex, newFromPoint)
            SetPoint(endIndex, newToPoint)
            Return True
        End Function

        Friend Overrides Sub CopyInternals()
            MyBase.CopyInternals()
            mFromPort = Nothing
            mToPort = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' A link made of a real link and labels at its start, middle and end. Ports know the labeled
    ''' link, and selecting it shows the real link's handles.
    ''' </summary>
    <Serializable()>
    Public Class GoLabeledLink
        Inherits GoGroup
        Implements IGoLink

        Private mRealLink As GoLink
        Private mFromLabel As GoObject
        Private mMidLabel As GoObject
        Private mToLabel As GoObject

        Public Sub New()
            RealLink = New GoLink()
        End Sub

        Public Property RealLink As GoLink
            Get
                Return mRealLink
            End Get
            Set(ByVal value As GoLink)
                If value Is mRealLink Then Exit Property
                If mRealLink IsNot Nothing Then Remove(mRealLink)
                mRealLink = value
                If value IsNot Nothing Then
                    value.Selectable = False
                    Add(value)
                End If
            End Set
        End Property

        Public Property FromLabel As GoObject
            Get
                Return mFromLabel
            End Get
            Set(ByVal value As GoObject)
                ReplaceLabel(mFromLabel, value)
                mFromLabel = value
            End Set
        End Property

        Public Property MidLabel As GoObject
            Get
                Return mMidLabel
            End Get
            Set(ByVal value As GoObject)
                ReplaceLabel(mMidLabel, value)
                mMidLabel = value
            End Set
        End Property

        Public Property ToLabel As GoObject
            Get
                Return mToLabel
            End Get
            Set(ByVal value As GoObject)
                ReplaceLabel(mToLabel, value)
                mToLabel = value
            End Set
        End Property

        Private Sub ReplaceLabel(ByVal old As GoObject, ByVal value As GoObject)
            If old IsNot Nothing Then Remove(old)
            If value IsNot Nothing Then Add(value)
        End Sub

        Public Overridable Property FromPort As GoPort Implements IGoLink.FromPort
            Get
                Return mRealLink.FromPort
            End Get
            Set(ByVal value As GoPort)
                mRealLink.FromPort = value
            End Set
        End Property

        Public Overridable Property ToPort As GoPort Implements IGoLink.ToPort
            Get
                Return mRealLink.ToPort
            End Get
            Set(ByVal value As GoPort)
                mRealLink.ToPort = value
            End Set
        End Property

        Public Overrides ReadOnly Property SelectionObject As GoObject
            Get
                Return mRealLink
            End Get
        End Property

        Friend Overrides Sub CopyInternals()
            Dim idxReal As Integer = mChildren.IndexOf(mRealLink)
            Dim idxFrom As Integer = mChildren.IndexOf(mFromLabel)
            Dim idxMid As Integer = mChildren.IndexOf(mMidLabel)
            Dim idxTo As Integer = mChildren.IndexOf(mToLabel)
            MyBase.CopyInternals()
            mRealLink = If(idxReal < 0, Nothing, CType(mChildren(idxReal), GoLink))
            mFromLabel = If(idxFrom < 0, Nothing, mChildren(idxFrom))
            mMidLabel = If(idxMid < 0, Nothing, mChildren(idxMid))
            mToLabel = If(idxTo < 0, Nothing, mChildren(idxTo))
        End Sub
    End Class

End Namespace
