Option Compare Text
Option Strict Off
Option Explicit On

' The property window of an orifice junction: the entries its class checks and the solver reads.
Friend Class OrificeForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JOrifice
            AddLossEntries(FormJctObj.JOrifice, {1, 0, 3})
            AddValue("Flow Area", .FlowArea, .FlowAreaUnits, UnitTypeEnum.UnitType_Area)
            AddCheck("Exit Orifice", .ExitType = -1)
            AddValue("Exit Pressure", .BackPressure, .BackPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddValue("Exit Temperature", .BackTemperature, .BackTemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        If Not SaveLossEntries(FormJctObj.JOrifice) Then Return False
        With FormJctObj.JOrifice
            ' A Cd or curve is read for an orifice of type 2.
            If .LossType <> 1 Then .OrificeType = 2
            .FlowAreaUnits = EntryUnits("Flow Area") : .FlowArea = EntryValue("Flow Area")
            .ExitType = If(EntryChecked("Exit Orifice"), -1, 0)
            .BackPressureUnits = EntryUnits("Exit Pressure") : .BackPressure = EntryValue("Exit Pressure")
            .BackTemperatureUnits = EntryUnits("Exit Temperature") : .BackTemperature = EntryValue("Exit Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
