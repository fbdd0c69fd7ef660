' Converts a control valve junction's settings to and from a comma-separated data string, and
' gives those settings their starting values. InitializeJctType sets every field to a default and
' creates the open-percent table and the three transient tables. ParseJctTypeData then reads the
' fields back in a fixed order, moving the shared IPos cursor forward, and rewrites old
' closed-type and loss-type values into their current form. BuildJctTypeData writes the same
' fields in the same order and always includes every version group, so its output is in the newest
' layout. The constraint helpers keep a 1-based name array in step with mvarNumConstraints. Option
' Compare Text makes string comparisons in this file ignore case.
Option Compare Text

Partial Friend Class CJctControlValve
    'user defined closing and opening rates
    'physical properties
    ''' <summary>
    ''' Reads the valve fields in a fixed order, with IPos moving forward one field per read. The
    ''' order must match BuildJctTypeData field for field, or every later value shifts.
    ''' CustomJctDataOnly skips the model-only groups, and DataStringVersion decides which later
    ''' groups are present. InitializeJctType must run first, because the open-percent and transient
    ''' tables are created there.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer,
                                ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer,
                                Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)
        Dim i As Integer
        Dim NumConstr As Integer
        Dim TempName As String
        Dim TempSValue As Single
        Dim IValue As Integer

        ' In EXE_Mode a field that fails to read is skipped and parsing goes on, so that field
        ' keeps whatever value it had before, usually the default from InitializeJctType.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Call GetIntegerData(DataString, IPos, SepType, ValveType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, ControlType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, Stagnation, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, ControlValue, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, ControlUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, RemoteJct, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, RemoteJctInOut, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, ClosedType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, ValveState, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FullOpenLoss, ErrFlag)
        ' The open-percent table is cleared before parsing, so the points read here start from an
        ' empty table.
        Call ClearAllOpenPctData(False)
        Call mvarOpenPctInfo.ParseDataSetData(DataString, IPos, True)

        ' This group is present only in full data strings. Custom junction strings leave it out,
        ' and BuildJctTypeData drops the same group under the same flag.
        If Not CustomJctDataOnly Then
            Call GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            Call GetStringData(DataString, IPos, SepType, TempName, ErrFlag, True)
            ' Names pass through AddFluidComma here and through RemoveFluidComma in
            ' BuildJctTypeData. A raw comma inside a name would otherwise split it into two
            ' fields.
            CVListName = AddFluidComma(TempName, True)
            Call GetIntegerData(DataString, IPos, SepType, LinkData, ErrFlag)
            ' The constraint count comes before the names. If NumConstr is 0 or negative, the loop
            ' reads nothing and no names are added.
            Call GetIntegerData(DataString, IPos, SepType, NumConstr, ErrFlag)
            For i = 1 To NumConstr
                Call GetStringData(DataString, IPos, SepType, TempName, ErrFlag, True)
                TempName = AddFluidComma(TempName, True)
                Call AddConstraint(TempName)
            Next i
            Call GetStringData(DataString, IPos, SepType, TempName, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(TempName, True)
        End If
        ' Version 1 strings stop before this group. AlwaysControl and the failure actions then
        ' keep their InitializeJctType defaults.
        If DataStringVersion >= 2 Then
            Call GetBooleanData(DataString, IPos, SepType, AlwaysControl, ErrFlag)
            Call GetBooleanData(DataString, IPos, SepType, UseDefaultFailureAction, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, FailureActionInlet, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, FailureActionOutlet, ErrFlag)
            ' Runs after the failure actions are read. When UseDefaultFailureAction is set, the
            ' stored inlet and outlet actions are replaced by the per-ValveType defaults.
            Call SetDefaultFailureActions()
            ' ClosedType values above -2 are the older setting. ChangeOldClosedTypeSetting runs
            ' after SetDefaultFailureActions, so its mapping wins. It then sets ClosedType to -2,
            ' so a rebuilt string is not converted again.
            If ClosedType > -2 Then Call ChangeOldClosedTypeSetting()
            If Not CustomJctDataOnly Then
                Call GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
                Call GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
                ' Two event slots, 0 and 1. Each holds eight fields, read in the same order that
                ' BuildJctTypeData writes them.
                For i = 0 To 1
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                    Call GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                    Call GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                    Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
                Next i
                Call ClearAllTransientData(0, False)
                Call mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
                Call ClearAllTransientData(1, False)
                Call mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
            End If
        End If
        ' These fields come after the version 2 group and are read for every version. In a version
        ' 1 string they directly follow the open-percent table or the cost description.
        Call GetSingleData(DataString, IPos, SepType, FullOpenXt, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FD, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FL, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TempSValue, ErrFlag) : ID = TempSValue
        ' TempName is preset, so if the read leaves it untouched, IDUnits becomes "None" rather
        ' than a leftover name.
        TempName = "None"
        Call GetStringData(DataString, IPos, SepType, TempName, ErrFlag, True) : IDUnits = TempName
        If DataStringVersion >= 3 Then
            If Not CustomJctDataOnly Then
                Call GetIntegerData(DataString, IPos, SepType, PctDependentValuesFailure, ErrFlag)
                Call ClearAllTransientData(2, False)
                Call mvarTransientData(2).ParseDataSetData(DataString, IPos, True)
            End If
            ' OverrideFunction is an enum. It is read as an integer and assigned, and
            ' BuildJctTypeData writes it back with CInt.
            Call GetIntegerData(DataString, IPos, SepType, IValue, ErrFlag)
            OverrideFunction = IValue
            Call GetIntegerData(DataString, IPos, SepType, OverrideType, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, OverrideStagnation, ErrFlag)
            Call GetSingleData(DataString, IPos, SepType, OverrideValue, ErrFlag)
            Call GetStringData(DataString, IPos, SepType, OverrideUnits, ErrFlag, True)
            Call GetIntegerData(DataString, IPos, SepType, OverrideAtSteady, ErrFlag)
        End If
        If DataStringVersion >= 4 Then
            Call GetIntegerData(DataString, IPos, SepType, CvKvFromTable, ErrFlag)
            'user defined closing and opening rates
            Call GetBooleanData(DataString, IPos, SepType, ApplyClosingRate, ErrFlag)
            Call GetBooleanData(DataString, IPos, SepType, ApplyOpeningRate, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, NumberofRateDataPoints, ErrFlag)
            ' ReDim without Preserve drops the old table. Each array gets indices 0 to N and only
            ' 1 to N are filled. With 0 points the loop is skipped.
            ReDim FromRatePercent(NumberofRateDataPoints)
            ReDim ToRatePercent(NumberofRateDataPoints)
            ReDim MaxUserClosingRate(NumberofRateDataPoints)
            ReDim MaxUserOpeningRate(NumberofRateDataPoints)
            For i = 1 To NumberofRateDataPoints
                Call GetSingleData(DataString, IPos, SepType, FromRatePercent(i), ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, ToRatePercent(i), ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, MaxUserClosingRate(i), ErrFlag)
                Call GetSingleData(DataString, IPos, SepType, MaxUserOpeningRate(i), ErrFlag)
            Next i
        End If
        ' Normalizes LossType after everything is read. For example, LossType 0 or 7 with
        ' FullOpenLoss 0 becomes -1. LossType 0 with FullOpenLoss 2.5 stays 0.
        If LossType = 0 And FullOpenLoss = 0 Then         'Adjust settings on velocity head and separation losses
            LossType = -1
        ElseIf LossType = 7 And FullOpenLoss = 0 Then  'DVI/SVI
            LossType = -1
        End If
        ' LossType 2 is turned into 0 with zero loss, and the parent junction, when there is one,
        ' is flagged as not defined.
        If LossType = 2 Then   'separation loss
            LossType = 0
            FullOpenLoss = 0
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).Defined = False
            End If
        ElseIf LossType = -2 Then
            LossType = 0
            CvKvFromTable = 1   'Use table for both Loss and Kv if "None" was option specified in previous PSIM version
        End If

    End Sub
    ''' <summary>
    ''' Index picks one of the three transient tables, 0 to 2, created in InitializeJctType.
    ''' TerminateObject releases the table. Otherwise the table is emptied and reset to one Y group,
    ''' with X in preferred unit slot 24 and Y unitless.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                Call .ClearAllXYData()
                Call .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
                If .NumYGroups = 2 Then
                    .YUnits(2) = "None"
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Adds one time and value pair to Y group 1 of the chosen transient table. That table must
    ''' already exist, either from InitializeJctType or after ClearAllTransientData without
    ''' TerminateObject.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        Dim iPos As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If
        With mvarTransientData(Index)
            iPos = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub
    ''' <summary>
    ''' Maps the older ClosedType code, together with ValveType, onto AlwaysControl and the inlet
    ''' and outlet failure actions. For example, ClosedType 1 with ValveType 0 gives default actions
    ''' with inlet 0 and outlet 1. ClosedType 2 also sets AlwaysControl.
    ''' </summary>
    Private Sub ChangeOldClosedTypeSetting()

        ' -2 marks an already converted setting, and InitializeJctType also starts from -2.
        ' Returning here keeps a second call from overwriting the failure actions.
        If ClosedType = -2 Then
            Exit Sub    'this function has already been called when reading old input data file.
        End If

        Select Case ClosedType
            Case -1, 0, 1
                AlwaysControl = False
            Case 2
                AlwaysControl = True
        End Select

        Select Case ClosedType
            Case -1
                Select Case ValveType
                    Case 0
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 1
                    Case 1
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 1
                    Case 2
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 0
                    Case 3
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select
            Case 0
                Select Case ValveType
                    Case 0
                        UseDefaultFailureAction = False
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 1
                        UseDefaultFailureAction = False
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 2
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 3
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select
            Case 1, 2
                Select Case ValveType
                    Case 0
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 1
                    Case 1
                        UseDefaultFailureAction = True
                        FailureActionInlet = 1
                        FailureActionOutlet = 0
                    Case 2
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 3
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select
        End Select
        ' Any other ClosedType, or any ValveType outside 0 to 3, leaves the failure fields
        ' unchanged but still marks the setting as converted.
        ClosedType = -2  'set flag to indicate the change has been done
    End Sub
    ''' <summary>
    ''' With defaults on, ValveType 0, 1 and 2 get fixed inlet and outlet actions, and other valve
    ''' types keep their stored actions. With defaults off, an action of -1 is changed to 0.
    ''' </summary>
    Private Sub SetDefaultFailureActions()
        If UseDefaultFailureAction Then
            Select Case ValveType
                Case 0
                    FailureActionInlet = 0
                    FailureActionOutlet = 1
                Case 1
                    FailureActionInlet = 1
                    FailureActionOutlet = 0
                Case 2
                    FailureActionInlet = 0
                    FailureActionOutlet = 0
            End Select
        Else
            If FailureActionInlet = -1 Then FailureActionInlet = 0
            If FailureActionOutlet = -1 Then FailureActionOutlet = 0
        End If
    End Sub
    ''' <summary>
    ''' Leaves the array with indices 0 and 1 and a count of 0. Names are stored from index 1, so
    ''' slot 0 is never used.
    ''' </summary>
    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub
    ''' <summary>
    ''' Blank names are ignored. Each kept name is trimmed and added at the next 1-based slot, and
    ''' the array grows by one with Preserve.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then
            On Error Resume Next
        End If

        If Len(Name) = 0 Then Exit Sub
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)

    End Sub
    ''' <summary>
    ''' Order is not kept: the last name moves into the deleted slot. For example, deleting 1 from
    ''' [A, B, C] gives [C, B]. When the last name goes, the array is reset as in ClearConstraints.
    ''' </summary>
    Public Sub DeleteConstraint(ByRef Index As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If
        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        mvarNumConstraints = mvarNumConstraints - 1
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ReDim mvarConstraintName(1)
        End If

    End Sub
    ''' <summary>
    ''' JctName, MaxNumPipes and SpcCond are outputs, filled from this type for the caller. Must run
    ''' before ParseJctTypeData or BuildJctTypeData, because both use the tables created here.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'need to initialize all property/attributes of this class
        If EXE_Mode Then
            On Error Resume Next
        End If
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        ValveType = 0
        ControlType = ParameterData.PressureType
        Stagnation = 1
        ControlValue = 0
        ControlUnits = "None"
        RemoteJct = 0
        RemoteJctInOut = 1
        CurveFitType = 1
        ' -2 means the current closed-type form, so a freshly built string is never treated as
        ' legacy when parsed.
        ClosedType = -2
        AlwaysControl = False
        UseDefaultFailureAction = True
        FailureActionInlet = 0
        FailureActionOutlet = 0
        ValveState = 0
        LossType = -1
        CvKvFromTable = 0
        FullOpenLoss = 0
        FullOpenXt = 0
        IDUnits = "None"
        FD = 0
        FL = 0
        ID = 0
        'override data
        OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionNone
        OverrideType = ParameterData.PressureType
        ' Copies Stagnation as it is at this point, which is 1.
        OverrideStagnation = Stagnation
        OverrideValue = 0
        OverrideUnits = "None"
        OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
        'set up object
        mvarOpenPctInfo = New CRawDataSet
        Dim i As Integer
        With mvarOpenPctInfo
            ' The open-percent table has two Y groups, while each transient table below has one.
            Call .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        mvarOptimizeFlag = 0
        CVListName = "None"
        LinkData = 0
        Call ClearConstraints()
        JctCostDBDesc = "NA"
        ' Creates three transient tables, indices 0 to 2. Indices 0 and 1 are written with the
        ' event data, and index 2 with PctDependentValuesFailure.
        For i = 0 To 2
            mvarTransientData(i) = New CRawDataSet
            With mvarTransientData(i)
                Call .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
                If .NumYGroups = 2 Then
                    .YUnits(2) = "None"
                End If
            End With
        Next i
        ' -1 marks an event slot with no parameter, operator, location or object chosen. Event
        ' values are not set here.
        For i = 0 To 1
            mvarEventParameter(i) = -1
            mvarEventOperator(i) = -1
            mvarEventValueUnits(i) = "None"
            mvarEventFirstLocation(i) = -1
            mvarEventFirstObject(i) = -1
            mvarEventSecondLocation(i) = -1
            mvarEventSecondObject(i) = -1
        Next i

        PctDependentValues = 0
        PctDependentValuesFailure = 0
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = True
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 0
        NumTransientDataTypes = 0
        'user defined closing and opening rates
        NumberofRateDataPoints = 1
        ReDim FromRatePercent(NumberofRateDataPoints)
        ReDim ToRatePercent(NumberofRateDataPoints)
        ReDim MaxUserClosingRate(NumberofRateDataPoints)
        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
        FromRatePercent(1) = 100
        ToRatePercent(1) = 0
        ApplyClosingRate = False
        ApplyOpeningRate = False

    End Sub
    ''' <summary>
    ''' Empties the parameter list and leaves an array with indices 0 and 1 and a count of 0.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then
            On Error Resume Next
        End If
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim i As Integer
        Dim DataString As String

        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Every field is added with a leading comma, so the result starts with a comma. Field
        ' order must match ParseJctTypeData exactly.
        DataString = ""
        DataString = DataString & "," & CDecimalWrite(ToSTR(ValveType))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ControlType))
        DataString = DataString & "," & CDecimalWrite(ToSTR(Stagnation))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ControlValue))
        DataString = DataString & "," & Trim(ControlUnits)
        DataString = DataString & "," & CDecimalWrite(ToSTR(RemoteJct))
        DataString = DataString & "," & CDecimalWrite(ToSTR(RemoteJctInOut))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ClosedType))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ValveState))
        DataString = DataString & "," & CDecimalWrite(ToSTR(LossType))
        DataString = DataString & "," & CDecimalWrite(ToSTR(FullOpenLoss))
        DataString = DataString & "," & mvarOpenPctInfo.BuildDataSetData(True)
        If Not CustomJctDataOnly Then
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            DataString = DataString & "," & RemoveFluidComma(CVListName, "", True)
            DataString = DataString & "," & CDecimalWrite(ToSTR(LinkData))
            ' The count goes before the names so the parser knows how many names to read.
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
            For i = 1 To mvarNumConstraints
                DataString = DataString & "," & RemoveFluidComma(mvarConstraintName(i), "", True)
            Next i
            DataString = DataString & "," & RemoveFluidComma(JctCostDBDesc, "", True)
        End If
        ' Written for every string, unlike the parser's version check. Output is therefore always
        ' in the newest layout, and the parser must be given version 4 or later to read every
        ' group.
        DataString = DataString & "," & CBooleanWrite(CBool(ToSTR(AlwaysControl)))
        DataString = DataString & "," & CBooleanWrite(CBool(ToSTR(UseDefaultFailureAction)))
        DataString = DataString & "," & CDecimalWrite(ToSTR(FailureActionInlet))
        DataString = DataString & "," & CDecimalWrite(ToSTR(FailureActionOutlet))
        If Not CustomJctDataOnly Then
            DataString = DataString & "," & CDecimalWrite(ToSTR(PctDependentValues))
            DataString = DataString & "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
            DataString = DataString & "," & CDecimalWrite(ToSTR(AbsoluteTime))
            For i = 0 To 1
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventParameter(i)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventOperator(i)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventValue(i)))
                DataString = DataString & "," & Trim(mvarEventValueUnits(i))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(i)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventFirstObject(i)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(i)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarEventSecondObject(i)))
            Next i
            DataString = DataString & "," & mvarTransientData(0).BuildDataSetData(True)
            DataString = DataString & "," & mvarTransientData(1).BuildDataSetData(True)
        End If
        ' These fields sit between the version 2 and version 3 groups, matching where the parser
        ' reads them.
        DataString = DataString & "," & CDecimalWrite(ToSTR(FullOpenXt))
        DataString = DataString & "," & CDecimalWrite(ToSTR(FD))
        DataString = DataString & "," & CDecimalWrite(ToSTR(FL))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ID))
        DataString = DataString & "," & Trim(IDUnits)
        If Not CustomJctDataOnly Then
            DataString = DataString & "," & CDecimalWrite(ToSTR(PctDependentValuesFailure))
            DataString = DataString & "," & mvarTransientData(2).BuildDataSetData(True)
        End If
        DataString = DataString & "," & CDecimalWrite(ToSTR(CInt(OverrideFunction)))
        DataString = DataString & "," & CDecimalWrite(ToSTR(OverrideType))
        DataString = DataString & "," & CDecimalWrite(ToSTR(OverrideStagnation))
        DataString = DataString & "," & CDecimalWrite(ToSTR(OverrideValue))
        DataString = DataString & "," & Trim(OverrideUnits)
        DataString = DataString & "," & CDecimalWrite(ToSTR(OverrideAtSteady))

        DataString = DataString & "," & CDecimalWrite(ToSTR(CvKvFromTable))

        'user defined closing and opening rates
        DataString = DataString & "," & CDecimalWrite(ToSTR(ApplyClosingRate))
        DataString = DataString & "," & CDecimalWrite(ToSTR(ApplyOpeningRate))
        ' The point count goes before the rows, and rows 1 to N follow with four values each. The
        ' parser uses the count to size the arrays before reading the rows.
        DataString = DataString & "," & CDecimalWrite(ToSTR(NumberofRateDataPoints))
        For i = 1 To NumberofRateDataPoints
            DataString = DataString & "," & CDecimalWrite(ToSTR(FromRatePercent(i)))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ToRatePercent(i)))
            DataString = DataString & "," & CDecimalWrite(ToSTR(MaxUserClosingRate(i)))
            DataString = DataString & "," & CDecimalWrite(ToSTR(MaxUserOpeningRate(i)))
        Next i
        BuildJctTypeData = DataString
    End Function
End Class
