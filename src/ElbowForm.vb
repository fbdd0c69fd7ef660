Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a bend junction: the entries its class checks and the solver reads.
Friend Class ElbowForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JElbow
            ' ElbowType stores the list index: 0 Smooth Bend through 4 3-K (Darby).
            AddChoice("Bend Type", {"Smooth Bend", "Knee, Threaded", "Mitre", "User Specified", "3-K (Darby)"}, .ElbowType)
            AddValue("Angle (deg)", .Angle)
            AddValue("r/D", .R_D)
            AddValue("Loss Factor (K)", .LossValueUser, Unset:=-1)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JElbow
            .ElbowType = EntryChoice("Bend Type")
            .Angle = EntryValue("Angle (deg)")
            .R_D = EntryValue("r/D")
            ' Every value is saved as entered, whichever bend type is chosen, and saving always
            ' returns True.
            .LossValueUser = EntryValue("Loss Factor (K)")
        End With
        SaveTypeData = True
    End Function

End Class
