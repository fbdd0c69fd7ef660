Option Compare Text
Option Strict Off
Option Explicit On

' The property window of an assigned flow junction: the entries its class checks and the solver reads.
Friend Class FlowJctForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JFlowKnown
            AddChoice("Flow Type", {"Volumetric", "Mass"}, .FlowType)
            AddValue("Flow", .Flow, .FlowUnits, If(.FlowType = 1, UnitTypeEnum.UnitType_MassFlow, UnitTypeEnum.UnitType_VolumeFlow))
            AddValue("Temperature", .Temperature, .TemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JFlowKnown
            .FlowType = EntryChoice("Flow Type")
            .FlowUnits = EntryUnits("Flow") : .Flow = EntryValue("Flow")
            .TemperatureUnits = EntryUnits("Temperature") : .Temperature = EntryValue("Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
