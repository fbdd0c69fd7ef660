Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a pump junction: the entries its class checks and the solver reads.
Friend Class PumpForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPump
            AddHandler AddChoice("Pump Model", {"Pump Curve", "Fixed Volumetric Flow", "Fixed Mass Flow"}, .PumpType).SelectedIndexChanged, AddressOf Model_Changed
            AddValue("Fixed Flow", .DesignFlowHead, .DesignFlowHeadUnits, FixedFlowUnitType(.PumpType))
            ' The pump keeps its speed as a fraction of full speed.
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

    ' Pump types 1 and 2 fix a volumetric or a mass flow (DesignFlowHead).
    Private Function FixedFlowUnitType(ByVal PumpType As Integer) As Integer
        If PumpType = 2 Then FixedFlowUnitType = UnitTypeEnum.UnitType_MassFlow Else FixedFlowUnitType = UnitTypeEnum.UnitType_VolumeFlow
    End Function

    Private Sub Model_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Fixed Flow", FixedFlowUnitType(EntryChoice("Pump Model")))
    End Sub

    Private Sub Control_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Control Setting", ControlUnitType(EntryChoice("Control")))
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JPump
            .PumpType = EntryChoice("Pump Model")
            .DesignFlowHeadUnits = EntryUnits("Fixed Flow") : .DesignFlowHead = EntryValue("Fixed Flow")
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
