Option Compare Text

' Constants the solver's network walks share: the junction types they stop at and the done
' flags of the legs and junctions they visit (the same values as legdoneFALSE/legdoneTRUE).
Friend Class clsFormConst

    ' Junction types, numbered as the solver numbers them
    Public Enum BCTypes
        PUMP = 17
    End Enum

    Public Enum CalcStatus
        NOTDONE = 0
        DONE = 1
    End Enum

End Class
