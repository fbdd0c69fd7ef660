' Holds the module-wide fluid helpers: it loads the fixed-record fluid catalogue from CP18.DTR and
' CP0.DTR into ChempakFluid, and it checks the database version file against
' ChempakVersionRequired. It looks up, aliases and removes entries in SystemData.ProjectFluid,
' keeping PipeObj fluid references consistent. It builds and parses the six-character fluid key
' strings and maps enum or index values to display text. Most routines read or change the shared
' SystemData and PipeObj globals, so fluid indices stay 1-based throughout. Option Compare Text
' makes every "=" string comparison here case-insensitive, including fluid-name matches and key
' prefixes.
Option Compare Text

#Region "Imports"

Imports System.Windows.Forms.ListView

Imports System.Text
Imports RENVEVIACommonRoutines
Imports RENVEVIA.FrontEndCommon.GlobalRoutines.UnitsConversion
Imports RENVEVIA.FrontEndCommon.GlobalRoutines.FileFolder
Imports RENVEVIA.FrontEndCommon.GlobalRoutines.GlobalMod
Imports RENVEVIA.FrontEndCommon.GlobalRoutines.Common
Imports RENVEVIA.RENVEVIAWaveandForce.GlobalRoutines
#End Region

''' <summary>
''' Every member is shared module state, so fluid lists loaded here are visible to all callers until
''' the next load or removal.
''' </summary>
Module FLUID

#Region "Constants"

    ' ===========================================================================
    ' =============================== Chempak Master Constants ==================
    ' ===========================================================================
    Public Const CPFLUID_PURE As Integer = 0
    ''' <summary>
    ''' CPFLUID_PURE, CPFLUID_MIX_PARENT and CPFLUID_MIX_CHILD are the type codes that MixKey turns
    ''' into key prefixes and SysPropFluidType turns back into numbers.
    ''' </summary>
    Public Const CPFLUID_MIX_PARENT As Integer = 1
    Public Const CPFLUID_MIX_CHILD As Integer = 2

#End Region

#Region "Variables"

    ''' <summary>
    ''' Count of catalogue slots that LoadChempakFluidsFromDisk read; it is set to 0 when either
    ''' data file is missing, so loops over ChempakFluid then do nothing.
    ''' </summary>
    Public NumChempakFluids As Integer
    ''' <summary>
    ''' Indexed 1 to NumChempakFluids; slot 0 is allocated but never filled, and slots whose type
    ''' record is not 1 keep empty fields.
    ''' </summary>
    Public ChempakFluid() As ChempakDiskFluidInfo

    ''' <summary>
    ''' Both paths are rebuilt from the current database folder on each LoadChempakFluidsFromDisk
    ''' call.
    ''' </summary>
    Private CPConstantsFilename As String
    Private CPFluidInfoFilename As String

#End Region

#Region "External Routines Calls"
    ''' <summary>
    ''' The stdcall export name "_STMCALC@20" means 20 bytes of arguments, that is five 4-byte
    ''' pointers, which matches the five ByRef parameters.
    ''' </summary>
    Declare Function StmCalc Lib "stmclc32.dll" Alias "_STMCALC@20" (ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, ByRef L As Double, ByRef M As Double) As Double
#End Region

#Region "Chempak Structures"

    ''' <summary>
    ''' Holds the text of one catalogue entry, decoded from five consecutive 40-byte records of the
    ''' info file.
    ''' </summary>
    Public Structure ChempakDiskFluidInfo
        Public Name As String
        Public Formula As String
        Public Synonym1 As String
        Public Synonym2 As String
        Public FluidStructure As String
    End Structure

#End Region

