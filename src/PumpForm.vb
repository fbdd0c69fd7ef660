Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a pump junction: the entries its class checks and the solver reads.
Friend Class PumpForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPump
            AddHandler AddChoice("Pump Model", {"Pump Curve", "Fixed Flow (Volumetric)", "Fixed Flow (Mass)", "Fixed Head Rise", "Fixed Pressure Rise"}, .PumpType).SelectedIndexChanged, AddressOf PumpType_Changed
            AddValue("Design Flow or Fixed Value", .DesignFlowHead, .DesignFlowHeadUnits, FixedUnitType(.PumpType))
            AddPumpCurveEntries()
            AddValue("Nominal Efficiency", .NominalEfficiency, .NominalEfficiencyUnits, UnitTypeEnum.UnitType_Percent)
            AddValue("Nominal NPSH Required", .NominalNPSH, .NominalNPSHUnits, UnitTypeEnum.UnitType_Length)
            AddValue("Speed (%)", 100 * .Speed)
            AddHandler AddChoice("Control", {"None", "Volumetric Flow", "Mass Flow", "Discharge Head", "Discharge Pressure", "Suction Head", "Suction Pressure"}, .ControlType).SelectedIndexChanged, AddressOf Control_Changed
            AddValue("Control Setting", .ControlValue, .ControlUnits, ControlUnitType(.ControlType))
            AddCheck("Submerged Pump", .SubmergedPump = -1)
            AddValue("Submerged Pump Pressure", .SubmergedPumpPressure, .SubmergedPumpPressureUnits, UnitTypeEnum.UnitType_Pressure)
            AddCheck("Integral Check Valve", .IntegralCheckValve)
        End With
        EnableNominalEntries()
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
        EnableNominalEntries()
    End Sub

    ' The nominal efficiency and NPSH required stand in for the curves of a pump that has none, so
    ' they are offered for the pump models other than the pump curve.
    Private Sub EnableNominalEntries()
        For Each Caption As String In {"Nominal Efficiency", "Nominal NPSH Required"}
            EntryEdit(Caption).Enabled = EntryChoice("Pump Model") <> 0
            EntryUnitsCombo(Caption).Enabled = EntryChoice("Pump Model") <> 0
        Next
    End Sub

    Private Sub Control_Changed(ByVal sender As Object, ByVal e As EventArgs)
        SetEntryUnitType("Control Setting", ControlUnitType(EntryChoice("Control")))
    End Sub

    ''' <summary>
    ''' The pump curve as lists of flows and heads (or pressure rises, as the pump keeps its curve)
    ''' in the pump's units, efficiencies and NPSH required at those flows, and the order of the
    ''' polynomials fitted to them. A curve already there shows as five points from no flow to its
    ''' largest flow.
    ''' </summary>
    Private Sub AddPumpCurveEntries()
        Dim i As Integer
        Dim MaxFlow As Single
        Dim Parm(0) As Single, EffParm(4) As Single, NPSHParm(4) As Single
        Dim Effs As String = "", NPSHs As String = ""
        With FormJctObj.JPump
            If .CurrentConfig > 0 And .CurrentConfig <= .NumConfigs Then
                With .PumpConfig(.CurrentConfig)
                    If .CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF Then
                        ReDim Parm(.NumCurveFitConsts)
                        For i = 0 To .NumCurveFitConsts - 1
                            Parm(i) = .CurveFitConstant(i)
                        Next i
                        MaxFlow = .MaxGraphX
                        If MaxFlow <= 0 And Parm(0) <> 0 Then MaxFlow = FindPumpCurveZero(Parm, .NumCurveFitConsts)
                        For i = 0 To 4
                            EffParm(i) = .EffCurveFitConstant(i) : NPSHParm(i) = .NPSHCurveFitConstant(i)
                        Next i
                        If .EfficiencyDataExists Then Effs = CurvePoints(EffParm, MaxFlow)
                        If .NPSHDataExists Then NPSHs = CurvePoints(NPSHParm, MaxFlow)
                    End If
                End With
            End If
            AddCurveEntries("Curve Heads", Parm, MaxFlow, If(.FlowType = 1, UnitTypeEnum.UnitType_MassFlow, UnitTypeEnum.UnitType_VolumeFlow), .FlowUnits, _
                            If(.PressureType = 1, UnitTypeEnum.UnitType_PressureLoss, UnitTypeEnum.UnitType_Length), .PressureUnits)
            AddCurveList("Curve Efficiencies", If(.PowerType = 0, Effs, ""), UnitTypeEnum.UnitType_Percent, .PowerUnits)
            AddText("Curve NPSH Required (head units)", NPSHs)
            FollowUnits("Curve NPSH Required (head units)", "Curve Heads")
        End With
        Dim Graph As New Button With {.Text = "Show Curve"}
        AddHandler Graph.Click, AddressOf Graph_Click
        AddEntry("Curve Graph", Graph)
    End Sub

    ''' <summary>
    ''' Fits the curve points entered into the constants of the pump's current configuration (the
    ''' first, made if there is none), in the units chosen; with no points the curve stays as it
    ''' is. False, with a message, when the points can't be fitted.
    ''' </summary>
    Private Function SaveCurve() As Boolean
        Dim i As Integer
        Dim C() As Single = Nothing, EffC() As Single = Nothing, NPSHC() As Single = Nothing
        Dim MaxFlow As Single

        If Not FitCurve("Curve Heads", C, MaxFlow) Then Return False
        If C Is Nothing Then Return True
        If Not EntryEmpty("Curve Efficiencies") AndAlso Not FitCurve("Curve Efficiencies", EffC, MaxFlow) Then Return False
        If Not EntryEmpty("Curve NPSH Required (head units)") AndAlso Not FitCurve("Curve NPSH Required (head units)", NPSHC, MaxFlow) Then Return False
        With FormJctObj.JPump
            .FlowUnits = EntryUnitsCombo("Curve Flows").Text
            .PressureUnits = EntryUnitsCombo("Curve Heads").Text
            ' Efficiencies entered take the place of a power curve (PowerType 1) that the window doesn't show.
            If EffC IsNot Nothing Then .PowerType = PumpPowerTypeEnum.BHP : .PowerUnits = EntryUnitsCombo("Curve Efficiencies").Text
            If .CurrentConfig < 1 Or .CurrentConfig > .NumConfigs Then
                If .NumConfigs = 0 Then .AddPumpConfig()
                .CurrentConfig = 1
            End If
            With .PumpConfig(.CurrentConfig)
                .CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
                For i = 0 To .NumCurveFitConsts - 1
                    .CurveFitConstant(i) = If(i <= 4, C(i), 0)
                Next i
                If FormJctObj.JPump.PowerType = PumpPowerTypeEnum.BHP Then .EffCurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF : .NumEffCurveFitConsts = 5
                .NPSHCurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF : .NumNPSHCurveFitConsts = 5
                For i = 0 To 4
                    If FormJctObj.JPump.PowerType = PumpPowerTypeEnum.BHP Then .EffCurveFitConstant(i) = If(EffC Is Nothing, 0, EffC(i))
                    .NPSHCurveFitConstant(i) = If(NPSHC Is Nothing, 0, NPSHC(i))
                Next i
                .UpdateCheckForDataExist()
                .MaxGraphX = MaxFlow
            End With
        End With
        SaveCurve = True
    End Function

    ' Shows the graph of the curve as entered.
    Private Sub Graph_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not SaveCurve() Then Exit Sub
        If FormJctObj.JPump.NumConfigs = 0 Then Exit Sub
        Dim Graph As New PumpGraphForm
        Graph.FormJctObj = FormJctObj
        Graph.LocalPumpIndex = CurrentJctIndex
        Graph.ShowForm()
    End Sub

    Protected Overrides Function SaveTypeData() As Boolean
        If Not SaveCurve() Then Return False
        With FormJctObj.JPump
            .PumpType = EntryChoice("Pump Model")
            .DesignFlowHeadUnits = EntryUnits("Design Flow or Fixed Value") : .DesignFlowHead = EntryValue("Design Flow or Fixed Value")
            .Speed = EntryValue("Speed (%)") / 100
            .ControlType = EntryChoice("Control")
            .ControlUnits = EntryUnits("Control Setting") : .ControlValue = EntryValue("Control Setting")
            .SubmergedPump = If(EntryChecked("Submerged Pump"), -1, 0)
            .SubmergedPumpPressureUnits = EntryUnits("Submerged Pump Pressure") : .SubmergedPumpPressure = EntryValue("Submerged Pump Pressure")
            .NominalEfficiencyUnits = EntryUnits("Nominal Efficiency") : .NominalEfficiency = EntryValue("Nominal Efficiency")
            .NominalNPSHUnits = EntryUnits("Nominal NPSH Required") : .NominalNPSH = EntryValue("Nominal NPSH Required")
            .IntegralCheckValve = EntryChecked("Integral Check Valve")
        End With
        SaveTypeData = True
    End Function

End Class
