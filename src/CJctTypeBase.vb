Option Compare Text

' What the junction kinds written on this base share with CJctElbow, CJctValve and the others:
' the type flags and version CJctCommon reads, the sizing constraints, the model data (MD)
' column list, the property check list, and the model file fields. A kind lists its fields
' once (DataLayout, FieldNames, GetField, SetField, DataSet) and the base reads, writes,
' compares and shows them in that order.
Friend MustInherit Class CJctTypeBase

    ' Type flags, as CJctCommon and the solver read them from every junction kind
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public TransientExists As Boolean

    ''' <summary>
    ''' Filled from COMPDATA.JunctionTypeText in the constructor. It is handed back by
    ''' InitializeJctType and titles the custom header and the global edit grid section.
    ''' </summary>
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    ''' <summary>
    ''' While this is above zero, setting TransientSpecialCondition also sets it on
    ''' JctObj(ParentJctIndex). Otherwise the value stays on this object only.
    ''' </summary>
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Public NumJctTypePopUpLines As Integer
    Public JctCostDBDesc As String

    ''' <summary>
    ''' Returned by InitializeJctType and compared with the junction's pipe count in
    ''' JctConnectionsOK.
    ''' </summary>
    Protected mvarMaxNumPipes As Integer
    ''' <summary>
    ''' True while ParseJctTypeData runs, then put back to its earlier value. It is protected, so a
    ''' kind's SetField can read it during a load.
    ''' </summary>
    Protected LoadFlag As Boolean
    Private mvarOptimizeFlag As Integer
    Private mvarNumConstraints As Integer
    ''' <summary>
    ''' Constraint names are 1-based and index 0 is not used. The upper bound stays at least 1, so
    ''' slot 1 may hold a stale name when the count is 0; ConstraintName checks the index first, so
    ''' such a slot is never returned.
    ''' </summary>
    Private mvarConstraintName() As String
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' MD parameter numbers, 1-based and in column order. The list holds common column numbers from
    ''' SetMDDefaults as well as the kind's own numbers, which start at MD_FIRST.
    ''' </summary>
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of the MD column list, taken by MakeTempJctTypeMDSettings and put back by
    ''' ResetJctTypeMDToTempSettings. It is Nothing when no snapshot exists.
    ''' </summary>
    Private mvarMDStore As CDynArray
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' Count for the parallel 1-based arrays below: the check names, and a status of 1 for defined
    ''' or 0 for undefined.
    ''' </summary>
    Protected mvarNumPropDefs As Integer
    Protected mvarPropDefString() As String
    Protected mvarPropDefStatus() As Integer
    ''' <summary>
    ''' Stays Nothing until the first SetDataOrigin call, and grows to the highest slot number
    ''' given.
    ''' </summary>
    Private mvarDataOrigin() As String

    ' MD parameter numbers start here, one per field in FieldNames order.
    Protected Const MD_FIRST As Integer = 101

    ' One letter a model file field, in file order: S a value, R a data set, O the sizing block
    ' (sizing level, constraint count and names, cost database), left out of custom data.
    Protected MustOverride ReadOnly Property DataLayout() As String
    ' Display name of each S field, in DataLayout order.
    Protected MustOverride ReadOnly Property FieldNames() As String()
    ''' <summary>
    ''' FieldNum is 1-based in FieldNames order. The returned text is written to the model file,
    ''' popup, MD grid and edit grid, so it must read back through SetField.
    ''' </summary>
    Protected MustOverride Function GetField(ByVal FieldNum As Integer) As String
    Protected MustOverride Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
    ' Resets the kind's own data for a new junction; the base has reset its flags before.
    Protected MustOverride Sub InitializeTypeData()
    ' The junction of this kind in AllJctTypeObj, which holds the MD column choice of the kind.
    Protected MustOverride Function TemplateJct() As CJctTypeBase

    ''' <summary>
    ''' The base returns Nothing. ParseJctTypeData and BuildJctTypeData call methods on the result
    ''' for each R in DataLayout, so a kind with an R needs to override this.
    ''' </summary>
    Protected Overridable Function DataSet(ByVal SetNum As Integer) As CRawDataSet
        Return Nothing
    End Function

    ' Adds the kind's own entries to the property check list; False when one is missing.
    Protected Overridable Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        ' A kind that adds no entries of its own passes.
        Return True
    End Function

    ''' <summary>
    ''' Only the name, pipe limit, version, cost description, and empty constraint and MD lists are
    ''' set here. The type flags keep their defaults until InitializeJctType runs.
    ''' </summary>
    Public Sub New(ByVal TypeNumber As Integer, ByVal MaxNumPipes As Integer, ByVal VerNum As Integer)
        JctTypeName = COMPDATA.JunctionTypeText(TypeNumber)
        mvarMaxNumPipes = MaxNumPipes
        JctTypeVerNum = VerNum
        JctCostDBDesc = "NA"
        ClearConstraints()
        ClearAllJctTypeMDParams()
    End Sub

    ''' <summary>
    ''' Any nonzero value turns the flag on.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        LoadFlag = CBool(LoadFlagValue)
    End Sub

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            ' A parent index of zero or less means there is no junction to mirror the value to.
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hands back the type name, pipe limit and special condition through its ByRef arguments. The
    ''' base sets its defaults first, then InitializeTypeData runs, so a kind's own flag values win.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        ' In EXE_Mode a failing statement is skipped and the next one runs.
        If EXE_Mode Then On Error Resume Next
        LoadFlag = False
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1
        mvarOptimizeFlag = 0
        ClearConstraints()
        JctCostDBDesc = "NA"
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = True
        JctHasEvents = False
        JctHasCostData = True
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 0
        NumTransientDataTypes = 0
        InitializeTypeData()
        ' The condition is -1 for kinds without special condition support. It becomes 0 only when
        ' InitializeTypeData turned JctSupportsSpecialCondition on.
        If JctSupportsSpecialCondition Then SpcCond = 0
        ' Set through the property, so a junction with a parent gets the same value.
        TransientSpecialCondition = SpcCond
    End Sub

