Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' Holds the main graph of a Graph Results tab; the graphs stacked with it sit in that graph's
''' pnlMultiGraph.
''' </summary>
Friend Class GraphTilerGraphUC

    Private mGraph As GraphForm

    ''' <summary>The graph shown, filling this control.</summary>
    Friend Property Graph() As GraphForm
        Get
            Return mGraph
        End Get
        Set(ByVal value As GraphForm)
            If mGraph IsNot Nothing AndAlso Controls.Contains(mGraph) Then Controls.Remove(mGraph)
            mGraph = value
            If value IsNot Nothing Then
                value.Dock = DockStyle.Fill
                Controls.Add(value)
            End If
        End Set
    End Property

    ''' <summary>Gives the graphs stacked with gf the format of gf, keeping their own titles.</summary>
    Friend Sub FormatStackedGraphs(ByVal gf As GraphForm)
        Dim Props As String = gf.GraphGraphset.Format.GetPropertiesWithoutTitles
        For Each g As GraphForm In gf.GetAllGraphs()
            If g IsNot gf Then
                g.GraphGraphset.Format.SetProperties(Props)
                g.GraphGraphset.Format.ApplyProperties(g, False)
            End If
        Next
    End Sub

    ''' <summary>Shares the height of the stacking panel equally among the stacked graphs.</summary>
    Friend Sub ZoomStackedGraphs(ByVal gf As GraphForm)
        Dim Stacked As New List(Of GraphForm)
        For Each c As Control In mGraph.pnlMultiGraph.Controls
            If TypeOf c Is GraphForm Then Stacked.Add(CType(c, GraphForm))
        Next
        If Stacked.Count = 0 Then Exit Sub
        Dim h As Integer = Math.Max(50, mGraph.pnlMultiGraph.ClientSize.Height \ Stacked.Count)
        For Each g As GraphForm In Stacked
            g.Height = h
        Next
    End Sub

End Class
