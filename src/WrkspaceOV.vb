Option Compare Text
''' <summary>The Overview tab of the side panel: a map of the whole Workspace (DiagramMap observes DiagramWS).</summary>
Friend Class WrkspaceOV
End Class