#Region "Sizing"
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            ' An index of zero, a negative index or an index past the count gives an empty string.
            If Index <= 0 Or Index > mvarNumConstraints Then Return ""
            Return mvarConstraintName(Index)
        End Get
    End Property

    ''' <summary>
    ''' Gives 0 when no constraint has the name, because FindConstraint leaves Index untouched in
    ''' that case.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal Name As String) As Integer
        Get
            Dim Index As Integer = 0
            FindConstraint(Name, Index)
            Return Index
        End Get
    End Property

    ''' <summary>
    ''' Blank names are ignored and stored names are trimmed. A name already in the list is added
    ''' again. The array grows by exactly one slot per call.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)
        If Len(Name) = 0 Then Exit Sub
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)
    End Sub

    ''' <summary>
    ''' Under Option Compare Text the match ignores case, so "maxp" finds "MaxP". The first match
    ''' wins, and ConstraintIndex is left unchanged when nothing matches.
    ''' </summary>
    Public Function FindConstraint(ByRef Name As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        For i As Integer = 1 To mvarNumConstraints
            If mvarConstraintName(i) = Name Then
                ConstraintIndex = i
                Return True
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Removes by index: entries after it move down one place, so A, B, C with index 2 becomes A, C
    ''' with a count of 2. An index outside 1..count changes nothing and returns False.
    ''' </summary>
    Public Function RemoveConstraint(ByRef Name As String, ByRef ConstraintIndex As Integer) As Boolean
        If ConstraintIndex < 1 Or ConstraintIndex > mvarNumConstraints Then Return False
        For i As Integer = ConstraintIndex To mvarNumConstraints - 1
            mvarConstraintName(i) = mvarConstraintName(i + 1)
        Next i
        mvarNumConstraints = mvarNumConstraints - 1
        ' The bound never drops below 1, which keeps slot 1 in place for the next AddConstraint.
        ReDim Preserve mvarConstraintName(Math.Max(mvarNumConstraints, 1))
        Return True
    End Function

    ''' <summary>
    ''' An out-of-range index is ignored. Unlike AddConstraint, the new name is stored as given,
    ''' without trimming.
    ''' </summary>
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        If Index > 0 And Index <= mvarNumConstraints Then mvarConstraintName(Index) = NewName
    End Sub

    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Replaces this junction's sizing data rather than merging into it. The names go through
    ''' AddConstraint, so they are trimmed and blank ones are dropped.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef Other As CJctTypeBase)
        ClearConstraints()
        mvarOptimizeFlag = Other.OptimizeFlag
        For i As Integer = 1 To Other.NumConstraints
            AddConstraint(Other.ConstraintName(i))
        Next i
        JctCostDBDesc = Other.JctCostDBDesc
    End Sub
#End Region

#Region "Model file"
    ''' <summary>
    ''' Walks DataLayout in the same order as BuildJctTypeData. Each S is read into the next field
    ''' number and each R into the next data set, while the Get calls move IPos forward. Constraints
    ''' read from an O are appended to the existing ones, so a caller that wants only the file's
    ''' list clears first, as CopyJctTypeFrom does.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)
        Dim Str As String = ""
        Dim n As Integer, NumLines As Integer, Field As Integer, SetNum As Integer
        Dim OldFlag As Boolean = LoadFlag
        If EXE_Mode Then On Error Resume Next
        LoadFlag = True
        For Each c As Char In DataLayout
            Select Case c
                Case "S"c
                    Field = Field + 1
                    Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
                    ' The text goes through AddFluidComma, matching the RemoveFluidComma that
                    ' BuildJctTypeData applies to each text field.
                    SetField(Field, AddFluidComma(Str, True))
                Case "R"c
                    SetNum = SetNum + 1
                    DataSet(SetNum).ParseDataSetData(DataString, IPos, True)
                Case "O"c
                    ' With CustomJctDataOnly the sizing block is not read at all, so the string
                    ' must not contain it, or the fields after it would be read from the wrong
                    ' place.
                    If Not CustomJctDataOnly Then
                        Call GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
                        Call GetIntegerData(DataString, IPos, SepType, NumLines, ErrFlag)
                        ' The stored count comes before the names, and the loop reads exactly that
                        ' many names.
                        For n = 1 To NumLines
                            Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
                            Call AddConstraint(AddFluidComma(Str, True))
                        Next n
                        Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
                        JctCostDBDesc = AddFluidComma(Str, True)
                    End If
            End Select
        Next c
        ' Restores the caller's flag instead of clearing it, so a parse nested inside another load
        ' leaves that load's flag on.
        LoadFlag = OldFlag
    End Sub

    ''' <summary>
    ''' Each item is written with a leading comma, so layout "SSO" gives a string shaped like
    ''' ",f1,f2,flag,1,MaxP,NA". The flag and constraint count are numbers, and the name count
    ''' matches what ParseJctTypeData reads back.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim Str As String = ""
        Dim Field As Integer, SetNum As Integer
        If EXE_Mode Then On Error Resume Next
        For Each c As Char In DataLayout
            Select Case c
                Case "S"c
                    Field = Field + 1
                    Str = Str & "," & RemoveFluidComma(GetField(Field), "", True)
                Case "R"c
                    SetNum = SetNum + 1
                    Str = Str & "," & DataSet(SetNum).BuildDataSetData(True)
                Case "O"c
                    If Not CustomJctDataOnly Then
                        Str = Str & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
                        Str = Str & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
                        For n As Integer = 1 To mvarNumConstraints
                            Str = Str & "," & RemoveFluidComma(mvarConstraintName(n), "", True)
                        Next n
                        Str = Str & "," & RemoveFluidComma(JctCostDBDesc, "", True)
                    End If
            End Select
        Next c
        Return Str
    End Function

    ' Scenario data: each field of the scenario compared with the parent's, as CJctElbow does.
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        Dim SRet As String = ""
        Dim ScenarioStr As String = "", ParentStr As String = ""
        Dim ScenarioNumVals As Integer, ParentNumVals As Integer
        Dim DataSource As datasourceEnum
        Dim ScenarioListIndicator As Integer, VarNumLines As Integer, TempCnt As Integer
        Dim Slot As Integer
        If EXE_Mode Then On Error Resume Next
        ' The default ScenarioAppNum of -1 makes both data versions this kind's current version.
        ' They are ByRef, so the caller sees the change.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        For Each c As Char In DataLayout
            Select Case c
                Case "S"c
                    Slot = Slot + 1
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
                    Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, 0)
                    ' An origin is recorded only for ActionType 4, and only when the compare took
                    ' the value from the scenario.
                    If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(Slot, ScenarioName)
                Case "R"c
                    Slot = Slot + 1
                    SRet = SRet & COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
                    If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(Slot, ScenarioName)
                Case "O"c
                    ' ActionType 3 skips the whole sizing block, reading nothing for it from
                    ' either string.
                    If ActionType <> 3 Then
                        For i As Integer = 1 To 2
                            Slot = Slot + 1
                            Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
                            Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
                            ' On the second pass the item is the constraint count.
                            ' SetCounterFieldInfo fills VarNumLines, ScenarioListIndicator and
                            ' TempCnt, which the compare below and the name list comparison use.
                            If i = 2 Then
                                Call SetCounterFieldInfo(ActionType, 1, VarNumLines, IPos, ScenarioString, ScenarioListIndicator, ParentPos, ParentString, SepType, ScenarioStr, ParentStr, ScenarioNumVals, TempCnt, 0)
                            Else
                                TempCnt = 0
                            End If
                            Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, TempCnt)
                            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(Slot, ScenarioName)
                        Next i
                        Dim Count As Integer = 613
                        ' The constraint names are compared as a variable-length list and take no
                        ' origin slot, so the cost database slot comes right after the count slot.
                        Call CompareVariableDataString(ActionType, 1, Count, 1, SRet, VarNumLines, IPos, ScenarioString, ScenarioListIndicator, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, TempCnt, False, -999)
                        Slot = Slot + 1
                        Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
                        Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
                        Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, 0)
                        If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(Slot, ScenarioName)
                    End If
            End Select
        Next c
        Return SRet
    End Function

    ''' <summary>
    ''' Returns the input unchanged.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        Return InString
    End Function

    ' Which scenario each field of the junction came from (slots in DataLayout order).
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        ' The array only grows, to at least SlotNumber. Slot 0 is not written by the scenario
        ' build, because its slots start at 1.
        If mvarDataOrigin Is Nothing OrElse UBound(mvarDataOrigin) < SlotNumber Then ReDim Preserve mvarDataOrigin(SlotNumber)
        mvarDataOrigin(SlotNumber) = ScenarioName
    End Sub

    Public Function GetCustomHeader() As String
        ' A type named "Elbow" gives "[Elbow List]".
        Return "[" & JctTypeName & " List]"
    End Function

    ' A junction of the same kind hands over its data by the model file line.
    Public Overridable Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon, Optional ByRef CopyLevel As Integer = 0)
        Dim Other As CJctTypeBase = TryCast(OtherJct.SpecificJunctionType, CJctTypeBase)
        ' Copying happens only between objects of exactly the same kind, so both sides share one
        ' DataLayout.
        If Other Is Nothing OrElse Not Other.GetType Is Me.GetType Then Exit Sub
        ' The type data starts with a comma (it follows the common data in a model file line).
        Dim DataString As String = Other.BuildJctTypeData(False)
        ' Parsing starts at position 2, just past the leading comma.
        Dim IPos As Integer = 2, ErrFlag As Integer
        ' Cleared first because the parse appends constraints rather than replacing them.
        ClearConstraints()
        Call ParseJctTypeData(DataString, IPos, sepTypeEnum.SepTypeComma, False, JctTypeVerNum, ErrFlag)
    End Sub

    Public Sub UpdateRawDataRefs(ByRef RawDataFileName As String, ByRef JctNumber As Integer)
    End Sub

    Public Overridable Sub TransferNonCustomJctType(ByRef CustJct As CCustomJct)
    End Sub
