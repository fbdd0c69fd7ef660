Option Compare Text

Partial Friend Class CCostItem

    ' The flow through the item a cost is worked out from (declared by the cost report, not yet
    ' filled)
    Public Class CostITemFlowInfo
    End Class

End Class
