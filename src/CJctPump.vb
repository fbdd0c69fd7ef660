Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class CJctPump

	''' <summary>
	''' Assign through PumpType so that the cached fixed-flow flag and the impeller default are
	''' updated with it.
	''' </summary>
	Private mvarPumpType As Integer
	'Types:
	' 0 = Impeller based pump
	' 1 = dp Vs flow based pump
	' 2 = flow only
	' 3 = dp only
	' 4 = percent design flow/head based pump
	' 5 = design point of head and flow
	
	Private mvarDesignFlowHead As Single 'flow or head value if pumptype is 2 or 3
	
	Private mvarDesignFlowHeadUnits As String
	
	Public SlurryFlowType As Integer 'option on handling of slurry flow to determine the head rise (feet of pumped fluid)
	
	Public Stagnation As Integer 'even if pump specs a pressure type being static, after solving this is set to the proper type based on upstream pipe
	
	Public PressureType As Integer '(option) static=0, stagnation=1
	
	Public PressureUnits As String 'pressure units for the input PressureType,
	'this is converted to internal units after getting all of the data
	
	Public FlowType As Integer 'volumetric=0,mass=1, for the user spec of flow
	
	Public FlowUnits As String 'units for the input FlowType, MassFlowType or VolumeFlowType
	
	Public PowerType As Integer 'power type for input - option on:
	' 1 kilowatts
	' 2 horsepower
	
	Public PowerUnits As String 'units for power - option on:
	' 1 kilowatts
	' 2 horsepower
	
	'Transient thermal application data
	Public SubmergedPump As Integer '(option) whether the pump heat is applied to submerged media (1=yes)
	
	Public SubmergedPumpPressureType As Integer 'type of pressure calc for submerged pump inflows - gauge=1, absolute=2
	
	Public SubmergedPumpPressure As Single 'pressure for submerged inflows (0 to 1000 kPa)
	
	Public SubmergedPumpPressureUnits As String 'current user units for SubmergedPumpPressure
	
	Public SubmergedPumpTemperature As Single 'temperature for submerged inflows (-200 to 1000 C)
	
	Public SubmergedPumpTemperatureUnits As String 'current user units for SubmergedPumpTemperature
	
	'Variable speed pump settings
	' part 1
	Public CurrentConfig As Integer 'config number that pump is using when computing effics, power, etc
	Private mvarNumConfigs As Integer 'number of configs that just differ in active restricted args
	Private mvarPumpConfig() As CPumpConfiguration
	Public Speed As Single 'configs are normalized to 100% (full) speed, this is the speed used
	Public PumpState As Integer 'controlflowrate, denied, etc.
	''' <summary>
	''' The sign and size of this value set mvarImpellerVariationType through the ImpellerData
	''' setter. Assign it through the property so the two stay in step.
	''' </summary>
	Private mvarImpellerData As Single 'if Speed<0 and > -1000 then mvarImpellerData is
	'  assumed to be impeller diameter i.e. variable dia, cube and orifice law
	'if Speed=1001 then mvarImpellerData is assumed to be either
	'  a dimensionless ratio of the given impeller diameter (all shapes applied) to the
	'  largest for the pump shape config or a dimensionless ratio of the given shape factor
	'  to the largest shape factor depending on the shape factor sign why mvarImpellerData>0 or <0
	Public IntegralCheckValve As Boolean ' is it installed or not - false = not installed, true=installed
	
	'Transient properties arrays and variables
	Public PctDependentValues As Integer 'if variable only below is scalar, otherwise if variable
	'(and default) variable speed or dp based - converts speed in the df and
	'PumpSpeed transient properties to a percent of design
	Private mvarTransientSpecialCondition As Integer 'special applications status
	Public AbsoluteTime As Integer 'if variable to indicate absolute time is being used default is false
	Public Periodic As Integer 'if variable to indicate absolute time is being used default is false
	Public ChoppedSine As Integer 'if variable to indicate absolute time is being used default is false
	Public Frequency As Single 'frequency of absolute time period
	Public Amplitude As Single '(1/3) average for periodic (2/3)
	Public AmplitudeUnits As String '(1/3) units for amplitude
	'Table properties
	
	Public CurrentSealDrag As Integer 'current table
	Public NumSealDrags As Integer 'total number of tables
	Private mvarSealDragName() As String
	Private mvarSealDrag() As Single
	Private mvarSealDragUnits() As String
	Public ShaftSize As Single 'default is shaftsize of 2.5 cm
	Public ShaftSizeUnits As String
	Public MaxImpellerDia As Single 'maximum impeller diameter
	Public MinImpellerDia As Single 'minimum impeller diameter
	Public MaxMinImpellerDiaUnits As String 'units for the above
	
	Private mvarControlType As Integer 'flow or pressure control pump?
	Public ControlValue As Single 'control flow or pressure for pump
	Public ControlUnits As String
	Private mvarControlIfExceeded As Integer 'control pump if control value is exceeded?
	Public ControlPressureStagnation As Integer 'static or stagnation for control pressure - default is static
	
	Public RemoteJct As Integer 'remote junction used for pump control
	Public RemoteJctInOut As Integer 'used for pump control
	
	Public ViscosityCorrection As Integer
	
	Public MaxEfficiencyType As Integer 'if true, flow at max rated efficiency is given for a fixed flow or control pump - if false, defaults to
	'slightly greater than minimum flow for control
	
	Public MaxEfficiencyFlow As Single 'flow at max rated efficiency is given for a fixed flow or control pump
	Public MaxEfficiencyFlowUnits As String 'units for above variable
	
	Public ThermalEffType As Integer 'option whether to user polytropic constant or % of adiabatic efficiency for thermal effects
	Public ThermalPercentage As Single 'percentage of adiabatic efficiency if above is set to 2
	
	Public ThermalPercentageUnits As String 'units for above
	
	
	'Slurried pump parameters
	
	Public SlurryDerateMethod As Integer
	Public SlurryDeratePercentFines As Single
	Public SlurryDerateImpellerSize As Single
	Public SlurryDerateImpellerSizeUnits As String
	Public SlurryDerateImpellerLink As Integer
	Public SlurryEffDeratingType As Integer
	Public SlurryEffDeratingValue As Single
	
	'Reference Density settings
	Public RefDensityType As GlobalMod.refdensityEnum

	Public RefDensityUserValue As Single
	Public RefDensityUserUnits As String
	
	'this variable keeps track of an optimized pump by flagging it with a nonzero value
	'indicating to NSS that this pump should be optimized for best hp/flow
	Private mvarOptimizeFlag As Integer '=0 nonoptimized,1=optimized
	
	
	Private mvarPumpListName As String 'Name of generic pump in file GENPUMPS.TXT. Not used for run solution.
	
	Public LinkData As Integer '(option) 1 if this object is linked, 0 if created in this object
	
	Private mvarNumConstraints As Integer 'number of objects that constrain some aspect
	'of the pumping operation
	'*** CUSTOMIZATIONS ***
	'there can be zero to as many custom pumping constraints as desired
	' use objects: junctions, controls etc as a constraint
	' for each constrainting object give it a name, create a table of
	' test and answer points and compute the (head or flow) vs efficiency.
	' The NSS will then use this "pseudo efficiency" to adjust the OutputDesignHead
	' search to find the lowest head, i.e. lowest head will disable pumping
	' reducing the pump to zero flow.
	Private mvarConstraintName() As String
	'objects to constrain net postive suction head, default = upstream pipe elevation
	Private mvarNPSHRefElevation As Single
	Public NPSHRefElevationFt As Single
	'nominal flow and efficiency - used for Multipump and initial estimate of efficiency at fixed flow
	Private mvarNominalEfficiency As Single
	Private mvarNominalEfficiencyUnits As String
	Private mvarNominalEfficiencyDecimal As Single
	Public NominalNPSH As Single 'NPSH at nominal efficiency
	Public NominalNPSHUnits As String
	Public NominalNPSHFeet As Single
	Public JctCostDBDesc As String '*** Going away
	Private mvarMotorEfficiency As CRawDataSet
	
	'Added 12/28/97
	Private mvarVFDEfficiency As CRawDataSet
	
	''' <summary>
	''' Positive means parallel pumps and below -1 means series pumps. -1, 0 and 1 all give one pump
	''' in both NumberParallelPumps and NumberSeriesPumps.
	''' </summary>
	Private mvarNumPumps As Integer 'number of identical parallel pumps or series pumps if negative
	Public CloseVelocity As Single
	Public CloseVelocityUnits As String
	Public DeltaPressureType As Integer
	Public DeltaPressure As Single
	Public DeltaPressureUnits As String
	Public BackwardsRotationAllowed As Boolean
	Public Inertia As Single
	Public InertiaUnits As String
	Public SynchronousSpeed As Single
	'added for inertia calculation 16 Mar 08
	Public InertiaEstimate_RatedSpeed As Single
	Public InertiaEstimate_RatedHead As Single
	Public InertiaEstimate_RatedHeadUnits As String
	Public InertiaEstimate_RatedFlow As Single
	Public InertiaEstimate_RatedFlowUnits As String
	Public InertiaEstimate_RatedEff As Single
	Public InertiaEstimate_RatedEffUnits As String
	Public InertiaEstimate_FluidDensity As Single
	Public InertiaEstimate_FluidDensityUnits As String
	Public InertiaEstimate_UseSystemProperties As Boolean
	Public TransientModel As Integer
	
	''' <summary>
	''' The setter of FourQuadSource does not write this field, so only code inside the class
	''' changes it.
	''' </summary>
	Private mvarFourQuadSource As Integer 'external (0) or internal (1) (auto-generated from pump curves)
	Private mvarNumAngleIncr As Integer
	Public AngleIncr As Single
	Public FourQuadData As CRawDataSet 'Enhanced to include properties with or without providing pump curves
	Public FourQuadDataAngleType As Integer
	Public FourQuadRatedConditions As Integer 'Now, needs to specify quadrants to compute for for default cases. Bitwise enum.
	
	Private mvarNumMDParameters As Integer
	Private mvarMDParameters() As Integer
	Private mvarMDStore As CDynArray 'Store MD profile property in memory for this pump
	Private mvarImpellerVariationType As Integer
	Public IntegralCheckValveClosed As Boolean 'flag indicating whether the pressure is too low (i.e. delta H < 0) and the integral check valve must close the flow
	Public LastSpeed As Single 'used for transient ramp down to last speed reached by pump during steady state (since steady q qcurve does not necessarily pass through origin)
	Public SlurryFlowMultiplier As Single 'used to take into account affect of slurried pump on slope of transient eff vs q curve
	Public SlurryDerateImpellerSizeSolver As Single 'calculated impeller size for slurry derating when a link to another impeller (of either a pump or a valve) is used by the slurry derating type is set to 3
	''' <summary>
	''' These cached flags are what the Is... getters return, unless the parent junction's
	''' SpecialCondition is 2.
	''' </summary>
	Private mvarIsFixedFlowPump As Boolean 'cache the fixed flow pump flag
	Private mvarIsControlFlowPump As Boolean 'cache the fixed flow pump flag
	Private mvarIsControlDischargePressurePump As Boolean 'cache the fixed discharge pressure pump flag
	Private mvarIsControlSuctionPressurePump As Boolean 'cache the fixed suction pressure pump flag
	Private mvarPumpControlPressure As Single 'cached value of PumpControlPressure property
	Private mvarPumpControlFlow As Single 'cached value of PumpControlFlow property
	Private mvarIsPumpControlling As Boolean
	
	Public RatedPumpSpeedRPM As Single
	'Added 5/9/05, fields to store efficiency relevant data. Used to set default ABOR optimization values and any other
	'cases where applicable..
	Private mvarBEP_Flow As Double
	Private mvarMaxEfficiency As Double
	Private mvarBEP_DH As Double
	
	'Added these for the case where we "Get from Input File" variable e.g. PORUpper in NSS models.
	'The Input file is not reloaded (yet).
	'We store these temporarily here, since a full recompilation would be required to reload a file and it would be a heavy
	'handed solution..
	'In NSS Input stage, check Deft if object index < 0, and substitute using the stored values.
	'28 Feb 2008
	Public UserPumpCQ As Single
	Public UserPumpCH As Single
	Public UserPumpCE As Single
	
	'Be sure that these values contain valid values as well, to be compliant with save/reload.
	' 5-Apr-2008
	Public PumpCQ As Single
	Public PumpCH As Single
	Public PumpCE As Single
	Public PumpCH_Flow As Single '
	'Added 31-Jan-2013 to be used in control pump optimization for establishing upper speed.
	
	'Added 5/10/05 for the default optimization PORUpper
	Public PORSourceType As Integer
	Public PORUpper As Single 'Percent of rated at maximum operating pressure
	
	'Added 28 Feb 2008 to be used in control pump optimization for setting minumum speed.
	Public PORLower As Single 'not used??? (reserved for NSS input/output file compatibility)
	Public AORLowFlowFullSpeed As Single
	Public AORLowFlowMinSpeed As Single
	
	Public AORHighFlowFullSpeed As Single
	Public AORHighFlowMinSpeed As Single
	Public AORFlowUnits As String
	
	Public MinPumpSpeed As Single '*** Probably not valid anymore 7/18/03
	Public HeatRateFixed As Single '*** Probably not valid anymore 7/18/03
	
	Public NumImpellersAtRPM As Integer
	Private mvarConfigsAtRPM() As Integer
	Private mvarPumpConfigUnadjusted() As CPumpConfiguration
	Private mvarPumpConfigAdjusted() As CPumpConfiguration
	Private mvarRawDataUnadjusted() As CRawDataSet 'For Orfice/Dimensionless style
	Private mvarRawDataAdjusted() As CRawDataSet 'For Impeller Diameter. Display Only
	'Runtime Transient save values
	Public LastImpellerSize As Single
	Public LastImpellerRatio As Single
	Public LastCH As Single
	Public LastCQ As Single
	Public LastCE As Single
	Public LastRho As Single
	Private LoadFlag As Boolean 'Flag to indicate that we are loading from a file
	Public JctHasPipeValues As Boolean '*** Whether ot not a junction has a pipe immediately upstream and downstream for SS PipeLoadCorrelation usage
	Public JctHasRestrictedArea As Boolean 'Is hydraulically restricted in the solution space
	Public JctHasConstraints As Boolean 'Has one or more constraint variables that are hydraulic grade independent
	Public JctHasEvents As Boolean '*** Whether or not an junction frequently has one or more event(s)
	Public JctHasCostData As Boolean 'has capital and variable costs associated with building this junction
	Public JctSupportsSpecialCondition As Boolean
	Public JctSupportsTransientData As Boolean
	Public JctSupportsTransientDataInOutfile As Boolean 'If above is true, is it saved in the .out file or .wsc. If true
	Public JctSupportsReferencePressure As Boolean
	Public JctDirectionalType As Boolean 'If a junction type has only one specific flow direction in SS or TR - these types include pumps, PRVs, TCVs etc.: dir=true (these type return true), other types dir=false (default - flow in either direction is valid)
	Public NumTransientDataTypes As Integer
	Public NumTransientOutput As Integer  'The total number of transient output vectors used by a
	Public JctTypeName As String 'Holds the mnemonic
	Public JctTypeVerNum As Integer
	Public ParentJctIndex As Integer 'index to the parent junction
	Public NumJctTypePipes As Integer
	Private mvarMaxNumPipes As Integer
	Public NumJctTypePopUpLines As Integer  'How many visible lines for the pop-up annotation
	'Added 11/26/03
	'Temp storage used when loading ABoR file
	Private mvarStoredSpeed As Single
	Private mvarStoredControlValue As Single
	Private mvarStoredDesignFlowHead As Single
	Private mvarStoredImpellerData As Single
	
	'Added 11/30/12: new steadystate variables
	Public TransientExists As Boolean 'Set to true if a transient is currently running (default=false)
	Public SteadySpeed As Single 'The "as-found" speed in steady state simulations
	Public SteadyFlowOnePump As Double 'The steady state flow through one pump of a
	'parallel pump station, the combined flow for the entire pump station
	' is SteadyFlowCombinedPump. For a single pump station, the value for either parameter
	' is identical.
	Public SteadyFlowCombinedPump As Double
	Public SteadyPressureUpstream As Double
	Public SteadyPressureDownstream As Double
	Public SteadyPressureRise As Double 'This is not exactly the difference of the discharge and suction pressures.
	'It is the Head Gain of the pump station (feet of fluid) converted to pressure units.
	Public SubmergedPressureSolver As Double 'The pressure in Kpa of the pump station used for the
	'computation of the "cooling" of the pump due to the heat being transferred to the water
	'by the passive pump(s) in all pump stations.
	Public SubmergedTemperatureSolver As Double 'The temperature in degrees Celcius of the
	'pump station used for the computation of the "cooling" of the pump due to the heat being transferred
	'to the water by the passive pump(s) in all pump stations.
	
	'Transient "solver" variables
	Public CloseFlowrateSolver As Single 'Flowrate at the time the integral check valve is closed by the solver in a pump trip
	Public DeltaPressureSolver As Single 'Delta pressure at the time the integral check valve is closed by the solver in a pump trip
	Public FourQuadOutsideRangeFlag As Boolean 'Indicates whether or not the four quadrant inputs need to be extended beyond the user provided values
	Public FourQuadOutsideRangeTime As Single 'Time at which the four quadrant inputs are first extended below specified input range (-360 to 360 specified degrees) - used to inhibit integration of iterations of step
   Public FourOneQuadBackflowFlag As Boolean
   Public SpeedSolver As Single 'Transient solver speed variable
	Public ImpellerSolver As Single 'Transient solver impeller ratio (or size) variable
	Public LastDP As Single 'Previous timestep delta pressure
	Public LastPower As Single 'Previous timestep Power for by default accumulating an incriment of energy during the step
	Public StartIndex As Integer
	'Variables below are moved from CPointer - 2/20/2008

	Public PumpFlowSolver As Double
	Public DischargePressureSolver As Double
	Public SuctionPressureSolver As Double
	Public PressureRiseSolver As Double
	Public PumpIsControllingTransient As Boolean
	Public OutputVolFlowAcc As Single
	Public OutputMassFlowAcc As Single
	Public OutputOverallPowerAcc As Single
	Public OutputIdealPowerAcc As Single
	Public OutputShaftPowerAcc As Single
	Public OutputMotorPowerAcc As Single
	Public ControlValueSolver As Single
	
	Public ImpellerRatioSolver As Single 'Impeller ratio during this computation
	Public ImpellerSizeSolver As Single 'Impeller disk size during this computation
	
	Private mvarNumPropDefs As Integer
	Private mvarPropDefString() As String
	Private mvarPropDefStatus() As Integer 'plotted, 2=selected for custom display in editor, 4=shown in
	
	Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
		Dim i As Integer
		
		' In EXE mode run-time errors are skipped rather than raised, so a failed lookup falls
		' through to False. ConstraintIndex is changed only on a match.
		If EXE_Mode Then On Error Resume Next
		FindConstraint = False
		For i = 1 To mvarNumConstraints
			' Option Compare Text makes this match case-insensitive, so "P1" and "p1" name the
			' same constraint. The first match in index order wins.
			If mvarConstraintName(i) = ConstraintName Then
				FindConstraint = True
				ConstraintIndex = i
				Exit Function
			End If
		Next i
	End Function
	
	Public Property FourQuadSource() As Integer
		Get
			FourQuadSource = mvarFourQuadSource
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property
	
	Public Property NPSHRefElevation() As Single
		Get
			NPSHRefElevation = mvarNPSHRefElevation
		End Get
		Set(ByVal Value As Single)
			mvarNPSHRefElevation = Value
			' The feet value is refreshed only when a parent junction and its elevation units
			' exist. Otherwise NPSHRefElevationFt keeps its earlier value, so setting the
			' elevation before the parent is assigned leaves the feet value unchanged. If
			' Convert_To_Feet returns 3.2808 for the units, 10 gives about 32.8.
			If ParentJctIndex > 0 Then
				If UnitsExist(JctObj(ParentJctIndex).ElevationUnits) Then
					NPSHRefElevationFt = mvarNPSHRefElevation * Convert_To_Feet(JctObj(ParentJctIndex).ElevationUnits)
				End If
			End If
		End Set
	End Property
	
	Public Property NumAngleIncr() As Integer
		Get
			NumAngleIncr = mvarNumAngleIncr
		End Get
		Set(ByVal Value As Integer)
			mvarNumAngleIncr = Value 'user input for default case
			' The full circle is split evenly: 36 increments give 10 degrees each and 72 give 5.
			' Zero or a negative count leaves AngleIncr at 0 instead of dividing by zero.
			If mvarNumAngleIncr > 0 Then
				AngleIncr = 360 / mvarNumAngleIncr
			Else
				AngleIncr = 0 'to check if we implement incrimental revocery
			End If
		End Set
	End Property
	
	Public Property IsPumpControlling() As Boolean
		Get
			' SpecialCondition 2 on the parent junction overrides the stored flag and reports the
			' pump as not controlling. This getter and the other Is... getters index JctObj with
			' ParentJctIndex unchecked, so the parent must be assigned before they are read.
			If JctObj(ParentJctIndex).SpecialCondition = 2 Then
				IsPumpControlling = False
			Else
				IsPumpControlling = mvarIsPumpControlling
			End If
			
		End Get
		Set(ByVal Value As Boolean)
			mvarIsPumpControlling = Value
		End Set
	End Property
	
	Public Property ControlType() As Integer
		Get
			ControlType = mvarControlType
		End Get
		Set(ByVal Value As Integer)
			' UpdateControlSettings runs after the field is written so that it sees the new value.
			' ControlIfExceeded keeps the same order.
			mvarControlType = Value
			UpdateControlSettings()
		End Set
	End Property
	
	Public ReadOnly Property NumberParallelPumps() As Integer
		Get
			' we outta be using the NumPumps getter - to make sures one
			' toss on to any crap you put into this data member.
			If NumPumps > 1 Then
				NumberParallelPumps = NumPumps
			Else
				NumberParallelPumps = 1
			End If
		End Get
	End Property
	
	Public Property MotorEfficiency() As CRawDataSet
		Get
			MotorEfficiency = mvarMotorEfficiency
		End Get
		Set(ByVal Value As CRawDataSet)
			mvarMotorEfficiency = Value
		End Set
	End Property
	
	Public Property PolytropicConstant() As Single
		Get
			' Shares storage with ThermalPercentage: which meaning applies depends on
			' ThermalEffType, and writing either property overwrites the other.
			PolytropicConstant = ThermalPercentage
		End Get
		Set(ByVal Value As Single)
			ThermalPercentage = Value
		End Set
	End Property
	
	Public Property VFDEfficiency() As CRawDataSet
		Get
			VFDEfficiency = mvarVFDEfficiency
		End Get
		Set(ByVal Value As CRawDataSet)
			mvarVFDEfficiency = Value
		End Set
	End Property
	
	Public ReadOnly Property BEP_Flow() As Single
		Get
			' Non-positive or unset values read as 0. The stored Double is narrowed to Single on
			' return.
			If mvarBEP_Flow > 0 Then
				BEP_Flow = mvarBEP_Flow
			Else
				BEP_Flow = 0
			End If
		End Get
	End Property
	
	Public ReadOnly Property BEP_DH() As Single
		Get
			' Same rule as BEP_Flow: non-positive reads as 0, narrowed to Single.
			If mvarBEP_DH > 0 Then
				BEP_DH = mvarBEP_DH
			Else
				BEP_DH = 0
			End If
		End Get
	End Property
	
	Public ReadOnly Property MaxEfficiency() As Single
		Get
			' Same rule as BEP_Flow: non-positive reads as 0, narrowed to Single.
			If mvarMaxEfficiency > 0 Then
				MaxEfficiency = mvarMaxEfficiency
			Else
				MaxEfficiency = 0
			End If
		End Get
	End Property
	
	Default Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
		Get
			Dim i As Integer
			If EXE_Mode Then On Error Resume Next
			GetConstraintIndexForJunction = 0
			
			For i = 1 To mvarNumConstraints
				' Same case-insensitive, first-match rule as FindConstraint. 0 means not found,
				' since constraint names are kept from index 1 up.
				If mvarConstraintName(i) = ConstraintName Then
					GetConstraintIndexForJunction = i
					Exit Property
				End If
			Next i
		End Get
	End Property
	
    Public ReadOnly Property NumMDParams() As Integer
		Get
			NumMDParams = mvarNumMDParameters
		End Get
    End Property
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
		Get
			If EXE_Mode Then On Error Resume Next
			
			' An index outside 1 to NumMDParams returns 0 instead of raising.
			If Index > 0 And Index <= mvarNumMDParameters Then
				MDParam = mvarMDParameters(Index)
			End If
		End Get
    End Property

    Public ReadOnly Property SealDragName(ByVal Index As Integer) As String
		Get
			If EXE_Mode Then On Error Resume Next
			
			' An index outside 1 to NumSealDrags returns Nothing.
			If Index > 0 And Index <= NumSealDrags Then
				SealDragName = mvarSealDragName(Index)
			End If
		End Get
    End Property
    Public ReadOnly Property SealDrag(ByVal Index As Integer) As String
		Get
			If EXE_Mode Then On Error Resume Next
			
			If Index > 0 And Index <= NumSealDrags Then
				' The drag is stored as Single and handed out as text through ToSTR.
				SealDrag = ToSTR(mvarSealDrag(Index))
			End If
		End Get
    End Property
    Public ReadOnly Property SealDragUnits(ByVal Index As Integer) As String
		Get
			If EXE_Mode Then On Error Resume Next
			
			If Index > 0 And Index <= NumSealDrags Then
				SealDragUnits = mvarSealDragUnits(Index)
			End If
		End Get
	End Property
	
	Public ReadOnly Property NumConfigs() As Integer
		Get
			NumConfigs = mvarNumConfigs
		End Get
	End Property
	
	Public Property ImpellerData() As Single
		Get
			ImpellerData = mvarImpellerData
		End Get
		Set(ByVal Value As Single)
			mvarImpellerData = Value
			'side effect is the setting of the diameter variation type
			Select Case mvarImpellerData
				Case Is >= 1000
					mvarImpellerVariationType = CONSTANT_IMPELLER_CONSTANT_SPEED 'no variation
				Case Is > 0
					mvarImpellerVariationType = IMPELLER_VARIATION_DIA_RATIO 'ratio of diameter
				Case Is < 0
					mvarImpellerVariationType = IMPELLER_VARIATION_SIZE 'impeller diameter
				Case Else
					mvarImpellerVariationType = CONSTANT_IMPELLER_CONSTANT_SPEED
			End Select
		End Set
	End Property
	
	Public Property NumPumps() As Integer
		Get
			' used for># parralel pumps and # connected in series, -># series pumps
			NumPumps = mvarNumPumps
		End Get
		Set(ByVal Value As Integer)
			mvarNumPumps = Value
		End Set
	End Property
	
	Public Property OptimizeFlag() As Integer
		Get
			OptimizeFlag = mvarOptimizeFlag
		End Get
		Set(ByVal Value As Integer)
			If EXE_Mode Then On Error Resume Next
			mvarOptimizeFlag = Value
		End Set
	End Property
	
	Public Property TransientSpecialCondition() As Integer
		Get
			TransientSpecialCondition = mvarTransientSpecialCondition
		End Get
		Set(ByVal Value As Integer)
			mvarTransientSpecialCondition = Value
			' The new value is copied to the parent junction only when one is assigned. With
			' ParentJctIndex 0 only the pump holds it.
			If ParentJctIndex > 0 Then
				JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
			End If
		End Set
	End Property
	
	Public Property TransientData(ByVal Index As Integer) As CRawDataSet
		Get
			' This property has no range check, so the index must lie within the bounds of the
			' transient data array. The event accessors below follow the same rule.
			TransientData = mvarTransientData(Index)
		End Get
		Set(ByVal Value As CRawDataSet)
			mvarTransientData(Index) = Value
		End Set
	End Property
	
	Public Property EventFirstLocation(ByVal Index As Integer) As Integer
		Get
			EventFirstLocation = mvarEventFirstLocation(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstLocation(Index) = Value
		End Set
	End Property
	
	Public Property EventFirstObject(ByVal Index As Integer) As Integer
		Get
			EventFirstObject = mvarEventFirstObject(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstObject(Index) = Value
		End Set
	End Property
	
	'Used online to track link to other options, such as Demands that may have a name changed
	Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
		Get
			EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventFirstObjectIndex(Index) = Value
		End Set
	End Property
	
	Public Property EventOperator(ByVal Index As Integer) As Integer
		Get
			EventOperator = mvarEventOperator(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventOperator(Index) = Value
		End Set
	End Property
	
	Public Property EventParameter(ByVal Index As Integer) As Integer
		Get
			EventParameter = mvarEventParameter(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventParameter(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondLocation(ByVal Index As Integer) As Integer
		Get
			EventSecondLocation = mvarEventSecondLocation(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondLocation(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondObject(ByVal Index As Integer) As Integer
		Get
			EventSecondObject = mvarEventSecondObject(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondObject(Index) = Value
		End Set
	End Property
	
	Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
		Get
			EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
		End Get
		Set(ByVal Value As Integer)
			mvarEventSecondObjectIndex(Index) = Value
		End Set
	End Property
	
	Public ReadOnly Property IsControlDischargePressurePump() As Boolean
		Get
			' Same override as IsPumpControlling: SpecialCondition 2 on the parent forces False
			' whatever the cached flag holds.
			If JctObj(ParentJctIndex).SpecialCondition = 2 Then
				IsControlDischargePressurePump = False
			Else
				IsControlDischargePressurePump = mvarIsControlDischargePressurePump
			End If
		End Get
	End Property
	
	Public ReadOnly Property IsControlSuctionPressurePump() As Boolean
		Get
			' Same SpecialCondition 2 override as the discharge pressure flag.
			If JctObj(ParentJctIndex).SpecialCondition = 2 Then
				IsControlSuctionPressurePump = False
			Else
				IsControlSuctionPressurePump = mvarIsControlSuctionPressurePump
			End If
		End Get
	End Property
	
	Public Property EventValue(ByVal Index As Integer) As Single
		Get
			EventValue = mvarEventValue(Index)
		End Get
		Set(ByVal Value As Single)
			mvarEventValue(Index) = Value
		End Set
	End Property
	
	Public Property EventValueUnits(ByVal Index As Integer) As String
		Get
			EventValueUnits = mvarEventValueUnits(Index)
		End Get
		Set(ByVal Value As String)
			mvarEventValueUnits(Index) = Value
		End Set
	End Property
	
	Public Property RepeatTransient(ByVal Index As Integer) As Boolean
		Get
			' Stored as Integer but exposed as Boolean. Under Option Strict Off, True is stored as
			' -1 and any nonzero stored value reads back as True.
			RepeatTransient = mvarRepeatTransient(Index)
		End Get
		Set(ByVal Value As Boolean)
			mvarRepeatTransient(Index) = Value
		End Set
	End Property
	
	Public Property PumpConfig(ByVal Index As Integer) As CPumpConfiguration
		Get
			If EXE_Mode Then On Error Resume Next
			' Configurations are indexed from 1 to NumConfigs. An out-of-range get returns Nothing
			' and an out-of-range set is ignored.
			If Index > 0 And Index <= mvarNumConfigs Then
				PumpConfig = mvarPumpConfig(Index)
			End If
		End Get
		Set(ByVal Value As CPumpConfiguration)
			If EXE_Mode Then On Error Resume Next
			
			If Index > 0 And Index <= mvarNumConfigs Then
				mvarPumpConfig(Index) = Value
			End If
		End Set
	End Property
	
	Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
		Get
			If EXE_Mode Then On Error Resume Next
			' An index out of range returns an empty string, which callers cannot tell from a
			' stored empty name.
			If Index <= 0 Or Index > mvarNumConstraints Then
				ConstraintName = ""
			Else
				ConstraintName = mvarConstraintName(Index)
			End If
		End Get
	End Property
	
	Public ReadOnly Property NumConstraints() As Integer
		Get
			NumConstraints = mvarNumConstraints
		End Get
	End Property
	
	Public Property NominalEfficiencyDecimal() As Single
		Get
			NominalEfficiencyDecimal = mvarNominalEfficiencyDecimal
		End Get
		Set(ByVal Value As Single)
			mvarNominalEfficiencyDecimal = Value
		End Set
	End Property
	
	Public Property DesignFlowHead() As Single
		Get
			DesignFlowHead = mvarDesignFlowHead
		End Get
		Set(ByVal Value As Single)
			mvarDesignFlowHead = Value
		End Set
	End Property
	
	Public Property DesignFlowHeadUnits() As String
		Get
			DesignFlowHeadUnits = mvarDesignFlowHeadUnits
		End Get
		Set(ByVal Value As String)
			mvarDesignFlowHeadUnits = Value
		End Set
	End Property
	
	Public Property PumpType() As Integer
		' utility property of not.
		' meant to update those few variables that keep track of and cache the pumping type.
		Get
			PumpType = mvarPumpType
		End Get
		Set(ByVal Value As Integer)
			mvarPumpType = Value
			' Only types 1 and 2 count as fixed flow here. Any value outside 0 to 5 leaves the
			' cached flag as it was.
			Select Case mvarPumpType
				Case 0, 3, 4, 5
					mvarIsFixedFlowPump = False
				Case 1, 2
					mvarIsFixedFlowPump = True
				Case Else
			End Select
			' Any type other than 0 resets ImpellerData to 1001, which the ImpellerData setter
			' turns into constant impeller and speed. When restoring saved settings, PumpType has
			' to be set before ImpellerData, or the stored impeller value is overwritten.
			If mvarPumpType <> 0 Then 'Set default values
				ImpellerData = 1001
			End If
		End Set
	End Property
	
	Public ReadOnly Property IsFixedFlowPump() As Boolean
		Get
			' Same SpecialCondition 2 override; otherwise the flag cached by the PumpType setter
			' is returned.
			If JctObj(ParentJctIndex).SpecialCondition = 2 Then
				IsFixedFlowPump = False
			Else
				IsFixedFlowPump = mvarIsFixedFlowPump
			End If
			
		End Get
	End Property
	
	Public ReadOnly Property IsControlFlowPump() As Boolean
		Get
			' Same SpecialCondition 2 override as the other cached control flags.
			If JctObj(ParentJctIndex).SpecialCondition = 2 Then
				IsControlFlowPump = False
			Else
				IsControlFlowPump = mvarIsControlFlowPump
			End If
		End Get
	End Property
	
	Public ReadOnly Property PumpControlPressure(Optional ByVal DynPressure As Single = 0) As Single
		Get
			' Static (0) returns the cached pressure as is. Any other setting adds the caller's
			' dynamic pressure, e.g. 100 cached plus 5 dynamic gives 105 in the same units. With
			' the default DynPressure of 0 both branches give the same value.
			If ControlPressureStagnation = 0 Then
				PumpControlPressure = mvarPumpControlPressure
			Else
				PumpControlPressure = mvarPumpControlPressure + DynPressure
			End If
		End Get
	End Property
	
	Public ReadOnly Property PumpControlFlow() As Single
		Get
			PumpControlFlow = mvarPumpControlFlow
		End Get
	End Property
	
	Public Property ControlIfExceeded() As Integer
		Get
			ControlIfExceeded = mvarControlIfExceeded
		End Get
		Set(ByVal Value As Integer)
			mvarControlIfExceeded = Value
			' Same order as ControlType: assign first, then update the control settings.
			UpdateControlSettings()
		End Set
	End Property
	
	Public ReadOnly Property NumberSeriesPumps() As Integer
		Get
			' Series counts are stored negative: -3 reports 3 series pumps, while -1, 0 and any
			' positive count report 1.
			If NumPumps < -1 Then
				NumberSeriesPumps = Math.Abs(NumPumps)
			Else
				NumberSeriesPumps = 1
			End If
		End Get
	End Property
	
	Public Property NominalEfficiency() As Single
		Get
			NominalEfficiency = mvarNominalEfficiency
		End Get
		Set(ByVal Value As Single)
			mvarNominalEfficiency = Value
			If UnitsExist(mvarNominalEfficiencyUnits) Then
				' The decimal form is recomputed by both this setter and the units setter, so
				' value and units can be assigned in either order. With units that do not exist
				' the decimal keeps its previous value. If Convert_To_Decimal gives 0.01 for the
				' units, 85 becomes 0.85.
				mvarNominalEfficiencyDecimal = NominalEfficiency * Convert_To_Decimal(NominalEfficiencyUnits)
			End If
		End Set
	End Property
	
	Public Property NominalEfficiencyUnits() As String
		Get
			NominalEfficiencyUnits = mvarNominalEfficiencyUnits
		End Get
		Set(ByVal Value As String)
			mvarNominalEfficiencyUnits = Value
			' Recomputed here too, so a units change applies to the efficiency value already held.
			If UnitsExist(mvarNominalEfficiencyUnits) Then
				mvarNominalEfficiencyDecimal = NominalEfficiency * Convert_To_Decimal(NominalEfficiencyUnits)
			End If
		End Set
	End Property
	
	Public ReadOnly Property ImpellerRatio() As Single
		Get
			' base this on the 'ImpellerData' value's sign
			' for positive, return that guy; for negative, return 1;
			' for 0, we have a problem.
			' user will have to decide to either fix the object or reset the
			' number of iterations allowable from 1 to some number.
			' if ti is really 0, then we can set it to 1 during solution; if not...? then we know
			' we have a problem, that can't be resolved with this allmighty program.
			' watch out for the 1000's, don't forget those guys.  if they are there,
			' what are you doing asking for the impeller ratio anyway?
			
			
			Select Case ImpellerVariationType
				' Only the ratio type returns ImpellerData. The constant and size types report 1,
				' so a size of -12 gives a ratio of 1.
				Case CONSTANT_IMPELLER_CONSTANT_SPEED, IMPELLER_VARIATION_SIZE
					ImpellerRatio = 1
				Case IMPELLER_VARIATION_DIA_RATIO
					ImpellerRatio = ImpellerData
			End Select
		End Get
	End Property
	
	Public ReadOnly Property ImpellerSize() As Single
		Get
			Select Case ImpellerVariationType
				Case CONSTANT_IMPELLER_CONSTANT_SPEED, IMPELLER_VARIATION_DIA_RATIO
					' -1 marks "no size" for the constant and ratio types, so callers must test
					' for it before using the value as a diameter.
					ImpellerSize = -1
				Case IMPELLER_VARIATION_SIZE
					ImpellerSize = Math.Abs(ImpellerData)
			End Select
		End Get
	End Property
	
	Public ReadOnly Property ImpellerVariationType() As Integer
		Get
			'has value if pump is an impeller pump, dpvsflow pump, variablespeed pump, pressurepump or flowpump
			'to use in stark case, check against CONSTANT_IMPELLER_CONSTANT_SPEED for special case cons imp/speed pump.
			' otherwise, we have the imp/speed ratio ImpellerVariationType=IMPELLER_VARIATION_DIA_RATIO or
			' size variation        ImpellerVariationType=IMPELLER_VARIATION_SIZE
			ImpellerVariationType = mvarImpellerVariationType
		End Get
	End Property
	
	Public Property PumpListName() As String
		Get
			PumpListName = mvarPumpListName
		End Get
		Set(ByVal Value As String)
			' Option Compare Text makes this comparison ignore case, so a new name that differs
			' from the stored one only in letter case is not stored.
			If mvarPumpListName <> Value Then
				mvarPumpListName = Value
			End If
		End Set
	End Property
	
	Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
		Dim i As Integer
		
		If EXE_Mode Then On Error Resume Next
		' if not found, there is a problem.  this conditional should be met automatically
		If ConstraintIndex < mvarNumConstraints Then
			'********!!!!!!!!!&&&&&&&&&& if not last constraint in array
			'********!!!!!!!!!&&&&&&&&&& must shift all subsequent constraint up in position
			'********!!!!!!!!!&&&&&&&&&& one index position in ConstraintName() array
			For i = ConstraintIndex To mvarNumConstraints - 1
				mvarConstraintName(i) = mvarConstraintName(i + 1)
			Next i
		End If
		mvarConstraintName(i) = ""
		mvarNumConstraints = mvarNumConstraints - 1
		' ReDim Preserve keeps entries 0 to the new count and drops the last slot.
		ReDim Preserve mvarConstraintName(mvarNumConstraints)
		RemoveConstraint = True
		
	End Function
	
	Public Function GetSpeedRatio() As Single
	End Function
	
	Public Function GetImpellerDiameterRatio() As Single
	End Function

End Class
