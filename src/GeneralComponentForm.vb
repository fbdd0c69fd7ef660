Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a general component junction: the entries its class checks and the solver reads.
Friend Class GeneralComponentForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JGenComp
            AddLossEntries(FormJctObj.JGenComp, {1, 3})
            AddValue("Restricted Area", .RestrictedArea, .RestrictedAreaUnits, UnitTypeEnum.UnitType_Area)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        If Not SaveLossEntries(FormJctObj.JGenComp) Then Return False
        With FormJctObj.JGenComp
            .RestrictedAreaUnits = EntryUnits("Restricted Area") : .RestrictedArea = EntryValue("Restricted Area")
        End With
        SaveTypeData = True
    End Function

End Class
