' Holds the program-wide model settings and the per-type junction bookkeeping, plus the routines
' that fill them with defaults, copy them, parse object data lines and keep junction lists in
' step. Preference structures such as ParameterData, WorkspacePref and AddLossDefs are module
' fields whose arrays exist only after Initialize, so it must run before the Load*Defaults
' routines index PreferredUnits, DiaThickValues or LossName. CreateJctObject and DestroyJctObject
' keep GlobalMod.JctObj, the per-type arrays such as JctBranch, and NumberOfComponentTypes
' consistent through each junction's JctIndex and JctTypeIndex. CheckRawData chooses an overwrite
' option for edited raw data and SetRawData applies it across scenarios.
Option Compare Text

''' <summary>
''' Option Compare Text above makes every = and &lt;&gt; between strings in this module
''' case-insensitive, so "deleted", "none" and "branch" match "DELETED", "None" and "Branch". .NET
''' methods such as String.Replace are not affected and stay case-sensitive.
''' </summary>
Module COMPDATA

    ''' <summary>
    ''' Current system fluid properties. SystemProperties.CopyMeFrom copies it deeply, with fresh
    ''' CFluid, CRawDataSet and CViscosityModel objects, instead of the shallow copy a plain
    ''' structure assignment would give.
    ''' </summary>
    Public SystemData As SystemProperties
    ''' <summary>
    ''' Solver tolerances and relaxation settings. LoadSolutionCtrlPrefDefaults fills it, and
    ''' VarFluidChange may rewrite its flow, pressure and temperature tolerance choices when heat
    ''' transfer is modelled.
    ''' </summary>
    Public SolutionData As SolutionInfo
    ''' <summary>
    ''' Output display settings. Each DisplayOrder array inside it is 1-based with element 0 unused,
    ''' and the matching Num*ParamsUsed count is its last valid index.
    ''' </summary>
    Public OutputData As OutputStyle
    ''' <summary>
    ''' Parameter preferences. Its PreferredUnits array exists only after Initialize;
    ''' LoadUnitPrefDefaults fills it, and GetPreferredFlowUnits, GetPreferredPressureUnits,
    ''' LoadTransientControlDefaults and LoadOutputPrefDefaults read from it.
    ''' </summary>
    Public ParameterData As ParameterSpecs
    ''' <summary>
    ''' Model data grid preferences set by LoadMDDefaults, including a 1-based ScenarioColors array.
    ''' </summary>
    Public MDPref As ModelDataPref
    ''' <summary>
    ''' Workspace drawing preferences. Initialize allocates its DiaThickValues array and default
    ''' font before CopyMeFrom or any loader writes them.
    ''' </summary>
    Public WorkspacePref As WorkspaceInfo
    ''' <summary>
    ''' Bounds 0 to 29. LoadToolboxPrefDefaults and LoadToolboxColors only touch entries 1 to 29, so
    ''' entry 0 keeps its zeroed fields.
    ''' </summary>
    Public ToolboxData(29) As ToolboxInfo
    ''' <summary>
    ''' General program preferences, reset by LoadGeneralPrefDefaults.
    ''' </summary>
    Public GeneralPref As GeneralPrefDef
    Public SectioningData As SectioningProperties
    Public TransientControl As TransientControlStyle ' Style of transient calculations for transient calcs
    ''' <summary>
    ''' Graph guide colours and the auto-show flag, set by LoadGuideSettingsDefaults.
    ''' </summary>
    Public GuideSettings As GuideSettingsStruct
    Public PFAParameters As PFAParamsStruct ' stores pump fluctuation analysis parameters.

    ''' <summary>
    ''' Count of entries in CustomJctObj. The counter and the array are separate fields, so code
    ''' that adds or removes custom junctions must update both.
    ''' </summary>
    Public NumCustomJcts As Integer
    Public CustomJctObj() As CCustomJct
    Public NumCustomFluids As Integer
    Public CustomFluidObj() As CFluid
    Public NumCustomInsulations As Integer
    Public CustomInsulationObj() As CInsulation

    ''' <summary>
    ''' Pipe material entries, counted by NumberOfPipeMaterials below.
    ''' </summary>
    Public PipeMaterialList() As CPipeMaterial
    Public NumberOfPipeMaterials As Integer ' Total number of difference pipe materials in the combined material data base


    ''' <summary>
    ''' Scenario manager. CreateJctObject stamps each new junction with its CurrentPathName, and
    ''' CheckRawData, SetRawData and SetRawDataReferences use CurrentNumber and its ancestry checks
    ''' to decide how far a raw data change may reach.
    ''' </summary>
    Public ScenarioMgr As CScenarioManager
    Public PipeTagRegister As CTagRegister
    ''' <summary>
    ''' Maps junction tags to JctObj indices. DestroyJctObject calls UpdateTagIndexMap after moving
    ''' the last junction into a freed slot, so tag lookups find that junction at its new index.
    ''' </summary>
    Public JctTagRegister As CTagRegister

    ''' <summary>
    ''' Number of junctions of each type, indexed by type number. It is also the upper bound of the
    ''' matching per-type array such as JctBranch, whose element 0 is unused. CreateJctObject
    ''' increments it, DestroyJctObject decrements it, and DestroyAllJctObjs zeroes entries 1 to 29.
    ''' </summary>
    Public NumberOfComponentTypes() As Integer
    ''' <summary>
    ''' Output parameter definitions, 1-based. LoadOutputPrefDefaults reads entries 1 to 167 here, 1
    ''' to 66 of JctOutputParams, 46 of PumpSumOutputParams, 24 of ValveSumOutputParams, 22 of
    ''' HexSumOutputParams, 14 of TankSumOutputParams and 52 of SlurryOutputParams, so each array
    ''' must be at least that large.
    ''' </summary>
    Public PipeOutputParams() As COutputParam
    Public JctOutputParams() As COutputParam
    Public PipeTransOutputParams() As COutputParam
    Public JctTransOutputParams() As COutputParam
    Public PumpSumOutputParams() As COutputParam
    Public HexSumOutputParams() As COutputParam
    Public HexTransSumOutputParams() As COutputParam
    Public ValveSumOutputParams() As COutputParam
    Public JctTransGraphOutputParams() As COutputParam

    Public PumpTransSumOutputParams() As COutputParam
    Public ValveTransSumOutputParams() As COutputParam
    Public TankSumOutputParams() As COutputParam
    Public TankTransSumOutputParams() As COutputParam
    Public PipeOptOutputParams() As COutputParam
    Public CostReportOutputParams() As COutputParam
    Public PipeHTOutputParams() As COutputParam
    Public SlurryOutputParams() As COutputParam
    Public SlurryTransOutputParams() As COutputParam
    Public PipeInternalParams() As COutputParam
    Public ForceSumOutputParams() As COutputParam


    Public JctConnectNumberUndoArray() As Integer
    Public JctDefineUndoArray() As Integer
    Public PipeDefineUndoArray() As Integer
    ''' <summary>
    ''' Junction delta entries, counted by NumJctDeltas. Each entry names an upstream and a
    ''' downstream junction; see JctDeltaType.
    ''' </summary>
    Public JctDeltas() As JctDeltaType
    Public NumJctDeltas As Integer

    Public AddLossMgr As CAddLossMgr ' object manages all add loss coeff instances
    Public NumPipeLossProgramData As Integer ' Number of loss/gain coefficients stored in DATABASE.MDB
    Public AddLossDefs As AddLossType ' Structure manages programmatically defined items.


    Public NumDatabases As Integer
    Public NumStaticDatabases As Integer
    Public DatabaseObj() As CDatabaseObject

    Public RawDataManager As CRawDataManager ' object that manages all raw data stored by the program



    ''' <summary>
    ''' objtypeLast must stay equal to the highest value in this list. The values are not
    ''' contiguous, so not every number up to objtypeLast is a member.
    ''' </summary>
    ''' <summary>
    ''' How a scenario calculates costs (its CostCalcMode setting, as the cost report reads it).
    ''' </summary>
    Public Enum CostCalcModeType
        ''' <summary>
        ''' The enum is integer-backed, so a field of this type that was never set reads as None,
        ''' because None is 0.
        ''' </summary>
        None = 0
        LegacyModule = 1
        BuiltInCalc = 2
    End Enum

    ''' <summary>
    ''' Object kinds passed as ObjType to ChangeObjectParams, GetObjTag and GetObjName, and as
    ''' OutputType to LoadOutputPrefDefaults. objtypeBoth, value 0, is the default OutputType and
    ''' makes LoadOutputPrefDefaults rebuild every category. Values come in groups with gaps (9, 10,
    ''' 14 to 19, 28, 29), so code must not loop over the range assuming each number is a member.
    ''' </summary>
    Public Enum objtypesEnum
        objtypeBoth = 0
        objtypeJct = 1
        objtypePipe = 2
        objtypeGroup = 3
        objtypeAnnotation = 4
        objtypeAddLoss = 5
        objtypeRawData = 6
        objtypeFlange_DEAD = 7
        objtypeEnergy = 8
        objtypePipeInternal = 11
        objtypePipeOptOutput = 12
        objtypePipeJctAnnotation = 13
        objtypeSummaryTables = 20
        objtypePumpSummary = 21
        objtypeHexSummary = 22
        objtypeValveSummary = 23
        objtypeCostReport = 24
        objtypePipeHTOutput = 25
        objtypeTankSummary = 26
        objtypeSlurryOutput = 27
        objtypeDatabase = 30
        objtypePipeTransient = 31
        objtypeJctTransient = 32
        objtypePumpTransient = 33
        objtypeHexTransient = 34
        objtypeValveTransient = 35
        objtypeTankTransient = 36
        objtypePipeRangeSet = 37
        objtypeSlurryTransient = 38
        objtypeForceSet = 39
        objtypeCVTransient = 40
        objtypePRVTransient = 41
        objtypeFCVTransient = 42
        objtypePSVTransient = 43
        ''' <summary>
        ''' Shares the value 43 with objtypePSVTransient. A type added after it needs objtypeLast
        ''' raised to match.
        ''' </summary>
        objtypeLast = 43 'always set to last type of object
    End Enum
    ''' <summary>
    ''' Values are not sequential: Orthogonal is -1. A test such as PipeDrawMode &gt; Line therefore
    ''' selects only Isometric, and code should compare with the members themselves.
    ''' </summary>
    Friend Enum PipeDrawModeEnum
        Line = 0
        Orthogonal = -1
        Isometric = 1
    End Enum

    ''' <summary>
    ''' Stored in WorkspaceInfo.JctIconStyle. LoadWorkspacePrefDefaults chooses
    ''' jcticonstyleTransparent.
    ''' </summary>
    Friend Enum JctIconStyleEnum
        jcticonstyleClassic = 0
        jcticonstyleTransparent = 1
    End Enum

    ''' <summary>
    ''' Value of MDPref.MDDisplayType. LoadMDDefaults starts with mddisplaytypeCurrentOnly.
    ''' </summary>
    Public Enum MDDisplayTypeEnum
        mddisplaytypeCurrentOnly = 0
        mddisplaytypeAncentors = 1
    End Enum

    ''' <summary>
    ''' Type of PFAParamsStruct.PFAPulseSource.
    ''' </summary>
    Friend Enum PFAPulseSourceEnum
        PFAPulseSourcePDPump = 0
        PFAPulseSourceOther = 1
    End Enum

    ''' <summary>
    ''' Type of PFAParamsStruct.PFACutoffFequencyType.
    ''' </summary>
    Public Enum pfacutofftypeEnum
        pfacutofftypeUser = 0
        pfacutofftypePDPump = 1
    End Enum

