Option Compare Text

Imports Northwoods.Go

''' <summary>
''' A pipe on the diagram: a labeled link whose real link (an AFTDiagramPipeRealLink) runs between
''' the ports of its two junctions, with the pipe's label as its middle label. Its Location is the
''' top-left corner of the real link, so moving it to a point puts the drawn line there.
''' </summary>
<Serializable()> Friend Class AFTDiagramPipe
    Inherits GoLabeledLink
    Implements AFTDiagramObject

    Private mPipe As CPipe
    Private mLabelAlign As AFTDiagramAlign

    Public Sub New(ByVal labelText As String)
        MyBase.New()
        RealLink = New AFTDiagramPipeRealLink()
        Dim lbl As New AFTDiagramLabel
        lbl.Text = labelText
        AFTLabel = lbl
    End Sub

#Region "AFTDiagramObject"
    Public Property AFTLabel() As AFTDiagramLabel Implements AFTDiagramObject.AFTLabel
        Get
            Return CType(MidLabel, AFTDiagramLabel)
        End Get
        Set(ByVal value As AFTDiagramLabel)
            If value Is MidLabel Then Exit Property
            If value IsNot Nothing Then
                value.ParentObj = Me
                value.ViewName = "DiagramWS"
            End If
            MidLabel = value
        End Set
    End Property

    ''' <summary>The pipe's label (the same object as AFTLabel).</summary>
    Public ReadOnly Property Label() As AFTDiagramLabel
        Get
            Return AFTLabel
        End Get
    End Property

    Public Property AFTLabelAlign() As AFTDiagramAlign Implements AFTDiagramObject.AFTLabelAlign
        Get
            Return mLabelAlign
        End Get
        Set(ByVal value As AFTDiagramAlign)
            mLabelAlign = value
        End Set
    End Property

    Public ReadOnly Property AFTType() As AFTDiagramObjectType Implements AFTDiagramObject.AFTType
        Get
            Return AFTDiagramObjectType.Pipe
        End Get
    End Property

    ''' <summary>A pipe's label is placed by CPipe.UpdateLabel; only the choice is kept.</summary>
    Public Sub AFTAlignLabel(ByVal alignment As AFTDiagramAlign) Implements AFTDiagramObject.AFTAlignLabel
        mLabelAlign = alignment
    End Sub

    Public Sub AFTSnapToGrid(ByVal view As RENVEVIADiagram) Implements AFTDiagramObject.AFTSnapToGrid
        RENVEVIASnapToGrid(view)
    End Sub

    Public Property AFTJunctionType() As GlobalMod.JunctionTypeEnum Implements AFTDiagramObject.AFTJunctionType
        Get
            Return Nothing
        End Get
        Set(ByVal value As GlobalMod.JunctionTypeEnum)
        End Set
    End Property

    Public Property AFTJunction() As CJctCommon Implements AFTDiagramObject.AFTJunction
        Get
            Return Nothing
        End Get
        Set(ByVal value As CJctCommon)
        End Set
    End Property

    Public Property AFTPipe() As CPipe Implements AFTDiagramObject.AFTPipe
        Get
            Return mPipe
        End Get
        Set(ByVal value As CPipe)
            mPipe = value
            SetPipeProperties(Nothing)
        End Set
    End Property
#End Region

#Region "Position"
    ''' <summary>The top-left corner of the drawn line; setting it moves the whole pipe with its label.</summary>
    Public Overrides Property Location() As PointF
        Get
            Return RealLink.Position
        End Get
        Set(ByVal value As PointF)
            Dim p As PointF = RealLink.Position
            Position = New PointF(Left + value.X - p.X, Top + value.Y - p.Y)
        End Set
    End Property

    ''' <summary>
    ''' Snaps the bends of the line to the view's grid (the isometric grid in isometric mode) when the
    ''' view snaps, and brings the ends back to the ports of the junctions they are attached to.
    ''' </summary>
    Friend Sub RENVEVIASnapToGrid(ByVal view As RENVEVIADiagram)
        Dim lnk As GoLink = RealLink
        If view IsNot Nothing AndAlso lnk.PointsCount > 0 AndAlso _
           (view.GridSnapDrag <> GoViewSnapStyle.None OrElse view.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric) Then
            Dim pts(lnk.PointsCount - 1) As PointF
            For i As Integer = 0 To lnk.PointsCount - 1
                pts(i) = view.Grid.SnapPoint(lnk.GetPoint(i), lnk, view)
            Next
            lnk.SetPoints(pts)
        End If
        lnk.CalculateStroke()
    End Sub

    ''' <summary>Gives every slanted segment a corner, so the line runs only across and down.</summary>
    Friend Sub MakeOrthogonal()
        Dim lnk As GoLink = RealLink
        If lnk.PointsCount < 2 Then Exit Sub
        Dim pts As New List(Of PointF)
        pts.Add(lnk.GetPoint(0))
        For i As Integer = 1 To lnk.PointsCount - 1
            Dim p1 As PointF = pts(pts.Count - 1)
            Dim p2 As PointF = lnk.GetPoint(i)
            If p1.X <> p2.X AndAlso p1.Y <> p2.Y Then pts.Add(New PointF(p2.X, p1.Y))
            pts.Add(p2)
        Next
        If pts.Count <> lnk.PointsCount Then lnk.SetPoints(pts.ToArray())
    End Sub

    ''' <summary>True when any segment of the line passes through rect.</summary>
    Friend Function PipeIntersectsRectangle(ByVal rect As RectangleF) As Boolean
        Dim lnk As GoLink = RealLink
        Dim corners() As PointF = {New PointF(rect.Left, rect.Top), New PointF(rect.Right, rect.Top), _
                                   New PointF(rect.Right, rect.Bottom), New PointF(rect.Left, rect.Bottom)}
        For i As Integer = 0 To lnk.PointsCount - 2
            Dim a As PointF = lnk.GetPoint(i)
            Dim b As PointF = lnk.GetPoint(i + 1)
            If rect.Contains(a) OrElse rect.Contains(b) Then Return True
            For c As Integer = 0 To 3
                If SegmentsCross(a, b, corners(c), corners((c + 1) Mod 4)) Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function SegmentsCross(ByVal a As PointF, ByVal b As PointF, ByVal c As PointF, ByVal d As PointF) As Boolean
        Dim d1 As Double = Cross(c, d, a)
        Dim d2 As Double = Cross(c, d, b)
        Dim d3 As Double = Cross(a, b, c)
        Dim d4 As Double = Cross(a, b, d)
        Return ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso _
               ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0))
    End Function

    Private Shared Function Cross(ByVal o As PointF, ByVal p As PointF, ByVal q As PointF) As Double
        Return CDbl(p.X - o.X) * (q.Y - o.Y) - CDbl(p.Y - o.Y) * (q.X - o.X)
    End Function
