Option Compare Text

Partial Class CJctValve
#Region "Member Variables"
    '************************ CJctValve Member Variables *************************

    'general
    Private mvarExitType As Integer ' ENUM: 0 = Model exit pressures - discharging to atmosphere or vessel, 1 = specified system exit pressure
    Private mvarLossType As Integer ' General/Specialty 1/2; Orifice/ControlValve/Needle/Diaphragm/Ball/Butterfly/Leakage 1-7
    Public PressureType As Integer ' Static or Stagnation
    Public PressureUnits As String
    Public FlowType As Integer ' Volumetric or Mass
    Public FlowUnits As String
    Public MaxGraphX As Single ' Max percent open for chart
    Public CvKvFromTable As Integer ' 1 if Cv/Kv entered as function of %open. 0 if Cv/Kv Graphed (Cv/Kv v user)
    ''' <summary>
    ''' A Single holds about 7 significant digits, which is enough for a percentage value.
    ''' </summary>
    Public PctOpen As Single ' user entered percent open
    ''' <summary>
    ''' An object reference, so it is Nothing until a CRawDataSet is assigned. Members cannot be
    ''' called on it before then.
    ''' </summary>
    Private mvarOpenPctInfo As CRawDataSet ' from CV/Cd/Kv vs % Table

    ' curve fit constants for Cv, Cd, or K
    Public CurveFitType As Integer ' ENUM: user specifed curve fit type
    Public NumCurveFitConsts As Integer ' Number of constants per curve fit type
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until sized. Nothing declared here links its
    ''' length to NumCurveFitConsts.
    ''' </summary>
    Private mvarCurveFitConstant() As Single ' curve fit constant

    ' back pressure data
    Public BackPressureType As Integer ' Back pressure can be Absolute(0), Press Ratio (1), Press Drop (2)
    Public BackPressure As Single ' Back pressure at a valve outlet - can also be pressure ratio and
    Public BackPressureUnits As String ' pressure drop across valve - are all of these alternate back pres
    Public BackTemperature As Single ' Temperature in Red Port downstream Temperature
    Public BackTemperatureUnits As String

    ' Equivalent Length Loss Model
    Public RedPortType As Integer ' 0 or 1 - valve has identical ports, 2 - reducing port
    Public PortDia As Single ' port diameter (idential in/out ports or outlet port of reducing port valve)
    Public InletAngle As Single ' 45 or 90 degrees
    Public OutletAngle As Single ' 45 or 90 degrees
    Public RedPortUnits As String ' units
    Public AngleSame As Boolean ' True = angles are the same (Same for backward compatability)
    Public UseRedPortLoss As Boolean ' True = include add'l reducing port loss (default value) False = don't include
    Private mvarRestrictedArea As Single ' For orifice plate or venturi tube
    Private mvarRestrictedAreaUnits As String
    Private mvarXTUser As Single ' user specified Xt (non-standard)
    Private mvarUserLossValue As Single ' Value stored on disk/memory for lossvalue going into solver.
    'If 2 phase, this is deltaPress of vapor phase alone.
    Private mvarUserLossValue2 As Single ' Second phase user loss value
    Private mvarUserLossValue3 As Single ' Third phase user loss value
    Public Darby3KLossType As Integer ' Darby 3K method used in equiv length loss calc - retro or euro
    Public EquivLengthLossType As Integer ' Loss method during Equivalent Length modelling
    Private mvarBaseAreaType As Integer ' Radio button that sets mvarBaseAreaValue to IDArea or RedArea value
    Private mvarBaseAreaValue As Single ' Base Area for K value calculation - determined from mvarBaseAreaType
    Private mvarBaseAreaUnits As String ' Units of basearea
    Public FD As Single ' Darcy friction Factor
    Public FL As Single ' local valve friction factor
    Private mvarID As Single ' Internal Diameter - used if mvarBaseAreaType = diameter
    Private mvarIDUnits As String ' units of ID
    Public SpecialLossType As Integer ' ENUM: unused special loss type
    Public ValveSource As globalmod.valveSourceEnum ' disk, retrieve, user, or solver value
    Public AddLossID As Integer ' pointer into AddLossTypes for selected additional losses
    Public AddLossIndex As Integer ' pointer into CAddLossTypes global array
    ''' <summary>
    ''' An object reference, so it is Nothing until a CRawDataSet is assigned.
    ''' </summary>
    Private mvarLossMultipliers As CRawDataSet ' Additional Loss Sum for flanges, elbows, etc
    Public GroveFlexflowUsed As Boolean ' User has selected the grove flexflow valve
    ' transient data set 1 = Crack Pressure
    Public PctDependentValues As Integer ' ENUM percent dependent values of CvKv, UserLoss, etc
    Private mvarTransientSpecialCondition As Integer ' ENUM special transient condition (open, close, ramp,and step)
    Public AbsoluteTime As Integer ' ENUM: Absolute vs relative trigger start times

    ' optimization information
    Private mvarOptimizeFlag As Integer ' flag stuff for optimizer
    Private mvarNumConstraints As Integer
    ''' <summary>
    ''' Declared without bounds, so this array is Nothing until sized. Its length is not tied to
    ''' mvarNumConstraints by anything declared here.
    ''' </summary>
    Private mvarConstraintName() As String

    ' cost data
    Public JctCostDBDesc As String

    ' reference densities
    Public RefDensityType As GlobalMod.refdensityEnum
    Public RefDensityUserValue As Single
    Public RefDensityUserUnits As String

    ' non-savable member variables
    Private mvarBaseAreaSqFt As Single ' Sq. ft. computed for solver from any units
    ''' <summary>
    ''' Listed under non-savable, so it is not one of the stored settings. It sits beside
    ''' mvarUserLossValue, which holds the loss value in the units the user entered.
    ''' </summary>
    Private mvarSolverLossValue As Single ' value of mvarUserLossValue in solver units
    Private mvarSolverLossValue2 As Single ' Vapor velocity (solver calculated) loss value
    Private mvarSolverLossValue3 As Single ' third phase not real (solver calculated)

    'Base Class Variables (Private Copies)

    ' base class/object model related
    Public ValveState As Integer ' used in model-arc painting
    Public JctHasPipeValues As Boolean ' corresponding pipe ends at this junction for this component hav
    Public JctHasRestrictedArea As Boolean ' corresponding pipe ends at this junction for this component hav
    Public JctHasConstraints As Boolean ' component has optimization constraints
    Public JctHasEvents As Boolean ' component has event timings
    Public JctHasCostData As Boolean ' component has cost database info
    Public JctSupportsSpecialCondition As Boolean ' can the comp model spclcondition, cv/kv, pctopen vs time
    Public JctSupportsTransientData As Boolean ' can the comp model transient data dependant on sys time
    Public JctSupportsTransientDataInOutfile As Boolean ' can the transient data be stored in the project out file?
    ' True if yes. False if not.
    Public JctSupportsReferencePressure As Boolean ' boolean to set if reference density can be set on this
    Public JctDirectionalType As Boolean ' True = flow direction specified by user
    ' False = flow direction searchable by solver
    Public NumTransientDataTypes As Integer ' Number of additional data sets to hold transient info
    ' (CrackPressure,PctDiam, etc)
    Public NumTransientOutput As Integer ' number of transient outputs
    Public JctTypeName As String ' name of jct type e.g. Basic,Pump,valve,etc
    Public JctTypeVerNum As Integer ' version of This Jct type
    Public ParentJctIndex As Integer ' this is the index of Jct Component that contains the specific Pipe
    Public NumJctTypePipes As Integer ' Number of pipes and properties associated with specific component
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer ' number of items above first separator in component pop-up menu
    Private mvarStoredLossValueUser As Single ' current loss value in user units
    Private mvarStoredElevation As Single ' elevation
    Public TransientExists As Boolean
    Public SteadyCv As Single ' CV for use in solver calcs
    Public SteadyKv As Single ' KV for use in solver calcs
    Public SteadyK As Single ' <cv stuff> for getting additional loss triple from cv calc in duas
    Public LossAreaMultiplier As Single
    Public BackPressureSolver As Single ' in solver units
    Public CrackPressureDPSolver As Single ' in solver units
    Private lossMultDiamUnitFactor As Single
    Private mvarLossMultiplierValue As Single
    Public LastCv As Single
    Public LastKv As Single
    Public StartIndex As Integer

    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single

