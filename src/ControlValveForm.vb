Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a control valve junction: the entries its class checks and the solver reads.
Friend Class ControlValveForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JControlValve
            AddChoice("Valve Type", {"Pressure Reducing (PRV)", "Pressure Sustaining (PSV)", "Flow Control (FCV)", "Pressure Drop Control (PDCV)"}, .ValveType)
            AddValue("Control Setting", .ControlValue, .ControlUnits, If(.ValveType = 2, UnitTypeEnum.UnitType_VolumeFlow, UnitTypeEnum.UnitType_Pressure))
            AddChoice("Pressure Type", {"Static", "Stagnation"}, .Stagnation)
            AddCheck("Always Control (add pressure if necessary)", .AlwaysControl)
            AddChoice("Full Open Loss Type", {"No Loss", "Cv", "K", "Kv"}, .LossType, {-1, 0, 1, 7})
            AddValue("Full Open Loss", .FullOpenLoss)
        End With
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JControlValve
            .ValveType = EntryChoice("Valve Type")
            .ControlUnits = EntryUnits("Control Setting") : .ControlValue = EntryValue("Control Setting")
            .Stagnation = EntryChoice("Pressure Type")
            .AlwaysControl = EntryChecked("Always Control (add pressure if necessary)")
            .LossType = EntryChoice("Full Open Loss Type")
            .FullOpenLoss = EntryValue("Full Open Loss")
        End With
        SaveTypeData = True
    End Function

End Class
