' Holds one user-defined fluid: unit names, temperature limits, five polynomial coefficients for
' each of five properties, equation names and reference enthalpy data. The record travels as one
' comma-separated line. BuildData writes it, ParseData reads it back, and SetUpCustomData finds
' the line whose first field matches CustomName in the database file chosen by DBSourceNum. All
' three must keep the same 43-field order. The Get...Value methods evaluate the stored
' coefficients as a fourth-degree polynomial in temperature. Option Compare Text makes every
' string comparison here case-insensitive, so "none" counts as "None" and fluid names match
' regardless of case.
Option Compare Text

Friend Class CCustomFluid
    'Public vars
    Public CustomName As String 'Custom Name
    ''' <summary>
    ''' Index into DatabaseObj that selects the file SetUpCustomData opens. CopyMeFrom copies it
    ''' along with the name.
    ''' </summary>
    Public DBSourceNum As Integer
    Public Duplicate As Boolean
    Public ReadOnly_Renamed As Boolean
    Public TemperatureUnits As String
    Public DensityUnits As String
    Public ViscosityUnits As String
    Public VaporPressureUnits As String
    Public SpecificHeatUnits As String
    Public ThermalConductivityUnits As String
    ''' <summary>
    ''' MaxTemp and MinTemp are stored, written and read back, but the Get...Value methods do not
    ''' use them to limit Temperature.
    ''' </summary>
    Public MaxTemp As Single
    Public MinTemp As Single
    ''' <summary>
    ''' Each coefficient array has bounds 0 to 4, giving five slots. Slot n multiplies Temperature^n
    ''' in the matching Get...Value method.
    ''' </summary>
    Private mvarDensityConstant(4) As Single
    Private mvarViscosityConstant(4) As Single
    Private mvarVaporPressureConstant(4) As Single
    Private mvarSpecificHeatConstant(4) As Single
    Private mvarThermalConductivityConstant(4) As Single
    Public DensityEquation As String
    Public ViscosityEquation As String
    Public VaporPressureEquation As String
    Public SpecificHeatEquation As String
    Public ThermalConductivityEquation As String
    Public FileName As String
    Public RefTemp As Single
    Public RefEnthalpy As Single
    Public RefEnthalpyUnits As String
    'public functions
    Public Function BuildData() As String
        ' Joins the fields with a comma and a space, in the fixed order that ParseData reads.
        ' Single values go through CDecimalWrite; text fields are appended as they stand. With
        ' default values the line begins "None, None, None".
        If EXE_Mode Then On Error Resume Next
        Dim nCount As Integer
        BuildData = ""
        BuildData = CustomName
        BuildData = BuildData & ", " & TemperatureUnits
        BuildData = BuildData & ", " & DensityUnits
        BuildData = BuildData & ", " & ViscosityUnits
        BuildData = BuildData & ", " & VaporPressureUnits
        BuildData = BuildData & ", " & SpecificHeatUnits
        BuildData = BuildData & ", " & ThermalConductivityUnits
        BuildData = BuildData & ", " & CDecimalWrite(MaxTemp)
        BuildData = BuildData & ", " & CDecimalWrite(MinTemp)
        ' Each property writes its coefficients 0 through 4 in turn, so the 25 coefficients sit
        ' between MinTemp and DensityEquation, density first.
        For nCount = 0 To 4
            BuildData = BuildData & ", " & CDecimalWrite(mvarDensityConstant(nCount))
        Next

        For nCount = 0 To 4
            BuildData = BuildData & ", " & CDecimalWrite(mvarViscosityConstant(nCount))
        Next

        For nCount = 0 To 4
            BuildData = BuildData & ", " & CDecimalWrite(mvarVaporPressureConstant(nCount))
        Next

        For nCount = 0 To 4
            BuildData = BuildData & ", " & CDecimalWrite(mvarSpecificHeatConstant(nCount))
        Next

        For nCount = 0 To 4
            BuildData = BuildData & ", " & CDecimalWrite(mvarThermalConductivityConstant(nCount))
        Next

        BuildData = BuildData & ", " & DensityEquation
        BuildData = BuildData & ", " & ViscosityEquation
        BuildData = BuildData & ", " & VaporPressureEquation
        BuildData = BuildData & ", " & SpecificHeatEquation
        BuildData = BuildData & ", " & ThermalConductivityEquation
        BuildData = BuildData & ", " & FileName
        BuildData = BuildData & ", " & CDecimalWrite(RefTemp)
        BuildData = BuildData & ", " & CDecimalWrite(RefEnthalpy)
        BuildData = BuildData & ", " & RefEnthalpyUnits
    End Function


    Public Sub CopyMeFrom(ByRef OtherFluidObj As CCustomFluid)
        ' Copies only the name, DBSourceNum and ReadOnly_Renamed. Units, coefficients, equations
        ' and reference data are left as they were. SetUpCustomData can fill them from the name
        ' and DBSourceNum.
        If EXE_Mode Then On Error Resume Next
        With OtherFluidObj
            CustomName = .CustomName
            DBSourceNum = .DBSourceNum
            ReadOnly_Renamed = .ReadOnly_Renamed
        End With
    End Sub

    ''' <summary>
    ''' This is the default property, so fluid(2) reads or sets density coefficient 2 without naming
    ''' DensityConstant.
    ''' </summary>
    Default Public Property DensityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            DensityConstant = 0
            ' Indexes outside 0 to 4 read as 0, and a write to them is ignored. For example,
            ' fluid(5) = 3 changes nothing.
            If Index >= 0 And Index <= 4 Then
                DensityConstant = mvarDensityConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index <= 4 Then
                mvarDensityConstant(Index) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Uses the same 0 to 4 guard as DensityConstant, but is not the default property, so it must
    ''' be named.
    ''' </summary>
    Public Property SpecificHeatConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            SpecificHeatConstant = 0
            If Index >= 0 And Index <= 4 Then
                SpecificHeatConstant = mvarSpecificHeatConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index <= 4 Then
                mvarSpecificHeatConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property ThermalConductivityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ThermalConductivityConstant = 0
            If Index >= 0 And Index <= 4 Then
                ThermalConductivityConstant = mvarThermalConductivityConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index <= 4 Then
                mvarThermalConductivityConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property VaporPressureConstant(ByVal Index As Integer) As Single
        Get

            If EXE_Mode Then On Error Resume Next
            VaporPressureConstant = 0
            If Index >= 0 And Index <= 4 Then
                VaporPressureConstant = mvarVaporPressureConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If Index >= 0 And Index <= 4 Then
                mvarVaporPressureConstant(Index) = Value
            End If
        End Set
    End Property

    Public Property ViscosityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ViscosityConstant = 0
            If Index >= 0 And Index <= 4 Then
                ViscosityConstant = mvarViscosityConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If Index >= 0 And Index <= 4 Then
                mvarViscosityConstant(Index) = Value
            End If
        End Set
    End Property
    Public Sub ParseData(ByRef DataString As String)
        ' pt starts at 1 and each Get...Data call moves it past the field it reads. The reads must
        ' therefore follow BuildData's order exactly. A field added to one method but not the
        ' other shifts every later value. IVal receives each call's status and is never checked.
        If EXE_Mode Then On Error Resume Next
        Dim IVal As Integer
        Dim pt As Integer
        Dim nCount As Integer
        pt = 1
        GetStringData(DataString, pt, sepComma, CustomName, IVal)
        GetStringData(DataString, pt, sepComma, TemperatureUnits, IVal)
        GetStringData(DataString, pt, sepComma, DensityUnits, IVal)
        GetStringData(DataString, pt, sepComma, ViscosityUnits, IVal)
        GetStringData(DataString, pt, sepComma, VaporPressureUnits, IVal)
        GetStringData(DataString, pt, sepComma, SpecificHeatUnits, IVal)
        GetStringData(DataString, pt, sepComma, ThermalConductivityUnits, IVal)
        GetSingleData(DataString, pt, sepComma, MaxTemp, IVal)
        GetSingleData(DataString, pt, sepComma, MinTemp, IVal)

        For nCount = 0 To 4
            GetSingleData(DataString, pt, sepComma, mvarDensityConstant(nCount), IVal)
        Next

        For nCount = 0 To 4
            GetSingleData(DataString, pt, sepComma, mvarViscosityConstant(nCount), IVal)
        Next

        For nCount = 0 To 4
            GetSingleData(DataString, pt, sepComma, mvarVaporPressureConstant(nCount), IVal)
        Next

        For nCount = 0 To 4
            GetSingleData(DataString, pt, sepComma, mvarSpecificHeatConstant(nCount), IVal)
        Next

        For nCount = 0 To 4
            GetSingleData(DataString, pt, sepComma, mvarThermalConductivityConstant(nCount), IVal)
        Next

        GetStringData(DataString, pt, sepComma, DensityEquation, IVal)
        GetStringData(DataString, pt, sepComma, ViscosityEquation, IVal)
        GetStringData(DataString, pt, sepComma, VaporPressureEquation, IVal)
        GetStringData(DataString, pt, sepComma, SpecificHeatEquation, IVal)
        GetStringData(DataString, pt, sepComma, ThermalConductivityEquation, IVal)
        GetStringData(DataString, pt, sepComma, FileName, IVal)
        GetSingleData(DataString, pt, sepComma, RefTemp, IVal)
        GetSingleData(DataString, pt, sepComma, RefEnthalpy, IVal)
        GetStringData(DataString, pt, sepComma, RefEnthalpyUnits, IVal)
    End Sub


    Public Sub SetUpCustomData(ByRef ErrFlag As Integer)
        If EXE_Mode Then On Error Resume Next
        ErrFlag = 0 ' Initialize return value
        Dim FileNum As Integer
        Dim Fname As String
        Dim TestString As String
        Dim DBItemName As String
        Dim DBLineInput As String
        Dim DBNumOfItems As Integer
        Dim DBLineCount As Integer
        Dim nCount As Integer
        Dim ConstantCount As Integer

        ' The file comes from database entry DBSourceNum, but the section header below is always
        ' taken from DatabaseObj(1).
        Fname = DatabaseObj(DBSourceNum).FileName
        FileNum = FreeFile()

        FileOpen(FileNum, Fname, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        'Now seek the section
        TestString = DatabaseObj(1).GetDBSectionHeader(1)
        ' FindHeading and ReadNumberOfItems report failure through ErrFlag. Each early exit closes
        ' the file before returning, and ErrFlag keeps their nonzero value.
        FindHeading(FileNum, TestString, ErrFlag)
        If ErrFlag <> 0 Then FileClose(FileNum) : Exit Sub
        TestString = "Number"
        ReadNumberOfItems(FileNum, TestString, DBNumOfItems, ErrFlag)
        If ErrFlag <> 0 Then FileClose(FileNum) : Exit Sub

        ' Outside EXE_Mode, any error from here on jumps to CloseFileOnError, which closes the
        ' file and rethrows. In EXE_Mode the Resume Next set at entry stays in force.
        If Not EXE_Mode Then On Error GoTo CloseFileOnError
        ' Reads at most DBNumOfItems lines after the count line. nCount is reset to 1 so each line
        ' is parsed from its first character.
        For DBLineCount = 1 To DBNumOfItems
            nCount = 1

            DBLineInput = LineInput(FileNum)
            ' ErrFlag is overwritten by every parsing call. After a match it holds the status of
            ' the last field read, not a fixed success value.
            GetStringData(DBLineInput, nCount, sepComma, DBItemName, ErrFlag)
            ' Under Option Compare Text the name match ignores case. The remaining fields are read
            ' in the same order as ParseData, minus the name already taken.
            If DBItemName = CustomName Then

                GetStringData(DBLineInput, nCount, sepComma, TemperatureUnits, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, DensityUnits, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, ViscosityUnits, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, VaporPressureUnits, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, SpecificHeatUnits, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, ThermalConductivityUnits, ErrFlag)
                GetSingleData(DBLineInput, nCount, sepComma, MaxTemp, ErrFlag)
                GetSingleData(DBLineInput, nCount, sepComma, MinTemp, ErrFlag)

                For ConstantCount = 0 To 4
                    GetSingleData(DBLineInput, nCount, sepComma, mvarDensityConstant(ConstantCount), ErrFlag)
                Next

                For ConstantCount = 0 To 4
                    GetSingleData(DBLineInput, nCount, sepComma, mvarViscosityConstant(ConstantCount), ErrFlag)
                Next

                For ConstantCount = 0 To 4
                    GetSingleData(DBLineInput, nCount, sepComma, mvarVaporPressureConstant(ConstantCount), ErrFlag)
                Next

                For ConstantCount = 0 To 4
                    GetSingleData(DBLineInput, nCount, sepComma, mvarSpecificHeatConstant(ConstantCount), ErrFlag)
                Next

                For ConstantCount = 0 To 4
                    GetSingleData(DBLineInput, nCount, sepComma, mvarThermalConductivityConstant(ConstantCount), ErrFlag)
                Next

                GetStringData(DBLineInput, nCount, sepComma, DensityEquation, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, ViscosityEquation, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, VaporPressureEquation, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, SpecificHeatEquation, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, ThermalConductivityEquation, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, FileName, ErrFlag)
                GetSingleData(DBLineInput, nCount, sepComma, RefTemp, ErrFlag)
                GetSingleData(DBLineInput, nCount, sepComma, RefEnthalpy, ErrFlag)
                GetStringData(DBLineInput, nCount, sepComma, RefEnthalpyUnits, ErrFlag)
                ' The first matching line wins. Later lines with the same name are never read.
                FileClose(FileNum)
                Exit Sub
            End If


        Next
        FileClose(FileNum)
        ' ErrFlag = 1 means no line within the counted items matched CustomName. All fields keep
        ' their earlier values.
        ErrFlag = 1
        Exit Sub
CloseFileOnError:
        FileClose(FileNum)
        ' The file is closed first, then the original error is passed to the caller.
        Throw Err.GetException()
    End Sub

    'Initialize custom Fluid when class is intialized
    Private Sub Class_Initialize_Renamed()
        ' Equation fields start as "None", so the Get...Value methods take the polynomial path.
        ' With every coefficient at 0, a new fluid evaluates each property to 0. DBSourceNum,
        ' Duplicate and ReadOnly_Renamed keep their language defaults of 0 and False.
        If EXE_Mode Then On Error Resume Next
        Dim nCount As Integer
        CustomName = "None"
        TemperatureUnits = "None"
        MaxTemp = 0
        MinTemp = 0
        ViscosityUnits = "None"
        ViscosityEquation = "None"
        SpecificHeatUnits = "None"
        SpecificHeatEquation = "None"
        ThermalConductivityUnits = "None"
        ThermalConductivityEquation = "None"
        DensityUnits = "None"
        DensityEquation = "None"
        VaporPressureUnits = "None"
        VaporPressureEquation = "None"

        For nCount = 0 To 4
            mvarViscosityConstant(nCount) = 0
            mvarSpecificHeatConstant(nCount) = 0
            mvarThermalConductivityConstant(nCount) = 0
            mvarDensityConstant(nCount) = 0
            mvarVaporPressureConstant(nCount) = 0
        Next
        'flag indicating if reference values exist
        RefTemp = -99999
        RefEnthalpy = 0
        RefEnthalpyUnits = "None"
        ' FileName starts as an empty string rather than "None", unlike the other text fields, so
        ' BuildData writes nothing for it.
        FileName = vbNullString
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    'This function returns the value of Density, given the temperature.
    Public Function GetDensityValue(ByRef Temperature As Single) As Single
        ' Evaluates only when DensityEquation is "None" or empty. With any other equation name
        ' nothing is assigned, so the function returns 0.
        If EXE_Mode Then On Error Resume Next
        Dim ConstantCount As Integer

        'now calculate Density if the function
        If DensityEquation = "None" Or Len(DensityEquation) = 0 Then
            ' Computes c0 + c1*T + c2*T^2 + c3*T^3 + c4*T^4. For example, coefficients 1000, -0.5,
            ' 0, 0, 0 at T = 20 give 1000 - 10 = 990.
            GetDensityValue = 0
            For ConstantCount = 0 To 4
                ' T^0 is 1, so c0 enters unchanged even at T = 0. The ^ operator works in Double,
                ' and each partial sum is rounded back to Single.
                GetDensityValue = GetDensityValue + mvarDensityConstant(ConstantCount) * Temperature ^ ConstantCount
            Next
        End If
    End Function


    'This function returns the value of Viscosity, given the temperature.
    Public Function GetViscosityValue(ByRef Temperature As Single) As Single
        ' Follows the same rule as density: a polynomial in Temperature when ViscosityEquation is
        ' "None" or empty, otherwise 0.
        If EXE_Mode Then On Error Resume Next
        Dim ConstantCount As Integer
        'now calculate Viscosity if the function
        If ViscosityEquation = "None" Or Len(ViscosityEquation) = 0 Then
            GetViscosityValue = 0
            For ConstantCount = 0 To 4
                GetViscosityValue = GetViscosityValue + mvarViscosityConstant(ConstantCount) * Temperature ^ ConstantCount
            Next
        End If
    End Function

    'This function returns the value of VaporPressure, given the temperature.
    Public Function GetVaporPressureValue(ByRef Temperature As Single) As Single
        If EXE_Mode Then On Error Resume Next
        Dim ConstantCount As Integer
        ' Unlike the other property methods, the sum builds up in a Double and is rounded to
        ' Single only at the final assignment.
        Dim VaporPressure As Double
        'now calculate VaporPressure if the function
        If VaporPressureEquation = "None" Or Len(VaporPressureEquation) = 0 Then
            VaporPressure = 0
            For ConstantCount = 0 To 4
                VaporPressure = VaporPressure + mvarVaporPressureConstant(ConstantCount) * Temperature ^ ConstantCount
            Next
        Else
            ' With a named equation, only the temperature is stored in AwkVariable. VaporPressure
            ' stays at its initial 0, and that 0 is returned.
            AwkVariable = Temperature
        End If
        GetVaporPressureValue = VaporPressure
    End Function

    'This function returns the value of SpecificHeat, given the temperature.
    Public Function GetSpecificHeatValue(ByRef Temperature As Single) As Single
        ' Follows the same rule as density: a polynomial in Temperature when SpecificHeatEquation
        ' is "None" or empty, otherwise 0.
        If EXE_Mode Then On Error Resume Next
        Dim ConstantCount As Integer
        'now calculate SpecificHeat if the function
        If SpecificHeatEquation = "None" Or Len(SpecificHeatEquation) = 0 Then
            GetSpecificHeatValue = 0
            For ConstantCount = 0 To 4
                GetSpecificHeatValue = GetSpecificHeatValue + mvarSpecificHeatConstant(ConstantCount) * Temperature ^ ConstantCount
            Next
        End If
    End Function

    'This function returns the value of ThermalConductivity, given the temperature.
    Public Function GetThermalConductivityValue(ByRef Temperature As Single) As Single
        ' Follows the same rule as density: a polynomial in Temperature when
        ' ThermalConductivityEquation is "None" or empty, otherwise 0.
        If EXE_Mode Then On Error Resume Next
        Dim ConstantCount As Integer

        If ThermalConductivityEquation = "None" Or Len(ThermalConductivityEquation) = 0 Then
            GetThermalConductivityValue = 0
            For ConstantCount = 0 To 4
                GetThermalConductivityValue = GetThermalConductivityValue + mvarThermalConductivityConstant(ConstantCount) * Temperature ^ ConstantCount
            Next
        End If
    End Function

End Class
