' Holds validation, copying and scenario-data routines for a junction that models a tank or
' reservoir. InitialLiquidLevelOK turns the entered liquid level into a height and an elevation in
' feet and checks the height against the tank's height. JctConnectionsOK and JctPropertiesOK each
' append status rows to the shared property-definition arrays, indexed by the mvarNumPropDefs
' counter. CopyJctTypeFrom copies every tank setting, per-pipe array and transient array from
' another tank junction. BuildJctTypeScenarioData reads the scenario and parent strings field by
' field, in a fixed slot order. When EXE_Mode is set, most methods turn on On Error Resume Next,
' so a failing statement is skipped and the method goes on.
Partial Class CJctTank

	'simulation conditions at a junction

	'miscellaneous general data fields

	'tank/reservoir properties

	'transient properties

	'miscellaneous general data fields

	'saved parameters

	'information on specific pipes

	'saved losses - these lines only used with extended analysis

	'the following data structures are used to detail blank properties when link is restored

#Region "Public Methods"


	Public Function InitialLiquidLevelOK(ByRef ErrorMessage As String) As Boolean

		'Description: if TANK/RESERVOIR Checks to see if the initial conditions for the
		'tank or reservoir are consistent with the tank model
		'
		'Parameters:
		'   ErrorMessage on return, is the error message to be displayed
		'
		'Returns: true if the tank and reservoir initial conditions are consistent, or if
		'the element is not a tank or reservoir.

		InitialLiquidLevelOK = True
		' Start with an empty message; each failing branch below appends a headline, a blank line
		' and the values involved.
		ErrorMessage = ""

		' A true result is returned unchecked when transient analysis is off, when the analysis is
		' steady, when TankType is 0, when any needed unit code is missing, or when the liquid
		' level is not among the known initial parameters.
		If Not XTSEnabled Then Exit Function
		If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function
		If TankType = 0 Then Exit Function

		If Not CommonStrings.UnitsExist(TankHeightUnits) Then Exit Function

		If Not CommonStrings.UnitsExist(LiquidElevationUnits) Then Exit Function
		If Not CommonStrings.UnitsExist(TankElevationBottomUnits) Then Exit Function

		' Only the two cases where the liquid level is an input go on to the check; any other
		' known-parameter choice leaves the result true.
		Select Case KnownParametersInitially
			Case KnownParameters.KnownLiquidProperties
			Case KnownParameters.KnownLiquidAndSurfacePressure
			Case Else : Exit Function
		End Select

		'convert to feet
		Select Case LiquidSurfaceType
			' Surface type 0 means LiquidElevation is an absolute elevation. For example, an
			' elevation of 110 ft with a tank bottom at 100 ft gives a liquid height of 10 ft.
			Case 0
				'use the elevation as given
				mvarLiquidElevationFt = LiquidElevation * Convert_To_Feet(LiquidElevationUnits)

                'get the elevation of the bottom of the tank
                If CommonStrings.UnitsExist(Me.TankElevationBottomUnits) Then
                    ' Keeps the bottom elevation in feet on the object, so that both height and
                    ' elevation can be derived from it.
                    Me.BottomTankElevationFt = Me.TankElevationBottom * UNITS.Convert_To_Feet(Me.TankElevationBottomUnits)
                Else
                    ' Falls back to a zero bottom elevation, which makes height and elevation
                    ' equal.
                    Me.BottomTankElevationFt = 0
                End If

				'determine the liquid height in feet
				mvarLiquidHeightFt = mvarLiquidElevationFt - Me.BottomTankElevationFt

			' Surface type 1 means LiquidElevation holds a height above the tank bottom. For
			' example, a height of 10 ft with a bottom at 100 ft gives an elevation of 110 ft.
			Case 1

				' The same LiquidElevation field is read here as a height, not as an elevation.
				mvarLiquidHeightFt = LiquidElevation * Convert_To_Feet(LiquidElevationUnits)

                'get the elevation of the bottom of the tank
                If CommonStrings.UnitsExist(Me.TankElevationBottomUnits) Then
                    Me.BottomTankElevationFt = Me.TankElevationBottom * UNITS.Convert_To_Feet(Me.TankElevationBottomUnits)
                Else
                    Me.BottomTankElevationFt = 0
                End If
				' The elevation is derived from the height so that both cached feet values stay
				' consistent, whichever surface type was entered.
				mvarLiquidElevationFt = mvarLiquidHeightFt + Me.BottomTankElevationFt

		End Select

		'get the height of the tank
		Me.TankHeightFt = Me.TankHeight * UNITS.Convert_To_Feet(Me.TankHeightUnits)
		' With volume data in use, the largest X value of that data overwrites TankHeight, and the
		' height in feet is then recomputed. AddTankVolumeData stores heights as X, so this
		' largest X is the highest height point.
		If Me.UseTankVolumeData = yesnoEnum.YesValue Then
			Me.TankHeight = CSng(Me.TankVolumeData.GetMaxXValue)
			Me.TankHeightFt = Me.TankHeight * UNITS.Convert_To_Feet(Me.TankHeightUnits)
		End If

		'compare the liquid height to the tank height
		If Me.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) < 0.0# Then
			' A negative height means the liquid is below the bottom. The message depends on
			' whether the user entered an elevation or a height.
			InitialLiquidLevelOK = False

			If LiquidSurfaceType = 0 Then
				' Reports both entered values in their own units, so the user can compare the
				' elevation with the bottom elevation.
				ErrorMessage &= "The initial liquid elevation is below the bottom of the tank."
				ErrorMessage &= vbCrLf
				ErrorMessage &= vbCrLf & "The initial liquid elevation is " & _
				  CommonStrings.FormatStandard(Me.LiquidElevation, True) & " " & Me.LiquidElevationUnits & "."
				ErrorMessage &= vbCrLf & "The bottom tank elevation is " & _
				  CommonStrings.FormatStandard(Me.TankElevationBottom, True) & " " & Me.TankElevationBottomUnits & "."
			Else
				' For surface type 1, LiquidElevation holds the entered height, so it is printed
				' as the height.
				ErrorMessage &= "The initial liquid height is negative and thus below the tank bottom."
				ErrorMessage &= vbCrLf
				ErrorMessage &= vbCrLf & "The initial liquid height is " & _
				  CommonStrings.FormatStandard(Me.LiquidElevation, True) & " " & Me.LiquidElevationUnits & "."

			End If

		ElseIf Me.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) > Me.TankHeightFt Then
			' A height above the tank top fails. A height exactly equal to TankHeightFt still
			' passes.
			InitialLiquidLevelOK = False
			ErrorMessage &= "The initial liquid height is above the top of the tank."
			ErrorMessage &= vbCrLf
			ErrorMessage &= vbCrLf & "The initial liquid height is " & _
			  CommonStrings.FormatStandard(Me.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) * GetConversionFactor(unitGroupEnum.unitLength, "feet", Me.TankHeightUnits), True) & " " & Me.TankHeightUnits & "."
			ErrorMessage &= vbCrLf & "The tank height is " & _
			  CommonStrings.FormatStandard(Me.TankHeight, True) & " " & Me.TankHeightUnits & "."

		End If


	End Function

	''' <summary>
	''' Copies only the optimization flag; all other tank settings are copied by CopyJctTypeFrom,
	''' which calls this method.
	''' </summary>
	Public Sub CopyOptimizationData(ByRef OtherTank As CJctTank)
		'Description:copies the optimizaton data from a CJctTank object to this one
		'Parameters
		'  OtherTank  - the CJctTank object to copy the data from
		'Returns: none

		If EXE_Mode Then On Error Resume Next

		With OtherTank   'Optimization

			Me.mvarOptimizeFlag = .OptimizeFlag

		End With		'OtherTank

	End Sub

	''' <summary>
	''' Copies all tank settings from OtherJct, but only when OtherJct is a tank junction; for any
	''' other junction type nothing changes.
	''' </summary>
	Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon)
		Dim OtherTank As CJctTank
		Dim i As Integer

		If EXE_Mode Then On Error Resume Next

		If OtherJct.JctType = JunctionTypeEnum.TANK Then

			' The tank-specific object of the source junction; every value below is read through
			' it.
			OtherTank = OtherJct.JTank

			Me.DepthUnits = OtherTank.DepthUnits

			'simulation conditions at a junction
			Me.SurfacePressure = OtherTank.SurfacePressure
			Me.SurfacePressureUnits = OtherTank.SurfacePressureUnits
			Me.Density = OtherTank.Density
			Me.DensityUnits = OtherTank.DensityUnits
			Me.Temperature = OtherTank.Temperature
			Me.TemperatureUnits = OtherTank.TemperatureUnits
			Me.BalanceEnergy = OtherTank.BalanceEnergy
			Me.BalanceConcentration = OtherTank.BalanceConcentration

			'miscellaneous general data fields
			Me.TankType = OtherTank.TankType
			Me.LiquidSurfaceType = OtherTank.LiquidSurfaceType
			Me.LiquidElevation = OtherTank.LiquidElevation
			Me.LiquidElevationUnits = OtherTank.LiquidElevationUnits
			Me.KnownParametersInitially = OtherTank.KnownParametersInitially
			Me.TankElevationBottom = OtherTank.TankElevationBottom
			Me.TankElevationBottomUnits = OtherTank.TankElevationBottomUnits
			Me.TankHeight = OtherTank.TankHeight
			Me.TankHeightUnits = OtherTank.TankHeightUnits
			Me.UseTankVolumeData = OtherTank.UseTankVolumeData
			Me.PolytropicConstant = OtherTank.PolytropicConstant
			Me.PressureMax = OtherTank.PressureMax
			Me.PressureMaxUnits = OtherTank.PressureMaxUnits
			Me.PressureMin = OtherTank.PressureMin
			Me.PressureMinUnits = OtherTank.PressureMinUnits
			Me.TankArea = OtherTank.TankArea
			Me.TankAreaUnits = OtherTank.TankAreaUnits
			' Existing volume points are cleared before the copy, so points are not merged with
			' the source's points.
			Me.ClearAllTankVolumeData(False)
			Me.TankVolumeData.CopyMeFrom(OtherTank.TankVolumeData)
			Me.UsePipeElevation = OtherTank.UsePipeElevation

			' Per-pipe arrays are 1-based and are copied for each pipe of the source junction. The
			' copy relies on this junction's arrays being at least that long.
			For i = 1 To OtherJct.NumberOfPipes
				Me.mvarK_In(i) = OtherTank.K_In(i)
				Me.mvarK_Out(i) = OtherTank.K_Out(i)
				Me.mvarLossType(i) = OtherTank.LossType(i)
				Me.mvarR_D(i) = OtherTank.R_D(i)
				Me.mvarPipeDepthElev(i) = OtherTank.PipeDepthElev(i)
			Next i

			'saved parameters
			Me.CopyOptimizationData(OtherJct.JTank)

			Me.FluidName = OtherTank.FluidName

			'transient properties
			Me.PctDependentValues = OtherTank.PctDependentValues
			Me.TransientSpecialCondition = OtherTank.TransientSpecialCondition
			Me.RepeatTransient(0) = OtherTank.RepeatTransient(0)
			Me.RepeatTransient(1) = OtherTank.RepeatTransient(1)
			Me.AbsoluteTime = OtherTank.AbsoluteTime

			' Index 0 and index 1 hold the first and second event of the transient definition.
			' Each event has its own trigger fields and its own data table.
			For i = 0 To 1
				Me.mvarEventParameter(i) = OtherTank.EventParameter(i)
				Me.mvarEventOperator(i) = OtherTank.EventOperator(i)
				Me.mvarEventValue(i) = OtherTank.EventValue(i)
				Me.mvarEventValueUnits(i) = OtherTank.EventValueUnits(i)
				Me.mvarEventFirstLocation(i) = OtherTank.EventFirstLocation(i)
				Me.mvarEventFirstObject(i) = OtherTank.EventFirstObject(i)
				Me.mvarEventSecondLocation(i) = OtherTank.EventSecondLocation(i)
				Me.mvarEventSecondObject(i) = OtherTank.EventSecondObject(i)

				'clear existing data - set arrays to zero length
				Me.ClearAllTransientData(i, False)
				' The transient table is cleared to zero length first, so the copy replaces the
				' old rows rather than adding to them.
				Me.mvarTransientData(i).CopyMeFrom(OtherTank.TransientData(i))

			Next i
			Me.TransientModel = OtherTank.TransientModel
		End If
	End Sub

	''' <summary>
	''' Adds one point to the tank volume table, with the height as X and the diameter as Y. The
	''' slot number returned by AddXYData is not used further.
	''' </summary>
	Public Sub AddTankVolumeData(ByRef Height As Single, ByRef diameter As Single)

		If EXE_Mode Then On Error Resume Next
		Dim SlotNumber As Integer

		SlotNumber = Me.mvarTankVolumeData.AddXYData(Height, diameter, 1, -2, False)

	End Sub

	''' <summary>
	''' Appends one "Pipe Connections" status row. The row fails when the parent has no pipes or
	''' more pipes than mvarMaxNumPipes.
	''' </summary>
	Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean

		JctConnectionsOK = True

		With Parent
			If .NumberOfPipes < 1 Or .NumberOfPipes > mvarMaxNumPipes Then JctConnectionsOK = False
			' Keeps the tank's pipe count in step with the parent junction, whichever way the
			' check turns out.
			If NumJctTypePipes <> .NumberOfPipes Then NumJctTypePipes = .NumberOfPipes
		End With

		' The counter goes up before it is used, so rows fill from index 1 onward when it starts
		' at 0. Nothing in this file resets it, so rows add to whatever rows already exist.
		mvarNumPropDefs += 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
		If JctConnectionsOK Then mvarPropDefStatus(mvarNumPropDefs) = ValidObject Else mvarPropDefStatus(mvarNumPropDefs) = InvalidObject

	End Function

	''' <summary>
	''' Every check below still runs after an earlier check fails, so each applicable property gets
	''' its own status row. The result is false if any row is invalid.
	''' </summary>
	Public Function JctPropertiesOK(ByRef Parent As CJctCommon, _
	  ByRef AllowExtendedResults As Boolean) As Boolean

		JctPropertiesOK = True

		'assume all the unit codes are OK for now
		mvarNumPropDefs += 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Depth Units"
		If Not CommonStrings.UnitsExist(Me.DepthUnits) Then
			JctPropertiesOK = False
			mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
		Else
			mvarPropDefStatus(mvarNumPropDefs) = ValidObject
		End If

		Select Case KnownParametersInitially
			' The liquid level is an input only when liquid properties, or liquid properties plus
			' surface pressure, are known. The row label follows the surface type, as in
			' InitialLiquidLevelOK.
			Case KnownParameters.KnownLiquidProperties, KnownParameters.KnownLiquidAndSurfacePressure
				mvarNumPropDefs += 1
				If LiquidSurfaceType = 0 Then
					mvarPropDefString(mvarNumPropDefs) = "Liquid Surface Elevation"
				Else
					mvarPropDefString(mvarNumPropDefs) = "Liquid Height"
				End If
				If Not CommonStrings.UnitsExist(LiquidElevationUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
				Else
					mvarPropDefStatus(mvarNumPropDefs) = ValidObject
				End If
		End Select

		Select Case KnownParametersInitially
			' Surface pressure is an input when liquid properties or the liquid elevation are
			' known. When both liquid and surface pressure are known, no row is added here.
			Case KnownParameters.KnownLiquidProperties, KnownParameters.KnownLiquidElevation
				mvarNumPropDefs += 1
				mvarPropDefString(mvarNumPropDefs) = "Surface Pressure"
				If Not CommonStrings.UnitsExist(Me.SurfacePressureUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
				Else
					mvarPropDefStatus(mvarNumPropDefs) = ValidObject
				End If
		End Select

		If SystemData.VariableProperties > 0 And SystemData.ConstantDensity = 0 Then
			'Only bother checking the density if variable properties
			'is in use, and constant density is not used.
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Density"
			' Density fails on a missing unit code and also on an exact zero value.
			If Not CommonStrings.UnitsExist(Me.DensityUnits) Or Me.Density = 0.0! Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		If OUTPUT.IsHeatTransferModeled Then
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Temperature"
			If Not CommonStrings.UnitsExist(TemperatureUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		' Area, bottom elevation and height are checked only for tank types at or above
		' TankTypeEnum.Tank.
		If Me.TankType >= TankTypeEnum.Tank Then
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Area"
			If Not CommonStrings.UnitsExist(Me.TankAreaUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		If Me.TankType >= TankTypeEnum.Tank Then
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Bottom Elevation"
			If Not CommonStrings.UnitsExist(Me.TankElevationBottomUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		If Me.TankType >= TankTypeEnum.Tank Then
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Height"
			If Not CommonStrings.UnitsExist(Me.TankHeightUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		If Me.TankType = TankTypeEnum.Reservoir Then
			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Polytropic Constant"
			' A reservoir needs a strictly positive polytropic constant; both zero and negative
			' values are rejected.
			If Me.PolytropicConstant <= 0.0# Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		Select Case KnownParametersInitially
			' When the liquid elevation is an unknown to be solved for, pipe elevations must be in
			' use. Otherwise the row is relabelled to explain the failure.
			Case KnownParameters.KnownLiquidElevation
				mvarNumPropDefs += 1
				mvarPropDefString(mvarNumPropDefs) = "Pipe Depth/Elevation Data"
				If Me.UsePipeElevation = yesnoEnum.NoValue Then
					mvarPropDefString(mvarNumPropDefs) = "Pipe Depth Not Defined When Liquid Surface Level is Unknown"
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
				Else
					mvarPropDefStatus(mvarNumPropDefs) = ValidObject
				End If
		End Select

		' The units of the first event value are checked only when at least one event is defined
		' and its parameter type is a comparison target.
		If (AbsoluteTime >= 1) And _
		EventParameterType(EventParameter(0)) <= TimeEventParameterTypes.EventParameterLessThan Then
			'the value is a target value for comparison - in this case, a pressure or other property
			If Me.AbsoluteTime = 1 Then
				mvarNumPropDefs += 1
				mvarPropDefString(mvarNumPropDefs) = "Event Value"
			Else
				mvarNumPropDefs += 1
				mvarPropDefString(mvarNumPropDefs) = "First Event Value"
			End If

			If Not CommonStrings.UnitsExist(Me.EventValueUnits(0)) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

		' Checks the second event in the same way, when AbsoluteTime shows two events.
		If AbsoluteTime >= 2 And EventParameterType(EventParameter(1)) _
		  <= TimeEventParameterTypes.EventParameterLessThan Then
			'the value is a target value for comparison - in this case, a pressure or other property

			mvarNumPropDefs += 1
			mvarPropDefString(mvarNumPropDefs) = "Second Event Value"

			If Not CommonStrings.UnitsExist(Me.EventValueUnits(1)) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = InvalidObject
			Else
				mvarPropDefStatus(mvarNumPropDefs) = ValidObject
			End If
		End If

	End Function

	''' <summary>
	''' Builds the tank's scenario data string by reading matching fields from ScenarioString and
	''' ParentString and comparing them. IPos and ParentPos are passed by reference and advance with
	''' each read, so fields must be read in the order they were written. Adding or removing a slot
	''' shifts every later slot.
	''' </summary>
	Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, _
	  ByRef IPos As Integer, ByRef ScenarioString As String, _
	  ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, _
	  ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, _
	  ByRef JctTypeDataSource As datasourceEnum, _
	  Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, _
	  Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, _
	  Optional ByRef ParentDataVer As Integer = 0) As String

		Dim DataSource As datasourceEnum
		Dim ScenarioCount, ParentCount, ScenarioSlot, SCount As Integer
		Dim ScenarioValue, ParentValue As String

		If EXE_Mode Then On Error Resume Next

		BuildJctTypeScenarioData = ""
		' A negative ScenarioAppNum, which is the default, means both data versions are taken as
		' the current JctTypeVerNum.
		If ScenarioAppNum < 0 Then
			ScenarioDataVer = JctTypeVerNum
			ParentDataVer = JctTypeVerNum
		End If

		'identify the first line of data returned by this element
		'this is the name of the tank element
		If ActionType <> 3 Then
			SCount = 201
			Dim NumSenarioPipes As Integer
			' A negative pipe count whose magnitude equals the parent's count marks a change in
			' pipe count. In that case the parent's count is used; for example, -3 with a parent
			' of 3 pipes becomes 3.
			If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then      'indication that the number of pipes in the scenario are changing. 
				NumSenarioPipes = NumParentPipes
			Else
				NumSenarioPipes = NumScenarioPipes
			End If
			' Data with app number 6 and data version 0 uses the shorter layout; its header and
			' slots 2 through 8 follow.
			If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
				'data was written with the extension app, as tank/reservoir, pump station, or lost/dipper
				CommonStrings.CompareVariableDataString(ActionType, 1, SCount, 2, BuildJctTypeScenarioData, NumSenarioPipes, _
				  IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, _
				  JctTypeDataSource, ScenarioName, 0, False, -999)
			Else
				'generic junction
				CommonStrings.CompareVariableDataString(ActionType, 1, SCount, 5, BuildJctTypeScenarioData, NumSenarioPipes, _
				  IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, _
				  JctTypeDataSource, ScenarioName, 0, False, -999)
			End If
		End If

        ' The same test as above picks the slot layout. The legacy layout ends at slot 8; the
        ' current layout runs through slot 57.
        If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then       'previous version - tank or reservoir, lost, pump, or turbine
            For ScenarioSlot = 2 To 8
                READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                ' Under ActionType 4, each slot whose value came from the scenario rather than the
                ' parent is passed to SetDataOrigin.
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(ScenarioSlot, ScenarioName)
                End If
            Next ScenarioSlot
        Else

            ' In the current layout, slots 2 through 12 are read for every action type.
            For ScenarioSlot = 2 To 12
                READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(ScenarioSlot, ScenarioName)
                End If
            Next ScenarioSlot
            If ActionType <> 3 Then
                ' Slots 13 and 14 are skipped entirely when ActionType is 3.
                For ScenarioSlot = 13 To 14          'allow flowrate to be changed at dipper point when swithing from reservoir mode to tank mode
                    READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                    READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                    CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                    ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                    If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(ScenarioSlot, ScenarioName)
                    End If
                Next ScenarioSlot
            End If

            ' Slots 15 through 28 hold the transient settings and are read for every action type.
            For ScenarioSlot = 15 To 28          'transient modeling
                READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(ScenarioSlot, ScenarioName)
                End If
            Next ScenarioSlot
            'Write the tank volume data to the string
            SCount = 29
            ' Slot 29 is the tank volume table, handled as one raw data block by the scenario
            ' manager rather than one field at a time. It is read even for ActionType 3.
            ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData &= ScenarioValue
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(SCount, ScenarioName)

            If ActionType <> 3 Then
                ' Slots 30 through 51 hold the two event definitions; they are read only when
                ' ActionType is not 3.
                For ScenarioSlot = 30 To 51   'transient modeling - event definitions and data 
                    READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                    READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                    CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                    ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                    If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(ScenarioSlot, ScenarioName)
                    End If
                Next ScenarioSlot
            End If

            If ActionType <> 3 Then
                SCount = 52
                ' Slot 52 is a second raw data block, read after the event fields.
                ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
                BuildJctTypeScenarioData &= ScenarioValue
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(SCount, ScenarioName)
            End If

            If ActionType <> 3 Then
                'Write the transient profile to the string
                SCount = 53
                ' Slot 53 is the transient profile, read as a raw data block.
                ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
                BuildJctTypeScenarioData &= ScenarioValue
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(SCount, ScenarioName)
            End If

            If ActionType <> 3 Then
                'Get the repeat condition
                'Get the transient model type.
                For ScenarioSlot = 54 To 57
                    READMOD.GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioCount, True)
                    READMOD.GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentCount, True)
                    CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioValue, _
                    ParentValue, DataSource, JctTypeDataSource, ScenarioCount, ParentCount, 0)
                    If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(ScenarioSlot, ScenarioName)
                    End If
                Next ScenarioSlot
            End If
        End If

	End Function

	''' <summary>
	''' Receives the slot number and scenario name from BuildJctTypeScenarioData, but returns at
	''' once without storing either one.
	''' </summary>
	Public Sub SetDataOrigin(ByRef SlotNumber As Integer, _
	ByRef ScenarioName As String)
		If EXE_Mode Then On Error Resume Next

		Exit Sub

	End Sub

#End Region

End Class
