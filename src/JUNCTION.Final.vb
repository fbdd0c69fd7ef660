Option Compare Text

Partial Module JUNCTION

    ''' <summary>
    ''' After a property window stores its junction: the junction's workspace label and the
    ''' objects' defined status follow the new data.
    ''' </summary>
    Public Sub DoFinalJctSpecXfer(ByVal JctIndex As Integer)
        If JctIndex < 1 Or JctIndex > MaxJctIndex Then Exit Sub
        Call JctObj(JctIndex).IsJctDefined(False, True)
        Call UpdateWorkspaceLabels(JctIndex)
        Call RefreshObjectStatus()
    End Sub

End Module
