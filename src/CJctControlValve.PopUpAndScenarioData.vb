' Builds the display lines for a control valve junction's info pop-up, copies valve settings from
' another control valve junction, checks connections and required properties, and merges scenario
' data with parent data field by field. The two check functions share a property-definition list:
' each one increments mvarNumPropDefs and writes a label, and most also write a pass or fail
' status. The connection check runs first in the list's order only if callers call it first. The
' scenario merge reads two delimited strings in lockstep, and its fixed field order must match the
' order the data was written in. JctTypeVerNum, set at construction, controls which optional field
' group the merge reads when callers give no data versions.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ExtMath
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class CJctControlValve

    ''' <summary>
    ''' Returns a string array as Object. Lines sit at indices 1 to Node and index 0 stays unused,
    ''' because Node is always incremented before a line is written. A TypeFlag of 2 adds lines for
    ''' unset or default settings ("None", "No", "Undefined"). Any other TypeFlag shows only
    ''' settings that are active. For example, a PRV with units, SpecialCondition 0, no
    ''' AlwaysControl, LossType -1, TypeFlag 1 and no transient features gives 5 lines: valve type,
    ''' control pressure, both failure actions, and "No Loss When Fully Open".
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        ' In EXE_Mode a runtime error in this function does not propagate; execution continues at
        ' the next statement.
        If EXE_Mode Then On Error Resume Next

        Const NoEntry = "Unspecified"
        Dim NumPopUpNodes As Integer
        Dim Node As Integer
        Dim PopUpNodes() As String
        ' ReDim gives indices 0 to 30, so at most 30 lines can be filled from index 1.
        NumPopUpNodes = 30
        ReDim PopUpNodes(NumPopUpNodes)

        Node = 0
        ' SpecialCondition 1 and 2 always add a line. 0 adds one only for TypeFlag 2, and other
        ' values add nothing.
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Special Condition: None"
                End If
            Case 1
                Node = Node + 1
                PopUpNodes(Node) = "Special Condition: Failed Closed"
            Case 2
                Node = Node + 1
                PopUpNodes(Node) = "Special Condition: Failed Open"
        End Select

        ' The valve type line's slot is taken before the Select, and a following control-value
        ' line takes the next slot only when ControlUnits has units.
        Node = Node + 1
        Select Case ValveType
            Case 0
                PopUpNodes(Node) = "Valve Type: Pressure Reducing (PRV)"
                If UnitsExist(ControlUnits) Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Control Pressure: " & ToSTR(ControlValue) & " " & ControlUnits
                    ' For the two pressure valve types, Stagnation 0 labels the control pressure
                    ' as stagnation and any other value labels it as static.
                    If Stagnation = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & " (stagnation)"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & " (static)"
                    End If
                End If
            Case 1
                PopUpNodes(Node) = "Valve Type: Pressure Sustaining (PSV)"
                If UnitsExist(ControlUnits) Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Control Pressure= " & ToSTR(ControlValue) & " " & ControlUnits
                    If Stagnation = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & " (stagnation)"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & " (static)"
                    End If
                End If
            Case 2
                PopUpNodes(Node) = "Valve Type: Flow Control (FCV)"
                If UnitsExist(ControlUnits) Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Control Flow= " & ToSTR(ControlValue) & " " & ControlUnits
                End If
            Case 3
                PopUpNodes(Node) = "Valve Type: Pressure Drop Control (PDCV)"
                If UnitsExist(ControlUnits) Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Control Pressure Drop= " & ToSTR(ControlValue) & " " & ControlUnits
                End If
        End Select


        ' The pressure drop valve (type 3) gets neither the always-control line nor any
        ' failure-action lines.
        If ValveType <> 3 Then
            If AlwaysControl Then
                Node = Node + 1
                PopUpNodes(Node) = "Always Control (add pressure if necessary): Yes"
            Else
                If TypeFlag = 2 Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Always Control (add pressure if necessary): No"
                End If
            End If


            ' Each failure action reads 0 as "Open Fully" and any other value as "Close". Flow
            ' control uses only the inlet action, under a single insufficient-pressure line.
            Select Case ValveType
                Case 0
                    Node = Node + 1
                    PopUpNodes(Node) = "Action if Unachievable Upstream Pressure: "
                    If FailureActionInlet = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Open Fully"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "Close"
                    End If

                    Node = Node + 1
                    PopUpNodes(Node) = "Action if Unachievable Downstream Pressure: "
                    If FailureActionOutlet = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Open Fully"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "Close"
                    End If
                Case 1
                    Node = Node + 1
                    PopUpNodes(Node) = "Action if Unachievable Upstream Pressure: "
                    If FailureActionInlet = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Open Fully"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "Close"
                    End If

                    Node = Node + 1
                    PopUpNodes(Node) = "Action if Unachievable Downstream Pressure: "
                    If FailureActionOutlet = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Open Fully"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "Close"
                    End If

                Case 2
                    Node = Node + 1
                    PopUpNodes(Node) = "Action if Insufficient Pressure: "
                    If FailureActionInlet = 0 Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Open Fully"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "Close"
                    End If

            End Select

        End If

        ' The loss line is always present. LossType -1 means no loss, 0 labels the value as Cv, 7
        ' as Kv, and any other value as K. A nonzero CvKvFromTable adds "from Table" for Cv and Kv
        ' only.
        Node = Node + 1
        If LossType = -1 Then
            PopUpNodes(Node) = "No Loss When Fully Open"
        ElseIf LossType = 0 Then
            If CvKvFromTable = 0 Then
                PopUpNodes(Node) = "Full Open Cv= " & ToSTR(FullOpenLoss)
            Else
                PopUpNodes(Node) = "Full Open Cv from Table = " & ToSTR(FullOpenLoss)
            End If
        ElseIf LossType = 7 Then
            If CvKvFromTable = 0 Then
                PopUpNodes(Node) = "Full Open Kv= " & ToSTR(FullOpenLoss)
            Else
                PopUpNodes(Node) = "Full Open Kv from Table = " & ToSTR(FullOpenLoss)
            End If
        Else
            PopUpNodes(Node) = "Full Open K= " & ToSTR(FullOpenLoss)
        End If


        ' The "Open Percentages" heading appears only in the TypeFlag 2 listing.
        If TypeFlag = 2 Then
            Node = Node + 1
            PopUpNodes(Node) = "Open Percentages"
        End If

        If ShowTransientFeatures() Then

            ' And binds tighter than Or, so this reads as TypeFlag = 2 Or (AbsoluteTime >= 1 And
            ' either event parameter >= 0). A negative event parameter means that event is
            ' undefined. For example, with TypeFlag 1, AbsoluteTime 1, and parameters -1 and 3,
            ' the block is entered. The first event adds no line, because Node only advances for a
            ' defined event, and the second event is skipped because AbsoluteTime is below 2.
            If TypeFlag = 2 Or AbsoluteTime >= 1 And ( _
                    mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0) Then
                If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then Node = Node + 1
                If mvarEventParameter(0) < 0 Then
                    If TypeFlag = 2 Then PopUpNodes(Node) = "First Event Undefined"
                Else
                    PopUpNodes(Node) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), _
                        False), False)
                End If

                ' A second event is listed only for the dual-event initiation modes (AbsoluteTime
                ' 2 and 3), or for every mode when TypeFlag is 2.
                If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                    If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then Node = Node + 1
                    If mvarEventParameter(1) < 0 Then
                        If TypeFlag = 2 Then PopUpNodes(Node) = "Second Event Undefined"
                    Else
                        PopUpNodes(Node) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), _
                            False), False)
                    End If
                End If
            End If


            ' The transient section appears when any of the three transient data sets reports
            ' YDataVaries(1), or whenever TypeFlag is 2.
            If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) _
                        Or mvarTransientData(2).YDataVaries(1) Or TypeFlag = 2 Then
                Node = Node + 1
                ' AbsoluteTime 0 to 3 map to start time, single event, cyclic dual events and
                ' sequential dual events.
                Select Case AbsoluteTime
                    Case 0
                        PopUpNodes(Node) = "Transient Initiation: Start Time"
                    Case 1
                        PopUpNodes(Node) = "Transient Initiation: Single Event"
                    Case 2
                        PopUpNodes(Node) = "Transient Initiation: Cyclic Dual Events"
                    Case 3
                        PopUpNodes(Node) = "Transient Initiation: Sequential Dual Events"
                End Select

                Node = Node + 1
                PopUpNodes(Node) = "First Transient Data"
                ' Only the not-varying case changes the text, by appending " = None"; a varying
                ' set keeps the bare heading.
                If mvarTransientData(0).YDataVaries(1) Then
                Else
                    PopUpNodes(Node) = PopUpNodes(Node) & " = None"
                End If


                If AbsoluteTime >= 2 Or TypeFlag = 2 Then 'then there are two data sets
                    Node = Node + 1
                    PopUpNodes(Node) = "Second Transient Data"
                    If mvarTransientData(1).YDataVaries(1) Then
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & " = None"
                    End If
                End If
                If TypeFlag = 2 Then
                    Node = Node + 1
                    PopUpNodes(Node) = "Repeat Transient= "
                    ' Repeat shows "Yes" if either of the two repeat flags is set.
                    If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                        PopUpNodes(Node) = PopUpNodes(Node) & "Yes"
                    Else
                        PopUpNodes(Node) = PopUpNodes(Node) & "No"
                    End If
                End If


                ' TransientSpecialCondition 1 always adds a line, while 0 adds one only for
                ' TypeFlag 2.
                Select Case TransientSpecialCondition
                    Case 0
                        If TypeFlag = 2 Then
                            Node = Node + 1
                            PopUpNodes(Node) = "Transient Special Condition: None"
                        End If
                    Case 1
                        Node = Node + 1
                        PopUpNodes(Node) = "Transient Special Condition: Ignore Data"
                End Select
            End If
        End If


        ' Callers need this count, because the returned array always has 31 slots whatever the
        ' number of filled lines.
        NumJctTypePopUpLines = Node
        FillJctTypePopUp = PopUpNodes

    End Function
    ''' <summary>
    ''' Does nothing unless the other junction is a control valve. Otherwise it copies every valve,
    ''' loss, open-percentage, optimization, event, transient and override setting into this
    ''' instance.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon)
        If EXE_Mode Then On Error Resume Next

        If OtherJct.JctType <> JunctionTypeEnum.CONTROL_VALVE Then Exit Sub
        Dim i As Integer

        With OtherJct.JControlValve
            Me.ValveType = .ValveType
            Me.ControlType = .ControlType
            Me.Stagnation = .Stagnation
            Me.ControlValue = .ControlValue
            Me.ControlUnits = .ControlUnits
            Me.RemoteJct = .RemoteJct
            Me.RemoteJctInOut = .RemoteJctInOut
            Me.ClosedType = .ClosedType
            Me.AlwaysControl = .AlwaysControl
            Me.UseDefaultFailureAction = .UseDefaultFailureAction
            ' Defaults are applied after UseDefaultFailureAction is copied but before the two
            ' failure actions. The source's inlet and outlet actions therefore overwrite whatever
            ' the defaults set.
            Call Me.SetDefaultFailureActions()
            Me.FailureActionInlet = .FailureActionInlet
            Me.FailureActionOutlet = .FailureActionOutlet
            Me.ValveState = .ValveState
            Me.LossType = .LossType
            Me.CvKvFromTable = .CvKvFromTable
            Me.FullOpenLoss = .FullOpenLoss
            Me.FullOpenXt = .FullOpenXt
            Me.ID = .ID
            Me.IDUnits = .IDUnits
            Me.FD = .FD
            Me.FL = .FL


            ' Existing open-percentage data is cleared before the source's data is copied in, and
            ' each of the three transient sets is handled the same way below.
            Me.ClearAllOpenPctData(False)
            mvarOpenPctInfo.CopyMeFrom(.OpenPctInfo)

            Me.CopyOptimizationData(OtherJct.JControlValve)
            Me.PctDependentValues = .PctDependentValues
            Me.PctDependentValuesFailure = .PctDependentValuesFailure
            Me.TransientSpecialCondition = .TransientSpecialCondition
            Me.RepeatTransient(0) = .RepeatTransient(0)
            Me.RepeatTransient(1) = .RepeatTransient(1)
            Me.AbsoluteTime = .AbsoluteTime
            ' Two events, indices 0 and 1, are written straight to the backing fields rather than
            ' through the properties.
            For i = 0 To 1
                mvarEventParameter(i) = .EventParameter(i)
                mvarEventOperator(i) = .EventOperator(i)
                mvarEventValue(i) = .EventValue(i)
                mvarEventValueUnits(i) = .EventValueUnits(i)
                mvarEventFirstLocation(i) = .EventFirstLocation(i)
                mvarEventFirstObject(i) = .EventFirstObject(i)
                mvarEventSecondLocation(i) = .EventSecondLocation(i)
                mvarEventSecondObject(i) = .EventSecondObject(i)
            Next i
            For i = 0 To 2
                Me.ClearAllTransientData(i, False)
                mvarTransientData(i).CopyMeFrom(.TransientData(i))
            Next

            Me.OverrideFunction = .OverrideFunction
            Me.OverrideType = .OverrideType
            Me.OverrideStagnation = .OverrideStagnation
            Me.OverrideValue = .OverrideValue
            Me.OverrideUnits = .OverrideUnits
            Me.OverrideAtSteady = .OverrideAtSteady
        End With

    End Sub
    ''' <summary>
    ''' A valid control valve has exactly two pipes whose numbers have opposite signs, and pipe 1
    ''' may not be zero. For example, 5 and -3 give signs 1 + -1 = 0 and pass, while 5 and 3 give 2
    ''' and fail. Pipe numbers 0 and 0 also sum to 0, which is why the separate check on pipe 1 is
    ''' needed.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        Dim OK As Boolean
        OK = True
        If Parent.NumberOfPipes <> 2 Then OK = False
        If System.Math.Sign(Parent.PipeNumber(1)) + System.Math.Sign(Parent.PipeNumber(2)) <> 0 Then OK = False
        If Parent.PipeNumber(1) = 0 Then OK = False 'inlet must always be an underlying pipe

        ' NumJctTypePipes is brought in line with the parent's pipe count whether or not the check
        ' passes.
        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        ' Appends one entry to the shared property-definition list, with status 1 for pass and 0
        ' for fail.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If OK Then mvarPropDefStatus(mvarNumPropDefs) = 1 Else mvarPropDefStatus(mvarNumPropDefs) = 0
        JctConnectionsOK = OK

    End Function
    ''' <summary>
    ''' Each check appends an entry to the same list that JctConnectionsOK uses, and any failed
    ''' check makes the result False. The control setting fails when ControlUnits has no units.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Dim OK As Boolean
        OK = True


        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Control Setting"
        If Not UnitsExist(ControlUnits) Then
            OK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        ' A loss value entry is added only for LossType 0, 7 or 1. It fails when FullOpenLoss is
        ' 0, except for the pressure drop valve (type 3). Other loss types, such as -1, add no
        ' entry.
        If LossType = 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"
            If FullOpenLoss = 0 And Not ValveType = 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        ElseIf LossType = 7 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"
            If FullOpenLoss = 0 And Not ValveType = 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        ElseIf LossType = 1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"
            If FullOpenLoss = 0 And Not ValveType = 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


        ' An event value is checked only when the event's parameter type from
        ' PipeMod.EventParameterType is 2 or less. The label is "Event Value" for single-event
        ' mode (AbsoluteTime 1) and "First Event Value" for the dual modes.
        If AbsoluteTime >= 1 And PipeMod.EventParameterType(EventParameter(0)) <= 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(EventValueUnits(0)) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The second event value is checked only in the dual-event modes, with the same
        ' parameter-type condition.
        If AbsoluteTime >= 2 And PipeMod.EventParameterType(EventParameter(1)) <= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(EventValueUnits(1)) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Unlike the other checks, the override entry is appended only when the override units are
        ' missing.
        If OverrideFunction <> cvoverrideFunctionEnum.cvoverrideFunctionNone Then
            If Not UnitsExist(OverrideUnits) Then
                OK = False
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Override Function Information"
            End If
        End If
        JctPropertiesOK = OK

    End Function


    ''' <summary>
    ''' Reads the scenario string and the parent string in step, field by field. GetStringData
    ''' advances IPos and ParentPos, which are ByRef, so the caller sees both positions after the
    ''' last field read. CompareDataString appends each field's result to JctTypeString, which is
    ''' returned. When ActionType is 4 and a field comes from the scenario, SetDataOrigin records
    ''' that field's number. ActionType 3 skips several field groups entirely.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef _
            IPos As Integer, ByRef ScenarioString As String, ByRef _
            NumScenarioPipes As Integer, ByRef _
            ParentPos As Integer, ByRef ParentString As String, ByRef _
            NumParentPipes As Integer, ByRef SepType As Integer, _
            ByRef JctTypeDataSource As datasourceEnum, _
            Optional ByRef ScenarioName As String = "", _
            Optional ByRef ScenarioAppNum As Integer = -1, _
            Optional ByRef ScenarioDataVer As Integer = 0, _
            Optional ByRef ParentAppNum As Integer = 0, _
            Optional ByRef ParentDataVer As Integer = 0) As String
        If EXE_Mode Then On Error Resume Next

        Dim CounterLen As Integer
        Dim IDataSource As datasourceEnum
        Dim ActualLen As Integer
        Dim ParentActualLen As Integer
        Dim i As Integer
        Dim CounterActualLen As Integer
        Dim NumCounterItems As Integer
        Dim LoopStart As Integer
        Dim ScenarioValString As String
        Dim ParentValString As String
        Dim JctTypeString As String = ""
        Dim bTemp As Boolean

        ' With no scenario application number given (the default of -1), both data versions are
        ' set to the current JctTypeVerNum. At construction that is 8, which skips fields 19 to
        ' 25. These ByRef arguments are also changed for the caller.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        bTemp = False

        ' Fields 1 to 11 are plain values read and compared one by one.
        For i = 1 To 11
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
            Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next i


        ' Field 12 is handled by ScenarioMgr.BuildRawDataScenarioData, which reads both strings
        ' from the current positions and returns the text to append.
        LoopStart = 12
        ScenarioValString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, _
                ScenarioString, _
                ParentPos, ParentString, SepType, IDataSource, JctTypeDataSource, ScenarioName)
        JctTypeString = JctTypeString & ScenarioValString
        If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(LoopStart, ScenarioName)


        If ActionType <> 3 Then
            ' Field 16 is a counter. SetCounterFieldInfo sets NumCounterItems and CounterLen for
            ' the variable block that follows, while the other fields in this loop pass a
            ' CounterLen of 0.
            For i = 13 To 16
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
                If i = 16 Then
                    Call SetCounterFieldInfo(ActionType, 1, NumCounterItems, IPos, ScenarioString, CounterActualLen, _
                            ParentPos, ParentString, SepType, ScenarioValString, ParentValString, _
                            ActualLen, CounterLen, 0)
                Else
                    CounterLen = 0
                End If
                Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, CounterLen)
                If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next i

            ' The NumCounterItems entries announced by field 16 are read next as one
            ' variable-length block, with 917 passed as its origin index.
            LoopStart = 917
            Call CompareVariableDataString(ActionType, 1, LoopStart, 1, JctTypeString, NumCounterItems, IPos, ScenarioString, CounterActualLen, _
                    ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, _
                    CounterLen, False, -999)

            For i = 18 To 18
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
                Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
                If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next i

            ' Fields 19 to 25 are read only from a side whose data version is 1 or below; a newer
            ' side gets an empty placeholder and its position stays put. The result is appended
            ' only when both sides are at version 1 or below. For example, with scenario version 1
            ' and parent version 8, the scenario string moves past seven fields and nothing is
            ' appended.
            If ScenarioDataVer <= 1 Or ParentDataVer <= 1 Then
                For i = 19 To 25
                    If ScenarioDataVer <= 1 Then
                        Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
                    Else
                        ActualLen = 1
                        ScenarioValString = ""
                    End If
                    If ParentDataVer <= 1 Then
                        Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
                    Else
                        ParentActualLen = 1
                        ParentValString = ""
                    End If
                    If ScenarioDataVer <= 1 And ParentDataVer <= 1 Then
                        Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
                        If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
                    End If
                Next i
            End If
        End If

        ' Fields 26 to 29 are read for every action, including ActionType 3.
        For i = 26 To 29
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
            Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next i

        ' For ActionType 3, fields 30 to 50 are neither read nor written, so both positions go
        ' straight on to the next group.
        If ActionType <> 3 Then
            For i = 30 To 50
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
                Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
                If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next i
        End If

        ' Fields 51 and 52 are raw blocks handled like field 12, and ActionType 3 skips both.
        If ActionType <> 3 Then
            LoopStart = 51
            ScenarioValString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, _
                    ScenarioString, _
                    ParentPos, ParentString, SepType, IDataSource, JctTypeDataSource, ScenarioName)
            JctTypeString = JctTypeString & ScenarioValString
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(LoopStart, ScenarioName)
        End If

        If ActionType <> 3 Then
            LoopStart = 52
            ScenarioValString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, _
                    ScenarioString, _
                    ParentPos, ParentString, SepType, IDataSource, JctTypeDataSource, ScenarioName)
            JctTypeString = JctTypeString & ScenarioValString
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then Call SetDataOrigin(LoopStart, ScenarioName)
        End If

        ' Fields 53 to 57 are read for every action.
        For i = 53 To 57
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
            Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then _
                    Call SetDataOrigin(i, ScenarioName)
        Next i

        ' Field 58 and raw field 59 are skipped for ActionType 3.
        If ActionType <> 3 Then
            For i = 58 To 58
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
                Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
                If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then _
                        Call SetDataOrigin(i, ScenarioName)
            Next i
            LoopStart = 59
            ScenarioValString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, _
                    ScenarioString, _
                    ParentPos, ParentString, SepType, IDataSource, JctTypeDataSource, ScenarioName)
            JctTypeString = JctTypeString & ScenarioValString
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then _
                    Call SetDataOrigin(LoopStart, ScenarioName)
        End If

        ' Fields 60 to 66 close the record and are read for every action.
        For i = 60 To 66
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValString, ActualLen, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValString, ParentActualLen, True)
            Call CompareDataString(ActionType, JctTypeString, ScenarioValString, ParentValString, IDataSource, JctTypeDataSource, ActualLen, ParentActualLen, 0)
            If ActionType = 4 And IDataSource = datasourceEnum.datasourceScenario Then _
                    Call SetDataOrigin(i, ScenarioName)
        Next i


        BuildJctTypeScenarioData = JctTypeString
    End Function

    ''' <summary>
    ''' Sets the type name from COMPDATA.JunctionTypeText(9), a limit of two pipes, no MD
    ''' parameters, and data version 8. That version is the one BuildJctTypeScenarioData falls back
    ''' to when callers give none.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = COMPDATA.JunctionTypeText(9)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    ''' <summary>
    ''' Runs the initializer after the base constructor, so the fields above are set before any
    ''' other member is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
