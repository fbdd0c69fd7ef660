Option Compare Text
Option Strict Off
Option Explicit On

' The property window of an assigned pressure junction: the entries its class checks and the solver reads.
Friend Class PressureJctForm

    ''' <summary>
    ''' Each entry's caption is the key that SaveTypeData reads it back by, so a caption changed
    ''' here must be changed there as well. The Pressure Type list pairs Static and Stagnation with
    ''' ConstStatic and ConstStagnation and starts on the one held in .Stagnation.
    ''' </summary>
    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPresKnown
            AddValue("Pressure", .Pressure, .PressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddChoice("Pressure Type", {"Static", "Stagnation"}, .Stagnation, {ConstStatic, ConstStagnation})
            AddValue("Temperature", .Temperature, .TemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JPresKnown
            .PressureUnits = EntryUnits("Pressure") : .Pressure = EntryValue("Pressure")
            .Stagnation = EntryChoice("Pressure Type")
            .TemperatureUnits = EntryUnits("Temperature") : .Temperature = EntryValue("Temperature")
        End With
        ' These entries have no check of their own, so the save is never refused here.
        SaveTypeData = True
    End Function

End Class
