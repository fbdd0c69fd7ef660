Imports Northwoods.Go
<Serializable()>
Public Class RENVEVIAPan
    Inherits GoTool
    Dim Origin As PointF
    Dim panDefault As Cursor
    Dim panGrab As Cursor

    Public Overrides Sub Start()
        View.Cursor = panGrab
        MyBase.Start()
    End Sub

    Public Overrides Sub [Stop]()
    End Sub
    Public Overrides Sub DoMouseUp()
        ' Mouse up clears the diagram's scrolling flag and ends the tool. The view must be an RENVEVIADiagram
        ' for the cast to succeed.
        CType(View, RENVEVIADiagram).Scrolling = False
        StopTool()

    End Sub
End Class