#Region "DataTypes"

    ''' <summary>
    ''' Pump fluctuation analysis inputs. Each measured value is paired with a units string, and a
    ''' DataTable holds the frequency rows for the analysis data view. DataTableForPFA is a
    ''' reference, so assigning one PFAParamsStruct to another shares the table; CopyMeFrom gives
    ''' the copy its own table instead.
    ''' </summary>
    Public Structure PFAParamsStruct
        Public PFAPulseLocationTag As Integer
        Public PFAPulseLocationJctIndex As Integer
        Public PFAPulseStartTime As Single
        Public PFAPulseStartTimeUnits As String
        Public PFAPulseMagnitudeType As Integer
        Public PFAUserPulseMagnitudeValue As Single
        Public PFAPulseMagnitudeUnits As String
        Public PFAPulseMagnitudeValue As Single
        Public PFAPulseSource As PFAPulseSourceEnum

        Public PFAPumpNumHeads As Integer
        Public PFAPumpSpeed As Single 'RPM
        Public PFAPumpSpeedBuffer As Single
        Public PFAUseFiltering As Boolean
        Public PFAFilterType As Integer
        Public PFAFilterOrder As Integer
        Public PFAFilterRipple As Single
        Public PFACutoffFequencyType As pfacutofftypeEnum
        Public PFACutoffFrequency As Single 'Hz
        Public PFAPumpMinRPM As Single
        Public PFAPumpMinRPMUnits As String
        Public PFAPumpBore As Single 'inches
        Public PFAPumpBoreUnits As String
        Public PFAPumpStroke As Single 'inches
        Public PFAPumpStrokeUnits As String
        Public PFAPumpRodLength As Single 'inches
        Public PFAPumpRodLengthUnits As String
        Public PFAPumpClearance As Single
        Public PFAPumpClearanceUnits As String
        Public PFAPumpSuctionPress As Single ' Pumping Station Suction pressure psig
        Public PFAPumpSuctionPressUnits As String
        Public PFAPumpDischargePress As Single
        Public PFAPumpDischargePressUnits As String
        Public PFAEquivAnalogAAFilter As Single
        Public PFAPhaseLag As Single
        Public PFAScenarioRPM As Single

        ''' <summary>
        ''' Created on demand by InitializeDataTable and replaced by a copy in CopyMeFrom. Its eight
        ''' columns are defined there.
        ''' </summary>
        Public DataTableForPFA As DataTable
        Public PFAGraphFrequencyResolution As String

        ''' <summary>
        ''' The scalar fields are not reset by this call; they keep their values.
        ''' </summary>
        Public Sub Initialize()
            ' The data table is only created when it does not exist yet, so repeated calls to Initialize() keep it.
            InitializeDataTable()

        End Sub


        ' Initialize data table for Data View from Frequency Analysis.
        ' The data table is only created when it is Nothing, so it is not recreated each time Initialize() is called.
        Friend Sub InitializeDataTable()

            Dim Column6 As DataColumn
            Dim Column7 As DataColumn
            Dim Column10 As DataColumn
            Dim Column1 As DataColumn
            Dim Column2 As DataColumn
            Dim Column3 As DataColumn
            Dim Column4 As DataColumn
            Dim Column5 As DataColumn

            ' Create data table only if data table is Nothing (initialized)
            If DataTableForPFA Is Nothing Then

                ' Create data columns for output data table
                Column1 = New DataColumn("Frequency", GetType(Double)) ' Frequency, Hz
                Column2 = New DataColumn("Pump Speed", GetType(Double))
                Column3 = New DataColumn("User Selected", GetType(Boolean))
                ' Column10 holds "Row" and is added fourth. The table order is therefore
                ' Frequency, Pump Speed, User Selected, Row, Column, Pipe, Section, Point Index,
                ' and code that reads columns by ordinal depends on the Add calls below, not on
                ' the variable numbers.
                Column10 = New DataColumn("Row", GetType(Integer))
                Column4 = New DataColumn("Column", GetType(Integer))
                Column5 = New DataColumn("Pipe", GetType(Integer))
                Column6 = New DataColumn("Section", GetType(Integer))
                Column7 = New DataColumn("Point Index", GetType(Integer))
                ' The columns are created unattached and added below. A DataColumn can belong to
                ' only one DataTable, so these objects cannot also be added to a second table.
                DataTableForPFA = New DataTable

                'Create table and add columns to the data table
                DataTableForPFA.Columns.Add(Column1)
                DataTableForPFA.Columns.Add(Column2)
                DataTableForPFA.Columns.Add(Column3)
                DataTableForPFA.Columns.Add(Column10)
                DataTableForPFA.Columns.Add(Column4)
                DataTableForPFA.Columns.Add(Column5)
                DataTableForPFA.Columns.Add(Column6)
                DataTableForPFA.Columns.Add(Column7)
            End If

        End Sub

        ''' <summary>
        ''' Makes this structure a copy of OtherPFAParamStruct with its own DataTable. The source's
        ''' DataTableForPFA must not be Nothing, because Copy is called on it directly and would
        ''' throw a NullReferenceException. Initialize runs first but does not clear the scalar
        ''' fields; each field assigned below is then overwritten from the source.
        ''' </summary>
        Public Sub CopyMeFrom(ByRef OtherPFAParamStruct As PFAParamsStruct)

            ' empty out any existing data
            Initialize()

            ' copy in new data
            PFAPulseLocationTag = OtherPFAParamStruct.PFAPulseLocationTag
            PFAPulseStartTime = OtherPFAParamStruct.PFAPulseStartTime
            PFAPulseStartTimeUnits = OtherPFAParamStruct.PFAPulseStartTimeUnits
            PFAPulseMagnitudeType = OtherPFAParamStruct.PFAPulseMagnitudeType
            PFAUserPulseMagnitudeValue = OtherPFAParamStruct.PFAUserPulseMagnitudeValue
            PFAPulseMagnitudeUnits = OtherPFAParamStruct.PFAPulseMagnitudeUnits
            PFAPulseMagnitudeValue = OtherPFAParamStruct.PFAPulseMagnitudeValue
            PFAPulseSource = OtherPFAParamStruct.PFAPulseSource

            PFAPumpNumHeads = OtherPFAParamStruct.PFAPumpNumHeads
            PFAPumpSpeed = OtherPFAParamStruct.PFAPumpSpeed
            PFAPumpSpeedBuffer = OtherPFAParamStruct.PFAPumpSpeedBuffer
            PFAUseFiltering = OtherPFAParamStruct.PFAUseFiltering
            PFAFilterType = OtherPFAParamStruct.PFAFilterType
            PFAFilterOrder = OtherPFAParamStruct.PFAFilterOrder
            PFAFilterRipple = OtherPFAParamStruct.PFAFilterRipple
            PFACutoffFequencyType = OtherPFAParamStruct.PFACutoffFequencyType
            PFACutoffFrequency = OtherPFAParamStruct.PFACutoffFrequency
            PFAPumpMinRPM = OtherPFAParamStruct.PFAPumpMinRPM
            PFAPumpMinRPMUnits = OtherPFAParamStruct.PFAPumpMinRPMUnits
            PFAPumpBore = OtherPFAParamStruct.PFAPumpBore
            PFAPumpBoreUnits = OtherPFAParamStruct.PFAPumpBoreUnits
            PFAPumpStroke = OtherPFAParamStruct.PFAPumpStroke
            PFAPumpStrokeUnits = OtherPFAParamStruct.PFAPumpStrokeUnits
            PFAPumpRodLength = OtherPFAParamStruct.PFAPumpRodLength
            PFAPumpRodLengthUnits = OtherPFAParamStruct.PFAPumpRodLengthUnits
            PFAPumpClearance = OtherPFAParamStruct.PFAPumpClearance
            PFAPumpClearanceUnits = OtherPFAParamStruct.PFAPumpClearanceUnits
            PFAPumpSuctionPress = OtherPFAParamStruct.PFAPumpSuctionPress
            PFAPumpSuctionPressUnits = OtherPFAParamStruct.PFAPumpSuctionPressUnits
            PFAPumpDischargePress = OtherPFAParamStruct.PFAPumpDischargePress
            PFAPumpDischargePressUnits = OtherPFAParamStruct.PFAPumpDischargePressUnits


            PFAEquivAnalogAAFilter = OtherPFAParamStruct.PFAEquivAnalogAAFilter
            PFAPhaseLag = OtherPFAParamStruct.PFAPhaseLag
            PFAScenarioRPM = OtherPFAParamStruct.PFAScenarioRPM

            ' DataTable.Copy duplicates schema and rows, so later edits to either table do not
            ' reach the other. AcceptChanges then marks every copied row Unchanged, so the copy
            ' carries no pending Added or Modified row states.
            DataTableForPFA = OtherPFAParamStruct.DataTableForPFA.Copy()
            DataTableForPFA.AcceptChanges()
            PFAGraphFrequencyResolution = OtherPFAParamStruct.PFAGraphFrequencyResolution

        End Sub

    End Structure
#End Region 'Structures
    ''' <summary>
    ''' Parameter preferences. After LoadUnitPrefDefaults, PreferredUnits slot i holds the default
    ''' units of unit type i for the chosen unit system. Several Integer fields, such as
    ''' UseLastPipeAsDefault and Highlight, receive Boolean values, stored as -1 for True and 0 for
    ''' False.
    ''' </summary>
    Public Structure ParameterSpecs
        Public UseLastPipeAsDefault As Integer
        Public DefaultMaterial As String
        Public LossType As Integer
        Public ElevationSpecified As Integer
        Public DefaultElevation As Single
        Public DefaultElevationUnits As String

        Public PressureType As Integer
        Public FlowType As Integer
        Public UnitSystem As Integer
        Public PreferredUnits() As String
        Public SIDefault As Boolean
        Public DesignFactorPipe As Single
        Public DesignFactorPipeLosses As Single
        Public DesignFactorJct As Single
        Public DesignFactorPump As Single
        Public DesignFactorHeatTransfer As Single
        Public Highlight As Integer
        Public TankDefaultUseElevation As Integer

        Public LastMaterial As String
        Public LastSize As String
        Public LastType As String
        Public LastElevation As Single
        Public LastElevationUnits As String

        Public Sub Initialize()
            ' ReDim without Preserve allocates a fresh 0 to 40 array of Nothing strings. Calling
            ' Initialize again therefore discards any preferred units already loaded.
            ReDim PreferredUnits(40)
        End Sub
    End Structure

    ''' <summary>
    ''' ScenarioColors is 1-based, with NumScenarioColors as its last index. LoadMDDefaults puts
    ''' three colours in slots 1 to 3 and leaves slot 0 empty.
    ''' </summary>
    Public Structure ModelDataPref
        Public MDDisplayType As MDDisplayTypeEnum
        Public NumScenarioColors As Integer
        Public ScenarioColors() As System.Drawing.Color
        Public DataChangeType As Integer
        Public DataChangeColor As System.Drawing.Color
        Public HeaderColor As System.Drawing.Color
        Public FixedColColor As System.Drawing.Color
        Public ShowGridsBW As Boolean
        Public PipeElevStyle As Integer
        Public ShowJctRawData As Integer
        Public ShowDesignAlerts As Integer
        Public ShowForceSets As Integer
    End Structure

    Public Structure CustomComponentList

        Public Name As String
        Public Icon As Integer
        Public SourceDBIndex As Integer
    End Structure

    Public Structure CustomMaterialInfo

        Public Material As String
        Public Size As String
        Public Type As String
        Public ID As Single
        Public IDUnits As String
        Public RoughnessType As Integer
        Public Roughness As Single
        Public RoughnessUnits As String
        Public SourceDBIndex As Integer
    End Structure


    ''' <summary>
    ''' Convergence settings for the steady solver. Each balance quantity has a type field that
    ''' chooses between an absolute tolerance, with its own units, and a relative one.
    ''' LoadSolutionCtrlPrefDefaults starts each type at 1 with a relative value of 0.0001, and
    ''' VarFluidChange may reset the temperature pair.
    ''' </summary>
    Public Structure SolutionInfo

        Public PressureType As Integer

        Public AbsPressureType As Integer
        Public AbsPressure As Single ' This will be the absolute number for the
        ' balance criteria with regards to pressure
        ' user inputs.
        Public PressureUnits As String
        Public RelPressure As Single ' This will be the relative or percent number
        ' to be used for the balance criteria if
        ' pressure is the balance criteria and the balance
        ' type is set to relative.
        Public UseExhaustivePressureTolerance As Boolean

        Public TemperatureEnthalpyType As Integer
        Public AbsTemperatureEnthalpy As Single
        Public TemperatureEnthalpyUnits As String
        Public RelTemperatureEnthalpy As Single

        Public FlowType As Integer
        Public AbsFlowType As Integer
        Public AbsFlow As Single
        Public FlowUnits As String
        Public RelFlow As Single

        Public ConcentrationType As Integer
        Public AbsConcentration As Single
        Public ConcentrationUnits As String
        Public RelConcentration As Single

        Public RelaxationType As Integer ' 0 = FIXED; 1 = AUTOMATIC
        Public FlowRelaxation As Single
        Public PressureRelaxation As Single
        Public ResistanceRelaxation As Single ' loss ratio relaxation

        Public MaxTemperatureLimit As Single
        Public MinTemperatureLimit As Single
        Public MaxMinTemperatureLimitUnits As String

        Public MaxPressureLimit As Single
        Public MinPressureLimit As Single
        Public MaxMinPressureLimitUnits As String

        Public FlowBalance As Boolean
        Public EnergyBalance As Boolean
        Public ConcentrationBalance As Boolean

        Public MaxIterations As Integer

        Public KeepHistory As Integer


        Public MatrixMethod As Integer


        Public GSRelax As Single
        ' If more than this number of iterations between GS solutions then begin to lower flows, even if not converged
        Public MaxIterBetweenFlowChangeLowering As Integer

        ' Add mult for thermal style steady state.
        Public UseAutoRelaxWhenFixed As Integer 'Negative automatically sets relax factor to 1/thermal multiplier
        Public VsmMultiplier As Single
        Public NumPipeThermSections As Integer
        Public NumHEXThermSections As Integer
        Public CheckRelaxResistance As Boolean
        Public ResistanceTol As Single
        Public DisableEnthalpyMatchLogic As Boolean

        Public UseImprovedStagStaticMethod As Boolean
        Public PressureMinAllowed As Single

    End Structure
    ''' <summary>
    ''' Each value is the power of ten of the unit it names. For example, unitstyleThousands = 3 for
    ''' 10^3 = 1000, unitstyleMillions = 6 for 10^6, and whole units are 10^0.
    ''' </summary>
    Public Enum unitstyleEnum
        unitstyleWholeUnits = 0
        unitstyleHundreds = 2
        unitstyleThousands = 3
        unitstyleMillions = 6
        unitstyleBillions = 9
        unitstyleTrillions = 12
    End Enum
    ''' <summary>
    ''' Output settings for one output style. Each category has a count field and a DisplayOrder
    ''' array that is 1-based, with element 0 unused and the count as its last index; CopyMeFrom and
    ''' LoadOutputPrefDefaults both keep that shape. Integer fields marked Boolean hold -1 or 0 when
    ''' set from True or False.
    ''' </summary>
    Public Structure OutputStyle
        Public NumPipeParamsUsed As Integer
        Public DisplayOrderPipe() As OutputDisplayStruct
        Public NumJctParamsUsed As Integer
        Public DisplayOrderJct() As OutputDisplayStruct
        Public NumPipeTransParamsUsed As Integer
        Public DisplayOrderPipeTrans() As OutputDisplayStruct
        Public NumJctTransParamsUsed As Integer
        Public DisplayOrderJctTrans() As OutputDisplayStruct
        Public NumPumpSumParamsUsed As Integer
        Public DisplayOrderPumpSum() As OutputDisplayStruct
        Public NumValveSumParamsUsed As Integer
        Public DisplayOrderValveSum() As OutputDisplayStruct
        Public NumHexSumParamsUsed As Integer
        Public DisplayOrderHexSum() As OutputDisplayStruct
        Public NumTankSumParamsUsed As Integer
        Public DisplayOrderTankSum() As OutputDisplayStruct
        Public NumPumpTransSumParamsUsed As Integer
        Public DisplayOrderPumpTrans() As OutputDisplayStruct
        Public NumValveTransSumParamsUsed As Integer
        Public DisplayOrderValveTrans() As OutputDisplayStruct
        Public NumHexTransSumParamsUsed As Integer
        Public DisplayOrderHexTrans() As OutputDisplayStruct
        Public NumTankTransSumParamsUsed As Integer
        Public DisplayOrderTankTrans() As OutputDisplayStruct

        Public NumPipeOptParamsUsed As Integer
        Public DisplayOrderPipeOpt() As OutputDisplayStruct
        Public NumCostReportParamsUsed As Integer
        Public DisplayOrderCostReport() As OutputDisplayStruct
        Public NumPipeHTParamsUsed As Integer
        Public DisplayOrderPipeHT() As OutputDisplayStruct
        Public NumPipeInternalParamsUsed As Integer
        Public DisplayOrderPipeInternal() As OutputDisplayStruct
        Public NumSlurryParamsUsed As Integer
        Public DisplayOrderSlurry() As OutputDisplayStruct
        Public NumSlurryTransParamsUsed As Integer
        Public DisplayOrderSlurryTrans() As OutputDisplayStruct
        Public NumForceSumParamsUsed As Integer
        Public DisplayOrderForceSum() As OutputDisplayStruct
        Public Digits As Integer
        Public OutputToPrinter As Integer
        Public OutputToFile As Integer
        Public Title As String
        Public OutputReference As String
        Public AutoTransfer As Integer
        Public XferValveState As Integer
        Public SaveModel As Integer
        Public DecAlign As Integer
        Public Limit As Integer
        Public Exponential As Integer
        Public WrapHeaders As Integer

        Public ShowOptOnly As Integer
        Public HighlightOpt As Integer
        Public DontShowZeroCost As Integer
        Public GroupPipeCosts As Integer
        Public ShowSubTotalsOnly As Integer
        Public UnitStyle As Integer
        Public SubtotalNumDecimal As Integer
        Public ItemsNumDecimal As Integer

        Public TimeFormat As String
        Public TimeFormatIndex As Integer
        Public TitleFileName As Integer ' Boolean
        Public IterToler As Integer ' Boolean
        Public ModFluid As Integer ' Boolean
        Public OverallPTF As Integer ' Boolean
        Public PumpDetail As Integer ' Boolean
        Public ValveDetail As Integer ' Boolean
        Public HexDetail As Integer ' Boolean
        Public TankDetail As Integer
        Public BalanceDetail As Integer ' Boolean
        Public DetailedOptControls As Integer ' Boolean

        Public IsThereOutput As Integer
        Public JustLoaded As Integer
        Public ViewWhichForm As Integer
        Public NeedToCheckChildOutput As Boolean ' used by optimization code

        Public ShowControlValves As Integer
        Public ShowReliefValves As Integer
        Public ShowCheckValves As Integer
        Public ShowRegularValves As Integer
        Public ShowThreeWayValves As Integer

        Public DesignAlertReverseColors As Boolean
        Public DesignAlertBackColor As System.Drawing.Color
        Public DesignAlertForeColor As System.Drawing.Color

        Public MultiScenDisplay As Integer

        Public HeaderColor As System.Drawing.Color
        Public FixedColColor As System.Drawing.Color
        Public ShowGridsBW As Boolean
        Public ShowResultsDiagCol As Integer
        Public NFPAGroupName As String

        'Transient Output Data
        Public MaxMinTransientType As Integer
        Public MaxMesagesPerJct As Integer
        Public ForceIncFriction As Boolean
        Public ForceIncMomemtum As Boolean

        ' Clear out all output style data
        Public Sub Initialize()
        End Sub

        ' Set all data equal to same data from another output style
        Public Sub CopyMeFrom(ByRef OtherOutputStyle As OutputStyle)

            ' empty out existing output style data
            Initialize()

            ' copy new data in
            NumPipeParamsUsed = OtherOutputStyle.NumPipeParamsUsed
            ' CopyMeFrom reallocates every DisplayOrder array with ReDim and fills it element by
            ' element. OutputDisplayStruct is a structure, so each element is copied by value and
            ' the two styles never share an array afterwards. The source array must hold at least
            ' count + 1 elements.
            ReDim DisplayOrderPipe(OtherOutputStyle.NumPipeParamsUsed)
            For Indx As Integer = 1 To OtherOutputStyle.NumPipeParamsUsed
                DisplayOrderPipe(Indx) = OtherOutputStyle.DisplayOrderPipe(Indx)
            Next Indx

            NumJctParamsUsed = OtherOutputStyle.NumJctParamsUsed
            ' Example: a count of 3 gives ReDim DisplayOrderJct(3), indices 0 to 3, and the loop
            ' copies 1 to 3. A count of 0 yields a one-element array and no copying.
            ReDim DisplayOrderJct(OtherOutputStyle.NumJctParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumJctParamsUsed
                DisplayOrderJct(Indx) = OtherOutputStyle.DisplayOrderJct(Indx)
            Next Indx

            NumPipeTransParamsUsed = OtherOutputStyle.NumPipeTransParamsUsed
            ReDim DisplayOrderPipeTrans(OtherOutputStyle.NumPipeTransParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPipeTransParamsUsed
                DisplayOrderPipeTrans(Indx) = OtherOutputStyle.DisplayOrderPipeTrans(Indx)
            Next Indx

            NumJctTransParamsUsed = OtherOutputStyle.NumJctTransParamsUsed
            ReDim DisplayOrderJctTrans(OtherOutputStyle.NumJctTransParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumJctTransParamsUsed
                DisplayOrderJctTrans(Indx) = OtherOutputStyle.DisplayOrderJctTrans(Indx)
            Next Indx

            NumPumpSumParamsUsed = OtherOutputStyle.NumPumpSumParamsUsed
            ReDim DisplayOrderPumpSum(OtherOutputStyle.NumPumpSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPumpSumParamsUsed
                DisplayOrderPumpSum(Indx) = OtherOutputStyle.DisplayOrderPumpSum(Indx)
            Next Indx

            NumValveSumParamsUsed = OtherOutputStyle.NumValveSumParamsUsed
            ReDim DisplayOrderValveSum(OtherOutputStyle.NumValveSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumValveSumParamsUsed
                DisplayOrderValveSum(Indx) = OtherOutputStyle.DisplayOrderValveSum(Indx)
            Next Indx

            NumHexSumParamsUsed = OtherOutputStyle.NumHexSumParamsUsed
            ReDim DisplayOrderHexSum(OtherOutputStyle.NumHexSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumHexSumParamsUsed
                DisplayOrderHexSum(Indx) = OtherOutputStyle.DisplayOrderHexSum(Indx)
            Next Indx

            NumTankSumParamsUsed = OtherOutputStyle.NumTankSumParamsUsed
            ReDim DisplayOrderTankSum(OtherOutputStyle.NumTankSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumTankSumParamsUsed
                DisplayOrderTankSum(Indx) = OtherOutputStyle.DisplayOrderTankSum(Indx)
            Next Indx

            NumPumpTransSumParamsUsed = OtherOutputStyle.NumPumpTransSumParamsUsed
            ReDim DisplayOrderPumpTrans(OtherOutputStyle.NumPumpTransSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPumpTransSumParamsUsed
                DisplayOrderPumpTrans(Indx) = OtherOutputStyle.DisplayOrderPumpTrans(Indx)
            Next Indx

            NumValveTransSumParamsUsed = OtherOutputStyle.NumValveTransSumParamsUsed
            ReDim DisplayOrderValveTrans(OtherOutputStyle.NumValveTransSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumValveTransSumParamsUsed
                DisplayOrderValveTrans(Indx) = OtherOutputStyle.DisplayOrderValveTrans(Indx)
            Next Indx

            NumHexTransSumParamsUsed = OtherOutputStyle.NumHexTransSumParamsUsed
            ReDim DisplayOrderHexTrans(OtherOutputStyle.NumHexTransSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumHexTransSumParamsUsed
                DisplayOrderHexTrans(Indx) = OtherOutputStyle.DisplayOrderHexTrans(Indx)
            Next Indx

            NumTankTransSumParamsUsed = OtherOutputStyle.NumTankTransSumParamsUsed
            ReDim DisplayOrderTankTrans(OtherOutputStyle.NumTankTransSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumTankTransSumParamsUsed
                DisplayOrderTankTrans(Indx) = OtherOutputStyle.DisplayOrderTankTrans(Indx)
            Next Indx

            NumPipeOptParamsUsed = OtherOutputStyle.NumPipeOptParamsUsed
            ReDim DisplayOrderPipeOpt(OtherOutputStyle.NumPipeOptParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPipeOptParamsUsed
                DisplayOrderPipeOpt(Indx) = OtherOutputStyle.DisplayOrderPipeOpt(Indx)
            Next Indx

            NumCostReportParamsUsed = OtherOutputStyle.NumCostReportParamsUsed
            ReDim DisplayOrderCostReport(OtherOutputStyle.NumCostReportParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumCostReportParamsUsed
                DisplayOrderCostReport(Indx) = OtherOutputStyle.DisplayOrderCostReport(Indx)
            Next Indx

            NumPipeHTParamsUsed = OtherOutputStyle.NumPipeHTParamsUsed
            ReDim DisplayOrderPipeHT(OtherOutputStyle.NumPipeHTParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPipeHTParamsUsed
                DisplayOrderPipeHT(Indx) = OtherOutputStyle.DisplayOrderPipeHT(Indx)
            Next Indx

            NumPipeInternalParamsUsed = OtherOutputStyle.NumPipeInternalParamsUsed
            DisplayOrderPipeInternal = OtherOutputStyle.DisplayOrderPipeInternal

            NumPipeInternalParamsUsed = OtherOutputStyle.NumPipeInternalParamsUsed
            ' ReDim allocates a new array here, so this style stops referring to the source array
            ' assigned just above; the loop then copies the elements in by value.
            ReDim DisplayOrderPipeInternal(OtherOutputStyle.NumPipeInternalParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumPipeInternalParamsUsed
                DisplayOrderPipeInternal(Indx) = OtherOutputStyle.DisplayOrderPipeInternal(Indx)
            Next Indx

            NumSlurryParamsUsed = OtherOutputStyle.NumSlurryParamsUsed
            ReDim DisplayOrderSlurry(OtherOutputStyle.NumSlurryParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumSlurryParamsUsed
                DisplayOrderSlurry(Indx) = OtherOutputStyle.DisplayOrderSlurry(Indx)
            Next Indx
            NumSlurryTransParamsUsed = OtherOutputStyle.NumSlurryTransParamsUsed
            ReDim DisplayOrderSlurryTrans(OtherOutputStyle.NumSlurryTransParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumSlurryTransParamsUsed
                DisplayOrderSlurryTrans(Indx) = OtherOutputStyle.DisplayOrderSlurryTrans(Indx)
            Next Indx

            NumForceSumParamsUsed = OtherOutputStyle.NumForceSumParamsUsed
            ReDim DisplayOrderForceSum(OtherOutputStyle.NumForceSumParamsUsed)

            For Indx As Integer = 1 To OtherOutputStyle.NumForceSumParamsUsed
                DisplayOrderForceSum(Indx) = OtherOutputStyle.DisplayOrderForceSum(Indx)
            Next Indx

            ' Non array items
            Digits = OtherOutputStyle.Digits
            OutputToPrinter = OtherOutputStyle.OutputToPrinter
            OutputToFile = OtherOutputStyle.OutputToFile
            Title = OtherOutputStyle.Title
            OutputReference = OtherOutputStyle.OutputReference
            AutoTransfer = OtherOutputStyle.AutoTransfer
            XferValveState = OtherOutputStyle.XferValveState
            SaveModel = OtherOutputStyle.SaveModel
            DecAlign = OtherOutputStyle.DecAlign
            Limit = OtherOutputStyle.Limit
            Exponential = OtherOutputStyle.Exponential
            WrapHeaders = OtherOutputStyle.WrapHeaders

            ShowOptOnly = OtherOutputStyle.ShowOptOnly
            HighlightOpt = OtherOutputStyle.HighlightOpt
            DontShowZeroCost = OtherOutputStyle.DontShowZeroCost
            GroupPipeCosts = OtherOutputStyle.GroupPipeCosts
            ShowSubTotalsOnly = OtherOutputStyle.ShowSubTotalsOnly
            UnitStyle = OtherOutputStyle.UnitStyle
            SubtotalNumDecimal = OtherOutputStyle.SubtotalNumDecimal
            ItemsNumDecimal = OtherOutputStyle.ItemsNumDecimal

            TimeFormat = OtherOutputStyle.TimeFormat

            TimeFormatIndex = OtherOutputStyle.TimeFormatIndex

            TitleFileName = OtherOutputStyle.TitleFileName
            IterToler = OtherOutputStyle.IterToler
            ModFluid = OtherOutputStyle.ModFluid
            OverallPTF = OtherOutputStyle.OverallPTF
            PumpDetail = OtherOutputStyle.PumpDetail
            ValveDetail = OtherOutputStyle.ValveDetail
            HexDetail = OtherOutputStyle.HexDetail
            TankDetail = OtherOutputStyle.TankDetail
            BalanceDetail = OtherOutputStyle.BalanceDetail
            DetailedOptControls = OtherOutputStyle.DetailedOptControls
            IsThereOutput = OtherOutputStyle.IsThereOutput
            JustLoaded = OtherOutputStyle.JustLoaded

            ViewWhichForm = OtherOutputStyle.ViewWhichForm
            NeedToCheckChildOutput = OtherOutputStyle.NeedToCheckChildOutput

            ShowControlValves = OtherOutputStyle.ShowControlValves
            ShowReliefValves = OtherOutputStyle.ShowReliefValves
            ShowCheckValves = OtherOutputStyle.ShowCheckValves
            ShowRegularValves = OtherOutputStyle.ShowRegularValves
            ShowThreeWayValves = OtherOutputStyle.ShowThreeWayValves
            MultiScenDisplay = OtherOutputStyle.MultiScenDisplay

            DesignAlertReverseColors = OtherOutputStyle.DesignAlertReverseColors
            DesignAlertBackColor = OtherOutputStyle.DesignAlertBackColor
            DesignAlertForeColor = OtherOutputStyle.DesignAlertForeColor

            HeaderColor = OtherOutputStyle.HeaderColor
            FixedColColor = OtherOutputStyle.FixedColColor
            ShowGridsBW = OtherOutputStyle.ShowGridsBW
            ShowResultsDiagCol = OtherOutputStyle.ShowResultsDiagCol
            NFPAGroupName = OtherOutputStyle.NFPAGroupName

            MaxMinTransientType = OtherOutputStyle.MaxMinTransientType
            MaxMesagesPerJct = OtherOutputStyle.MaxMesagesPerJct

            ForceIncFriction = OtherOutputStyle.ForceIncFriction
            ForceIncMomemtum = OtherOutputStyle.ForceIncMomemtum

        End Sub
    End Structure

    Public Structure JctDeltaType
        Public DeltaType As Integer ' 0 = Pressure,1=Flow,2=Temperature not currently used
        Public JctDeltaUnits As String
        ' Note the up and down refer to flow direction which must be determined (and could
        ' change between multiple runs.)
        Public UpJct As Integer
        Public DownJct As Integer
    End Structure

    ''' <summary>
    ''' General preferences. The folder, database and backup location arrays each have their own
    ''' count. LoadGeneralPrefDefaults sets every count to 0 and every array to Nothing, so code
    ''' must check the count before indexing. Several Integer fields receive Boolean or CheckState
    ''' values.
    ''' </summary>
    Public Structure GeneralPrefDef

        Public ShowStartUpWindow As Boolean
        Public ShowTipAtStartup As Integer
        Public ShowOrthoTips As Boolean
        Public ShowForceSetSummaryMessage As Boolean

        Public ConfirmClearOutput As Integer
        Public SaveLastScenario As Integer

        Public PromptWhenOpening As Integer

        Public HighlightRequired As Boolean

        Public MaxDataPointsInTables As Integer
        Public NumFlashes As Integer

        Public DefaultFolder As String

        Public NumDefaultFolders As Integer
        Public DefaultFolders() As String

        Public NumDatabaseLocations As Integer
        Public DatabaseLocations() As String

        Public NumBackupLocations As Integer
        Public BackupLocations() As String

        Public AutoSave As Integer
        Public AutoSaveMinutes As Integer
        Public NumBackups As Integer

        Public WaterhammerAssistantEachRun As Integer

        Public ExtrapolateData As Integer

        Public AlwaysSaveTransientJctData As Boolean
        Public CavitationPressureType As GlobalMod.StagStaticTypeEnum

        Public ShowSectioningDetails As Integer

        Public NextTip As Integer
        Public NumTips As Integer
        Public ShowActivateModulesStartup As Boolean

        Public GraphAnimationFilePreference As String

        ' NFPA Data:
        Public NFPAAccessMode As GlobalMod.NFPAmodeEnum
        Public NFPAHWValue As Single
        Public NFPAPipeMaterial As String
        Public NFPAAmbientPressure As Single
        Public NFPAAmbientPressureUnits As String

    End Structure
    ''' <summary>
    ''' Graph guide settings. SetGuideColorDefaults fills the colours.
    ''' </summary>
    Public Structure GuideSettingsStruct

        Public AutoShowGraphGuide As Boolean
        Public DirectionBubbleBackColor As System.Drawing.Color
        Public DirectionBubbleTextColor As System.Drawing.Color
        Public DirectionBubbleArrowColor As System.Drawing.Color

        Public GuideFirstLevelTileBackColor As System.Drawing.Color
        Public GuideSecondLevelTileBackColor As System.Drawing.Color
        Public GuideThridLevelTileBackColor As System.Drawing.Color


    End Structure

    Public Structure SectioningProperties


        Public MinSections As Integer
        Public MaxSections As Integer
        Public MaxPercentageErrorOption As Integer
        Public MaxPercentageError As Single
        Public PercentBandwidth As Single
        Public PercentageIncrement As Single
        Public ControllingPipeIdealNumSections As Single
        Public Sort As Integer
        Public TimeStep As Single
        Public Search As Integer
        Public SolutionGridType As Integer
        Public ShowDetailedSearchOpt As Integer
        Public MaxTempEst As Single
        Public MaxtempEst_Units As String
        Public GridWaveSpeed As Single
        Public GridWaveSpeed_Units As String

    End Structure

    ''' <summary>
    ''' One toolbox button. The RENVEVIA* fields hold the built-in defaults and the User* fields the
    ''' current choices; LoadToolboxPrefDefaults copies the former into the latter. A Position of 0
    ''' marks an entry the loader does not place.
    ''' </summary>
    Public Structure ToolboxInfo
        Public Position As Integer
        Public UserDefaultIcon As Integer
        Public UserDefaultRotation As Integer
        Public RENVEVIAPosition As Integer
        Public RENVEVIADefaultIcon As Integer
        Public RENVEVIADefaultRotation As Integer
        Public ShowShortcutButton As Boolean
        Public ShowShortcutLabel As Boolean
        Public RENVEVIADefaultColor As System.Drawing.Color
        Public UserDefaultColor As System.Drawing.Color
        Public RevertDefaultIcon As Integer ' Revert to these if user chooses to revert to program defaults.
        Public RevertDefaultRotation As Integer
        Public RevertDefaultColor As System.Drawing.Color
    End Structure

    ''' <summary>
    ''' Workspace preferences. Initialize must run before CopyMeFrom or any loader writes
    ''' DiaThickValues, because that array only exists after Initialize. Font is a reference type,
    ''' so structures copied from one another share the same Font object.
    ''' </summary>
    Public Structure WorkspaceInfo
        Public GridSizeIndex As Integer
        Public ShowGrid As Boolean
        Public GridLineStyle As Integer ' same as PenStyleConstants

        Public SnapToGrid As Integer
        Public PipeDrawMode As PipeDrawModeEnum
        Public PipeLineThickness As Integer ' default pipe line thickness
        Public ReverseCTRL As Integer
        Public VaryThickness As Integer
        Public DiaThickValues(,) As Single ' PipeVariableWidth.RATIO_1 through RATIO_2 (size) and
        ' PipeVariableWidth.WIDTH_1 through WIDTH_2 (width in points)

        Public DiaThickUnits As String ' Diameter "units" (but can include a 'per' sign as well...not exactly units)
        ''' <summary>
        ''' Dash style used for closed pipes. LoadWorkspacePrefDefaults sets Dot.
        ''' </summary>
        Public ClosedPipeStyle As System.Drawing.Drawing2D.DashStyle
        Public ArrowsOnPipes As Integer
        Public AutoAdjust As Boolean

        Public JctIconStyle As JctIconStyleEnum
        Public JunctionIconSize As Integer

        Public JctLabelLoc As Integer
        Public ShowClosedJctBorder As Integer
        Public AutoIncPipeLabel As Integer
        Public AutoIncJctLabel As Integer
        Public ShowNameNum As Integer
        Public UseShiftForLabelDrags As Integer

        Public PipeLabelColor As System.Drawing.Color
        Public JctLabelColor As System.Drawing.Color

        Public WorkspaceBaseColor As System.Drawing.Color
        Public WorkspaceChildColor As System.Drawing.Color
        Public WorkspaceGrandChildColor As System.Drawing.Color
        Public WorkspaceOptimizedColor As System.Drawing.Color
        Public UndefinedColor As System.Drawing.Color
        Public PipeColor As System.Drawing.Color
        Public SelectColor As System.Drawing.Color
        Public ClosedJctColor As System.Drawing.Color
        Public GridColor As System.Drawing.Color

        ''' <summary>
        ''' Initialize sets Arial 8, CopyMeFrom shares the source's Font, and
        ''' LoadWorkspacePrefDefaults shares the workspace form's Font.
        ''' </summary>
        Public Font As System.Drawing.Font

        Public InflowSymbol As Char
        Public OutflowSymbol As Char
        Public ClosedPipeSymbol As Char
        Public ClosedJctSymbol As Char
        Public TransientSpecialConditionSymbol As Char
        Public TransientExistsSymbol As Char
        Public InfinitePipeSpecialConditionSymbol As Char
        Public GSCVariable As Char
        Public GSCGoal As Char

        Public ReverseSelectBehavior As Integer
        Public Popup As Boolean
        Public BackgroundPictureScaling As Single

        Public UseFlowSymbols As Integer
        Public UseClosedSymbols As Integer

        Public ForceUpdateConnections As Integer ' Integration time hack

        Public MaxDiameter As Single 'Diameter used by thickness tool for varying width -- and others
        Public MinDiameter As Single

        Public Sub Initialize()

            ' New Single(2, 2) {} gives indices 0 to 2 in both dimensions, all zero. CopyMeFrom
            ' uses only cells (1,1), (1,2), (2,1) and (2,2).
            DiaThickValues = New Single(2, 2) {}

            ' Creates a default font so Font is never Nothing after Initialize.
            Font = New System.Drawing.Font("Arial", 8.0!)

        End Sub

        ' Set all data equal to same data from another output style
        Public Sub CopyMeFrom(ByRef OtherWorkspacePref As WorkspaceInfo)

            ' empty out existing output style data
            Initialize()

            ' copy new data in
            GridSizeIndex = OtherWorkspacePref.GridSizeIndex
            ShowGrid = OtherWorkspacePref.ShowGrid
            GridLineStyle = OtherWorkspacePref.GridLineStyle

            SnapToGrid = OtherWorkspacePref.SnapToGrid
            PipeDrawMode = OtherWorkspacePref.PipeDrawMode
            PipeLineThickness = OtherWorkspacePref.PipeLineThickness
            ReverseCTRL = OtherWorkspacePref.ReverseCTRL
            VaryThickness = OtherWorkspacePref.VaryThickness
            ' The Initialize call at the start of CopyMeFrom gave this structure its own 3 by 3
            ' array, so only the four used cells are copied, by value, and the source array is
            ' never shared. The source's DiaThickValues must exist and be at least 3 by 3.
            DiaThickValues(1, 1) = OtherWorkspacePref.DiaThickValues(1, 1)
            DiaThickValues(1, 2) = OtherWorkspacePref.DiaThickValues(1, 2)
            DiaThickValues(2, 1) = OtherWorkspacePref.DiaThickValues(2, 1)
            DiaThickValues(2, 2) = OtherWorkspacePref.DiaThickValues(2, 2)
            DiaThickUnits = OtherWorkspacePref.DiaThickUnits
            ClosedPipeStyle = OtherWorkspacePref.ClosedPipeStyle

            ArrowsOnPipes = OtherWorkspacePref.ArrowsOnPipes
            AutoAdjust = OtherWorkspacePref.AutoAdjust
            JctIconStyle = OtherWorkspacePref.JctIconStyle
            JunctionIconSize = OtherWorkspacePref.JunctionIconSize
            JctLabelLoc = OtherWorkspacePref.JctLabelLoc
            ShowClosedJctBorder = OtherWorkspacePref.ShowClosedJctBorder
            AutoIncPipeLabel = OtherWorkspacePref.AutoIncPipeLabel

            AutoIncJctLabel = OtherWorkspacePref.AutoIncJctLabel
            ShowNameNum = OtherWorkspacePref.ShowNameNum
            UseShiftForLabelDrags = OtherWorkspacePref.UseShiftForLabelDrags

            PipeLabelColor = OtherWorkspacePref.PipeLabelColor
            JctLabelColor = OtherWorkspacePref.JctLabelColor

            WorkspaceBaseColor = OtherWorkspacePref.WorkspaceBaseColor
            WorkspaceChildColor = OtherWorkspacePref.WorkspaceChildColor
            WorkspaceGrandChildColor = OtherWorkspacePref.WorkspaceGrandChildColor
            WorkspaceOptimizedColor = OtherWorkspacePref.WorkspaceOptimizedColor
            UndefinedColor = OtherWorkspacePref.UndefinedColor
            PipeColor = OtherWorkspacePref.PipeColor
            SelectColor = OtherWorkspacePref.SelectColor
            ClosedJctColor = OtherWorkspacePref.ClosedJctColor
            GridColor = OtherWorkspacePref.GridColor

            ' Reference copy: both structures now point at the same Font object, and the Arial
            ' font created by Initialize is replaced.
            Font = OtherWorkspacePref.Font
            InflowSymbol = OtherWorkspacePref.InflowSymbol
            OutflowSymbol = OtherWorkspacePref.OutflowSymbol
            ClosedPipeSymbol = OtherWorkspacePref.ClosedPipeSymbol
            ClosedJctSymbol = OtherWorkspacePref.ClosedJctSymbol
            TransientSpecialConditionSymbol = OtherWorkspacePref.TransientSpecialConditionSymbol
            TransientExistsSymbol = OtherWorkspacePref.TransientExistsSymbol
            InfinitePipeSpecialConditionSymbol = OtherWorkspacePref.InfinitePipeSpecialConditionSymbol
            GSCVariable = OtherWorkspacePref.GSCVariable
            GSCGoal = OtherWorkspacePref.GSCGoal
            ReverseSelectBehavior = OtherWorkspacePref.ReverseSelectBehavior
            Popup = OtherWorkspacePref.Popup
            BackgroundPictureScaling = OtherWorkspacePref.BackgroundPictureScaling
            UseFlowSymbols = OtherWorkspacePref.UseFlowSymbols
            UseClosedSymbols = OtherWorkspacePref.UseClosedSymbols
            ForceUpdateConnections = OtherWorkspacePref.ForceUpdateConnections
            MaxDiameter = OtherWorkspacePref.MaxDiameter
            MinDiameter = OtherWorkspacePref.MinDiameter

        End Sub

    End Structure
#Region "Data Types"
    ''' <summary>
    ''' One displayed output column. ParamID is an index into the matching output parameter array,
    ''' e.g. into PipeOutputParams for DisplayOrderPipe, as LoadOutputPrefDefaults sets it. The
    ''' defaults leave GridColumn at 0.
    ''' </summary>
    Public Structure OutputDisplayStruct
        Public ParamID As Integer
        Public OutputDisplayUnits As String
        Public GridColumn As Integer
        Public TransMaxMinGridCol As Integer
    End Structure

    ''' <summary>
    ''' System fluid properties. ViscosityData, AmbientPressureTable, VariableGTable and the
    ''' ProjectFluid entries are class objects, so copying the structure by assignment would share
    ''' them; CopyMeFrom creates new ones instead.
    ''' </summary>
    Public Structure SystemProperties
        Public Density As Single
        Public DensityUnits As String
        Public Viscosity As Single
        Public ViscosityUnits As String
        Public BulkModulus As Single
        Public BulkModulusUnits As String
        'Note: For 2 property fluid, the temp is the sat temp at the pAmbient..Transient code may vary these.
        Public Temperature As Single
        Public TemperatureUnits As String
        Public Pressure As Single
        Public PressureUnits As String
        Public PAmbientPSIA As Single '  (NO units - always PSIG) Distance above the absolute
        Public AmbientPressure As Single
        Public AmbientPressureUnits As String

        ' baseline pressure used by most modules at
        ' all time steps.  Used for local libreary
        ' cavitation calculations (atmospheric
        ' cavitation and low pressure rupture) and
        ' transient pressure when user specified a
        ' pressure probe.  Used by NETOPT as the
        ' starting baseline pressure if trying to
        ' just meet the min residual pressure at nodes
        ' as the main solution path.
        Public VaporPressure As Single
        Public VaporPressureUnits As String
        Public Gravity As Single
        ''' <summary>
        ''' VarFluidChange compares this Integer with True, so the setting counts as on only when it
        ''' holds -1.
        ''' </summary>
        Public VariableProperties As Integer
        Public ConstantDensity As Integer
        Public HeatXferAvailable As Integer
        Public SlurryType As GlobalMod.slrSlurryTypeEnum
        Public SlurryCalcMethod As GlobalMod.slurrycalcEnum
        Public ReTransLam As Single
        Public ReTransTurb As Single
        Public FractionUnitsType As Integer '0=%, 1=ratio
        Public InterpolationAccuracy As Integer
        Public DatabaseSource As Integer 'determines if internal or user database
        Public NumberOfProjectFluids As Integer
        ''' <summary>
        ''' 1-based, with NumberOfProjectFluids as the last index. LoadSysDataDefaults and
        ''' CopyMeFrom both leave slot 0 as Nothing.
        ''' </summary>
        Public ProjectFluid() As CFluid
        ' Declare a variable to store the information
        Public AmbientPressureVariation As GlobalMod.AmbientPressureVariationEnum
        ''' <summary>
        ''' LoadSysDataDefaults and CopyMeFrom always leave a CRawDataSet here, empty when there is
        ''' no table to copy.
        ''' </summary>
        Public AmbientPressureTable As CRawDataSet
        Public AmbientPressSubZeroDensity As Single  'Just used as a flag now.
        ' Pressure Density Increment
        Public AmbientPressSubZeroDensityUnits As String
        Public AmbientPressSubZeroDenity_Lbm_p_ft3 As Single
        ' =1; Each new density is sat density. 2 = New density so that out of tank timing stays OK for 1 surf sub.
        'Added for BELMEZA Model
        Public StateModel As GlobalMod.StateModelEnum
        Public EnthalpyModel As GlobalMod.EnthalpyModelEnum
        Public GammaAccuracy As Integer
        Public SonicSpeedAccuracy As Integer
        Public GammaSource As Integer 'change to table
        Public GammaUser As Single
        Public CompressibilityFactorUser As Single
        Public AccelerationSource As Integer
        Public STPTemperature As Single
        Public STPTemperatureUnits As String
        Public STPPressure As Single
        Public STPPressureUnits As String
        ''' <summary>
        ''' CopyMeFrom creates a new model and copies into it. LoadSysDataDefaults creates a new one
        ''' with ViscosityModel 0.
        ''' </summary>
        Public ViscosityData As CViscosityModel
        ' Bingham Number
        Public SyBinghamSolver As Single
        Public RcBinghamSolver As Single
        Public KPowerLawSolver As Single
        Public nPowerLawSolver As Single
        Public KCorrectForNonnewtonian As Integer 'Bit array this is calculated can eventually be removed.
        Public KCorrectForNonnewtonianMethod As Integer
        Public KCorrectForNonnewtonianJctsUsed As Integer 'NONNEWTANIONJCTCHANGE  'Bit array that defines what Junctions updated for non-Newtonian
        Public UseATKFInTurbulent As Boolean  'This uses the non-Newton K factor in turbulent region.
        Public AltLossFactorMethod As GlobalMod.alternateLossMethodEnum
        Public ChempakPhase As Integer ' PSIM dependent only
        Public VariableGExists As Integer
        Public VariableGTable As CRawDataSet
        Public StartIndex As Integer 'Index of the selected fluid if the variable density single point test fails.

        ''' <summary>
        ''' Deep copy from OtherSystemData. Scalars are copied by assignment, each project fluid
        ''' goes into a new CFluid, and new CRawDataSet and CViscosityModel objects are filled from
        ''' the source. Afterwards both raw data tables exist even when the source had Nothing; in
        ''' that case they are empty new sets.
        ''' </summary>
        Public Sub CopyMeFrom(ByRef OtherSystemData As SystemProperties)

            Density = OtherSystemData.Density
            DensityUnits = OtherSystemData.DensityUnits
            Viscosity = OtherSystemData.Viscosity
            ViscosityUnits = OtherSystemData.ViscosityUnits
            BulkModulus = OtherSystemData.BulkModulus
            BulkModulusUnits = OtherSystemData.BulkModulusUnits
            Temperature = OtherSystemData.Temperature
            TemperatureUnits = OtherSystemData.TemperatureUnits
            Pressure = OtherSystemData.Pressure
            PressureUnits = OtherSystemData.PressureUnits
            PAmbientPSIA = OtherSystemData.PAmbientPSIA

            AmbientPressure = OtherSystemData.AmbientPressure
            AmbientPressureUnits = OtherSystemData.AmbientPressureUnits

            VaporPressure = OtherSystemData.VaporPressure
            VaporPressureUnits = OtherSystemData.VaporPressureUnits
            Gravity = OtherSystemData.Gravity

            VariableProperties = OtherSystemData.VariableProperties
            ConstantDensity = OtherSystemData.ConstantDensity
            HeatXferAvailable = OtherSystemData.HeatXferAvailable

            SlurryType = OtherSystemData.SlurryType
            SlurryCalcMethod = OtherSystemData.SlurryCalcMethod
            ReTransLam = OtherSystemData.ReTransLam
            ReTransTurb = OtherSystemData.ReTransTurb

            FractionUnitsType = OtherSystemData.FractionUnitsType
            InterpolationAccuracy = OtherSystemData.InterpolationAccuracy
            DatabaseSource = OtherSystemData.DatabaseSource
            NumberOfProjectFluids = OtherSystemData.NumberOfProjectFluids
            ' Example: 2 fluids gives ProjectFluid(0 To 2). Slots 1 and 2 get new CFluid objects
            ' filled from the source, and slot 0 stays Nothing. The source must hold at least as
            ' many fluids as its count.
            ReDim ProjectFluid(NumberOfProjectFluids)
            For Indx As Integer = 1 To NumberOfProjectFluids
                ProjectFluid(Indx) = New CFluid
                ProjectFluid(Indx).CopyMeFromFluidData(OtherSystemData.ProjectFluid(Indx), False, False)
            Next Indx

            ' Variable to store the information
            AmbientPressureVariation = OtherSystemData.AmbientPressureVariation
            ' A fresh set is created even when the source table is Nothing, so this structure
            ' never refers to the source's table object.
            AmbientPressureTable = New CRawDataSet ' represents the table in the Ambient Pressure Dialog
            ''' only make copy of raw data obj if it has been instantiated,  it could be nothing in ClearAllData procedure
            If (Not OtherSystemData.AmbientPressureTable Is Nothing) Then
                AmbientPressureTable.CopyMeFrom(OtherSystemData.AmbientPressureTable)
            End If

            ' Pressure Density Increment
            AmbientPressSubZeroDensity = OtherSystemData.AmbientPressSubZeroDensity
            AmbientPressSubZeroDensityUnits = OtherSystemData.AmbientPressSubZeroDensityUnits
            AmbientPressSubZeroDenity_Lbm_p_ft3 = OtherSystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 ' no units

            StateModel = OtherSystemData.StateModel
            EnthalpyModel = OtherSystemData.EnthalpyModel
            GammaAccuracy = OtherSystemData.GammaAccuracy
            SonicSpeedAccuracy = OtherSystemData.SonicSpeedAccuracy
            GammaSource = OtherSystemData.GammaSource
            GammaUser = OtherSystemData.GammaUser
            CompressibilityFactorUser = OtherSystemData.CompressibilityFactorUser
            AccelerationSource = OtherSystemData.AccelerationSource
            STPTemperature = OtherSystemData.STPTemperature
            STPTemperatureUnits = OtherSystemData.STPTemperatureUnits
            STPPressure = OtherSystemData.STPPressure
            STPPressureUnits = OtherSystemData.STPPressureUnits

            ' A fresh model is always created, and the source's ViscosityData is passed to its
            ' CopyMeFrom as it stands.
            ViscosityData = New CViscosityModel
            ViscosityData.CopyMeFrom(OtherSystemData.ViscosityData)
            SyBinghamSolver = OtherSystemData.SyBinghamSolver
            RcBinghamSolver = OtherSystemData.RcBinghamSolver
            KPowerLawSolver = OtherSystemData.KPowerLawSolver
            nPowerLawSolver = OtherSystemData.nPowerLawSolver
            KCorrectForNonnewtonian = OtherSystemData.KCorrectForNonnewtonian
            KCorrectForNonnewtonianMethod = OtherSystemData.KCorrectForNonnewtonianMethod
            KCorrectForNonnewtonianJctsUsed = OtherSystemData.KCorrectForNonnewtonianJctsUsed
            UseATKFInTurbulent = OtherSystemData.UseATKFInTurbulent
            AltLossFactorMethod = OtherSystemData.AltLossFactorMethod
            ChempakPhase = OtherSystemData.ChempakPhase
            VariableGExists = OtherSystemData.VariableGExists

            ' create raw data object and copy existing raw data into it
            VariableGTable = New CRawDataSet
            If (OtherSystemData.VariableGTable Is Nothing) = False Then
                VariableGTable.CopyMeFrom(OtherSystemData.VariableGTable)
            End If

            StartIndex = OtherSystemData.StartIndex


        End Sub

    End Structure
    Public Structure AddLossType
        Public LossName() As String
        Public Sub Initialize()
            ' Gives LossName indices 0 to 7. ReDim without Preserve clears any names already
            ' stored, so Initialize must come before the names are filled.
            ReDim LossName(7)
        End Sub
    End Structure

