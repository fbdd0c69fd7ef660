Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a pump junction: the entries its class checks and the solver reads.
Friend Class PumpForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPump
            AddValue("Speed (%)", .Speed)
            AddValue("Control Setting", .ControlValue, .ControlUnits, UnitTypeEnum.UnitType_VolumeFlow)
            AddCheck("Submerged Pump", .SubmergedPump = -1)
            AddValue("Submerged Pump Pressure", .SubmergedPumpPressure, .SubmergedPumpPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddCheck("Integral Check Valve", .IntegralCheckValve)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JPump
            .Speed = EntryValue("Speed (%)")
            .ControlUnits = EntryUnits("Control Setting") : .ControlValue = EntryValue("Control Setting")
            .SubmergedPump = If(EntryChecked("Submerged Pump"), -1, 0)
            .SubmergedPumpPressureUnits = EntryUnits("Submerged Pump Pressure") : .SubmergedPumpPressure = EntryValue("Submerged Pump Pressure")
            .IntegralCheckValve = EntryChecked("Integral Check Valve")
        End With
        SaveTypeData = True
    End Function

End Class
