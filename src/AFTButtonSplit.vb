Option Compare Text
''' <summary>The Apply button of the graph data window.</summary>
Public Class AFTButtonSplit
    Inherits Button
End Class
