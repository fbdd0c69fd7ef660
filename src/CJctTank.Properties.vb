' Keeps the data and behaviour of a tank attached to a junction: a text report of its transient
' and event data, per-connection arrays for loss factors, depths and elevations, liquid levels
' held as separate previous-time and current values, a parameter-change routine, and a walk
' through stored property definitions. Connection arrays are 1-based and bounded by
' NumJctTypePipes, and their accessors return 0 or drop the write when the index falls outside
' that range. Event arrays use index 0 for the first event and 1 for the second. Several members
' reach the parent junction through JctObj(ParentJctIndex) and do so only when ParentJctIndex is
' above 0. Option Compare Text makes string comparisons in this file ignore case.
Option Compare Text

Partial Friend Class CJctTank

    '********************************************************************************************
    '*  File:  CJctTank.cls
    '*
    '*  Function:  Model for a tank attached to a junction.
    '********************************************************************************************

    'jct tank variables

    'base index of each object specified by user

    Public Function GetTransientTextData() As String

        'DESCRIPTION:
        'This function returns the text representation of the object's data.

        Dim i As Integer
        Dim j As Integer
        Dim LastIndex As Integer
        Dim FirstIndex As Integer
        Dim AddTransientData As Boolean
        Dim sTextData As String

        'create output string
        sTextData = ""

        'add transient data
        'Only if there is at least one array of data that varies, add transient data
        AddTransientData = False
        ' The report is built only when column 1 of the first or the second transient data set
        ' varies; when neither does, the function returns an empty string. Each event's block is
        ' checked again inside the loop below, so an event whose data does not vary is left out
        ' even when the other one is printed.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            AddTransientData = True
        End If

        If AddTransientData Then

            ' The heading uses the parent junction's number and name, so ParentJctIndex must point
            ' at a loaded entry of JctObj before this report is asked for.
            sTextData = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"
            If Me.TransientSpecialCondition = 1 Then
                sTextData = sTextData & vbNewLine & vbTab & "Transient Special Condition set - transient data will be ignored"
            End If
            If Me.PctDependentValues = 1 Then
                sTextData = sTextData & vbNewLine & vbTab & "Dependent values are a percent of steady-state values"
            End If

            ' FirstIndex and LastIndex set which events the loop prints. AbsoluteTime 0 or 1
            ' prints event 0 only, while 2 (cyclic dual) and 3 (sequential dual) print events 0
            ' and 1. For example, AbsoluteTime = 3 runs the loop for i = 0 and i = 1. Any other
            ' AbsoluteTime value adds no mode line and prints event 0 only.
            FirstIndex = 0
            LastIndex = 0
            Select Case Me.AbsoluteTime
                Case 0
                    sTextData = sTextData & vbNewLine & vbTab & "Time Data"
                Case 1 'single event
                    sTextData = sTextData & vbNewLine & vbTab & "Single Event Transient Data"
                Case 2 'cyclic dual event
                    sTextData = sTextData & vbNewLine & vbTab & "First Event of Cyclic Dual Event Transient Data"
                    LastIndex = 1
                Case 3 'sequential dual event
                    sTextData = sTextData & vbNewLine & vbTab & "First Event of Sequential Dual Event Transient Data"
                    LastIndex = 1
            End Select
            For i = FirstIndex To LastIndex

                'the DataVaries check outside is for the base transient data
                If mvarTransientData(i).YDataVaries(1) Then
                    ' The second event is reached only when LastIndex is 1, which happens only for
                    ' AbsoluteTime 2 or 3, so one of the two headings below always applies. A
                    ' blank line separates it from the first event's rows.
                    If i = 1 Then
                        sTextData = sTextData & vbNewLine
                        If AbsoluteTime = 2 Then
                            sTextData = sTextData & vbNewLine & vbTab & "Second Event of Cyclic Dual Event Transient Data"
                        ElseIf AbsoluteTime = 3 Then
                            sTextData = sTextData & vbNewLine & vbTab & "Second Event of Sequential Dual Event Transient Data"
                        End If
                    End If
                    ' Time-based data (AbsoluteTime 0) has no triggering event, so the event
                    ' parameter, location and criteria lines are written only for the event modes.
                    If AbsoluteTime >= 1 Then
                        sTextData = sTextData & vbNewLine & vbTab & "Event Parameter: " & GetEventText(mvarEventParameter(i), False)
                        ' EventParameterType decides how the location is shown: -1 names one pipe
                        ' end, -2 names two pipe ends, and 1, 2 or 3 name a junction. Any other
                        ' result writes no location line.
                        Select Case EventParameterType(mvarEventParameter(i))
                            Case -1
                                sTextData = sTextData & vbNewLine & vbTab & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                ' A stored first location of 1 is printed as the pipe inlet, and
                                ' any other value as the outlet.
                                If mvarEventFirstLocation(i) = 1 Then
                                    sTextData = sTextData & " inlet"
                                Else
                                    sTextData = sTextData & " outlet"
                                End If
                            Case -2
                                sTextData = sTextData & vbNewLine & vbTab & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                If mvarEventFirstLocation(i) = 1 Then
                                    sTextData = sTextData & " inlet"
                                Else
                                    sTextData = sTextData & " outlet"
                                End If
                                sTextData = sTextData & vbNewLine & vbTab & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(i))
                                ' For the second location the test is reversed: a stored value of
                                ' 0 prints as inlet and any other value as outlet.
                                If mvarEventSecondLocation(i) = 0 Then
                                    sTextData = sTextData & " inlet"
                                Else
                                    sTextData = sTextData & " outlet"
                                End If
                            Case 1, 2, 3
                                sTextData = sTextData & vbNewLine & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(i))
                        End Select
                        sTextData = sTextData & vbNewLine & vbTab & "Event Criteria: "
                        ' The criteria text depends on the event parameter number. Parameters 0 to
                        ' 7 and 11 to 30 print operator, value and units, for example an operator
                        ' text, then 25, then the stored units string. Parameters 8 and 9 print a
                        ' valve state with the flag False, and 10 prints it with the flag True.
                        ' Any other number leaves "Event Criteria: " with nothing after it.
                        Select Case mvarEventParameter(i)
                            Case 0 To 7, 11 To 30
                                sTextData = sTextData & GetOperatorText(mvarEventOperator(i)) & " " & ToSTR(mvarEventValue(i)) & " " & mvarEventValueUnits(i)
                            Case 8, 9
                                sTextData = sTextData & GetValveStateText(mvarEventOperator(i), False)
                            Case 10
                                sTextData = sTextData & GetValveStateText(mvarEventOperator(i), True)
                        End Select
                    End If
                    'add transient model specifics
                    Select Case Me.TransientModel
                        Case 0
                            ' The data column heading is "Time" followed by a label picked by
                            ' TransientModel 0 to 3. Any other model value writes no heading line,
                            ' but the units suffix and the data rows below are still added.
                            sTextData = sTextData & vbNewLine & vbTab & "Time" & vbTab & "None "
                        Case 1
                            sTextData = sTextData & vbNewLine & vbTab & "Time" & vbTab & "Surface Elev. "
                        Case 2
                            sTextData = sTextData & vbNewLine & vbTab & "Time" & vbTab & "Surface Pressure "
                        Case 3
                            sTextData = sTextData & vbNewLine & vbTab & "Time" & vbTab & "Relief Pressure "
                    End Select

                    ' With absolute values the units come from the quantity the model drives: the
                    ' parent junction's elevation units for model 1, surface pressure units for 2
                    ' and maximum pressure units for 3. Model 0 appends "(None)". With percent
                    ' values every model gets the same "Percent of Steady Value" label, because
                    ' the rows are then relative to the steady-state result.
                    If PctDependentValues = 0 Then
                        Select Case TransientModel
                            Case 0
                                sTextData = sTextData & "(None)"
                            Case 1
                                sTextData = sTextData & AddParen(JctObj(ParentJctIndex).ElevationUnits, False)
                            Case 2
                                sTextData = sTextData & AddParen(SurfacePressureUnits, False)
                            Case 3
                                sTextData = sTextData & AddParen(PressureMaxUnits, False)
                        End Select
                    Else
                        sTextData = sTextData & AddParen("Percent of Steady Value", False)
                    End If

                    'print all data points
                    For j = 1 To mvarTransientData(i).NumDataPoints
                        ' One tab-separated row is written per data point, from point 1 to
                        ' NumDataPoints, with X first and then column 1 of Y. A data set with no
                        ' points leaves only the headings.
                        sTextData = sTextData & vbNewLine & vbTab & ToSTR(mvarTransientData(i).XValue(j)) & vbTab & ToSTR(mvarTransientData(i).YValue(j, 1))
                    Next j
                    ' RepeatTransient is stored as a Boolean. In the comparison True converts to
                    ' -1, so this line appears exactly when the repeat flag is set.
                    If mvarRepeatTransient(i) = -1 Then
                        sTextData = sTextData & vbNewLine & vbTab & "Repeat data at end"
                    End If
                End If

            Next i
        End If

        'return string
        GetTransientTextData = sTextData
    End Function

    ''' <summary>
    ''' Acts only for the "All" and "GSC" value types, so a call made for any other type changes
    ''' nothing. GSCParameter 0 writes the liquid level into the elevation field when
    ''' LiquidSurfaceType is 0 and into the height field when it is 1, and does nothing for other
    ''' surface types. 1 writes the solver surface pressure and 2 the solver temperature. The level
    ''' fields are written directly, not through LiquidElevationFt or LiquidHeightFt, so the
    ''' previous-time values stay as they were. Calling with the defaults writes 0 into the active
    ''' level field.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

        'Transfers the solver results to the tank

        'Added this if because transfererxts and gsc values are called from two subs
        'If solverValueTypeAll or solverValueTypeGSC get GSC values
        If (solverValueType = solverValueTypeEnum.solverValueTypeAll) Or (solverValueType = solverValueTypeEnum.solverValueTypeGSC) Then
            Select Case GSCParameter
                Case 0
                    If LiquidSurfaceType = 0 Then
                        mvarLiquidElevationFt = ValueToSet
                    ElseIf LiquidSurfaceType = 1 Then
                        mvarLiquidHeightFt = ValueToSet
                    End If
                Case 1
                    SurfacePressureSolver = ValueToSet
                Case 2
                    TemperatureSolver = ValueToSet
            End Select
        End If

    End Sub

    Public Property TransientSpecialCondition() As Integer

        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get TransientSpecialCondition
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            TransientSpecialCondition = mvarTransientSpecialCondition

        End Get
        Set(ByVal Value As Integer)

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Set TransientSpecialCondition
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            mvarTransientSpecialCondition = Value
            ' Negative values are stored as 0, so -1 becomes 0; values of 0 and above are kept as
            ' given.
            If mvarTransientSpecialCondition < 0 Then
                mvarTransientSpecialCondition = 0
            End If

            'the loader can try to set the
            'junction array value before the
            'junctions are all read in
            If ParentJctIndex > 0 Then
                ' The cleaned value is copied to the parent junction so both objects hold the same
                ' setting. During loading the junction may not be read in yet, so the copy is
                ' skipped while ParentJctIndex is 0 or below, and nothing later in this setter
                ' repeats it.
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If

        End Set
    End Property

    ''' <summary>
    ''' As the default property, tank(i) returns transient data set i. The report above reads index
    ''' 0 for the first event and index 1 for the second. No range check is made, so an index
    ''' outside the array raises an error.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get TransientData
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            TransientData = mvarTransientData(Index)

        End Get
        Set(ByVal Value As CRawDataSet)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Set TransientData
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            mvarTransientData(Index) = Value

        End Set
    End Property

    Public ReadOnly Property AllPipesSameDepth() As Boolean
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get AllPipesSameDepth
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            Dim i As Integer
            ' The result starts as True and turns False at the first connection whose stored depth
            ' or elevation differs from connection 1. With 0 or 1 connections the loop never runs
            ' and the result is True. The raw entered values are compared, not values converted to
            ' feet.
            AllPipesSameDepth = True
            For i = 2 To NumJctTypePipes
                If mvarPipeDepthElev(i) <> mvarPipeDepthElev(1) Then
                    AllPipesSameDepth = False
                    Exit For
                End If
            Next i

        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get NumMDParams
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            NumMDParams = mvarNumMDParameters

        End Get
    End Property

    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get MDParam
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                ' In EXE mode a runtime error moves on to the next statement instead of stopping,
                ' so the property returns whatever value it held when the error happened.
                On Error Resume Next
            End If

            'only return if value is in range
            If Index > 0 And Index <= mvarNumMDParameters Then
                ' Valid indexes run from 1 to mvarNumMDParameters. Outside that range Nothing is
                ' assigned, which for an Integer result is 0, so callers cannot tell an
                ' out-of-range index from a stored 0.
                MDParam = mvarMDParameters(Index)
            Else
                MDParam = Nothing
            End If

        End Get
    End Property

    Public ReadOnly Property HydroPressAtPipe(ByVal ConnectionIndex As Integer) As Single
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get HydroPressAtPipe
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            ' A connection index outside 1 to NumJctTypePipes leaves the result at its default of
            ' 0.
            If ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes Then
                HydroPressAtPipe = mvarPipeHydroPressurePsid(ConnectionIndex)
            End If

            'if error, return nothing value
            If HydroPressAtPipe < 0 Then
                ' A negative stored pressure is reported as 0, so -3.2 returns 0; values of 0 and
                ' above pass through unchanged.
                HydroPressAtPipe = 0
            End If

        End Get
    End Property

    Public Property K_In(ByVal Index As Integer) As Single
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get K_In
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            ' K_In, LossType, R_D, PipeDepthElev and K_Out all follow this pattern: a 1-based
            ' index per connection, checked against NumJctTypePipes. Reads outside the range give
            ' 0, either set here or as the default result.
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_In = mvarK_In(Index)
            Else
                K_In = 0
            End If

        End Get
        Set(ByVal Value As Single)

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let K_In
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            ' Writes to an index outside 1 to NumJctTypePipes are dropped without an error, so a
            ' caller that writes before NumJctTypePipes is set up loses the value.
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_In(Index) = Value
            End If
        End Set
    End Property

    Public Property LossType(ByVal Index As Integer) As Integer
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get LossType
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            ' Out-of-range indexes read as loss type 0, the same value an unset entry would have.
            If Index >= 1 And Index <= NumJctTypePipes Then
                LossType = mvarLossType(Index)
            Else
                LossType = 0
            End If

        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let LossType
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                ' The loss type is stored as given; this setter does not check that the code is
                ' one of the known types.
                mvarLossType(Index) = Value
            End If

        End Set
    End Property

    Public Property R_D(ByVal Index As Integer) As Single
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get R_D
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            ' Out-of-range indexes read as 0 here, which is also the value an unset entry holds.
            If Index >= 1 And Index <= NumJctTypePipes Then
                R_D = mvarR_D(Index)
            Else
                R_D = 0
            End If

        End Get
        Set(ByVal Value As Single)

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let R_D
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarR_D(Index) = Value
            End If

        End Set
    End Property

    Public Property PipeDepthElev(ByVal Index As Integer) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get PipeDepthElev
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                ' There is no Else branch; an out-of-range index returns the default 0. The value
                ' is the raw entered number, in DepthUnits, and PipeDepth converts it to feet.
                PipeDepthElev = mvarPipeDepthElev(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let PipeDepthElev
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                ' Stored in the units the user entered it in; no conversion is made here.
                mvarPipeDepthElev(Index) = Value
            End If

        End Set
    End Property

    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get K_Out
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                ' Out-of-range indexes fall through to the default result of 0.
                K_Out = mvarK_Out(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let K_Out
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_Out(Index) = Value
            End If

        End Set
    End Property

    Public ReadOnly Property PipeDepth(ByVal Index As Integer) As Single
        Get
            '********************************************************************************************
            '*  Routine:  PipeDepth
            '*
            '*  Purpose:  Return pipe depth.  If using deltas, return the appropriate calc depth.
            '*
            '*  Input(s):
            '*
            '*  Output(s):
            '*
            '*  Returns:
            '*
            '*  Modification History:
            '*      6/27/06 - Written
            '********************************************************************************************

            If EXE_Mode Then
                On Error Resume Next
            End If

            ' A depth is returned only when the index is in range and DepthUnits is recognised by
            ' UnitsExist; otherwise the result is 0.
            If Index >= 1 And Index <= NumJctTypePipes And UnitsExist(DepthUnits) Then

                Dim thisDepthFt As Single
                ' The raw entry is scaled to feet by the factor for DepthUnits. For example, an
                ' entry of 5 with a factor of 1 gives 5 ft.
                thisDepthFt = Convert_To_Feet(DepthUnits) * mvarPipeDepthElev(Index)
                ' When UsePipeElevation is True (-1) and the tank has a parent, the result is the
                ' current liquid elevation minus the depth. For example, a liquid elevation of 100
                ' ft and a depth of 5 ft return 95. Without a parent, or when the flag is not -1,
                ' the depth in feet is returned.
                If UsePipeElevation = -1 Then
                    If ParentJctIndex > 0 Then
                        PipeDepth = mvarLiquidElevationFt - thisDepthFt
                    Else
                        PipeDepth = thisDepthFt
                    End If
                Else
                    PipeDepth = thisDepthFt
                End If
            Else
                PipeDepth = 0
            End If

        End Get
    End Property

    Public ReadOnly Property PipeElevFt(ByVal ConnectionIndex As Integer, Optional ByVal PipeIndex As Integer = -1, Optional ByVal UpdateElevations As Boolean = False) As Single
        Get

            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get PipeElevFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            If EXE_Mode Then
                On Error Resume Next
            End If

            ' When asked, SetInitialElevationData is run before the stored elevation is read.
            If UpdateElevations Then
                Call SetInitialElevationData()
            End If

            'set using pipe index or connection index
            Dim ThisJunction As CJctCommon
            Dim j As Integer
            ' A PipeIndex of 0 or below means ConnectionIndex is used directly. Otherwise the
            ' parent junction's pipe list is searched and the matching position is used as the
            ' connection index. For example, if the list is 7, 12, 3 and PipeIndex is 12,
            ' mvarPipeElevFt(2) is returned. A pipe not in the list, or no parent, returns 0. This
            ' relies on the junction's pipe order matching the order of the connection arrays.
            If PipeIndex <= 0 Then
                If ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes Then
                    PipeElevFt = mvarPipeElevFt(ConnectionIndex)
                End If
            Else
                If ParentJctIndex > 0 Then
                    ThisJunction = JctObj(ParentJctIndex)
                    For j = 1 To ThisJunction.NumberOfPipes
                        If ThisJunction.PipeIndex(j) = PipeIndex Then
                            PipeElevFt = mvarPipeElevFt(j)
                            Exit For
                        End If
                    Next j
                End If
            End If

        End Get
    End Property

    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        If EXE_Mode Then
            On Error Resume Next
        End If

        '* * * * * * * * * * * * * * * * * * * * * * * * *
        '*  Routine: ChangeJctSpecificParams
        '*
        '*  Description:
        '*      Make Junction and Tank specific changes here.
        '*
        '* * * * * * * * * * * * * * * * * * * * * * * * *
        Dim r As Single
        Dim TempInt As Integer
        Dim TempSingle As Single 'used to convert from user units to standard units

        ' Each case follows the same steps: copy the current value into a temporary, let
        ' ChangeSingleValue or ChangeIntegerValue apply ChangeCode and set the error result
        ' through the ByRef argument, then check the result and write the property only if
        ' everything passed. Any error leaves the property unchanged.
        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeOptLevel
                ' A flag of -1 cannot be changed here. Otherwise the new value must be 0, 2 or 3;
                ' for example, asking for 1 returns chngerrParamValueInvalid and keeps the old
                ' flag.
                If OptimizeFlag <> -1 Then
                    'get, validate new value
                    TempInt = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case TempInt
                            Case 0, 2, 3
                                OptimizeFlag = TempInt
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case ChangeParamsEnum.prmJctTankSurfPres

                'change property
                TempSingle = SurfacePressure
                ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                'validate change
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' A positive pressure is accepted as entered. Zero or a negative value, such
                    ' as a gauge reading, is accepted only if converting it to psia gives a
                    ' positive number. For example, -5 psig is about 9.7 psia and is accepted,
                    ' while a value that converts to 0 psia or below is rejected.
                    If TempSingle > 0 Then
                        SurfacePressure = TempSingle
                    Else
                        r = ConvertPressure(TempSingle, SurfacePressureUnits, "psia", -1)
                        If r > 0 Then
                            SurfacePressure = TempSingle
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If
            Case ChangeParamsEnum.prmJctTankTemp
                ' When heat transfer is not modeled this case changes nothing and still returns
                ' chngerrNone.
                If IsHeatTransferModeled() = True Then
                    'change proprty
                    TempSingle = Temperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                    'validate change
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        ' As with pressure, a value of 0 or below is accepted only if it is above
                        ' absolute zero. For example, -10 deg. F converts to 449.67 deg. R and is
                        ' accepted.
                        If TempSingle > 0 Then
                            Temperature = TempSingle
                        Else
                            r = ConvertTemperature(TempSingle, TemperatureUnits, "deg. R")
                            If r > 0 Then
                                Temperature = TempSingle
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    End If
                End If

            Case ChangeParamsEnum.prmJctTankLiqSurfElev

                'They should have already checked LiquidSurfaceType before setting this parameter
                'change property
                TempSingle = LiquidElevation
                ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                'validate change
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' The liquid elevation must be positive; 0 and negative values are rejected.
                    ' The liquid surface type is not checked here, so a caller may set this even
                    ' when height is the active input.
                    If TempSingle > 0 Then
                        LiquidElevation = TempSingle
                    Else

                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
            Case ChangeParamsEnum.prmJctTankLiqSurfType

                ' Surface type, bottom elevation and area can be changed only in an XTS transient
                ' analysis and only when TankType is not 0. Every other case returns
                ' chngerrParamConflict without reading the new value.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If TankType = 0 Then
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        'change property
                        TempInt = LiquidSurfaceType
                        ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                        'validate change
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            ' Only 0 and 1 are accepted, the two surface types that
                            ' TransferXTSAndGSCValuesToSolver acts on.
                            If TempInt = 0 Or TempInt = 1 Then
                                LiquidSurfaceType = TempInt
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ChangeParamsEnum.prmJctTankBottomElev

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If TankType = 0 Then
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        'change property
                        TempSingle = TankElevationBottom
                        ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                        'validate change
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            ' The bottom elevation must be above 0. A bottom at or below 0 is
                            ' rejected even though the tank would otherwise accept it.
                            If TempSingle > 0 Then
                                TankElevationBottom = TempSingle
                            Else

                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ChangeParamsEnum.prmJctTankArea

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If TankType = 0 Then
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        'change property
                        TempSingle = TankArea
                        ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                        'validate change
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            ' The area must be positive; 0 or a negative area returns
                            ' chngerrParamValueInvalid.
                            If TempSingle > 0 Then
                                TankArea = TempSingle
                            Else

                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case Else
                ' Any parameter ID not listed above returns chngerrInvalidParamID and changes
                ' nothing.
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

    End Function

    Public Property OptimizeFlag() As Integer
        Get
            '********************************************************************************************
            '*  Routine:  OptimizeFlag
            '*
            '*  Purpose:  Returns the optimization flag setting
            '*
            '*  Input(s):
            '*
            '*  Output(s):
            '*
            '*  Returns:
            '*
            '*  Modification History:
            '*      8/02/06 - Written
            '********************************************************************************************

            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            '********************************************************************************************
            '*  Routine:  OptimizeFlag
            '*
            '*  Purpose:  Sets the optimization flag
            '*
            '*  Input(s):
            '*
            '*  Output(s):
            '*
            '*  Returns:
            '*
            '*  Modification History:
            '*      8/02/06 - Written
            '********************************************************************************************

            If EXE_Mode Then
                On Error Resume Next
            End If

            ' Stored without checks; the 0, 2 or 3 rule and the lock on -1 are applied only in
            ' ChangeJctSpecificParams.
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public ReadOnly Property PipeDepthFt(ByVal ConnectionIndex As Integer, Optional ByVal PipeIndex As Integer = -1) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get PipeDepthFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If EXE_Mode Then
                On Error Resume Next
            End If
            'set using pipe index or connection index
            Dim ThisJunction As CJctCommon
            Dim j As Integer
            ' The lookup works the same way as in PipeElevFt: a connection index directly, or the
            ' position of PipeIndex in the parent junction's pipe list, with 0 returned when
            ' neither matches. No elevation refresh is offered here.
            If PipeIndex <= 0 Then
                If ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes Then
                    PipeDepthFt = mvarPipeDepthFt(ConnectionIndex)
                End If
            Else
                If ParentJctIndex > 0 Then
                    ThisJunction = JctObj(ParentJctIndex)
                    For j = 1 To ThisJunction.NumberOfPipes
                        If ThisJunction.PipeIndex(j) = PipeIndex Then
                            PipeDepthFt = mvarPipeDepthFt(j)
                            Exit For
                        End If
                    Next j
                End If
            End If
        End Get
    End Property

    Public Property LiquidElevationFt(ByVal LiqLevelType As LiqLevelEnum) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get LiquidElevationFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If (TransientControl.DifferenceMethod = 0) Or (TankType = 0) Then
                LiquidElevationFt = mvarLiquidElevationFt
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        LiquidElevationFt = mvarLiquidElevationPreviousTimeFt
                    Case LiqLevelEnum.LiqLevelHydro
                        LiquidElevationFt = mvarLiquidElevationFt
                    Case LiqLevelEnum.LiqLevelAll
                        'Not programmed
                        WriteLog()
                End Select
            End If

        End Get
        Set(ByVal Value As Single)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let LiquidElevationFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If (TransientControl.DifferenceMethod = 0) Or (TankType = 0) Then
                ' In the single-value case both slots are written, so that if DifferenceMethod
                ' later changes, the previous-time slot matches the current one.
                mvarLiquidElevationPreviousTimeFt = Value
                mvarLiquidElevationFt = Value
            Else
                ' With a nonzero difference method each slot is written separately. For example,
                ' setting Initial to 50 and then Hydro to 52 leaves Initial reading 50 and Hydro
                ' reading 52, while setting with LiqLevelAll writes both.
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        mvarLiquidElevationPreviousTimeFt = Value
                    Case LiqLevelEnum.LiqLevelHydro
                        mvarLiquidElevationFt = Value
                    Case LiqLevelEnum.LiqLevelAll
                        mvarLiquidElevationPreviousTimeFt = Value
                        mvarLiquidElevationFt = Value
                End Select
            End If
        End Set
    End Property

    Public Property LiquidHeightFt(ByVal LiqLevelType As LiqLevelEnum) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get LiquidHeightFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If (TransientControl.DifferenceMethod = 0) Or (TankType = 0) Then

                LiquidHeightFt = mvarLiquidHeightFt
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        LiquidHeightFt = mvarLiquidHeightPreviousTimeFt
                    Case LiqLevelEnum.LiqLevelHydro
                        LiquidHeightFt = mvarLiquidHeightFt
                    Case LiqLevelEnum.LiqLevelAll
                        'Not programmed
                        WriteLog()
                End Select
            End If

        End Get
        Set(ByVal Value As Single)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let LiquidHeightFt
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            If TransientControl.DifferenceMethod = 0 Or (TankType = 0) Then
                ' Both slots are written in the single-value case so they stay equal.
                mvarLiquidHeightPreviousTimeFt = Value
                mvarLiquidHeightFt = Value
            Else
                ' Initial writes only the previous-time slot, Hydro only the current slot, and All
                ' writes both.
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        mvarLiquidHeightPreviousTimeFt = Value
                    Case LiqLevelEnum.LiqLevelHydro
                        mvarLiquidHeightFt = Value
                    Case LiqLevelEnum.LiqLevelAll
                        mvarLiquidHeightPreviousTimeFt = Value
                        mvarLiquidHeightFt = Value
                End Select

            End If

        End Set
    End Property

    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventFirstLocation
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventFirstLocation
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventFirstLocation(Index) = Value

        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventFirstObject
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventFirstObject
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventFirstObject(Index) = Value

        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventFirstObjectIndex
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventFirstObjectIndex
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventFirstObjectIndex(Index) = Value

        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventOperator
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventOperator
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventOperator(Index) = Value

        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventParameter
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventParameter
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventParameter(Index) = Value

        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventSecondLocation
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventSecondLocation = mvarEventSecondLocation(Index)

        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventSecondLocation
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventSecondLocation(Index) = Value

        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventSecondObject
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventSecondObject
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventSecondObject(Index) = Value

        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventSecondObjectIndex
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventSecondObjectIndex
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventSecondObjectIndex(Index) = Value

        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventValue
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventValue
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get EventValueUnits
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            EventValueUnits = mvarEventValueUnits(Index)

        End Get
        Set(ByVal Value As String)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let EventValueUnits
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarEventValueUnits(Index) = Value

        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get RepeatTransient
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Let RepeatTransient
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *


            'set property value
            mvarRepeatTransient(Index) = Value

        End Set
    End Property

    Public Property TankVolumeData() As CRawDataSet
        Get
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Get TankVolumeData
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            TankVolumeData = mvarTankVolumeData
        End Get
        Set(ByVal Value As CRawDataSet)
            '* * * * * * * * * * * * * * * * * * * * * * * * *
            '*  Routine: Set TankVolumeData
            '*
            '*  Description:
            '*
            '* * * * * * * * * * * * * * * * * * * * * * * * *

            mvarTankVolumeData = Value

        End Set
    End Property

    Public Sub TransientUpdate()
        '* * * * * * * * * * * * * * * * * * * * * * * * *
        '*  Routine: TransientUpdate
        '*
        '*  Description:
        '*
        '* * * * * * * * * * * * * * * * * * * * * * * * *

        'this routine may need to be used when upgrading an
        'xts file - call it from the loader for objects that
        'would need it

    End Sub

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        '********************************************************************************************
        '*  Routine:  RemoveNonCustomData
        '*
        '*  Modification History:
        '*      7/22/10 - Written
        '********************************************************************************************
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim count As Integer
        ' The work is done on the return value, not on InString, so this code does not change the
        ' caller's string. Field 2 of the comma-separated text is nulled through
        ' NullFieldInString; for example, "a,b,c" comes back with its second field emptied, and
        ' the other fields are kept.
        RemoveNonCustomData = InString
        count = 2 ' Null out string at second field
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, count, sepTypeEnum.SepTypeComma)
    End Function

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If EXE_Mode Then
            On Error Resume Next
        End If

        '********************************************************************************************
        '*  Routine:  GetPropertyDefinedString
        '*
        '*  Modification History:
        '*      7/22/10 - Written
        '********************************************************************************************
        Dim count, FirstLineNumber, LineCount As Integer

        'Initialize Arrays
        If PrevLineNumber = -2 Then
            ' A PrevLineNumber of -2 resets the list: the count goes to 0 and both arrays are
            ' sized 0 to 10, with nothing returned in DefinedString.
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        If PrevLineNumber < 0 Then
            FirstLineNumber = 1
        Else
            FirstLineNumber = PrevLineNumber + 1
        End If
        'Return undefined data when out of array bounds
        If FirstLineNumber > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub

        End If
        count = 0
        For LineCount = FirstLineNumber To mvarNumPropDefs
            If mvarPropDefStatus(LineCount) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    count = count + 1
                Else
                    ' DefinitionOnly returns the bare definition. Otherwise " = Undefined" is
                    ' added for status 0 and " = Defined" for any other status.
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(LineCount)
                    Else
                        If mvarPropDefStatus(LineCount) = 0 Then
                            DefinedString = mvarPropDefString(LineCount) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(LineCount) & " = Defined"
                        End If
                    End If
                    ' The line number found is handed back so the next call resumes after it.
                    PrevLineNumber = LineCount
                    Exit For
                End If
            Else
                ' When the last line is reached without a match in a fetch call, 0 and an empty
                ' string mark the end, the same as the check before the loop.
                If LineCount = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    'No more statuses are found
                    PrevLineNumber = 0
                    DefinedString = ""
                End If
            End If
        Next LineCount
        'Return number of statuses found
        If PrevLineNumber < 0 Then
            ' In count mode the number of matches is returned through PrevLineNumber and
            ' DefinedString is cleared.
            PrevLineNumber = count
            DefinedString = ""
        End If

    End Sub

End Class
