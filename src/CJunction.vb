Option Compare Text

' The junction kinds the solver tells apart by number (CJctCommon.JctType).
Friend Class CJunction

    Public Enum JctTypeEnum
        jcttypeFIXEDPRES = 4
        jcttypePRESBLEED = 2
    End Enum

End Class