#End Region

#Region "Checks and popup"
    ' ReturnStatus 0 undefined, 1 defined, 2 both; PrevLineNumber -2 resets the list, -1 counts
    ' the matching entries, 0 or more returns the next one after it.
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        ' To walk the list: reset with -2, let the checks add entries, then call with 0 and pass
        ' back each returned PrevLineNumber. Statuses 1, 0, 1 with ReturnStatus 0 give entry 2 as
        ' "Name = Undefined" with PrevLineNumber 2; the next call returns "" with PrevLineNumber
        ' 0.
        Dim Index As Integer, Num As Integer, NumOK As Integer
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If
        ' Count mode (-1) and the first call (0) both begin scanning at entry 1.
        Index = IIf(PrevLineNumber < 0, 1, PrevLineNumber + 1)
        DefinedString = ""
        ' A PrevLineNumber of 0 on return means no entry remains, including when the list is
        ' empty.
        If Index > mvarNumPropDefs Then
            PrevLineNumber = 0
            Exit Sub
        End If
        For Num = Index To mvarNumPropDefs
            If mvarPropDefStatus(Num) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    NumOK = NumOK + 1
                Else
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(Num)
                    ElseIf mvarPropDefStatus(Num) = 0 Then
                        DefinedString = mvarPropDefString(Num) & " = Undefined"
                    Else
                        DefinedString = mvarPropDefString(Num) & " = Defined"
                    End If
                    PrevLineNumber = Num
                    Exit Sub
                End If
            End If
        Next Num
        ' In count mode the caller gets the number of matches. Otherwise 0 reports that nothing
        ' after the given entry matched.
        PrevLineNumber = IIf(PrevLineNumber < 0, NumOK, 0)
    End Sub

    ''' <summary>
    ''' Works before any reset, because a Nothing array is allocated here. When full, both arrays
    ''' grow to five slots past the new count.
    ''' </summary>
    Protected Sub AddPropDef(ByVal Name As String, ByVal IsDefined As Boolean)
        mvarNumPropDefs = mvarNumPropDefs + 1
        If mvarPropDefString Is Nothing OrElse UBound(mvarPropDefString) < mvarNumPropDefs Then
            ReDim Preserve mvarPropDefString(mvarNumPropDefs + 5)
            ReDim Preserve mvarPropDefStatus(mvarNumPropDefs + 5)
        End If
        mvarPropDefString(mvarNumPropDefs) = Name
        mvarPropDefStatus(mvarNumPropDefs) = IIf(IsDefined, 1, 0)
    End Sub

    ' Two pipes, one in and one out, unless the kind takes another count.
    Public Overridable Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        ' The junction needs exactly mvarMaxNumPipes pipes and a nonzero first pipe number.
        JctConnectionsOK = Parent.NumberOfPipes = mvarMaxNumPipes And Parent.PipeNumber(1) <> 0
        ' For a directional two-pipe kind the two pipe numbers must have opposite signs: 3 and -7
        ' give 1 + -1 = 0 and pass, 3 and 7 give 2 and fail, and 3 with 0 gives 1 and fails.
        If JctConnectionsOK And mvarMaxNumPipes = 2 And JctDirectionalType Then
            JctConnectionsOK = Math.Sign(Parent.PipeNumber(1)) + Math.Sign(Parent.PipeNumber(2)) = 0
        End If
        NumJctTypePipes = Parent.NumberOfPipes
        ' The result is also entered in the property check list, so GetPropertyDefinedString can
        ' report it.
        AddPropDef("Pipe Connections", JctConnectionsOK)
    End Function

    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Return TypePropertiesOK(Parent, AllowExtendedResults)
    End Function

    ' Popup lines: the kind's fields by name and value.
    Public Overridable Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        Dim Names() As String = FieldNames
        Dim Lines(Names.Length) As String
        For i As Integer = 1 To Names.Length
            Lines(i) = Names(i - 1) & "= " & GetField(i)
        Next i
        NumJctTypePopUpLines = Names.Length
        Return Lines
    End Function
