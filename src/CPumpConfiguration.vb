' Holds one pump configuration: speed, impeller size, and three curve fits (the main curve, the
' NPSH curve and the efficiency curve). Each curve is kept as a fit type, a constant count, a
' constant array in user units, and a parallel array in solver units. ParseData reads the
' configuration from a separated data string in the same field order that BuildData writes it.
' BuildConfigScenarioData walks a scenario string and its parent string over those same fields in
' parallel. SetupSolverConstants copies the user-unit constants into the solver arrays and
' rescales each term using the pump on the given junction. CopyCurveConstantsFrom copies both sets
' from another configuration. The NPSHDataExists and EfficiencyDataExists flags are cached: they
' are refreshed by UpdateCheckForDataExist (called at the end of ParseData) or copied by
' CopyCurveConstantsFrom.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class CPumpConfiguration
    Public ConfigName As String
    Public RPM As Single
    Public ImpellerDia As Single
    Public ImpellerDiaUnits As String
    Public MaxGraphX As Single
    Public CurveFitType As Integer
    ''' <summary>
    ''' Bounds every loop and indexed property over the main-curve arrays, so it must never exceed
    ''' the number of slots those arrays hold.
    ''' </summary>
    Public NumCurveFitConsts As Integer
    ''' <summary>
    ''' User-unit constants of the main curve. Entry i is the coefficient that SetupSolverConstants
    ''' divides by a flow factor raised to the power i.
    ''' </summary>
    Private mvarCurveFitConstant() As Single 'local copy
    Private mvarCurveFitConstantSolverUnits() As Single 'local copy uses solver units (SI)
    Public RawDataFileName As String
    Public NPSHCurveFitType As Integer
    Public NumNPSHCurveFitConsts As Integer
    Private mvarNPSHCurveFitConstant() As Single 'local copy
    Public NPSHAffinityExponent As Single
    Public NPSHMinAllowable As Single
    Public EffCurveFitType As Integer
    Public NumEffCurveFitConsts As Integer
    Private mvarEffCurveFitConstant() As Single 'local copy
    Private mvarEffCurveFitConstantSolverUnits() As Single 'local copy uses solver units (SI)
    Public RunoutFlowType As Integer
    Public RunoutFlow As Single
    Public RunoutFlowUnits As String
    Public BEPUser As Single
    Public BEPUserUnits As String
    Public BEPCalc As Single
    Public LastBEPDensity As Single
    ''' <summary>
    ''' Solver-unit constants of the main curve, filled by SetupSolverConstants or
    ''' CopyCurveConstantsFrom. Both ReDim it with upper bound equal to the count, which leaves one
    ''' slot beyond the used entries.
    ''' </summary>
    Private mvarCurveFitConstantSolver() As Single 'local copy  uses solver units
    Private mvarNPSHCurveFitConstantSolver() As Single 'local copy
    Private mvarEffCurveFitConstantSolver() As Single 'local copy
    Public ImpellerDiaSolver As Single
    ''' <summary>
    ''' Cached results of CheckNPSHDataExists and CheckEfficiencyDataExists. The property setters do
    ''' not recompute them, so UpdateCheckForDataExist must be called after constants, fit types or
    ''' RawDataFileName change.
    ''' </summary>
    Private mvarNPSHDataExists As Boolean
    Private mvarEfficiencyDataExists As Boolean
    ''' <summary>
    ''' Copies the three fit types, counts, user and solver constant arrays, and the two data-exists
    ''' flags from configuration ConfigIndex of TempJctObj's pump. It does not copy name, speed,
    ''' impeller, runout or BEP fields.
    ''' </summary>
    Public Sub CopyCurveConstantsFrom(ByRef TempJctObj As CJctCommon, ByRef ConfigIndex As Integer)
        ' When EXE_Mode is set, a failing statement is skipped and execution continues with the
        ' next one, so a partial copy is possible instead of an error.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer
        Dim PConfig As CPumpConfiguration

        PConfig = TempJctObj.JPump.PumpConfig(ConfigIndex)

        CurveFitType = PConfig.CurveFitType
        NumCurveFitConsts = PConfig.NumCurveFitConsts
        ' ReDim with upper bound equal to the source count gives count + 1 slots; only the first
        ' count are filled, so later count-bounded loops stay inside the array.
        ReDim mvarCurveFitConstant(PConfig.NumCurveFitConsts)
        ReDim mvarCurveFitConstantSolver(PConfig.NumCurveFitConsts)
        ' Values are read through the source's indexed properties; the user-unit getters return 0
        ' for indexes outside the source's own count.
        For i = 0 To PConfig.NumCurveFitConsts - 1
            mvarCurveFitConstant(i) = PConfig.CurveFitConstant(i)
            mvarCurveFitConstantSolver(i) = PConfig.CurveFitConstantSolver(i)
        Next 'I

        NPSHCurveFitType = PConfig.NPSHCurveFitType
        NumNPSHCurveFitConsts = PConfig.NumNPSHCurveFitConsts
        ReDim mvarNPSHCurveFitConstant(PConfig.NumNPSHCurveFitConsts)
        ReDim mvarNPSHCurveFitConstantSolver(PConfig.NumNPSHCurveFitConsts)
        For i = 0 To PConfig.NumNPSHCurveFitConsts - 1
            mvarNPSHCurveFitConstant(i) = PConfig.NPSHCurveFitConstant(i)
            mvarNPSHCurveFitConstantSolver(i) = PConfig.NPSHCurveFitConstantSolver(i)
        Next 'I

        EffCurveFitType = PConfig.EffCurveFitType
        NumEffCurveFitConsts = PConfig.NumEffCurveFitConsts
        ReDim mvarEffCurveFitConstant(PConfig.NumEffCurveFitConsts)
        ReDim mvarEffCurveFitConstantSolver(PConfig.NumEffCurveFitConsts)
        For i = 0 To PConfig.NumEffCurveFitConsts - 1
            mvarEffCurveFitConstant(i) = PConfig.EffCurveFitConstant(i)
            mvarEffCurveFitConstantSolver(i) = PConfig.EffCurveFitConstantSolver(i)
        Next 'I

        ' The flags are taken from the source as cached there, not recomputed against this
        ' object's constants.
        mvarNPSHDataExists = PConfig.NPSHDataExists
        mvarEfficiencyDataExists = PConfig.EfficiencyDataExists

        PConfig = Nothing

        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets defaults: each curve starts with the EXPON_POLY_CF fit type and five zero constants,
    ''' and the name and unit strings start as "Default" or "None".
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        If EXE_Mode Then
            On Error Resume Next
        End If

        ConfigName = "Default"
        RPM = -1
        ImpellerDia = -1
        ImpellerDiaUnits = "None"
        MaxGraphX = -1
        CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
        NumCurveFitConsts = 5
        ' An upper bound of count - 1 gives exactly five slots (indexes 0 to 4). ParseData does
        ' not resize the arrays, so a freshly built object can receive at most five constants per
        ' curve from a data string.
        ReDim mvarCurveFitConstant(NumCurveFitConsts - 1)
        ReDim mvarCurveFitConstantSolver(NumCurveFitConsts - 1)
        Dim i As Integer
        For i = 0 To NumCurveFitConsts - 1
            mvarCurveFitConstant(i) = 0
            mvarCurveFitConstantSolver(i) = 0
        Next 'I
        RawDataFileName = "None"
        NPSHCurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
        NumNPSHCurveFitConsts = 5
        ReDim mvarNPSHCurveFitConstant(NumNPSHCurveFitConsts - 1)
        ReDim mvarNPSHCurveFitConstantSolver(NumNPSHCurveFitConsts - 1)
        For i = 0 To NumNPSHCurveFitConsts - 1
            mvarNPSHCurveFitConstant(i) = 0
            mvarNPSHCurveFitConstantSolver(i) = 0
        Next 'I
        NPSHAffinityExponent = 2
        NPSHMinAllowable = -9999.0#
        EffCurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
        NumEffCurveFitConsts = 5
        ReDim mvarEffCurveFitConstant(NumEffCurveFitConsts - 1)
        ReDim mvarEffCurveFitConstantSolver(NumEffCurveFitConsts - 1)
        For i = 0 To NumEffCurveFitConsts - 1
            mvarEffCurveFitConstant(i) = 0
            mvarEffCurveFitConstantSolver(i) = 0
        Next 'I
        ' The runout flow type starts from the global ParameterData.FlowType rather than a fixed
        ' value.
        RunoutFlowType = ParameterData.FlowType
        RunoutFlowType = ParameterData.FlowType
        RunoutFlow = 0
        RunoutFlowUnits = "None"
        BEPUser = 0
        BEPUserUnits = "None"
        BEPCalc = 0
        LastBEPDensity = -1.0#
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Serialises the configuration as comma-prefixed fields, so the result starts with a comma.
    ''' The field order is the one ParseData reads and BuildConfigScenarioData numbers 1 to 22. Each
    ''' constant list is preceded by its count.
    ''' </summary>
    Function BuildData(Optional ByRef BuildToVersionNum As Integer = 9999) As String
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim MyData As String

        MyData = ""
        ' ConfigName and RawDataFileName pass through RemoveFluidComma; ParseData applies
        ' AddFluidComma to the name when reading it back.
        MyData = MyData & "," & RemoveFluidComma(ConfigName)
        MyData = MyData & "," & CDecimalWrite(ToSTR(RPM))
        MyData = MyData & "," & CDecimalWrite(ToSTR(ImpellerDia))
        MyData = MyData & "," & Trim(ImpellerDiaUnits)
        MyData = MyData & "," & CDecimalWrite(ToSTR(MaxGraphX))
        MyData = MyData & "," & CDecimalWrite(ToSTR(CurveFitType))
        MyData = MyData & "," & CDecimalWrite(ToSTR(NumCurveFitConsts))
        ' Writes exactly NumCurveFitConsts values. For example, a count of 5 yields the field "5"
        ' followed by five constants; a zero or negative count writes the count and no constants.
        For i = 0 To NumCurveFitConsts - 1
            MyData = MyData & "," & CDecimalWrite(mvarCurveFitConstant(i).ToString)
        Next 'I
        MyData = MyData & "," & RemoveFluidComma(RawDataFileName)
        MyData = MyData & "," & CDecimalWrite(ToSTR(NPSHCurveFitType))
        MyData = MyData & "," & ToSTR(NumNPSHCurveFitConsts)
        For i = 0 To NumNPSHCurveFitConsts - 1
            MyData = MyData & "," & CDecimalWrite(ToSTR(mvarNPSHCurveFitConstant(i)))
        Next 'I
        MyData = MyData & "," & CDecimalWrite(ToSTR(NPSHAffinityExponent))
        MyData = MyData & "," & CDecimalWrite(ToSTR(NPSHMinAllowable))
        MyData = MyData & "," & CDecimalWrite(ToSTR(EffCurveFitType))
        MyData = MyData & "," & CDecimalWrite(ToSTR(NumEffCurveFitConsts))
        For i = 0 To NumEffCurveFitConsts - 1
            MyData = MyData & "," & CDecimalWrite(ToSTR(mvarEffCurveFitConstant(i)))
        Next 'I
        MyData = MyData & "," & CDecimalWrite(ToSTR(RunoutFlowType))
        MyData = MyData & "," & CDecimalWrite(ToSTR(RunoutFlow))
        MyData = MyData & "," & Trim(RunoutFlowUnits)
        ' The BEP value and units pair is written only when BuildToVersionNum is positive. The
        ' default 9999 includes it; passing 0 drops the last two fields, matching ParseData's
        ' DataStringVersion >= 1 check.
        If BuildToVersionNum > 0 Then
            ' With recognised units the user BEP is written; otherwise the calculated BEPCalc goes
            ' in its place. ParseData reverses this by moving the value into BEPCalc when the
            ' units read back are unrecognised.
            If UnitsExist(BEPUserUnits) Then
                MyData = MyData & "," & CDecimalWrite(ToSTR(BEPUser))
            Else
                MyData = MyData & "," & CDecimalWrite(ToSTR(BEPCalc))
            End If
            MyData = MyData & "," & Trim(BEPUserUnits)
        End If
        'added to ensure 0 is writen in case units in older version UNITS20
        If UnitsExist(BEPUserUnits) = False Then BEPUser = 0
        ' Building is not read-only: when BEPUserUnits is unrecognised, BEPUser has just been
        ' reset to 0 on this object.
        BuildData = MyData

        Exit Function
    End Function

    ''' <summary>
    ''' Default indexed property, so config(i) reads an NPSH constant. Indexes outside 0 to
    ''' NumNPSHCurveFitConsts - 1 return 0 on get and are ignored on set.
    ''' </summary>
    Default Public Property NPSHCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumNPSHCurveFitConsts Then
                NPSHCurveFitConstant = mvarNPSHCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumNPSHCurveFitConsts Then
                mvarNPSHCurveFitConstant(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same bounds rule as the NPSH property: an out-of-range get returns 0, and an out-of-range
    ''' set does nothing.
    ''' </summary>
    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumCurveFitConsts Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumCurveFitConsts Then
                mvarCurveFitConstant(Index) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The getter has no bounds check, so Index must lie within the array as last sized by ReDim.
    ''' The setter accepts only 0 to NumCurveFitConsts - 1.
    ''' </summary>
    Public Property CurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            CurveFitConstantSolver = mvarCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumCurveFitConsts Then
                mvarCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same as CurveFitConstantSolver but for the NPSH curve: the get is unchecked, and the set is
    ''' bounded by NumNPSHCurveFitConsts.
    ''' </summary>
    Public Property NPSHCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            NPSHCurveFitConstantSolver = mvarNPSHCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumNPSHCurveFitConsts Then
                mvarNPSHCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same as CurveFitConstantSolver but for the efficiency curve: the get is unchecked, and the
    ''' set is bounded by NumEffCurveFitConsts.
    ''' </summary>
    Public Property EffCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            EffCurveFitConstantSolver = mvarEffCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumEffCurveFitConsts Then
                mvarEffCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bounded by NumEffCurveFitConsts. After ParseData zeroes that count for an all-zero list,
    ''' every get returns 0.
    ''' </summary>
    Public Property EffCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumEffCurveFitConsts Then
                EffCurveFitConstant = mvarEffCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If

            If Index >= 0 And Index < NumEffCurveFitConsts Then
                mvarEffCurveFitConstant(Index) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns the cached flag; it reflects the constants only as of the last
    ''' UpdateCheckForDataExist or CopyCurveConstantsFrom.
    ''' </summary>
    ReadOnly Property NPSHDataExists As Boolean
        Get
            NPSHDataExists = mvarNPSHDataExists
        End Get
    End Property

    ReadOnly Property EfficiencyDataExists As Boolean
        Get
            EfficiencyDataExists = mvarEfficiencyDataExists
        End Get
    End Property
    ''' <summary>
    ''' Reads fields in the order BuildData writes them, advancing IPos through DataString with each
    ''' Get*Data call. Any exception is logged and the method returns, leaving fields already read
    ''' updated and the rest unchanged.
    ''' </summary>
    Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer)
        Dim i As Integer
        Dim TempString As String
        Try
            GetStringData(DataString, IPos, SepType, TempString, ErrFlag)
            ConfigName = AddFluidComma(TempString)

            GetSingleData(DataString, IPos, SepType, RPM, ErrFlag)
            GetSingleData(DataString, IPos, SepType, ImpellerDia, ErrFlag)
            GetStringData(DataString, IPos, SepType, ImpellerDiaUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, MaxGraphX, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)

            'Default value for CurveFitType
            'was not saving/passing through a data string properly and 
            'if value was zero then should be 1 for VBTLB11:
            If CurveFitType = 0 Then CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
            ' The count is stored as read, but the constant arrays are not resized here. They must
            ' already have at least Abs(count) slots, or the write past the end throws and parsing
            ' stops in the Catch.
            GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)

            ' Abs lets a negative count still consume its values from the string. For example, a
            ' count of -3 reads three constants, yet the stored -3 makes BuildData and the indexed
            ' properties treat the list as empty.
            For i = 0 To System.Math.Abs(NumCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, mvarCurveFitConstant(i), ErrFlag)
            Next 'I

            GetStringData(DataString, IPos, SepType, RawDataFileName, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, NPSHCurveFitType, ErrFlag)
            'Bug fix: Ensure that NPSHCurveFitType is set with a value, 
            ' and if none, then set it equal to CurveFitType as was done in VBTLB10.
            'Note: If this value as read is zero then NPSH is not computed.
            If NPSHCurveFitType = 0 Then NPSHCurveFitType = CurveFitType
            GetIntegerData(DataString, IPos, SepType, NumNPSHCurveFitConsts, ErrFlag)

            For i = 0 To System.Math.Abs(NumNPSHCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, mvarNPSHCurveFitConstant(i), ErrFlag)
            Next 'I
            GetSingleData(DataString, IPos, SepType, NPSHAffinityExponent, ErrFlag)
            GetSingleData(DataString, IPos, SepType, NPSHMinAllowable, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, EffCurveFitType, ErrFlag)
            'Bug fix: Ensure that EffCurveFitType is set with a value, 
            ' and if none, then set it equal to CurveFitType as was done in VBTLB10.
            'Note: If this value as read is zero then Eff is not computed.
            If EffCurveFitType = 0 Then EffCurveFitType = CurveFitType
            GetIntegerData(DataString, IPos, SepType, NumEffCurveFitConsts, ErrFlag)
            For i = 0 To System.Math.Abs(NumEffCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, mvarEffCurveFitConstant(i), ErrFlag)
            Next 'I
            ' A list that NonZeroElementsExist reports as all zero is dropped. For example, five
            ' zeros read here set NumEffCurveFitConsts to 0, so BuildData later writes count 0
            ' with no constants.
            If NumEffCurveFitConsts > 0 Then
                If NonZeroElementsExist(mvarEffCurveFitConstant, 0) = False Then NumEffCurveFitConsts = 0
            End If
            GetIntegerData(DataString, IPos, SepType, RunoutFlowType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RunoutFlow, ErrFlag)
            GetStringData(DataString, IPos, SepType, RunoutFlowUnits, ErrFlag)
            ' The BEP pair exists only in strings of version 1 or later. For older strings,
            ' BEPUser and BEPUserUnits keep their previous values.
            If DataStringVersion >= 1 Then
                GetSingleData(DataString, IPos, SepType, BEPUser, ErrFlag)
                GetStringData(DataString, IPos, SepType, BEPUserUnits, ErrFlag)
                ' Without recognised units the value read is taken as the calculated BEP, and
                ' BEPUser is zeroed, mirroring BuildData's choice of which value to write.
                If UnitsExist(BEPUserUnits) = False Then
                    BEPCalc = BEPUser
                    BEPUser = 0
                End If
            End If
            ' Must run last, because it depends on the fit types, constants and RawDataFileName
            ' all having been read.
            Call UpdateCheckForDataExist()

            Exit Sub
        Catch ex As Exception
            WriteLog(ex)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Walks ScenarioString and ParentString together field by field, advancing IPos and ParentPos
    ''' in step. For each field, CompareDataString appends to the result based on ActionType and
    ''' both tokens. Loop indexes follow BuildData's field order: fixed fields are compared one at a
    ''' time, and each constant list goes to CompareVariableDataString.
    ''' </summary>
    Public Function BuildConfigScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, ByRef ConfigDataSource As datasourceEnum, ByRef ScenarioName As String, ByRef ScenarioAppNum As Integer, ByRef ScenarioDataVer As Integer, ByRef ParentAppNum As Integer, ByRef ParentDataVer As Integer) As String
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim ConfigOrParentDataSource As Integer
        Dim FieldDataSource As datasourceEnum
        Dim ConfigDataSize As Integer, ParentDataSize As Integer
        Dim CNTFieldNum As Integer
        Dim DoneCheck As Boolean
        Dim UnitsSourceIndex As Boolean
        Dim ScenarioToken As String, ParentToken As String
        Dim ScenarioUnitToken As String
        Dim ParentUnitTokenValue As String
        Dim NumFields As Integer, FieldSize As Integer
        BuildConfigScenarioData = ""
        ' Fields 1 to 7 run from the name to the main-curve constant count.
        For i = 1 To 7
            GetStringData(ScenarioString, IPos, SepType, ScenarioToken, ConfigDataSize)
            GetStringData(ParentString, ParentPos, SepType, ParentToken, ParentDataSize)
            ' Field 7 is the constant count. SetCounterFieldInfo sets NumFields, which the
            ' following CompareVariableDataString call uses to know how many list values to walk.
            If (i = 7) Then
                Call SetCounterFieldInfo(ActionType, 1, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ScenarioToken, ParentToken, ConfigDataSize, ConfigOrParentDataSource, 0)
            Else
                ConfigOrParentDataSource = 0
            End If
            CompareDataString(ActionType, BuildConfigScenarioData, ScenarioToken, ParentToken, FieldDataSource, ConfigDataSource, ConfigDataSize, ParentDataSize, ConfigOrParentDataSource)
        Next 'I
        CNTFieldNum = 8
        ' Field 8 is the whole main-curve constant list, consumed as one variable-length field.
        Call CompareVariableDataString(ActionType, 1, CNTFieldNum, 1, BuildConfigScenarioData, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, ConfigOrParentDataSource, False, -999)
        DoneCheck = False
        ' Fields 9 to 11: the raw data file name, the NPSH fit type and the NPSH constant count.
        For i = 9 To 11
            GetStringData(ScenarioString, IPos, SepType, ScenarioToken, ConfigDataSize)
            GetStringData(ParentString, ParentPos, SepType, ParentToken, ParentDataSize)
            If (i = 11) Then
                Call SetCounterFieldInfo(ActionType, 1, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ScenarioToken, ParentToken, ConfigDataSize, ConfigOrParentDataSource, 0)
            ElseIf (i = 9) Then
                ConfigOrParentDataSource = 0
                If (ActionType = 3) Then
                    ScenarioToken = ""
                    ParentToken = ""
                ElseIf (ScenarioToken = "-") Then
                    ScenarioToken = ""
                    ConfigDataSize = 1
                End If
            Else
                ConfigOrParentDataSource = 0
            End If
            CompareDataString(ActionType, BuildConfigScenarioData, ScenarioToken, ParentToken, FieldDataSource, ConfigDataSource, ConfigDataSize, ParentDataSize, ConfigOrParentDataSource)
        Next 'I
        CNTFieldNum = 12
        ' Field 12 is the NPSH constant list, sized by the count from field 11.
        Call CompareVariableDataString(ActionType, 1, CNTFieldNum, 1, BuildConfigScenarioData, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, ConfigOrParentDataSource, DoneCheck, -999)
        ' Fields 13 to 16: NPSH affinity exponent, NPSH minimum, efficiency fit type, and
        ' efficiency constant count (field 16 feeds SetCounterFieldInfo).
        For i = 13 To 16
            GetStringData(ScenarioString, IPos, SepType, ScenarioToken, ConfigDataSize)
            GetStringData(ParentString, ParentPos, SepType, ParentToken, ParentDataSize)
            If (i = 16) Then
                Call SetCounterFieldInfo(ActionType, 1, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ScenarioToken, ParentToken, ConfigDataSize, ConfigOrParentDataSource, 0)
            Else
                ConfigOrParentDataSource = 0
            End If
            CompareDataString(ActionType, BuildConfigScenarioData, ScenarioToken, ParentToken, FieldDataSource, ConfigDataSource, ConfigDataSize, ParentDataSize, ConfigOrParentDataSource)
        Next 'I
        CNTFieldNum = 17
        ' Field 17 is the efficiency constant list.
        Call CompareVariableDataString(ActionType, 1, CNTFieldNum, 1, BuildConfigScenarioData, NumFields, IPos, ScenarioString, FieldSize, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, ConfigOrParentDataSource, False, -999)
        DoneCheck = False
        ' Fields 18 to 20 (runout flow type, flow and units) are plain one-to-one comparisons.
        For i = 18 To 20
            GetStringData(ScenarioString, IPos, SepType, ScenarioToken, ConfigDataSize)
            GetStringData(ParentString, ParentPos, SepType, ParentToken, ParentDataSize)
            Call CompareDataString(ActionType, BuildConfigScenarioData, ScenarioToken, ParentToken, FieldDataSource, ConfigDataSource, ConfigDataSize, ParentDataSize, 0)
        Next   'I
        ' Fields 21 and 22 are the BEP value and units, present only in data of version 1 or
        ' later. Both tokens of a side are read at i = 21 so the units can decide the value; i =
        ' 22 then compares the saved unit tokens.
        For i = 21 To 22
            If ScenarioDataVer >= 1 Then
                If i = 21 Then
                    GetStringData(ScenarioString, IPos, SepType, ScenarioToken, ConfigDataSize)
                    GetStringData(ScenarioString, IPos, SepType, ScenarioUnitToken, ConfigDataSize)
                    ' Under ActionType 3 with unrecognised scenario units, the flag set here makes
                    ' the parent's BEP value replace the scenario value once the parent side has
                    ' been read.
                    If ActionType = 3 And UnitsExist(ScenarioUnitToken) = False Then
                        UnitsSourceIndex = True
                    Else
                        UnitsSourceIndex = False
                    End If
                ElseIf i = 22 Then
                    ScenarioToken = ScenarioUnitToken
                End If
            Else
                ' A side older than version 1 has no BEP fields, so it contributes an empty token
                ' with size 1 and its position is not advanced.
                ConfigDataSize = 1
                ScenarioToken = ""
            End If
            If ParentDataVer >= 1 Then
                If i = 21 Then
                    GetStringData(ParentString, ParentPos, SepType, ParentToken, ParentDataSize)
                    GetStringData(ParentString, ParentPos, SepType, ParentUnitTokenValue, ParentDataSize)
                    If UnitsSourceIndex = True Then ScenarioToken = ParentToken
                ElseIf i = 22 Then
                    ParentToken = ParentUnitTokenValue
                End If
            Else
                ParentDataSize = 1
                ParentToken = ""
            End If
            Call CompareDataString(ActionType, BuildConfigScenarioData, ScenarioToken, ParentToken, FieldDataSource, ConfigDataSource, ConfigDataSize, ParentDataSize, 0)
        Next i
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True for the EXPON_POLY_CF type when any efficiency constant is strictly positive.
    ''' For the USER_DEFINED_TABLE_CF type, it returns the raw data set's YDataExists(3). Any other
    ''' fit type gives False.
    ''' </summary>
    Function CheckEfficiencyDataExists() As Boolean
        Dim i As Integer, YESID As Integer

        CheckEfficiencyDataExists = False
        Select Case EffCurveFitType
            Case CURVE_FIT_TYPES.EXPON_POLY_CF
                For i = 0 To NumEffCurveFitConsts - 1
                    If mvarEffCurveFitConstant(i) > 0.0# Then
                        CheckEfficiencyDataExists = True
                        Exit For
                    End If
                Next 'I
            ' The table case needs a non-empty RawDataFileName that RawDataManager resolves to a
            ' positive index; an index of 0 or less leaves the result False.
            Case CURVE_FIT_TYPES.USER_DEFINED_TABLE_CF
                If EmptyString(RawDataFileName) = False Then
                    YESID = RawDataManager.GetDataSetIndex(RawDataFileName)
                    If YESID > 0 Then
                        With RawDataManager.RawDataSetCollection(YESID)
                            CheckEfficiencyDataExists = .YDataExists(3)
                        End With
                    End If
                End If
        End Select

        Exit Function
    End Function

    Private Sub Class_Terminate_Renamed()
    End Sub

    ''' <summary>
    ''' Same logic as CheckEfficiencyDataExists but over the NPSH fit type and constants, and it
    ''' asks the raw data set for YDataExists(2).
    ''' </summary>
    Private Function CheckNPSHDataExists() As Boolean
        Dim i As Integer, YESID As Integer

        CheckNPSHDataExists = False
        Select Case NPSHCurveFitType
            Case CURVE_FIT_TYPES.EXPON_POLY_CF
                For i = 0 To NumNPSHCurveFitConsts - 1
                    If mvarNPSHCurveFitConstant(i) > 0.0# Then
                        CheckNPSHDataExists = True
                        Exit For
                    End If
                Next 'I
            Case CURVE_FIT_TYPES.USER_DEFINED_TABLE_CF
                If EmptyString(RawDataFileName) = False Then
                    YESID = RawDataManager.GetDataSetIndex(RawDataFileName)
                    If YESID > 0 Then
                        With RawDataManager.RawDataSetCollection(YESID)
                            CheckNPSHDataExists = .YDataExists(2)
                        End With
                    End If
                End If
        End Select

        Exit Function
    End Function

    ''' <summary>
    ''' Builds the solver constant arrays from the user constants for the pump on junction
    ''' Abs(JctIndex). Each term i is scaled by a unit factor and divided by a flow factor raised to
    ''' the power i, with branches chosen by the pump's PressureType, FlowType and PowerType.
    ''' </summary>
    Sub SetupSolverConstants(ByRef JctIndex As Integer)

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer, AbsIndex As Integer
        Dim DeltaDensity As Single
        Dim JPump As CJctPump

        ' A negative JctIndex addresses the same junction as its positive value.
        AbsIndex = System.Math.Abs(JctIndex)
        JPump = JctObj(AbsIndex).JPump
        ' Each solver array is first a plain copy of the user constants. Wherever a branch below
        ' is skipped (density not positive, or an unhandled type), that unconverted copy is what
        ' the solver gets.
        ReDim mvarCurveFitConstantSolver(NumCurveFitConsts)
        For i = 0 To NumCurveFitConsts - 1
            mvarCurveFitConstantSolver(i) = mvarCurveFitConstant(i)
        Next 'I
        ReDim mvarNPSHCurveFitConstantSolver(NumNPSHCurveFitConsts)
        For i = 0 To NumNPSHCurveFitConsts - 1
            mvarNPSHCurveFitConstantSolver(i) = mvarNPSHCurveFitConstant(i)
        Next 'I
        ReDim mvarEffCurveFitConstantSolver(NumEffCurveFitConsts)
        For i = 0 To NumEffCurveFitConsts - 1
            mvarEffCurveFitConstantSolver(i) = mvarEffCurveFitConstant(i)
        Next 'I
        ' DeltaDensity comes from the pump's getDensity(0) and enters every flow-type-0 divisor,
        ' which is why those branches require it to be positive.
        DeltaDensity = JPump.getDensity(0)
        ' Example: if DeltaDensity times the CFS factor equals 2, constant 0 is only multiplied by
        ' the unit factors, constant 1 is also divided by 2, and constant 2 by 4.
        For i = 0 To NumCurveFitConsts - 1
            Select Case JPump.PressureType
                Case 0
                    Select Case JPump.FlowType
                        Case 0
                            'CURVE FIT IS IN TERMS OF HEAD HALL(FT)= A+BQ+CQ**2+...
                            'HALL(JPUMP.MAXGRAPHX(0,0) = A+B*(JPUMP.MAXGRAPHX(1,0))...
                            If DeltaDensity > 0.0# Then
                                ' PressureType 0 with FlowType 0 multiplies by GetHtoP and the
                                ' feet conversion of the pump's pressure units, and divides by
                                ' (DeltaDensity times the CFS factor)^i.
                                mvarCurveFitConstantSolver(i) = JPump.GetHtoP * Convert_To_Feet(JPump.PressureUnits) * CurveFitConstant(i) / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            ' FlowType 1 uses RefDensityRatio times the lbm/s factor as the flow
                            ' divisor and has no density guard.
                            mvarCurveFitConstantSolver(i) = JPump.GetHtoP * Convert_To_Feet(JPump.PressureUnits) * CurveFitConstant(i) / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                    End Select 'JPump.FlowType
                Case 1
                    Select Case JPump.FlowType
                        Case 0
                            'CURVE FIT IS IN TERMS OF HEAD HALL(FT)= A+BQ+CQ**2+...
                            'HALL(JPUMP.MAXGRAPHX(0,0) = A+B*(JPUMP.MAXGRAPHX(1,0))...
                            If DeltaDensity > 0.0# Then
                                ' PressureType 1 converts the constant with ConvertPressure from
                                ' the pump's pressure units and multiplies by RefDensityRatio
                                ' instead of using GetHtoP.
                                mvarCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * ConvertPressure(CurveFitConstant(i), JPump.PressureUnits, "", -1) / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            mvarCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * ConvertPressure(CurveFitConstant(i), JPump.PressureUnits, "", -1) / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                    End Select 'JPump.FlowType
                Case Else
            End Select 'JPump.PressureType
        Next 'I
        ' NPSH terms follow the same flow divisors as the main curve. Under PressureType 0 they
        ' are multiplied only by the feet conversion, without GetHtoP.
        For i = 0 To NumNPSHCurveFitConsts - 1
            Select Case JPump.PressureType
                Case 0
                    Select Case JPump.FlowType
                        Case 0
                            'CURVE FIT IS IN TERMS OF HEAD HALL(FT)= A+BQ+CQ**2+...
                            'HALL(JPUMP.MAXGRAPHX(0,0) = A+B*(JPUMP.MAXGRAPHX(1,0))...
                            If DeltaDensity > 0.0# Then
                                mvarNPSHCurveFitConstantSolver(i) = Convert_To_Feet(JPump.PressureUnits) * NPSHCurveFitConstant(i) / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            mvarNPSHCurveFitConstantSolver(i) = Convert_To_Feet(JPump.PressureUnits) * NPSHCurveFitConstant(i) / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                    End Select 'JPump.FlowType
                Case 1
                    Select Case JPump.FlowType
                        Case 0
                            'CURVE FIT IS IN TERMS OF HEAD HALL(FT)= A+BQ+CQ**2+...
                            'HALL(JPUMP.MAXGRAPHX(0,0) = A+B*(JPUMP.MAXGRAPHX(1,0))...
                            If DeltaDensity > 0.0# Then
                                ' Under PressureType 1 the converted NPSH constant is divided by
                                ' GetHtoP, whereas the main curve under PressureType 0 is
                                ' multiplied by it.
                                mvarNPSHCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * ConvertPressure(NPSHCurveFitConstant(i), JPump.PressureUnits, "", -1) / JPump.GetHtoP / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            If DeltaDensity > 0.0# Then
                                mvarNPSHCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * ConvertPressure(NPSHCurveFitConstant(i), JPump.PressureUnits, "", -1) / JPump.GetHtoP / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                            End If
                    End Select 'JPump.FlowType
                Case Else
            End Select 'JPump.PressureType
        Next 'I
        ' Efficiency terms are chosen by PowerType: type 1 uses RefDensityRatio and the Btu/s
        ' conversion of the pump's power units, type 0 uses Convert_To_Decimal, and any other type
        ' keeps the plain copy.
        For i = 0 To NumEffCurveFitConsts - 1
            Select Case JPump.PowerType
                Case 1
                    Select Case JPump.FlowType
                        Case 0
                            'CURVE FIT IS IN TERMS OF EFF() = A + BQ+CQ**2+...
                            'EFF() = A + B*(JPUMP.MAXGRAPHX(1,0))...
                            If DeltaDensity > 0.0# Then
                                mvarEffCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_Btu_p_s(JPump.PowerUnits) * EffCurveFitConstant(i) / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            mvarEffCurveFitConstantSolver(i) = JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_Btu_p_s(JPump.PowerUnits) * EffCurveFitConstant(i) / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                    End Select 'JPump.FlowType
                Case 0
                    Select Case JPump.FlowType
                        Case 0
                            If DeltaDensity > 0.0# Then
                                mvarEffCurveFitConstantSolver(i) = Convert_To_Decimal(JPump.PowerUnits) * EffCurveFitConstant(i) / (DeltaDensity * Convert_To_CFS(JPump.FlowUnits)) ^ i
                            End If
                        Case 1
                            mvarEffCurveFitConstantSolver(i) = Convert_To_Decimal(JPump.PowerUnits) * EffCurveFitConstant(i) / (JctObj(AbsIndex).RefDensityRatio(DeltaDensity) * Convert_To_lbm_s(JPump.FlowUnits)) ^ i
                    End Select 'JPump.FlowType
                Case Else
            End Select 'JPump.PowerType
        Next 'I
        JPump = Nothing

        Exit Sub
    End Sub

    ''' <summary>
    ''' Recomputes both cached data-exists flags from the current fit types, constants and raw data
    ''' set. ParseData calls it; callers that edit constants through the properties must call it
    ''' themselves.
    ''' </summary>
    Sub UpdateCheckForDataExist()
        mvarNPSHDataExists = CheckNPSHDataExists()
        mvarEfficiencyDataExists = CheckEfficiencyDataExists()

        Exit Sub
    End Sub
End Class
