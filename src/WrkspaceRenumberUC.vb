Option Compare Text
''' <summary>
''' The Renumber tab of the side panel: the next number, the increment, which objects are
''' renumbered and what happens when a number is in use.
''' </summary>
Friend Class WrkspaceRenumberUC
End Class
