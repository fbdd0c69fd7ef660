Option Compare Text

Partial Module PUMPMod

    ' PumpCtrlState values from which a pump adds no pressure rise of its own to its leg: its
    ' head is set by its control.
    Public Enum PumpStateEnum
        Pump_OFF_AtZeroFlow = 5
    End Enum

End Module
