Option Compare Text
Option Strict Off
Option Explicit On

' The property window of a pump junction: the entries its class checks and the solver reads.
Friend Class PumpForm

    Protected Overrides Sub LoadTypeData()
        With FormJctObj.JPump
            AddHandler AddChoice("Pump Model", {"Pump Curve", "Fixed Flow (Volumetric)", "Fixed Flow (Mass)", "Fixed Head Rise", "Fixed Pressure Rise"}, .PumpType).SelectedIndexChanged, AddressOf PumpType_Changed
            AddValue("Design Flow or Fixed Value", .DesignFlowHead, .DesignFlowHeadUnits, FixedUnitType(.PumpType))
            AddCurveEntries()
            AddValue("Nominal Efficiency", .NominalEfficiency, .NominalEfficiencyUnits, UnitTypeEnum.UnitType_Percent)
            AddValue("Nominal NPSH Required", .NominalNPSH, .NominalNPSHUnits, UnitTypeEnum.UnitType_Length)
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

    ''' <summary>
    ''' The pump curve as lists of flows and heads (or pressure rises, as the pump keeps its curve)
    ''' in the pump's units, efficiencies and NPSH required at those flows, and the order of the
    ''' polynomials fitted to them. A curve already there shows as five points from no flow to its
    ''' largest flow.
    ''' </summary>
    Private Sub AddCurveEntries()
        Dim Flows As String = "", Heads As String = "", Effs As String = "", NPSHs As String = ""
        Dim Order As Integer = 0
        Dim i As Integer
        Dim MaxFlow As Single, Q As Single
        Dim Parm() As Single, EffParm(4) As Single, NPSHParm(4) As Single
        With FormJctObj.JPump
            If .CurrentConfig > 0 And .CurrentConfig <= .NumConfigs Then
                With .PumpConfig(.CurrentConfig)
                    If .CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF Then
                        ReDim Parm(.NumCurveFitConsts)
                        For i = 0 To .NumCurveFitConsts - 1
                            Parm(i) = .CurveFitConstant(i)
                            If Parm(i) <> 0 Then Order = i
                        Next i
                        For i = 0 To 4
                            EffParm(i) = .EffCurveFitConstant(i) : NPSHParm(i) = .NPSHCurveFitConstant(i)
                        Next i
                        MaxFlow = .MaxGraphX
                        If MaxFlow <= 0 And Parm(0) <> 0 Then MaxFlow = FindPumpCurveZero(Parm, .NumCurveFitConsts)
                        For i = 0 To 4
                            If MaxFlow <= 0 Then Exit For
                            Q = MaxFlow * i / 4
                            Flows = Flows & If(i > 0, ", ", "") & ToSTR(Q)
                            Heads = Heads & If(i > 0, ", ", "") & ToSTR(GetPolyValue(Q, Parm, .NumCurveFitConsts - 1))
                            If .EfficiencyDataExists Then Effs = Effs & If(i > 0, ", ", "") & ToSTR(GetPolyValue(Q, EffParm, 4))
                            If .NPSHDataExists Then NPSHs = NPSHs & If(i > 0, ", ", "") & ToSTR(GetPolyValue(Q, NPSHParm, 4))
                        Next i
                    End If
                End With
            End If
            AddCurveList("Curve Flows", Flows, If(.FlowType = 1, UnitTypeEnum.UnitType_MassFlow, UnitTypeEnum.UnitType_VolumeFlow), .FlowUnits)
            AddCurveList("Curve Heads", Heads, If(.PressureType = 1, UnitTypeEnum.UnitType_PressureLoss, UnitTypeEnum.UnitType_Length), .PressureUnits)
            AddCurveList("Curve Efficiencies", If(.PowerType = 0, Effs, ""), UnitTypeEnum.UnitType_Percent, .PowerUnits)
            AddText("Curve NPSH Required (head units)", NPSHs)
        End With
        AddChoice("Curve Fit Order", {"1", "2", "3", "4"}, If(Order < 1, 2, Order), {1, 2, 3, 4})
        Dim Graph As New Button With {.Text = "Show Curve"}
        AddHandler Graph.Click, AddressOf Graph_Click
        AddEntry("Curve Graph", Graph)
    End Sub

    ' A list of numbers with units of UnitType, showing Units, else the preferred units (chosen
    ' once the list is on the window, which would reset it).
    Private Sub AddCurveList(ByVal Caption As String, ByVal Numbers As String, ByVal UnitType As Integer, ByVal Units As String)
        Dim Combo As New AFTComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        LoadUnitsInCombo(Combo, UnitType)
        AddEntry(Caption, New TextBox With {.Text = Numbers}, Combo)
        If Not Change_ComboBox_ListIndex(Combo, Units) Then SelectPreferredUnits(Combo, UnitType)
    End Sub

    ''' <summary>
    ''' Fits the curve points entered into the constants of the pump's current configuration (the
    ''' first, made if there is none), in the units chosen; with no points the curve stays as it
    ''' is. False, with a message, when the points can't be fitted.
    ''' </summary>
    Private Function SaveCurve() As Boolean
        Dim Flows() As String = Split(EntryText("Curve Flows"), ",")
        Dim Heads() As String = Split(EntryText("Curve Heads"), ",")
        Dim N As Integer = Flows.Length
        Dim i As Integer
        Dim Order As Integer = EntryChoice("Curve Fit Order")
        Dim MaxFlow As Single

        SaveCurve = False
        If EntryEmpty("Curve Flows") And EntryEmpty("Curve Heads") Then Return True
        If Heads.Length <> N Or N < 2 Then
            MsgBox("Enter as many curve heads as curve flows, at least two, each list separated by commas.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Function
        End If
        Dim X(N) As Single, Y(N) As Single, C(4) As Single
        For i = 1 To N
            If Not IsNumeric(Flows(i - 1)) Or Not IsNumeric(Heads(i - 1)) Then
                MsgBox("The curve flows and heads must be numbers.", MsgBoxStyle.Exclamation, AFTAppName)
                Exit Function
            End If
            X(i) = CSng(Flows(i - 1)) : Y(i) = CSng(Heads(i - 1))
            If X(i) > MaxFlow Then MaxFlow = X(i)
        Next i
        PolyCurveFit(X, Y, N, Order, C)
        Dim EffC(4) As Single, NPSHC(4) As Single
        If Not FitCurveList("Curve Efficiencies", X, N, Order, EffC) OrElse Not FitCurveList("Curve NPSH Required (head units)", X, N, Order, NPSHC) Then Exit Function
        With FormJctObj.JPump
            .FlowUnits = EntryUnitsCombo("Curve Flows").Text
            .PressureUnits = EntryUnitsCombo("Curve Heads").Text
            ' Efficiencies entered take the place of a power curve (PowerType 1) that the window doesn't show.
            If Not EntryEmpty("Curve Efficiencies") Then .PowerType = PumpPowerTypeEnum.BHP : .PowerUnits = EntryUnitsCombo("Curve Efficiencies").Text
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
                    If FormJctObj.JPump.PowerType = PumpPowerTypeEnum.BHP Then .EffCurveFitConstant(i) = EffC(i)
                    .NPSHCurveFitConstant(i) = NPSHC(i)
                Next i
                .UpdateCheckForDataExist()
                .MaxGraphX = MaxFlow
            End With
        End With
        SaveCurve = True
    End Function

    ' Fits the numbers of list Caption, one for each of the N flows X, into C (all 0 while the
    ' list is empty). False, with a message, when they aren't N numbers.
    Private Function FitCurveList(ByVal Caption As String, ByVal X() As Single, ByVal N As Integer, ByVal Order As Integer, ByRef C() As Single) As Boolean
        Dim Values() As String = Split(EntryText(Caption), ",")
        Dim Y(N) As Single
        Dim i As Integer
        If EntryEmpty(Caption) Then Return True
        For i = 1 To N
            If Values.Length <> N OrElse Not IsNumeric(Values(i - 1)) Then
                MsgBox("Enter the " & Caption & " as " & N & " numbers, one for each curve flow, separated by commas.", MsgBoxStyle.Exclamation, AFTAppName)
                Return False
            End If
            Y(i) = CSng(Values(i - 1))
        Next i
        PolyCurveFit(X, Y, N, Order, C)
        FitCurveList = True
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
