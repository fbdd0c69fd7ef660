Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class GraphForm

    ''' <summary>Brings the graph data pane (where the graph's data are chosen) into view.</summary>
    Public Sub SelectGraphData()
        If FORMGraphData Is Nothing Then Exit Sub
        If FORMGraphData.Parent IsNot Nothing Then
            FORMGraphData.Parent.Visible = True
            FORMGraphData.Parent.BringToFront()
        End If
        FORMGraphData.Show()
        FORMGraphData.BringToFront()
    End Sub

    ''' <summary>Applies the main menu's legend and junction overlay toggles to this graph.</summary>
    Public Sub ShowGraphToggles()
        GRA_Data.Legend.Visibility = IIf(FORMMDI.tb_GR_Legend.Pressed, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
        ShowJunctionOverlay(FORMMDI.tb_Gr_ShowJctOverlay.Pressed)
    End Sub

End Class
