Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a control valve junction: the entries its class checks and the solver reads.
Friend Class ControlValveForm

    ''' <summary>
    ''' The setpoint combo is kept in a field so Setpoint_Changed can refill its items and tell
    ''' whether it raised the event.
    ''' </summary>
    Private CMB_SetpointType As ComboBox

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JControlValve
            ' The valve type index runs 0 PRV, 1 PSV, 2 FCV, 3 PDCV, matching the checks for 2 and
            ' 3 in SetpointTypes and SetpointUnitType; changing it rebuilds the setpoint list.
            AddHandler AddChoice("Valve Type", {"Pressure Reducing (PRV)", "Pressure Sustaining (PSV)", "Flow Control (FCV)", "Pressure Drop Control (PDCV)"}, .ValveType).SelectedIndexChanged, AddressOf Setpoint_Changed
            CMB_SetpointType = AddChoice("Setpoint Type", SetpointTypes(.ValveType), .ControlType)
            AddHandler CMB_SetpointType.SelectedIndexChanged, AddressOf Setpoint_Changed
            AddValue("Control Setting", .ControlValue, .ControlUnits, SetpointUnitType(.ValveType, .ControlType))
            ' The stored value is ConstStatic or ConstStagnation rather than the list index;
            ' likewise the loss types store -1, 0, 1 and 7.
            AddChoice("Pressure Type", {"Static", "Stagnation"}, .Stagnation, {ConstStatic, ConstStagnation})
            AddCheck("Always Control (add pressure if necessary)", .AlwaysControl)
            AddChoice("Full Open Loss Type", {"No Loss", "Cv", "K", "Kv"}, .LossType, {-1, 0, 1, 7})
            AddValue("Full Open Loss", .FullOpenLoss)
        End With
    End Sub

    ' A flow control valve controls a volumetric or a mass flow, the others a head or a pressure.
    Private Function SetpointTypes(ByVal ValveType As Integer) As String()
        If ValveType = 2 Then SetpointTypes = {"Volumetric Flow", "Mass Flow"} Else SetpointTypes = {"Head", "Pressure"}
    End Function

    ''' <summary>
    ''' Example: ValveType 2 with ControlType 1 gives mass flow; ValveType 3 with ControlType 1
    ''' gives pressure loss; ValveType 0 with ControlType 0 gives length (head).
    ''' </summary>
    Private Function SetpointUnitType(ByVal ValveType As Integer, ByVal ControlType As Integer) As Integer
        If ValveType = 2 Then
            If ControlType = 1 Then SetpointUnitType = UnitTypeEnum.UnitType_MassFlow Else SetpointUnitType = UnitTypeEnum.UnitType_VolumeFlow
        ElseIf ControlType = 0 Then
            SetpointUnitType = UnitTypeEnum.UnitType_Length
        ElseIf ValveType = 3 Then
            SetpointUnitType = UnitTypeEnum.UnitType_PressureLoss
        Else
            SetpointUnitType = UnitTypeEnum.UnitType_Pressure
        End If
    End Function

    Private Sub Setpoint_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim ValveType As Integer = EntryChoice("Valve Type")
        ' A selection of -1 is raised to 0. Both setpoint lists have two items, so index 0 or 1
        ' stays valid after a refill.
        Dim Index As Integer = Math.Max(CMB_SetpointType.SelectedIndex, 0)
        ' Only a valve type change rebuilds the setpoint list; a setpoint change just updates the
        ' unit type below.
        If sender IsNot CMB_SetpointType Then
            CMB_SetpointType.Items.Clear()
            CMB_SetpointType.Items.AddRange(SetpointTypes(ValveType))
            CMB_SetpointType.SelectedIndex = Index
        End If
        ' The control setting's unit type follows both current choices, so its units match the
        ' chosen setpoint.
        SetEntryUnitType("Control Setting", SetpointUnitType(ValveType, EntryChoice("Setpoint Type")))
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        With FormJctObj.JControlValve
            .ValveType = EntryChoice("Valve Type")
            .ControlType = EntryChoice("Setpoint Type")
            .ControlUnits = EntryUnits("Control Setting") : .ControlValue = EntryValue("Control Setting")
            .Stagnation = EntryChoice("Pressure Type")
            .AlwaysControl = EntryChecked("Always Control (add pressure if necessary)")
            .LossType = EntryChoice("Full Open Loss Type")
            .FullOpenLoss = EntryValue("Full Open Loss")
        End With
        ' No entry is checked here, so saving always succeeds.
        SaveTypeData = True
    End Function

End Class
