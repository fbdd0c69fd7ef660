' Converts a junction type's settings to and from one comma-separated field string, and keeps a
' raw data reference in step with the loss type. InitializeJctType sets defaults, sizes the
' per-pipe and curve-fit arrays and creates the two transient data sets and event slots.
' ParseJctTypeData depends on those objects existing. BuildJctTypeData writes fields in the same
' order that ParseJctTypeData reads them, so a change to one must be mirrored in the other. With
' CustomJctDataOnly set, both skip the pipe-loss, constraint/cost and transient/event sections at
' matching points.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class CJctSpray

#Region "Local Variables"
    '--- New vars


    '------------------

#End Region

#Region "BooleanProperties"
#End Region

#Region "Version 7.0"
    '********** Section for Multi_type junction to store data for other component types
#End Region

#Region "Version 7.2"
#End Region

#Region "Update Raw Data Object References"
    ''' <summary>
    ''' RawDataKey is ByRef, so when the reference is dropped or refused the caller's key becomes
    ''' "None"; an empty key makes no change to the manager or the key.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)
        ' When EXE_Mode is set, errors raised by the raw data manager are skipped and execution
        ' continues with the next statement.
        If EXE_Mode Then On Error Resume Next

        If EmptyString(RawDataKey) Then
            'do nothing
        Else
            With COMPDATA.RawDataManager
                ' Only loss types 2 and 3 keep a raw data reference for this junction in the
                ' current scenario; any other loss type removes it.
                If Me.LossType = 2 Or Me.LossType = 3 Then
                    Dim Result As Integer
                    Result = .AddRawDataReference(RawDataKey, JctNumber, COMPDATA.ScenarioMgr.CurrentNumber, 1)
                    ' A result of 0 means the reference was not added, so the key is cleared
                    ' rather than left pointing at that raw data.
                    If Result = 0 Then
                        RawDataKey = "None"
                    End If
                Else
                    .RemoveRawDataReference(RawDataKey, JctNumber, COMPDATA.ScenarioMgr.CurrentNumber)
                    RawDataKey = "None"
                End If
            End With
        End If
    End Sub

#End Region

    'Adds all the multi pipe data and Torricelli data for a junction type from an exported file
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)
        If EXE_Mode Then On Error Resume Next

        ' These locals receive fields that are read to advance IPos but are not stored directly
        ' into members.
        Dim DumStr As String
        Dim DumInt As Integer
        Dim DumSng As Single
        Dim NumCons As Integer

        ' Custom-only strings carry no per-pipe triplets; jumping here keeps IPos on the SprayType
        ' field.
        If CustomJctDataOnly Then GoTo SkipPCMLData
        ' Each pipe contributes three values in order K_In, K_Out and elevation change; with two
        ' pipes the string starts with six numbers.
        For ndx As Integer = 1 To NumJctTypePipes
            GetSingleData(DataString, IPos, SepType, mvarK_In(ndx), ErrFlag)
            GetSingleData(DataString, IPos, SepType, mvarK_Out(ndx), ErrFlag)
            GetSingleData(DataString, IPos, SepType, mvarElevationDelta(ndx), ErrFlag)
        Next
SkipPCMLData:
        ' From here on the read order must match the write order in BuildJctTypeData field for
        ' field, or every later value shifts.
        GetIntegerData(DataString, IPos, SepType, SprayType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, MaxGraphX, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)
        ' The count precedes the constants, and the loop reads exactly that many; a count of 0
        ' reads none.
        GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)
        For i As Integer = 0 To NumCurveFitConsts - 1
            GetSingleData(DataString, IPos, SepType, mvarCurveFitConstant(i), ErrFlag)
        Next i
        GetSingleData(DataString, IPos, SepType, FlowArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowAreaUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, SpargerHoles, ErrFlag)
        GetSingleData(DataString, IPos, SepType, LossValue, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ExitPressureType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ExitPressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, ExitPressureUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, ExitTemperature, ErrFlag)
        GetStringData(DataString, IPos, SepType, ExitTemperatureUnits, ErrFlag, True)
        GetStringData(DataString, IPos, SepType, ElevationDeltaUnits, ErrFlag, True)
        If CustomJctDataOnly Then GoTo SkipPCMLData2

        '--------- Get Constraint Data
        GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
        ' The constraint count goes into a local, and each name is restored with AddFluidComma
        ' before being passed to AddConstraint in string order.
        GetIntegerData(DataString, IPos, SepType, NumCons, ErrFlag)
        For ndx As Integer = 1 To NumCons
            GetStringData(DataString, IPos, SepType, DumStr, ErrFlag, True)
            DumStr = CommonStrings.AddFluidComma(DumStr, True)
            AddConstraint(DumStr)
        Next
        'Get DB parameters
        GetStringData(DataString, IPos, SepType, DumStr, ErrFlag, True)
        ' The cost database description goes through the same AddFluidComma step as the constraint
        ' names.
        JctCostDBDesc = CommonStrings.AddFluidComma(DumStr, True)
SkipPCMLData2:
        ' These two fields hold the restricted area and its units written by BuildJctTypeData;
        ' here they are consumed only to keep IPos aligned.
        GetSingleData(DataString, IPos, SepType, DumSng, ErrFlag)
        GetStringData(DataString, IPos, SepType, DumStr, ErrFlag, True)
        ' Strings of version 0 carry an extra integer that BuildJctTypeData does not write; it is
        ' stored on the parent junction object.
        If DataStringVersion = 0 Then
            If CustomJctDataOnly Then GoTo SkipPCMLData3
            GetIntegerData(DataString, IPos, SepType, DumInt, ErrFlag)
            If ErrFlag = 0 Then
                JctObj(ParentJctIndex).KbaseComponentType = DumInt
            Else
                ' If the read flagged an error, the parent junction's component type is set to -1.
                JctObj(ParentJctIndex).KbaseComponentType = -1
            End If
            DumInt = 0
SkipPCMLData3:
        End If
        If CustomJctDataOnly Then GoTo SkipPCMLData4
        GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
        GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
        GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
        For ndx As Integer = 0 To 1
            GetIntegerData(DataString, IPos, SepType, mvarEventParameter(ndx), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarEventOperator(ndx), ErrFlag)
            GetSingleData(DataString, IPos, SepType, mvarEventValue(ndx), ErrFlag)
            GetStringData(DataString, IPos, SepType, mvarEventValueUnits(ndx), ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(ndx), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(ndx), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(ndx), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(ndx), ErrFlag)
        Next

        ''Load the two arrays with the data and add it to TransientDataSet(0) arrays of the junction
        'Deleted times column in ParseDataSetData call V7.2
        ClearAllTransientData(0) 'This deletes the prebuilt 0,0 data
        ' IPos is passed on so the data set is read from the current position; the second set and
        ' the reference density fields follow it in the string.
        mvarTransientData(0).ParseDataSetData(DataString, IPos, True)

        'Load the two arrays with the data and add it to TransientDataSet(0) arrays of the junction
        'Deleted times column in ParseDataSetData call V7.2
        ClearAllTransientData(1) 'This deletes the prebuilt 0,0 data
        mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
SkipPCMLData4:
        ' The reference density fields are applied only when ErrFlag is 0 after reading the type;
        ' otherwise the existing reference density values stay.
        GetIntegerData(DataString, IPos, SepType, DumInt, ErrFlag)
        If ErrFlag = 0 Then
            RefDensityType = DumInt
            GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag, True)
        End If
    End Sub
    ''' <summary>
    ''' Index selects transient set 0 or 1. Clearing leaves one Y group with time units on X and
    ''' "None" on Y, the same state InitializeJctType creates. The object must already exist unless
    ''' TerminateObject is set, which drops it instead.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False) 'V7.2
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(ParameterEnum.Time)
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Adds one (time, value) point to Y group 1 of the selected transient set.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single) 'V7.2
        If EXE_Mode Then On Error Resume Next
        With mvarTransientData(Index)
            .AddXYData(Time, Trans, 1, -2, False)
            'End of changes V7.2
        End With
    End Sub


    'Version 7.0


    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer) 'V7.2
        If EXE_Mode Then On Error Resume Next

        Dim ndx1 As Integer
        ' JctName and MaxNumPipes are ByRef outputs that hand these values back to the caller.
        JctName = JctTypeName           'pass junction name to calling proc
        MaxNumPipes = mvarMaxNumPipes    'pass Maximum number of pipes to calling proc
        SpcCond = 0                  'No special condition unless some action item created one

        'V7.2
        mvarMaxNumPipes = MaxNumPipes
        ' ReDim without Preserve discards earlier values; the upper bound equals the pipe count,
        ' so index 0 is unused.
        ReDim mvarK_In(mvarMaxNumPipes)            '1-based array
        ReDim mvarK_Out(mvarMaxNumPipes)           '1-based array
        ReDim mvarElevationDelta(mvarMaxNumPipes)  '1-based array
        'End V7.2

        'Version 7.0
        '... Variable Initialization Of CJunction Class Instance
        LossType = 0
        PressureType = ParameterData.PressureType
        PressureUnits = "None"
        FlowType = ParameterData.FlowType
        FlowUnits = "None"
        MaxGraphX = -1
        CurveFitType = 1
        NumCurveFitConsts = 5
        ' With five constants the array runs 0 to 4, and every entry is set to zero.
        ReDim mvarCurveFitConstant(NumCurveFitConsts - 1) 'zero based array in ver 7.0
        For ndx1 = 0 To NumCurveFitConsts - 1

            mvarCurveFitConstant(ndx1) = 0
        Next ndx1
        FlowAreaUnits = "None"
        ExitPressureType = 1
        ExitPressure = 1
        ExitPressureUnits = "None"
        ExitTemperatureUnits = "None"
        ElevationDeltaUnits = "None"
        RestrictedAreaUnits = "None"
        'Constraint data (Added to AddClass_UP, but needs defaults here as well
        mvarOptimizeFlag = 0
        ' Starts the junction type with no constraints, matching the optimize flag of 0.
        ClearConstraints()


        JctCostDBDesc = "NA"

        'Initialize the 'Torricelli' parameters.
        LossValue = 1.0#

        'NEW 7.1.0.0 Default diablicent type in new model is 'none'
        RefDensityType = refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"

        'Initialization of the one CRawDataSet objects and two events
        For ndx1 = 0 To 1
            ' Slots 0 and 1 match the two transient sets and two events that Parse and Build loop
            ' over.
            mvarTransientData(ndx1) = New CRawDataSet
            With mvarTransientData(ndx1)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(ParameterEnum.Time)
                .YUnits(1) = "None"
            End With
            ' Event fields default to -1, and each value's units default to "None".
            mvarEventParameter(ndx1) = -1
            mvarEventOperator(ndx1) = -1
            mvarEventValueUnits(ndx1) = "None"
            mvarEventFirstLocation(ndx1) = -1
            mvarEventFirstObject(ndx1) = -1
            mvarEventSecondLocation(ndx1) = -1
            mvarEventSecondObject(ndx1) = -1
        Next ndx1
        PctDependentValues = 1
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0

        ' These capability flags are set here only and are not part of the field string.
        JctHasPipeValues = True 'determined by presence of pipe loss data
        JctHasRestrictedArea = False 'determined by presence of restricted flow area
        JctHasConstraints = True 'determined by presence of constraint data
        JctHasEvents = True 'determined by presence of event data
        JctHasCostData = True 'determined by costing code data
        JctSupportsSpecialCondition = True 'determined by presence of special condition code
        JctSupportsTransientData = True 'determined by presence of transient data
        JctSupportsTransientDataInOutfile = False 'determined by presence of transient data output in .out file
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 0
        NumTransientDataTypes = 0


    End Sub
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        ' Constraint indices are 1-based; an index outside 1 to mvarNumConstraints is ignored
        ' without error.
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub
    'Builds a datastring with all the multi pipe data and Torricelli data for a junction type
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        If EXE_Mode Then On Error Resume Next

        Dim ndx As Integer
        Dim ndx1 As Integer
        Dim tmpString As String = ""
        ' Custom-only output omits the per-pipe triplets, matching the first skip in
        ' ParseJctTypeData.
        If CustomJctDataOnly Then GoTo SkipPCMLData
        For ndx = 1 To NumJctTypePipes
            ' Numbers pass through ToSTR and then CDecimalWrite, and string fields are trimmed.
            ' Every field is preceded by a comma, so the result starts with one.
            tmpString &= "," & CDecimalWrite(ToSTR(mvarK_In(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarK_Out(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarElevationDelta(ndx)))
        Next
SkipPCMLData:
        tmpString &= "," & CDecimalWrite(ToSTR(SprayType))
        tmpString &= "," & CDecimalWrite(ToSTR(LossType))
        tmpString &= "," & CDecimalWrite(ToSTR(PressureType))
        tmpString &= "," & Trim(PressureUnits)
        tmpString &= "," & CDecimalWrite(ToSTR(FlowType))
        tmpString &= "," & Trim(FlowUnits)
        tmpString &= "," & CDecimalWrite(ToSTR(MaxGraphX))
        tmpString &= "," & CDecimalWrite(ToSTR(CurveFitType))
        ' The constant count is written before the constants so ParseJctTypeData knows how many to
        ' read back.
        tmpString &= "," & CDecimalWrite(ToSTR(NumCurveFitConsts))
        For ndx1 = 0 To NumCurveFitConsts - 1
            tmpString &= "," & CDecimalWrite(ToSTR(mvarCurveFitConstant(ndx1)))
        Next ndx1
        tmpString &= "," & CDecimalWrite(ToSTR(FlowArea))
        tmpString &= "," & Trim(FlowAreaUnits)
        tmpString &= "," & CDecimalWrite(ToSTR(SpargerHoles))
        tmpString &= "," & CDecimalWrite(ToSTR(LossValue))
        tmpString &= "," & CDecimalWrite(ToSTR(ExitPressureType))
        tmpString &= "," & CDecimalWrite(ToSTR(ExitPressure))
        tmpString &= "," & Trim(ExitPressureUnits)
        tmpString &= "," & CDecimalWrite(ToSTR(ExitTemperature))
        tmpString &= "," & Trim(ExitTemperatureUnits)
        tmpString &= "," & Trim(ElevationDeltaUnits)
        If CustomJctDataOnly Then GoTo SkipPCMLData2
        '--------- Get Constraint Data
        tmpString &= "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
        ' The constraint count comes before the names, which the parser's loop depends on.
        tmpString &= "," & CDecimalWrite(ToSTR(mvarNumConstraints))
        For ndx = 1 To mvarNumConstraints
            ' Names and the cost description go through RemoveFluidComma, the counterpart of the
            ' AddFluidComma call the parser applies when reading them.
            tmpString &= "," & RemoveFluidComma(mvarConstraintName(ndx), "", True)
        Next
        'Add DB parameters
        tmpString &= "," & RemoveFluidComma(JctCostDBDesc, "", True)
SkipPCMLData2:
        ' The restricted area and its units are written even in custom-only output; the parser
        ' reads them into dummy variables.
        tmpString &= "," & CDecimalWrite(ToSTR(RestrictedArea))
        tmpString &= "," & Trim(RestrictedAreaUnits)
        If CustomJctDataOnly Then GoTo SkipPCMLData3
        tmpString &= "," & CDecimalWrite(ToSTR(PctDependentValues))
        tmpString &= "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
        tmpString &= "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
        tmpString &= "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
        tmpString &= "," & CDecimalWrite(ToSTR(AbsoluteTime))
        '---------------------------------
        For ndx = 0 To 1
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventParameter(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventOperator(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventValue(ndx)))
            tmpString &= "," & Trim(mvarEventValueUnits(ndx))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventFirstObject(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(ndx)))
            tmpString &= "," & CDecimalWrite(ToSTR(mvarEventSecondObject(ndx)))
        Next
        ' Each transient set serializes itself in order 0 then 1, the order ParseDataSetData reads
        ' them.
        tmpString &= "," & mvarTransientData(0).BuildDataSetData(True)

        tmpString &= "," & mvarTransientData(1).BuildDataSetData(True)
SkipPCMLData3:
        ' The enum is written as its integer value, which the parser reads back with
        ' GetIntegerData.
        tmpString &= "," & CDecimalWrite(ToSTR(CInt(RefDensityType)))
        tmpString &= "," & CDecimalWrite(ToSTR(RefDensityUserValue))
        tmpString &= "," & Trim(RefDensityUserUnits)
        BuildJctTypeData = tmpString
    End Function
End Class
