Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The program's global state, windows, names, limits, enums and constants. This piece holds
''' what needs no class of the program; GlobalMod.ModelObjects.vb and GlobalMod.FormObjects.vb hold the globals typed
''' with the program's classes and windows.
''' </summary>
Partial Module GlobalMod

    '--- Run state
    ''' <summary>True when errors are trapped by the routines' own handlers (set by StartForm).</summary>
    Public EXE_Mode As Boolean
    ''' <summary>
    ''' GeneralDebugFlag starts at gendebugNone (0). The gendebugEnum values run 0 to 6 in sequence
    ''' and are not bit flags. This field holds one debug area at a time: combining gendebugStatup
    ''' (1) and gendebugFileRedirect (2) with Or gives 3, which reads as gendebugCPLoad.
    ''' </summary>
    Public GeneralDebugFlag As gendebugEnum = gendebugEnum.gendebugNone
    Public BatchMode As Boolean
    ''' <summary>0 = full release (DemoTypes.Unknown); 1 to 3 are the demo options.</summary>
    Public DemoType As Integer
    Public ViewerVersion As Boolean
    ''' <summary>
    ''' ModelSavedFlag starts True, so a session with no model loaded counts as saved.
    ''' WorkspaceChangeFlag, GraphicsChange and the other Boolean flags here start False, the Visual
    ''' Basic default.
    ''' </summary>
    Public ModelSavedFlag As Boolean = True
    Public WorkspaceChangeFlag As Boolean
    Public GraphicsChange As Boolean
    Public RefreshQuickFind As Boolean
    Public ComplexityLevel As Integer
    ''' <summary>
    ''' The Integer fields in this group start at 0 until other code sets them. MenuLockedState,
    ''' ComplexityLevel and LimitRuns have no enum type, so the compiler does not restrict the
    ''' values they can hold.
    ''' </summary>
    Public MenuLockedState As Integer
    Public LimitRuns As Integer
    Public KBaseEnabled As Boolean
    Public MeansCostDataAvailable As Boolean
    Public SettingOptimizationList As Boolean
    Public LayoutRead As Boolean
    Public OptDebug As Integer
    Public DOTPrint As Boolean
    Public MenuItemFlag As Integer
    Public CurrentDPI As Single
    ''' <summary>
    ''' ChempakStatusEnum has one member, Chempakon = 1. This field starts at 0, a value no member
    ''' names, so an unset status is not equal to Chempakon.
    ''' </summary>
    Public ChempakStatus As ChempakStatusEnum
    Public DebugTokens As Boolean

    '--- Licence, modules and tokens: everything starts off and unlicensed; only the start-up
    '--- and the copy-protection checks change them.
    Public AppLicenseNum As String = ""
    ''' <summary>
    ''' ProtectionMode starts at 0. The only protectmodeEnum member, protectmodeUSBKey, is 1, so a
    ''' mode that has not been set is never equal to it.
    ''' </summary>
    Public ProtectionMode As protectmodeEnum
    Public AppKeyType As Integer
    Public AppProtectionID As String = ""
    ''' <summary>
    ''' The six *Enabled flags pair one to one with ModuleEnum's ModuleGSC to ModuleANS (1 to 6), in
    ''' the same GSC, XTS, APS, ANS, SSL, PFA set as the *TotkenState fields below.
    ''' </summary>
    Public GSCEnabled As Boolean
    Public XTSEnabled As Boolean
    Public APSEnabled As Boolean
    Public ANSEnabled As Boolean
    Public SSLEnabled As Boolean
    Public PFAEnabled As Boolean
    ''' <summary>
    ''' Each token state starts at copyproStateUnknown (0), which differs from copyproStateNotValid
    ''' (1). A state that has not been checked therefore stays separate from one that was checked
    ''' and found not valid.
    ''' </summary>
    Public XTSTotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown
    Public GSCTotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown
    Public SSLTotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown
    Public PFATotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown
    Public APSTotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown
    Public ANSTotkenState As copyproStateEnum = copyproStateEnum.copyproStateUnknown

    '--- Names and versions (VERSION.SetVersionInfo fills in the versions)
    Public AFTAppName As String = "PSIM"
    ''' <summary>
    ''' AFTAppName, AFTAppNameVer, AppName and AppNameVer are four separate fields that start with
    ''' the same literal. Assigning one of them changes none of the others.
    ''' </summary>
    Public AFTAppNameVer As String = "PSIM"
    Public AppName As String = "PSIM"
    Public AppNameVer As String = "PSIM"
    Public AppVersion As String = ""

    ''' <summary>Other name of AFTAppName.</summary>
    Public ReadOnly Property RENVEVIAAppName As String
        Get
            ' The getter reads AFTAppName on each call, so a later assignment to AFTAppName shows
            ' through this property. The property has no setter, so any change has to be made to
            ' AFTAppName itself.
            Return AFTAppName
        End Get
    End Property

    ''' <summary>Other name of AFTAppNameVer.</summary>
    Public ReadOnly Property RENVEVIAAppNameVer As String
        Get
            ' The getter reads AFTAppNameVer at call time. It returns the start literal before
            ' VERSION.SetVersionInfo fills in the version, and the filled-in text after that.
            Return AFTAppNameVer
        End Get
    End Property

    '--- Project and files
    Public ProjectName As String = ""
    ''' <summary>
    ''' Like the other path and name strings here, this starts as "" rather than Nothing. Calling
    ''' .Length or .Trim on it before a project is loaded therefore returns normally instead of
    ''' throwing NullReferenceException.
    ''' </summary>
    Public ProjectPathName As String = ""
    Public ProjectPathNamePrev As String = ""
    Public ProjectDir As String = ""
    Public ProjectOrigAppVer As String = ""
    Public OutputFilePathName As String = ""
    Public OutputFileName As String = ""
    Public INI_FileName As String = ""
    Public HelpFilePath As String = ""
    Public UserData_FileName As String = ""
    Public DefInternalDBFile As String = ""
    Public OptAFTFileName As String = ""
    Public OptVRDFileName As String = ""
    Public FilePathBase As Integer
    ''' <summary>
    ''' LastFile has no bounds, so it is Nothing until some code ReDims it. Indexing it or reading
    ''' UBound before that throws.
    ''' </summary>
    Public LastFile() As String
    ''' <summary>
    ''' DecimalSymbol and ThousandSepSymbol are Strings and start as "." and ",". They keep these
    ''' values until other code assigns new ones.
    ''' </summary>
    Public DecimalSymbol As String = "."
    Public ThousandSepSymbol As String = ","

    '--- Model size and selection
    Public MaxJctIndex As Integer
    Public MaxPipeIndex As Integer
    Public MaxAllowedPipes As Integer
    Public MaxAllowedJcts As Integer
    Public MaxImageIndex As Integer
    Public MaxWSLabelIndex As Integer
    Public MaxToolbars As Integer
    ''' <summary>
    ''' The three NumberSelected counts start at 0. SelectJctArray, SelectPipeArray and
    ''' SelectAnnotationArray are Nothing until ReDim, so a count above 0 must not be read against
    ''' an array that has not been dimensioned yet.
    ''' </summary>
    Public NumberSelectedPipes As Integer
    Public NumberSelectedJunctions As Integer
    Public NumberSelectedAnnotations As Integer
    Public SelectJctArray() As Integer
    Public SelectPipeArray() As Integer
    Public SelectAnnotationArray() As Integer
    Public PreviousPipeTag As Integer
    Public WorkspacePipeLinkColorMode As Integer
    ''' <summary>
    ''' TOOLBOXLabelStyleType has one member, TOOLBOXstyleAbbrev = 0, and this field starts at that
    ''' member.
    ''' </summary>
    Public ToolboxLabelStyle As TOOLBOXLabelStyleType

    '--- Printing
    Public PrintFontName As String = "Arial"
    ''' <summary>
    ''' The print font settings start as "Arial" at size 10, with bold and italic both False.
    ''' </summary>
    Public PrintFontSize As Single = 10
    Public PrintFontBold As Boolean
    Public PrintFontItalic As Boolean

    '--- Graphs
    Public GraphMaxTotalPoints As Integer
    ''' <summary>
    ''' The three highlight colors start as the same System.Drawing Color.Yellow, but they are
    ''' separate fields and each can be changed on its own.
    ''' </summary>
    Public GraphHighlightcolor As Color = Color.Yellow
    Public GraphHighlightcolorEdit As Color = Color.Yellow
    Public GraphHighlightcolorEditNew As Color = Color.Yellow
    Public CurrentGraphFormat As String = ""
    Public SystemCurveValveStateChangesAllowed As Boolean

    '--- Options (COMPDATA.Initialize sets their start values)
    Public UserMinFlowSplit As Double
    ''' <summary>
    ''' These Integer options have no enum type. Like the Boolean options, they keep the Visual
    ''' Basic default of 0 or False until COMPDATA.Initialize runs.
    ''' </summary>
    Public UseStaticPressureAtDeadTee As Integer
    Public WriteForceCalcDetails As Integer
    Public WriteOutputForceSetNum As Integer
    Public LogUsersToFile As Boolean
    Public HideAllAnnotations As Boolean
    Public UseOldJalbeliaProps As Boolean
    Public ShowMisaVoMenu As Boolean
    Public UseOldVRDMethods As Boolean
    Public ShowIsoGrid As Boolean
    Public CalcForcesDuringRun As Boolean
    Public HideForceSummaryInOutput As Boolean
    Public ShowPumpSystemCurveExplanation As Boolean
    Public EnableDalnoliaConstraints As Boolean
    Public EnableJalbeliaFeatures As Boolean
    Public EnableMisaVoFeatures As Boolean
    Public EnableBrownGarnerelFeatures As Boolean

    '--- Combo texts of the global edit grids
    Public geJctConstraintsComboText As String = ""
    ''' <summary>
    ''' The global edit combo texts start as "", so string operations on them return normally before
    ''' any grid sets them.
    ''' </summary>
    Public geJctInitialPressureComboText As String = ""
    Public geJctInitialTemperatureComboText As String = ""
    Public geJctShowOnWorkspaceComboText As String = ""
    Public gePipeInitialFlowComboText As String = ""
    Public gePipeShowOnWorkspaceComboText As String = ""
    Public gePipeLossesComboText As String = ""

    '--- Constants
    Public Const FLAG_OFF As Integer = 0
    Public Const EMPTY_STRING As String = ""
    ''' <summary>
    ''' vbCrLf is always two characters, carriage return then line feed, whatever newline convention
    ''' the platform uses.
    ''' </summary>
    Public Const CRLF As String = vbCrLf
    ''' <summary>
    ''' SEP_TAB is sepCommaOrTab (7), not sepTypeTab (5). The module constant sepComma is
    ''' sepTypeEnum.SepTypeComma (0), the same value that the enum's own sepComma member and five
    ''' other enum names carry.
    ''' </summary>
    Public Const SEP_TAB As sepTypeEnum = sepTypeEnum.sepCommaOrTab
    Public Const sepComma As sepTypeEnum = sepTypeEnum.SepTypeComma
    Public Const sepType_BackSlash As sepTypeEnum = sepTypeEnum.septypeBackSlash

    '--- Pump model: pump types, control types, special conditions, transient timing, impeller
    '--- variation (the pump types match PumpTypeEnum)
    Public Const ptCurve As Integer = 0
    ''' <summary>
    ''' Besides PumpTypeEnum, the values 1 to 5 here are also the same numbers as PumpType.FixedFlow
    ''' to PumpType.PumpTypeFixedCompRatio, so a pump type stored as one of these constants compares
    ''' equal to the matching PumpType name.
    ''' </summary>
    Public Const ptAnalFlow As Integer = 1
    Public Const ptAnalMassFlow As Integer = 2
    Public Const ptAnalHeadRise As Integer = 3
    Public Const ptAnalPress As Integer = 4
    Public Const ptAnalPressRatio As Integer = 5
    ''' <summary>
    ''' conNone to conSuctionPressure run 0 to 6. Only the first two share meaning with
    ''' PumpControlType (ctrlNone 0, ctrlFlow 1). From 2 upward the names differ: 2 is conMassFlow
    ''' here but ctrlFlowAndDischargePress in PumpControlType, so the two sets cannot stand in for
    ''' each other.
    ''' </summary>
    Public Const conNone As Integer = 0
    Public Const conFlow As Integer = 1
    Public Const conMassFlow As Integer = 2
    Public Const conHead As Integer = 3
    Public Const conPressure As Integer = 4
    Public Const conSuctionHead As Integer = 5
    Public Const conSuctionPressure As Integer = 6
    Public Const ptpEGL As Integer = 1
    ''' <summary>Index of the time units in ParameterData.PreferredUnits.</summary>
    Public Const ptSeconds As Integer = 24
    ''' <summary>
    ''' A special condition of 0 (STNone) is the default for any new Integer field. Values 1 and 2
    ''' both name an out-of-service state.
    ''' </summary>
    Public Const STNone As Integer = 0
    Public Const STOutOfService As Integer = 1
    Public Const STOutOfServiceNoThru As Integer = 2
    ''' <summary>
    ''' transientAbsolute to transientSequentialDoubleEvent (0 to 3) have the same numbers as
    ''' eAbsoluteTime StartTime to SequentialDualEvents and as optstTypeEnum optstTime, optstSingle,
    ''' optstDualCyclic and optstDualSequential. For example, 2 compares equal to CyclicDualEvents
    ''' and to optstDualCyclic.
    ''' </summary>
    Public Const transientAbsolute As Integer = 0
    Public Const transientSingleEvent As Integer = 1
    Public Const transientCyclicDoubleEvent As Integer = 2
    Public Const transientSequentialDoubleEvent As Integer = 3
    ''' <summary>
    ''' These three constants (0, 1 and 2) equal ImpellerVariationTypeEnum IMPELLER_VARY_NONE,
    ''' IMPELLER_VARY_BYRATIO and IMPELLER_VARY_BYSIZE.
    ''' </summary>
    Public Const CONSTANT_IMPELLER_CONSTANT_SPEED As Integer = 0
    Public Const IMPELLER_VARIATION_DIA_RATIO As Integer = 1
    Public Const IMPELLER_VARIATION_SIZE As Integer = 2
    ''' <summary>
    ''' NO and YES are the same numbers as yesnoEnum.NoValue and YesValue and as StateEnum [Off] and
    ''' [On].
    ''' </summary>
    Public Const NO As Integer = 0
    Public Const YES As Integer = 1

    '--- Junction settings: stagnation or static pressure, on/off, sizing level (-1 = none),
    '--- property definition status (0 = undefined)
    Public Const ConstStagnation As Integer = 0
    Public Const ConstStatic As Integer = 1
    Public Const ConstOff As Integer = 0
    Public Const ConstOn As Integer = 1
    ''' <summary>
    ''' If a level held in these constants were tested the way IsAutomatedSizingUsedAny tests
    ''' optlevelEnum (&gt;= 3), only ConstSized (3) would pass. ConstNone (-1), ConstCostRprt (1)
    ''' and ConstCost (2) all fall below 3.
    ''' </summary>
    Public Const ConstNone As Integer = -1
    Public Const ConstCostRprt As Integer = 1
    Public Const ConstCost As Integer = 2
    Public Const ConstSized As Integer = 3
    ''' <summary>
    ''' Both pairs use 0 for the unset state. An Integer field that has never been assigned
    ''' therefore reads as ConstUndefined and InvalidObject until code sets it to 1.
    ''' </summary>
    Public Const ConstUndefined As Integer = 0
    Public Const ConstDefined As Integer = 1
    Public Const InvalidObject As Integer = 0
    Public Const ValidObject As Integer = 1

    '--- Tolerance types of the solution and the raw data overwrite options
    Public Const FTDEFAULT As Integer = 0
    Public Const FTRELATIVE As Integer = 1
    Public Const PTDEFAULT As Integer = 0
    Public Const PTRELATIVE As Integer = 1
    Public Const TEABSOLUTE As Integer = 0
    Public Const TERELATIVE As Integer = 1
    Public Const TEDEMAND As Integer = 2
    ''' <summary>
    ''' An option field that was never assigned holds 0, RAW_DATA_NONE. RAW_DATA_CANCELED (4) is the
    ''' highest value.
    ''' </summary>
    Public Const RAW_DATA_NONE As Integer = 0
    Public Const RAW_DATA_AS_IS As Integer = 1
    Public Const RAW_DATA_REPLACE_ALL As Integer = 2
    Public Const RAW_DATA_REPLACE_ONLY_CHILD_ONLY As Integer = 3
    Public Const RAW_DATA_CANCELED As Integer = 4

    ''' <summary>
    ''' FormCancelGlobal is typed as the general Form, unlike FormGlobalMesssage, which is a
    ''' CancelForm. Any form can be assigned here, and with Option Strict Off, calls to CancelForm
    ''' members on it are bound late and only fail at run time if the member is absent.
    ''' </summary>
    Public FormCancelGlobal As Form

    Public Enum customjctstatusEnum
        customjctstatusNotRequired = 0
        customjctstatusRequired = 1
    End Enum

    Public Enum EnthalpyModelEnum
        enthalpyModelDefault = 0
    End Enum

    Public Enum StagStaticTypeEnum
        Stagnation = ConstStagnation
        ''' <summary>
        ''' Static is a Visual Basic keyword, so the member name has to be bracketed; code refers to
        ''' it as StagStaticTypeEnum.Static.
        ''' </summary>
        [Static] = ConstStatic
    End Enum

    Public Enum AbsoluteTimeEnum
        isAtBeginning = 0
    End Enum

    Public Enum AFTTypeEnum
        ''' <summary>
        ''' 17 is the pump number across these enums: JunctionTypeEnum.Pump,
        ''' ComponentType.eJctTypePump, ComponentTypeEnum.TYPE_Pump, CT_JUNCTION_TYPE.CTJct_Pump,
        ''' CTFlowControlType.FCT_PMP, JunctionEnum.jpump, ModelObjectType.Pump,
        ''' PressureJunctionType.Pump and RptJunctionType.JTypePump all hold it.
        ''' </summary>
        Pump = 17
    End Enum

    Public Enum ALITEMSEnum
        alUnitsTime = 0
    End Enum

    Public Enum alternateLossMethodEnum
        alternateLossMethodNone = 0
        alternateLossMethod3K = 1
        alternateLossMethodEquivLength_English = 2
        alternateLossMethodEquivLength_Metric = 3
    End Enum

    Public Enum AmbientPressureVariationEnum
        ConstantPressure = 0
        SubZeroDensity = 1
        UseTable = 2
    End Enum

    ''' <summary>
    ''' analysisTypeEnum starts at 1, so an Integer that was never assigned (0) matches none of the
    ''' three analysis types.
    ''' </summary>
    Public Enum analysisTypeEnum
        analysisTypeSteady = 1
        analysisTypeTransientXTS = 2
        analysisTypeTransientWH = 3
    End Enum

    ''' <summary>
    ''' animationModeNotUsed is 0, so a field that was never assigned reads as not used. The play,
    ''' pause and stop states are 1 to 3.
    ''' </summary>
    Public Enum AnimationModeEnum
        animationModeNotUsed = 0
        AnimationModePlay = 1
        AnimationModePause = 2
        AnimationModeStop = 3
        animationModeTerminate = 4
        animationModeInitialize = 5
    End Enum

    Public Enum AnnotColorMode
        colormodeNone = 0
    End Enum

    Public Enum AppNum
        Pipeline = 0
        Tower = 9
    End Enum

    ' App 1 is read as appNumberFathom (CPipe, CJctTank), 6 as the compressor/fan program (GraphDataForm);
    ' this program has a number that none of them reads.
    Public Enum appNumbers
        ''' <summary>
        ''' The members are listed out of numeric order. They cover 1 to 5, 7 and 8, and no member
        ''' holds 6.
        ''' </summary>
        appNumberImpulse = 2
        appNumberFathom = 1
        appNumberArrow = 3
        appNumberMercury = 4
        appNumberTitan = 5
        appNumberPSIM = 8
        appNumberXStream = 7
        ''' <summary>
        ''' appNumberCurrent repeats appNumberPSIM's 8, so a test against either name matches the
        ''' same stored value.
        ''' </summary>
        appNumberCurrent = 8
    End Enum

    Public Enum aps_ans_sizingmodeEnum
        ''' <summary>
        ''' Unavailable is 0 here, and the same holds for gscAccessEnum, pfaAccessEnum, NFPAmodeEnum
        ''' and slurrymodulesAccessEnum. A mode field that has never been set therefore reads as
        ''' unavailable.
        ''' </summary>
        aps_ans_sizingmodeUnavailable = 0
        aps_ans_sizingmodeNone = 1
        aps_ans_sizingmodeNetwork = 2
        aps_ans_sizingmodePipeline = 3
    End Enum

    Public Enum BaseAreaTypeEnum
        ''' <summary>
        ''' The members are declared out of order but cover 0 to 5 with no gaps. The numbers are
        ''' fixed by the explicit values, not by the order of declaration.
        ''' </summary>
        baseareaUpstreamReduced = 4
        baseareaUserDiameter = 3
        baseareaDownstreamReduced = 5
        baseareaUpstream = 0
        baseareaDownstream = 1
        baseareaUserArea = 2
    End Enum

    Public Enum CCond
        NoSC = 0
    End Enum

    Public Enum CDataBasedEnum
        cdbBaseValues = 0
        cdbPercentEntries = 1
    End Enum

    Public Enum ChempakStatusEnum
        Chempakon = 1
    End Enum

    Public Enum CompDataEnum
        lastComp = 30
    End Enum

    Public Enum CompEnum
        cJPump = 0
        cJControl = 1
    End Enum

    ' Junction model statuses (CJctCommon.ModelStatus) past those of ModelStatusEnum, so an open
    ' (0) or closed junction is none of them.
    Public Enum ComponentStatusEnum
        DeadEnd = 12
        Disconnected = 13
        FRZDataDeleted = 14
    End Enum

    Public Enum ComponentType
        ''' <summary>
        ''' The other named types also reuse JunctionTypeEnum numbers: Tank 2, Valve 8, ControlValve
        ''' 9, CheckValve 10, HeatExch 15 and Relief 21. Tank and eJctTypeTank, and Pump and
        ''' eJctTypePump, are aliases with the same values.
        ''' </summary>
        eJctTypePump = 17
        eJctTypeValve = 8
        eJctTypeControlValve = 9
        eJctTypeRelief = 21
        eJctTypeCheckValve = 10
        eJctType3Way = 27
        eJctTypeHex = 15
        eJctTypeTank = 2
        eJctTypeSS = 50
        Tank = 2
        Pump = 17
    End Enum

    Public Enum ComponentTypeEnum
        TYPE_DP_Cell = 0
        ''' <summary>
        ''' TYPE_Control_Valve (9) and TYPE_Pump (17) are the JunctionTypeEnum numbers for a control
        ''' valve and a pump.
        ''' </summary>
        TYPE_Control_Valve = 9
        TYPE_BypassValve = 2
        TYPE_Pump = 17
    End Enum

    Public Enum ConstantDensityEnum
        [Constant] = -1
    End Enum

    Public Enum ConstantDensitySettingEnum
        DetermineDensityEachIteration = 0
    End Enum

    Public Enum ControlClosedType
        ''' <summary>
        ''' ControlClosedType and ValveClosedTypeEnum use the same numbers: 0 for the fully open
        ''' form and 2 for never fail. Neither enum has a member for 1.
        ''' </summary>
        ControlValveFullOpen = 0
        ControlValveNeverFail = 2
    End Enum

    Public Enum ControlState
        [Closed] = 0
    End Enum

    Public Enum ControlStateEnum
        ''' <summary>
        ''' The low state is 0, so a control state that was never assigned reads as
        ''' stateINACTIVE_LOW.
        ''' </summary>
        stateINACTIVE_LOW = 0
        stateINACTIVE_HIGH = 1
    End Enum

    Public Enum ControlTypeEnum
        ''' <summary>
        ''' ControlTypeEnum runs 0 to 5 with no gaps. PumpControlTypeEnum.PumpControlTypeSpeed is
        ''' defined from SpeedFixed, so it equals 2.
        ''' </summary>
        [None] = 0
        SpeedLicense = 1
        SpeedFixed = 2
        ImpDiaLicense = 3
        ImpDiaFixed = 4
        pctonstantValue = 5
    End Enum

    Public Enum ControlValveControlsEnum
        ControlPressure = 0
        ControlFlow = 0
    End Enum

    Public Enum ControlValveLossEnum
        ControlValveKv = 0
    End Enum

    Public Enum ControlValveTypeEnum
        BallValve = 0
        GateValve = 1
        CntrlValveClosure = 3
        CntrlValveFlow = 2
    End Enum

    Public Enum CopyObjectEnum
        COPY_OBJECT_SPECIFIC_ONLY = 0
    End Enum

    Public Enum copyproStateEnum
        ''' <summary>
        ''' copyproStateUnknown is 0, which is why the token state fields in this module start at
        ''' Unknown even without their explicit initializers.
        ''' </summary>
        copyproStateUnknown = 0
        copyproStateNotValid = 1
    End Enum

    Public Enum CopyTypeEnum
        CopyForVNC = 0
    End Enum

    Public Enum costcalcmodeEnum
        ''' <summary>
        ''' costcalcDoNotCalc is 0, so cost calculation is off for any mode field that was never
        ''' assigned.
        ''' </summary>
        costcalcDoNotCalc = 0
        costcalcPumpEnergy = 1
        costcalcFullCost = 2
    End Enum

    Public Enum CostIDEnum
        Cost_None_Energy_Fixed = 0
    End Enum

    Public Enum CostItemTypeEnum
        ItemTypeSystemSetting = 0
    End Enum

    Public Enum CostLevelEnum
        opt_CostNone = 0
    End Enum

    Public Enum CostRefersTypeEnum
        CostNone = 0
    End Enum

    Public Enum CostSourceEnum
        SourceSystemSettings = 0
    End Enum

    Public Enum CT_JUNCTION_PROPERTY
        ''' <summary>
        ''' The properties run 0 to 14 with no gaps, 15 in all, so any of them can serve as an index
        ''' into a 15-slot array.
        ''' </summary>
        CTJct_Name = 0
        CTJct_Defined = 1
        CTJct_InletElevation = 2
        CTJct_OutletElevation = 3
        CTJct_DesignFactor = 4
        CTJct_InitialPressure = 5
        CTJct_InitialTemp = 6
        CTJct_ConnectedPipes = 7
        CTJct_CustomName = 8
        CTJct_DesignAlerts = 9
        CTJct_SpecialCondition = 10
        CTJct_ShowNameNum = 11
        CTJct_ShowOnWorkspace = 12
        CTJct_ShowInOutput = 13
        CTJct_ShowOnVR = 14
    End Enum

    Public Enum CT_JUNCTION_TYPE
        ''' <summary>
        ''' These values are JunctionTypeEnum numbers. CTJct_CV is 9, CONTROL_VALVE, not CHECK_VALVE
        ''' (10); CTJct_HXMulti is 15, HEAT_EXCHANGER; CTJct_PresKnown is 4, PRESSURE_KNOWN.
        ''' </summary>
        CTJct_FlowKnown = 3
        CTJct_AreaChg = 5
        CTJct_Branch = 1
        CTJct_CV = 9
        CTJct_Elbow = 6
        CTJct_GenComp = 20
        CTJct_HXMulti = 15
        CTJct_Orifice = 12
        CTJct_PresKnown = 4
        CTJct_Pump = 17
        CTJct_Tank = 2
        CTJct_Spray = 16
        CTJct_TeeWye = 7
        CTJct_3WayValve = 27
        CTJct_Valve = 8
    End Enum

    Public Enum CTFlowControlType
        ''' <summary>
        ''' The four flow control types carry the JunctionTypeEnum numbers of the three-way valve
        ''' (27), pump (17), control valve (9) and heat exchanger (15).
        ''' </summary>
        FCT_V3WV = 27
        FCT_PMP = 17
        FCT_PV = 9
        FCT_HX = 15
    End Enum

    Public Enum CTOpenClosed
        ''' <summary>
        ''' CTOC_NONE is 0, so a field that was never assigned means no open or close action. The
        ''' two pipe-specific closures are 3 and 4.
        ''' </summary>
        CTOC_NONE = 0
        CTOC_CLOSE = 1
        CTOC_OPEN = 2
        CTOC_PIPE1_CLOSE = 3
        CTOC_PIPE2_CLOSE = 4
    End Enum

    Public Enum CURVE_FIT_TYPES
        EXPON_POLY_CF = 1
        USER_DEFINED_TABLE_CF = 2
    End Enum

    Public Enum curveEnum
        LogFQCurve = 0
        LogFvsXCurve = 1
        LogQvsFCurve = 2
        OneDPolynomialCurve = 3
    End Enum

    Public Enum CurveFitTypeEnum
        [CONSTANT] = 1
    End Enum

    Public Enum curvefittypeEnums
        curvefittypePolynomial = 1
        curvefittypeXYInterpolation = 2
    End Enum

    Public Enum CVFailedCause
        ''' <summary>
        ''' The causes are declared out of order but cover 1 to 6. No cause is 0.
        ''' </summary>
        CVFailedOutletBackflowPressureDrops = 5
        CVFailedOutletBackflowAddPressureNeeded = 6
        CVFailedInletAddPressureNeeded = 1
        CVFailedInletBacklowPressureDrops = 2
        CVFailedInletBacklowAddPressureNeeded = 3
        CVFailedOutletAddPressureNeeded = 4
    End Enum

    Public Enum cvoverrideFunctionEnum
        ''' <summary>
        ''' cvoverrideFunctionNone (0) and cvoverrideStateNormal (0) are the values that any new
        ''' field starts with.
        ''' </summary>
        cvoverrideFunctionNone = 0
        cvoverrideFunctionLowInletPressure = 1
        cvoverrideFunctionHighOutletPressure = 2
        cvoverrideFunctionHighFlow = 3
    End Enum

    Public Enum cvoverrideStateEnum
        cvoverrideStateNormal = 0
        cvoverrideStateOverrideActive = 1
    End Enum

    Public Enum cvtypeEnum
        cvtypePRV_Old = 0
        cvtypePRV_Mid = 1
        cvtypeHeader = 2
        cvtypeFlow_Old = 3
    End Enum

    Public Enum DatabaseLocationEnum
        AFTMixture = 0
        AFTStandard = 1
        ASMESteam = 2
        BayerLiquor = 3
        ChempakPure = 4
        ''' <summary>
        ''' Custom is bracketed, and the database locations run 0 to 5 with no gaps.
        ''' </summary>
        [Custom] = 5
    End Enum

    Public Enum datasourceEnum
        datasourceScenario = 0
        datasourceParent = 1
    End Enum

    Public Enum DelimiterTypeEnum
        XValDelimiter = 0
    End Enum

    Public Enum DemoTypeEnum
        NoDemo = 0
    End Enum

    Public Enum DemoTypes
        Unknown = 0
    End Enum

    Public Enum diaChangeEnum
        ''' <summary>
        ''' The low bit marks the Reduced form and the next bit marks the solver form. For
        ''' diaSolverReduced (3), 3 And 1 = 1 gives reduced and 3 \ 2 = 1 gives solver; for diaInput
        ''' (0) both are 0.
        ''' </summary>
        diaInput = 0
        diaInputReduced = 1
        diaSolver = 2
        diaSolverReduced = 3
    End Enum

    Public Enum DisplayStatusEnum
        ''' <summary>
        ''' alwaysHidden is -1, below userSelectable (0). A status that was never assigned therefore
        ''' reads as userSelectable, not hidden.
        ''' </summary>
        alwaysHidden = -1
        userSelectable = 0
    End Enum

    Public Enum DisplayTypeEnum
        Premier = 0
    End Enum

    Public Enum eAbsoluteTime
        StartTime = 0
        SingleEvent = 1
        CyclicDualEvents = 2
        SequentialDualEvents = 3
    End Enum

    Public Enum eBalanceEnergy
        EnergyBalance = 0
    End Enum

    Public Enum eBooleanVariable
        BooleanTrue = 1
    End Enum

    Public Enum eComplexityLevel
        PRO = 100
    End Enum

    Public Enum editEnum
        ''' <summary>
        ''' EditNone is 0, and the edit actions run 1 to 7 with no gaps.
        ''' </summary>
        EditNone = 0
        EditCopy = 1
        EditCut = 2
        EditDeleted = 3
        EditDuplicate = 4
        EditPasteCopy = 5
        EditPasteCut = 6
        EditGO = 7
    End Enum

    Public Enum eFamily
        Cost = 0
    End Enum

    Public Enum efluidPropertyType
        UserInput = 0
        UserAndSolved = 1
    End Enum

    Public Enum eFluidType
        Mixture = 0
    End Enum

    Public Enum eHTResistanceIndex
        Internal_Convection = 0
        Ambient_Convection = 1
    End Enum

    Public Enum eIndexVariables
        POCV1index = 1
        POCV2index = 2
    End Enum

    Public Enum eJctOutputType
        InP = 1
        OutP = 3
    End Enum

    Public Enum eJunctionType
        PumpNode = 17
    End Enum

    Public Enum eKCorrectForNonnewtonianMethod
        eMethod_FrictionRatio = 0
        eMethod_EqLength = 1
        ''' <summary>
        ''' eMethod_NoCorrection (2) has the same number as
        ''' KCorrectForNonnewtonianMethodEnum.KCorrectForNonnewtonianNone and
        ''' KCorrectMethodsEnum.No_Correction, so "no correction" compares equal across all three
        ''' enums.
        ''' </summary>
        eMethod_NoCorrection = 2
    End Enum

    Public Enum ElbowTypeEnum
        ElbedLeg = 0
        UserValue = 1
    End Enum

    Public Enum eLiquidSurfaceType
        Specified = 0
    End Enum

    Public Enum eLossType
        ltRoundness = 0
    End Enum

    Public Enum eModel
        [None] = 0
        LiquidElevation = 1
        SurfacePressure = 2
        ReliefPressure = 3
    End Enum

    Public Enum EnergyCostEnum
        Energy_Fixed_St = 0
    End Enum

    Public Enum ENERGYCOSTSOURCEENUM
        EnergyCostSource_CostDatabase = 0
    End Enum

    Public Enum EnumJctCommonType
        jctCommon_jtPump = 0
        jctCommon_jtValve = 1
    End Enum

    Public Enum EnumJctVariable
        JctVar_Flow = 30
        JctVar_MassFlow = 29
    End Enum

    Public Enum EnumMassFlowUnits
        massFlowUnit_kg_s = 0
    End Enum

    Public Enum EnumPreferredUnitsIndex
        jctFlow = 4
        JctMassFlow = 5
    End Enum

    Public Enum EnumSystemFlowType
        sysFlowType_Volume = 0
        sysFlowType_Mass = 1
    End Enum

    Public Enum EnumVolFlowUnits
        volFlowUnit_CuFt_s = 0
    End Enum

    Public Enum eOutputVariableType
        GasStagnation = 0
    End Enum

    Public Enum equivLengthFittingTypeEnum
        equivLengthFittingTypeElbow = 0
        equivLengthFittingTypeTee = 1
        equivLengthFittingTypeValve = 2
        equivLengthFittingTypeUserAdded = 3
    End Enum

    Public Enum eReservoirModel
        rmPolytropicAir = 0
        rmInfiniteOpen = 1
    End Enum

    Public Enum eSolverHeatTransferType
        HeatFlux_With_Convection = 0
        U_WITH_Twall = 1
        HeatFlux = 2
        U_NoTwall = 3
        HeatRate_With_Convection = 4
    End Enum

    Public Enum eSpecialConditions
        ''' <summary>
        ''' eSpecialConditions skips 2: the members are 0, 1, 3 and 4.
        ''' </summary>
        SpecialConditionNone = 0
        SpecialConditionClosed = 1
        SpecialConditionOneWay = 3
        SpecialConditionOneWayReverse = 4
    End Enum

    Public Enum eSpecialOuputVariables
        SpecialPctOpenCV1flag = 0
    End Enum

    Public Enum eTankArea
        taConstantCrossSection = 0
    End Enum

    Public Enum eTankType
        UnspecifiedVolume = 0
        UnconfinedGasVolume = 2
    End Enum

    Public Enum eThreeWayValveLossType
        ThreeWayValveLossTypeConstant = 0
        ThreeWayValveLossTypeKvConstant = 1
    End Enum

    Public Enum eTransientParameter
        Beta = 0
        Alpha1 = 1
    End Enum

    Public Enum eTransientSolutionMethod
        msValveClosureAnalysis = 0
    End Enum

    Public Enum eTransientSpecialConditions
        TransientNoSpecialCondition = 0
    End Enum

    Public Enum EUSERDX
        custtypeThreeWayValve = 0
        ''' <summary>
        ''' JctLossTypeCv and JctLossTypeKv take their values from eThreeWayValveLossType (0 and 1).
        ''' As a result, custtypeThreeWayValve and JctLossTypeCv are both 0.
        ''' </summary>
        JctLossTypeCv = eThreeWayValveLossType.ThreeWayValveLossTypeConstant
        JctLossTypeKv = eThreeWayValveLossType.ThreeWayValveLossTypeKvConstant
    End Enum

    Public Enum eVariableProperties
        ByClass = 0
    End Enum

    Public Enum eventEnum
        ''' <summary>
        ''' The event parameters run 0 to 28 with no gaps, 29 in all.
        ''' </summary>
        eventTime = 0
        eventTimeDiff = 1
        eventStaticPressure = 2
        eventStagPressure = 3
        eventReservoirSurfacePressure = 4
        eventMassFlow = 5
        eventVolFlow = 6
        eventVelocity = 7
        eventHGL = 8
        eventEGL = 9
        eventPumpSpeed = 10
        eventCheckValve = 11
        eventReliefValve = 12
        eventControlValve = 13
        eventJctDiffPress = 14
        eventJctDiffStagPress = 15
        eventJctDiffHGL = 16
        eventJctDiffEGL = 17
        eventPipeDiffPress = 18
        eventPipeDiffStagPress = 19
        eventPipeDiffHGL = 20
        eventPipeDiffEGL = 21
        eventSprayOutflow = 22
        eventReservoirGradeline = 23
        eventReservoirLiquidHeight = 24
        eventReservoirLiquidVolume = 25
        eventValvePercentOpen = 26
        eventValveCv = 27
        eventValveKv = 28
    End Enum

    Public Enum EventOnOffEnum
        ''' <summary>
        ''' eventIsOff is 0, so an event that was never configured is off.
        ''' </summary>
        eventIsOff = 0
        eventIsTrigger = 1
        eventIsActiveOrAlarm = 2
    End Enum

    Public Enum EventOperatorEnum
        ''' <summary>
        ''' The trigger operators run 0 to 5. eventTriggerOpChgSign (5) compares against a sign
        ''' change rather than a threshold.
        ''' </summary>
        eventTriggerOpGreaterThan = 0
        eventTriggerOpGrThanEqual = 1
        eventTriggerOpEqual = 2
        eventTriggerOpLessThanEqual = 3
        eventTriggerOpLessThan = 4
        eventTriggerOpChgSign = 5
    End Enum

    Public Enum eViscModelName
        Worley = 0
    End Enum

    Public Enum eWhichJunction
        JctTransientOne = 0
        JctTransientTwo = 1
    End Enum

    Public Enum FathomCurveFitTypeEnum
        Enum_Fathom_Poly4 = 1
        Enum_Fathom_Raw = 2
    End Enum

    Public Enum FileTypeEnum
        DebugText = 0
    End Enum

    Public Enum FixedColType
        [None] = 0
    End Enum

    Public Enum FlowTypeEnum
        ''' <summary>
        ''' Three names share 0 here. Volume (3) and Mass (4) do not carry the values of
        ''' FlowUnitsEnum (VolumeFlow 0, MassFlow 1), so values from the two enums cannot be
        ''' swapped.
        ''' </summary>
        ftVolumetric = 0
        flowrate = 0
        TYPE_VOLFLOW = 0
        Volume = 3
        Mass = 4
    End Enum

    Public Enum FlowUnitsEnum
        VolumeFlow = 0
        MassFlow = 1
    End Enum

    ''' <summary>
    ''' Several names share a number: 2 is tableEmpirical, RENVEVIAChemicalProps and
    ''' FluidTypeBuiltIn; 3 is tableHenry, RENVEVIAChemicalPropsTable and fluidtypePredefined; 4 is
    ''' tableCavitationData and SteamProps. No member holds 9 to 11, and fluidTypeCustom is 12.
    ''' </summary>
    Public Enum FLUIDTYPEEnum
        tableEmpirical = 2
        tableHenry = 3
        tableCavitationData = 4
        user_sp = 0
        aft = 1
        purewater = 5
        processFluidType = 6
        TempDepLiquid = 7
        BlackOilLiquid = 8
        RENVEVIAChemicalProps = 2
        RENVEVIAChemicalPropsTable = 3
        SteamProps = 4
        fluidTypeCustom = 12
        FluidTypeBuiltIn = 2
        fluidtypePredefined = 3
    End Enum

    Public Enum fluidVariablePropertiesEnum
        ''' <summary>
        ''' The variable property levels run 0 to 3. Constant (0) is the value of any field that was
        ''' never assigned.
        ''' </summary>
        fluidVariablePropertiesConstant = 0
        fluidVariablePropertiesVariable = 1
        fluidVariablePropertiesHeatTransfer = 2
        fluidVariablePropertiesHeatTransferMultiFluid = 3
    End Enum

    Public Enum formFlowTypeEnum
        flowtypeCFS = 0
        flowtypelbm_s = 1
    End Enum

    Public Enum FORMNAMESENUM
        formCheckListIDX = 0
    End Enum

    Public Enum formPressureTypeEnum
        pressuretypeFeet = 0
        pressuretypePSI = 1
    End Enum

    Public Enum FormulaCurveFitEnum
        cftpolynomial = 0
    End Enum

    Public Enum gendebugEnum
        gendebugNone = 0
        gendebugStatup = 1
        gendebugFileRedirect = 2
        gendebugCPLoad = 3
        gendebugModelRun = 4
        gendebugInterCancel = 5
        gendebugSpecWinClose = 6
    End Enum

    Public Enum GeneralSearchParameterEnum
        SearchParamSpeed = 0
        SearchParamDesignFlow = 1
        SearchParamDesignHead = 2
        SearchParamImpeller = 3
        SearchParamOpControl = 4
    End Enum

    Public Enum GraphPlotTypeEnum
        graphPlotTypeProfile = 0
        graphPlotTypeGradeline = 1
    End Enum

    ' A profile parameter is its place in PipeProfileParameters (GraphDataForm.LoadInternalPipeSolutionParameters).
    Public Enum GraphProfileEnum
        GraphProfileEGL = 0
        GraphProfileElevation = 1
        GraphProfileFrictionFactor = 2
        GraphProfileHGL = 3
        GraphProfileMassFlowrate = 4
        GraphProfilePressureStagnation = 5
        GraphProfilePressureStatic = 6
        GraphProfileResidenceTime = 7
        GraphProfileReynoldsNumber = 8
        GraphProfileTemperature = 9
        GraphProfileVelocity = 10
        GraphProfileVolumetricFlowrate = 11
        ''' <summary>
        ''' Values 0 to 11 follow the alphabetical order of the names from EGL to
        ''' VolumetricFlowrate; the two wall temperatures are added after them at 12 and 13. A new
        ''' profile parameter needs a value equal to its place in PipeProfileParameters.
        ''' </summary>
        GraphProfileTemperatureWall = 12
        GraphProfileTemperatureOuterSurf = 13
    End Enum

    Public Enum gridsizeEnum
        gridOn = 0
        gridSmall = 1
    End Enum

    Public Enum gscAccessEnum
        ''' <summary>
        ''' Like pfaAccessEnum, this runs Unavailable 0, Ignore 1, Use 2.
        ''' </summary>
        gscAccessUnavailable = 0
        gscAccessIgnore = 1
        gscAccessUse = 2
    End Enum

    Public Enum HEATTransferMethodEnum
        ''' <summary>
        ''' HEATTransferMethodEnum and HeatTransferModelEnum pair value for value: 0 adiabatic, 1
        ''' none or isothermal, 2 convection, 3 constant flux, 4 constant rate, 5 convection with
        ''' flux. A value from one enum therefore compares equal to the matching name in the other.
        ''' </summary>
        heatMethodNone = 1
        heatMethodAdiabatic = 0
        heatMethodConstantFlux = 3
        heatMethodConstantRate = 4
        heatMethodConvection = 2
        heatMethodConvectionFlux = 5
    End Enum

    Public Enum HeatTransferModelEnum
        heatTransferIsothermal = 1
        heatTransferAdiabatic = 0
        heatTransferHeatFluxInput = 3
        heatTransferHeatRateInput = 4
        heatTransferConvective = 2
        heatTransferConvectiveAndFluxInput = 5
    End Enum

    Public Enum hexsumOutputEnum
        hexsumName = 8
        hexsumThermalInNumberAndName = 16
        hexsumModel = 18
    End Enum

    Public Enum HxPipeLoss
        LumpedK = 0
    End Enum

    Public Enum IconSizeEnum
        x200 = 0
        x150 = 1
        x100 = 2
        x75 = 3
        x50 = 4
        x25 = 5
    End Enum

    Public Enum ImpellerVariationTypeEnum
        ''' <summary>
        ''' Each number has two names: 0 IMPELLER_VARY_NONE and impellernone, 1
        ''' IMPELLER_VARY_BYRATIO and impellertrim, 2 IMPELLER_VARY_BYSIZE and impellervariabledia.
        ''' </summary>
        IMPELLER_VARY_NONE = 0
        impellernone = 0
        IMPELLER_VARY_BYRATIO = 1
        impellertrim = 1
        IMPELLER_VARY_BYSIZE = 2
        impellervariabledia = 2
    End Enum

    Public Enum InitialPressureTypeEnum
        iptHead = 0
        iptPressure = 1
    End Enum

    Public Enum IonParamID
        ScalingFactor = 0
        ScaledHDmeter = 1
    End Enum

    Public Enum JctActionFailureStates
        FullyOpen = 0
    End Enum

    Public Enum JctComplexityLevels
        COMPLEX = 0
    End Enum

    Public Enum JctDetailTypeEnum
        JctDetailNone = 0
    End Enum

    Public Enum JctEnum
        ''' <summary>
        ''' jctThreeWayValve is defined from JunctionTypeEnum.THREEWAY_VALVE, so it is 27.
        ''' </summary>
        jctThreeWayValve = JunctionTypeEnum.THREEWAY_VALVE
    End Enum

    Public Enum JctFlowKnowPositionEnum
        jhead = 0
    End Enum

    Public Enum JctHeatExchSpecialConditionEnum
        [Constant] = 2
    End Enum

    Public Enum JctLossTypes
        ''' <summary>
        ''' NOLOSS is -1, below CV (0). A loss type field that was never assigned therefore reads as
        ''' CV, not NOLOSS. KV is 7.
        ''' </summary>
        NOLOSS = -1
        CV = 0
        KV = 7
        FRACTION_LOSS_COEFF = 1
    End Enum

    Public Enum JctNumbers
        [NONE] = 0
    End Enum

    Public Enum JctSizingLevels
        ''' <summary>
        ''' The sizing levels are 5, 3 and 2, declared from highest to lowest; no member holds 0, 1
        ''' or 4.
        ''' </summary>
        SIZED_LEVEL = 5
        SIZE_IN_MERLIN = 3
        REPORT_COST_NO_SIZING = 2
    End Enum

    Public Enum JctStagnationStates
        Stagnation = 0
    End Enum

    Public Enum jctstatusEnum
        ''' <summary>
        ''' The junction statuses are open 0, closed 1, inadequate 2 and blocked closed 3.
        ''' </summary>
        jctstatusOpen = 0
        jctstatusClosed = 1
        jctstatusInadequate = 2
        jctstatusBlockedClosed = 3
    End Enum

    Public Enum JctTableStates
        NODATA = 0
    End Enum

    Public Enum JctTransientConditions
        [NONE] = 0
        IGNORE_TRANSIENT = 1
    End Enum

    Public Enum JctTransientStates
        RELATIVE_DATA = 0
    End Enum

    Public Enum JctTypeParams
        ''' <summary>
        ''' The type parameters run 0 to 22 with no gaps, 23 in all, so a 23-slot array indexed by
        ''' them has one slot per parameter.
        ''' </summary>
        VALVETYPE = 0
        CONTROLVALUE = 1
        ALWAYSCONTROL = 2
        FAILURETYPE = 3
        LOSSTYPE = 4
        OPEN_DATA_EXISTS = 5
        STAGNATION = 6
        ID = 7
        FIRSTTRANSIENT = 8
        SECONDTRANSIENT = 9
        THIRDTRANSIENT = 10
        SS_DATA_VARIES = 11
        PCT_DEPENDENT = 12
        PCT_ALWAYS_DEPENDENT = 13
        TRANSIENT_EXCEPTION = 14
        REPEAT_TRANSIENT = 15
        ABSOLUTE_TIME = 16
        FIRST_EVENT = 17
        SECOND_EVENT = 18
        OPTIMIZEFLAG = 19
        VALVELIST = 20
        CONSTRAINT_NAME = 21
        SPECIAL_CONDITION = 22
    End Enum

    Public Enum JCTValveLossTypeEnum
        vltK_CV = 0
    End Enum

    Public Enum JctValveTypes
        ''' <summary>
        ''' The valve types are PRV 0, PSV 1, FCV 2 and PDCV 3.
        ''' </summary>
        PRV = 0
        PSV = 1
        FCV = 2
        PDCV = 3
    End Enum

    Public Enum jctypeEnum
        jctypeTeeBranch = 7
    End Enum

    Public Enum JuncSpecialConditionEnum
        JuncFCV_FullyOpen = 2
        JuncPRV_FullyClosed = 1
    End Enum

    Public Enum Junction_Types
        ''' <summary>
        ''' Jct_Tank is defined from JunctionTypeEnum.TANK, so it is 2.
        ''' </summary>
        Jct_Tank = JunctionTypeEnum.TANK
    End Enum

    Public Enum JunctionEnum
        ''' <summary>
        ''' Most members carry JunctionTypeEnum numbers (jpump 17, jbranch 1, jvalve 8, jorifice
        ''' 12). jleak shares 9 with jcontrolvalve, and Turbine is 0 here while
        ''' JunctionTypeEnum.TURBINE is 29.
        ''' </summary>
        Turbine = 0
        jpump = 17
        jbranch = 1
        jcontrolvalve = 9
        jflowknown = 3
        jgencomp = 20
        jheatexch = 15
        jorifice = 12
        jspray = 16
        jleak = 9
        jvalve = 8
    End Enum

    Public Enum JunctionOptimizeEnum
        optNone = 0
        optConvertPCTOpenToPert = 1
        optSolveForSums = 2
    End Enum

    Public Enum JunctionOutputTabTagEnum
        LOSS = 0
        composition = 1
        dbsource = 2
        junctiontransient = 3
        constraints = 4
    End Enum

    Public Enum JunctionOutputTypes
        SPECIAL_COND = 0
    End Enum

    Public Enum JunctionSpecialConditionEnum
        SPECIALCONDITION_PASSTHROUGH = 2
    End Enum

    Public Enum JunctionType
        ''' <summary>
        ''' These are the JunctionTypeEnum numbers for the gate valve (8), relief valve (21), check
        ''' valve (10), control valve (9) and three-way valve (27).
        ''' </summary>
        JctGateValve = 8
        JctRV = 21
        JctCV = 10
        JctPCV = 9
        JctThreeWayValve = 27
    End Enum

    ''' <summary>
    ''' The junction kinds by the numbers CJctCommon.InitializeJctType creates them with, which the
    ''' solver and the model file use too; COMPDATA.JunctionTypeText gives 22, 23, 24, 26 and 29.
    ''' </summary>
    Public Enum JunctionTypeEnum
        ''' <summary>
        ''' The per-type junction lists in GlobalMod.ModelObjects cover 1 to 21, 25 (WEIR) and 27
        ''' (THREE_WAY_VALVE), 23 lists in all. No per-type list exists for 22, 23, 24, 26, 28 or
        ''' anything above.
        ''' </summary>
        NotUsed = 0
        PSIMJunction = 1
        ''' <summary>
        ''' Many kinds have two names for one number (BRANCH and PSIMJunction 1, RESERVOIR and TANK
        ''' 2, TEE_WYE and TEE_AND_WYE 7, and so on). Comparing against either name of a pair
        ''' matches the same stored value.
        ''' </summary>
        BRANCH = 1
        RESERVOIR = 2
        TANK = 2
        FLOW_KNOWN = 3
        PRESSURE_KNOWN = 4
        AREA_CHANGE = 5
        ELBOW = 6
        TEE_WYE = 7
        TEE_AND_WYE = 7
        VALVE = 8
        VALVEJUNCTION = 8
        CONTROL_VALVE = 9
        ControlValve = 9
        CHECK_VALVE = 10
        DEAD_END = 11
        ORIFICE = 12
        SCREEN = 13
        SCREEN_LOSS = 13
        VENTURI = 14
        HEAT_EXCHANGER = 15
        HEAT_EXCH = 15
        HXSJunction = 3
        SPRAY = 16
        Pump = 17
        JET_PUMP = 18
        VOLUME_BALANCE = 19
        GENERAL_COMPONENT = 20
        GENCOMP = 20
        RELIEF_VALVE = 21
        GAS_ACCUMULATOR = 22
        LIQUID_ACCUMULATOR = 23
        SURGE_TANK = 24
        WEIR = 25
        SEPARATOR_JCT = 26
        THREE_WAY_VALVE = 27
        THREEWAY_VALVE = 27
        VACUUM_BREAKER_VALVE = 28
        VACUUM_VALVE = 28
        TURBINE = 29
        ''' <summary>
        ''' PSCADValve1 to OneWayFlowControlJct continue the numbering from 30 to 53 past TURBINE
        ''' (29), with no gaps.
        ''' </summary>
        PSCADValve1 = 30
        PSCADValve2 = 31
        ClosurePointJct = 32
        ControlValveJct = 33
        ActuatorJct = 34
        CheckValveJct = 35
        SurgeTankJct = 36
        PressureControlJct = 37
        PumpJct = 38
        TankJct = 39
        InsertedValveJct = 40
        SurgeAnticipatorJct = 41
        BackFlowPreverterJct = 42
        ReliefValveJct = 43
        FlowControlJct = 44
        LevelControlValveJct = 45
        VacuumBreakerJct = 46
        IsolationValveJct = 47
        AirValveJct = 48
        FillDrainJct = 49
        BypassVesselJct = 50
        AirVesselJct = 51
        PilotControlValveJct = 52
        OneWayFlowControlJct = 53
    End Enum

    Public Enum KCorrectForNonnewtonianMethodEnum
        KCorrectForNonnewtonianNone = 2
        KCorrectForNonnewtonianK1 = 1
    End Enum

    Public Enum KCorrectMethodsEnum
        No_Correction = 2
        adjusted_turbulent_k = 1
        constant_ratio = 0
    End Enum

    Public Enum KnownParameters
        KnownLiquidProperties = 0
        KnownLiquidAndSurfacePressure = 2
        KnownLiquidElevation = 1
    End Enum

    Public Enum labelLocationEnum
        ''' <summary>
        ''' The label positions go clockwise from above, so (n + 1) Mod 8 gives the next position.
        ''' For labelLeft (6) that is 7, labelAboveLeft, and for 7 it wraps to 0, labelAbove.
        ''' </summary>
        labelAbove = 0
        labelAboveRight = 1
        labelRight = 2
        labelBelowRight = 3
        labelBelow = 4
        labelBelowLeft = 5
        labelLeft = 6
        labelAboveLeft = 7
    End Enum

    Public Enum LangGroupEnum
        ''' <summary>
        ''' The language groups run 0 to 18 with no gaps, 19 in all.
        ''' </summary>
        langgroupEVENT_MESSAGES = 0
        langgroupGENERAL = 1
        langgroupGRAPH_INFO = 2
        langgroupMENUS = 3
        langgroupSOLUTION_INFO = 4
        langgroupJCT_TYPE = 5
        langgroupSYSTEM_PROPERTIES = 6
        langgroupOPTIMIZATION = 7
        langgroupCOST_INFO = 8
        langgroupSPECIAL_VALVE_INFO = 9
        langgroupHEX_INFO = 10
        langgroupJCT_STATUS = 11
        langgroupPIPE_SPECS = 12
        langgroupSYSTEM_CHECKS = 13
        langgroupPUMP_INFO = 14
        langgroupOVERALL_VALUES = 15
        langgroupTANK_INFO = 16
        langgroupVALVE_INFO = 17
        langgroupCONSTRAINTS = 18
    End Enum

    Public Enum Language
        English = 0
    End Enum

    Public Enum LegConditionTypeEnum
        leg_STD = 0
    End Enum

    Public Enum LiqLevelEnum
        ''' <summary>
        ''' The liquid level choices are initial 0, hydrostatic 1 and all 2.
        ''' </summary>
        LiqLevelInitial = 0
        LiqLevelHydro = 1
        LiqLevelAll = 2
    End Enum

    Public Enum LiquidSurfaceTypeEnum
        AbsoluteElevation = 0
        HeightFromBottom = 1
    End Enum

    Public Enum lossModelEnum
        ''' <summary>
        ''' The loss models run 0 to 6 with no gaps. lossModelKVariable is 0, the value of any new
        ''' field.
        ''' </summary>
        lossModelKVariable = 0
        lossModelPolynomial = 1
        lossModelCraneSmthBend = 2
        lossModelKvsDdivfT = 3
        lossModelKvsD = 4
        lossModelKdivfT = 5
        lossModelKConstant = 6
    End Enum

    ' The callers that pass numbers give a bound a value may equal with 0 and one it must pass with
    ' 1 (an open percentage 0, 0, 100, 0 takes 0 to 100; a density 0, 1 must be above 0), and no
    ' maximum with 2: valueCheckGE and valueCheckNone stand for the same checks.
    Public Enum magnitudeValueTypeEnum
        ''' <summary>
        ''' Besides the two aliases, values 3 to 5 set other comparisons, 6 is unused, and
        ''' MV_NotSpecified (7) and magnitudeOneDecNonblank (8) come after.
        ''' </summary>
        magnitudeGreaterThanOrEqualTo = 0
        magnitudeGreaterThan = 1
        valueCheckGE = 1
        valueCheckNone = 2
        valueGreaterThanOrEqualto = 3
        valueLessThan = 4
        valueLessThanOrEqualTo = 5
        MV_NotSpecified = 7
        magnitudeOneDecNonblank = 8
    End Enum

    Public Enum MainFormEnum
        WATHHTransient = 0
        WATHHVisual = 1
    End Enum

    Public Enum MaxMinEnum
        MaxFlag = 0
        MinFlag = 1
    End Enum

    Public Enum MeasureSystem
        EnglishSystem = 0
    End Enum

    Public Enum modelCondEnum
        jctstatusRuptured = 0
        jctstatusConstantDischargePressureValve = 1
        ''' <summary>
        ''' The jctstatusClosed and jctstatusInadequate names here are 2 and 3, while in
        ''' jctstatusEnum the same names are 1 and 2. A value has to be read with the enum it was
        ''' stored under.
        ''' </summary>
        jctstatusClosed = 2
        jctstatusInadequate = 3
    End Enum

    Public Enum ModelObjectType
        Tank = 2
        PressureKnownNode = 4
        Pump = 17
        ControlValve = 9
    End Enum

    Public Enum ModelStatusEnum
        ''' <summary>
        ''' ModelStatusPlus and modelstatusOPEN are both 0, and no member holds 2. JctSolved (11) is
        ''' the highest value, and ComponentStatusEnum goes on from 12; a new status added here
        ''' above 11 would have the same number as DeadEnd.
        ''' </summary>
        ModelStatusPlus = 0
        ModelStatusMinus = 1
        modelstatusOPEN = 0
        modelstatusINVALID = 3
        modelstatusCLOSED = 4
        PRVCloseJct = 5
        GPVCloseJct = 6
        JctCloseJct = 7
        JctGPVCloseJct = 8
        ClosedJct = 9
        JctClosedByJctName = 10
        JctSolved = 11
    End Enum

    Public Enum modelType
        SAFE = 0
        tResevoir = 1
        tTransient = 2
    End Enum

    Public Enum modelTypeEnum
        jcttypePRESSURYSAFETYVALVE = 9
        jcttypePUMP = 17
        Enum_Model_Fathom_4 = 2
    End Enum

    Public Enum ModuleEnum
        ''' <summary>
        ''' The modules are numbered 1 to 6 in the order GSC, XTS, SSL, PFA, APS, ANS, and
        ''' ModuleNone is 0.
        ''' </summary>
        ModuleNone = 0
        ModuleGSC = 1
        ModuleXTS = 2
        ModuleSSL = 3
        ModulePFA = 4
        ModuleAPS = 5
        ModuleANS = 6
    End Enum

    Public Enum MultiScenDisplayEnum
        MultiScenDisplayAlongOneRow = 0
    End Enum

    Public Enum MultiScenErrorEnum
        multiscenerrorNone = 0
    End Enum

    Public Enum NameMode
        NodeName = 0
    End Enum

    Public Enum NFPAmodeEnum
        NFPAmodeUnavailable = 0
        NFPAmodeDisable = 1
        NFPAmodeExhaustive = 2
        NFPAmodeQuickEasy = 3
    End Enum

    Public Enum ObjectEnum
        ''' <summary>
        ''' The object kinds run 0 to 7, pipe first and then junction and the summaries.
        ''' </summary>
        objectPipe = 0
        objectJunction = 1
        objectPumpsum = 2
        objectValveSum = 3
        objectHexSum = 4
        objectTanksum = 5
        objectCostsum = 6
        objectSlurry = 7
    End Enum

    Public Enum ObjectType
        ''' <summary>
        ''' The object types run 0 to 9 with no gaps, and each transient form directly follows its
        ''' steady form (eBRANCH 0 and eBRANCH_TRANS 1).
        ''' </summary>
        eBRANCH = 0
        eBRANCH_TRANS = 1
        eJUNCTION = 2
        eJUNCTION_TRANS = 3
        eBRANCH_OPT = 4
        eBRANCH_HT = 5
        eSUMMARY_GRID = 6
        eBRANCH_INTERNAL = 7
        eSLURRY = 8
        eSLURRY_TRANS = 9
    End Enum

    Public Enum objJunction
        ''' <summary>
        ''' These are the JunctionTypeEnum numbers for the three-way valve (27), control valve (9)
        ''' and valve (8).
        ''' </summary>
        jcttypethreewayvalve = 27
        JctTypeControlValve = 9
        JctTypeValve = 8
    End Enum

    Public Enum ObjSelectEnum
        ObjSelectWorkspaceSelected = 0
        ObjSelectAll = 1
        ObjSelectWorkspaceVisible = 2
        ObjSelectVisualReportVisible = 3
        ObjSelectCost = 4
        ObjSelectKbase = 5
        ObjSelectKbaseRange = 6
        ObjSelectSPDrawing = 7
        ObjSelectGroup = 8
    End Enum

    Public Enum ObjTypeEnum
        objTypeTank = 2
    End Enum

    ' The pipe type code of the tag and scenario records (COMPDATA.objtypesEnum.objtypePipe).
    Public Enum Objtypes
        Pipe = 2
    End Enum

    Public Enum OPGroupEnum
        OPNotset = 0
        OPCosts = 10
        OPNoChartSupport = 2
    End Enum

    Public Enum OptCtrlEnum
        DOT_Method = 0
    End Enum

    Public Enum OptimizationCostOptions
        OptCostOptCostAllWithCost = 2
    End Enum

    Public Enum OptimizationLevelEnum
        CostFunction = 2
    End Enum

    Public Enum OptimizationNeeded
        optimizationDiscrete = 0
    End Enum

    Public Enum OptimizationOptimizationLevelEnum
        Calculate_Costs_Only = 0
    End Enum

    Public Enum OptimizationStatusEnum
        Solving = 0
    End Enum

    Public Enum OptimizeLevelEnum
        OptimizeLevelFiniteDifferenceGradients = 0
        opt_Sizing = 1
    End Enum

    ''' <summary>
    ''' The levels are declared out of numeric order. IsAutomatedSizingUsedAny counts any level of 3
    ''' or more, so optlevelOptimized (3) and optlevelDiscrete (5) count, while optlevelNone (0),
    ''' optlevelDependentDesignCase (1) and optlevelCostReportOnly (2) do not.
    ''' </summary>
    Public Enum optlevelEnum
        optlevelNone = 0
        optlevelCostReportOnly = 2
        optlevelDependentDesignCase = 1
        optlevelDiscrete = 5
        optlevelOptimized = 3
    End Enum

    Public Enum optobjCostTypeEnum
        ''' <summary>
        ''' The cost types run 0 to 8 with no gaps, 9 in all.
        ''' </summary>
        optobjCostTypeOperation = 0
        optobjCostTypeMaterial = 1
        optobjCostTypeInstallation = 2
        optobjCostTypeMaintenance = 3
        optobjCostTypeFlowVolume = 4
        optobjCostTypeInnerSurface = 5
        optobjCostTypePipeWeight = 6
        optobjCostTypePipeFluidWeight = 7
        optobjCostTypeDowntime = 8
    End Enum

    Public Enum optobjModelStatusEnum
        optobjModelStatusDefined = 0
    End Enum

    Public Enum optobjOptimizeFlagEnum
        optobjFixedIndependent = 0
        optobjFixedDependent = 1
        optobjAdverseSizeFixedLen = 2
        optobjMinCostConstrained = 3
        optobjNonlinearFixedDependent = 4
        optobjNonlinearFixedLength = 5
    End Enum

    Public Enum optobjShowJctOnWorkspaceEnum
        optobjShowJctOnWorkspace = 0
    End Enum

    Public Enum optOptimizeVariableEnum
        optOptimizeVariableNone = 0
    End Enum

    Public Enum optPropertyModel
        ''' <summary>
        ''' The property models are declared out of order but cover 0 to 7, and modConst is 0.
        ''' </summary>
        modConst = 0
        modFiber1 = 5
        modFiber2 = 6
        modFiber3 = 7
        modPulp = 1
        modPulpBH = 2
        modPowerLaw = 3
        modSherwood = 4
    End Enum

    Public Enum optstTypeEnum
        optstDualCyclic = 2
        optstTime = 0
        optstSingle = 1
        optstDualSequential = 3
    End Enum

    Public Enum OutputGroupEnum
        ''' <summary>
        ''' The output groups run 0 to 11 with no gaps, and outputgroupOther is last.
        ''' </summary>
        outputgroupPressure = 0
        outputgroupFlow = 1
        outputgroupTemperature = 2
        outputgroupEnthalpy = 3
        outputgroupDensity = 4
        outputgroupEntropy = 5
        outputgroupTransport = 6
        outputgroupFluid = 7
        outputgroupGeometry = 8
        outputgroupThermal = 9
        outputgroupSizing = 10
        outputgroupOther = 11
    End Enum

    Public Enum ParameterEnum
        ''' <summary>
        ''' Time is 24 under both names, the same number as ptSeconds, the slot for time units in
        ''' ParameterData.PreferredUnits.
        ''' </summary>
        parameterTime = 24
        Time = 24
    End Enum

    Public Enum ParameterID
        piSlurryFlowDevelopmentLength = 0
        piPipeFlowDevelopmentLength = 1
    End Enum

    ' Slots of ParameterData.PreferredUnits (as COMPDATA.GetPreferredFlowUnits and
    ' GetPreferredPressureUnits read them).
    Public Enum ParameterUnitsEnum
        ''' <summary>
        ''' units_FlowRate (4) and units_MassFlowRate (5) are the same numbers as
        ''' EnumPreferredUnitsIndex.jctFlow and JctMassFlow.
        ''' </summary>
        units_FlowRate = 4
        units_MassFlowRate = 5
        units_Head = 0
        units_Pressure = 6
    End Enum

    Public Enum ParamSubTypeEnum
        SubTypeFlowVolume = 2
        SubTypeArea = 1
        SubTypeMass = 28
    End Enum

    Public Enum paramValEnum
        ''' <summary>
        ''' The value kinds run 0 to 8 with no gaps, and paramValMax is 0.
        ''' </summary>
        paramValMax = 0
        paramValMin = 1
        paramValDesignAlertMax = 2
        paramValDesignAlertMin = 3
        paramValSteadyState = 4
        paramValAnimateOutfile = 5
        paramValAnimateSolver = 6
        paramValMaxMin = 7
        paramValTime = 8
    End Enum

    Public Enum paramValGradelineEnum
        [None] = 0
        ''' <summary>
        ''' EGL runs 1 to 5 and HGL 7 to 11 in the same suffix order, with Elevation at 6 between
        ''' them, so an HGL value is its EGL twin plus 6 (EGLMax 3 gives HGLMax 9). The design alert
        ''' values follow at 12 to 15.
        ''' </summary>
        EGLAnimateOutfile = 1
        EGLAnimateSolver = 2
        EGLMax = 3
        EGLMin = 4
        EGLSteadyState = 5
        Elevation = 6
        HGLAnimateOutfile = 7
        HGLAnimateSolver = 8
        HGLMax = 9
        HGLMin = 10
        HGLSteadyState = 11
        EGLDesignAlertMax = 12
        EGLDesignAlertMin = 13
        HGLDesignAlertMax = 14
        HGLDesignAlertMin = 15
    End Enum

    Public Enum pfaAccessEnum
        pfaAccessUnavailable = 0
        pfaAccessIgnore = 1
        pfaAccessUse = 2
    End Enum

    Public Enum pflowTypeEnum
        fmassflowrate = 1
    End Enum

    Public Enum Pipe_Roughness_Type
        ''' <summary>
        ''' The roughness types are declared out of order but cover 0 to 10.
        ''' Pipe_XX_Absolute_Roughness is 10, the last.
        ''' </summary>
        Pipe_XX_Roughness = 0
        Pipe_XX_Absolute_Roughness = 10
        Pipe_XX_Relative = 1
        Pipe_XX_Smooth = 2
        Pipe_XX_Chezy_Coeff = 3
        Pipe_XX_User_Friction = 4
        Pipe_XX_Frictionless = 7
        Pipe_XX_Material = 5
        Pipe_XX_CIP_Formula = 6
        Pipe_XX_Roughness_Coeff = 8
        Pipe_XX_Panhandle_A = 9
    End Enum

    Public Enum Pipe_Status
        ''' <summary>
        ''' pipeOK is 0, so a new status field reads as OK. The closed and failed states run 1 to 5,
        ''' and pipeINDETERMINE is 6.
        ''' </summary>
        pipeOK = 0
        pipeUserCLOSED = 1
        pipeControlCLOSED = 2
        pipeLogicCLOSED = 3
        pipeFailedCLOSED = 4
        pipeFailedOPEN = 5
        pipeINDETERMINE = 6
    End Enum

    Public Enum PipeCalcDes
        NONODEMODE = 2
        DESMODE = 0
    End Enum

    Public Enum PipeGeomEnum
        CIRCPipe = 0
    End Enum

    Public Enum PipeGeometryEnum
        DuctGeometryRectangularBox = 4
        PipeGeometryRectangular = 4
    End Enum

    Public Enum PipeGeometryType
        Duct = 4
    End Enum

    ' The pipe output parameter numbers (PipeOutputParams) of the text-only columns.
    Public Enum PipeInputType
        userCorrFactor = 0
        pipeRoughness = 105
        pipeHeatTransferModel = 108
        pipeFluidName = 109
        pipeJctLabels = 110
        pipeMaterial = 111
        pipeSize = 112
        pipeMaterialType = 113
        pipeName = 114
        pipeModelStatus = 115
    End Enum

    Public Enum pipeIntConvectionEnum
        pipeIntConvectionDittusBoelter = 0
        pipeIntConvectionGnielinski = 1
    End Enum

    Public Enum pipeLocationEnum
        ''' <summary>
        ''' The pipe ends are 1 and 2, so 0 names neither end.
        ''' </summary>
        EndOne = 1
        EndTwo = 2
    End Enum

    Public Enum PipeLossTypeEnum
        CustomLoss = 0
        SharpEdge = 1
        Radiused = 2
        Reentrant = 3
    End Enum

    Public Enum pipeorientationEnum
        pipeorientationHorizontal = 0
        pipeorientationVertical = 1
        pipeorientationAngled = 2
        pipeorientationMixed = 3
    End Enum

    ' Pipe output parameter numbers (PipeOutputParams, 1 to 167). The node labels and PTNF
    ' velocities are not in this program's list, so they take numbers that no parameter has.
    Public Enum PipeOutputParamEnum
        PipeFromNodeLabel = -1
        PipeToNodeLabel = -2
        PTNF_VelX = -3
        PTNF_VelY_At_Outlet = -4
        PTNF_VelZY_At_Outlet = -5
        PTNF_VelYZ_At_Inlet = -6
        PTNF_VelZZ_At_Inlet = -7
        PTNF_VelZZ_At_Outlet = -8
        PipeReynoldsNum = 89
    End Enum

    Public Enum PipeOutputTabTagEnum
        internal = 0
        composition = 1
        constraints = 2
        optoutput = 3
        dbsource = 4
        heat_transfer = 5
        pipetransient = 6
        pipemaxmin = 7
        forcesummary = 8
    End Enum

    Public Enum PipeOutputTypes
        SPECIAL_COND = 0
    End Enum

    Public Enum pipeSpecialConditionSolverEnum
        SolverVoid = 1
        SolverThreeWayValveOpen = 3
        SolverThreeWayValveClosed = 4
    End Enum

    Public Enum PipeStatusEnum
        ''' <summary>
        ''' psComputedFlowPipe is 0, so a pipe counts as computed flow until it is set to 1.
        ''' </summary>
        psFixedFlowPipe = 1
        psComputedFlowPipe = 0
    End Enum

    Public Enum PipeValueTypeEnum
        Q = 0
    End Enum

    Public Enum PopUpConstants
        popupAllData = 0
        popupSelectData = 1
    End Enum

    Public Enum PressureAmbientLocationEnum
        UseElevation = 0
        UsePipeIndex = 1
    End Enum

    Public Enum PressureDerateMethodEnum
        pdSLURRY_ROCHEM = 0
    End Enum

    Public Enum PressureEnum
        NoPressures = 0
    End Enum

    Public Enum PressureJunctionType
        Pump = 17
        CtrlValve = 9
    End Enum

    Public Enum PressureTypeEnum
        ''' <summary>
        ''' Four names share 0 and two share 1. Because PressurePSI and PressureHydraulicHead differ
        ''' from HeadType and PressureType, compare by number rather than by name.
        ''' </summary>
        ptHeadHt = 0
        PressurePSI = 0
        PressureHydraulicHead = 1
        TYPE_HGL = 0
        HeadType = 0
        PressureType = 1
    End Enum

    Public Enum PressureTypeEnum1
        PressureTypeEnumHead = 0
    End Enum

    Public Enum PrimaryWindowEnum
        ''' <summary>
        ''' VISUAL_REPORT_WINDOW and VRESULT_WINDOW both name 5. No member holds 6, and the members
        ''' for 7 to 10 lie outside the 1 to 5 of the five primary windows.
        ''' </summary>
        WORKSPACE_WINDOW = 1
        MODEL_DATA_WINDOW = 2
        OUTPUT_WINDOW = 3
        GRAPH_RESULTS_WINDOW = 4
        VISUAL_REPORT_WINDOW = 5
        VRESULT_WINDOW = 5
        TECHNICAL_RESOURCES_WINDOW = 7
        FLOW_GRAPH_WINDOW = 8
        SCENARIO_MANAGER_WINDOW = 9
        TASK_PROPERTY_WINDOW = 10
    End Enum

    Public Enum ProfilePathTypeIndex
        SinglePath = 0
        MultiplePath = 1
    End Enum

    Public Enum PropertyIndexEnum
        pressure80Index = 0
        pressureDensityIndex = 1
        pressure82Index = 2
        pressure85Index = 3
        pressure88Index = 4
        pressure90Index = 5
        pressure92Index = 6
        pressure93Index = 7
        pressure94Index = 8
        pressure100Index = 9
    End Enum

    Public Enum PropertyStatus
        Undefined = 0
        Any = 1
    End Enum

    Public Enum protectmodeEnum
        protectmodeUSBKey = 1
    End Enum

    Public Enum PRVSimulationEnum
        pfvCloseValvePRV = 0
    End Enum

    Public Enum PSVStatusEnum
        psvCLOSEVALVE = 0
    End Enum

    Public Enum pumpconfigsEnum
        compositeconfig = 0
    End Enum

    ' A pump whose speed is set (ControlTypeEnum.SpeedFixed).
    Public Enum PumpControlTypeEnum
        PumpControlTypeSpeed = ControlTypeEnum.SpeedFixed
    End Enum

    Public Enum PumpControlType
        ctrlNone = 0
        ctrlFlow = 1
        ctrlFlowAndDischargePress = 2
        ctrlDischargePress = 3
        ctrlDischargePressAndFlow = 4
        ctrlSuctionPress = 5
        ctrlSuctionPressAndFlow = 6
    End Enum

    Public Enum PumpPowerTypeEnum
        BHP = 0
    End Enum

    Public Enum PumpSlurryDerateMethodEnum
        UserLosses = 3
    End Enum

    Public Enum pumpsumOutputEnum
        ''' <summary>
        ''' The summary columns are declared out of order but take each number from 1 to 45 once, 45
        ''' members in all.
        ''' </summary>
        pumpsumIdealPower = 16
        pumpsumPumpEff = 19
        pumpsumShaftPower = 17
        pumpsumMotorEff = 20
        pumpsumMotorPower = 18
        pumpsumVFDEff = 21
        pumpsumOverallPower = 7
        pumpsumOverallEff = 5
        pumpsumVolumeFlow = 1
        pumpsumMassFlow = 2
        pumpsumDP = 3
        pumpsumDH = 4
        pumpsumSpeed = 6
        pumpsumBEP = 8
        pumpsumPctBEP = 9
        pumpsumNPSHA = 10
        pumpsumNPSHR = 11
        pumpsumCH = 12
        pumpsumCQ = 13
        pumpsumCE = 14
        pumpsumVolumeFlowAcc = 22
        pumpsumMassFlowAcc = 23
        pumpsumOverallPowerAcc = 24
        pumpsumIdealPowerAcc = 25
        pumpsumShaftPowerAcc = 26
        pumpsumMotorPowerAcc = 27
        pumpsumNPSHMarginAbsolute = 28
        pumpsumEnergyCost = 36
        pumpsumNPSHMarginRatio = 37
        pumpsumRFr = 32
        pumpsumRFq = 33
        pumpsumRFd = 34
        pumpsumRFt = 35
        pumpsumPStaticIn = 42
        pumpsumPStaticOut = 43
        pumpsumPStagIn = 44
        pumpsumPStagOut = 45
        P_ACT_DEL = 38
        P_ACT_DEL_FINAL = 39
        P_PUMPEFF_FINAL = 40
        pumpsumName = 15
        pumpsumNumPumps = 29
        pumpsumImpellerInfo = 30
        pumpsumModel = 31
        pumpsumSteadyCurveType = 41
    End Enum

    Public Enum PumpTransientModelEnum
        NO_MODEL = 0
    End Enum

    Public Enum PumpType
        ''' <summary>
        ''' FixedFlow and PumpTypeFixedVol share 1, and FixedMassFlow and PumpTypeFixedMass share 2.
        ''' The numbers 0 to 5 are the same as the ptCurve to ptAnalPressRatio constants.
        ''' </summary>
        PumpTypeCurve = 0
        FixedFlow = 1
        PumpTypeFixedVol = 1
        FixedMassFlow = 2
        PumpTypeFixedMass = 2
        PumpTypeFixedHead = 3
        PumpTypeFixedPress = 4
        PumpTypeFixedCompRatio = 5
    End Enum

    Public Enum PumpTypeEnum
        ''' <summary>
        ''' Many names repeat numbers: ptnone and PumpTypeCurve are 0, FIXED_FLOW and FlowPump are
        ''' 1, and WaterHammer, FlowSquared, ConstantPressure and ConstantHead reuse 2 to 5. No
        ''' member holds 12 or 13.
        ''' </summary>
        ptnone = 0
        PumpTypeCurve = 0
        PumpTypeVolFlow = 1
        PumpTypeMassFlow = 2
        PumpTypeFixedHeadRise = 3
        PumpTypeFixedPressureRise = 4
        PumpTypeFixedCompressionRatio = 5
        ptConfigurationNumber = 6
        JPPcompconst_PRESSURE_RISE = 7
        JPPcompconst_HEAD_RISE = 8
        JPPcompconst_VOL_FLOW = 9
        JPPcompconst_MASS_FLOW = 10
        JPPcompconst_MANUAL = 11
        FIXED_FLOW = 1
        FIXED_MASS_FLOW = 2
        PumpTypeInterpolated = 14
        PumpTypeFixed = 15
        TabularValues = 16
        ArmaVarCNumbers = 17
        KnownFlowVal = 18
        KnownFlowHT = 19
        CurveFit = 20
        FlowPump = 1
        WaterHammer = 2
        FlowSquared = 3
        ConstantPressure = 4
        ConstantHead = 5
    End Enum

    Public Enum pumptypesEnum
        multiwaypump = 0
    End Enum

    Public Enum refdensityEnum
        ''' <summary>
        ''' The reference density choices run 0 to 3, and LiquidOnlyForHead is 0.
        ''' </summary>
        LiquidOnlyForHead = 0
        UserSpecified = 1
        NoCorrection = 2
        WaterAtSTP = 3
    End Enum

    Public Enum RelativeOrAbsEnum
        ''' <summary>
        ''' Both (2) and AbsAndRel (3) have different numbers, so a test for one does not match the
        ''' other.
        ''' </summary>
        Absolute = 0
        Relative = 1
        Both = 2
        AbsAndRel = 3
    End Enum

    Public Enum RelaxationEnum
        Automatic = 0
    End Enum

    Public Enum RelDirectionEnum
        SE_2 = 0
    End Enum

    Public Enum ReleaseTypeEnum
        ReleaseDemo = 1
    End Enum

    Public Enum ReliefValveFlowEnum
        subsonic = 0
    End Enum

    Public Enum ReliefValveTypeEnum
        ''' <summary>
        ''' rvtCLOSE is 0, so a relief valve type field that was never assigned reads as closed.
        ''' </summary>
        rvtCLOSE = 0
        rvtOPEN = 1
    End Enum

    Public Enum RENVEVIADiagramAlign
        ''' <summary>
        ''' The positions go clockwise from TopCenter (0) to TopLeft (7) and match labelLocationEnum
        ''' value for value; for example Right and labelRight are both 2.
        ''' </summary>
        TopCenter = 0
        TopRight = 1
        Right = 2
        BottomRight = 3
        BottomCenter = 4
        BottomLeft = 5
        Left = 6
        TopLeft = 7
    End Enum

    Public Enum ResultTypeEnum
        ResultTypeSolution = 0
    End Enum

    Public Enum RptJunctionType
        JTypePump = 17
    End Enum

    Public Enum runoutFlowTypeEnum
        runoutFlowTypeVolumetricFlow = 0
    End Enum

    Public Enum scaletableEnum
        scaletablePower = 0
        scaletableCv = 1
    End Enum

    ' The range a select button passes to GraphDataForm.SelectList, as its Select Case reads it.
    Public Enum SelectListRangeEnum
        ''' <summary>
        ''' rangeAll is 0, so a range that was never assigned selects all entries.
        ''' </summary>
        rangeAll = 0
        rangeNone = 1
        rangeInvert = 2
        rangeWorkspace = 3
        rangeSpecial = 4
    End Enum

    Public Enum sepTypeEnum
        ''' <summary>
        ''' Six names share 0 and two share 5. sepCommaOrTab (7) and sepTypeSpaceCommaTab (8) are
        ''' choices of their own, not combinations of other values.
        ''' </summary>
        SepTypeComma = 0
        CommaSeperator = 0
        CommaType = 0
        sepComma = 0
        Comma = 0
        aftSepComma = 0
        septypeBlank = 1
        septypeColon = 2
        septypeBackSlash = 3
        septypeDoubleSpace = 4
        sepTypeTab = 5
        sepTab = 5
        septypeForwardSlash = 6
        sepCommaOrTab = 7
        sepTypeSpaceCommaTab = 8
        sepTypeOld = 9
    End Enum

    Public Enum ShowNameNumberEnum
        ''' <summary>
        ''' ShowNameNumberEnum starts at 1 (number) while ShowNameNumbers starts at 0 (ShowNumber),
        ''' so a value stored under one enum shifts by one when it is read under the other.
        ''' </summary>
        number = 1
        name = 2
        folderandname = 3
    End Enum

    Public Enum ShowNameNumbers
        ShowNumber = 0
        ShowName = 1
        ShowFirstNameLine = 2
        ShowNameAndUserName = 3
    End Enum

    Public Enum SizeVariationEnum
        SizeVariationDiscrete = 0
    End Enum

    Public Enum slrRawDataUsed
        rawDataNotUsed = 0
    End Enum

    Public Enum slrSlurryTypeEnum
        slurrytypeNotSet = 0
        slurrytypeSimple = 1
        slurrytypeAdvanved = 2
    End Enum

    Public Enum slurrycalcEnum
        slurrycalcDetailed = 0
        slurrycalcMinimal = 1
        slurrycalcSimplified = 2
    End Enum

    Public Enum SlurryFlowTypeEnum
        Homogeneous = 0
    End Enum

    Public Enum slurrymodeEnum
        ''' <summary>
        ''' slurrymodeNone is 0, and the slurry modes run 1 to 3.
        ''' </summary>
        slurrymodeNone = 0
        slurrymodeSettling = 1
        slurrymodeJalbelia = 2
        slurrymodeAlcoa = 3
    End Enum

    Public Enum slurrymodulesAccessEnum
        slurrymodulesUnavailable = 0
        slurrymodulesDisable = 1
        slurrymodulesSettling = 2
    End Enum

    Public Enum solidsourceEnum
        solidsourceNone = 0
    End Enum

    Public Enum solidsPropertyEnum
        solidsPropertyVoVs = 0
    End Enum

    Public Enum solverValueTypeEnum
        ''' <summary>
        ''' solverValueTypeAll is 0, so a field that was never assigned selects values for every
        ''' solver.
        ''' </summary>
        solverValueTypeAll = 0
        solverValueTypeGSC = 1
        solverValueTypeXTS = 2
    End Enum

    Public Enum sortEnum
        sortAscending = 0
        sortDescending = 1
    End Enum

    Public Enum SpecCondEnum
        ''' <summary>
        ''' Each number from 1 to 4 has two names (1 statClosed and statOpenAtRV, 2 statClosedAtCV
        ''' and statOpen, 3 statOpenAtCV and statClosedAtTWPrimaryPort, 4 statFailedClosed and
        ''' statClosedAtTWSecondaryPort). The stored number does not tell which of the two names was
        ''' used.
        ''' </summary>
        statClosed = 1
        statOpenAtRV = 1
        statClosedAtCV = 2
        statOpenAtCV = 3
        statFailedClosed = 4
        statOpen = 2
        statClosedAtTWPrimaryPort = 3
        statClosedAtTWSecondaryPort = 4
    End Enum

    Public Enum SPECIALCONDEnum
        Normal = 0
        Disabled = 2
    End Enum

    Public Enum SpecialConditionEnum
        ''' <summary>
        ''' AsSpecified 0, SetClosed 1 and NoConstraint 2 are the same numbers as StatusEnum
        ''' NoFlowStatus, ClosedStatus and ValidStatus.
        ''' </summary>
        AsSpecified = 0
        SetClosed = 1
        NoConstraint = 2
    End Enum

    Public Enum SpecialConnectionEnum
        speccondEndClosed = 0
    End Enum

    Public Enum SpecialOutputType
        specialnotUsed = 0
        specialRatio = 1
        specialSpeedOrDia = 2
    End Enum

    Public Enum specwinUsageEnum
        specwinUsageNormal = 0
        specwinUsageNormalNoJump = 1
        specwinUsageGlobalEdit = 2
        specwinUsageCustomJctReview = 3
        specwinUsageCustomJctEdit = 4
        specwinUsageDataReview = 5
    End Enum

    Public Enum SprayLossModelEnum
        sprayConstantLoss = 0
        sprayKSpecified = 1
        sprayVariableLoss = 2
    End Enum

    Public Enum startEventOperator
        Greater = 0
    End Enum

    Public Enum StartEventParameter
        Time = 0
    End Enum

    Public Enum StartEventTransientSpecialCondition
        [None] = 0
    End Enum

    Public Enum StateEnum
        [Off] = 0
        [On] = 1
    End Enum

    Public Enum StateModelEnum
        ''' <summary>
        ''' The state models run 0 to 6 with no gaps, and StateModelZConstant is 0.
        ''' </summary>
        StateModelZConstant = 0
        StateModelIdealGas = 1
        StateModelTable = 2
        StateModelRedlichKwong = 3
        StateModelThreeParameter = 4
        StateModelSteamTables = 5
        StateModelChempak = 6
    End Enum

    Public Enum StatusEnum
        ''' <summary>
        ''' The valve statuses run 0 to 6, and NoFlowStatus to ValidStatus reuse 0 to 2. So
        ''' statRVCrackedOpenPipeClosed, statRVNoSolution and statFailedClosed compare equal to
        ''' them.
        ''' </summary>
        statRVCrackedOpenPipeClosed = 0
        statRVNoSolution = 1
        statFailedClosed = 2
        statFailedOpen = 3
        statClosed = 4
        statOpen = 5
        statReverseFlow = 6
        ' The model status a junction's special condition gives it (JctChangeEffect), as the solver
        ' reads ModelStatus: 0 open as specified, 1 closed, 2 open without constraint.
        NoFlowStatus = 0
        ClosedStatus = 1
        ValidStatus = 2
    End Enum

    Public Enum SystemPropertiesEnum
        basic = 0
        variable = 1
        heat_transfer = 2
        multiple_fluids = 3
    End Enum

    Public Enum sysUnitsTypeEnum
        Length_Small = 0
        Length_Roughness = 1
        Length = 2
    End Enum

    ' As CJctTank.TankType: 0 an infinite reservoir, 1 an open-top tank, 2 a closed-top tank.
    Public Enum TankTypeEnum
        InfiniteReservoir = 0
        ''' <summary>
        ''' Tank repeats FiniteOpen's 1.
        ''' </summary>
        FiniteOpen = 1
        FiniteClosed = 2
        Tank = 1
        Reservoir = 2
    End Enum

    Public Enum TextDelimEnum
        CRLFDelim = 0
        NullDelim = 1
    End Enum

    Public Enum thermaleffEnum
        [None] = 0
    End Enum

    Public Enum TimeEventParameterTypes
        EventParameterLessThan = 0
    End Enum

    Public Enum TOOLBOXLabelStyleType
        TOOLBOXstyleAbbrev = 0
    End Enum

    Public Enum transFilePipeEnum
        transFilePipeMassFlow = 0
        transFilePipeMassFlowUp = 1
        transFilePipeElevation = 2
    End Enum

    Public Enum TransientDifferenceMethodEnum
        transientDiffMethodAbsolute = 0
    End Enum

    Public Enum TransientEnum
        ''' <summary>
        ''' TransientEnum.None is 0, so a field that was never assigned has no transient, and the
        ''' three transient kinds run 1 to 3.
        ''' </summary>
        [None] = 0
        RotatingElement = 1
        PumpStart = 2
        LoadRejection = 3
    End Enum

    Public Enum transientOptionEnum
        transientOptionUseTime = 0
        ''' <summary>
        ''' transientOptionUseFirstEvent and transientOptionSingleEvent share 1. The options 0 to 3
        ''' follow the same order as the transient timing constants.
        ''' </summary>
        transientOptionUseFirstEvent = 1
        transientOptionSingleEvent = 1
        transientOptionDualEventCyclic = 2
        transientOptionDualEventSequential = 3
    End Enum

    Public Enum transientPercentSteadyEnum
        transientPercentSteady = 0
    End Enum

    Public Enum transientRepeatEnum
        transientRepeatNone = 0
        ''' <summary>
        ''' transientRepeatEnd is -1, below transientRepeatNone (0), which is the value of any field
        ''' that was never assigned.
        ''' </summary>
        transientRepeatEnd = -1
    End Enum

    Public Enum transientSpecCondEnum
        transientSpecCondTransientActive = 0
    End Enum

    Public Enum TransientTimes
        START_TIME = 0
    End Enum

    Public Enum TransientTypeEnum
        TransientTypeSingleEvent = 1
        ''' <summary>
        ''' Both members are 1, so a value of 1 cannot tell single-event from all-events.
        ''' </summary>
        TransientTypeAbsAllEvents = 1
    End Enum

    Public Enum TransObjTypeEnum
        TransObjTypePipe = 0
        TransObjTypePump = 1
        TransObjTypeValve = 2
    End Enum

    Public Enum TRANSPECIALConditionTypeEnum
        speccondNone = 0
        speccondIgnoreXTS = 1
    End Enum

    Public Enum TrinaryType
        ''' <summary>
        ''' True is a Visual Basic keyword, so the member has to be bracketed. Its value is 0, not
        ''' the -1 of the Boolean True under CInt.
        ''' </summary>
        [True] = 0
    End Enum

    Public Enum TypeStatusEnum
        tsTankClosed = 0
    End Enum

    Public Enum unitGroupEnum
        unitLength = 0
    End Enum

    Public Enum UnitsConstant
        unitsPower = 0
    End Enum

    Public Enum UseFlowTypeEnum
        DoNotUseFlowSymbols = 0
    End Enum

    Public Enum ValueCalcType
        valueCalcTypeConstant = 0
    End Enum

    Public Enum ValveClosedTypeEnum
        CLOSED_AS_FULL_OPEN = 0
        CLOSED_AS_NEVER_FAIL = 2
    End Enum

    Public Enum valveLossEnum
        valveK = 0
    End Enum

    Public Enum valveSourceEnum
        ''' <summary>
        ''' valveSourceUser is 0, and the valve data sources run 0 to 3.
        ''' </summary>
        valveSourceUser = 0
        valveSourceDarby3K = 1
        valveSourceEquivLength = 2
        valveSourceHandbook = 3
    End Enum

    Public Enum VaporAndLiquidUserEnum
        ''' <summary>
        ''' The three choices are 0, 2 and 1 as declared. Level and pressure together is 0, the
        ''' value of a field that was never assigned.
        ''' </summary>
        UserInitiallyEnterLiquidLevelAndPressure = 0
        UserInitiallyEnterLiquidLevel = 2
        UserInitiallyEnterPressure = 1
    End Enum

    Public Enum VarConfigEnum
        No = 0
    End Enum

    Public Enum VariablePropertiesEnum
        ''' <summary>
        ''' The variable property cases run 0 to 4 with no gaps, and VarPropsBulk (4) is last.
        ''' </summary>
        vpNoneNodeSpecifiesVp = 0
        vpNeitherNodeSpecifiesVp = 1
        vpNeitherSpecifiesRhoVp = 2
        vpBothNodesSpecifyVp = 3
        VarPropsBulk = 4
    End Enum

    Public Enum VariablePropertiesTypeEnum
        IncompressibleLiquid = 0
    End Enum

    Public Enum VariablePropertyState
        ProjectDefaultAlways = 0
        ProjectDefaultOnly = 1
        AmbientThenDefault = 2
        AmbientThenProject = 3
    End Enum

    Public Enum VariableTypeEnum
        vbTemperature = 0
        vbpressure = 1
        vbquality = 2
    End Enum

    Public Enum VarOfInterestEnum
        ''' <summary>
        ''' Mflow (29) and CFlow (30) are the same numbers as EnumJctVariable.JctVar_MassFlow and
        ''' JctVar_Flow.
        ''' </summary>
        PPressure = 6
        EGLGrade = 9
        HGLGrade = 10
        JHead = 11
        Mflow = 29
        CFlow = 30
    End Enum

    ' The data version a junction type writes (0 is the old layout that carried a component type).
    Public Enum VersionNumbers
        jctTank = 8
    End Enum

    Public Enum verticalselectionType
        vertselAutomatic = 0
    End Enum

    Public Enum viscModelConsts
        ''' <summary>
        ''' viscNewtonian (0), viscPowerLaw (3) and viscBingham (4) match ViscosityModelEnum
        ''' Newtonian_Viscosity_Model, power_law and bingham.
        ''' </summary>
        viscPowerLaw = 3
        viscBingham = 4
        viscNewtonian = 0
        viscWilsonAddieClift = 5
        viscSRC2Layer = 7
    End Enum

    Public Enum ViscosityModelEnum
        ''' <summary>
        ''' Many numbers have two names: 0 [Constant] and Newtonian_Viscosity_Model, 1
        ''' ViscosityModelNonNewtonian and duffy, 2 ViscosityModelFile and brecher_hayashi, 3
        ''' ViscosityModelConstant and power_law, 4 ViscosityModelLogarithmicFit and bingham.
        ''' ViscosityModelConstant (3) is not the same value as [Constant] (0).
        ''' </summary>
        [Constant] = 0
        ViscosityModelNonNewtonian = 1
        ViscosityModelFile = 2
        ViscosityModelConstant = 3
        ViscosityModelLogarithmicFit = 4
        ViscosityModelExponentialFit = 5
        ViscosityModelPowerLawFit = 6
        ViscosityModelPolynomialFit = 7
        ViscosityModelChempak = 8
        bingham_plastic = 9
        duffy = 1
        brecher_hayashi = 2
        power_law = 3
        bingham = 4
        turton_levenspiel = 14
        suspension_slurry = 15
        Newtonian_Viscosity_Model = 0
    End Enum

    Public Enum VolumeTypeEnum
        UseArea = 0
        UseVolume = 1
    End Enum

    Public Enum WorkspaceLockState
        ''' <summary>
        ''' Unlocked is 0, so a lock state field that was never assigned reads as unlocked.
        ''' </summary>
        Locked = 1
        Unlocked = 0
    End Enum

    Public Enum workspaceModeEnum
        ''' <summary>
        ''' workspaceModeNone is 0, and the paste-preparation and pan modes are 1 and 2.
        ''' </summary>
        workspaceModeNone = 0
        workspaceModePrepaste = 1
        workspaceModePan = 2
    End Enum

    Public Enum WrapHeadersEnum
        WrapNO = 0
    End Enum

    Public Enum yesnoEnum
        ''' <summary>
        ''' YesValue and NoValue are the same numbers as the YES and NO constants, 1 and 0.
        ''' </summary>
        YesValue = 1
        NoValue = 0
    End Enum

End Module
