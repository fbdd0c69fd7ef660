Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a branch junction: the entries its class checks and the solver reads.
Friend Class BranchForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JBranch
            ' The handler on the flow type list changes the unit type of the Imposed Flow entry
            ' whenever the type is switched.
            AddHandler AddChoice("Imposed Flow Type", {"Volumetric", "Mass"}, .BoundaryFlowType).SelectedIndexChanged, AddressOf FlowType_Changed
            ' The unit type of the flow entry at load follows the saved flow type.
            AddValue("Imposed Flow", .BoundaryFlow, .BoundaryFlowUnits, FlowUnitType(.BoundaryFlowType))
            AddValue("Imposed Flow Temperature", .BoundaryTemperature, .BoundaryTemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Private Function FlowUnitType(ByVal FlowType As Integer) As Integer
        ' Type 1 (Mass) gives mass flow units, and every other value gives volumetric ones, e.g. 0
        ' gives VolumeFlow.
        If FlowType = 1 Then FlowUnitType = UnitTypeEnum.UnitType_MassFlow Else FlowUnitType = UnitTypeEnum.UnitType_VolumeFlow
    End Function

    Private Sub FlowType_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Imposed Flow", FlowUnitType(EntryChoice("Imposed Flow Type")))
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JBranch
            .BoundaryFlowType = EntryChoice("Imposed Flow Type")
            ' The units and the value of each entry are saved together, so the number keeps the
            ' units it was typed in.
            .BoundaryFlowUnits = EntryUnits("Imposed Flow") : .BoundaryFlow = EntryValue("Imposed Flow")
            .BoundaryTemperatureUnits = EntryUnits("Imposed Flow Temperature") : .BoundaryTemperature = EntryValue("Imposed Flow Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
