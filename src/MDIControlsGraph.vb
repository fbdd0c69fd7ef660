Option Compare Text
''' <summary>
''' The graph tab of the side panel: the graph list (DockPanel1), the graph data (DockPanel2) and
''' the graph formatting (DockPanel3), one above the other.
''' </summary>
Friend Class MDIControlsGraph
End Class
