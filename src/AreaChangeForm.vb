Option Compare Text
Option Strict Off
Option Explicit On

' The property window of an area change junction: the entries its class checks and the solver reads.
Friend Class AreaChangeForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JAreaChange
            AddChoice("Geometry", {"Abrupt", "Conical"}, .AreaChangeType)
            AddValue("Angle (deg)", .Angle)
            AddValue("Loss Factor (K)", .LossValueUser, Unset:=-1)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JAreaChange
            .AreaChangeType = EntryChoice("Geometry")
            .Angle = EntryValue("Angle (deg)")
            .LossValueUser = EntryValue("Loss Factor (K)")
        End With
        SaveTypeData = True
    End Function

End Class
