Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' One tab of the Graph Results window: the tab's main graph in GraphTilerMainUC1, the graphs of
''' a graph folder shown with it, and the graph that drives their animation.
''' </summary>
Friend Class GraphTilerUC

    ' The graphs of a graph folder shown in this tab, by their order.
    Friend Graphs As New Dictionary(Of Integer, GraphForm)
    ' The main graph (key 0) and the graphs stacked under it.
    Friend GraphsAndChildren As New Dictionary(Of Integer, GraphForm)
    ' The graph folder this tab shows (Nothing for a single graph).
    Friend GraphGroup As CGraphGroup
    ' The graph whose animation the others follow (Nothing when they animate alone).
    Friend ControllerGraph As GraphForm

    ''' <summary>The animation state of the controlling graph (not used when there is none).</summary>
    Friend ReadOnly Property ControllerGraphAnimationMode() As AnimationModeEnum
        Get
            If ControllerGraph Is Nothing Then Return AnimationModeEnum.animationModeNotUsed
            Return ControllerGraph.AnimationMode
        End Get
    End Property

    ''' <summary>Shows the tab's title (the graph folder or graph name) above the graphs.</summary>
    Friend Property ShowHeader() As Boolean
        Get
            Return lblHeader.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If GraphGroup IsNot Nothing Then
                    lblHeader.Text = GraphGroup.DisplayName
                ElseIf GraphTilerMainUC1.Graph IsNot Nothing Then
                    lblHeader.Text = GraphTilerMainUC1.Graph.GraphGraphset.Name
                End If
            End If
            lblHeader.Visible = value
        End Set
    End Property

End Class
