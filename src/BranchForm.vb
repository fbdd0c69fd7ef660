Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a branch junction: the entries its class checks and the solver reads.
Friend Class BranchForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JBranch
            AddChoice("Imposed Flow Type", {"Volumetric", "Mass"}, .BoundaryFlowType)
            AddValue("Imposed Flow", .BoundaryFlow, .BoundaryFlowUnits, If(.BoundaryFlowType = 1, UnitTypeEnum.UnitType_MassFlow, UnitTypeEnum.UnitType_VolumeFlow))
            AddValue("Imposed Flow Temperature", .BoundaryTemperature, .BoundaryTemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JBranch
            .BoundaryFlowType = EntryChoice("Imposed Flow Type")
            .BoundaryFlowUnits = EntryUnits("Imposed Flow") : .BoundaryFlow = EntryValue("Imposed Flow")
            .BoundaryTemperatureUnits = EntryUnits("Imposed Flow Temperature") : .BoundaryTemperature = EntryValue("Imposed Flow Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