#End Region

#Region "Segments"
    ''' <summary>Splits the longest segment at its middle, count times.</summary>
    Friend Sub InsertPoint(ByVal count As Integer, ByVal view As GoView)
        Dim lnk As GoLink = RealLink
        For k As Integer = 1 To count
            If lnk.PointsCount < 2 Then Exit Sub
            Dim longest As Integer = 0
            Dim maxLen As Double = -1
            For i As Integer = 0 To lnk.PointsCount - 2
                Dim len As Double = AFTDiagramPipeRealLink.Distance(lnk.GetPoint(i), lnk.GetPoint(i + 1))
                If len > maxLen Then
                    maxLen = len
                    longest = i
                End If
            Next
            lnk.InsertPoint(longest + 1, AFTDiagramPipeRealLink.MidPoint(lnk.GetPoint(longest), lnk.GetPoint(longest + 1)))
        Next
    End Sub

    ''' <summary>
    ''' Bends segment index into two at a corner: the upper corner for Top, the lower for Bottom.
    ''' A segment already running across or down has no corner to add.
    ''' </summary>
    Friend Sub InsertCornerPoint(ByVal view As GoView, ByVal corner As WORKMOD.SegmentCornerEnum, ByVal index As Integer)
        Dim lnk As GoLink = RealLink
        If index < 0 OrElse index > lnk.PointsCount - 2 Then Exit Sub
        Dim p1 As PointF = lnk.GetPoint(index)
        Dim p2 As PointF = lnk.GetPoint(index + 1)
        If p1.X = p2.X OrElse p1.Y = p2.Y Then Exit Sub
        Dim c1 As New PointF(p1.X, p2.Y)
        Dim c2 As New PointF(p2.X, p1.Y)
        Dim upper As PointF = If(c1.Y < c2.Y, c1, c2)
        Dim lower As PointF = If(c1.Y < c2.Y, c2, c1)
        lnk.InsertPoint(index + 1, If(corner = WORKMOD.SegmentCornerEnum.Bottom, lower, upper))
    End Sub

    ''' <summary>Removes count bends, the last ones first, joining their segments.</summary>
    Friend Sub RemoveSegment(ByVal count As Integer, ByVal view As GoView)
        Dim lnk As GoLink = RealLink
        If lnk.PointsCount <= 2 Then Exit Sub
        Dim pts As New List(Of PointF)
        For i As Integer = 0 To lnk.PointsCount - 1
            pts.Add(lnk.GetPoint(i))
        Next
        For k As Integer = 1 To count
            If pts.Count <= 2 Then Exit For
            pts.RemoveAt(pts.Count - 2)
        Next
        lnk.SetPoints(pts.ToArray())
    End Sub

    ''' <summary>Leaves a straight line from the first point to the last.</summary>
    Friend Sub RemoveSegmentsAll(ByVal view As GoView)
        Dim lnk As GoLink = RealLink
        If lnk.PointsCount <= 2 Then Exit Sub
        lnk.SetPoints(New PointF() {lnk.GetPoint(0), lnk.GetPoint(lnk.PointsCount - 1)})
    End Sub
#End Region

#Region "Appearance"
    ''' <summary>
    ''' Draws the line in the pipe's color and thickness (the workspace preferences when the pipe
    ''' has none; the link color when pipes are colored by link) and closed pipes in the closed style.
    ''' </summary>
    Friend Sub SetPipeProperties(ByVal view As GoView)
        If mPipe Is Nothing OrElse RealLink Is Nothing Then Exit Sub
        Dim clr As Color = mPipe.PipeColor
        If Not mPipe.WkspLinkPipeColor.IsEmpty Then
            clr = mPipe.WkspLinkPipeColor
        ElseIf clr.IsEmpty Then
            clr = COMPDATA.WorkspacePref.PipeColor
        End If
        Dim width As Single = mPipe.PipeThickness
        If width < 0 Then width = COMPDATA.WorkspacePref.PipeLineThickness
        If width <= 0 Then width = 1
        Dim dash As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
        If mPipe.SpecialCondition = 1 Then dash = COMPDATA.WorkspacePref.ClosedPipeStyle
        Dim pn As Pen = RealLink.Pen
        If pn Is Nothing OrElse pn.Color <> clr OrElse pn.Width <> width OrElse pn.DashStyle <> dash Then
            pn = New Pen(clr, width)
            pn.DashStyle = dash
            RealLink.Pen = pn
        End If
    End Sub

    Friend Sub InvalidateViewsResetColor()
        SetPipeProperties(Nothing)
        InvalidateViews()
    End Sub

    ''' <summary>The workspace pipe takes its colors as it is drawn, so a change of color mode shows at once.</summary>
    Public Overrides Sub Paint(ByVal g As Drawing.Graphics, ByVal view As GoView)
        If mPipe IsNot Nothing AndAlso mPipe.GoPipe Is Me Then SetPipeProperties(view)
        MyBase.Paint(g, view)
    End Sub
#End Region

End Class