#End Region

#Region "Model data columns"
    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' An index outside 1..count returns 0, the default for Integer.
    ''' </summary>
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumMDParameters Then MDParam = mvarMDParameters(Index)
        End Get
    End Property

    ''' <summary>
    ''' Returns the 1-based position of the parameter in the column list, or 0 when it is not there.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        For i As Integer = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' Selecting a listed parameter or deselecting an unlisted one changes nothing. A new parameter
    ''' goes last, and a removal keeps the order, so 5, 101, 102 without 101 becomes 5, 102.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim MDIndex As Integer = MDParamIndex(Param)
        If Selected And MDIndex = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And MDIndex > 0 Then
            For i As Integer = MDIndex + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub

    ''' <summary>
    ''' Leaves an upper bound of 1 with a count of 0. Slots beyond the count are never read through
    ''' MDParam.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

    ' NumBefore common columns, then the kind's first fields (up to four), then NumAfter common
    ' columns.
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        ' CommonArray is 1-based and holds NumBefore + NumAfter entries. With NumBefore 2,
        ' NumAfter 1 and six fields, the list becomes c1, c2, 101, 102, 103, 104, c3; a kind with
        ' two fields gets only 101 and 102.
        Dim DefItems As Integer = Math.Min(4, FieldNames.Length)
        mvarNumMDParameters = NumBefore + DefItems + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i As Integer = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        For i As Integer = 1 To DefItems
            mvarMDParameters(NumBefore + i) = MD_FIRST + i - 1
        Next i
        For i As Integer = 1 To NumAfter
            mvarMDParameters(NumBefore + DefItems + i) = CommonArray(NumBefore + i)
        Next i
    End Sub

    ''' <summary>
    ''' Replaces any earlier snapshot with the current column list, kept in its current order.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        mvarMDStore = New CDynArray
        For i As Integer = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i
    End Sub

    ''' <summary>
    ''' The list is rebuilt from the snapshot in its stored order. The snapshot itself is kept, so
    ''' it can be restored again later.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        If ClearTempOnly Or mvarMDStore Is Nothing Then
            mvarMDStore = Nothing
            Exit Sub
        End If
        ClearAllJctTypeMDParams()
        For i As Integer = 1 To mvarMDStore.NumElements
            SetJctTypeMDParam(CInt(mvarMDStore.Element(i)), True)
        Next i
    End Sub

    ''' <summary>
    ''' Replaces this junction's column list with a copy of the template's. It does nothing when the
    ''' template is missing or is this object.
    ''' </summary>
    Public Sub TransferMDSettings()
        Dim Template As CJctTypeBase = TemplateJct()
        If Template Is Nothing OrElse Template Is Me Then Exit Sub
        mvarNumMDParameters = Template.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i As Integer = 1 To mvarNumMDParameters
            mvarMDParameters(i) = Template.MDParam(i)
        Next i
    End Sub

    ''' <summary>
    ''' Returns the parameter unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Return OldI4Param
    End Function

    ''' <summary>
    ''' Inserts the kind's fields after InSertLineNum and moves it forward: three fields after row 4
    ''' fill rows 5, 6 and 7 with values 101 to 103, and 7 is returned. Every item in the list whose
    ''' value is in the column list then gets checked.
    ''' </summary>
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InSertLineNum As Integer)
        Dim Names() As String = FieldNames
        For i As Integer = 1 To Names.Length
            InSertLineNum = InSertLineNum + 1
            LocalList.AFTListInsert(InSertLineNum, Names(i - 1), MD_FIRST + i - 1)
        Next i
        LocalList.BindEnd()
        For i As Integer = 0 To LocalList.AFTList.Count - 1
            If MDParamIndex(LocalList.AFTList.Item(i).Value) > 0 Then LocalList.SetItemChecked(i, True)
        Next i
    End Sub

    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' Maps the parameter back to a field number, so 103 becomes field 3. Parameters outside
        ' this kind's fields leave the grid and GridCol untouched.
        Dim Field As Integer = ParamNum - MD_FIRST + 1
        If Field < 1 Or Field > FieldNames.Length Then Exit Sub
        GridCol = GridCol + 1
        LocalGrid.Col = GridCol
        LocalGrid.Text = FieldNames(Field - 1)
    End Sub

    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        ' Appends a tab and the field's text only for this kind's own parameters, using the same
        ' mapping as the header.
        Dim Field As Integer = ParamNum - MD_FIRST + 1
        If Field < 1 Or Field > FieldNames.Length Then Exit Sub
        ClipString = ClipString & vbTab & GetField(Field)
    End Sub

    ' The global edit grid: one row a field, keyed by its MD parameter number.
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object
        ' Each row's key is its MD parameter number, which CopyJctTypeDataFromGrid turns back into
        ' a field number.
        Dim Names() As String = FieldNames
        AddGEGridSection(GEGrid, JctTypeName, 0, 0)
        For i As Integer = 1 To Names.Length
            AddGEGridRow(GEGrid, Names(i - 1), GetField(i), 0, MD_FIRST + i - 1, "")
        Next i
        Return True
    End Function

    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' Copies the source's field text for each row checked in column 1. Rows whose key is not
        ' one of this kind's fields are passed over. Returns True if at least one field was
        ' copied, and False otherwise.
        Dim Source As CJctTypeBase = TryCast(SourceJct.SpecificJunctionType, CJctTypeBase)
        If Source Is Nothing Then Return False
        For i As Integer = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                Dim Field As Integer = CInt(GEGrid.RowData(i)) - MD_FIRST + 1
                If Field >= 1 And Field <= FieldNames.Length Then
                    SetField(Field, Source.GetField(Field))
                    CopyJctTypeDataFromGrid = True
                End If
            End If
        Next i
    End Function

    ''' <summary>
    ''' Only the sizing level can be changed here. Any other parameter ID gives
    ''' chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeOptLevel
                Dim TempInt As Integer = OptimizeFlag
                ' The new value is worked out from the current flag according to ChangeCode and
                ' held in TempInt until it is checked.
                Call ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    Select Case TempInt
                        ' Only 0, 2 and 3 are stored. Any other result reports an invalid value
                        ' and leaves the flag as it was.
                        Case 0, 2, 3
                            OptimizeFlag = TempInt
                        Case Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End Select
                End If
            Case Else
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
    End Function
#End Region

#Region "Solver"
    ' CJctCommon calls this once it has set the base area. The kinds on this base keep no loss
    ' worked out from it: LossValue and LossMultiplierValue read the pipes when asked.
    Public Sub UpdateLossFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
    End Sub

    Public Overridable Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        ' The base reports no units and returns 0, the default for Single.
        ReturnUnits = ""
    End Function

    Public Overridable Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
    End Sub

    Public Overridable Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
    End Sub

    Public Overridable Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
    End Sub

    Public Overridable Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
    End Sub

    Public Overridable Sub TransientUpdate()
    End Sub
#End Region

    ' Helpers for GetField and SetField
    Protected Shared Function NumText(ByVal Value As Double) As String
        ' Writes a number the same way BuildJctTypeData writes the sizing numbers: through ToSTR,
        ' then CDecimalWrite.
        Return CDecimalWrite(ToSTR(Value))
    End Function

    Protected Shared Function ToInt(ByVal Value As String) As Integer
        ' Counterpart of NumText for Integer fields read back in SetField.
        Return CInteger(Value, False)
    End Function

    Protected Shared Function ToSng(ByVal Value As String) As Single
        ' Counterpart of NumText for Single fields read back in SetField.
        Return CSingle(Value, False, False)
    End Function

End Class
