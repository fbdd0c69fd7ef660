Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a spray discharge junction: the entries its class checks and the solver reads.
Friend Class SprayForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JSpray
            AddValue("Flow Area", .FlowArea, .FlowAreaUnits, UnitTypeEnum.UnitType_Area)
            AddValue("Number of Holes", .SpargerHoles)
            AddValue("Loss Value", .LossValue)
            AddValue("Exit Pressure", .ExitPressure, .ExitPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddValue("Exit Temperature", .ExitTemperature, .ExitTemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JSpray
            .FlowAreaUnits = EntryUnits("Flow Area") : .FlowArea = EntryValue("Flow Area")
            .SpargerHoles = CInt(EntryValue("Number of Holes"))
            ' The flow area is each hole's: more than one hole makes a sparger (type 1), one a nozzle.
            .SprayType = If(.SpargerHoles > 1, 1, 0)
            .LossValue = EntryValue("Loss Value")
            .ExitPressureUnits = EntryUnits("Exit Pressure") : .ExitPressure = EntryValue("Exit Pressure")
            .ExitTemperatureUnits = EntryUnits("Exit Temperature") : .ExitTemperature = EntryValue("Exit Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
