Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a tee or wye junction: the entries its class checks and the solver reads.
Friend Class TeeWyeForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JTeeWye
            AddChoice("Loss Model", {"Detailed", "Simple", "Straight Run Only"}, .LossType)
            AddValue("Angle (deg)", .Angle)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JTeeWye
            .LossType = EntryChoice("Loss Model")
            .Angle = EntryValue("Angle (deg)")
        End With
        SaveTypeData = True
    End Function

End Class
