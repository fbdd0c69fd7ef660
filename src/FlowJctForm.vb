Option Compare Text
Option Strict Off
Option Explicit On

' The property window of an assigned flow junction: the entries its class checks and the solver reads.
Friend Class FlowJctForm

    ''' <summary>
    ''' Builds the three entries from the junction's known-flow data and hooks the Flow Type list,
    ''' so the Flow entry's unit type follows the user's choice before anything is saved.
    ''' </summary>
    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JFlowKnown
            AddHandler AddChoice("Flow Type", {"Volumetric", "Mass"}, .FlowType).SelectedIndexChanged, AddressOf FlowType_Changed
            AddValue("Flow", .Flow, .FlowUnits, FlowUnitType(.FlowType))
            AddValue("Temperature", .Temperature, .TemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    ''' <summary>
    ''' Choice index 1 ("Mass") gives mass flow units, and any other index gives volumetric units;
    ''' for example, 0 gives UnitType_VolumeFlow.
    ''' </summary>
    Private Function FlowUnitType(ByVal FlowType As Integer) As Integer
        If FlowType = 1 Then FlowUnitType = UnitTypeEnum.UnitType_MassFlow Else FlowUnitType = UnitTypeEnum.UnitType_VolumeFlow
    End Function

    Private Sub FlowType_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Reads the choice on the form rather than the stored FlowType, so the Flow units switch
        ' at once.
        SetEntryUnitType("Flow", FlowUnitType(EntryChoice("Flow Type")))
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JFlowKnown
            .FlowType = EntryChoice("Flow Type")
            .FlowUnits = EntryUnits("Flow") : .Flow = EntryValue("Flow")
            .TemperatureUnits = EntryUnits("Temperature") : .Temperature = EntryValue("Temperature")
        End With
        ' No entry is checked here, so saving always succeeds.
        SaveTypeData = True
    End Function

End Class
