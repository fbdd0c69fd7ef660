Option Compare Text

Partial Module GlobalMod

    Friend Class PumpStationClass

    End Class

End Module
