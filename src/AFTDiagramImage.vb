Option Compare Text

Imports Northwoods.Go

''' <summary>
''' The icon of a junction on the diagram. It is the part of the junction node that is selected and
''' dragged (dragging it moves the node); its parent is the AFTDiagramJunction, whose port it keeps
''' at its center when its size changes.
''' </summary>
<Serializable()> Friend Class AFTDiagramImage
    Inherits GoImage

    Public Sub New()
        MyBase.New()
        ' The junction sets the icon size itself (UpdateJctImageSize), so a new picture keeps it.
        AutoResizes = False
        Size = New SizeF(32, 32)
    End Sub

    Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
        MyBase.OnBoundsChanged(old)
        ' A move of the whole node moves the port itself; only a new size needs the port re-centered.
        If old.Size = Size Then Exit Sub
        Dim jct As AFTDiagramJunction = TryCast(Parent, AFTDiagramJunction)
        If jct IsNot Nothing AndAlso jct.Port IsNot Nothing Then jct.Port.Center = Center
    End Sub

End Class
