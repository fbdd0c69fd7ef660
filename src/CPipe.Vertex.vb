Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

    ''' <summary>
    ''' Adds a bend point at X, Y to the pipe's link: before vertex Position, or, when Position is 0
    ''' or past the end, before the last vertex. Z is kept as mvarZ keeps it (the link is flat).
    ''' </summary>
    Public Sub AddVertex(ByVal Position As Integer, ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        Dim Link As Northwoods.Go.GoStroke = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke)
        Dim npoints As Integer = Link.PointsCount
        If Position <= 0 Or Position > npoints Then Position = npoints
        Link.InsertPoint(Position - 1, New PointF(X, Y))
        ReDim Preserve mvarXactual(npoints + 1)
        ReDim Preserve mvarYactual(npoints + 1)
        ReDim Preserve mvarZactual(npoints + 1)
    End Sub

End Class
