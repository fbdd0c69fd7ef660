' Holds one solid material's data: temperature curve fits for density, specific heat, thermal
' conductivity and bulk modulus, the d50/d85 particle sizes with meters copies, mesh percentages,
' scalar parameters, user overrides and two CRawDataSet references. Accessors indexed by property
' code (0, 1, 2 or 7) forward to the per-property fields, and the Num...CurveFitConstants setters
' size the coefficient arrays. The GetXValue functions evaluate a fit at a temperature given in
' deg. C, and a usable override takes precedence for density and bulk modulus. BuildSolidsString
' and ParseSolidsString write and read one comma-separated field order, and CopyMeFrom copies
' another instance by passing data through them. The d50, d85 and d50d85Units setters keep the
' meters copies current through SetD50D85Units.
Option Compare Text

Imports System.Math

Friend Class CSolids
    ''' <summary>
    ''' BuildSolidsString does not write this field or SolidsReadOnly, so CopyMeFrom leaves the
    ''' target's values for both unchanged.
    ''' </summary>
    Public DBSourceNum As Integer
    Public SolidsReadOnly As Boolean            'True when solids from db.  False in psim proj
    ''' <summary>
    ''' Written as the second field of the serialized string and set to 3 by the constructor.
    ''' ParseSolidsString reads the incoming version into a local variable and does not change this
    ''' field.
    ''' </summary>
    Private mvarSolidsVersion As Integer
    Public SolidName As String
    Public SolidType As Integer

    ''' <summary>
    ''' Temperature units the fit polynomials expect. When UnitsExist rejects them, the GetXValue
    ''' functions skip the polynomial and return the constant term, after any override check.
    ''' </summary>
    Public CurveFitTemperatureUnits As String
    ''' <summary>
    ''' Only type 1 (polynomial) is evaluated and serialized with coefficients. Any other type
    ''' writes only the type and units, and GetDensityValue then returns 0 unless the override
    ''' branch or the constant-only branch applies.
    ''' </summary>
    Public DensityCurveFitType As Integer
    Public DensityUnits As String
    ''' <summary>
    ''' Valid coefficient indexes are 0 to this count minus 1. Readers check indexes against the
    ''' count, not against the array length.
    ''' </summary>
    Private mvarNumDensityCurveFitConstants As Integer
    Private mvarDensityConstant() As Single '0 to NumDensityCurveFitConstants

    Public SpecificHeatCurveFitType As Integer
    Public SpecificHeatUnits As String
    Private mvarNumSpecificHeatCurveFitConstants As Integer
    Private mvarSpecificHeatConstant() As Single '0 to NumSpecificHeatCurveFitConstants

    Public ThermalConductivityCurveFitType As Integer
    Public ThermalConductivityUnits As String
    Private mvarNumThermalConductivityCurveFitConstants As Integer
    Private mvarThermalConductivityConstant() As Single '0 to NumThermalConductivityCurveFitConstants

    Public BulkModulusCurveFitType As Integer
    Public BulkModulusUnits As String
    Private mvarNumBulkModulusCurveFitConstants As Integer
    Private mvarBulkModulusConstant() As Single '0 to NumBulkModulusCurveFitConstants

    ''' <summary>
    ''' Stored in d50d85Units. The meters fields below are derived from this value by SetD50D85Units
    ''' and are only read through properties.
    ''' </summary>
    Private mvarD50 As Single
    Private mvarD85 As Single
    Private mvarD50Meters As Single
    Private mvarD85Meters As Single
    Private mvarD50D85Units As String

    ''' <summary>
    ''' Set to 1 by the constructor. The serialized string carries it only for format version 2 and
    ''' above.
    ''' </summary>
    Public VoVs As Single

    ''' <summary>
    ''' Set to -1 by the constructor. Like MeshType and MExponent, it is read from the string only
    ''' for version 2 or later.
    ''' </summary>
    Public BETA As Single
    ''' <summary>
    ''' Only type 1 carries mesh points in the string. Types -1 and 0 write and read nothing after
    ''' the type value.
    ''' </summary>
    Public MeshType As Integer
    Public NumMeshPoints As Integer
    ''' <summary>
    ''' Used 1-based, from 1 to NumMeshPoints. Element 0 is allocated, but MeshPct never reads or
    ''' writes it.
    ''' </summary>
    Private mvarMeshPct() As Single

    Public MExponent As Single

    ''' <summary>
    ''' Treated as a flag: only 1 means mvarMRawData is serialized. BuildSolidsString and
    ''' ParseSolidsString reset any other value to 0.
    ''' </summary>
    Public MRawDataUsed As Integer
    Private mvarMRawData As CRawDataSet

    'New solids structure for build 7024.
    Private mvarNumRawDataSets As Integer 'Replaces "MRawDataUsed"
    ''' <summary>
    ''' Paired with mvarNumRawDataSets. CreateRawDataSet sets the count to 1, DestroyRawDataSet sets
    ''' it to 0, and BuildSolidsString writes a count of 0 whenever this reference is Nothing.
    ''' </summary>
    Private mvarRawDataSet As CRawDataSet 'Replaces "MRawData"

    'Solids Overrides
    Public OverrideDensityFlag As Integer
    ''' <summary>
    ''' The override fields exist only in memory. BuildSolidsString does not write them, so
    ''' CopyMeFrom leaves the target's overrides as they were.
    ''' </summary>
    Public OverrideDensityValue As Single
    Public OverrideDensityUnits As String
    ''' <summary>
    ''' Any nonzero value makes the d50 setter rescale incoming values from OverrideD50Units into
    ''' d50d85Units, but only when both unit names pass UnitsExist.
    ''' </summary>
    Public OverrideD50 As Integer
    Public OverrideD50Units As String
    Public OverrideD85 As Integer
    Public OverrideD85Units As String
    Public OverrideBulkModulusFlag As Integer
    Public OverrideBulkModulusValue As Single
    Public OverrideBulkModulusUnits As String
    Public OverrideVoVs As Integer
    Public OverrideMExponent As Integer

    Private LoadFlag As Boolean

    ''' <summary>
    ''' Copies by serializing the other solid and parsing the result into this one, so only fields
    ''' that BuildSolidsString writes are copied. d50 and d85 are assigned through their setters
    ''' during parsing, so this object's own D50/D85 overrides are applied to the copied sizes.
    ''' </summary>
    Public Sub CopyMeFrom(ByRef OtherSolidObj As CSolids)
        ' With EXE_Mode set, a runtime error during the copy is skipped and execution resumes at
        ' the next statement, which can leave this object partly updated.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim DataString As String
        Dim IPos As Integer
        DataString = OtherSolidObj.BuildSolidsString
        ' IPos is passed ByRef as the read cursor, and ParseSolidsString and its helpers advance
        ' it field by field.
        IPos = 1
        Call ParseSolidsString(DataString, IPos)
    End Sub



    ''' <summary>
    ''' Default property, so solid(0) reads the density units. Codes are 0 density, 1 specific heat,
    ''' 2 thermal conductivity and 7 bulk modulus. Any other code reads as Nothing and is ignored on
    ''' write.
    ''' </summary>
    Default Public Property PropertyUnits(ByVal PropertyType As Integer) As String
        Get
            Select Case PropertyType
                Case 0
                    PropertyUnits = DensityUnits
                Case 1
                    PropertyUnits = SpecificHeatUnits
                Case 2
                    PropertyUnits = ThermalConductivityUnits
                Case 7
                    PropertyUnits = BulkModulusUnits
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case PropertyType
                Case 0
                    DensityUnits = Value
                Case 1
                    SpecificHeatUnits = Value
                Case 2
                    ThermalConductivityUnits = Value
                Case 7
                    BulkModulusUnits = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Uses the same property codes as PropertyUnits. An unknown code reads as 0, and writes to it
    ''' are dropped.
    ''' </summary>
    Public Property CurveFitType(ByVal PropertyType As Integer) As Integer
        Get
            Select Case PropertyType
                Case 0
                    CurveFitType = DensityCurveFitType
                Case 1
                    CurveFitType = SpecificHeatCurveFitType
                Case 2
                    CurveFitType = ThermalConductivityCurveFitType
                Case 7
                    CurveFitType = BulkModulusCurveFitType
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case PropertyType
                Case 0
                    DensityCurveFitType = Value
                Case 1
                    SpecificHeatCurveFitType = Value
                Case 2
                    ThermalConductivityCurveFitType = Value
                Case 7
                    BulkModulusCurveFitType = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The setter goes through the per-property Num...CurveFitConstants properties rather than the
    ''' backing fields, so the coefficient arrays are resized along with the count.
    ''' </summary>
    Public Property NumCurveFitConsts(ByVal PropertyType As Integer) As Integer
        Get
            Select Case PropertyType
                Case 0
                    NumCurveFitConsts = mvarNumDensityCurveFitConstants
                Case 1
                    NumCurveFitConsts = mvarNumSpecificHeatCurveFitConstants
                Case 2
                    NumCurveFitConsts = mvarNumThermalConductivityCurveFitConstants
                Case 7
                    NumCurveFitConsts = mvarNumBulkModulusCurveFitConstants
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case PropertyType
                Case 0
                    NumDensityCurveFitConstants = Value
                Case 1
                    NumSpecificHeatCurveFitConstants = Value
                Case 2
                    NumThermalConductivityCurveFitConstants = Value
                Case 7
                    NumBulkModulusCurveFitConstants = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Index is 0-based and is checked against the current count. Reads outside 0 to count-1 return
    ''' 0, and writes there are discarded instead of touching the spare last slot.
    ''' </summary>
    Public Property CurveFitConstant(ByVal PropertyType As Integer, _
                                     ByVal Index As Integer) As Single
        Get
            ' Under EXE_Mode, a failed array access in this getter is resumed past, and the
            ' property returns its default of 0.
            If EXE_Mode Then
                On Error Resume Next
            End If
            Select Case PropertyType
                Case 0
                    If Index >= 0 And Index < mvarNumDensityCurveFitConstants Then
                        CurveFitConstant = mvarDensityConstant(Index)
                    End If
                Case 1
                    If Index >= 0 And Index < mvarNumSpecificHeatCurveFitConstants Then
                        CurveFitConstant = mvarSpecificHeatConstant(Index)
                    End If
                Case 2
                    If Index >= 0 And Index < mvarNumThermalConductivityCurveFitConstants Then
                        CurveFitConstant = mvarThermalConductivityConstant(Index)
                    End If
                Case 7
                    If Index >= 0 And Index < mvarNumBulkModulusCurveFitConstants Then
                        CurveFitConstant = mvarBulkModulusConstant(Index)
                    End If
            End Select
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If
            Select Case PropertyType
                Case 0
                    If Index >= 0 And Index < mvarNumDensityCurveFitConstants Then
                        mvarDensityConstant(Index) = Value
                    End If
                Case 1
                    If Index >= 0 And Index < mvarNumSpecificHeatCurveFitConstants Then
                        mvarSpecificHeatConstant(Index) = Value
                    End If
                Case 2
                    If Index >= 0 And Index < mvarNumThermalConductivityCurveFitConstants Then
                        mvarThermalConductivityConstant(Index) = Value
                    End If
                Case 7
                    If Index >= 0 And Index < mvarNumBulkModulusCurveFitConstants Then
                        mvarBulkModulusConstant(Index) = Value
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The getter creates an empty set on first read, so it never returns Nothing, and it leaves
    ''' that object in place afterwards. MRawDataUsed, not this reference, decides whether the set
    ''' is serialized.
    ''' </summary>
    Public Property MRawData() As CRawDataSet
        Get
            If (mvarMRawData Is Nothing) Then
                mvarMRawData = New CRawDataSet
            End If

            MRawData = mvarMRawData
        End Get
        Set(ByVal Value As CRawDataSet)

            mvarMRawData = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter does nothing when the value is unchanged. Otherwise it stores the value, applies
    ''' any override rescale, and then refreshes the meters copies.
    ''' </summary>
    Public Property d50() As Single
        Get
            d50 = mvarD50
        End Get
        Set(ByVal Value As Single)
            If (mvarD50 = Value) Then Exit Property

            mvarD50 = Value
            ' Rescale example: if Convert_To_Feet returns 0.5 for the override units and
            ' Convert_From_Feet returns 12 for d50d85Units, an incoming 2 is stored as 2 × 0.5 ×
            ' 12 = 12.
            If (OverrideD50 <> 0 AndAlso (UnitsExist(OverrideD50Units) And UnitsExist(d50d85Units) = True)) Then
                'Overriding converted D50 has been forced.  Change the value.
                mvarD50 = mvarD50 * Convert_To_Feet(OverrideD50Units) * Convert_From_Feet(d50d85Units)
            End If
            SetD50D85Units()
        End Set
    End Property

    ''' <summary>
    ''' Changing the units does not convert d50 or d85. Their numbers stay the same, and only the
    ''' meters copies are recomputed from them.
    ''' </summary>
    Public Property d50d85Units() As String
        Get
            d50d85Units = mvarD50D85Units
        End Get
        Set(ByVal Value As String)
            If mvarD50D85Units <> Value Then
                mvarD50D85Units = Value
                SetD50D85Units()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only as current as the last SetD50D85Units call, which runs from the d50, d85 and
    ''' d50d85Units setters.
    ''' </summary>
    Public ReadOnly Property d50Meters() As Single
        Get
            d50Meters = mvarD50Meters
        End Get
    End Property
    Public ReadOnly Property d85Meters() As Single
        Get
            d85Meters = mvarD85Meters
        End Get
    End Property

    ''' <summary>
    ''' Follows the same steps as d50: an unchanged value exits early, otherwise the value is
    ''' stored, the OverrideD85 rescale is applied, and the meters copies are refreshed.
    ''' </summary>
    Public Property d85() As Single
        Get
            d85 = mvarD85
        End Get
        Set(ByVal Value As Single)
            If (mvarD85 = Value) Then Exit Property
            mvarD85 = Value
            If (OverrideD85 <> 0 AndAlso (UnitsExist(OverrideD85Units) And UnitsExist(d50d85Units) = True)) Then
                'Overriding converted D85 has been forced.  Change the value.
                mvarD85 = mvarD85 * Convert_To_Feet(OverrideD85Units) * Convert_From_Feet(d50d85Units)
            End If
            SetD50D85Units()
        End Set
    End Property

    ''' <summary>
    ''' Valid indexes run 1 to NumMeshPoints. Index 0, or any index above the count, reads 0 and its
    ''' writes are dropped. Expects SetupMeshData to have sized the array for the current
    ''' NumMeshPoints.
    ''' </summary>
    Public Property MeshPct(ByVal Index As Integer) As Single
        Get
            If Index > 0 And Index <= NumMeshPoints Then
                MeshPct = mvarMeshPct(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If Index > 0 And Index <= NumMeshPoints Then
                mvarMeshPct(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Codes 0 to 2 report True, and 3, 4, 5 and 7 report False. Code 6 and any other unlisted code
    ''' also give False through the Boolean default.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsPolynomial(ByVal propertyIndex As Integer) As Boolean
        Get
            Select Case propertyIndex
                Case 0
                    PhysicalPropertyIsPolynomial = True
                Case 1
                    PhysicalPropertyIsPolynomial = True
                Case 2
                    PhysicalPropertyIsPolynomial = True
                Case 3
                    PhysicalPropertyIsPolynomial = False
                Case 4
                    PhysicalPropertyIsPolynomial = False
                Case 5
                    PhysicalPropertyIsPolynomial = False
                Case 7
                    PhysicalPropertyIsPolynomial = False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Codes 0 to 5 report True. Code 7 and any unlisted code report False.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsUsed(ByVal propertyIndex As Integer) As Boolean
        Get
            Select Case propertyIndex
                Case 0
                    PhysicalPropertyIsUsed = True
                Case 1
                    PhysicalPropertyIsUsed = True
                Case 2
                    PhysicalPropertyIsUsed = True
                Case 3
                    PhysicalPropertyIsUsed = True
                Case 4
                    PhysicalPropertyIsUsed = True
                Case 5
                    PhysicalPropertyIsUsed = True
                Case 7
                    PhysicalPropertyIsUsed = False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' ReDim Preserve keeps existing coefficients across a resize, and the upper bound equals the
    ''' count, so a count of 3 gives elements 0 to 3. A zero or negative value stores 0 and keeps a
    ''' two-element array, so element 0 stays readable for the constant-only branch of
    ''' GetDensityValue.
    ''' </summary>
    Public Property NumDensityCurveFitConstants() As Integer
        Get
            NumDensityCurveFitConstants = mvarNumDensityCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If (Value > 0) Then
                mvarNumDensityCurveFitConstants = Value
                ReDim Preserve mvarDensityConstant(mvarNumDensityCurveFitConstants)
            Else
                mvarNumDensityCurveFitConstants = 0
                ReDim Preserve mvarDensityConstant(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same sizing rules as NumDensityCurveFitConstants. The constant-only branch of
    ''' GetSpecificHeatValue reads element 0 of this array.
    ''' </summary>
    Public Property NumSpecificHeatCurveFitConstants() As Integer
        Get
            NumSpecificHeatCurveFitConstants = mvarNumSpecificHeatCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If (Value > 0) Then
                mvarNumSpecificHeatCurveFitConstants = Value
                ReDim Preserve mvarSpecificHeatConstant(mvarNumSpecificHeatCurveFitConstants)
            Else
                mvarNumSpecificHeatCurveFitConstants = 0
                ReDim Preserve mvarSpecificHeatConstant(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same sizing rules as NumDensityCurveFitConstants, applied to the thermal conductivity
    ''' coefficients.
    ''' </summary>
    Public Property NumThermalConductivityCurveFitConstants() As Integer
        Get
            NumThermalConductivityCurveFitConstants = mvarNumThermalConductivityCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If (Value > 0) Then
                mvarNumThermalConductivityCurveFitConstants = Value
                ReDim Preserve mvarThermalConductivityConstant(mvarNumThermalConductivityCurveFitConstants)
            Else
                mvarNumThermalConductivityCurveFitConstants = 0
                ReDim Preserve mvarThermalConductivityConstant(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same sizing rules as NumDensityCurveFitConstants. ParseSolidsString also sets this to 0 for
    ''' strings below version 3.
    ''' </summary>
    Public Property NumBulkModulusCurveFitConstants() As Integer
        Get
            NumBulkModulusCurveFitConstants = mvarNumBulkModulusCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If (Value > 0) Then
                mvarNumBulkModulusCurveFitConstants = Value
                ReDim Preserve mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)
            Else
                mvarNumBulkModulusCurveFitConstants = 0
                ReDim Preserve mvarBulkModulusConstant(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads outside 0 to count-1 return 0 explicitly, and writes there are ignored. Set
    ''' NumDensityCurveFitConstants before storing coefficients.
    ''' </summary>
    Public Property DensityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumDensityCurveFitConstants Then
                DensityConstant = mvarDensityConstant(Index)
            Else
                DensityConstant = 0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumDensityCurveFitConstants Then
                mvarDensityConstant(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreateRawDataSet and DestroyRawDataSet leave this at 1 or 0, but ParseSolidsString stores
    ''' whatever positive count it reads.
    ''' </summary>
    Public ReadOnly Property NumRawDataSets As Integer
        Get
            NumRawDataSets = mvarNumRawDataSets
        End Get
    End Property

    ''' <summary>
    ''' Unlike MRawData, this getter does not create an object, so it returns Nothing when no set
    ''' exists. Assigning through this property does not update NumRawDataSets.
    ''' </summary>
    Public Property RawDataSet As CRawDataSet
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            RawDataSet = mvarRawDataSet
        End Get
        Set(ByVal Value As CRawDataSet)
            If EXE_Mode Then
                On Error Resume Next
            End If
            mvarRawDataSet = Value
        End Set
    End Property

    Public Property ThermalConductivityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
                ThermalConductivityConstant = mvarThermalConductivityConstant(Index)
            Else
                ThermalConductivityConstant = 0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
                mvarThermalConductivityConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property SpecificHeatConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
                SpecificHeatConstant = mvarSpecificHeatConstant(Index)
            Else
                SpecificHeatConstant = 0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
                mvarSpecificHeatConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property BulkModulusConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
                BulkModulusConstant = mvarBulkModulusConstant(Index)
            Else
                BulkModulusConstant = 0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
                mvarBulkModulusConstant(Index) = Value
            End If
        End Set
    End Property

    Public ReadOnly Property SolidsVersion() As Integer
        Get
            SolidsVersion = mvarSolidsVersion
        End Get
    End Property

    ''' <summary>
    ''' Maps property codes 0, 1, 2 and 7 to columns 1 to 4, and any other code returns 0. The
    ''' parameter is ByRef but is not modified.
    ''' </summary>
    Public Function InterpolatedColumn(ByRef propertyIndex As Integer) As Integer
        Select Case propertyIndex
            Case 0
                InterpolatedColumn = 1
            Case 1
                InterpolatedColumn = 2
            Case 2
                InterpolatedColumn = 3
            Case 7
                InterpolatedColumn = 4
        End Select
    End Function

    ''' <summary>
    ''' Replaces any existing set with a new CRawDataSet filled through its own CopyMeFrom from the
    ''' argument, rather than keeping the caller's reference, and sets the count to 1.
    ''' </summary>
    Public Sub CreateRawDataSet(ByRef LocalRawDataObj As CRawDataSet)
        mvarRawDataSet = Nothing
        mvarRawDataSet = New CRawDataSet
        Call mvarRawDataSet.CopyMeFrom(LocalRawDataObj)
        mvarNumRawDataSets = 1
    End Sub

    Public Sub DestroyRawDataSet()
        mvarRawDataSet = Nothing
        mvarNumRawDataSets = 0
    End Sub

    ''' <summary>
    ''' Clears the flag as well as the reference, so BuildSolidsString writes a 0 flag. A later read
    ''' of MRawData creates a fresh empty set.
    ''' </summary>
    Public Sub ClearMRawData()
        MRawDataUsed = 0
        mvarMRawData = Nothing
    End Sub

    ''' <summary>
    ''' ReDim without Preserve discards any earlier percentages. The upper bound NumPoints suits
    ''' 1-based use. A zero or negative count still allocates a two-element array, and NumMeshPoints
    ''' takes the argument as given.
    ''' </summary>
    Public Sub SetupMeshData(ByRef NumPoints As Integer)
        NumMeshPoints = NumPoints
        If NumPoints > 0 Then
            ReDim mvarMeshPct(NumPoints)
        Else
            ReDim mvarMeshPct(1)
        End If
    End Sub

    ''' <summary>
    ''' Returns a unit-family code per property. Codes 3 and 4 share 0, code 5 gives -1, and any
    ''' unlisted code also returns 0.
    ''' </summary>
    Public Function PhysicalPropertyUnitFamily(ByRef propertyIndex As Integer) As Integer
        Select Case propertyIndex
            Case 0
                PhysicalPropertyUnitFamily = 8
            Case 1
                PhysicalPropertyUnitFamily = 16
            Case 2
                PhysicalPropertyUnitFamily = 15
            Case 3, 4
                PhysicalPropertyUnitFamily = 0
            Case 5
                PhysicalPropertyUnitFamily = -1
            Case 7
                PhysicalPropertyUnitFamily = 12
        End Select
    End Function

    ''' <summary>
    ''' A usable override wins first. Next comes the constant term, when there is exactly one
    ''' coefficient or the curve-fit temperature units are unknown. Otherwise the polynomial is
    ''' evaluated: with constants 1000 and -0.5 at a converted temperature of 20, the result is 1000
    ''' + (-0.5 × 20) = 990.
    ''' </summary>
    Public Function GetDensityValue(ByVal Temperature As Single) As Single
        'This function returns Density found from the curve fit
        'expression.  RawData values aren't used here.
        Dim i As Integer
        Dim Dummy As Single
        Dim myTemperature As Single

        ' Any nonzero flag counts, because the Integer flag is combined bitwise with the two
        ' Boolean tests, and each True is -1.
        If (OverrideDensityFlag And (OverrideDensityValue > 0) And UnitsExist(OverrideDensityUnits)) Then
            Dummy = OverrideDensityValue
            ' Parsed as (OverrideDensityUnits = DensityUnits) = False, so conversion runs only
            ' when the unit names differ, compared case-insensitively under Option Compare Text.
            ' The value goes through Convert_To_lbm_ft3 from the override units and then
            ' Convert_From_lbm_ft3 into DensityUnits.
            If (OverrideDensityUnits = DensityUnits = False) Then
                'Get the Conversion  factor
                Dummy = Dummy * Convert_To_lbm_ft3(OverrideDensityUnits) * Convert_From_lbm_ft3(DensityUnits)
            End If
        ElseIf (mvarNumDensityCurveFitConstants = 1 Or UnitsExist(CurveFitTemperatureUnits) = False) Then
            Dummy = mvarDensityConstant(0)
        Else
            myTemperature = Temperature
            ' The argument is treated as deg. C. It is converted with ConvertTemperature only when
            ' the fit uses other units, and the name check ignores case.
            If (CurveFitTemperatureUnits = "deg. C") = False Then
                myTemperature = ConvertTemperature(myTemperature, "deg. C", CurveFitTemperatureUnits)
            End If

            ' Only type 1 is evaluated. Any other fit type leaves Dummy at 0, and so does a count
            ' of 0 under type 1.
            Select Case DensityCurveFitType
                Case 1      'Polynomial
                    Dummy = 0
                    For i = 0 To mvarNumDensityCurveFitConstants - 1
                        ' ^ works in Double, and 0 ^ 0 gives 1, so at a temperature of 0 the
                        ' constant term still counts. Each sum is narrowed back to Single on
                        ' assignment.
                        Dummy = Dummy + mvarDensityConstant(i) * myTemperature ^ i
                    Next
            End Select
        End If

        GetDensityValue = Dummy
    End Function

    ''' <summary>
    ''' Takes the same steps as GetDensityValue, but with no override branch. Temperature is ByRef
    ''' but only copied into myTemperature, so the caller's value is not changed.
    ''' </summary>
    Public Function GetSpecificHeatValue(ByRef Temperature As Single) As Single
        'This function returns SpecificHeat found from the curve fit
        'expression.  RawData values aren't used here.
        Dim i As Integer
        Dim Dummy As Single
        Dim myTemperature As Single

        If (mvarNumSpecificHeatCurveFitConstants = 1 Or UnitsExist(CurveFitTemperatureUnits) = False) Then
            Dummy = mvarSpecificHeatConstant(0)
        Else
            myTemperature = Temperature
            If (CurveFitTemperatureUnits = "deg. C") = False Then
                myTemperature = ConvertTemperature(myTemperature, "deg. C", CurveFitTemperatureUnits)
            End If

            Select Case SpecificHeatCurveFitType
                Case 1      'Polynomial
                    Dummy = 0
                    For i = 0 To mvarNumSpecificHeatCurveFitConstants - 1
                        Dummy = Dummy + mvarSpecificHeatConstant(i) * myTemperature ^ i
                    Next
            End Select
        End If
        GetSpecificHeatValue = Dummy
    End Function

    ''' <summary>
    ''' Takes the same steps as GetSpecificHeatValue, using the thermal conductivity coefficients
    ''' and fit type.
    ''' </summary>
    Public Function GetThermalConductivityValue(ByRef Temperature As Single) As Single
        'This function returns ThermalConductivity found from the curve fit
        'expression.  RawData values aren't used here.
        Dim i As Integer
        Dim Dummy As Single
        Dim myTemperature As Single

        If (mvarNumThermalConductivityCurveFitConstants = 1 Or UnitsExist(CurveFitTemperatureUnits) = False) Then
            Dummy = mvarThermalConductivityConstant(0)
        Else
            myTemperature = Temperature
            If (CurveFitTemperatureUnits = "deg. C") = False Then
                myTemperature = ConvertTemperature(myTemperature, "deg. C", CurveFitTemperatureUnits)
            End If

            Select Case ThermalConductivityCurveFitType
                Case 1      'Polynomial
                    Dummy = 0
                    For i = 0 To mvarNumThermalConductivityCurveFitConstants - 1
                        Dummy = Dummy + mvarThermalConductivityConstant(i) * myTemperature ^ i
                    Next
            End Select
        End If

        GetThermalConductivityValue = Dummy
    End Function

    ''' <summary>
    ''' Mirrors GetDensityValue, converting the override through Convert_To_psid and
    ''' Convert_From_psid into BulkModulusUnits.
    ''' </summary>
    Public Function GetBulkModulusValue(ByRef Temperature As Single) As Single
        'This function returns Bulk Modulus found from the curve fit
        'expression.  RawData values aren't used here.
        Dim i As Integer
        Dim Dummy As Single
        Dim myTemperature As Single

        If (OverrideBulkModulusFlag And (OverrideBulkModulusValue > 0) And UnitsExist(OverrideBulkModulusUnits)) Then
            Dummy = OverrideBulkModulusValue
            If (OverrideBulkModulusUnits = BulkModulusUnits = False) Then
                'Get the Conversion  factor
                Dummy = Dummy * Convert_To_psid(OverrideBulkModulusUnits) * Convert_From_psid(BulkModulusUnits)
            End If
        ElseIf (mvarNumBulkModulusCurveFitConstants = 1 Or UnitsExist(CurveFitTemperatureUnits) = False) Then
            Dummy = mvarBulkModulusConstant(0)
        Else
            myTemperature = Temperature
            If (CurveFitTemperatureUnits = "deg. C") = False Then
                myTemperature = ConvertTemperature(myTemperature, "deg. C", CurveFitTemperatureUnits)
            End If

            Select Case BulkModulusCurveFitType
                Case 1      'Polynomial
                    Dummy = 0
                    For i = 0 To mvarNumBulkModulusCurveFitConstants - 1
                        Dummy = Dummy + mvarBulkModulusConstant(i) * myTemperature ^ i
                    Next
            End Select
        End If

        GetBulkModulusValue = Dummy
    End Function

    ''' <summary>
    ''' Field order: name, version, solid type and temperature units come first. Then come the
    ''' density, specific heat and thermal conductivity blocks (type, units, and for type 1 a count
    ''' plus coefficients), followed by size data, mesh, MExponent, the legacy raw data flag and
    ''' set, and the raw data set count and set. The bulk modulus block is last. ParseSolidsString
    ''' must read fields in exactly this order.
    ''' </summary>
    Public Function BuildSolidsString() As String
        Dim i As Integer
        Dim DataString As String

        DataString = SolidName
        ' Writes mvarSolidsVersion, which the parser uses to decide which later blocks are
        ' present.
        DataString = DataString & "," & CDecimalWrite(ToSTR(mvarSolidsVersion))
        DataString = DataString & "," & CDecimalWrite(ToSTR(SolidType))

        DataString = DataString & "," & CurveFitTemperatureUnits

        DataString = DataString & "," & CDecimalWrite(ToSTR(DensityCurveFitType))
        DataString = DataString & "," & DensityUnits
        Select Case DensityCurveFitType
            Case 1  'Polynomial
                DataString = DataString & "," & CDecimalWrite(ToSTR(NumDensityCurveFitConstants))
                For i = 0 To NumDensityCurveFitConstants - 1
                    DataString = DataString & "," & CDecimalWrite(ToSTR(mvarDensityConstant(i)))
                Next
        End Select

        DataString = DataString & "," & CDecimalWrite(ToSTR(SpecificHeatCurveFitType))
        DataString = DataString & "," & SpecificHeatUnits
        Select Case SpecificHeatCurveFitType
            Case 1  'Polynomial
                DataString = DataString & "," & CDecimalWrite(ToSTR(NumSpecificHeatCurveFitConstants))
                For i = 0 To NumSpecificHeatCurveFitConstants - 1
                    DataString = DataString & "," & CDecimalWrite(ToSTR(mvarSpecificHeatConstant(i)))
                Next
        End Select

        DataString = DataString & "," & CDecimalWrite(ToSTR(ThermalConductivityCurveFitType))
        DataString = DataString & "," & ThermalConductivityUnits
        Select Case ThermalConductivityCurveFitType
            Case 1  'Polynomial
                DataString = DataString & "," & CDecimalWrite(ToSTR(NumThermalConductivityCurveFitConstants))
                For i = 0 To NumThermalConductivityCurveFitConstants - 1
                    DataString = DataString & "," & CDecimalWrite(ToSTR(mvarThermalConductivityConstant(i)))
                Next
        End Select

        DataString = DataString & "," & mvarD50D85Units
        ' Writes the stored d50 and d85 in d50d85Units, not the meters copies. The units come
        ' first so the parser sets them before the sizes.
        DataString = DataString & "," & CDecimalWrite(ToSTR(mvarD50))
        DataString = DataString & "," & CDecimalWrite(ToSTR(mvarD85))
        DataString = DataString & "," & CDecimalWrite(ToSTR(VoVs))
        DataString = DataString & "," & CDecimalWrite(ToSTR(BETA))
        DataString = DataString & "," & CDecimalWrite(ToSTR(MeshType))
        ' Types -1 and 0 write nothing more. Only type 1 writes a count followed by percentages 1
        ' to NumMeshPoints.
        Select Case MeshType
            Case -1
            Case 0
            Case 1
                DataString = DataString & "," & CDecimalWrite(ToSTR(NumMeshPoints))
                For i = 1 To NumMeshPoints
                    DataString = DataString & "," & CDecimalWrite(ToSTR(mvarMeshPct(i)))
                Next
        End Select
        DataString = DataString & "," & CDecimalWrite(ToSTR(MExponent))

        ' Any MRawDataUsed other than 1 is reset to 0 here, so building the string also normalizes
        ' that field.
        If (Me.MRawDataUsed = 1) Then
            DataString = DataString & "," & CDecimalWrite(ToSTR(MRawDataUsed))
            DataString = DataString & "," & mvarMRawData.BuildDataSetData(True)
        Else
            MRawDataUsed = 0
            DataString = DataString & "," & CDecimalWrite(ToSTR(MRawDataUsed))
        End If

        'Multiple RawData sets
        If mvarRawDataSet Is Nothing Then mvarNumRawDataSets = 0
        ' The count was just forced to 0 if no set object exists, so a written count above 0 is
        ' always followed by set data.
        DataString = DataString & "," & CDecimalWrite(ToSTR(mvarNumRawDataSets))
        If (mvarNumRawDataSets > 0) Then
            DataString = DataString & "," & mvarRawDataSet.BuildDataSetData(True)
        End If

        ' Bulk modulus comes last, and the parser reads it only for version 3 or later.
        DataString = DataString & "," & CDecimalWrite(ToSTR(BulkModulusCurveFitType))
        DataString = DataString & "," & BulkModulusUnits
        Select Case BulkModulusCurveFitType
            Case 1  'Polynomial
                DataString = DataString & "," & CDecimalWrite(ToSTR(NumBulkModulusCurveFitConstants))
                For i = 0 To NumBulkModulusCurveFitConstants - 1
                    DataString = DataString & "," & CDecimalWrite(ToSTR(mvarBulkModulusConstant(i)))
                Next
        End Select

        BuildSolidsString = DataString
    End Function

    ''' <summary>
    ''' Reads fields from DataString starting at IPos and leaves IPos after the last field consumed,
    ''' so a caller can keep parsing later data from the same string. ErrNum is overwritten by each
    ''' read and is only checked after the raw data set count.
    ''' </summary>
    Public Sub ParseSolidsString(ByRef DataString As String, _
                                 ByRef IPos As Integer)
        Dim i As Integer
        Dim ErrNum As Integer
        Dim Dummy As Single
        Dim Dummy1 As Integer
        Dim LineVersion As Integer
        Dim Sep As Integer = sepTypeEnum.sepComma

        GetStringData(DataString, IPos, Sep, SolidName, ErrNum, True)
        ' The incoming version stays in this local, and parsing does not change mvarSolidsVersion.
        GetIntegerData(DataString, IPos, Sep, LineVersion, ErrNum)
        GetIntegerData(DataString, IPos, Sep, SolidType, ErrNum)
        GetStringData(DataString, IPos, Sep, CurveFitTemperatureUnits, ErrNum, True)

        GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
        DensityCurveFitType = Dummy1
        GetStringData(DataString, IPos, Sep, DensityUnits, ErrNum, True)
        Select Case DensityCurveFitType
            Case 1  'Polynomial
                GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
                NumDensityCurveFitConstants = Dummy1
                ' This ReDim replaces the array the count setter just sized, again with an upper
                ' bound equal to the count, before the coefficients are read into it.
                ReDim mvarDensityConstant(Me.NumDensityCurveFitConstants)
                For i = 0 To NumDensityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, Sep, mvarDensityConstant(i), ErrNum)
                Next
        End Select

        GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
        SpecificHeatCurveFitType = Dummy1
        GetStringData(DataString, IPos, Sep, SpecificHeatUnits, ErrNum, True)
        Select Case SpecificHeatCurveFitType
            Case 1  'Polynomial
                GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
                NumSpecificHeatCurveFitConstants = Dummy1
                ReDim mvarSpecificHeatConstant(Me.NumSpecificHeatCurveFitConstants)
                For i = 0 To NumSpecificHeatCurveFitConstants - 1
                    GetSingleData(DataString, IPos, Sep, mvarSpecificHeatConstant(i), ErrNum)
                Next
        End Select

        GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
        ThermalConductivityCurveFitType = Dummy1
        GetStringData(DataString, IPos, Sep, ThermalConductivityUnits, ErrNum, True)
        Select Case ThermalConductivityCurveFitType
            Case 1  'Polynomial
                GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
                NumThermalConductivityCurveFitConstants = Dummy1
                ReDim mvarThermalConductivityConstant(Me.NumThermalConductivityCurveFitConstants)
                For i = 0 To NumThermalConductivityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, Sep, mvarThermalConductivityConstant(i), ErrNum)
                Next
        End Select

        ' Version 1 strings end after thermal conductivity, so size data, mesh, MExponent and raw
        ' data keep their current values.
        If (LineVersion >= 2) Then
            ' The units are written straight to the field before d50 and d85 are assigned, so
            ' those setters convert and compute the meters values with the new units.
            GetStringData(DataString, IPos, Sep, mvarD50D85Units, ErrNum, True)
            GetSingleData(DataString, IPos, Sep, Dummy, ErrNum)
            Me.d50 = Dummy
            GetSingleData(DataString, IPos, Sep, Dummy, ErrNum)
            Me.d85 = Dummy
            GetSingleData(DataString, IPos, Sep, VoVs, ErrNum)
        End If

        If (LineVersion >= 2) Then
            GetSingleData(DataString, IPos, Sep, BETA, ErrNum)
            GetIntegerData(DataString, IPos, Sep, MeshType, ErrNum)
            Select Case MeshType
                Case -1
                Case 0
                Case 1
                    GetIntegerData(DataString, IPos, Sep, NumMeshPoints, ErrNum)
                    ' SetupMeshData sizes the array from the count just read, and MeshPct then
                    ' accepts indexes 1 to that count.
                    Call SetupMeshData(NumMeshPoints)
                    For i = 1 To NumMeshPoints
                        GetSingleData(DataString, IPos, Sep, Dummy, ErrNum)
                        MeshPct(i) = Dummy
                    Next
            End Select
            GetSingleData(DataString, IPos, Sep, MExponent, ErrNum)
            GetIntegerData(DataString, IPos, Sep, MRawDataUsed, ErrNum)
            If (MRawDataUsed = 1) Then
                mvarMRawData = Nothing
                mvarMRawData = New CRawDataSet
                Call mvarMRawData.ParseDataSetData(DataString, IPos, True)
            Else
                MRawDataUsed = 0
                mvarMRawData = Nothing
            End If

            'Multiple RawData sets
            GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
            ' A read error on the count, or a count of 0 or less, drops any existing set.
            If (ErrNum = 0 And Dummy1 > 0) Then
                mvarNumRawDataSets = Dummy1
                mvarRawDataSet = Nothing
                mvarRawDataSet = New CRawDataSet
                Call mvarRawDataSet.ParseDataSetData(DataString, IPos, True)
            Else
                mvarNumRawDataSets = 0
                mvarRawDataSet = Nothing
            End If

        End If

        ' Version 3 adds the bulk modulus block. A type of -1 there means no units or constants
        ' follow, and the current bulk modulus settings stay.
        If (LineVersion >= 3) Then
            Call GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
            If (Dummy1 > -1) Then
                BulkModulusCurveFitType = Dummy1
                Call GetStringData(DataString, IPos, Sep, BulkModulusUnits, ErrNum, True)
                Select Case BulkModulusCurveFitType
                    Case 1  ' Polynomial
                        Call GetIntegerData(DataString, IPos, Sep, Dummy1, ErrNum)
                        NumBulkModulusCurveFitConstants = Dummy1
                        ReDim mvarBulkModulusConstant(NumBulkModulusCurveFitConstants)
                        For i = 0 To NumBulkModulusCurveFitConstants - 1
                            Call GetSingleData(DataString, IPos, _
                             Sep, mvarBulkModulusConstant(i), ErrNum)
                        Next
                End Select
            End If
        Else
            ' For versions below 3, one more numeric field is read and discarded, and the bulk
            ' modulus coefficient count is set to 0.
            Call GetSingleData(DataString, IPos, Sep, Dummy, ErrNum)
            Me.NumBulkModulusCurveFitConstants = 0
        End If

    End Sub

    ''' <summary>
    ''' The factor is Convert_To_Feet(units) × Convert_From_Feet("meters"), and unknown units give a
    ''' factor of 1, so the sizes are copied unchanged. For example, a combined factor of 0.01 turns
    ''' a d50 of 250 into 2.5.
    ''' </summary>
    Private Sub SetD50D85Units()
        Dim ConversionFactor As Single
        If (UnitsExist(mvarD50D85Units)) Then
            ConversionFactor = Convert_To_Feet(mvarD50D85Units)
            ConversionFactor = ConversionFactor * Convert_From_Feet("meters")
        Else
            ConversionFactor = 1
        End If
        mvarD50Meters = ConversionFactor * mvarD50
        mvarD85Meters = ConversionFactor * mvarD85
    End Sub

    ''' <summary>
    ''' Called from New. The d50 = 0 and d85 = 0 assignments hit the unchanged-value exit in their
    ''' setters, so SetD50D85Units does not run and the meters copies keep their default 0. The
    ''' coefficient arrays stay unallocated until a count setter or ParseSolidsString sizes them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarSolidsVersion = 3
        SolidType = 1
        CurveFitTemperatureUnits = "None"

        DensityCurveFitType = 1
        DensityUnits = "None"

        SpecificHeatCurveFitType = 1
        SpecificHeatUnits = "None"

        ThermalConductivityCurveFitType = 1
        ThermalConductivityUnits = "None"

        BulkModulusCurveFitType = 1
        BulkModulusUnits = "None"

        mvarD50D85Units = "None"
        d50 = 0
        d85 = 0
        VoVs = 1

        'Solids Overrides
        OverrideDensityFlag = 0
        OverrideDensityValue = 0
        OverrideDensityUnits = "None"
        OverrideD50 = False
        OverrideD50Units = "None"
        OverrideD85 = False
        OverrideD85Units = "None"
        OverrideBulkModulusFlag = 0
        OverrideBulkModulusValue = 0
        OverrideBulkModulusUnits = "None"
        OverrideVoVs = False

        BETA = -1
        MeshType = -1
        NumMeshPoints = 0
        ' Gives the mesh array its minimal two-element allocation for zero points.
        Call SetupMeshData(NumMeshPoints)

        MExponent = -1
        MRawDataUsed = 0
    End Sub

    Public Sub New()
        Call Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops both raw data references and, through DestroyRawDataSet, resets the set count to 0.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarMRawData = Nothing
        DestroyRawDataSet()
    End Sub

End Class
