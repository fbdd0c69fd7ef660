Option Compare Text

' A fluid of the model (SystemData.ProjectFluid) or of a fluid database (CustomFluidObj): a
' custom fluid's property curves (CCustomFluid) with the project's name, kind and mixture,
' non-settling slurry and Bayer liquor data.
Friend Class CFluid
    Inherits CCustomFluid

    ''' <summary>
    ''' FluidType is held as an Integer, so it can take values outside this enum, such as the -1
    ''' noted on the field.
    ''' </summary>
    Public Enum FluidTypeENum
        Liquid = 0
        LiquidGas = 1
    End Enum

    Public Enum IndependentVariableTypeEnum
        Temperature = 0
    End Enum

    Public Enum SolutionFluidTypeEnum
        notAssigned = -1
    End Enum

    Public Enum conctypeEnum
        conctypeMassFraction = 0
        conctypeVolFraction = 1
        conctypeGramsPerLiter = 2
        conctypeSolidsRatio = 3
    End Enum

    Public FluidNameAlias As String
    Public FluidType As Integer             ' -1 a database fluid set up by name
    Public IndependentVariableType As Integer
    Public CPMixtureNumber As Integer
    Public CPNumFluidsInMixture As Integer
    Public NumSolidsAdded As Integer
    ''' <summary>
    ''' This is created in New, so BuildData can write its block and ParseData can fill it without a
    ''' Nothing check.
    ''' </summary>
    Public NSLScaleData As CRawDataSet
    Public NSLScaleIDFeet As Single
    Public NSLScaleDataUsed As Integer
    Public RigidityCoefUnits As String
    Public YieldStressUnits As String
    Public BayerTA As Single
    Public BayerTC As Single
    Public BayerA As Single
    Public BayerCl As Single
    Public BayerSO4 As Single
    Public BayerTOC As Single
    ''' <summary>
    ''' These are the five coefficients, indices 0 to 4, of a quartic in temperature, with index 0
    ''' as the constant term. All start at zero, so GetRigidityCoefValue returns 0 until they are
    ''' set.
    ''' </summary>
    Private mvarRigidityCoefConstant(4) As Single
    Private mvarYieldStressConstant(4) As Single

    Public Sub New()
        MyBase.New()
        FluidNameAlias = ""
        RigidityCoefUnits = "None"
        YieldStressUnits = "None"
        NSLScaleData = New CRawDataSet
    End Sub

    ''' <summary>
    ''' The name is kept in the inherited CustomName, so this property and the base class's custom
    ''' name are one value.
    ''' </summary>
    Public Property FluidName() As String
        Get
            Return CustomName
        End Get
        Set(ByVal Value As String)
            CustomName = Value
        End Set
    End Property

    Public Property FluidReadOnly() As Boolean
        Get
            Return ReadOnly_Renamed
        End Get
        Set(ByVal Value As Boolean)
            ReadOnly_Renamed = Value
        End Set
    End Property

    ''' <summary>
    ''' An index outside 0 to 4 is ignored on set and reads back as 0. For example,
    ''' RigidityCoefConstant(5) = 3 changes nothing, and RigidityCoefConstant(5) then returns 0.
    ''' </summary>
    Public Property RigidityCoefConstant(ByVal Index As Integer) As Single
        Get
            If Index >= 0 And Index <= 4 Then Return mvarRigidityCoefConstant(Index)
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Index >= 0 And Index <= 4 Then mvarRigidityCoefConstant(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' This uses the same 0 to 4 bounds as RigidityCoefConstant: an index out of range reads 0 and
    ''' is not stored on set.
    ''' </summary>
    Public Property YieldStressConstant(ByVal Index As Integer) As Single
        Get
            If Index >= 0 And Index <= 4 Then Return mvarYieldStressConstant(Index)
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Index >= 0 And Index <= 4 Then mvarYieldStressConstant(Index) = Value
        End Set
    End Property

    ' The property curves at a temperature in the fluid's temperature units; the flag is kept
    ' for the callers that pass it.
    Public Overloads Function GetDensityValue(ByVal Temperature As Single, ByVal Flag As Boolean) As Single
        Return MyBase.GetDensityValue(Temperature)
    End Function

    Public Overloads Function GetViscosityValue(ByVal Temperature As Single, ByVal Flag As Boolean) As Single
        Return MyBase.GetViscosityValue(Temperature)
    End Function

    Public Overloads Function GetSpecificHeatValue(ByVal Temperature As Single, ByVal Flag As Boolean) As Single
        Return MyBase.GetSpecificHeatValue(Temperature)
    End Function

    Public Overloads Function GetThermalConductivityValue(ByVal Temperature As Single, ByVal Flag As Boolean) As Single
        Return MyBase.GetThermalConductivityValue(Temperature)
    End Function

    ''' <summary>
    ''' For example, with constants 2, 0.5, 0, 0, 0 and a temperature of 10, the value is 2 + 0.5 *
    ''' 10 = 7.
    ''' </summary>
    Public Function GetRigidityCoefValue(ByVal Temperature As Single) As Single
        Return Quartic(mvarRigidityCoefConstant, Temperature)
    End Function

    Public Function GetYieldStressValue(ByVal Temperature As Single) As Single
        Return Quartic(mvarYieldStressConstant, Temperature)
    End Function

    ''' <summary>
    ''' The sum is built in Double and only the result is rounded to Single. T ^ 0 is 1 even when T
    ''' is 0, so the constant term always counts. The array is only read here.
    ''' </summary>
    Private Shared Function Quartic(ByRef c() As Single, ByVal T As Single) As Single
        Dim Sum As Double = 0
        For i As Integer = 0 To 4
            Sum = Sum + c(i) * T ^ i
        Next i
        Return CSng(Sum)
    End Function

    ''' <summary>
    ''' Only the two mixture counters are reset; NumSolidsAdded and the other fields keep their
    ''' values.
    ''' </summary>
    Public Sub ClearAllMixtures()
        CPMixtureNumber = 0
        CPNumFluidsInMixture = 0
    End Sub

    ' The model file line: name, kind and independent variable, the alias, then the property
    ' data (this class's own and CCustomFluid.BuildData), so a model keeps its fluid as chosen;
    ' the flags are kept for the callers that pass them.
    Public Overloads Function BuildData(ByVal WithProperties As Boolean, ByVal WithAlias As Boolean) As String
        ' RemoveFluidComma keeps a comma inside the name from splitting the record, and ParseData
        ' restores it with AddFluidComma. The field order here must match the read order in
        ' ParseData exactly.
        Dim Str As String = RemoveFluidComma(FluidName, "", True) & "," & CDecimalWrite(ToSTR(FluidType)) & "," & CDecimalWrite(ToSTR(IndependentVariableType))
        Str = Str & "," & CDecimalWrite(ToSTR(CPMixtureNumber)) & "," & CDecimalWrite(ToSTR(CPNumFluidsInMixture)) & "," & CDecimalWrite(ToSTR(NumSolidsAdded))
        Str = Str & "," & RemoveFluidComma(FluidNameAlias, "", True)
        ' The scale data set writes its own block in the middle of the record, and
        ' ParseDataSetData reads it back from the same position.
        Str = Str & "," & CDecimalWrite(ToSTR(NSLScaleIDFeet)) & "," & CDecimalWrite(ToSTR(NSLScaleDataUsed)) & "," & NSLScaleData.BuildDataSetData(True)
        ' The six Bayer values go in the fixed order TA, TC, A, Cl, SO4, TOC, which is the order
        ' ParseData reads them.
        For Each v As Single In {BayerTA, BayerTC, BayerA, BayerCl, BayerSO4, BayerTOC}
            Str = Str & "," & CDecimalWrite(ToSTR(v))
        Next v
        Str = Str & "," & Trim(RigidityCoefUnits) & "," & Trim(YieldStressUnits)
        ' Rigidity and yield stress coefficients are interleaved in pairs, ten values in all, and
        ' ParseData reads them in the same pairs.
        For i As Integer = 0 To 4
            Str = Str & "," & CDecimalWrite(ToSTR(mvarRigidityCoefConstant(i))) & "," & CDecimalWrite(ToSTR(mvarYieldStressConstant(i)))
        Next i
        ' The base class data goes last, so ParseData can hand it the whole rest of the string.
        Str = Str & "," & MyBase.BuildData()
        Return Str
    End Function

    ' Reads the line BuildData writes; a shorter line (name and kind only) leaves the rest as it is.
    Public Overloads Sub ParseData(ByRef DataString As String, ByVal WithProperties As Boolean, ByVal WithAlias As Boolean)
        ' IPos is the 1-based character position in DataString, and each Get call moves it past
        ' the field it reads.
        Dim IPos As Integer = 1, ErrFlag As Integer
        Dim Str As String = ""
        Dim Sep As Integer = sepTypeEnum.SepTypeComma
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        FluidName = AddFluidComma(Str, True)
        Call GetIntegerData(DataString, IPos, Sep, FluidType, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, IndependentVariableType, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, CPMixtureNumber, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, CPNumFluidsInMixture, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, NumSolidsAdded, ErrFlag)
        If IPos > Len(DataString) Then Exit Sub
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        FluidNameAlias = AddFluidComma(Str, True)
        Call GetSingleData(DataString, IPos, Sep, NSLScaleIDFeet, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, NSLScaleDataUsed, ErrFlag)
        ' This must leave IPos just past the data set's block, because the Bayer fields are read
        ' from that position.
        NSLScaleData.ParseDataSetData(DataString, IPos, True)
        Call GetSingleData(DataString, IPos, Sep, BayerTA, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, BayerTC, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, BayerA, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, BayerCl, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, BayerSO4, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, BayerTOC, ErrFlag)
        Call GetStringData(DataString, IPos, Sep, RigidityCoefUnits, ErrFlag, True)
        Call GetStringData(DataString, IPos, Sep, YieldStressUnits, ErrFlag, True)
        For i As Integer = 0 To 4
            Call GetSingleData(DataString, IPos, Sep, mvarRigidityCoefConstant(i), ErrFlag)
            Call GetSingleData(DataString, IPos, Sep, mvarYieldStressConstant(i), ErrFlag)
        Next i
        ' Base class data is parsed only when characters remain. A line that ends after the
        ' coefficients leaves the inherited curve data unchanged.
        If IPos <= Len(DataString) Then MyBase.ParseData(Mid(DataString, IPos))
    End Sub

    ' A full copy, through the file line with all data; the flags keep the source's alias or
    ' read-only state when set.
    Public Sub CopyMeFromFluidData(ByRef Other As CFluid, Optional ByVal KeepAlias As Boolean = False, Optional ByVal KeepReadOnly As Boolean = False)
        ' With no source, nothing is changed.
        If Other Is Nothing Then Exit Sub
        ' These are saved before ParseData, because parsing the other fluid's line overwrites the
        ' alias.
        Dim OwnAlias As String = FluidNameAlias
        Dim OwnReadOnly As Boolean = FluidReadOnly
        ' The round trip through the record copies every field BuildData writes. DBSourceNum and
        ' the read-only state are then copied separately.
        ParseData(Other.BuildData(True, True), True, True)
        DBSourceNum = Other.DBSourceNum
        FluidReadOnly = Other.FluidReadOnly
        ' When KeepAlias is False, the alias becomes the source's; when it is True, the value
        ' saved before parsing is put back.
        If Not KeepAlias Then FluidNameAlias = Other.FluidNameAlias Else FluidNameAlias = OwnAlias
        ' This restores this object's own read-only state over the source's value, which was set
        ' just above.
        If KeepReadOnly Then FluidReadOnly = OwnReadOnly
    End Sub

End Class
