Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a pump junction: the entries its class checks and the solver reads.
Friend Class PumpForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPump
            AddHandler AddChoice("Pump Model", {"Pump Curve", "Fixed Flow (Volumetric)", "Fixed Flow (Mass)", "Fixed Head Rise", "Fixed Pressure Rise"}, .PumpType).SelectedIndexChanged, AddressOf PumpType_Changed
            AddValue("Design Flow or Fixed Value", .DesignFlowHead, .DesignFlowHeadUnits, FixedUnitType(.PumpType))
            AddValue("Speed (%)", 100 * .Speed)
            AddHandler AddChoice("Control", {"None", "Volumetric Flow", "Mass Flow", "Discharge Head", "Discharge Pressure", "Suction Head", "Suction Pressure"}, .ControlType).SelectedIndexChanged, AddressOf Control_Changed
            AddValue("Control Setting", .ControlValue, .ControlUnits, ControlUnitType(.ControlType))
            AddCheck("Submerged Pump", .SubmergedPump = -1)
            AddValue("Submerged Pump Pressure", .SubmergedPumpPressure, .SubmergedPumpPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddCheck("Integral Check Valve", .IntegralCheckValve)
        End With
    End Sub

    ' Control types 1 and 2 set a volumetric or mass flow, 3 and 5 a head, 4 and 6 a pressure.
    Private Function ControlUnitType(ByVal ControlType As Integer) As Integer
        Select Case ControlType
            Case 2 : ControlUnitType = UnitTypeEnum.UnitType_MassFlow
            Case 3, 5 : ControlUnitType = UnitTypeEnum.UnitType_Length
            Case 4, 6 : ControlUnitType = UnitTypeEnum.UnitType_Pressure
            Case Else : ControlUnitType = UnitTypeEnum.UnitType_VolumeFlow
        End Select
    End Function

    ' Pump types 1 and 2 fix a volumetric or mass flow, 3 a head rise and 4 a pressure rise.
    Private Function FixedUnitType(ByVal PumpType As Integer) As Integer
        If PumpType = 4 Then FixedUnitType = UnitTypeEnum.UnitType_PressureLoss Else FixedUnitType = ControlUnitType(PumpType)
    End Function

    Private Sub PumpType_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Design Flow or Fixed Value", FixedUnitType(EntryChoice("Pump Model")))
    End Sub

    Private Sub Control_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Control Setting", ControlUnitType(EntryChoice("Control")))
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JPump
            .PumpType = EntryChoice("Pump Model")
            .DesignFlowHeadUnits = EntryUnits("Design Flow or Fixed Value") : .DesignFlowHead = EntryValue("Design Flow or Fixed Value")
            .Speed = EntryValue("Speed (%)") / 100
            .ControlType = EntryChoice("Control")
            .ControlUnits = EntryUnits("Control Setting") : .ControlValue = EntryValue("Control Setting")
            .SubmergedPump = If(EntryChecked("Submerged Pump"), -1, 0)
            .SubmergedPumpPressureUnits = EntryUnits("Submerged Pump Pressure") : .SubmergedPumpPressure = EntryValue("Submerged Pump Pressure")
            .IntegralCheckValve = EntryChecked("Integral Check Valve")
        End With
        SaveTypeData = True
    End Function

End Class
