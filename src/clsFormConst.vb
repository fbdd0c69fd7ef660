Option Compare Text

' Constants the solver's network walks share: the junction types they stop at and the done
' flags of the legs and junctions they visit (the same values as legdoneFALSE/legdoneTRUE).
Friend Class clsFormConst

    Public Enum BCTypes
        PUMP = JunctionTypeEnum.Pump
    End Enum

    Public Enum CalcStatus
        NOTDONE = 0
        DONE = 1
    End Enum

End Class
