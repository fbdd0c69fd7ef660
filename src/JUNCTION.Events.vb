Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The event fields of a junction property window's transient tab.
''' </summary>
Partial Module JUNCTION

    ''' <summary>
    ''' Sets up the fields of event Slot (0 first, 1 second) for an event parameter: the pipes (one
    ''' or two, with their ends) or the junction it is watched at, and either the comparison with
    ''' a value in the parameter's units or, for a valve state, the state change waited for.
    ''' </summary>
    Public Sub LoadFieldsforEvent(ByVal EventParameter As Integer, ByVal Frame As Control, ByVal F As iCommonJunctionTransientform, ByVal Slot As Integer)
        ' EventParameterType gives the field layout: -1 one pipe, -2 two pipes, 1 to 3 a junction,
        ' 3 also a valve state, and 0 neither (the object lists stay empty and hidden).
        Dim Kind As Integer = EventParameterType(EventParameter)
        ' These are declared As Object so that, with Option Strict Off, BindStart, AFTListAdd,
        ' Items and SelectedIndex are bound late on whichever of the form's controls the slot
        ' picks.
        Dim FirstObject, FirstLocation, SecondObject, SecondLocation, Operation, ValueUnits As Object
        Dim FirstLabel, SecondLabel, OperatorLabel, ValueLabel As Label
        Dim i As Integer

        ' Slot 0 takes the first event's controls; any other value takes the second event's, so
        ' both slots share the same filling code below.
        If Slot = 0 Then
            FirstObject = F.cCMB_EventFirstObject_FirstEvent : FirstLocation = F.cCMB_EventFirstLocation_FirstEvent
            SecondObject = F.cCMB_EventSecondObject_FirstEvent : SecondLocation = F.cCMB_EventSecondLocation_FirstEvent
            Operation = F.cCMB_EventOperator_FirstEvent : ValueUnits = F.cCMB_EventValueUnits_FirstEvent
            FirstLabel = F.cLBL_EventFirstObject_FirstEvent : SecondLabel = F.cLBL_EventSecondObject_FirstEvent
            OperatorLabel = F.cLBL_Operator_FirstEvent : ValueLabel = F.cLBL_EventValue_FirstEvent
        Else
            FirstObject = F.cCMB_EventFirstObject_SecondEvent : FirstLocation = F.cCMB_EventFirstLocation_SecondEvent
            SecondObject = F.cCMB_EventSecondObject_SecondEvent : SecondLocation = F.cCMB_EventSecondLocation_SecondEvent
            Operation = F.cCMB_EventOperator_SecondEvent : ValueUnits = F.cCMB_EventValueUnits_SecondEvent
            FirstLabel = F.cLBL_EventFirstObject_SecondEvent : SecondLabel = F.cLBL_EventSecondObject_SecondEvent
            OperatorLabel = F.cLBL_Operator_SecondEvent : ValueLabel = F.cLBL_EventValue_SecondEvent
        End If

        ' Where the event is watched.
        FirstObject.BindStart()
        Select Case Kind
            Case -1, -2
                FirstLabel.Text = "Pipe"
                For i = 1 To MaxPipeIndex
                    ' Each item's value is the pipe's Number, not its index i, so the saved event
                    ' refers to the pipe the user sees.
                    FirstObject.AFTListAdd(PipeObj(i).NumberAndName(True, 1, False), PipeObj(i).Number)
                Next i
            Case 1, 2, 3
                FirstLabel.Text = "Junction"
                For i = 1 To MaxJctIndex
                    FirstObject.AFTListAdd(JctObj(i).NumberAndName(True, 1, False), JctObj(i).Number)
                Next i
        End Select
        FirstObject.BindEnd()
        ' Kind 0 hides both the list and its label, which hold no items because neither Case
        ' matched.
        FirstObject.Visible = Kind <> 0 : FirstLabel.Visible = Kind <> 0
        ' Only pipe kinds (negative) show an end list; the first location gives Inlet the value 1.
        LoadPipeEnds(FirstLocation, Kind < 0, 1)

        SecondObject.BindStart()
        ' Only Kind -2 (two pipes) fills and shows the second pipe list; the other kinds leave it
        ' bound empty and hidden.
        If Kind = -2 Then
            SecondLabel.Text = "Second Pipe"
            For i = 1 To MaxPipeIndex
                SecondObject.AFTListAdd(PipeObj(i).NumberAndName(True, 1, False), PipeObj(i).Number)
            Next i
        End If
        SecondObject.BindEnd()
        SecondObject.Visible = Kind = -2 : SecondLabel.Visible = Kind = -2
        ' The second location gives Inlet 0 and Outlet 1, the reverse of the first.
        LoadPipeEnds(SecondLocation, Kind = -2, 0)

        ' What is waited for.
        Operation.BindStart()
        If Kind = 3 Then
            Dim ControlValve As Boolean = EventParameter = eventEnum.eventControlValve
            OperatorLabel.Text = "Valve State"
            Operation.AFTListAdd(GetValveStateText(1, ControlValve), 1)
            Operation.AFTListAdd(GetValveStateText(0, ControlValve), 0)
        Else
            OperatorLabel.Text = "Operator"
            ' [Enum].GetValues returns the members in value order, so the operators appear in that
            ' order.
            For Each Op As Integer In [Enum].GetValues(GetType(EventOperatorEnum))
                Operation.AFTListAdd(GetOperatorText(Op), Op)
            Next
        End If
        Operation.BindEnd()
        If Operation.Items.Count > 0 Then Operation.SelectedIndex = 0

        ' Every kind up to 2, including the pipe kinds and 0, compares against a value with units;
        ' Kind 3 needs no value.
        ValueUnits.Visible = Kind <= 2 : ValueLabel.Visible = Kind <= 2
        If Kind <= 2 Then LoadEventUnits(EventParameter, ValueUnits)
    End Sub

    ' Inlet and outlet, for a pipe end list that shows. The first location holds 1 for the inlet,
    ' the second location 0, as the junctions' event descriptions read them.
    Private Sub LoadPipeEnds(ByVal List As Object, ByVal Show As Boolean, ByVal InletValue As Integer)
        List.BindStart()
        If Show Then
            List.AFTListAdd("Inlet", InletValue)
            ' 1 - InletValue gives the outlet the other value: with InletValue 1, Inlet is 1 and
            ' Outlet 0; with 0, Inlet is 0 and Outlet 1.
            List.AFTListAdd("Outlet", 1 - InletValue)
        End If
        List.BindEnd()
        List.Visible = Show
        ' Inlet, the first item, is the default.
        If Show Then List.SelectedIndex = 0
    End Sub

    ' The units an event parameter's value is given in.
    Private Sub LoadEventUnits(ByVal EventParameter As Integer, ByVal List As Object)
        Select Case EventParameter
            Case eventEnum.eventTime, eventEnum.eventTimeDiff
                Load_Time_Units(List)
            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure, eventEnum.eventReservoirSurfacePressure
                Load_Pressure_Units(List)
            Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress, eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress
                Load_PressureDifferential_Units(List)
            Case eventEnum.eventMassFlow
                Load_MassFlowRate_Units(List)
            Case eventEnum.eventVolFlow, eventEnum.eventSprayOutflow
                Load_VolumetricFlowRate_Units(List)
            Case eventEnum.eventVelocity
                Load_Velocity_Units(List)
            Case eventEnum.eventReservoirLiquidVolume
                Load_Volume_Units(List)
            Case eventEnum.eventPumpSpeed, eventEnum.eventValvePercentOpen
                Load_Percent_Units(List)
            ' Cv and Kv take no units, so the list is bound with no items.
            Case eventEnum.eventValveCv, eventEnum.eventValveKv
                List.BindStart()
                List.BindEnd()
            ' HGL, EGL, reservoir gradeline and liquid height, and the HGL and EGL differences
            ' reach this case and take length units.
            Case Else
                Load_Length_Units(List)
        End Select
        ' The count check leaves an empty list, such as the one for Cv and Kv, without a
        ' selection.
        If List.Items.Count > 0 Then List.SelectedIndex = 0
    End Sub

End Module
