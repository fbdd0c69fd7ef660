Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a heat exchanger junction: the entries its class checks and the solver reads.
Friend Class HexForm

    ''' <summary>
    ''' Adds the loss entries, then a heat rate and a second inlet temperature entry, each with its
    ''' current value and units.
    ''' </summary>
    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JHeatExch
            AddLossEntries(FormJctObj.JHeatExch, {1, 3})
            AddValue("Heat Rate", .HeatRate, .HeatRateUnits, UnitTypeEnum.UnitType_HeatRate)
            AddValue("Second Inlet Temperature", .SecondInletTemp, .SecondInletTempUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        ' If the loss entries fail to save, this returns False and leaves the heat rate and
        ' temperature unchanged.
        If Not SaveLossEntries(FormJctObj.JHeatExch) Then Return False
        With FormJctObj.JHeatExch
            ' Entries are looked up by label, so these names must match the ones LoadTypeData gave
            ' AddValue.
            .HeatRateUnits = EntryUnits("Heat Rate") : .HeatRate = EntryValue("Heat Rate")
            .SecondInletTempUnits = EntryUnits("Second Inlet Temperature") : .SecondInletTemp = EntryValue("Second Inlet Temperature")
        End With
        SaveTypeData = True
    End Function

End Class
