Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Junction texts (events, parameters, types) and junction loss relations.
''' </summary>
Partial Module JUNCTION

    ''' <summary>
    ''' The name of a transient event parameter (eventEnum).
    ''' </summary>
    Public Function GetEventText(ByVal EventParameter As Integer, Optional ByVal ShortText As Boolean = False) As String
        Select Case EventParameter
            Case eventEnum.eventTime : Return "Time"
            Case eventEnum.eventTimeDiff : Return "Time Difference"
            Case eventEnum.eventStaticPressure : Return "Static Pressure"
            Case eventEnum.eventStagPressure : Return "Stagnation Pressure"
            Case eventEnum.eventMassFlow : Return "Mass Flow Rate"
            Case eventEnum.eventVolFlow : Return "Volumetric Flow Rate"
            Case eventEnum.eventVelocity : Return "Velocity"
            Case eventEnum.eventHGL : Return "Hydraulic Gradeline"
            Case eventEnum.eventEGL : Return "Energy Gradeline"
            Case eventEnum.eventCheckValve : Return "Check Valve State"
            Case eventEnum.eventReliefValve : Return "Relief Valve State"
            Case eventEnum.eventControlValve : Return "Control Valve State"
            Case eventEnum.eventPumpSpeed : Return "Pump Speed"
            Case eventEnum.eventValveCv : Return "Valve Cv"
            Case eventEnum.eventValveKv : Return "Valve Kv"
            Case eventEnum.eventValvePercentOpen : Return "Valve Percent Open"
            Case eventEnum.eventSprayOutflow : Return "Spray Outflow"
            Case eventEnum.eventReservoirSurfacePressure : Return "Reservoir Surface Pressure"
            Case eventEnum.eventReservoirGradeline : Return "Reservoir Gradeline"
            Case eventEnum.eventReservoirLiquidHeight : Return "Reservoir Liquid Height"
            Case eventEnum.eventReservoirLiquidVolume : Return "Reservoir Liquid Volume"
            Case eventEnum.eventJctDiffPress : Return "Junction Static Pressure Difference"
            Case eventEnum.eventJctDiffStagPress : Return "Junction Stagnation Pressure Difference"
            Case eventEnum.eventJctDiffHGL : Return "Junction HGL Difference"
            Case eventEnum.eventJctDiffEGL : Return "Junction EGL Difference"
            Case eventEnum.eventPipeDiffPress : Return "Pipe Static Pressure Difference"
            Case eventEnum.eventPipeDiffStagPress : Return "Pipe Stagnation Pressure Difference"
            Case eventEnum.eventPipeDiffHGL : Return "Pipe HGL Difference"
            Case eventEnum.eventPipeDiffEGL : Return "Pipe EGL Difference"
            Case Else : Return "None"
        End Select
    End Function

    ''' <summary>
    ''' The comparison of an event's value (EventOperatorEnum), e.g. ">=".
    ''' </summary>
    Public Function GetOperatorText(ByVal EventOperator As Integer) As String
        Select Case EventOperator
            Case EventOperatorEnum.eventTriggerOpGreaterThan : Return ">"
            Case EventOperatorEnum.eventTriggerOpLessThan : Return "<"
            Case EventOperatorEnum.eventTriggerOpGrThanEqual : Return ">="
            Case EventOperatorEnum.eventTriggerOpLessThanEqual : Return "<="
            Case EventOperatorEnum.eventTriggerOpEqual : Return "="
            Case EventOperatorEnum.eventTriggerOpChgSign : Return "Changes Sign"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The valve state change an event waits for: a check or relief valve opens (1) or closes
    ''' (0); a control valve (ControlValve) starts (1) or stops (0) controlling.
    ''' </summary>
    Public Function GetValveStateText(ByVal State As Integer, ByVal ControlValve As Boolean) As String
        If ControlValve Then
            If State = 1 Then Return "Valve Starts Controlling"
            Return "Valve Stops Controlling"
        End If
        If State = 1 Then Return "Valve Opens"
        Return "Valve Closes"
    End Function

    ''' <summary>
    ''' The name of a flow type: 0 volumetric, 1 mass.
    ''' </summary>
    Public Function FlowParameterText(ByVal FlowType As Integer, ByVal Form As Integer) As String
        If FlowType = 1 Then Return "Mass Flow Rate"
        Return "Volumetric Flow Rate"
    End Function

    ''' <summary>
    ''' The name of a pump or system pressure quantity: 0 static, 1 stagnation. Kind 2 is a graph's
    ''' axis, whose type list gives 0 head, 1 pressure; any other kind a head rise (Form 1, a legend
    ''' label, without the pressure type); NPSH gives the NPSH required instead.
    ''' </summary>
    Public Function PressureParameterText(ByVal PressureType As Integer, ByVal Kind As Integer, ByVal Form As Integer, ByVal NPSH As Boolean) As String
        Dim TypeText As String = If(PressureType = 1, "Stagnation", "Static")
        If NPSH Then Return "NPSH Required"
        If Kind = 2 Then Return If(PressureType = 0, "Head", "Pressure")
        If Form = 1 Then Return "Head Rise"
        Return TypeText & " Head Rise"
    End Function

    ''' <summary>
    ''' The name of a pump's power curve: efficiency (PowerType 0) or power.
    ''' </summary>
    Public Function EfficiencyParameterText(ByVal PowerType As Integer, ByVal Form As Integer) As String
        If PowerType = 0 Then Return "Efficiency"
        Return "Power"
    End Function

    ''' <summary>
    ''' How a pump's slurry flow is taken.
    ''' </summary>
    Public Function SlurryFlowText(ByVal SlurryFlowType As Integer) As String
        If SlurryFlowType = SlurryFlowTypeEnum.Homogeneous Then Return "Homogeneous Slurry"
        Return "Settling Slurry"
    End Function

    ''' <summary>
    ''' The name of a tank type: 0 either, 1 open top, 2 closed top.
    ''' </summary>
    Public Function GetTankTypeText(ByVal TankType As Integer) As String
        Select Case TankType
            Case 1 : Return "Open Top"
            Case 2 : Return "Closed Top"
            Case Else : Return "Either"
        End Select
    End Function

    ''' <summary>
    ''' The index of the Nth pipe connected to a junction, 0 when there is none; Found tells which.
    ''' </summary>
    Public Function GetNthPipeIndex(ByVal JctIndex As Integer, ByVal N As Integer, Optional ByRef Found As Boolean = False) As Integer
        Dim PipeIndex As Integer = 0
        If JctIndex > 0 And N > 0 Then
            ' From the pipe's tag, since the cached index may not be set yet (or may be stale).
            If N <= JctObj(JctIndex).NumberOfPipes Then PipeIndex = PipeIndexFromTag(JctObj(JctIndex).PipeNumber(N))
        End If
        Found = PipeIndex > 0
        Return PipeIndex
    End Function

    ''' <summary>
    ''' The K (on the pipe velocity) of an orifice of discharge coefficient Cd and area ratio
    ''' a = orifice area / pipe area: K = (1 - a^2) / (Cd^2 a^2).
    ''' </summary>
    Public Function K_Orifice_From_Cd(ByVal Cd As Double, ByVal AreaRatio As Double) As Single
        If Cd <= 0 Or AreaRatio <= 0 Then Return 0
        Return CSng((1 - AreaRatio ^ 2) / (Cd ^ 2 * AreaRatio ^ 2))
    End Function

    ''' <summary>
    ''' The orifice area that gives the loss K on a pipe of area PipeArea, for discharge
    ''' coefficient Cd: the inverse of K_Orifice_From_Cd.
    ''' </summary>
    Public Function Orifice_Area_From_K(ByVal K As Double, ByVal PipeArea As Double, ByVal Cd As Double) As Single
        If K < 0 Then Return 0
        Return CSng(PipeArea / Math.Sqrt(1 + K * Cd ^ 2))
    End Function

    ''' <summary>
    ''' The K of a valve from its fittings and losses database item at the valve's diameter
    ''' (feet), times Multiplier: fT L/D for an equivalent length item, Ki (1 + Kd / D^0.3) with D
    ''' in inches for a 3-K item (fully turbulent), its K otherwise.
    ''' </summary>
    Public Function CalcJctValve_K(ByVal LossIndex As Integer, ByVal Diameter As Double, ByVal Multiplier As Double) As Single
        Dim Item As CAddLoss = COMPDATA.AddLossMgr.AddLossItem(LossIndex)
        Dim K As Double

        If Item Is Nothing Or Diameter <= 0 Then Return 0
        If Item.Geometry = CAddLoss.addlossGeometryEnum.addlossGeometryL_D Then
            K = 0.25 / Math.Log10(0.00015 / (3.7 * Diameter)) ^ 2 * Item.GeometryValue
        ElseIf Item.Source = CAddLoss.addlossSourceEnum.addlossSourceDarby3K Then
            K = Item.LossValue2 * (1 + Item.LossValue3 / (Diameter * 12) ^ 0.3)
        Else
            K = Item.LossValue
        End If
        Return CSng(K * Multiplier)
    End Function

End Module