' properties data structure elements
    Private mvarNumPropDefs As Integer ' number of prop definitions
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until sized. No bound is declared that ties its
    ''' length to mvarNumPropDefs or to mvarPropDefStatus.
    ''' </summary>
    Private mvarPropDefString() As String ' string prompt text
    Private mvarPropDefStatus() As Integer ' status index (e.g. for enumerated types, etc.)

' event handling data structure elements

' multi-dimensional parameter data store elements
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until sized. No bound is declared that ties its
    ''' length to mvarNumMDParameters.
    ''' </summary>
    Private mvarMDParameters() As Integer ' array of parameters supported
    ''' <summary>
    ''' An object reference, so it is Nothing until a CDynArray is assigned.
    ''' </summary>
    Private mvarMDStore As CDynArray ' multi-dimensional data storage array

    'dim the redport type names

    ''' <summary>
    ''' Starts as False when the object is created, and in this class only SetLoadFlagForObj assigns
    ''' it.
    ''' </summary>
    Private LoadFlag As Boolean
#End Region

    ''' <summary>
    ''' Any nonzero integer sets the flag, not just 1: CBool(1), CBool(-1) and CBool(2) all give
    ''' True, and only 0 gives False. The argument is passed ByRef but only read, so the caller's
    ''' variable is left unchanged.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        LoadFlag = CBool(LoadFlagValue)
    End Sub
End Class