#Region "Enum"

    ' Identifies the allowable phases when a stmcalc property is being calculated
    Public Enum allowphaseEnum
        allowphaseAny = 0 ' In this case, then both liquid and vapor solutions are calculated, and closest solution is returned.
        allowphaseLiquidOnly
        allowphaseVaporOnly
    End Enum

    ' Identifies the phase that a property lies in for a given situation
    Public Enum phaseEnum
        ''' <summary>
        ''' Negative values are single-phase states and values 0 to 2 are saturation states.
        ''' </summary>
        phaseSupercritical = -3
        phaseSuperheated = -2
        phaseSubcooled = -1
        phaseSaturatedLiquid = 0
        phaseSaturatedVapor = 1
        phaseSaturated = 2
    End Enum

    ' Identifies the properties that can be calculated
    Public Enum stmcalcPropEnum
        stmcalcPressure = 1
        stmcalcTemperature = 2
        stmcalcEnthalpy = 3
        stmcalcDensity = 4
        stmcalcSpecificVolume = 5
        stmcalcEntropy = 6
        stmcalcInternalEnergy = 7

        stmcalcQuality = 8
        stmcalcSaturatedLiquid = 9
        stmcalcSaturatedVapor = 10
        ''' <summary>
        ''' An alias that shares the value 4 with stmcalcDensity rather than adding a new code.
        ''' </summary>
        stmcalcInputMax = stmcalcDensity

        ' Transport properties
        stmcalcPhase = 11

        stmcalcThermalConductivity = 12
        stmcalcViscosity = 13
        stmcalcCp = 14
        stmcalcCv = 15
        stmcalcSonicVelocity = 16
        stmcalcGamma = 17
        stmcalcBulkModulus = 18

        ''' <summary>
        ''' An alias that shares the value 18 with stmcalcBulkModulus, the highest code in the enum.
        ''' </summary>
        stmcalcMax = stmcalcBulkModulus
    End Enum

#End Region

#Region "Functions"

    Public Function SolidsExistInModel() As Boolean

        Dim Result As Boolean = False

        SolidsExistInModel = Result

    End Function

    ''' <summary>
    ''' Reports whether any list item's tag key carries FluidIR after its six-character prefix, and
    ''' returns that item's trimmed text through FluidAlias; when nothing matches it warns the user
    ''' and returns False.
    ''' </summary>
    Public Function IsFluidInChempakList(ByRef ListView1 As ListView, ByRef FluidIR As Integer,
                                         Optional ByRef FluidAlias As String = "") As Boolean
        ' In EXE_Mode any runtime error skips to the next statement, so a bad tag cannot stop the
        ' scan.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim NumFound As Integer = 0
        Dim optionForm As New SearchResultsForm
        Dim Item As System.Windows.Forms.ListViewItem

        Call optionForm.LST_Results.BindStart()
        Call optionForm.LST_Results.BindEnd()

        With ListView1
            ' Every item is checked with no early exit, so with duplicates FluidAlias ends up
            ' holding the text of the last matching item.
            For i = 0 To .Items.Count - 1
                If SysPropGetIR(CStr(.Items(i).Tag)) = FluidIR Then
                    FluidAlias = Trim(.Items(i).Text)
                    NumFound += 1
                End If
            Next i
        End With

        If NumFound > 0 Then
            IsFluidInChempakList = True
        Else
            MsgBox("Unable to import the selected Chempak mixture file. " &
                   "One or more of the Chempak mixture components is unavailable in RENVEVIA Arrow.")
            IsFluidInChempakList = False
        End If

    End Function

    Public Sub SetSolidInformationInPipes()

    End Sub

    Function SteamCalcProp(ByRef KnownPropType1 As stmcalcPropEnum, ByRef KnownPropType2 As stmcalcPropEnum,
                           ByRef FindPropType As stmcalcPropEnum, ByRef KnownProp1 As Double,
                           ByRef KnownProp2 As Double,
                           Optional ByRef ForceToPhase As Integer = -1,
                           Optional ByRef IncludeSolids As Boolean = True,
                           Optional ByRef FluidIndex As Object = 1) As Double
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the unit string that goes with each property code, so a value can be converted into or
    ''' out of these units; codes with no Case branch, such as stmcalcEntropy or stmcalcBulkModulus,
    ''' return Nothing.
    ''' </summary>
    Public Function GetAppUnitsForStmCalc(ByRef UnitType As stmcalcPropEnum) As String

        Dim Result As String

        Select Case UnitType
            Case stmcalcPropEnum.stmcalcPressure
                Result = "psia"
            Case stmcalcPropEnum.stmcalcTemperature
                Result = "deg. R"
            Case stmcalcPropEnum.stmcalcEnthalpy
                Result = "Btu/lbm"
            Case stmcalcPropEnum.stmcalcDensity
                Result = "lbm/ft3"
            Case stmcalcPropEnum.stmcalcThermalConductivity
                Result = "Btu/hr-ft-R"
            Case stmcalcPropEnum.stmcalcViscosity
                Result = "lbm/s-ft"
            Case stmcalcPropEnum.stmcalcCp
                Result = "Btu/lbm-R"
            Case stmcalcPropEnum.stmcalcCv
                Result = "Btu/lbm-R"
            Case stmcalcPropEnum.stmcalcSonicVelocity
                Result = "ft/sec"
            Case stmcalcPropEnum.stmcalcGamma
                Result = "None"
            Case stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcSaturatedVapor
                Result = "None"
        End Select

        Return Result

    End Function

    ''' <summary>
    ''' Version strings are read as major digit, dot, minor digit: the first character is the major
    ''' number and the third is the minor number. For example "6.00" gives 6 and 0.
    ''' </summary>
    Function CheckChempakVersion(ByRef CPVerFilePath As String) As Boolean
        '-----------------------------------------------------------------------------------
        'PURPOSE: This routine reads the 'DataVer.DTR' file from the Chempak database folder.
        '         The first line of the file should be the version of Chempak expected by RENVEVIA.
        '
        '         If the expected version does not match the Chempak version, we warn the user.  However,
        '             Chempak will still work, so we do not disable it.
        'Notes:   Uses something like 6.00 as a typical version number
        '-----------------------------------------------------------------------------------
        Const RoutineName As String = "checkCPversion"

        Dim Ret As Boolean

        Dim Msg As String
        Dim counter As Integer

        Dim ver As String = GetCPVersionFromFile(CPVerFilePath)
        Dim major As Integer
        Dim minor As Integer
        Dim chkMajor As Integer
        Dim chkMinor As Integer
        Dim retVal As Boolean

        'get the expected version numbers
        If Len(ver) >= 1 Then
            ' When ver is empty, major keeps its default of 0.
            major = CommonNumbers.CInteger(Strings.Left(ver, 1), False)
        End If
        If Len(ver) >= 3 Then
            minor = CommonNumbers.CInteger(Mid(ver, 3, 1), False)
        Else
            minor = 0
        End If

        'get the expected version numbers
        If Len(ChempakVersionRequired) >= 1 Then
            chkMajor = CommonNumbers.CInteger(Strings.Left(ChempakVersionRequired, 1), False)
        End If
        If Len(ChempakVersionRequired) >= 3 Then
            chkMinor = CommonNumbers.CInteger(Mid(ChempakVersionRequired, 3, 1), False)
        Else
            chkMinor = 0
        End If

        'compare expected version to FluidPak version.
        If major <> chkMajor Then
            ' A different major number fails in either direction. For example, installed "7.00"
            ' against required "6.00" fails even though it is newer.
            retVal = False
        Else
            ' With equal major numbers, a newer minor digit passes. For example, installed "6.2"
            ' against required "6.1" passes, and "6.0" against "6.1" fails.
            If minor < chkMinor Then
                retVal = False
            Else
                retVal = True
            End If
        End If

        'On version fail, warn user
        If retVal = False Then
            ' GetCPVersionFromFile returns "0" when it could not read the file, so this branch
            ' reports missing data rather than a version mismatch.
            If ver = "0" Or Len(ver) = 0 Then
                Msg = "Cannot find the Chempak data files. Please check the path listed for 'ChempakDataPath' in the 'control.renvevia' file and restart " & AFTAppName & "."
            Else
                Msg = AFTAppName & " cannot work with the version of Chempak currently installed."
                Msg = Msg & vbCrLf & vbCrLf & "Required version: " & ChempakVersionRequired
                Msg = Msg & vbCrLf & "Installed version: " & ver
                ' The two versions are compared as numbers to choose the advice. An installed
                ' version above the required one means the application is older, so the user is
                ' told to update the application.
                If CommonNumbers.CSingle(ver, False, False) > CommonNumbers.CSingle(ChempakVersionRequired, False, False) Then
                    Msg = Msg & vbCrLf & vbCrLf & "Please install an updated version of " & AFTAppName & "."
                Else
                    Msg = Msg & vbCrLf & vbCrLf & "Please install an updated version of Chempak."
                End If
            End If
            Call MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxHelp, AFTAppName)
        End If

        CheckChempakVersion = retVal

    End Function

    ''' <summary>
    ''' Returns the first line of the version file exactly as read, or "0" on any exception, for
    ''' example a missing file or an empty one.
    ''' </summary>
    Public Function GetCPVersionFromFile(ByRef CPVerFilePath As String) As String
        '-----------------------------------------------------------------------------------
        'PURPOSE: This routine returns the version of Chempak data found in the provided path
        'Notes:   Uses something like 6.00 as a typical version number
        '-----------------------------------------------------------------------------------
        Const RoutineName As String = "GetCPVersionFromFile"

        Dim retVal As String
        Dim fh As Integer
        Dim file() As Integer
        Dim test As String

        Try
            'get the Chempak version from the DataVer.DTR file in the data folder
            fh = FreeFile()
            FileOpen(fh, CPVerFilePath, OpenMode.Input, , OpenShare.Shared)
            ' Only the first line is read; any following lines are ignored.
            test = LineInput(fh)
            ReDim file(0)
            file(0) = fh
            ' The handle is wrapped in an array because FileClose takes a ParamArray of file
            ' numbers.
            FileClose(file)

            retVal = test

        Catch ex As Exception
            ' fh stays 0 when FreeFile itself threw, so the close is attempted only for a handle
            ' that was actually obtained.
            If fh > 0 Then
                ReDim file(0)
                file(0) = fh
                FileClose(file)
            End If
            retVal = "0"
        End Try

        GetCPVersionFromFile = retVal

    End Function

    ''' <summary>
    ''' Reports True only when the database source code is 2 and at least one project fluid has
    ''' mixture components; any other source returns False without scanning.
    ''' </summary>
    Public Function ChempakMixturesExist() As Boolean

        Dim i As Integer
        Dim retVal As Boolean

        retVal = False

        'if database source is not Chempak, then we have no further checking to perform
        If SystemData.DatabaseSource <> 2 Then

        Else
            With SystemData
                ' Project fluids are 1-based, and the loop stops at the first mixture it finds.
                For i = 1 To .NumberOfProjectFluids
                    With .ProjectFluid(i)
                        If .CPNumFluidsInMixture > 0 Then
                            retVal = True
                            Exit For
                        End If
                    End With
                Next i
            End With
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' Returns the 1-based position in LocalUDT.ProjectFluid whose name and type both match, or 0
    ''' when there is no match. With bulk variable properties and a pipe given, it first tries the
    ''' fluid index stored on that pipe before the linear search.
    ''' </summary>
    Public Function FindProjectFluidIndex(ByRef LocalUDT As SystemProperties, ByRef FluidName As String,
                                          ByRef FluidType As Integer, Optional ByRef PipeIndex As Integer = 0) As Integer

        If EXE_Mode = True Then On Error GoTo SubError

        Dim FluidIndex As Integer
        FindProjectFluidIndex = 0 ' Initialize 

        ' In settling-slurry bulk mode the pipe's own FluidIndex is the likely answer, so a match
        ' there skips the full search.
        If (IsSettlingSlurryMode() = True And LocalUDT.VariableProperties = VariablePropertiesEnum.VarPropsBulk And
            PipeIndex > 0) Then
            ' Check current guess first
            FluidIndex = PipeObj(PipeIndex).FluidIndex
            If FluidName = LocalUDT.ProjectFluid(FluidIndex).FluidName And
               FluidType = LocalUDT.ProjectFluid(FluidIndex).FluidType Then
                FindProjectFluidIndex = FluidIndex
                Exit Function
            End If
        End If
        ' In non-Newtonian bulk mode the same shortcut applies, using the index stored on the
        ' pipe.
        If PipeIndex > 0 And LocalUDT.VariableProperties = VariablePropertiesEnum.VarPropsBulk Then
            ' Check active pipe first since most likely match
            If PipeObj(PipeIndex).ViscosityData.ViscosityModel =
               GlobalMod.ViscosityModelEnum.ViscosityModelNonNewtonian Then
                FluidIndex = PipeObj(PipeIndex).FluidIndex
                If FluidName = LocalUDT.ProjectFluid(FluidIndex).FluidName And
                   FluidType = LocalUDT.ProjectFluid(FluidIndex).FluidType Then
                    FindProjectFluidIndex = FluidIndex
                    Exit Function
                End If
            End If
        End If

        ' Fallback scan. The name comparison ignores case because of Option Compare Text, and the
        ' first match wins.
        For FluidIndex = 1 To LocalUDT.NumberOfProjectFluids
            If FluidName = LocalUDT.ProjectFluid(FluidIndex).FluidName And
               FluidType = LocalUDT.ProjectFluid(FluidIndex).FluidType Then
                FindProjectFluidIndex = FluidIndex
                Exit Function
            End If
        Next FluidIndex

        Exit Function

