Option Compare Text

''' <summary>
''' Geometry helpers shared by the diagram classes.
''' </summary>
Friend Module AFTDiagramGlobal

    ''' <summary>The center of a bounds record.</summary>
    Friend Function Centerf(ByVal b As WORKMOD.AFTBounds) As PointF
        Return New PointF((b.Left + b.Right) / 2, (b.Top + b.bottom) / 2)
    End Function

    ''' <summary>The straight-line distance between two points.</summary>
    Friend Function Distance(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        Return CSng(Math.Sqrt((p2.X - p1.X) * (p2.X - p1.X) + (p2.Y - p1.Y) * (p2.Y - p1.Y)))
    End Function

End Module