#End Region
    ''' <summary>
    ''' Result codes of ChangeObjectParams. Only chngerrNone is given a value; the rest count up
    ''' from it, so chngerrObjNotFound is 1 and chngerrParamNoUnits is 7. Inserting a member
    ''' renumbers every member after it.
    ''' </summary>
    Public Enum ChangeObjErrorEnum
        chngerrNone = 0                         'No error
        chngerrObjNotFound                      'couldn't find obj from tag (may have been deleated)
        chngerrInvalidParamID                   'Param ID based in not a valid one for this type object
        chngerrParamConflict                    'Param ID is conflicts with something else in this object
        chngerrParamValueInvalid                'Param value is not accetable
        chngerrChangeTypeInvalid                'Not a valid change code
        chngerrExcelDataInvalid                 'The data in a data read from Excel is not valid
        chngerrParamNoUnits
    End Enum

    ''' <summary>
    ''' Change codes grouped by value range: 1 to 3 for the Single parameter, 11 and 12 for the
    ''' Integer one, 21 to 23 for the String one. ChangeObjectParams passes all three parameters on,
    ''' whatever the code.
    ''' </summary>
    Public Enum ChangeCodeEnum
        chngSetEqualTo = 1
        chngAddValue = 2
        chngAddValuePct = 3
        chngSetIntegerTo = 11
        chngAddIntegerValue = 12
        chngSetStringTo = 21
        chngAddString = 22
        chngDeleteString = 23
    End Enum
    ''' <summary>
    ''' Parameter IDs for ChangeObjectParams. Pipe and junction IDs reuse the same numbers; for
    ''' example, prmPipeDesignFctAddLoss and prmJctCommElevIn are both 1. An ID therefore only has
    ''' meaning together with the ObjType passed alongside it. Junction-specific IDs sit in blocks
    ''' per component, such as 1700 to 1702 for pump settings.
    ''' </summary>
    Public Enum ChangeParamsEnum
        prmPipeDesignFctAddLoss = 1
        prmPipeDesignFctHT = 2
        prmPipeDesignFct = 3
        prmPipeSpecialCond = 4
        prmPipeOptLevel = 5
        prmPipeScaleFactor = 6
        prmPipeName = 7
        prmPipeInitialGuessFlowrate = 8
        prmPipeLength = 10
        prmPipeNominalSizeSet = 11
        prmPipeNominalSizeInc = 12
        prmPipeNominalTypeSet = 13
        prmPipeID = 15
        prmPipeDuctHeight = 16
        prmPipeDuctWidth = 17
        prmPipeFlowArea = 18
        prmPipeWetPerim = 19
        prmPipeSpecifiedLoss = 20
        prmPipeRoughnessValue = 30

        ''' <summary>
        ''' Junction IDs start again at 1 here, so from this point they overlap the pipe IDs above.
        ''' </summary>
        prmJctCommElevIn = 1
        prmJctCommElevOut = 2
        prmJctCommDesignFct = 3
        prmJctCommSpecialCond = 4
        prmJctCommOptLevel = 5
        prmJctCommName = 7
        prmJctInitialGuessPressure = 8
        prmJctInitialGuessTemperature = 9
        prmJctAChangeLossValue = 500
        prmJctBranchImposedFlow = 100
        prmJctBranchImposedTemp = 101
        prmJctCheckVlvLossValue = 1000
        prmJctCtrlValveSetting = 900
        prmJctCtrlValveFullOpenLoss = 901
        prmJctElbowLossValue = 600
        prmJctFlowKnownFlowSet = 300
        prmJctFlowKnownFlowTemp = 301
        prmJctGasAccInitialGas = 2200
        prmJctGasAccPolyConst = 2201
        prmJctGenCompLossValue = 2000
        prmJctHEXLossValue = 1500
        prmJctHEXHeatRate = 1501
        prmJctHEXControlTemp = 1502
        prmJctHEXSecFlow = 1503
        prmJctHEXSecTemp = 1504
        prmJctHEXSecSpecHeat = 1505
        prmJctHEXSecConvCoef = 1506
        prmJctHEXSecArea = 1507
        prmJctHEXSecDesignFctHT = 1508
        prmJctLiquidAccInitialVolume = 2300
        prmJctLiquidAccElasticity = 2301
        prmJctOrificeLossValue = 1200
        prmJctOrificeBackPres = 1201
        prmJctOrificeBackTemp = 1202
        prmJctOrificeAreaOrDiameter = 1203
        prmJctPresKnownPressureSet = 400
        prmJctPresKnownTemp = 401
        prmJctPumpSpeed = 1700
        prmJctPumpFlow = 1701
        prmJctPumpControlPoint = 1702
        prmJctReliefVlvLossValue = 2100
        prmJctReliefVlvCrackPres = 2101
        prmJctReliefVlvBackPres = 2102
        prmJctScreenLossValue = 1400
        prmJctSprayLossValue = 1600
        prmJctSprayFlowArea = 1601
        prmJctSprayNumHoles = 1602
        prmJctSprayExitPres = 1603
        prmJctSprayExitTemp = 1604
        prmJctSurgeTankSurfacePres = 2400
        prmJctSurgeTankContArea = 2401
        prmJctTankSurfPres = 200
        prmJctTankTemp = 201
        prmJctTankLiqSurfElev = 202
        prmJctTankLiqSurfType = 203
        prmJctTankBottomElev = 204
        prmJctTankArea = 205
        prmJctThreeWayValveOpenPercentage = 2700
        prmJctVacuumValveType = 2500
        prmJctVacuumValveOrificeCdAInflow = 2501
        prmJctVacuumValveOrificeCdAOutflow = 2502
        prmJctVacuumValveOrificeCdAIntermediate = 2503
        prmJctVacuumValveGasPressure = 2504
        prmJctVacuumValveGasTemperature = 2505
        prmJctVacuumValveInitialGasMass = 2506
        prmJctVacuumValveCrackPressure = 2507
        prmJctVacuumValveTrigger = 2508
        prmJctVlvLossValue = 800
        prmJctVlvRestrictArea = 801
        prmJctVlvOpenPercentage = 802
        prmJctVlvBackPres = 803
        prmJctVlvBackTemp = 804
        prmJctVenturiLossValue = 1300
        prmJctWeirType = 2800
        prmJctWeirSurfacePres = 2801
        prmJctWeirNotchWidth = 2802
        prmJctWeirChannelWidth = 2803
        prmJctWeirUpstreamBottomElev = 2804
        prmJctWeirUpstreamWeirHeight = 2805
        prmJctWeirUpstreamArea = 2806
        prmJctWeirDownstreamBottomElev = 2807
        prmJctWeirDownstreamWeirHeight = 2808
        prmJctWeirDownstreamArea = 2809
    End Enum


    Friend Enum TransTeeOptEnum
        transteeNone = 0
        transteeFlowAvg
        transteeKFactorAvg
        transteeKeepPatern
        transteeKeepSteady
        transteeLimitK
        transteePrintDebug
    End Enum


    ''' <summary>
    ''' Transient run settings. LoadTransientControlDefaults sets StopTime and TotalTimeSteps to -1
    ''' and both second-valued times to 0, and takes both units strings from the preferred units.
    ''' </summary>
    Public Structure TransientControlStyle
        Public StartTime As Single
        Public StopTime As Single
        Public TimeUnits As String ' time step units
        Public StartTimeSeconds As Single
        Public StopTimeSeconds As Single
        Public Frequency As Integer
        Public TotalTimeSteps As Integer
        Public TimeStep As Single
        Public TimeStepUnits As String
        Public TimeStepSeconds As Single
        Public TimeFormat As String
        Public DifferenceMethod As Integer
        Public RelativeTolerance As Single
        Public AbsoluteTolerance As Single
        Public AbsoluteToleranceUnits As String
        Public MaxIterations As Integer
        Public Relaxation As Single

        Public AbsoluteToleranceFt As Single  'Defaults to 0.0001 but users can override for larger pipes for PSIM

        Public CavitationModel As Integer
        Public UseVariableResistance As Integer
        Public UseThreads As Integer ' 0 means no. 1 means go by computer setting
        Public NumPipeCalcThreads As Integer
        Public NumPipeTransientThreads As Integer

        Public StopOnArtificialTransient As Integer
        Public ArtificialTransientCriteria As Single
        Public ArtificialTransientMinFlowCriteria As Single
        Public ArtificialTransientMinFlowCriteriaUnits As String

        Public PSI As Single
        Public VoidFraction As Single
        Public VoidFractionReferencePressure As Single
        Public VoidFractionReferencePressureUnits As String
        Public VoidReferencePressurePSIA As Single


    End Structure


    ''' <summary>
    ''' Keeps OtherAppJctType when VERSION.IsJctTypeValidForApp accepts it, and otherwise falls back
    ''' to a Branch junction. The result depends only on OtherAppJctType. With no As clause the
    ''' return type is Object, so the integer comes back boxed.
    ''' </summary>
    Public Function GetJctTypeFromOtherApp(ByRef OrigFileAppNum As GlobalMod.appNumbers, ByRef OrigFileVer As Single, ByRef OtherAppJctType As Integer)
        Dim OrigJctType As Integer

        OrigJctType = OtherAppJctType
        If VERSION.IsJctTypeValidForApp(OtherAppJctType) Then
            GetJctTypeFromOtherApp = OtherAppJctType
        Else
            GetJctTypeFromOtherApp = JunctionTypeEnum.BRANCH
        End If

    End Function

    ''' <summary>
    ''' Fills a TransientControlStyle with defaults. ParameterData.PreferredUnits must already hold
    ''' the preferred units (Initialize, then LoadUnitPrefDefaults), because slot 24 supplies both
    ''' time units here; if the array is Nothing, the indexing throws.
    ''' </summary>
    Public Sub LoadTransientControlDefaults(ByRef LocalUDT As TransientControlStyle)

        LocalUDT.StartTime = 0.0
        LocalUDT.StopTime = -1.0
        LocalUDT.TimeStep = 1

        'Use prederred units to set defaults
        LocalUDT.TimeUnits = ParameterData.PreferredUnits(24)
        LocalUDT.TimeStepUnits = LocalUDT.TimeUnits

        LocalUDT.StartTimeSeconds = 0.0
        LocalUDT.StopTimeSeconds = 0.0
        LocalUDT.Frequency = 1
        LocalUDT.DifferenceMethod = 0
        LocalUDT.RelativeTolerance = 0.00001
        LocalUDT.AbsoluteTolerance = 0.0001
        LocalUDT.AbsoluteToleranceUnits = "feet"
        LocalUDT.MaxIterations = 10000
        LocalUDT.Relaxation = 1.0
        LocalUDT.TotalTimeSteps = -1 ' Initialize to -1

    End Sub


    Public Sub LoadPFAParameterDefaults(ByRef LocalUDT As PFAParamsStruct)

    End Sub

    ''' <summary>
    ''' The junction type whose per-type list holds a junction of type JctType. Every junction
    ''' type of this program has its own list (the one the adder fills), so it is JctType itself.
    ''' </summary>
    Public Function GetBlanketJctType(ByVal JctType As Integer) As Integer
        Return JctType
    End Function

    ''' <summary>
    ''' Reads the first comma-separated field of an object data line as an integer junction type. A
    ''' line that begins with DELETED is read from character 9, just past the 8 characters of
    ''' "DELETED,"; for example, "DELETED,5,..." yields 5. In EXE mode an error skips to the next
    ''' statement, so a failure returns whatever the result held, 0 if nothing was assigned.
    ''' </summary>
    Public Function GetObjJctType(ByRef DataString As String) As Integer

        ' Get object tag from object definition data string
        If EXE_Mode Then On Error Resume Next

        Dim ConverrFlag As Integer
        Dim tempString As String
        Dim sepType As Integer
        Dim EndIndex As Integer
        Dim CurrentIndex As Integer

        sepType = sepTypeEnum.SepTypeComma          ' should be a comma separated data string
        CurrentIndex = 1             ' start at beginning of string

        ' special check for deleted object type
        If Left(DataString, 7) = "DELETED" Then
            CurrentIndex = 9  ' otherwise start searching at first letter after "DELETED,"
        Else
            CurrentIndex = 1
        End If

        ' grab tag string (which consists of all characters before 1st comma)
        GetStringData(DataString, CurrentIndex, sepType, tempString, EndIndex, True)

        ' convert tag string to a numeric tag
        GetObjJctType = CInteger(tempString, ConverrFlag)

    End Function

    ''' <summary>
    ''' Resets general preferences to defaults. Boolean values stored in Integer fields become -1
    ''' for True and 0 for False, and CheckState.Unchecked is 0. Fields not assigned here, such as
    ''' AutoSaveMinutes or the NFPA values other than NFPAAccessMode, keep their previous contents.
    ''' </summary>
    Public Sub LoadGeneralPrefDefaults(Optional ByRef FromStartup As Boolean = False)


        GeneralPref.AutoSave = False

        GeneralPref.NumBackups = 0

        GeneralPref.DefaultFolder = "None"
        GeneralPref.NumDefaultFolders = 0
        ' Each list gets count 0 and a Nothing array, so any reader must test the count before
        ' indexing.
        GeneralPref.DefaultFolders = Nothing


        ' Model Save Options
        GeneralPref.SaveLastScenario = CheckState.Unchecked

        GeneralPref.PromptWhenOpening = CheckState.Unchecked


        ' Database Folders
        GeneralPref.NumDatabaseLocations = 0
        GeneralPref.DatabaseLocations = Nothing

        ' Backup Folders
        GeneralPref.NumBackupLocations = 0
        GeneralPref.BackupLocations = Nothing

        ' Tip Control
        GeneralPref.ShowTipAtStartup = 0
        GeneralPref.ShowStartUpWindow = True

        ' Miscellaneous Controls
        GeneralPref.MaxDataPointsInTables = 100
        GeneralPref.ConfirmClearOutput = True
        GeneralPref.HighlightRequired = True
        GeneralPref.ExtrapolateData = 0
        GeneralPref.NumFlashes = 20
        GeneralPref.ShowActivateModulesStartup = False
        GeneralPref.ShowOrthoTips = False

        ' NFPA Data:
        GeneralPref.NFPAAccessMode = GlobalMod.NFPAmodeEnum.NFPAmodeUnavailable

    End Sub
    ''' <summary>
    ''' Sets the global GuideSettings. It is passed ByRef to SetGuideColorDefaults, so the colours
    ''' land in the module field itself rather than in a copy of the structure.
    ''' </summary>
    Public Sub LoadGuideSettingsDefaults(Optional ByRef FromStartup As Boolean = False)

        GuideSettings.AutoShowGraphGuide = True

        SetGuideColorDefaults(GuideSettings)

    End Sub
    ''' <summary>
    ''' A non-empty defaultcolor replaces the built-in colour of every listed entry; an empty one
    ''' keeps the colours below. Entries not listed get position 0 and keep their existing
    ''' RENVEVIADefaultColor.
    ''' </summary>
    Public Sub LoadToolboxPrefDefaults(defaultcolor As System.Drawing.Color)
        ' empty holds a copy of defaultcolor only for the IsEmpty test. IsEmpty is True only for
        ' Color.Empty, the value a Color parameter has when the caller passes Nothing. A named
        ' colour such as Color.Transparent is not empty and is used as given.
        Dim empty As System.Drawing.Color
        empty = defaultcolor

        ' Covers toolbox entries 1 to 29 only; entry 0 is never touched.
        For i = 1 To 29

            ' With on an array element of a structure type edits that element in place, so the
            ' assignments below change ToolboxData(i) itself rather than a copy.
            With ToolboxData(i)
                ' Icon 1 is the starting value for every entry. Listed cases override it, so only
                ' Case Else entries keep icon 1.
                .RENVEVIADefaultIcon = 1
                ' Cases match by value, so their order here has no effect. Entries 1 to 9 keep
                ' their own number as position, while entries 12, 15, 16, 17, 20 and 27 get
                ' positions 14, 17, 18, 19, 22 and 12. For example, i = 20 ends with Position 22
                ' and icon 3.
                Select Case i
                    Case 5
                        .RENVEVIAPosition = 5
                        .RENVEVIADefaultIcon = 3
                        ' When defaultcolor is Color.Empty, the fallback colours apply: Gainsboro
                        ' for most entries, and their own colours for entries 2, 3, 4, 9, 15 and
                        ' 17 (for example, Lime for 9).
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 1
                        .RENVEVIAPosition = 1
                        .RENVEVIADefaultIcon = 8
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 9
                        .RENVEVIAPosition = 9
                        .RENVEVIADefaultIcon = 6
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Lime
                        End If
                    Case 6
                        .RENVEVIAPosition = 6
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 3
                        .RENVEVIAPosition = 3
                        .RENVEVIADefaultIcon = 24
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.NavajoWhite
                        End If
                    Case 20
                        .RENVEVIAPosition = 22
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 15
                        .RENVEVIAPosition = 17
                        .RENVEVIADefaultIcon = 4
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Red
                        End If
                    Case 12
                        .RENVEVIAPosition = 14
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 4
                        .RENVEVIAPosition = 4
                        .RENVEVIADefaultIcon = 13
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.DarkBlue
                        End If

                    Case 17
                        .RENVEVIAPosition = 19
                        .RENVEVIADefaultIcon = 14
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Yellow
                        End If
                    Case 2
                        .RENVEVIAPosition = 2
                        .RENVEVIADefaultIcon = 5
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Cyan
                        End If
                    Case 16
                        .RENVEVIAPosition = 18
                        .RENVEVIADefaultIcon = 5
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case 7
                        .RENVEVIAPosition = 7
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If

                    Case 27
                        .RENVEVIAPosition = 12
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If

                    Case 8
                        .RENVEVIAPosition = 8
                        .RENVEVIADefaultIcon = 3
                        If Not empty.IsEmpty Then
                            .RENVEVIADefaultColor = defaultcolor
                        Else
                            .RENVEVIADefaultColor = Color.Gainsboro
                        End If
                    Case Else
                        ' Unlisted entries get position 0 and icon 1, and keep whatever
                        ' RENVEVIADefaultColor they already had. The lines below copy that colour
                        ' into UserDefaultColor.
                        .RENVEVIAPosition = 0
                End Select
                ' After this block the User* fields equal the RENVEVIA* ones for every entry from
                ' 1 to 29, and the rotation is always 0.
                .RENVEVIADefaultRotation = 0
                .Position = .RENVEVIAPosition
                .UserDefaultIcon = .RENVEVIADefaultIcon
                .UserDefaultRotation = .RENVEVIADefaultRotation
                .UserDefaultColor = .RENVEVIADefaultColor
            End With
        Next

        ' Only entry 1 has its shortcut button and label switched on. The loop does not touch
        ' these flags, so the other entries keep their previous values.
        ToolboxData(1).ShowShortcutButton = True
        ToolboxData(1).ShowShortcutLabel = True


    End Sub
    ''' <summary>
    ''' Sets the user colour of toolbox entries 1 to 29 to c, or to White when c is Color.Empty. c
    ''' is passed ByVal, so replacing it here does not change the caller's value.
    ''' </summary>
    Public Sub LoadToolboxColors(c As System.Drawing.Color)
        If c.IsEmpty Then
            c = Color.White
        End If
        For i = 1 To 29
            With ToolboxData(i)
                .UserDefaultColor = c
            End With
        Next
    End Sub
    ''' <summary>
    ''' Creates or re-types the junction at JctIndex from a data line. The caller must already have
    ''' raised GlobalMod.MaxJctIndex to cover JctIndex, because JctObj is resized to MaxJctIndex.
    ''' With OnlyJctType True, the existing object at JctIndex must already be there and is only
    ''' re-initialized for the type. A nonzero ErrFlag from reading the type exits before anything
    ''' changes.
    ''' </summary>
    Public Sub CreateJctObject(ByRef WholeLine As String, ByRef JctIndex As Integer, ByRef JctTypeFromString As Integer, ByRef OnlyJctType As Boolean, ByRef ErrFlag As Integer)

        Dim NewJctIndex As Integer
        Dim IndexStartPoint As Integer
        Dim SepType As Integer


        IndexStartPoint = 1             ' start at the beginning of the string
        SepType = sepTypeEnum.SepTypeComma          ' delimiter type is a comma

        ' Get the first data field...the junction type
        If Len(WholeLine) > 0 Then
            ' The type is read only from a non-empty line. An empty line leaves JctTypeFromString
            ' as the caller passed it, so the type can come from either source.
            GetIntegerData(WholeLine, IndexStartPoint, SepType, JctTypeFromString, ErrFlag)
            If ErrFlag <> 0 Then
                Exit Sub
            End If
        End If

        ' ReDim Preserve keeps the existing objects. If MaxJctIndex is below the current upper
        ' bound, objects past it are dropped.
        ReDim Preserve GlobalMod.JctObj(GlobalMod.MaxJctIndex)

        If (OnlyJctType = False) Then
            ' A new CJctCommon replaces whatever was in the slot. With OnlyJctType True, the
            ' existing object is reused instead.
            GlobalMod.JctObj(JctIndex) = New CJctCommon()
        End If

        ' initialize junction of the appropriate type
        GlobalMod.JctObj(JctIndex).InitializeJctType(JctTypeFromString)

        ' Slot 0 stays out of the per-type lists and counts. For JctIndex 0, NewJctIndex stays 0,
        ' so that object's JctTypeIndex is 0.
        If JctIndex > 0 Then
            NumberOfComponentTypes(JctTypeFromString) = NumberOfComponentTypes(JctTypeFromString) + 1
            ' Example: with two branch junctions already present, the count becomes 3, JctBranch
            ' grows to (0 To 3), and slot 3 refers to the same object as JctObj(JctIndex), which
            ' records 3 as its JctTypeIndex. Types without a Case below are counted but get no
            ' per-type entry.
            NewJctIndex = NumberOfComponentTypes(JctTypeFromString)
            Select Case JctTypeFromString
                Case JunctionTypeEnum.AREA_CHANGE
                    ReDim Preserve JctAreaChange(NewJctIndex)
                    JctAreaChange(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.BRANCH
                    ReDim Preserve JctBranch(NewJctIndex)
                    JctBranch(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.CHECK_VALVE
                    ReDim Preserve JctCheckValve(NewJctIndex)
                    JctCheckValve(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.CONTROL_VALVE
                    ReDim Preserve JctControlValve(NewJctIndex)
                    JctControlValve(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.DEAD_END
                    ReDim Preserve JctDeadEnd(NewJctIndex)
                    JctDeadEnd(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.ELBOW
                    ReDim Preserve JctElbow(NewJctIndex)
                    JctElbow(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.FLOW_KNOWN
                    ReDim Preserve JctFlowKnown(NewJctIndex)
                    JctFlowKnown(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.GENERAL_COMPONENT
                    ReDim Preserve JctGenComp(NewJctIndex)
                    JctGenComp(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.HEAT_EXCHANGER
                    ReDim Preserve JctHeatExch(NewJctIndex)
                    JctHeatExch(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.JET_PUMP
                    ReDim Preserve JctJetPump(NewJctIndex)
                    JctJetPump(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.ORIFICE
                    ReDim Preserve JctOrifice(NewJctIndex)
                    JctOrifice(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.PRESSURE_KNOWN
                    ReDim Preserve JctPressureKnown(NewJctIndex)
                    JctPressureKnown(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.Pump
                    ReDim Preserve JctPump(NewJctIndex)
                    JctPump(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.RELIEF_VALVE
                    ReDim Preserve JctReliefValve(NewJctIndex)
                    JctReliefValve(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.RESERVOIR
                    ReDim Preserve JctTank(NewJctIndex)
                    JctTank(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.SCREEN
                    ReDim Preserve JctScreen(NewJctIndex)
                    JctScreen(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.SPRAY
                    ReDim Preserve JctSpray(NewJctIndex)
                    JctSpray(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.TEE_WYE
                    ReDim Preserve JctTeeWye(NewJctIndex)
                    JctTeeWye(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.THREEWAY_VALVE
                    ReDim Preserve JctThreeWayValve(NewJctIndex)
                    JctThreeWayValve(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.VALVE
                    ReDim Preserve JctValve(NewJctIndex)
                    JctValve(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case JunctionTypeEnum.VENTURI
                    ReDim Preserve JctVenturi(NewJctIndex)
                    JctVenturi(NewJctIndex) = GlobalMod.JctObj(JctIndex)
                Case Else
                    ' for new junction types yet to be implemented.
            End Select

        End If

        ' The object records both of its positions, which DestroyJctObject later uses to swap it
        ' out of JctObj and out of its per-type list.
        GlobalMod.JctObj(JctIndex).JctIndex = JctIndex
        GlobalMod.JctObj(JctIndex).JctTypeIndex = NewJctIndex

        With GlobalMod.JctObj(JctIndex)
            .IconIndex = -1  ' Initialize to "No Icon"
            .IconRotation = -1  'Added to set no rotation default
        End With

        ' initialize scenario variable
        GlobalMod.JctObj(JctIndex).ScenarioName = ScenarioMgr.CurrentPathName

    End Sub


    ''' <summary>
    ''' Converts a pipe line of the older file format by replacing every "True" with "-1" and every
    ''' "False" with "0", the integer values of VB Booleans; for example, "5,True,False" becomes
    ''' "5,-1,0". String.Replace is case-sensitive regardless of Option Compare Text, so "true" is
    ''' left as it is.
    ''' </summary>
    Public Function ConvertA2PipeDataLine(ByVal OrigDataLine As String) As String
        Dim stringA2 As String
        stringA2 = OrigDataLine
        stringA2 = stringA2.Replace("True", "-1")
        stringA2 = stringA2.Replace("False", "0")
        ConvertA2PipeDataLine = stringA2
    End Function


    ''' <summary>
    ''' Converts a junction line of the older file format. After the same Boolean replacement as for
    ''' pipe lines, it reads the first field as the old type and maps it with ConvertA2JctType. It
    ''' then reads the second field as an integer and rebuilds the line as: new type, that value,
    ''' the literal fields 6 and 0, then the part RightX returns for StartIndex - 2.
    ''' </summary>
    Public Function ConvertA2JctDataLine(ByVal OrigDataLine As String) As String

        Dim ErrFlag As Integer
        Dim OrigJctType As Integer
        Dim NewJctType As Integer
        Dim StartIndex As Integer
        Dim AfterJctType As Integer
        Dim ConvertedLine As String
        ConvertedLine = OrigDataLine
        ConvertedLine = ConvertedLine.Replace("True", "-1")
        ConvertedLine = ConvertedLine.Replace("False", "0")

        StartIndex = 1                      ' Always search from beginning of data line
        ' Look for first data field, the junction type number

        GetIntegerData(ConvertedLine, StartIndex, sepTypeEnum.SepTypeComma, OrigJctType, ErrFlag)
        ' GetIntegerData has moved StartIndex past the first field, so the next read gets the
        ' second field and leaves StartIndex just after it.
        NewJctType = ConvertA2JctType(OrigJctType)
        ' Look for second data field, the overall design factor.
        ' We don't care what the value is, just want to find out where it ends
        GetIntegerData(ConvertedLine, StartIndex, sepTypeEnum.SepTypeComma, AfterJctType, ErrFlag)
        ' Example: an old line whose first two fields are 16 and 1 starts again with the Pump type
        ' number, then 1, 6 and 0, followed by the remainder of the original line.
        ConvertedLine = ToSTR(NewJctType) & "," & ToSTR(AfterJctType) & ",6,0" & RightX(ConvertedLine, StartIndex - 2)
        ErrFlag = AllJctTypeObj.SetInteralToJctType(NewJctType, True)

        ' Remove " (Simplified)" from steam names
        If InStr(ConvertedLine, "Steam (Simplified)", CompareMethod.Text) > 0 Then
            ' Runs only when "Steam (Simplified)" appears in the line, matched case-insensitively
            ' because of CompareMethod.Text.
            ConvertedLine = ReplaceStringWithString(ConvertedLine, " (Simplified)", "", False)
        End If

        Return ConvertedLine

    End Function

    ' Converts the junction type numbers of the old file format
    Private Function ConvertA2JctType(ByRef OrigJctType As Integer) As Integer
        ' Maps old type numbers: 1, 2 and 3 become Reservoir, Assigned Flow and Branch; 16 and 17
        ' become Pump and General Component; 4 to 15 and any other value pass through unchanged.
        ' OrigJctType is ByRef but is never written.
        Dim NewJctType As Integer
        Select Case OrigJctType
            Case 1
                NewJctType = JunctionTypeEnum.RESERVOIR
            Case 2
                NewJctType = JunctionTypeEnum.FLOW_KNOWN
            Case 3
                NewJctType = JunctionTypeEnum.BRANCH
            Case 4 To 15 ' same numbers in both formats
                NewJctType = OrigJctType

            Case 16
                NewJctType = JunctionTypeEnum.Pump
            Case 17
                NewJctType = JunctionTypeEnum.GENERAL_COMPONENT
            Case Else 'Go by index
                NewJctType = OrigJctType
        End Select
        Return NewJctType
    End Function


    ''' <summary>
    ''' Rebuilds all connections. Every junction's SetConnectedPipes runs before any pipe's
    ''' SetConnectedJcts. AutoDefineAll then re-checks each object, and SetModelDefinedStatus(0,
    ''' ...) recomputes the model-defined flag from the objects' Defined states. Each RetFlag
    ''' overwrites the previous one.
    ''' </summary>
    Public Sub AutoConnectAll(ByRef FastCheck As Boolean)
        Dim Indx As Integer
        Dim JIndx As Integer
        Dim RetFlag As Integer

        RetFlag = 0
        For JIndx = 1 To GlobalMod.MaxJctIndex
            RetFlag = GlobalMod.JctObj(JIndx).SetConnectedPipes(FastCheck)
        Next JIndx

        For Indx = 1 To GlobalMod.MaxPipeIndex
            RetFlag = GlobalMod.PipeObj(Indx).SetConnectedJcts(FastCheck)
        Next Indx

        RetFlag = AutoDefineAll()

        SetModelDefinedStatus(0, False)
    End Sub

    ''' <summary>
    ''' Calls IsPipeDefined and IsJctDefined on every object without stopping at the first failure,
    ''' so each object's own check still runs; the result is True only when all return True. With no
    ''' pipes and no junctions the result is True, unlike AreAllObjDefined, which needs at least one
    ''' pipe and two junctions.
    ''' </summary>
    Public Function AutoDefineAll() As Boolean
        ' This procedure checks through all elements to see if they
        ' have all necessary values filled in and returns True only
        ' if every pipe and element is filled in.

        Dim Indx As Integer
        Dim AllDefined As Boolean
        Dim ObjReturn As Boolean

        AllDefined = True

        For Indx = 1 To GlobalMod.MaxPipeIndex
            ObjReturn = GlobalMod.PipeObj(Indx).IsPipeDefined(False)
            If Not ObjReturn Then AllDefined = ObjReturn
        Next Indx

        For Indx = 1 To GlobalMod.MaxJctIndex
            ObjReturn = GlobalMod.JctObj(Indx).IsJctDefined(False, False)
            If Not ObjReturn Then AllDefined = ObjReturn
        Next Indx
        AutoDefineAll = AllDefined
    End Function

    ''' <summary>
    ''' Walks from AnchorPipe through junctions that join exactly two pipes and are not ISBRANCH.
    ''' FirstPipe receives the pipe at the end of that chain and FirstJct the label of the junction
    ''' where the walk stops. The walk ends at a junction with another pipe count or with ISBRANCH
    ''' set, at a pipe with no further junction (FirstJct 0), or on returning to AnchorPipe.
    ''' </summary>
    Public Sub FirstPipeInPath(ByRef AnchorPipe As Integer, ByRef FirstPipe As Integer, ByRef FirstJct As Integer)
        ' This procedures moves upstream from the current
        ' pipe until no more pipes are encountered or until
        ' a dead end is encountered or a repeat of the starting
        ' point is encountered.

        Dim StartPipe As Integer
        Dim PipeIndex As Integer
        Dim NextJctLabel As Integer
        Dim LastJctLabel As Integer
        Dim MovingPipe As Integer
        Dim JctIndex As Integer

        ' Find the first pipe in a branchless path.

        MovingPipe = AnchorPipe
        ' Anchor 0 means there is no pipe, so both outputs are 0.
        If MovingPipe = 0 Then
            FirstPipe = 0
            FirstJct = 0
            Exit Sub
        End If

        ' If the anchor's upstream label is 0, the While body below never runs, and FirstPipe and
        ' FirstJct keep the values the caller passed in.
        NextJctLabel = GlobalMod.PipeObj(MovingPipe).UpstreamJctLabel
        LastJctLabel = NextJctLabel

        ' Move until we find a dead end or a 3+ way junction.
        ' Note that the compound statement "Or (JctObj(JctIndexFromTag(NextJctLabel)).NumberOfPipes = 2 And
        ' JctObj(JctIndexFromTag(NextJctLabel)).AJctType = 2)" was replaced with "Or JctObj(JctIndexFromTag(NextJctLabel)).ISBRANCH "
        ' because if the compound statement is used then a 2 pipe assigned flow junction will cause trouble
        While NextJctLabel <> 0

            ' The outer While runs at most once, because its body always ends in Exit Sub; it acts
            ' as an If on NextJctLabel.
            JctIndex = JctIndexFromTag(NextJctLabel)

            ' Example with tags equal to indices: pipe 1 has upstream junction 2, which joins
            ' pipes 3 and 1 and is not a branch. PipeNumber(1) is 3, not the moving pipe, so pipe
            ' 3 becomes the moving pipe. If pipe 3's upstream junction 4 joins three pipes, the
            ' loop ends with FirstPipe 3 and FirstJct 4.
            While GlobalMod.JctObj(JctIndex).NumberOfPipes = 2 And Not GlobalMod.JctObj(JctIndex).ISBRANCH
                ' PipeNumber entries hold pipe tags that may be negative; Math.Abs strips the sign
                ' before the tag lookup. The walk continues through whichever of the two pipes is
                ' not the one just traversed.
                PipeIndex = PipeIndexFromTag(Math.Abs(GlobalMod.JctObj(JctIndex).PipeNumber(1)))
                If PipeIndex = MovingPipe Then
                    MovingPipe = PipeIndexFromTag(Math.Abs(GlobalMod.JctObj(JctIndex).PipeNumber(2)))
                Else
                    MovingPipe = PipeIndex
                End If

                ' Check for circle
                If MovingPipe = AnchorPipe Then
                    ' A closed chain of two-pipe junctions leads back to the anchor. The walk
                    ' stops there and reports the anchor's downstream label.
                    FirstPipe = MovingPipe
                    FirstJct = GlobalMod.PipeObj(MovingPipe).DownstreamJctLabel
                    Exit Sub
                End If
                ' Pipe direction may vary along the chain. If the moving pipe's upstream label is
                ' the junction just left, its downstream label is used instead, so the walk keeps
                ' moving away from where it came from.
                NextJctLabel = GlobalMod.PipeObj(MovingPipe).UpstreamJctLabel
                If NextJctLabel = LastJctLabel Then
                    NextJctLabel = GlobalMod.PipeObj(MovingPipe).DownstreamJctLabel
                End If
                LastJctLabel = NextJctLabel

                If NextJctLabel = 0 Then
                    FirstPipe = MovingPipe
                    FirstJct = 0
                    Exit Sub
                End If
                JctIndex = JctIndexFromTag(NextJctLabel)
            End While
            JctIndex = JctIndexFromTag(NextJctLabel)
            FirstPipe = MovingPipe
            FirstJct = NextJctLabel
            Exit Sub
        End While
    End Sub

    ''' <summary>
    ''' Linear search of type numbers 1 to 29 against JunctionTypeText. Option Compare Text makes
    ''' the match case-insensitive, so "bend" returns the Elbow type. The first match wins.
    ''' </summary>
    Public Function GetJctTypeFromName(ByRef JctTypeName As String) As Integer
        ' Returns 0 as the JctType if the name is not valid
        Dim JType As Integer

        If EXE_Mode Then On Error Resume Next

        For JType = 1 To 29
            If JctTypeName = JunctionTypeText(JType) Then
                Return JType
            End If
        Next JType

        Return 0

    End Function


    ''' <summary>
    ''' Returns the numeric tag of an object data line. For pipes the tag is the first field; for
    ''' junctions the first field is the type and the tag is the second. For example, "5,12,..."
    ''' gives 12 for a junction and 5 for a pipe. A leading "DELETED," is skipped first, and both
    ''' reads rely on GetStringData moving CurrentIndex past each field.
    ''' </summary>
    Public Function GetObjTag(ByRef ObjType As Integer, ByRef DataString As String) As Integer

        ' Get object tag from object definition data string
        If EXE_Mode Then On Error Resume Next

        Dim ConverrFlag As Integer
        Dim tempString As String
        Dim sepType As Integer
        Dim EndIndex As Integer
        Dim CurrentIndex As Integer

        sepType = sepTypeEnum.SepTypeComma           ' should be a comma separated data string
        CurrentIndex = 1             ' start at beginning of string

        ' special check for deleted object type
        If Left(DataString, 7) = "DELETED" Then
            CurrentIndex = 9            ' otherwise start searching at first letter after "DELETED,"
        Else
            CurrentIndex = 1
        End If

        ' grab tag string (which consists of all characters before 1st comma)
        GetStringData(DataString, CurrentIndex, sepType, tempString, EndIndex, True)

        If ObjType = objtypesEnum.objtypeJct Then
            GetStringData(DataString, CurrentIndex, sepType, tempString, EndIndex, True) ' ignore first data field for junctions, where second is the tag
        End If

        ' convert tag string to a numeric tag
        GetObjTag = CInteger(tempString, ConverrFlag)

    End Function

    ''' <summary>
    ''' Returns the trimmed name field of an object data line, counting fields after any "DELETED,"
    ''' prefix. Going by the reads below, a junction line yields its third field, a non-deleted pipe
    ''' line its fourth, a deleted pipe line its second, and any other ObjType its second. For
    ''' example, junction line "5,12,Valve A,..." gives "Valve A".
    ''' </summary>
    Public Function GetObjName(ByRef ObjType As Integer, ByRef DataString As String) As String
        ' Get object name from object definition data string
        If EXE_Mode Then On Error Resume Next

        Dim ErrFlag As Integer
        Dim tempString As String
        Dim SepType As Integer
        Dim EndIndex As Integer
        Dim CurrentIndex As Integer
        Dim DeleteObj As Boolean

        SepType = sepTypeEnum.SepTypeComma           ' should be a comma separated datastring
        CurrentIndex = 1             ' start at beginning of string

        ' special check for deleted object type
        If Left(DataString, 7) = "DELETED" Then
            CurrentIndex = 9  ' otherwise start searching at first letter after "DELETED,"
            ' DeleteObj also switches off the two extra pipe reads below.
            DeleteObj = True
        Else
            CurrentIndex = 1
            DeleteObj = False
        End If

        ' grab tag string (which consists of all characters before 1st comma)
        GetStringData(DataString, CurrentIndex, SepType, tempString, EndIndex, True)

        If ObjType = objtypesEnum.objtypeJct Then
            GetStringData(DataString, CurrentIndex, SepType, tempString, EndIndex, True) ' ignore first data field for
        End If

        ' For non-deleted pipe lines, two more fields are read and discarded here before the name.
        If ObjType = objtypesEnum.objtypePipe And Not DeleteObj Then
            ' for pipes, the data field after 1st value should be the pipe name.
            GetStringData(DataString, CurrentIndex, SepType, tempString, EndIndex, True)


            ' for junctions, the data field after 2nd value should be the junction name.
            GetStringData(DataString, CurrentIndex, SepType, tempString, EndIndex, True)
        End If
        GetStringData(DataString, CurrentIndex, SepType, tempString, EndIndex, True)

        ' the name itself consists of all characters after 1st comma
        ' remove leading and trailing spaces
        GetObjName = Trim(tempString)

    End Function

    ''' <summary>
    ''' Maps a flow type to trimmed preferred units: 0 reads slot 4 of PreferredUnits, 1 reads slot
    ''' 5, 2 reads slot 3, and 3 gives "None". Any other value leaves the result unset, which for a
    ''' String function is Nothing.
    ''' </summary>
    Public Function GetPreferredFlowUnits(ByRef LocalFlowType As Integer) As String

        Select Case LocalFlowType
            Case 0
                GetPreferredFlowUnits = Trim(ParameterData.PreferredUnits(4))
            Case 1
                GetPreferredFlowUnits = Trim(ParameterData.PreferredUnits(5))
            Case 2
                GetPreferredFlowUnits = Trim(ParameterData.PreferredUnits(3))
            Case 3
                GetPreferredFlowUnits = "None"
        End Select

    End Function

    ''' <summary>
    ''' Type 0 reads slot 0. Type 1 reads slot 11 when Differential is True and slot 6 otherwise.
    ''' Any other type returns Nothing.
    ''' </summary>
    Public Function GetPreferredPressureUnits(ByRef LocalPressureType As Integer, Optional ByRef Differential As Boolean = False) As String

        Select Case LocalPressureType
            Case 0
                GetPreferredPressureUnits = Trim(ParameterData.PreferredUnits(0))
            Case 1
                If Differential Then
                    GetPreferredPressureUnits = Trim(ParameterData.PreferredUnits(11))
                Else
                    GetPreferredPressureUnits = Trim(ParameterData.PreferredUnits(6))
                End If
        End Select

    End Function

    ''' <summary>
    ''' Display name for a junction type number. Names differ from the enum names; for example,
    ''' ELBOW is "Bend" and FLOW_KNOWN is "Assigned Flow". Types 22, 23, 24, 26 and 29 are matched
    ''' by raw number, and unlisted numbers return Nothing. GetJctTypeFromName searches this table,
    ''' so changing a name also changes which names that function accepts.
    ''' </summary>
    Public Function JunctionTypeText(ByVal JctType As Integer) As String
        If EXE_Mode Then On Error Resume Next

        Select Case JctType
            Case JunctionTypeEnum.AREA_CHANGE
                JunctionTypeText = "Area Change"
            Case JunctionTypeEnum.BRANCH
                JunctionTypeText = "Branch"
            Case JunctionTypeEnum.CHECK_VALVE
                JunctionTypeText = "Check Valve"
            Case JunctionTypeEnum.CONTROL_VALVE
                JunctionTypeText = "Control Valve"
            Case JunctionTypeEnum.DEAD_END
                JunctionTypeText = "Dead End"
            Case JunctionTypeEnum.ELBOW
                JunctionTypeText = "Bend"
            Case JunctionTypeEnum.FLOW_KNOWN
                JunctionTypeText = "Assigned Flow"
            Case 22
                JunctionTypeText = "Gas Accumulator"
            Case JunctionTypeEnum.GENERAL_COMPONENT
                JunctionTypeText = "General Component"
            Case 23
                JunctionTypeText = "Liquid Accumulator"
            Case JunctionTypeEnum.HEAT_EXCHANGER
                JunctionTypeText = "Heat Exchanger"
            Case JunctionTypeEnum.JET_PUMP
                JunctionTypeText = "Jet Pump"
            Case JunctionTypeEnum.RELIEF_VALVE
                JunctionTypeText = "Relief Valve"
            Case JunctionTypeEnum.ORIFICE
                JunctionTypeText = "Orifice"
            Case JunctionTypeEnum.PRESSURE_KNOWN
                JunctionTypeText = "Assigned Pressure"
            Case JunctionTypeEnum.Pump
                JunctionTypeText = "Pump"
            Case JunctionTypeEnum.RESERVOIR
                JunctionTypeText = "Reservoir"
            Case JunctionTypeEnum.SCREEN
                JunctionTypeText = "Screen"
            Case JunctionTypeEnum.SPRAY
                JunctionTypeText = "Spray Discharge"
            Case 24
                JunctionTypeText = "Surge Tank"
            Case JunctionTypeEnum.TEE_WYE
                JunctionTypeText = "Tee or Wye"
            Case JunctionTypeEnum.THREEWAY_VALVE
                JunctionTypeText = "Three Way Valve"
            Case JunctionTypeEnum.VACUUM_BREAKER_VALVE
                JunctionTypeText = "Vacuum Breaker Valve"
            Case JunctionTypeEnum.VALVE
                JunctionTypeText = "Valve"
            Case JunctionTypeEnum.VENTURI
                JunctionTypeText = "Venturi"
            Case JunctionTypeEnum.VOLUME_BALANCE
                JunctionTypeText = "Volume Balance"
            Case 26
                JunctionTypeText = "Separator"
            Case JunctionTypeEnum.WEIR
                JunctionTypeText = "Weir"
            Case 29
                JunctionTypeText = "Turbine"
        End Select

    End Function

    ''' <summary>
    ''' Resets GlobalMod feature switches and limits. User logging is on only when DemoType is 0 and
    ''' ViewerVersion is False; every other switch here is set to the value shown, whatever the
    ''' edition.
    ''' </summary>
    Public Sub LoadINIControlDefaults()

        WorkspacePref.ForceUpdateConnections = 0

        If GlobalMod.DemoType = 0 And Not GlobalMod.ViewerVersion Then
            GlobalMod.LogUsersToFile = True
        Else
            GlobalMod.LogUsersToFile = False
        End If

        GlobalMod.HideAllAnnotations = False
        GlobalMod.EnableJalbeliaFeatures = False
        GlobalMod.UseOldJalbeliaProps = False
        GlobalMod.EnableMisaVoFeatures = False
        GlobalMod.ShowMisaVoMenu = False
        GlobalMod.UseOldVRDMethods = False
        GlobalMod.ShowIsoGrid = False
        GlobalMod.HideForceSummaryInOutput = False
        GlobalMod.CalcForcesDuringRun = False
        GlobalMod.WriteOutputForceSetNum = -1
        GlobalMod.WriteForceCalcDetails = 0
        GlobalMod.ShowPumpSystemCurveExplanation = False
        GlobalMod.GraphMaxTotalPoints = 500000
        GlobalMod.EnableDalnoliaConstraints = False
        GlobalMod.UserMinFlowSplit = -1
        GlobalMod.UseStaticPressureAtDeadTee = 0

    End Sub

    ''' <summary>
    ''' GraphPreference.Initialize runs first. The thickness and colour writes below then cover
    ''' slots 0 to 10, one per graph line, each line starting with thickness 1.
    ''' </summary>
    Public Sub LoadGraphPreferenceDefaults()
        Dim Indx As Integer

        GRAPHICS.GraphPreference.Initialize()
        GRAPHICS.GraphPreference.Palette = 5
        GRAPHICS.GraphPreference.BackgroundColor = Color.White

        For Indx = 0 To 10
            GRAPHICS.GraphPreference.GraphLineThickness(Indx) = 1
        Next Indx

        GRAPHICS.GraphPreference.GraphLineColor(0) = Color.Blue
        GRAPHICS.GraphPreference.GraphLineColor(1) = Color.Red
        GRAPHICS.GraphPreference.GraphLineColor(2) = Color.LightGreen
        GRAPHICS.GraphPreference.GraphLineColor(3) = Color.Pink
        GRAPHICS.GraphPreference.GraphLineColor(4) = Color.Brown
        GRAPHICS.GraphPreference.GraphLineColor(5) = Color.LightBlue
        GRAPHICS.GraphPreference.GraphLineColor(6) = Color.Yellow
        GRAPHICS.GraphPreference.GraphLineColor(7) = Color.Green
        GRAPHICS.GraphPreference.GraphLineColor(8) = Color.Magenta
        GRAPHICS.GraphPreference.GraphLineColor(9) = Color.Black
        GRAPHICS.GraphPreference.GraphLineColor(10) = Color.Aquamarine

    End Sub

    Public Sub ReadExcelObjChanges()

    End Sub

    ''' <summary>
    ''' Applies one scripted change to the pipe or junction with tag ObjID. A tag that maps to index
    ''' 0 gives chngerrObjNotFound. Otherwise the object's ChangeJctParams or ChangePipeParams
    ''' result is returned, and its defined check is re-run with the result discarded. ObjType
    ''' values other than objtypeJct and objtypePipe return chngerrNone and change nothing.
    ''' </summary>
    Public Function ChangeObjectParams(ByRef ObjType As objtypesEnum, ByRef ObjID As Integer, ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        ' In EXE mode an error skips to the next line, so the function returns the last result
        ' set, which is chngerrNone if the failure comes first.
        If EXE_Mode Then On Error Resume Next

        Dim ObjIndex As Integer
        Dim RetVal As Integer

        ChangeObjectParams = ChangeObjErrorEnum.chngerrNone

        Select Case ObjType
            Case objtypesEnum.objtypeJct
                ObjIndex = JctIndexFromTag(ObjID)
                If ObjIndex = 0 Then
                    ChangeObjectParams = ChangeObjErrorEnum.chngerrObjNotFound
                Else
                    With GlobalMod.JctObj(ObjIndex)
                        ChangeObjectParams = .ChangeJctParams(PrameterID, ChangeCode, NewSingleParam, NewIntParam, NewStringParam)
                        RetVal = .IsJctDefined(False, True)
                    End With
                End If

            Case objtypesEnum.objtypePipe
                ObjIndex = PipeIndexFromTag(ObjID)
                If ObjIndex = 0 Then
                    ChangeObjectParams = ChangeObjErrorEnum.chngerrObjNotFound
                Else
                    With GlobalMod.PipeObj(ObjIndex)
                        ChangeObjectParams = .ChangePipeParams(PrameterID, ChangeCode, NewSingleParam, NewIntParam, NewStringParam)
                        RetVal = .IsPipeDefined(False)
                    End With
                End If
        End Select

    End Function

    ''' <summary>
    ''' Runs up to five hard-coded changes on junction tags 1 to 4 through ChangeObjectParams, then
    ''' flags the model as changed. StartNum and EndNum replace the default range 1 to 5 when above
    ''' 0. Entries 6 to 10 are zero-filled, so their ObjType 0 matches neither case in
    ''' ChangeObjectParams. EndNum must not exceed 10, the arrays' upper bound.
    ''' </summary>
    Public Sub DbgTestChangeObj(Optional ByRef StartNum As Integer = -1, Optional ByRef EndNum As Integer = -1)

        Dim ObjTypes(10) As objtypesEnum
        Dim ObjIDs(10) As Integer
        Dim ParamIDs(10) As ChangeParamsEnum
        Dim ChangeCodes(10) As ChangeCodeEnum
        Dim SingleParams(10) As Single
        Dim IntParams(10) As Integer
        Dim StringParams(10) As String
        Dim ErrResults(10) As ChangeObjErrorEnum
        Dim StartIndx As Integer
        Dim EndIndx As Integer
        Dim Indx As Integer

        ' Entry 1 sets a heat exchanger heat rate, entry 2 a control valve setting and entry 3 a
        ' pump speed. Entries 4 and 5 set the special condition of junctions 3 and 4 to the
        ' integers 1 and 2.
        ObjTypes(1) = objtypesEnum.objtypeJct
        ObjIDs(1) = 1
        ParamIDs(1) = ChangeParamsEnum.prmJctHEXHeatRate
        ChangeCodes(1) = ChangeCodeEnum.chngSetEqualTo
        SingleParams(1) = 123.4
        IntParams(1) = 0
        StringParams(1) = ""

        ObjTypes(2) = objtypesEnum.objtypeJct
        ObjIDs(2) = 2
        ParamIDs(2) = ChangeParamsEnum.prmJctCtrlValveSetting
        ChangeCodes(2) = ChangeCodeEnum.chngSetEqualTo
        SingleParams(2) = 32.1
        IntParams(2) = 0
        StringParams(2) = ""

        ObjTypes(3) = objtypesEnum.objtypeJct
        ObjIDs(3) = 3
        ParamIDs(3) = ChangeParamsEnum.prmJctPumpSpeed
        ChangeCodes(3) = ChangeCodeEnum.chngSetEqualTo
        SingleParams(3) = 98.7
        IntParams(3) = 0
        StringParams(3) = ""

        ObjTypes(4) = objtypesEnum.objtypeJct
        ObjIDs(4) = 3
        ParamIDs(4) = ChangeParamsEnum.prmJctCommSpecialCond
        ChangeCodes(4) = ChangeCodeEnum.chngSetIntegerTo
        SingleParams(4) = 0
        IntParams(4) = 1
        StringParams(4) = ""

        ObjTypes(5) = objtypesEnum.objtypeJct
        ObjIDs(5) = 4
        ParamIDs(5) = ChangeParamsEnum.prmJctCommSpecialCond
        ChangeCodes(5) = ChangeCodeEnum.chngSetIntegerTo
        SingleParams(5) = 0
        IntParams(5) = 2
        StringParams(5) = ""

        StartIndx = 1
        EndIndx = 5
        If StartNum > 0 Then StartIndx = StartNum
        If EndNum > 0 Then EndIndx = EndNum

        For Indx = StartIndx To EndIndx
            ErrResults(Indx) = ChangeObjectParams(ObjTypes(Indx), ObjIDs(Indx), ParamIDs(Indx), ChangeCodes(Indx), SingleParams(Indx), IntParams(Indx), StringParams(Indx))
        Next Indx

        ' After the changes, the model is flagged as changed without asking for confirmation,
        ' SolveMod.SetModelStatus is updated, and the cursor is reset to the default.
        ModelChangeEffect(0, False, False)
        SolveMod.SetModelStatus(False, False, True)
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Chooses a toolstrip renderer that matches the main form's MDIStyle and returns its
    ''' ToolStripGradientBegin colour in both outputs. Classic and System share the System renderer,
    ''' OfficeXP and WindowsXP share the XP one, and any unlisted style falls back to the
    ''' Office2010Silver renderer.
    ''' </summary>
    Public Sub SetGridHeaderColorDefaults(ByRef TempHeaderColor As System.Drawing.Color, ByRef TempFixedColor As System.Drawing.Color)
        Dim HeaderColor As System.Drawing.Color
        Dim FixedColor As System.Drawing.Color

        Select Case GlobalMod.FORMMenus.MDIStyle
            Case C1.Win.C1Command.VisualStyle.Classic
                Dim Renderer As New AFTToolstripRendererSystem
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2003Blue
                Dim Renderer As New AFTToolstripRendererOffice2003Blue
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2003Olive
                Dim Renderer As New AFTToolstripRendererOffice2003Olive
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2003Silver
                Dim Renderer As New AFTToolstripRendererOffice2003Silver
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2007Black
                Dim Renderer As New AFTToolstripRendererOffice2007Black
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2007Blue
                Dim Renderer As New AFTToolstripRendererOffice2007Blue
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2007Silver
                Dim Renderer As New AFTToolstripRendererOffice2007Silver
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2010Black
                Dim Renderer As New AFTToolstripRendererOffice2010Black
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2010Blue
                Dim Renderer As New AFTToolstripRendererOffice2010Blue
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.Office2010Silver
                Dim Renderer As New AFTToolstripRendererOffice2010Silver
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.OfficeXP
                Dim Renderer As New AFTToolstripRendererXP
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.System
                Dim Renderer As New AFTToolstripRendererSystem
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case C1.Win.C1Command.VisualStyle.WindowsXP
                Dim Renderer As New AFTToolstripRendererXP
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
            Case Else
                Dim Renderer As New AFTToolstripRendererOffice2010Silver
                HeaderColor = Renderer.ColorTable.ToolStripGradientBegin
                FixedColor = Renderer.ColorTable.ToolStripGradientBegin
        End Select

        ' For every style both outputs receive the same colour.
        TempHeaderColor = HeaderColor
        TempFixedColor = FixedColor

    End Sub

    ''' <summary>
    ''' Loads model data grid defaults. The pipe and junction data objects set their own defaults
    ''' first. Three scenario colours then fill slots 1 to 3, leaving slot 0 unused, and the header
    ''' colours come from SetGridHeaderColorDefaults, so they follow the current visual style.
    ''' </summary>
    Public Sub LoadMDDefaults()
        Dim HeaderColor As System.Drawing.Color
        Dim FixedColor As System.Drawing.Color

        GlobalMod.GeneralPipeDataObj.SetMDDefaults()
        GlobalMod.AllJctTypeObj.SetMDDefaults()

        MDPref.MDDisplayType = MDDisplayTypeEnum.mddisplaytypeCurrentOnly
        MDPref.NumScenarioColors = 3
        ReDim MDPref.ScenarioColors(MDPref.NumScenarioColors)
        MDPref.ScenarioColors(1) = Color.LightBlue
        MDPref.ScenarioColors(2) = Color.Wheat
        MDPref.ScenarioColors(3) = Color.White

        SetGridHeaderColorDefaults(HeaderColor, FixedColor)
        MDPref.HeaderColor = HeaderColor
        MDPref.FixedColColor = FixedColor
        MDPref.ShowGridsBW = False

        MDPref.DataChangeColor = Color.LightGreen
        MDPref.DataChangeType = 1
        MDPref.PipeElevStyle = 0
        MDPref.ShowJctRawData = 0
        MDPref.ShowDesignAlerts = 0
        MDPref.ShowForceSets = 0

    End Sub

    ''' <summary>
    ''' Builds default display orders in LocalUDT for the category chosen by OutputType, or for all
    ''' categories with objtypeBoth; with LoadGeneral it also sets the general settings. Each
    ''' category uses two passes: the first files every parameter with AppDefault above 0 and
    ''' DisplayStatus 0 or more into slot AppDefault of ParamOrder, and the second compacts those
    ''' slots, in order, into a 1-based DisplayOrder array.
    ''' </summary>
    Public Sub LoadOutputPrefDefaults(ByRef LocalUDT As OutputStyle, Optional ByRef OutputType As objtypesEnum = objtypesEnum.objtypeBoth, Optional ByRef LoadGeneral As Boolean = True)

        Dim Indx As Integer
        Dim HeaderColor As System.Drawing.Color
        Dim FixedColor As System.Drawing.Color
        Dim NumUsed As Integer
        Dim ParamOrder() As Integer
        Dim ParamUnits() As String

        ' Pipe output parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypePipe Then
            ' Pass 1. AppDefault is the default column position and must lie between 1 and the
            ' parameter count, here 167, or ParamOrder overflows. Units come from
            ' UNITS.GetDefaultUnits for the current unit system, or are "None" for parameters
            ' without units.
            NumUsed = 0
            ReDim ParamOrder(167)
            ReDim ParamUnits(167)
            For Indx = 1 To 167
                With PipeOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ' Pass 2. Example: parameters 7 and 3 with AppDefault 1 and 4 fill ParamOrder(1) = 7
            ' and ParamOrder(4) = 3; the gaps are skipped, so DisplayOrderPipe(1).ParamID is 7 and
            ' DisplayOrderPipe(2).ParamID is 3. If two parameters share an AppDefault, the later
            ' one takes the slot, the array keeps one spare entry, and the stored count is the
            ' compacted count.
            ReDim LocalUDT.DisplayOrderPipe(NumUsed)
            NumUsed = 0
            For Indx = 1 To 167
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderPipe(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumPipeParamsUsed = NumUsed
            ' Passes the parameter array, its size, the finished order and its count to
            ' OUTPUT.SetOutputParamDisplayStatus.
            OUTPUT.SetOutputParamDisplayStatus(PipeOutputParams, 167, LocalUDT.DisplayOrderPipe, LocalUDT.NumPipeParamsUsed)
        End If

        ' Junction output parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeJct Then
            ' The same two-pass build for junction parameters 1 to 66. The pump, valve, heat
            ' exchanger, tank and slurry blocks below repeat it with 46, 24, 22, 14 and 52
            ' parameters.
            NumUsed = 0
            ReDim ParamOrder(66)
            ReDim ParamUnits(66)
            For Indx = 1 To 66
                With JctOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderJct(NumUsed)
            NumUsed = 0
            For Indx = 1 To 66
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderJct(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumJctParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(JctOutputParams, 66, LocalUDT.DisplayOrderJct, LocalUDT.NumJctParamsUsed)
        End If

        ' Pump summary parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypePumpSummary Then
            NumUsed = 0
            ReDim ParamOrder(46)
            ReDim ParamUnits(46)
            For Indx = 1 To 46
                With PumpSumOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderPumpSum(NumUsed)
            NumUsed = 0
            For Indx = 1 To 46
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderPumpSum(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumPumpSumParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(PumpSumOutputParams, 46, LocalUDT.DisplayOrderPumpSum, LocalUDT.NumPumpSumParamsUsed)
        End If

        ' Valve summary parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeValveSummary Then
            NumUsed = 0
            ReDim ParamOrder(24)
            ReDim ParamUnits(24)
            For Indx = 1 To 24
                With ValveSumOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderValveSum(NumUsed)
            NumUsed = 0
            For Indx = 1 To 24
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderValveSum(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumValveSumParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(ValveSumOutputParams, 24, LocalUDT.DisplayOrderValveSum, LocalUDT.NumValveSumParamsUsed)
        End If

        ' Heat exchanger summary parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeHexSummary Then
            NumUsed = 0
            ReDim ParamOrder(22)
            ReDim ParamUnits(22)
            For Indx = 1 To 22
                With HexSumOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderHexSum(NumUsed)
            NumUsed = 0
            For Indx = 1 To 22
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderHexSum(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumHexSumParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(HexSumOutputParams, 22, LocalUDT.DisplayOrderHexSum, LocalUDT.NumHexSumParamsUsed)
        End If

        ' Tank summary parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeTankSummary Then
            NumUsed = 0
            ReDim ParamOrder(14)
            ReDim ParamUnits(14)
            For Indx = 1 To 14
                With TankSumOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderTankSum(NumUsed)
            NumUsed = 0
            For Indx = 1 To 14
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderTankSum(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumTankSumParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(TankSumOutputParams, 14, LocalUDT.DisplayOrderTankSum, LocalUDT.NumTankSumParamsUsed)
        End If

        ' Runs on every call, outside the OutputType tests, so a single-category reload also
        ' reaches the cost report defaults.
        Optimization.SetCostReportDefault(LocalUDT, -1, 0)

        ' Slurry output parameters
        If OutputType = objtypesEnum.objtypeBoth Or OutputType = objtypesEnum.objtypeSlurryOutput Then
            NumUsed = 0
            ReDim ParamOrder(52)
            ReDim ParamUnits(52)
            For Indx = 1 To 52
                With SlurryOutputParams(Indx)
                    If .AppDefault > 0 And .DisplayStatus >= 0 Then
                        NumUsed = NumUsed + 1
                        ParamOrder(.AppDefault) = Indx
                        If .UsesUnits Then
                            ParamUnits(.AppDefault) = UNITS.GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        Else
                            ParamUnits(.AppDefault) = "None"
                        End If
                    End If
                End With
            Next Indx
            ReDim LocalUDT.DisplayOrderSlurry(NumUsed)
            NumUsed = 0
            For Indx = 1 To 52
                If ParamOrder(Indx) > 0 Then
                    NumUsed = NumUsed + 1
                    With LocalUDT.DisplayOrderSlurry(NumUsed)
                        .ParamID = ParamOrder(Indx)
                        .OutputDisplayUnits = ParamUnits(Indx)
                        .GridColumn = 0
                    End With
                End If
            Next Indx
            LocalUDT.NumSlurryParamsUsed = NumUsed
            OUTPUT.SetOutputParamDisplayStatus(SlurryOutputParams, 52, LocalUDT.DisplayOrderSlurry, LocalUDT.NumSlurryParamsUsed)
        End If

        ' General output settings
        If OutputType = objtypesEnum.objtypeBoth And LoadGeneral Then
            ' Runs only when OutputType is objtypeBoth and LoadGeneral is True; a single-category
            ' call leaves the general settings as they were. Boolean values stored below become -1
            ' or 0.
            LocalUDT.Digits = 4
            LocalUDT.DecAlign = 0
            LocalUDT.Limit = 6
            LocalUDT.Exponential = 0
            LocalUDT.DecAlign = 0
            LocalUDT.OutputToPrinter = 0
            LocalUDT.OutputToFile = 0
            LocalUDT.AutoTransfer = 0
            LocalUDT.XferValveState = 0
            LocalUDT.TimeFormat = "None"
            LocalUDT.SaveModel = 0
            LocalUDT.WrapHeaders = 1

            ' Replaces the "None" set above: TimeFormat becomes the transient time step units when
            ' UnitsExist accepts them, and otherwise preferred slot 24.
            If UnitsExist(TransientControl.TimeStepUnits) Then
                LocalUDT.TimeFormat = TransientControl.TimeStepUnits
            Else
                LocalUDT.TimeFormat = ParameterData.PreferredUnits(24)
            End If

            LocalUDT.Title = OUTPUT.GetDefaultTitle()
            LocalUDT.OutputReference = ""
            LocalUDT.TitleFileName = True
            LocalUDT.IterToler = True
            LocalUDT.ModFluid = True
            LocalUDT.OverallPTF = True
            LocalUDT.PumpDetail = True
            LocalUDT.ValveDetail = True
            LocalUDT.HexDetail = True
            LocalUDT.TankDetail = True
            LocalUDT.BalanceDetail = False
            LocalUDT.DetailedOptControls = False

            LocalUDT.ShowControlValves = True
            LocalUDT.ShowReliefValves = True
            LocalUDT.ShowCheckValves = True
            LocalUDT.ShowRegularValves = True
            LocalUDT.ShowThreeWayValves = True

            LocalUDT.DesignAlertReverseColors = False
            LocalUDT.DesignAlertBackColor = Color.Yellow
            LocalUDT.DesignAlertForeColor = Color.Black

            LocalUDT.MultiScenDisplay = 0

            SetGridHeaderColorDefaults(HeaderColor, FixedColor)
            LocalUDT.HeaderColor = HeaderColor
            LocalUDT.FixedColColor = FixedColor
            LocalUDT.ShowGridsBW = False
            LocalUDT.ShowResultsDiagCol = 1
            LocalUDT.NFPAGroupName = "None"

            LocalUDT.MaxMinTransientType = 1
            LocalUDT.MaxMesagesPerJct = -1
            LocalUDT.ForceIncFriction = True
            LocalUDT.ForceIncMomemtum = True
        End If

    End Sub

    ''' <summary>
    ''' Resets parameter preferences. Highlight copies GeneralPref.HighlightRequired, so
    ''' LoadGeneralPrefDefaults should run first to give its default True, stored as -1.
    ''' LoadSolutionCtrlPrefDefaults in turn copies PressureType and FlowType from here.
    ''' </summary>
    Public Sub LoadParamPrefDefaults()

        ParameterData.PressureType = 0
        ParameterData.FlowType = 0
        ParameterData.LossType = 0
        ParameterData.ElevationSpecified = 2
        ParameterData.DefaultElevation = 0
        ParameterData.DefaultElevationUnits = "None"
        ParameterData.TankDefaultUseElevation = 0

        ParameterData.DesignFactorPump = 1
        ParameterData.DesignFactorJct = 1
        ParameterData.DesignFactorPipe = 1
        ParameterData.DesignFactorPipeLosses = 1
        ParameterData.DesignFactorHeatTransfer = 1

        ParameterData.UseLastPipeAsDefault = True
        ParameterData.LastMaterial = "None"
        ParameterData.LastSize = "None"
        ParameterData.LastType = "None"
        ParameterData.DefaultMaterial = "Steel - ANSI"
        ParameterData.PressureType = 0
        ParameterData.Highlight = GeneralPref.HighlightRequired

    End Sub

    ''' <summary>
    ''' Fills LocalUDT with default system properties: a single project fluid, an ambient pressure
    ''' of 1 atm with its psia equivalent, and a new table and viscosity model. Fields not set here
    ''' keep their earlier values. The non-Newtonian correction method is 2 when ComplexityLevel is
    ''' 100 or more and 1 otherwise, and LoadSystemDataATKFPrefDefaults then sets the related bits.
    ''' </summary>
    Public Sub LoadSysDataDefaults(ByRef LocalUDT As SystemProperties)

        ' The single default fluid sits in slot 1; slot 0 stays Nothing.
        LocalUDT.NumberOfProjectFluids = 1
        ReDim LocalUDT.ProjectFluid(1)
        LocalUDT.ProjectFluid(1) = New CFluid
        LocalUDT.ProjectFluid(1).FluidType = 1
        LocalUDT.ProjectFluid(1).FluidName = "Water at 1 atm"

        LocalUDT.TemperatureUnits = "None"
        LocalUDT.PressureUnits = "None"
        LocalUDT.DensityUnits = "None"
        LocalUDT.ViscosityUnits = "None"
        LocalUDT.BulkModulusUnits = "None"
        LocalUDT.VaporPressureUnits = "None"
        LocalUDT.FractionUnitsType = 1
        LocalUDT.InterpolationAccuracy = 2

        LocalUDT.AmbientPressure = 1
        LocalUDT.AmbientPressureUnits = "atm"
        LocalUDT.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.ConstantPressure
        LocalUDT.AmbientPressSubZeroDensityUnits = "None"
        LocalUDT.AmbientPressureTable = New CRawDataSet
        ' Derived from the ambient pressure just set, 1 atm, which is about 14.7 psia.
        LocalUDT.PAmbientPSIA = UNITS.ConvertPressure(LocalUDT.AmbientPressure, LocalUDT.AmbientPressureUnits, "psia", -1)
        LocalUDT.AmbientPressSubZeroDenity_Lbm_p_ft3 = 0

        LocalUDT.Gravity = 1
        LocalUDT.VariableProperties = 0
        LocalUDT.SlurryType = GlobalMod.slrSlurryTypeEnum.slurrytypeNotSet
        LocalUDT.SlurryCalcMethod = GlobalMod.slurrycalcEnum.slurrycalcDetailed
        LocalUDT.ReTransLam = 2300
        LocalUDT.ReTransTurb = 4000

        LocalUDT.ViscosityData = Nothing
        LocalUDT.ViscosityData = New CViscosityModel
        LocalUDT.ViscosityData.ViscosityModel = 0

        If GlobalMod.ComplexityLevel >= 100 Then
            LocalUDT.KCorrectForNonnewtonianMethod = 2
        Else
            LocalUDT.KCorrectForNonnewtonianMethod = 1
        End If
        LoadSystemDataATKFPrefDefaults(LocalUDT)

        LocalUDT.AltLossFactorMethod = GlobalMod.alternateLossMethodEnum.alternateLossMethodNone
        LocalUDT.ChempakPhase = 0

    End Sub

    ''' <summary>
    ''' Builds the default bit set of junction types that receive the non-Newtonian loss correction.
    ''' Each type from 1 to 29 that is valid for this app gets its bit set by PutBit, unless it is
    ''' named in one of the empty Case branches. Select Case stops at the first match, so those
    ''' branches act as an exclusion list.
    ''' </summary>
    Public Function GetNonNewtonianJctApplyDefault() As Integer
        Dim JType As Integer
        Dim JctsUsed As Integer

        JctsUsed = 0
        For JType = 1 To 29
            If VERSION.IsJctTypeValidForApp(JType) Then
                Select Case JType
                    Case JunctionTypeEnum.VALVE, JunctionTypeEnum.CHECK_VALVE, JunctionTypeEnum.ORIFICE, JunctionTypeEnum.VENTURI, JunctionTypeEnum.SCREEN, JunctionTypeEnum.HEAT_EXCHANGER, JunctionTypeEnum.Pump, JunctionTypeEnum.GENERAL_COMPONENT, JunctionTypeEnum.THREEWAY_VALVE
                    Case JunctionTypeEnum.DEAD_END, JunctionTypeEnum.JET_PUMP, JunctionTypeEnum.VOLUME_BALANCE
                    Case 22, 23, JunctionTypeEnum.VACUUM_BREAKER_VALVE
                    Case JunctionTypeEnum.WEIR
                    Case JunctionTypeEnum.CONTROL_VALVE
                    Case Else
                        PutBit(1, JType, JctsUsed)
                End Select
            End If
        Next JType

        Return JctsUsed
    End Function

    ''' <summary>
    ''' Fills LocalUDT with solver defaults. AbsPressureType and AbsFlowType copy ParameterData, so
    ''' LoadParamPrefDefaults must run first. MaxIterations is 1,000,000 when automated sizing is
    ''' used anywhere and 50,000 otherwise.
    ''' </summary>
    Public Sub LoadSolutionCtrlPrefDefaults(ByRef LocalUDT As SolutionInfo)

        LocalUDT.MatrixMethod = 0
        LocalUDT.MaxIterBetweenFlowChangeLowering = 100

        LocalUDT.PressureType = 1
        LocalUDT.AbsPressureType = ParameterData.PressureType
        LocalUDT.RelPressure = 0.0001
        LocalUDT.PressureUnits = "None"
        LocalUDT.UseExhaustivePressureTolerance = True

        LocalUDT.TemperatureEnthalpyType = 1
        LocalUDT.RelTemperatureEnthalpy = 0.0001
        LocalUDT.TemperatureEnthalpyUnits = "None"

        LocalUDT.FlowType = 1
        LocalUDT.AbsFlowType = ParameterData.FlowType
        LocalUDT.RelFlow = 0.0001
        LocalUDT.FlowUnits = "None"

        LocalUDT.ConcentrationType = 1
        LocalUDT.RelConcentration = 0.0001
        LocalUDT.ConcentrationUnits = "None"

        LocalUDT.RelaxationType = 0
        LocalUDT.FlowRelaxation = 1
        LocalUDT.PressureRelaxation = 1

        If GlobalMod.IsAutomatedSizingUsedAny() Then
            LocalUDT.MaxIterations = 1000000
        Else
            LocalUDT.MaxIterations = 50000
        End If

        LocalUDT.KeepHistory = 0

        LocalUDT.EnergyBalance = True
        LocalUDT.FlowBalance = True
        LocalUDT.ConcentrationBalance = True

        LocalUDT.MaxMinTemperatureLimitUnits = "None"
        LocalUDT.MaxTemperatureLimit = -10000
        LocalUDT.MinTemperatureLimit = -10000
        LocalUDT.MaxMinPressureLimitUnits = "None"
        LocalUDT.MaxPressureLimit = -10000
        LocalUDT.MinPressureLimit = -10000

        LocalUDT.VsmMultiplier = 2
        LocalUDT.NumPipeThermSections = 10
        LocalUDT.NumHEXThermSections = 10
        LocalUDT.CheckRelaxResistance = True
        LocalUDT.ResistanceTol = 0.001
        LocalUDT.DisableEnthalpyMatchLogic = False
        LocalUDT.UseImprovedStagStaticMethod = False
        LocalUDT.PressureMinAllowed = 0.0001

    End Sub

    ''' <summary>
    ''' Clears KCorrectForNonnewtonian and then sets bits 1 to 4 with the value 1, obtained by
    ''' passing 1 through ToSTR and CInteger. The junction bit set comes from
    ''' GetNonNewtonianJctApplyDefault, and the turbulent-region option starts off.
    ''' </summary>
    Public Sub LoadSystemDataATKFPrefDefaults(ByRef LocalUDT As SystemProperties)

        LocalUDT.KCorrectForNonnewtonian = 0
        PutBit(CInteger(ToSTR(1), False), 1, LocalUDT.KCorrectForNonnewtonian)
        PutBit(CInteger(ToSTR(1), False), 2, LocalUDT.KCorrectForNonnewtonian)
        PutBit(CInteger(ToSTR(1), False), 3, LocalUDT.KCorrectForNonnewtonian)
        PutBit(CInteger(ToSTR(1), False), 4, LocalUDT.KCorrectForNonnewtonian)

        LocalUDT.KCorrectForNonnewtonianJctsUsed = GetNonNewtonianJctApplyDefault()
        LocalUDT.UseATKFInTurbulent = False

    End Sub

    ''' <summary>
    ''' Turns SIDefault off, selects unit system 0, and sets every preferred unit slot from 0 to 40
    ''' to UNITS.GetDefaultUnits for that slot number, so slot i holds the default units of unit
    ''' type i. ParameterData.Initialize must have sized PreferredUnits first.
    ''' </summary>
    Public Sub LoadUnitPrefDefaults()
        Dim Indx As Integer

        ParameterData.UnitSystem = 0
        ParameterData.SIDefault = False

        For Indx = 0 To 40
            ParameterData.PreferredUnits(Indx) = UNITS.GetDefaultUnits(Indx, ParameterData.UnitSystem)
        Next Indx

    End Sub

    ''' <summary>
    ''' Resets workspace preferences. Colours are built from OLE colour integers with
    ''' ColorTranslator.FromOle. Each debug line is written only when GeneralDebugFlag is the
    ''' start-up setting. In EXE mode a failing line is skipped and the rest still run.
    ''' </summary>
    Public Sub LoadWorkspacePrefDefaults()

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("In LoadWorkspacePrefDefaults", 0, "", 1, 0, False)
        End If

        If EXE_Mode Then On Error Resume Next

        ' Colors
        WorkspacePref.JctLabelColor = System.Drawing.ColorTranslator.FromOle(0)
        WorkspacePref.PipeLabelColor = System.Drawing.ColorTranslator.FromOle(0)
        WorkspacePref.PipeColor = System.Drawing.ColorTranslator.FromOle(8421504)
        WorkspacePref.SelectColor = System.Drawing.ColorTranslator.FromOle(255)
        WorkspacePref.WorkspaceBaseColor = System.Drawing.ColorTranslator.FromOle(16777215)
        WorkspacePref.WorkspaceChildColor = System.Drawing.ColorTranslator.FromOle(16777215)
        WorkspacePref.WorkspaceGrandChildColor = System.Drawing.ColorTranslator.FromOle(16777215)
        WorkspacePref.WorkspaceOptimizedColor = System.Drawing.ColorTranslator.FromOle(16777215)
        WorkspacePref.UndefinedColor = System.Drawing.ColorTranslator.FromOle(255)
        WorkspacePref.ClosedJctColor = System.Drawing.ColorTranslator.FromOle(255)
        WorkspacePref.GridColor = System.Drawing.ColorTranslator.FromOle(16777088)

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done setting colors", 0, "", 1, 0, False)
        End If

        ' Grid
        WorkspacePref.SnapToGrid = True
        WorkspacePref.GridSizeIndex = 2
        WorkspacePref.ShowGrid = False

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done showing the grid", 0, "", 1, 0, False)
        End If

        ' Icons and fonts
        WorkspacePref.JunctionIconSize = 100
        ' Needs GlobalMod.FORMWorkspace to exist. The preference then shares that form's Font
        ' object by reference.
        WorkspacePref.Font = GlobalMod.FORMWorkspace.Font

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Font Name = " & WorkspacePref.Font.Name, 0, "", 1, 0, False)
        End If

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done setting fonts", 0, "", 1, 0, False)
        End If

        ' Symbols
        WorkspacePref.UseFlowSymbols = True
        WorkspacePref.InflowSymbol = "v"c
        WorkspacePref.OutflowSymbol = "^"c
        WorkspacePref.PipeLineThickness = 3
        WorkspacePref.ClosedPipeStyle = System.Drawing.Drawing2D.DashStyle.Dot
        WorkspacePref.VaryThickness = 0
        WorkspacePref.MaxDiameter = -999999
        WorkspacePref.MinDiameter = 999999
        WorkspacePref.UseClosedSymbols = True
        WorkspacePref.ShowClosedJctBorder = True
        WorkspacePref.ClosedPipeSymbol = "X"c
        WorkspacePref.ClosedJctSymbol = "X"c
        WorkspacePref.TransientSpecialConditionSymbol = "#"c
        WorkspacePref.TransientExistsSymbol = "T"c
        WorkspacePref.GSCVariable = "V"c
        WorkspacePref.GSCGoal = "G"c

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done setting symbols", 0, "", 1, 0, False)
        End If

        ' Other workspace behavior
        WorkspacePref.ReverseCTRL = True
        WorkspacePref.UseShiftForLabelDrags = 0
        WorkspacePref.ShowNameNum = 1
        WorkspacePref.JctLabelLoc = 0
        WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleTransparent
        WorkspacePref.AutoIncPipeLabel = 1
        WorkspacePref.AutoIncJctLabel = 1
        WorkspacePref.ArrowsOnPipes = 150
        WorkspacePref.ReverseSelectBehavior = True
        WorkspacePref.Popup = True
        WorkspacePref.AutoAdjust = True
        WorkspacePref.BackgroundPictureScaling = 1

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Done setting other defaults", 0, "", 1, 0, False)
        End If

        ' Pipe drawing starts in Line mode, and SetOrthogonalState is then called with orthogonal
        ' drawing off.
        WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Line
        SetOrthogonalState(False, True)

        If GlobalMod.GeneralDebugFlag = GlobalMod.gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Back from SetOrthogonalState", 0, "", 1, 0, False)
        End If

    End Sub

    ''' <summary>
    ''' Marks the model as changed after clearing output windows. The clearing may ask the user when
    ''' ConfirmOutputClear is True; UserCancel is passed on to ClearOutputWindows, and if it is True
    ''' afterwards nothing else changes. A ClearDefinedCheck of -1 also clears FORMMDI(3), the flag
    ''' SetModelDefinedStatus keeps for a fully defined model.
    ''' </summary>
    Public Sub ModelChangeEffect(ByRef ClearDefinedCheck As Integer, Optional ByRef ConfirmOutputClear As Boolean = False, Optional ByRef UserCancel As Boolean = False)

        GRAPHICS.ClearOutputWindows(False, True, ConfirmOutputClear, UserCancel, False)

        If Not UserCancel Then
            GlobalMod.ModelSavedFlag = False
            If ClearDefinedCheck = -1 Then
                GlobalMod.FORMMDI(3) = False
            End If
            GlobalMod.WorkspaceChangeFlag = True
        End If

    End Sub

    Public Sub PrintConnections()
        Dim PipeIndx As Integer
        Dim JctIndx As Integer
        Dim PipeNum As Integer

        For JctIndx = 1 To GlobalMod.MaxJctIndex
            With GlobalMod.JctObj(JctIndx)
                For PipeIndx = 1 To .NumberOfPipes
                    PipeNum = 0
                    PipeNum = .PipeNumber(PipeIndx)
                Next PipeIndx
            End With
        Next JctIndx

        For PipeNum = 1 To GlobalMod.MaxPipeIndex
        Next PipeNum

    End Sub

    Public Sub printjctinfo()
        Dim JctIndx As Integer
        Dim InfoString As String

        For JctIndx = 1 To GlobalMod.MaxJctIndex
            InfoString = JctIndx.ToString().PadLeft(5)
            InfoString &= GlobalMod.JctObj(JctIndx).Number.ToString().PadLeft(5)
            InfoString &= GlobalMod.JctObj(JctIndx).ImageIndex.ToString().PadLeft(5)
            If Not GlobalMod.JctObj(JctIndx).ImageIndex > 0 Then
                InfoString &= "    N/A "
            End If
            InfoString &= "  "
            InfoString &= GlobalMod.JctObj(JctIndx).ShowOnWorkspace.ToString().PadLeft(5)
            InfoString &= "   "
            InfoString &= GlobalMod.JctObj(JctIndx).NumberOfPipes.ToString().PadLeft(5)
        Next JctIndx

    End Sub

    ''' <summary>
    ''' Detaches the pipe at PipeIndex from both end junctions, found by tag; a label with no
    ''' junction gives index 0 and is skipped. The pipe's own junction labels are left as they were.
    ''' </summary>
    Public Sub RemovePipeConnections(ByRef PipeIndex As Integer)
        Dim DownJctIndex As Integer
        Dim RetVal As Integer
        Dim UpJctIndex As Integer

        With GlobalMod.PipeObj(PipeIndex)
            UpJctIndex = JctIndexFromTag(.UpstreamJctLabel)
            If UpJctIndex > 0 Then
                RetVal = GlobalMod.JctObj(UpJctIndex).RemovePipe(.Number)
            End If

            DownJctIndex = JctIndexFromTag(.DownstreamJctLabel)
            If DownJctIndex > 0 Then
                RetVal = GlobalMod.JctObj(DownJctIndex).RemovePipe(.Number)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Tries InputUnits, then preferred slot 0, then slot 6, and stops at the first one that
    ''' Change_ComboBox_ListIndex reports as found.
    ''' </summary>
    Public Sub SetListIndexToUnits(ByRef ListBox As AFTComboBox, ByRef InputUnits As String)

        ' Sets the list box index to the appropriate unit. This function is really to set the
        ' list box index to the appropriate unit when in SI or user unit system.  If in BE unit
        ' system, then this function is not really necessary as one could set the listindex
        ' equal to a constant or directly.

        '       This procedure will work well as long as the lists being filled are list
        '       of units for parameters.
        ' Try Searching the list box for the appropriate units.
        If Change_ComboBox_ListIndex(ListBox, InputUnits, False, False, False) Then
        ElseIf Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(0), False, False, False) Then 'went in preference order - SI then BE
        ElseIf Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(6), False, False, False) Then
        End If

    End Sub
    ''' <summary>
    ''' Updates FORMMDI(3), the model-defined flag. OneOrAll 0 recomputes it with AreAllObjDefined,
    ''' which reads every object's stored Defined flag. Otherwise, a model that was defined goes
    ''' through ModelChangeEffect(-1), which clears the flag, and is set back to True only if
    ''' CurrentObjDefined is True; a model that was already undefined just gets
    ''' ModelChangeEffect(0).
    ''' </summary>
    Public Sub SetModelDefinedStatus(ByRef OneOrAll As Integer, ByRef CurrentObjDefined As Boolean)
        If EXE_Mode Then On Error Resume Next

        If OneOrAll = 0 Then ' must look on all objects all depends whether they are defined
            ' This differentiation is important because if you loop
            ' thru the objects within the model there is no way of
            ' marking individual objects made Undefined , they are
            ' marked when changes occur to the overall model
            ' therefore this function is also important in that
            ' sense. It differentiates the kind of processing depending
            ' on the relative state of the current pipe or junction.
            GlobalMod.FORMMDI(3) = AreAllObjDefined()
        Else
            If GlobalMod.FORMMDI(3) Then
                ' Model was defined and just became undefined
                ' because current object is undefined.
                ModelChangeEffect(-1, False, False)
                If CurrentObjDefined Then GlobalMod.FORMMDI(3) = CurrentObjDefined
            Else
                ' Model was already undefined
                ModelChangeEffect(0, False, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function ShowTransientFeatures() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Brings solver settings, tanks and pipes in line with the current fluid setup. With heat
    ''' transfer modelled, default flow and pressure tolerance types switch to relative, or
    ''' FORMMDI(0) is cleared to force a recalculation when the solver still uses another type. When
    ''' VariableProperties is on, tank densities follow the system density and blank pipe fluid
    ''' properties are filled from SystemData. The defined state of every junction and of the model
    ''' is re-checked between these steps.
    ''' </summary>
    Public Sub VarFluidChange() ' modified for variable density.
        Dim PipesChanged As Boolean
        Dim JctIndx As Integer
        Dim PipeIndx As Integer
        Dim JTank As CJctTank
        Dim PipeNumJcts As Integer
        Dim Defined As Boolean
        Dim Incomplete As Boolean


        'Update the pressure Type as if the pressure type is combined, go to absolute
        'if the density is entered in as a state variable rather than density.
        If OUTPUT.IsHeatTransferModeled Then
            If ParameterData.FlowType = FTDEFAULT Then
                ParameterData.FlowType = FTRELATIVE
            ElseIf (SolutionData.FlowType <> FTRELATIVE) Then
                '  If you hit recalc after having gone to a simpleHT pipe.
                GlobalMod.FORMMDI(0) = False    ' force data to be recalculated
            End If
            If ParameterData.PressureType = PTDEFAULT Then
                ParameterData.PressureType = PTRELATIVE
            ElseIf (SolutionData.PressureType <> PTRELATIVE) Then
                '  If you hit recalc after having gone to a simpleHT pipe.
                GlobalMod.FORMMDI(0) = False    ' force data to be recalculated
            End If
            If (SolutionData.RelTemperatureEnthalpy <= 0 And SolutionData.TemperatureEnthalpyType <> TEDEMAND) _
            Or (SolutionData.AbsTemperatureEnthalpy <= 0 And SolutionData.TemperatureEnthalpyType <> TEABSOLUTE) Then
                SolutionData.TemperatureEnthalpyType = TERELATIVE
                SolutionData.RelTemperatureEnthalpy = 0.0001
            End If
        End If


        ' VariableProperties is an Integer compared with True, so only -1 counts as on; a stored 1
        ' does not.
        If (SystemData.VariableProperties = True) Then
            ' Update any fluid properties of any tanks
            ' which have defined properties and a density units.
            ' set defined to false if fluid parameters are bad
            If NumberOfComponentTypes(JunctionTypeEnum.RESERVOIR) > 0 Then
                ' When the system density has units, each tank in JctTank 1 to its count gets the
                ' system density and units. Otherwise every reservoir junction is marked undefined
                ' and the model flag is cleared.
                If UnitsExist(SystemData.DensityUnits) Then ' This section should not be necessary
                    For JctIndx = 1 To NumberOfComponentTypes(JunctionTypeEnum.RESERVOIR)
                        JTank = JctTank(JctIndx).JTank
                        JTank.Density = SystemData.Density
                        JTank.DensityUnits = SystemData.DensityUnits
                    Next
                Else ' make it defined false for tanks
                    For JctIndx = 1 To GlobalMod.MaxJctIndex
                        If GlobalMod.JctObj(JctIndx).JctType = JunctionTypeEnum.RESERVOIR Then
                            GlobalMod.JctObj(JctIndx).Defined = False
                        End If
                    Next JctIndx
                    GlobalMod.FORMMDI(3) = False
                End If
            End If
        End If


        ' Check to see if the model is defined
        For JctIndx = 1 To GlobalMod.MaxJctIndex
            ' Each junction's defined check runs before SetModelDefinedStatus(0, ...) rebuilds the
            ' model flag from the stored Defined flags.
            Defined = GlobalMod.JctObj(JctIndx).IsJctDefined(False, Incomplete)
        Next

        SetModelDefinedStatus(0, True)

        ' Update pipe with fluid properties if flag is set
        If (SystemData.VariableProperties = True) Then
            For PipeIndx = 1 To GlobalMod.MaxPipeIndex
                With GlobalMod.PipeObj(PipeIndx)
                    ' Only assign defaults if the fields are blank.
                    If Not UnitsExist(.FluidDensityUnits) Then
                        ' A field counts as blank when UnitsExist rejects its units string. Value
                        ' and units are set together, so they stay paired.
                        .FluidDensity = SystemData.Density
                        .FluidDensityUnits = Trim(SystemData.DensityUnits)
                    End If
                    If Not UnitsExist(.FluidViscosityUnits) Then
                        .FluidViscosity = SystemData.Viscosity
                        .FluidViscosityUnits = Trim(SystemData.ViscosityUnits)
                    End If
                    If Not UnitsExist(.FluidVaporPressureUnits) Then
                        .FluidVaporPressure = SystemData.VaporPressure
                        .FluidVaporPressureUnits = Trim(SystemData.VaporPressureUnits)
                    End If

                    If .FluidIndex = 0 Then .FluidIndex = 1   ' set at a default index.

                End With

            Next PipeIndx ' don't call isPipeDefined here
        End If


    End Sub

    ''' <summary>
    ''' Removes the junction at JctIndex from the diagram, from its per-type list and, unless
    ''' OnlyJctType is True, from JctObj. Both lists use swap-removal: the last element moves into
    ''' the freed slot and its stored index is updated, so order is not kept but indices stay
    ''' contiguous. A missing array or object, or an index past the array, exits at once.
    ''' </summary>
    Public Sub DestroyJctObject(ByRef JctIndex As Integer, ByRef OnlyJctType As Boolean, ByRef ErrFlag As Integer, Optional RemoveGoJunction As Boolean = True)
        ' This procedure removes a single junction. If only the junction type arrays are to be modified
        ' the OnlyJctType should be set to true.

        If (JctObj Is Nothing) Then Exit Sub

        If JctIndex > UBound(JctObj) Then Exit Sub

        If (JctObj(JctIndex) Is Nothing) Then Exit Sub

        ' The diagram junction is read before the Try block. With RemoveGoJunction False, it stays
        ' in the diagram document.
        Dim GoJct As AFTDiagramJunction = JctObj(JctIndex).GoJunction

        Dim PipeIndex As Integer, FromJctIndex As Integer, ToJctIndex As Integer, JctType As Integer,
            JctTypeIndex As Integer, NumberOfSuchType As Integer, JctIndx As Integer, JctPumpIndex As Integer, DelInputStat As Boolean

        Try


            ' Detaches connected pipes from the junction's port, removes the junction and its
            ' label from the diagram document, and disposes its image. Any exception here is
            ' swallowed, so the data removal below still runs even if the diagram clean-up fails
            ' part way.
            If RemoveGoJunction Then

                For Each GoPipe As AFTDiagramPipe In GoJct.DestinationLinks
                    GoJct.Port.RemoveLink(GoPipe)
                    GoPipe.FromPort = Nothing
                Next
                For Each GoPipe As AFTDiagramPipe In GoJct.SourceLinks

                    GoJct.Port.RemoveLink(GoPipe)
                    GoPipe.ToPort = Nothing

                Next
                GoJct.RemoveHexLink()
                If Not GoJct.Document Is Nothing Then
                    GoJct.Document.Remove(GoJct.AFTLabel)
                    GoJct.Document.Remove(GoJct)
                End If

                GoJct.Image.Image.Dispose()
                GoJct = Nothing


            End If
        Catch ex As Exception
        End Try

        JctType = GetBlanketJctType(JctObj(JctIndex).JctType)
        JctTypeIndex = JctObj(JctIndex).JctTypeIndex

        If JctIndex > 0 Then

            NumberOfSuchType = NumberOfComponentTypes(JctType)

            ' Based on JctType, assign a specific variable within that pipe structure type
            Select Case JctType

                ' Example of the swap-removal repeated for each type: with three area changes,
                ' removing JctTypeIndex 1 moves entry 3 into slot 1 and sets its JctTypeIndex to
                ' 1, clears slot 3 and shrinks the array to (0 To 2). Removing the last entry
                ' skips the move, and when the count reaches 0 the array becomes Nothing.
                Case JunctionTypeEnum.AREA_CHANGE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctAreaChange(JctTypeIndex) = JctAreaChange(NumberOfSuchType)
                        JctAreaChange(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctAreaChange(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctAreaChange(NumberOfSuchType)
                    Else
                        JctAreaChange = Nothing
                    End If

                Case JunctionTypeEnum.BRANCH
                    If JctTypeIndex < NumberOfSuchType Then
                        JctBranch(JctTypeIndex) = JctBranch(NumberOfSuchType)
                        JctBranch(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctBranch(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctBranch(NumberOfSuchType)
                    Else
                        JctBranch = Nothing
                    End If

                Case JunctionTypeEnum.CHECK_VALVE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctCheckValve(JctTypeIndex) = JctCheckValve(NumberOfSuchType)
                        JctCheckValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctCheckValve(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctCheckValve(NumberOfSuchType)
                    Else
                        JctCheckValve = Nothing
                    End If

                Case JunctionTypeEnum.CONTROL_VALVE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctControlValve(JctTypeIndex) = JctControlValve(NumberOfSuchType)
                        JctControlValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctControlValve(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctControlValve(NumberOfSuchType)
                    Else
                        JctControlValve = Nothing
                    End If

                Case JunctionTypeEnum.DEAD_END
                    If JctTypeIndex < NumberOfSuchType Then
                        JctDeadEnd(JctTypeIndex) = JctDeadEnd(NumberOfSuchType)
                        JctDeadEnd(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctDeadEnd(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctDeadEnd(NumberOfSuchType)
                    Else
                        JctDeadEnd = Nothing
                    End If

                Case JunctionTypeEnum.ELBOW
                    If JctTypeIndex < NumberOfSuchType Then
                        JctElbow(JctTypeIndex) = JctElbow(NumberOfSuchType)
                        JctElbow(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctElbow(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctElbow(NumberOfSuchType)
                    Else
                        JctElbow = Nothing
                    End If

                Case JunctionTypeEnum.FLOW_KNOWN
                    If JctTypeIndex < NumberOfSuchType Then
                        JctFlowKnown(JctTypeIndex) = JctFlowKnown(NumberOfSuchType)
                        JctFlowKnown(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctFlowKnown(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctFlowKnown(NumberOfSuchType)
                    Else
                        JctFlowKnown = Nothing
                    End If
                Case JunctionTypeEnum.GENERAL_COMPONENT
                    If JctTypeIndex < NumberOfSuchType Then
                        JctGenComp(JctTypeIndex) = JctGenComp(NumberOfSuchType)
                        JctGenComp(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctGenComp(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctGenComp(NumberOfSuchType)
                    Else
                        JctGenComp = Nothing
                    End If
                Case JunctionTypeEnum.HEAT_EXCHANGER
                    If JctTypeIndex < NumberOfSuchType Then
                        JctHeatExch(JctTypeIndex) = JctHeatExch(NumberOfSuchType)
                        JctHeatExch(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctHeatExch(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctHeatExch(NumberOfSuchType)
                    Else
                        JctHeatExch = Nothing
                    End If

                Case JunctionTypeEnum.JET_PUMP
                    If JctTypeIndex < NumberOfSuchType Then
                        JctJetPump(JctTypeIndex) = JctJetPump(NumberOfSuchType)
                        JctJetPump(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctJetPump(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctJetPump(NumberOfSuchType)
                    Else
                        JctJetPump = Nothing
                    End If
                Case JunctionTypeEnum.ORIFICE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctOrifice(JctTypeIndex) = JctOrifice(NumberOfSuchType)
                        JctOrifice(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctOrifice(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctOrifice(NumberOfSuchType)
                    Else
                        JctOrifice = Nothing
                    End If
                Case JunctionTypeEnum.PRESSURE_KNOWN
                    If JctTypeIndex < NumberOfSuchType Then
                        JctPressureKnown(JctTypeIndex) = JctPressureKnown(NumberOfSuchType)
                        JctPressureKnown(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctPressureKnown(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctPressureKnown(NumberOfSuchType)
                    Else
                        JctPressureKnown = Nothing
                    End If
                Case JunctionTypeEnum.Pump
                    ' Pump configurations are cleared before the pump leaves the list.
                    JctPump(JctTypeIndex).JPump.ClearConfigs()
                    If JctTypeIndex < NumberOfSuchType Then
                        JctPump(JctTypeIndex) = JctPump(NumberOfSuchType)
                        JctPump(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctPump(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctPump(NumberOfSuchType)
                    Else
                        JctPump = Nothing
                    End If

                Case JunctionTypeEnum.RELIEF_VALVE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctReliefValve(JctTypeIndex) = JctReliefValve(NumberOfSuchType)
                        JctReliefValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctReliefValve(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctReliefValve(NumberOfSuchType)
                    Else
                        JctReliefValve = Nothing
                    End If
                Case JunctionTypeEnum.RESERVOIR
                    If JctTypeIndex < NumberOfSuchType Then
                        JctTank(JctTypeIndex) = JctTank(NumberOfSuchType)
                        JctTank(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctTank(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctTank(NumberOfSuchType)
                    Else
                        JctTank = Nothing
                    End If
                Case JunctionTypeEnum.SCREEN
                    If JctTypeIndex < NumberOfSuchType Then
                        JctScreen(JctTypeIndex) = JctScreen(NumberOfSuchType)
                        JctScreen(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctScreen(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctScreen(NumberOfSuchType)
                    Else
                        JctScreen = Nothing
                    End If
                Case JunctionTypeEnum.SPRAY
                    If JctTypeIndex < NumberOfSuchType Then
                        JctSpray(JctTypeIndex) = JctSpray(NumberOfSuchType)
                        JctSpray(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctSpray(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctSpray(NumberOfSuchType)
                    Else
                        JctSpray = Nothing
                    End If
                Case JunctionTypeEnum.TEE_WYE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctTeeWye(JctTypeIndex) = JctTeeWye(NumberOfSuchType)
                        JctTeeWye(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctTeeWye(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctTeeWye(NumberOfSuchType)
                    Else
                        JctTeeWye = Nothing
                    End If

                Case JunctionTypeEnum.THREEWAY_VALVE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctThreeWayValve(JctTypeIndex) = JctThreeWayValve(NumberOfSuchType)
                        JctThreeWayValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctThreeWayValve(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctThreeWayValve(NumberOfSuchType)
                    Else
                        JctThreeWayValve = Nothing
                    End If

                Case JunctionTypeEnum.VALVE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctValve(JctTypeIndex) = JctValve(NumberOfSuchType)
                        JctValve(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctValve(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctValve(NumberOfSuchType)
                    Else
                        JctValve = Nothing
                    End If
                Case JunctionTypeEnum.VACUUM_BREAKER_VALVE
                Case JunctionTypeEnum.VENTURI
                    If JctTypeIndex < NumberOfSuchType Then
                        JctVenturi(JctTypeIndex) = JctVenturi(NumberOfSuchType)
                        JctVenturi(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctVenturi(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctVenturi(NumberOfSuchType)
                    Else
                        JctVenturi = Nothing
                    End If

                Case JunctionTypeEnum.VOLUME_BALANCE
                    If JctTypeIndex < NumberOfSuchType Then
                        JctVolBal(JctTypeIndex) = JctVolBal(NumberOfSuchType)
                        JctVolBal(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctVolBal(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctVolBal(NumberOfSuchType)
                    Else
                        JctVolBal = Nothing
                    End If
                Case JunctionTypeEnum.WEIR
                    If JctTypeIndex < NumberOfSuchType Then
                        JctWeir(JctTypeIndex) = JctWeir(NumberOfSuchType)
                        JctWeir(JctTypeIndex).JctTypeIndex = JctTypeIndex
                    End If
                    JctWeir(NumberOfSuchType) = Nothing
                    NumberOfSuchType = NumberOfSuchType - 1
                    If NumberOfSuchType >= 1 Then
                        ReDim Preserve JctWeir(NumberOfSuchType)
                    Else
                        JctWeir = Nothing
                    End If
                Case Else

            End Select

            ' Assign back to the appropriate type index
            NumberOfComponentTypes(JctType) = NumberOfSuchType

        End If


        ' By this point the decremented count has been written back, keeping
        ' NumberOfComponentTypes equal to the per-type array's upper bound. With OnlyJctType True,
        ' the object stays in JctObj at the same index with only its per-type entry gone.
        If OnlyJctType Then Exit Sub

        If (JctIndex > 0) Then

            ' Swap-removal in JctObj: the last junction takes over slot JctIndex and records that
            ' index. Each pipe attached to it gets its upstream or downstream junction index
            ' updated, depending on which end label equals the junction's tag. Example: with 10
            ' junctions, removing number 4 moves junction 10 into slot 4, and MaxJctIndex drops to
            ' 9.
            If JctIndex < GlobalMod.MaxJctIndex Then
                GlobalMod.JctObj(JctIndex) = GlobalMod.JctObj(GlobalMod.MaxJctIndex)
                GlobalMod.JctObj(JctIndex).JctIndex = JctIndex
                For JctPumpIndex = 1 To GlobalMod.JctObj(JctIndex).NumberOfPipes
                    PipeIndex = GetNthPipeIndex(JctIndex, JctPumpIndex, False)
                    If PipeIndex > 0 Then
                        With GlobalMod.PipeObj(PipeIndex)
                            If .UpstreamJctLabel = GlobalMod.JctObj(JctIndex).Number Then
                                .UpstreamJctIndex = JctIndex
                            ElseIf .DownstreamJctLabel = GlobalMod.JctObj(JctIndex).Number Then
                                .DownstreamJctIndex = JctIndex
                            End If
                        End With
                    End If
                Next JctPumpIndex
            End If
            GlobalMod.JctObj(GlobalMod.MaxJctIndex) = Nothing
            GlobalMod.MaxJctIndex = GlobalMod.MaxJctIndex - 1
            If GlobalMod.MaxJctIndex >= 1 Then
                ReDim Preserve GlobalMod.JctObj(GlobalMod.MaxJctIndex)
            Else
                ' With no junctions left, JctObj becomes a fresh two-slot array (0 To 1) with both
                ' slots Nothing.
                ReDim GlobalMod.JctObj(1)
            End If

            'Update label index
            If GlobalMod.MaxJctIndex > 0 And JctIndex <= GlobalMod.MaxJctIndex Then
                ' Runs only when another junction now occupies JctIndex. Removing the last
                ' junction leaves JctIndex above the new MaxJctIndex and skips the re-mapping.
                JctTagRegister.UpdateTagIndexMap(GlobalMod.JctObj(JctIndex).Number, JctIndex)
            End If

        Else
            ' Index 0 is outside the per-type lists, so only the JctObj slot is cleared.
            GlobalMod.JctObj(0) = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Clears every junction: diagram items first, then each per-type list for types 1 to 29 with
    ''' its count, then JctObj, which ends as a two-slot array with MaxJctIndex 0. The diagram loop
    ''' is a single Try block, so an exception stops diagram clean-up for the remaining junctions
    ''' while the data teardown still runs.
    ''' </summary>
    Public Sub DestroyAllJctObjs()
        ' Remove junction image from workspace
        ' desroy junction object
        ' and remove any reference to the particular junction from any
        ' pipe in the workspace
        If JctObj Is Nothing Then Exit Sub

        Dim JctIndex As Integer
        Dim i As Integer
        Dim NumberOfSuchType As Integer

        Try
            For JctIndex = 1 To GlobalMod.MaxJctIndex
                If Not GlobalMod.JctObj(JctIndex).GoJunction Is Nothing Then
                    If Not GlobalMod.JctObj(JctIndex).GoJunction.Document Is Nothing Then
                        GlobalMod.JctObj(JctIndex).GoJunction.Document.Remove(GlobalMod.JctObj(JctIndex).GoJunction.AFTLabel)
                        GlobalMod.JctObj(JctIndex).GoJunction.Document.Remove(GlobalMod.JctObj(JctIndex).GoJunction)
                    End If

                    GlobalMod.JctObj(JctIndex).GoJunction.Image.Image.Dispose() 'Fix Memory issue TFS 227804
                End If

            Next
        Catch ex As Exception
        End Try
        ' Each list is cleared from its top entry down before the array itself is set to Nothing,
        ' and pumps clear their configurations first. The count is zeroed for every type number,
        ' including those without a Case.
        For i = 1 To 29
            NumberOfSuchType = NumberOfComponentTypes(i)
            Select Case i
                Case JunctionTypeEnum.AREA_CHANGE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctAreaChange(JctIndex) = Nothing
                    Next JctIndex
                    JctAreaChange = Nothing
                Case JunctionTypeEnum.BRANCH
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctBranch(JctIndex) = Nothing
                    Next JctIndex
                    JctBranch = Nothing
                Case JunctionTypeEnum.CHECK_VALVE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctCheckValve(JctIndex) = Nothing
                    Next JctIndex
                    JctCheckValve = Nothing
                Case JunctionTypeEnum.CONTROL_VALVE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctControlValve(JctIndex) = Nothing
                    Next JctIndex
                    JctControlValve = Nothing
                Case JunctionTypeEnum.DEAD_END
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctDeadEnd(JctIndex) = Nothing
                    Next JctIndex
                    JctDeadEnd = Nothing
                Case JunctionTypeEnum.ELBOW
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctElbow(JctIndex) = Nothing
                    Next JctIndex
                    JctElbow = Nothing
                Case JunctionTypeEnum.FLOW_KNOWN
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctFlowKnown(JctIndex) = Nothing
                    Next JctIndex
                    JctFlowKnown = Nothing
                Case JunctionTypeEnum.GENERAL_COMPONENT
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctGenComp(JctIndex) = Nothing
                    Next JctIndex
                    JctGenComp = Nothing
                Case JunctionTypeEnum.HEAT_EXCHANGER
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctHeatExch(JctIndex) = Nothing
                    Next JctIndex
                    JctHeatExch = Nothing
                Case JunctionTypeEnum.JET_PUMP
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctJetPump(JctIndex) = Nothing
                    Next JctIndex
                    JctJetPump = Nothing
                Case JunctionTypeEnum.ORIFICE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctOrifice(JctIndex) = Nothing
                    Next JctIndex
                    JctOrifice = Nothing
                Case JunctionTypeEnum.PRESSURE_KNOWN
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctPressureKnown(JctIndex) = Nothing
                    Next JctIndex
                    JctPressureKnown = Nothing
                Case JunctionTypeEnum.Pump
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctPump(JctIndex).JPump.ClearConfigs()
                        JctPump(JctIndex) = Nothing
                    Next JctIndex
                    JctPump = Nothing
                Case JunctionTypeEnum.RELIEF_VALVE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctReliefValve(JctIndex) = Nothing
                    Next JctIndex
                    JctReliefValve = Nothing
                    ' ** Removed the old VACUUM BREAKER VALVE. No can do method was believed to be incorrect and Liquid Flow Accumulator, on one
                    ' ** of its configurations, can be used for VACUUM BREAKER VALVE Functionality. There is slimmer chance of User's switching the Accumulator
                    ' ** to No Can do method.

                Case JunctionTypeEnum.RESERVOIR
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctTank(JctIndex) = Nothing
                    Next JctIndex
                    JctTank = Nothing
                Case JunctionTypeEnum.SCREEN
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctScreen(JctIndex) = Nothing
                    Next JctIndex
                    JctScreen = Nothing
                Case JunctionTypeEnum.SPRAY
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctSpray(JctIndex) = Nothing
                    Next JctIndex
                    JctSpray = Nothing
                Case JunctionTypeEnum.TEE_WYE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctTeeWye(JctIndex) = Nothing
                    Next JctIndex
                    JctTeeWye = Nothing

                Case JunctionTypeEnum.THREEWAY_VALVE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctThreeWayValve(JctIndex) = Nothing
                    Next JctIndex
                    JctThreeWayValve = Nothing
                Case JunctionTypeEnum.VACUUM_BREAKER_VALVE
                Case JunctionTypeEnum.VALVE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctValve(JctIndex) = Nothing
                    Next JctIndex
                    JctValve = Nothing
                Case JunctionTypeEnum.VENTURI
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctVenturi(JctIndex) = Nothing
                    Next JctIndex
                    JctVenturi = Nothing

                Case JunctionTypeEnum.VOLUME_BALANCE
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctVolBal(JctIndex) = Nothing
                    Next JctIndex
                    JctVolBal = Nothing
                Case JunctionTypeEnum.WEIR
                    For JctIndex = NumberOfSuchType To 1 Step -1
                        JctWeir(JctIndex) = Nothing
                    Next JctIndex
                    JctWeir = Nothing
                Case Else

            End Select
            NumberOfComponentTypes(i) = 0
        Next i
        ' JctObj entries are released from the top down before the array is replaced with a
        ' two-slot one.
        For JctIndex = GlobalMod.MaxJctIndex To 1 Step -1
            GlobalMod.JctObj(JctIndex) = Nothing
        Next
        ReDim GlobalMod.JctObj(1)
        GlobalMod.MaxJctIndex = 0

    End Sub

    ''' <summary>
    ''' Applies the option chosen by CheckRawData to the manager's data. RAW_DATA_AS_IS always
    ''' creates a new set. RAW_DATA_REPLACE_ALL overwrites the existing set in place, unless, from a
    ''' child scenario, the set is also referenced from a scenario that is neither the current one
    ''' nor its descendant; then a new set is made. Any other option, such as RAW_DATA_NONE or
    ''' RAW_DATA_CANCELED, returns without change.
    ''' </summary>
    Public Sub SetRawData(ByRef TempRawDataObj As CRawDataSet, ByRef OverwriteOption As Integer)
        ' This sub does the actual change.
        ' Based on the passed in option (See CRawDataManager.CheckRawData)
        ' 1. Use the data from the temp data object to create a new object
        ' 2. Clear out ALL the data in the current object and replace with own from temp object
        ' 3. Clear out the old data and replace with own except for refs/settings for this and children scenarios

        Dim tempSet As Integer
        Dim j As Integer
        Dim tempObjIndex As Integer
        Dim RawDataSetNumberTEMP As Integer
        Dim MakeNewCopy As Boolean
        Dim RawDataSetRef As String
        Dim DataSetString As String

        If EXE_Mode Then On Error Resume Next

        Select Case OverwriteOption
            Case RAW_DATA_AS_IS
                ' Just create a new data set and use it
                MakeNewCopy = True
            Case RAW_DATA_REPLACE_ALL
                ' This means that we want to replace any raw data this object has with the temp
                ' set's data. This requires a check so the scenario isn't ruined.
                ' If this object is using the same raw data in both parent & child scenario then
                ' the child can't change the default data for the parent, but has to create it's own default
                ' In this case we would create a new data set.
                If ScenarioMgr.CurrentNumber = 1 Then
                    ' if the current scenario is the parent then just overwrite the data.
                    MakeNewCopy = False
                Else
                    ' We are in a child right now
                    MakeNewCopy = False
                    ' Example: in child scenario 3, with references from scenarios 3 and 5, where
                    ' 5 descends from 3, the set is overwritten. A reference from an ancestor such
                    ' as scenario 1 fails the descendant test and forces a new copy.
                    tempObjIndex = TempRawDataObj.TempObjIndex
                    ' Loop to see if any object is using the current raw data as a default that
                    ' isn't in this scenario or any of it's child scenarios
                    With RawDataManager(tempObjIndex)
                        For j = 1 To .NumRefObjects
                            tempSet = .RefObjectScenarioNum(j)
                            If tempSet = ScenarioMgr.CurrentNumber Then Continue For
                            ' We need to check if tempset is a descendent of the current scenario
                            If ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(tempSet).FullPath, ScenarioMgr.CurrentPathName) Then
                                Continue For
                            Else
                                ' Found an object that shouldn't be changed, so make a copy
                                MakeNewCopy = True
                                Exit For
                            End If
                        Next
                    End With
                End If

            Case Else
                Exit Sub
        End Select

        ' New copy: a fresh reference key and set are created, the temporary object takes that
        ' key, and its data is serialized with BuildDataSetData and parsed into the new set
        ' starting at character 1. The set the temporary object came from is left unchanged.
        If MakeNewCopy Then
            ' This is the case where a copy needs to be made
            RawDataSetRef = RawDataManager.GetNextRawDataRef
            RawDataSetNumberTEMP = RawDataManager.CreateRawDataSet(RawDataSetRef)
            TempRawDataObj.RefKey = RawDataSetRef
            DataSetString = TempRawDataObj.BuildDataSetData(True)
            j = 1
            RawDataManager.Item(RawDataSetNumberTEMP).ParseDataSetData(DataSetString, j, True)


        Else
            ' This is the case where the current set is being overwritten with the appropriate data
            DataSetString = TempRawDataObj.BuildDataSetData(True)
            ' Overwrite: the temporary data, already serialized, replaces the XY data of the
            ' master set at TempObjIndex, parsed back in from character 1.
            RawDataManager.Item(TempRawDataObj.TempObjIndex).ClearAllXYData()
            j = 1
            RawDataManager.Item(TempRawDataObj.TempObjIndex).ParseDataSetData(DataSetString, j, True)
        End If
    End Sub


    ''' <summary>
    ''' Decides how a changed raw data set should be saved and returns the choice in
    ''' OverwriteOption, which starts at RAW_DATA_NONE. Data not yet in the manager (TempObjIndex 0)
    ''' gives RAW_DATA_AS_IS when it has points. Data already in the manager is acted on only when
    ''' HasDataChanged reports a change. A set with one or no references, or with one reference from
    ''' the current scenario, is replaced outright unless the object is tied to the placeholder
    ''' copy; the remaining cases ask the user.
    ''' </summary>
    Public Sub CheckRawData(ByRef TempRawDataObj As CRawDataSet, ByRef MessageString As String, ByRef OverwriteOption As Integer, ByRef ObjTag As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim retVal As DialogResult
        Dim GenOptFormObj As GeneralOptionsForm
        Dim GeneralOptMsgString As String
        Dim IsObjectAssocWithPlaceHolderCopy As Boolean

        OverwriteOption = RAW_DATA_NONE

        If TempRawDataObj.TempObjIndex = 0 Then
            If TempRawDataObj.NumDataPoints > 0 Then
                ' Temp not in the raw data object manager.  Make new data set on set change.
                OverwriteOption = RAW_DATA_AS_IS
            End If
        Else
            ' Get new copy of raw data temp file from raw data manager.
            ' This is used when object's raw data changed but don't
            ' want to change the master raw data until after the
            ' object's are done being changed.
            ' Additional checks see if object is only referring to the item
            If RawDataManager.Item(TempRawDataObj.TempObjIndex).HasDataChanged(TempRawDataObj) Then
                ' The object is assumed to be tied to the placeholder copy, unless the set has a
                ' reference key and a real object tag, in which case IsObjectReferenced decides.
                IsObjectAssocWithPlaceHolderCopy = True
                ' Data has changed because RawData object is the place holder
                If TempRawDataObj.RefKey <> "" And ObjTag > 0 Then
                    IsObjectAssocWithPlaceHolderCopy = RawDataManager.IsObjectReferenced(TempRawDataObj.RefKey, ObjTag)
                End If
                ' Check if the object is associated w/ the place holder copy
                ' Case 1: If the raw data only has one object referening it and the refering object is not the place holder,
                '         then set RAW_DATA_REPLACE_ALL.
                '         If the object is associated with the place holder copy then ask user.
                ' Case 2: If the raw data has multiple objects referencing it and the objects are not the in the place holder
                '         copy then ask the user question
                ' Case 3: More than one object is referencing the original item. If all the objects are in the scenario to be changed
                '         then RAW_DATA_REPLACE_ALL
                ' Case 4: If there is only one object in the place holder object, then RAW_DATA_REPLACE_ALL
                ' Case 5: If more than one object is referencing the original item and if some or all of them are using the place holder obj
                '         then ask user
                If RawDataManager.Item(TempRawDataObj.TempObjIndex).NumRefObjects = 1 And Not IsObjectAssocWithPlaceHolderCopy Then
                    OverwriteOption = RAW_DATA_REPLACE_ALL
                ElseIf RawDataManager.Item(TempRawDataObj.TempObjIndex).NumRefObjects = 0 And Not IsObjectAssocWithPlaceHolderCopy Then
                    OverwriteOption = RAW_DATA_REPLACE_ALL
                ElseIf RawDataManager.Item(TempRawDataObj.TempObjIndex).NumRefObjsFromScenario(ScenarioMgr.CurrentNumber) = 1 And Not IsObjectAssocWithPlaceHolderCopy Then
                    OverwriteOption = RAW_DATA_REPLACE_ALL
                Else

                    ' With ObjTag 0, the set is replaced without showing the dialog.
                    If ObjTag = 0 Then 'Raw Data Set form
                        OverwriteOption = RAW_DATA_REPLACE_ALL
                        Exit Sub
                    End If
                    ' This time, ask users how they want to handle the data.
                    GenOptFormObj = New GeneralOptionsForm
                    ' The dialog offers three choices, with the first preselected;
                    ' RAW_DATA_CANCELED results unless the user confirms with OK.
                    With GenOptFormObj
                        .Text = "Raw Data Change Options"

                        GeneralOptMsgString = "More than one object is using this " & MessageString & "."
                        If ScenarioMgr.NumScenarios > 1 Then
                            GeneralOptMsgString = GeneralOptMsgString & " Any changes made will affect the current scenario and any children but not ancestors."
                        End If
                        .LBL_GeneralOptions.Text = GeneralOptMsgString
                        .NumOptions = 3
                        .OPT_GeneralOptions_Option1.Text = "Update This One Only"
                        .OPT_GeneralOptions_Option2.Text = "Update Each One Using This New Data"
                        .OPT_GeneralOptions_Option3.Text = "Don't Update Anything, Return To The Properties Window"
                        .OPT_GeneralOptions_Option1.Checked = True
                        .ArrangeForm(False)
                        retVal = .ShowDialog()

                        ' OptChosen counts from 0 to match the three options: 0 keeps this
                        ' object's change apart as RAW_DATA_AS_IS, 1 gives
                        ' RAW_DATA_REPLACE_ONLY_CHILD_ONLY, and 2, or any result other than OK,
                        ' cancels.
                        If retVal <> Windows.Forms.DialogResult.OK Or .OptChosen = 2 Then
                            OverwriteOption = RAW_DATA_CANCELED
                            Exit Sub
                        Else
                            If .OptChosen = 0 Then
                                OverwriteOption = RAW_DATA_AS_IS
                            ElseIf .OptChosen = 1 Then
                                OverwriteOption = RAW_DATA_REPLACE_ONLY_CHILD_ONLY ' RAW_DATA_REPLACE_ONLY_CHILD
                            End If
                        End If
                    End With
                End If
            ElseIf RawDataManager.Item(TempRawDataObj.TempObjIndex).NumRefObjects = 0 Then
                ' The raw data hasn't changed but the old set is tied to no one,
                ' but is changed, possibly, because the current object was
                '  copied over from a scenario that shouldn't change
            End If  ' end If checking hasDataChange()
        End If ' If TempRawDataObj.TempObjIndex

    End Sub

    ''' <summary>
    ''' Registers raw data references for the current scenario. JctIndex 0 handles every junction
    ''' and first clears all of the scenario's references; a nonzero index handles that junction
    ''' alone, without clearing. A file name other than "None" is registered under the junction's
    ''' tag, and when AddRawDataReference returns 0 the name is reset to "None". Pumps do the same
    ''' for each configuration.
    ''' </summary>
    Public Sub SetRawDataReferences(ByRef JctIndex As Integer)

        ' Check to see if any new raw data was created and make it a reference for either
        ' everything or the JctIndex passed in hereallocate an objects raw data set number
        ' by comparing the set listed in the junction, if any with the set list in the RawData
        ' junction. If raw data presently assigned in the junction, increase it's reference count.

        Dim j As Integer, k As Integer, JctStartIndex As Integer, JctEndIndex As Integer, RetVal As Integer
        Dim JctNumber As Integer, JctDataIndex As Integer

        If EXE_Mode Then On Error Resume Next

        If JctIndex = 0 Then
            JctStartIndex = 1
            JctEndIndex = GlobalMod.MaxJctIndex
            RawDataManager.ClearAllReferences(ScenarioMgr.CurrentNumber)
        Else
            JctStartIndex = JctIndex
            JctEndIndex = JctIndex
        End If


        For k = JctStartIndex To JctEndIndex
            ' Check the old home brew raw data set
            If GlobalMod.JctObj(k).RawDataFileName <> "None" Then
                With GlobalMod.JctObj(k)
                    RetVal = RawDataManager.AddRawDataReference(.RawDataFileName, .Number, ScenarioMgr.CurrentNumber, 1)
                    If RetVal = 0 Then .RawDataFileName = "None"
                End With

            End If

            If GlobalMod.JctObj(k).JctType = JunctionTypeEnum.Pump Then
                With GlobalMod.JctObj(k).JPump
                    For j = 1 To .NumConfigs
                        With .PumpConfig(j)
                            If .RawDataFileName <> "None" Then
                                RetVal = RawDataManager.AddRawDataReference(.RawDataFileName, GlobalMod.JctObj(k).Number, ScenarioMgr.CurrentNumber, 1)
                                If RetVal = 0 Then .RawDataFileName = "None"
                            End If
                        End With
                    Next j
                End With

            End If

        Next k
    End Sub

    ''' <summary>
    ''' True only when the model has at least one pipe and two junctions and every object's stored
    ''' Defined flag is set; it stops at the first undefined object. Example: one pipe and one
    ''' junction gives False before any flag is read.
    ''' </summary>
    Public Function AreAllObjDefined() As Boolean
        ' Check every pipe and junction for complete raw data before
        ' declaring the model as complete raw data.
        If EXE_Mode Then On Error Resume Next


        AreAllObjDefined = True
        If GlobalMod.MaxPipeIndex < 1 Or GlobalMod.MaxJctIndex < 2 Then
            AreAllObjDefined = False
            Exit Function
        End If

        For PipeNum = 1 To GlobalMod.MaxPipeIndex
            If Not GlobalMod.PipeObj(PipeNum).Defined Then
                AreAllObjDefined = False
                Exit Function
            End If
        Next PipeNum

        For JctNum = 1 To GlobalMod.MaxJctIndex
            If Not GlobalMod.JctObj(JctNum).Defined Then
                AreAllObjDefined = False
                Exit Function
            End If
        Next JctNum
    End Function


    ''' <summary>
    ''' Marks the five module token states as not valid at start-up.
    ''' </summary>
    Public Sub LoadModuleStartDefaults()


        GSCTotkenState = copyproStateEnum.copyproStateNotValid
        XTSTotkenState = copyproStateEnum.copyproStateNotValid
        SSLTotkenState = copyproStateEnum.copyproStateNotValid
        APSTotkenState = copyproStateEnum.copyproStateNotValid
        ANSTotkenState = copyproStateEnum.copyproStateNotValid


    End Sub
    ''' <summary>
    ''' Sizes the module's preference arrays: PreferredUnits to 0 to 40, DiaThickValues to 3 by 3
    ''' along with a new default font, and LossName to 0 to 7. It must run before any loader indexes
    ''' those arrays, and calling it again wipes them.
    ''' </summary>
    Sub Initialize()

        OutputData.Initialize()
        ParameterData.Initialize()
        WorkspacePref.Initialize()
        AddLossDefs.Initialize()

    End Sub

    ''' <summary>
    ''' Switches every valve whose loss came from equivalent length to a user source with
    ''' LossValueUser -1 and re-runs its defined check. It then zeroes each pipe's total equivalent
    ''' length, its type count and its table quantities 0 to 7.
    ''' </summary>
    Public Function Clear_EquivLength_From_Scenario()

        Dim PipeIndx As Integer, JctIndx As Integer, NumFlgTypes As Integer
        Dim RetFlag As Integer

        For JctIndx = 1 To GlobalMod.MaxJctIndex
            With GlobalMod.JctObj(JctIndx)
                If .JctType = JunctionTypeEnum.VALVE Then
                    If .JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                        .JValve.ValveSource = valveSourceEnum.valveSourceUser
                        .JValve.LossValueUser = -1
                        RetFlag = .IsJctDefined(False, True)
                    End If
                End If
            End With
        Next JctIndx

        For PipeIndx = 1 To GlobalMod.MaxPipeIndex
            With GlobalMod.PipeObj(PipeIndx)
                .PipeTotalEquivLengthFeet = 0
                .NumberOfEquivLengthTypes = 0
                For NumFlgTypes = 0 To 7
                    .PipeEquivLengthTableQuantities(NumFlgTypes) = 0
                Next NumFlgTypes
            End With
        Next PipeIndx

    End Function

    ''' <summary>
    ''' Switches Darby3K valves to a user source in the same way. Then, for each pipe, add losses
    ''' whose manager entry has a Darby3K source are removed, and PipeLossString is rebuilt after
    ''' each removal; slots with LossIndex 0 are skipped.
    ''' </summary>
    Public Function Clear_Darby3K_From_Scenario()


        ' Delete the darby information from the scenario.

        Dim PipeIndx As Integer, JctIndx As Integer, LossIndx As Integer, LIndx As Integer
        Dim RetFlag As Integer

        For JctIndx = 1 To GlobalMod.MaxJctIndex
            With GlobalMod.JctObj(JctIndx)
                If .JctType = JunctionTypeEnum.VALVE Then
                    If .JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                        .JValve.ValveSource = valveSourceEnum.valveSourceUser
                        .JValve.LossValueUser = -1
                        RetFlag = .IsJctDefined(False, True)
                    End If
                End If
            End With
        Next JctIndx

        For PipeIndx = 1 To GlobalMod.MaxPipeIndex
            With GlobalMod.PipeObj(PipeIndx)
                For LIndx = 1 To .AddLossObj.NumAddLosses
                    LossIndx = .AddLossObj.LossIndex(LIndx)
                    If LossIndx > 0 Then
                        If AddLossMgr.AddLossItem(LossIndx).Source = CAddLoss.addlossSourceEnum.addlossSourceDarby3K Then
                            .AddLossObj.RemoveLoss(LIndx)
                            .PipeLossString = .AddLossObj.BuildLossString
                        End If
                    End If
                Next LIndx
            End With
        Next PipeIndx

    End Function

    ''' <summary>
    ''' Sets the guide colours on the structure passed ByRef. Two tile colours come from
    ''' SystemColors, so they follow the Windows colour scheme and can differ from machine to
    ''' machine.
    ''' </summary>
    Friend Sub SetGuideColorDefaults(ByRef LocalGuideSettings As GuideSettingsStruct)

        LocalGuideSettings.DirectionBubbleBackColor = Color.FromArgb(0, 102, 67)
        LocalGuideSettings.DirectionBubbleTextColor = Color.White
        LocalGuideSettings.DirectionBubbleArrowColor = Color.FromArgb(255, 246, 0)

        LocalGuideSettings.GuideFirstLevelTileBackColor = Color.FromArgb(222, 235, 247)
        LocalGuideSettings.GuideSecondLevelTileBackColor = SystemColors.Info
        LocalGuideSettings.GuideThridLevelTileBackColor = SystemColors.GradientInactiveCaption

    End Sub

End Module