' The error path shows the message and leaves the return value at 0 unless a match was already
' assigned.
SubError:
        Call MsgBox("Error Routine " & "FindProjectFluidIndex" & ": " & Err.Description & ".", MsgBoxStyle.Exclamation,
                    AFTAppName)

    End Function

    ''' <summary>
    ''' Returns True only when every check on the units, positive values and viscosity coefficients
    ''' in SystemData passes. A file-based viscosity model returns True at once, overriding any
    ''' earlier failed checks.
    ''' </summary>
    Function IsFluidAllDefined() As Boolean

        Dim Result As Boolean
        Dim ViscosityData As CViscosityModel

        ' Result starts True and each failed check clears it, so one bad field is enough to make
        ' the result False.
        Result = True
        IsFluidAllDefined = False

        ' Check density data 
        If Not UnitsExist(SystemData.DensityUnits) Then Result = False
        ' Density and viscosity must be strictly positive, while ambient pressure and gravity
        ' below may be zero.
        If SystemData.Density <= 0 Then Result = False
        ' Check viscosity data
        If Not UnitsExist(SystemData.ViscosityUnits) Then Result = False
        If SystemData.Viscosity <= 0 Then Result = False
        ' Check AmbientPressure data
        Select Case SystemData.AmbientPressureVariation
            Case AmbientPressureVariationEnum.ConstantPressure
                If Not UnitsExist(SystemData.AmbientPressureUnits) Then Result = False
                ' The sub-zero-density mode needs both the ordinary ambient pressure and its own
                ' positive value.
                If SystemData.AmbientPressure < 0 Then Result = False
            Case AmbientPressureVariationEnum.SubZeroDensity
                If Not UnitsExist(SystemData.AmbientPressureUnits) Then Result = False
                If SystemData.AmbientPressure < 0 Then Result = False
                If Not UnitsExist(SystemData.AmbientPressSubZeroDensityUnits) Then Result = False
                If SystemData.AmbientPressSubZeroDensity <= 0 Then Result = False
            Case AmbientPressureVariationEnum.UseTable
                If Not UnitsExist(SystemData.AmbientPressureTable.XUnits) Then Result = False
                If Not UnitsExist(SystemData.AmbientPressureTable.YUnits(1)) Then Result = False
        End Select

        ' Check gravity data
        If SystemData.Gravity < 0 Then Result = False
        ' Check viscosity others if Variable properties is enabled     
        ViscosityData = SystemData.ViscosityData
        ' Coefficients are read through the viscosity model's default indexer. Exponential and
        ' power-law fits need two positive coefficients, constant and logarithmic fits need one,
        ' and the Chempak model adds no checks.
        Select Case ViscosityData.ViscosityModel
            Case GlobalMod.ViscosityModelEnum.ViscosityModelFile
                ' This early exit returns True even when, for example, Density is 0.
                IsFluidAllDefined = True
                Exit Function
            Case GlobalMod.ViscosityModelEnum.ViscosityModelConstant
                If ViscosityData(1) <= 0 Then Result = False
            Case GlobalMod.ViscosityModelEnum.ViscosityModelLogarithmicFit
                If ViscosityData(1) <= 0 Then Result = False
            Case GlobalMod.ViscosityModelEnum.ViscosityModelExponentialFit
                If ViscosityData(1) <= 0 Then Result = False
                If ViscosityData(2) <= 0 Then Result = False
            Case GlobalMod.ViscosityModelEnum.ViscosityModelPowerLawFit
                If ViscosityData(1) <= 0 Then Result = False
                If ViscosityData(2) <= 0 Then Result = False
            Case GlobalMod.ViscosityModelEnum.ViscosityModelPolynomialFit
                ' Polynomial fits are checked against the first project fluid's scale data: at
                ' least two data points and a positive scale diameter.
                If SystemData.ProjectFluid(1).NSLScaleData.NumDataPoints <= 1 Then Result = False
                If SystemData.ProjectFluid(1).NSLScaleIDFeet <= 0 Then Result = False
            Case GlobalMod.ViscosityModelEnum.ViscosityModelChempak
                ' Do nothing
        End Select

        IsFluidAllDefined = Result

    End Function

    Public Function IsMixtureDifferent(ByRef Fluid1 As CFluid, ByRef Fluid2 As CFluid) As Boolean

    End Function

    ''' <summary>
    ''' Removes project fluids that no pipe refers to. Fluid 1 is never removed, because both loops
    ''' stop at index 2.
    ''' </summary>
    Public Sub RemoveUnusedProjectFluids()
        Const RoutineName As String = "RemoveUnusedProjectFluids"

        If EXE_Mode Then On Error Resume Next

        Dim FluidIndex As Integer
        Dim Index As Integer

        ' In settling-slurry bulk mode, pipes refer to fluids by index, so use is judged by
        ' FluidIndex instead of by name and type.
        If IsSettlingSlurryMode() And SystemData.VariableProperties = VariablePropertiesEnum.VarPropsBulk Then
            ' Sized 0 to NumberOfProjectFluids so each 1-based fluid index has its own flag; pipe
            ' indices outside that range are ignored.
            Dim FluidUsed(SystemData.NumberOfProjectFluids) As Boolean
            For Index = 1 To MaxPipeIndex
                FluidIndex = PipeObj(Index).FluidIndex
                If FluidIndex > 0 And FluidIndex <= SystemData.NumberOfProjectFluids Then
                    FluidUsed(FluidIndex) = True
                End If
            Next Index
            ' The loop walks down from the end because RemoveFluidFromProject moves the last fluid
            ' into the freed slot. Any fluid moved that way has already been examined, and its
            ' flag stays correct because the pipes are re-pointed to its new index.
            For Index = SystemData.NumberOfProjectFluids To 2 Step -1
                If Not FluidUsed(Index) Then
                    With SystemData.ProjectFluid(Index)
                        Call RemoveFluidFromProject(.FluidName, .FluidType, Index)
                    End With
                End If
            Next Index
        Else
            ' Name-and-type mode. PipeNumber is left at 0, so every pipe with a matching name and
            ' type counts as a use unless that pipe's Number is 0.
            For Index = SystemData.NumberOfProjectFluids To 2 Step -1
                With SystemData.ProjectFluid(Index)
                    If Not IsFluidUsedInOtherPipes(.FluidName, .FluidType) Then
                        Call RemoveFluidFromProject(.FluidName, .FluidType)
                    End If
                End With
            Next Index
        End If

    End Sub

    ''' <summary>
    ''' Reports whether a pipe other than PipeNumber uses the fluid. In slurry bulk mode with a pipe
    ''' given, the test compares FluidIndex values and ignores the name and type arguments.
    ''' </summary>
    Public Function IsFluidUsedInOtherPipes(ByRef FluidName As String, ByRef FluidType As Integer,
                                            Optional ByRef PipeNumber As Integer = 0) As Boolean

        Dim Index As Integer
        Dim FluidIndex As Integer
        Dim PipeIndex As Integer
        Dim MyResult As Boolean

        MyResult = False
        ' PipeNumber is a pipe number, converted here to a PipeObj index through PipeIndexFromTag.
        If IsSettlingSlurryMode() = True And SystemData.VariableProperties = VariablePropertiesEnum.VarPropsBulk And
           PipeNumber > 0 Then
            PipeIndex = PipeIndexFromTag(PipeNumber)
            FluidIndex = PipeObj(PipeIndex).FluidIndex
            For Index = 1 To MaxPipeIndex
                If Index <> PipeIndex Then
                    If PipeObj(Index).FluidIndex = FluidIndex Then
                        MyResult = True
                        Exit For
                    End If
                End If
            Next Index
        Else
            ' Here PipeNumber is compared with each pipe's Number directly, so it is a pipe number
            ' and not an array index.
            For PipeIndex = 1 To MaxPipeIndex
                If PipeObj(PipeIndex).FluidName = FluidName And PipeObj(PipeIndex).FluidType = FluidType Then
                    If PipeObj(PipeIndex).Number <> PipeNumber Then
                        MyResult = True
                        Exit For
                    End If
                End If
            Next PipeIndex
        End If

        IsFluidUsedInOtherPipes = MyResult

    End Function

    ''' <summary>
    ''' Fills ChempakFluid from two random-access files. CP18.DTR holds five 40-byte text records
    ''' per fluid (formula, name, two synonyms, structure), and CP0.DTR holds six 2-byte records per
    ''' fluid, with the fluid type in the fifth. Only type-1 entries are decoded.
    ''' </summary>
    Public Sub LoadChempakFluidsFromDisk()

        Const RFFormula As Byte = 1
        Const RFName As Byte = 2
        Const RFSynoname1 As Byte = 3
        Const RFSynoname2 As Byte = 4
        Const RFFluidStructure As Byte = 5
        ' ===========================================================================
        Dim CPInfoRF As Integer
        Dim CPConstRF As Integer
        Dim ConstantName(0 To 39) As Byte
        Dim Synoname1(0 To 39) As Byte
        Dim Synoname2(0 To 39) As Byte
        Dim StructureLevel(0 To 39) As Byte
        Dim Formula(0 To 39) As Byte
        Dim Name(0 To 39) As Byte
        Dim i As Integer
        Dim int_CPInfoPos As Int64
        Dim long_CPConstPos As Int64
        Dim int_CPType As Short
        Dim Prefix As String
        Dim msgText As String

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        CPConstantsFilename = Trim(PathObj(PathEnum.ChempakPath).CurrentPath & "\CP0.DTR")
        CPFluidInfoFilename = Trim(PathObj(PathEnum.ChempakPath).CurrentPath & "\CP18.DTR")
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then
            Call CommonFiles.WriteDebugLineToFile("In LoadChempakFluidsFromDisk", 0, "", 1, 0, False)
        End If
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then
            Call CommonFiles.WriteDebugLineToFile("CPFluidInfoFilename = " & CPFluidInfoFilename, 0, "", 1, 0, False)
        End If
        ' The catalogue size is a fixed count, not read from either file, so a shorter file would
        ' be read past its end.
        NumChempakFluids = 826
        ' Allocated before the files are checked, so a failed load still leaves an empty array of
        ' this size while NumChempakFluids is set to 0.
        ReDim ChempakFluid(0 To NumChempakFluids)
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then
            Call CommonFiles.WriteDebugLineToFile("Opening CPFluidInfoFilename = " & CPFluidInfoFilename, 0, "", 1, 0,
                                                  False)
        End If
        CPInfoRF = FreeFile()
        ' Random mode would make a missing file, so each file is looked for before it is opened.
        If Not FileExists(CPFluidInfoFilename) Then
            msgText = "Cannot find Chempak data file " & CPFluidInfoFilename & ". Chempak fluids cannot be loaded."
            MsgBox(msgText, MsgBoxStyle.Exclamation, AFTAppName)
            NumChempakFluids = 0
            Exit Sub
        End If
        ' The record length of 40 matches the 40-byte buffers, so each FileGet fills one buffer
        ' with one record.
        FileOpen(CPInfoRF, CPFluidInfoFilename, OpenMode.Random, , , 40)

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then
            Call CommonFiles.WriteDebugLineToFile("Opening CPConstantsFilename = " & CPConstantsFilename, 0, "", 1, 0,
                                                  False)
        End If
        CPConstRF = FreeFile()
        If Not FileExists(CPConstantsFilename) Then
            msgText = "Cannot find Chempak data file " & CPConstantsFilename & ". Chempak fluids cannot be loaded."
            MsgBox(msgText, MsgBoxStyle.Exclamation, AFTAppName)
            FileClose(CPInfoRF)
            NumChempakFluids = 0
            Exit Sub
        End If
        ' The record length of 2 matches the Short type value read from this file.
        FileOpen(CPConstRF, CPConstantsFilename, OpenMode.Random, , , 2)

        ' Record numbers for FileGet are 1-based, hence the +1 to +5 offsets. For example, with i
        ' = 3 the info base is 10, so the formula is record 11 and the structure is record 15; the
        ' constants base is 12, so the type is record 17.
        For i = 1 To NumChempakFluids
            int_CPInfoPos = (5 * (i - 1)) ' Record Number in terms of fixed length units (40)
            long_CPConstPos = 6 * (i - 1) ' Record Number in terms of fixed length units (2)
            ' The type is read first so that entries of other types skip the five text reads.
            FileGet(CPConstRF, int_CPType, long_CPConstPos + 5) ' Read the cp constants type first
            If int_CPType = 1 Then
                ' Only read if the current CPtype is pure CPtype = 1
                FileGet(CPInfoRF, Formula, int_CPInfoPos + RFFormula)
                FileGet(CPInfoRF, Name, int_CPInfoPos + RFName)
                FileGet(CPInfoRF, Synoname1, int_CPInfoPos + RFSynoname1)
                FileGet(CPInfoRF, Synoname2, int_CPInfoPos + RFSynoname2)
                FileGet(CPInfoRF, StructureLevel, int_CPInfoPos + RFFluidStructure)
                ' Each 40-byte buffer is decoded as UTF-8 and trimmed of leading and trailing
                ' spaces.
                With New System.Text.UTF8Encoding()
                    ChempakFluid(i).Formula = Trim(.GetString(Formula))
                    ChempakFluid(i).Name = Trim(.GetString(Name))
                    ChempakFluid(i).Synonym1 = Trim(.GetString(Synoname1))
                    ChempakFluid(i).Synonym2 = Trim(.GetString(Synoname2))
                    ChempakFluid(i).FluidStructure = Trim(.GetString(StructureLevel))
                End With
                ' Empty synonyms are shown as "-" so list columns are never blank.
                If Len(ChempakFluid(i).Synonym1) = 0 Then ChempakFluid(i).Synonym1 = "-"
                If Len(ChempakFluid(i).Synonym2) = 0 Then ChempakFluid(i).Synonym2 = "-"
            End If
        Next i

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugCPLoad Then
            Call CommonFiles.WriteDebugLineToFile("Closing files", 0, "", 1, 0, False)
        End If
        FileClose(CPInfoRF)
        FileClose(CPConstRF)
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the six-character key prefix. A pure fluid gives "PXXXXX"; a mixture parent or child
    ''' gives "MP" or "MC" plus a four-digit number, for example MixNum 12 gives "MP0012". Any other
    ''' AType returns Nothing.
    ''' </summary>
    Function MixKey(ByVal AType As Integer, ByVal MixNum As Object) As String
        Dim Result As String
        Select Case AType
            Case CPFLUID_PURE
                Result = "P" & New String("X", 5)
            Case CPFLUID_MIX_PARENT
                Result = "MP" & Format(MixNum, "0000")
            Case CPFLUID_MIX_CHILD
                Result = "MC" & Format(MixNum, "0000")
        End Select
        MixKey = Result
    End Function

    ''' <summary>
    ''' Reverses MixKey by reading its first two characters. An unknown prefix leaves the default 0,
    ''' which equals CPFLUID_PURE, and lowercase prefixes also match because of Option Compare Text.
    ''' </summary>
    Function SysPropFluidType(ByVal KeyString As String) As Integer
        Select Case Strings.Left(KeyString, 2)
            Case "PX" : SysPropFluidType = CPFLUID_PURE
            Case "MP" : SysPropFluidType = CPFLUID_MIX_PARENT
            Case "MC" : SysPropFluidType = CPFLUID_MIX_CHILD
        End Select
    End Function

    ''' <summary>
    ''' The IR number is whatever follows the six-character prefix. For example "MP001257" gives 57;
    ''' a key of six characters or fewer gives 0.
    ''' </summary>
    Function SysPropGetIR(ByVal KeyString As String) As Short
        If Len(KeyString) > 6 Then
            SysPropGetIR = CInt(Strings.Right(KeyString, Len(KeyString) - 6))
        Else
            SysPropGetIR = 0
        End If
    End Function

    ''' <summary>
    ''' Reads characters 3 to 6 as the mixture number. For example "MC0012" gives 12; keys shorter
    ''' than six characters give 0.
    ''' </summary>
    Function SysPropGetMixNum(ByVal KeyString As String) As Integer
        If Len(KeyString) >= 6 Then
            SysPropGetMixNum = CInt(Mid(KeyString, 3, 4))
        Else
            SysPropGetMixNum = 0
        End If
    End Function

    ''' <summary>
    ''' Maps a full fluid name to the alias of the first non-mixture project fluid with that name,
    ''' ignoring case; with no match the input name is returned unchanged.
    ''' </summary>
    Public Function GetFluidAlias(ByRef FullFluidName As String) As String

        Dim i As Integer
        ' final return value (alias) defaults to full name
        GetFluidAlias = FullFluidName

        ' seek full name match
        With SystemData
            For i = 1 To .NumberOfProjectFluids
                With .ProjectFluid(i)
                    ' Mixture entries are skipped, so only single fluids can supply an alias.
                    If .CPMixtureNumber = 0 Then
                        If FullFluidName = .FluidName Then
                            'found full name match, set return to alias
                            GetFluidAlias = .FluidNameAlias
                            Exit For
                        End If
                    End If
                End With
            Next i
        End With

    End Function

    Private Sub RemoveFluidFromProject(ByRef LocalFluidName As String, ByRef LocalFluidtype As Integer,
                                       Optional ByRef RemoveIndex As Integer = 0)
        'This subroutine assumes that the calling routine
        'calls the SetPipeDataFromSystem
        'routine prior to this call. If SystemData changes in
        'this routine and SystemData MUST be saved to
        'PipeObj(i).PipeData then the calling routine MUST CALL SetPipeDataFromSystem

        Dim Index As Integer
        Dim i As Integer
        Dim PipeIndex As Integer

        ' Removal swaps with the last element: the last fluid is copied over the match, and the
        ' array then shrinks by one. For example, with 5 fluids, removing index 2 copies fluid 5
        ' into slot 2 and leaves 4 fluids.
        For Index = 1 To SystemData.NumberOfProjectFluids
            With SystemData.ProjectFluid(Index)
                If .FluidName = LocalFluidName And .FluidType = LocalFluidtype And
                   (RemoveIndex = 0 Or RemoveIndex = Index) Then
                    ' When the match is already last, there is nothing to copy and only the shrink
                    ' below is needed.
                    If Index < SystemData.NumberOfProjectFluids Then
                        SystemData.ProjectFluid(Index) = SystemData.ProjectFluid(SystemData.NumberOfProjectFluids)
                    End If
                    ' Pipes that pointed at the old last index are re-pointed to the slot it moved
                    ' into. This happens only in slurry mode with an explicit RemoveIndex; in the
                    ' other cases pipe indices are left as they were.
                    If IsSettlingSlurryMode() = True And RemoveIndex > 0 Then
                        For PipeIndex = 1 To MaxPipeIndex
                            If PipeObj(PipeIndex).FluidIndex = SystemData.NumberOfProjectFluids Then
                                PipeObj(PipeIndex).FluidIndex = Index
                            End If
                        Next PipeIndex
                    End If
                    SystemData.ProjectFluid(SystemData.NumberOfProjectFluids) = Nothing
                    SystemData.NumberOfProjectFluids = SystemData.NumberOfProjectFluids - 1
                    ' ReDim Preserve keeps slots 0 to the new count; the cleared last slot is the
                    ' one dropped.
                    ReDim Preserve SystemData.ProjectFluid(0 To SystemData.NumberOfProjectFluids)
                    Exit Sub ' Exit as soon as we find it, cause we can only have one  
                End If
            End With
        Next Index

    End Sub

    ''' <summary>
    ''' textType 0 gives the long label and 1 gives the short label, with lowercase versions when
    ''' UpperCase is False. An unknown textType or variable code returns Nothing.
    ''' </summary>
    Public Function FluidIndVarText(ByRef VarType_Renamed As Integer,
                                    Optional ByRef UpperCase As Boolean = True, Optional ByRef textType As Integer = 0) _
        As String
        Dim Result As String
        ' Both solids variants share the short label "Solids", so only the long form tells them
        ' apart.
        Select Case textType
            Case 0
                Select Case VarType_Renamed
                    Case 0
                        If UpperCase Then Result = "Temperature" Else Result = "temperature"
                    Case 1
                        If UpperCase Then Result = "Solids Concentration (Newtonian)" Else _
                            Result = "solids concentration (Newtonian)"
                    Case 2
                        If UpperCase Then Result = "Solids Concentration (Bingham Plastic)" Else _
                            Result = "solids concentration (Bingham Plastic)"
                End Select
            Case 1
                Select Case VarType_Renamed
                    Case 0
                        If UpperCase Then Result = "T" Else Result = "t"
                    Case 1
                        If UpperCase Then Result = "Solids" Else Result = "solids"
                    Case 2
                        If UpperCase Then Result = "Solids" Else Result = "solids"
                End Select
        End Select
        FluidIndVarText = Result
    End Function

    ''' <summary>
    ''' ShortForm False gives the full property name and True gives its abbreviation; the two
    ''' density indices share one label, and an unlisted index returns Nothing.
    ''' </summary>
    Public Function GetFluidPropertyText(ByRef propIndex As Integer,
                                         Optional ByRef ShortForm As Boolean = False) As String
        Dim Result As String

        Const Normal As Boolean = True

        ' Normal is True, so "Case Not Normal" matches ShortForm = False; the case names read the
        ' opposite way from the values they select.
        Select Case ShortForm
            Case Not Normal
                Select Case propIndex
                    Case PropertyIndexEnum.pressure80Index, PropertyIndexEnum.pressureDensityIndex : Result = "Density"
                    Case PropertyIndexEnum.pressure82Index : Result = "Viscosity"
                    Case PropertyIndexEnum.pressure85Index : Result = "Specific Heat"
                    Case PropertyIndexEnum.pressure88Index : Result = "Thermal Conductivity"
                    Case PropertyIndexEnum.pressure90Index : Result = "Vapor Pressure"
                    Case PropertyIndexEnum.pressure92Index : Result = "Bulk Modulus of Elasticity"
                    Case PropertyIndexEnum.pressure93Index : Result = "Rigidity Coefficient"
                    Case PropertyIndexEnum.pressure94Index : Result = "Yield Stress"
                    Case PropertyIndexEnum.pressure100Index : Result = "Enthalpy"
                End Select
            Case Normal
                Select Case propIndex
                    Case PropertyIndexEnum.pressure80Index, PropertyIndexEnum.pressureDensityIndex : Result = "Rho"
                    Case PropertyIndexEnum.pressure82Index : Result = "Mu"
                    Case PropertyIndexEnum.pressure85Index : Result = "Cp"
                    Case PropertyIndexEnum.pressure88Index : Result = "k"
                    Case PropertyIndexEnum.pressure90Index : Result = "Pv"
                    Case PropertyIndexEnum.pressure92Index : Result = "K"
                    Case PropertyIndexEnum.pressure93Index : Result = "Rig. Coef."
                    Case PropertyIndexEnum.pressure94Index : Result = "Yld Stress"
                    Case PropertyIndexEnum.pressure100Index : Result = "h"
                End Select
        End Select
        GetFluidPropertyText = Result
    End Function

    ''' <summary>
    ''' The index is rounded to the nearest integer first; 0 gives "Dittus-Boelter", while 1 and any
    ''' other value give "Gnielinski".
    ''' </summary>
    Public Function GetInternalConvectionModelText(ByRef Index As Object) As String
        Dim Result As String
        Select Case CommonNumbers.NearInteger(Index, True)
            Case 0
                Result = "Dittus-Boelter"
            Case 1
                Result = "Gnielinski"
            Case Else
                Result = "Gnielinski"
        End Select
        GetInternalConvectionModelText = Result
    End Function

    ''' <summary>
    ''' The reverse lookup tries indices 0 and 1 and returns the first whose text matches, ignoring
    ''' case. Unknown text returns the default 1, which is also the fallback of the text function.
    ''' </summary>
    Public Function GetInternalConvectionModelIndex(ByRef modelText As String) As Integer
        Dim i As Integer

        GetInternalConvectionModelIndex = 1

        For i = 0 To 1
            If GetInternalConvectionModelText(i) = modelText Then
                ' Return value
                GetInternalConvectionModelIndex = i
                Exit For
            End If

        Next i

    End Function

    ''' <summary>
    ''' Builds a "|"-separated list of the convection model names for a combo box, in the order left
    ''' by the sort.
    ''' </summary>
    Public Function GetInternalConvectionComboString() As String
        Dim i, j As Integer
        Dim j1 As Integer
        Dim Result As String
        Dim Sep As String
        Dim Stuff() As String
        Dim First As Boolean

        j = 0
        ' The counting loop sets j to 2, the number of model indices, and the array is sized from
        ' it.
        For i = 0 To 1
            j = j + 1
        Next i
        ReDim Stuff(0 To j - 1)

        Sep = "|"
        Result = ""
        First = True

        ' Create and sort the equation text into a string array for sorting
        j1 = j
        For i = 0 To j - 1
            Stuff(i) = GetInternalConvectionModelText(i)
        Next i
        ' The second argument is the top array index (1), not the element count.
        Call CommonSort.Sort_String_Array(Stuff, j1 - 1)

        ' Now create the return value
        For i = 0 To j - 1
            ' A separator goes before every entry except the first, so the result is the two names
            ' joined by one "|".
            If Not First Then Result = Result & Sep
            Result = Result & Stuff(i)
            First = False
        Next i

        GetInternalConvectionComboString = Result

    End Function

    Public Sub SearchChempak(ByRef ListView1 As ListView)

    End Sub

    ''' <summary>
    ''' Returns the display name of each state model; an unlisted value returns Nothing.
    ''' </summary>
    Public Function GetStateModelText(ByRef ParamIndex As GlobalMod.StateModelEnum) As String
        Dim Result As String
        Select Case ParamIndex
            Case GlobalMod.StateModelEnum.StateModelZConstant : Result = "Constant Z"
            Case GlobalMod.StateModelEnum.StateModelIdealGas : Result = "Ideal Gas"
            Case GlobalMod.StateModelEnum.StateModelTable : Result = "Table"
            Case GlobalMod.StateModelEnum.StateModelRedlichKwong : Result = "Redlich-Kwong"
            Case GlobalMod.StateModelEnum.StateModelThreeParameter : Result = "Three-parameter"
            Case GlobalMod.StateModelEnum.StateModelSteamTables : Result = "Steam Tables"
            Case GlobalMod.StateModelEnum.StateModelChempak : Result = "RENVEVIA Chempak"
        End Select
        GetStateModelText = Result
    End Function

    Friend Sub SetFluidSolidInfoOnReadin()

        Dim LocalPressureInPSI As Single 'the local pressure (psia)
        Dim LocalTemperatureInRankine As Single 'the local temperature (rankine)
        With SystemData
            ' Which path runs depends only on the first project fluid's type.
            Select Case .ProjectFluid(1).FluidType
                Case FluidTypeEnum.tableEmpirical, FluidTypeEnum.tableHenry, FluidTypeEnum.tableCavitationData
                    If UnitsExist(.PressureUnits) Then
                        LocalPressureInPSI = UNITS.ConvertPressure(.Pressure, .PressureUnits, "psia", -1)
                    Else
                        LocalPressureInPSI = .Pressure
                    End If
                    If UnitsExist(.TemperatureUnits) Then
                        LocalTemperatureInRankine = UNITS.ConvertTemperature(.Temperature, .TemperatureUnits, "deg. R")
                    Else
                        LocalTemperatureInRankine = .Temperature
                    End If
                    ' Empirical and Henry tables run ChempakInitialize(1, 1); cavitation-data
                    ' tables do the same unit conversions but skip initialization.
                    If .ProjectFluid(1).FluidType <> FluidTypeEnum.tableCavitationData Then
                        Call ChempakInitialize(1, 1)
                    End If
                Case Else
                    LocalPressureInPSI = 14.7 ' Not used here
                    ' Conversion happens only when the units differ and the fluid's independent
                    ' variable is temperature. The result is then in the project fluid's
                    ' temperature units, which need not be Rankine despite the variable's name.
                    If .TemperatureUnits <> .ProjectFluid(1).TemperatureUnits _
                        And .ProjectFluid(1).IndependentVariableType = CFluid.IndependentVariableTypeEnum.Temperature _
                        Then
                        If UnitsExist(.TemperatureUnits) And UnitsExist(.ProjectFluid(1).TemperatureUnits) Then
                            LocalTemperatureInRankine = UNITS.ConvertTemperature(.Temperature, .TemperatureUnits,
                                                                  .ProjectFluid(1).TemperatureUnits)
                        Else
                            LocalTemperatureInRankine = .Temperature
                        End If
                    Else
                        LocalTemperatureInRankine = .Temperature
                    End If
            End Select
        End With


    End Sub
#End Region

End Module
