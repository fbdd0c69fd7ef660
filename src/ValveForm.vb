Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a valve junction: the entries its class checks and the solver reads.
Friend Class ValveForm

    ''' <summary>
    ''' SaveTypeData reads each entry back by the same label text, so a label renamed here must be
    ''' renamed there too.
    ''' </summary>
    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JValve
            AddChoice("Loss Type", {"Cv", "K", "Kv"}, .LossType, {0, 1, 7})
            AddValue("Loss Value", .LossValueUser, Unset:=-1)
            ' The box is checked only when ExitType is -1. Saving writes -1 or 0, so any other
            ' stored ExitType becomes 0 once the window is saved.
            AddCheck("Exit Valve", .ExitType = -1)
            AddValue("Exit Pressure", .BackPressure, .BackPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddValue("Exit Temperature", .BackTemperature, .BackTemperatureUnits, UnitTypeEnum.UnitType_Temperature)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JValve
            .LossType = EntryChoice("Loss Type")
            .LossValueUser = EntryValue("Loss Value")
            .ExitType = If(EntryChecked("Exit Valve"), -1, 0)
            .BackPressureUnits = EntryUnits("Exit Pressure") : .BackPressure = EntryValue("Exit Pressure")
            .BackTemperatureUnits = EntryUnits("Exit Temperature") : .BackTemperature = EntryValue("Exit Temperature")
        End With
        ' The function always returns True, so no entry here can stop the window from saving.
        SaveTypeData = True
    End Function

End Class
