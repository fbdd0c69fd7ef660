Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Optimization

    ''' <summary>
    ''' CostInfoType.CostLevel; 0 is costing off.
    ''' </summary>
    Public Enum CostLevelType
        None = 0
    End Enum

End Module
