' Copies a pump junction's settings from another junction, keeps a 1-based list of constraint
' names, and checks a pump's pipe connections and input properties. CopyJctTypeFrom holds LoadFlag
' True while it assigns properties, clears it to run UpdateControlSettings and
' InitializeSolverVariables, then restores the caller's value. ClearConfigs releases the raw data
' reference held by each configuration. CopyJctTypeFrom calls it before rebuilding configurations
' and adds one reference per copied configuration. JctConnectionsOK and JctPropertiesOK append
' label/status pairs to mvarPropDefString and mvarPropDefStatus by incrementing mvarNumPropDefs.
' They never reset that counter, so successive calls keep appending.
Option Compare Text
Option Strict Off
Option Explicit On

Imports PSIMEngine

Partial Friend Class CJctPump
	

	''' <summary>
	''' A negative CopyLevel copies only units, reference density and curve constants into
	''' configuration -CopyLevel. For example, -3 targets configuration 3. Zero or any positive
	''' value does the full copy, since only CopyLevel &lt; 0 is tested.
	''' </summary>
	Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon, Optional ByRef CopyLevel As Integer = 0) 'Level: 0 = full copy; <0 = copy settings and curve constants for Configuration ID Level
        Dim ConfigIndex, Cfg As Integer
        Dim ActualConfigID As Integer
		Dim FullCopy As Boolean
        Dim ParseStatus As Integer

        ' In EXE_Mode any runtime error jumps to Trap1 and the sub ends silently. Outside EXE_Mode
        ' errors propagate to the caller.
        If EXE_Mode Then On Error GoTo Trap1
		
		' A source junction of any other type is ignored and nothing on this pump changes.
		If OtherJct.JctType <> JunctionTypeEnum.Pump Then Exit Sub
		
		' The caller's LoadFlag is saved so it can be restored on both exit paths. It stays True
		' while the property setters below run.
		FullCopy = LoadFlag
		LoadFlag = True
		
		With OtherJct.JPump
            If CopyLevel < 0 Then 'Configuration ID specific copy
                Cfg = -CopyLevel
                ' A configuration number above NumConfigs copies nothing, but LoadFlag is still
                ' restored below.
                If Cfg <= Me.NumConfigs Then
                    ' Finds the source junction's configuration by this configuration's raw data
                    ' file name. A result of 0 means the source has no such configuration, and
                    ' nothing is copied.
                    ConfigIndex = OtherJct.GetRawDataConfigIndex(mvarPumpConfig(Cfg).RawDataFileName)
                    If ConfigIndex > 0 Then
                        Me.PressureType = .PressureType
                        Me.PressureUnits = .PressureUnits
                        Me.FlowType = .FlowType
                        Me.FlowUnits = .FlowUnits
                        Me.PowerType = .PowerType
                        Me.PowerUnits = .PowerUnits
                        ' Units are assigned before the constants, so the copied constants sit
                        ' alongside the source's units.
                        mvarPumpConfig(Cfg).CopyCurveConstantsFrom(OtherJct, ConfigIndex)
                        Me.RefDensityType = .RefDensityType
                        Me.RefDensityUserValue = .RefDensityUserValue
                        Me.RefDensityUserUnits = .RefDensityUserUnits
                    End If
                End If
                ' Restored here because this path exits before the common restore at the end of
                ' the sub.
                LoadFlag = FullCopy
                Exit Sub
            End If

            Me.PumpType = .PumpType
            Me.DesignFlowHeadUnits = .DesignFlowHeadUnits
            Me.DesignFlowHead = .DesignFlowHead
            Me.Stagnation = .Stagnation

            Me.SlurryFlowType = .SlurryFlowType

            Me.SlurryDerateMethod = .SlurryDerateMethod
            Me.SlurryDeratePercentFines = .SlurryDeratePercentFines
            Me.SlurryDerateImpellerLink = .SlurryDerateImpellerLink
            Me.SlurryDerateImpellerSize = .SlurryDerateImpellerSize
            Me.SlurryDerateImpellerSizeUnits = .SlurryDerateImpellerSizeUnits
            Me.SlurryEffDeratingType = .SlurryEffDeratingType
            Me.SlurryEffDeratingValue = .SlurryEffDeratingValue
            Me.UserPumpCH = .UserPumpCH
            Me.UserPumpCQ = .UserPumpCQ
            Me.UserPumpCE = .UserPumpCE

            Me.PressureType = .PressureType
            Me.PressureUnits = .PressureUnits
            Me.FlowType = .FlowType
            Me.FlowUnits = .FlowUnits
            Me.PowerType = .PowerType
            Me.PowerUnits = .PowerUnits

            ' ClearConfigs drops the raw data references and sets CurrentConfig to 0.
            ' CurrentConfig must therefore be assigned after this call.
            Me.ClearConfigs()
            Me.CurrentConfig = .CurrentConfig

            For ConfigIndex = 1 To .NumConfigs
                Dim CPC As CPumpConfiguration = .PumpConfig(ConfigIndex)
                ' Each source configuration is serialized to text with BuildData(9999) and read
                ' back by ParseData into a new configuration, so the two junctions do not share
                ' configuration objects.
                Dim ConfigLine As String = CPC.BuildData(9999)

                ' The count is 0 after ClearConfigs, so this relies on AddPumpConfig placing the
                ' new configuration at index ConfigIndex for the ParseData call below.
                AddPumpConfig()
                ' Version 2 and pipe index 0 are fixed inputs to ParseData for every copied
                ' configuration.
                Dim VerNum As Integer = 2
                Dim ActPipeIdx As Integer = 0
                mvarPumpConfig(ConfigIndex).ParseData(ConfigLine, VerNum, ActPipeIdx, JctTypeVerNum, ParseStatus)

                ' A reference is registered only for a named raw data file and only when the pump
                ' has a parent junction, since the parent's Number keys the reference.
                If Not EmptyString(mvarPumpConfig(ConfigIndex).RawDataFileName) And ParentJctIndex > 0 Then
                    ActualConfigID = COMPDATA.RawDataManager.AddRawDataReference(mvarPumpConfig(ConfigIndex).RawDataFileName, JctObj(ParentJctIndex).Number, COMPDATA.ScenarioMgr.CurrentNumber, 1)
                    ' AddRawDataReference returning 0 means the reference could not be added. The
                    ' configuration is then relinked to "None" instead of pointing at an
                    ' unregistered data set.
                    If ActualConfigID = 0 Then
                        mvarPumpConfig(ConfigIndex).RawDataFileName = "None" 'If couldn't add data specifed link to None
                    End If
                End If
            Next ConfigIndex

            Me.RefDensityType = .RefDensityType
            Me.RefDensityUserValue = .RefDensityUserValue
            Me.RefDensityUserUnits = .RefDensityUserUnits
            Me.Speed = .Speed
            Me.PumpState = .PumpState
            Me.ImpellerData = .ImpellerData
            Me.IntegralCheckValve = .IntegralCheckValve
            Me.CurrentSealDrag = .CurrentSealDrag
            ' The seal drag list is emptied, then rebuilt one entry at a time, so its length
            ' matches the source's.
            Me.NumSealDrags = 0
            For ConfigIndex = 1 To .NumSealDrags
                Me.AddSealDrag(.SealDragName(ConfigIndex), .SealDrag(ConfigIndex), .SealDragUnits(ConfigIndex))
            Next ConfigIndex
            Me.ShaftSize = .ShaftSize
            Me.ShaftSizeUnits = .ShaftSizeUnits
            Me.MaxImpellerDia = .MaxImpellerDia
            Me.MinImpellerDia = .MinImpellerDia
            Me.MaxMinImpellerDiaUnits = .MaxMinImpellerDiaUnits
            Me.ControlType = .ControlType
            Me.ControlValue = .ControlValue
            Me.ControlUnits = .ControlUnits
            Me.ControlIfExceeded = .ControlIfExceeded
            Me.ControlPressureStagnation = .ControlPressureStagnation
            Me.RemoteJct = .RemoteJct
            Me.RemoteJctInOut = .RemoteJctInOut
            Me.ViscosityCorrection = .ViscosityCorrection
            Me.MaxEfficiencyType = .MaxEfficiencyType
            Me.MaxEfficiencyFlow = .MaxEfficiencyFlow
            Me.MaxEfficiencyFlowUnits = .MaxEfficiencyFlowUnits
            Me.RatedPumpSpeedRPM = .RatedPumpSpeedRPM
            Me.ThermalEffType = .ThermalEffType
            Me.ThermalPercentage = .ThermalPercentage
            Me.ThermalPercentageUnits = .ThermalPercentageUnits
            Me.NumPumps = .NumPumps
            Me.CopyOptimizationData(OtherJct.JPump)
            Me.NPSHRefElevation = .NPSHRefElevation
            Me.NominalEfficiency = .NominalEfficiency
            Me.NominalEfficiencyUnits = .NominalEfficiencyUnits
            Me.NominalNPSH = .NominalNPSH
            Me.NominalNPSHUnits = .NominalNPSHUnits
            ' The backing field is written directly, bypassing any BEP_Flow property setter.
            Me.mvarBEP_Flow = .BEP_Flow

            ' Existing motor and VFD efficiency data are cleared before CopyMeFrom fills them from
            ' the source.
            Me.ClearAllMotorAndVFDEffData(False)
            Me.mvarMotorEfficiency.CopyMeFrom(.MotorEfficiency)
            Me.mvarVFDEfficiency.CopyMeFrom(.VFDEfficiency)

            Me.PctDependentValues = .PctDependentValues
            Me.TransientSpecialCondition = .TransientSpecialCondition
            Me.RepeatTransient(0) = .RepeatTransient(0)
            Me.RepeatTransient(1) = .RepeatTransient(1)
            Me.AbsoluteTime = .AbsoluteTime
            ' Slots 0 and 1 hold the first and second event. Event fields go straight to their
            ' backing fields. Each slot's transient data is cleared before being copied.
            For ConfigIndex = 0 To 1
                mvarEventParameter(ConfigIndex) = .EventParameter(ConfigIndex)
                mvarEventOperator(ConfigIndex) = .EventOperator(ConfigIndex)
                mvarEventValue(ConfigIndex) = .EventValue(ConfigIndex)
                mvarEventValueUnits(ConfigIndex) = .EventValueUnits(ConfigIndex)
                mvarEventFirstLocation(ConfigIndex) = .EventFirstLocation(ConfigIndex)
                mvarEventFirstObject(ConfigIndex) = .EventFirstObject(ConfigIndex)
                mvarEventSecondLocation(ConfigIndex) = .EventSecondLocation(ConfigIndex)
                mvarEventSecondObject(ConfigIndex) = .EventSecondObject(ConfigIndex)

                Me.ClearAllTransientData(ConfigIndex, False)
                Me.mvarTransientData(ConfigIndex).CopyMeFrom(.TransientData(ConfigIndex))
            Next

            Me.SubmergedPump = .SubmergedPump
            Me.SubmergedPumpPressureType = .SubmergedPumpPressureType
            Me.SubmergedPumpPressure = .SubmergedPumpPressure
            Me.SubmergedPumpPressureUnits = .SubmergedPumpPressureUnits
            Me.SubmergedPumpTemperature = .SubmergedPumpTemperature
            Me.SubmergedPumpTemperatureUnits = .SubmergedPumpTemperatureUnits

            Me.PORSourceType = .PORSourceType
            Me.PORUpper = .PORUpper
            Me.PORLower = .PORLower
            Me.AORLowFlowFullSpeed = .AORLowFlowFullSpeed
            Me.AORLowFlowMinSpeed = .AORLowFlowMinSpeed
            Me.AORHighFlowFullSpeed = .AORHighFlowFullSpeed
            Me.AORHighFlowMinSpeed = .AORHighFlowMinSpeed
            Me.AORFlowUnits = .AORFlowUnits
            Me.MinPumpSpeed = .MinPumpSpeed

            Me.Periodic = .Periodic
            Me.ChoppedSine = .ChoppedSine
            Me.Frequency = .Frequency
            Me.Amplitude = .Amplitude
            Me.AmplitudeUnits = .AmplitudeUnits

            Me.TransientModel = .TransientModel
            Me.Inertia = .Inertia
            Me.InertiaUnits = .InertiaUnits
            Me.SynchronousSpeed = .SynchronousSpeed

            Me.FourQuadSource = .FourQuadSource
            Me.NumAngleIncr = .NumAngleIncr
            Me.FourQuadDataAngleType = .FourQuadDataAngleType
            ' FourQuadData is copied into this pump's existing object rather than by assigning the
            ' source's reference.
            Me.FourQuadData.CopyMeFrom(.FourQuadData)
            Me.FourQuadRatedConditions = .FourQuadRatedConditions
            Me.CloseVelocity = .CloseVelocity
            Me.CloseVelocityUnits = .CloseVelocityUnits
            Me.DeltaPressureType = .DeltaPressureType
            Me.DeltaPressure = .DeltaPressure
            Me.DeltaPressureUnits = .DeltaPressureUnits
            Me.BackwardsRotationAllowed = .BackwardsRotationAllowed

            Me.InertiaEstimate_RatedSpeed = .InertiaEstimate_RatedSpeed
            Me.InertiaEstimate_RatedHead = .InertiaEstimate_RatedHead
            Me.InertiaEstimate_RatedHeadUnits = .InertiaEstimate_RatedHeadUnits
            Me.InertiaEstimate_RatedFlow = .InertiaEstimate_RatedFlow
            Me.InertiaEstimate_RatedFlowUnits = .InertiaEstimate_RatedFlowUnits
            Me.InertiaEstimate_RatedEff = .InertiaEstimate_RatedEff
            Me.InertiaEstimate_RatedEffUnits = .InertiaEstimate_RatedEffUnits
            Me.InertiaEstimate_FluidDensity = .InertiaEstimate_FluidDensity
            Me.InertiaEstimate_FluidDensityUnits = .InertiaEstimate_FluidDensityUnits
            Me.InertiaEstimate_UseSystemProperties = .InertiaEstimate_UseSystemProperties
        End With

        ' LoadFlag is set False so that UpdateControlSettings and InitializeSolverVariables run as
        ' a normal update, not a load. Then the caller's value is restored.
        LoadFlag = False

        Me.UpdateControlSettings()

        'Set model states to the correct values
        Me.InitializeSolverVariables(True)
        LoadFlag = FullCopy
		
		Exit Sub
		
Trap1:
		
		End Sub

    ''' <summary>
    ''' Resets the constraint list to empty. The names are stored from index 1 up to
    ''' mvarNumConstraints, so after ReDim(1) slot 0 is unused and slot 1 is blank.
    ''' </summary>
    Public Sub ClearConstraints()
        'Create zero constraints
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Releases every configuration in reverse order and removes the raw data reference of each one
    ''' that names a file. It then empties the unadjusted and adjusted configuration and raw data
    ''' arrays up to NumImpellersAtRPM. In EXE_Mode, Resume Next lets the loop continue past a
    ''' failing removal.
    ''' </summary>
    Public Sub ClearConfigs()
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        Dim CPC As CPumpConfiguration
        For i = mvarNumConfigs To 1 Step -1
            CPC = mvarPumpConfig(i)
            ' References are removed only under the same conditions CopyJctTypeFrom uses to add
            ' them: a non-empty file name and a parent junction.
            If Not EmptyString(CPC.RawDataFileName) And ParentJctIndex > 0 Then
                COMPDATA.RawDataManager.RemoveRawDataReference(CPC.RawDataFileName, JctObj(ParentJctIndex).Number, COMPDATA.ScenarioMgr.CurrentNumber)
            End If
            CPC = Nothing
            mvarPumpConfig(i) = Nothing
        Next i

        ' CurrentConfig becomes 0, so it points at no configuration until a caller sets it again.
        Me.CurrentConfig = 0
        mvarNumConfigs = 0
        ReDim mvarPumpConfig(1)

        For i = NumImpellersAtRPM To 1 Step -1
            mvarPumpConfigUnadjusted(i) = Nothing
            mvarPumpConfigAdjusted(i) = Nothing
            mvarRawDataUnadjusted(i) = Nothing
            mvarRawDataAdjusted(i) = Nothing
        Next i
        NumImpellersAtRPM = 0

    End Sub

    ''' <summary>
    ''' Appends a trimmed name and grows the array by one, keeping names at indices 1 to
    ''' mvarNumConstraints. An empty name is ignored. A name of only spaces passes the length test
    ''' and is stored as an empty string.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)
        If EXE_Mode Then On Error GoTo Trap1

        If Len(Name) = 0 Then Exit Sub

        mvarNumConstraints = mvarNumConstraints + 1
        'Allocate more memory for the new constraint
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)
        Exit Sub

Trap1:

    End Sub

    ''' <summary>
    ''' Removes a name by moving the last name into its slot and shrinking the array, so order is
    ''' not kept. For example, with A, B, C, deleting index 1 leaves C, B.
    ''' </summary>
    Public Sub DeleteConstraint(ByRef Index As Integer)


        If EXE_Mode Then On Error GoTo Trap1

        'Transfer the last constraint to the constraint that was
        'deleted
        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        'Remove the last constraint
        mvarNumConstraints = mvarNumConstraints - 1
        ' When the last name is removed, the array is reset to bounds 0 to 1, as in
        ' ClearConstraints, rather than shrunk to 0.
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ReDim mvarConstraintName(1)
        End If
        Exit Sub

Trap1:

    End Sub

    ''' <summary>
    ''' Returns True when the pipe layout fits a pump, and records the outcome as one "Pipe
    ''' Connections" entry. A submerged pump needs exactly one pipe whose number is not positive.
    ''' Any other pump needs two pipes whose signs cancel.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        Dim RetVal As Boolean

        RetVal = True

        If SubmergedPump Then
            If Parent.NumberOfPipes <> 1 Then RetVal = False
            If Parent.PipeNumber(1) > 0 Then RetVal = False
        Else
            If Parent.NumberOfPipes <> 2 Then RetVal = False
            ' The sign sum is zero only for opposite signs or two zeros. For example, -5 and 7
            ' give -1 + 1 = 0 and pass, while 5 and 7 give 2 and fail. The zero case is rejected
            ' by the next test.
            If (Math.Sign(Parent.PipeNumber(1)) + Math.Sign(Parent.PipeNumber(2))) <> 0 Then RetVal = False
        End If
        ' A zero first pipe fails in both layouts. Combined with the sign check, this means a
        ' two-pipe pump needs two nonzero pipes of opposite sign.
        If Parent.PipeNumber(1) = 0 Then RetVal = False

        ' The pipe count is synced to the parent's even when the connections fail.
        If Me.NumJctTypePipes <> Parent.NumberOfPipes Then
            Me.NumJctTypePipes = Parent.NumberOfPipes
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1

        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If RetVal Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Runs every check without stopping early, so each failing item gets its own status-0 entry.
    ''' Returns False if any check fails. Which checks run depends on PumpType, SubmergedPump, heat
    ''' transfer, TransientModel, ViscosityCorrection and SlurryDerateMethod.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Dim RetVal As Boolean
        Dim CurveOK As Boolean
        Dim ConfigIndex As Integer

        RetVal = True

        Select Case PumpType
            Case 0 'Pump Curve
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Pump Curve"
                CurveOK = False
                ' A CurrentConfig of 0 or above NumConfigs leaves CurveOK False, so the pump curve
                ' fails.
                If Me.CurrentConfig > 0 And Me.CurrentConfig <= NumConfigs Then
                    With mvarPumpConfig(Me.CurrentConfig)
                        ' A curve fit of type 2 uses a raw data set, which needs at least two
                        ' points. If no data set with that name is found, the curve passes only
                        ' when AllowExtendedResults is True.
                        If .CurveFitType = 2 Then
                            ConfigIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                            If ConfigIndex > 0 Then
                                If COMPDATA.RawDataManager.Item(ConfigIndex).NumDataPoints > 1 Then CurveOK = True
                            Else
                                If AllowExtendedResults Then CurveOK = True
                            End If
                        Else
                            ' For other fit types, the curve passes if any constant is nonzero.
                            ' With Option Strict Off, a nonzero Double converts to True in the If.
                            For ConfigIndex = 0 To .NumCurveFitConsts - 1
                                If .CurveFitConstant(ConfigIndex) Then CurveOK = True : Exit For
                            Next ConfigIndex
                        End If
                    End With
                End If
                If CurveOK = False Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Reference Density"
                ' No correction and water at STP always pass. A user-specified density needs a
                ' positive value and known units.
                Select Case Me.RefDensityType
                    Case refdensityEnum.NoCorrection
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    Case refdensityEnum.WaterAtSTP
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    Case refdensityEnum.UserSpecified
                        If Me.RefDensityUserValue <= 0 Or Not UnitsExist(Me.RefDensityUserUnits) Then
                            RetVal = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                End Select


                ' The setpoint entry is added only when a control type is set, and only its units
                ' are checked, not its value.
                If mvarControlType > 0 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Control Setpoint"
                    If Not UnitsExist(Me.ControlUnits) Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If

            Case 1, 2 'Fixed Flow
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Flow"
                ' Only a value of exactly zero fails, so a negative fixed flow with valid units
                ' passes.
                If Not UnitsExist(Me.DesignFlowHeadUnits) Or Me.DesignFlowHead = 0 Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case 3, 4 'Fixed Pressure
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Pressure/Head Rise"
                If Not UnitsExist(Me.DesignFlowHeadUnits) Or Me.DesignFlowHead = 0 Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case 5 'Fixed Compression Ratio
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Compression Ratio"
                ' A compression ratio must be positive. Its units are not checked.
                If Me.DesignFlowHead <= 0 Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

        End Select

        If SubmergedPump Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Submerged Pump Data"
            ' Pressure units are checked first. Temperature units are checked only when heat
            ' transfer is modeled and pressure passed. Both results share this single "Submerged
            ' Pump Data" entry.
            If Not UnitsExist(Me.SubmergedPumpPressureUnits) Then
                RetVal = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            If IsHeatTransferModeled() And mvarPropDefStatus(mvarNumPropDefs) = 1 Then
                If Not UnitsExist(Me.SubmergedPumpTemperatureUnits) Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        If IsHeatTransferModeled() Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Heat Added to Fluid"
            ' This fails only when the units exist and the percentage is negative. Missing units
            ' on their own pass.
            If UnitsExist(Me.ThermalPercentageUnits) And Me.ThermalPercentage < 0 Then
                RetVal = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        Select Case Me.TransientModel
            Case 1, 2, 3, 4, 5, 6
                ' Event value units are checked only when the event parameter type is at most 2.
                ' AbsoluteTime 1 gives one "Event Value" entry. For example, AbsoluteTime 2 with
                ' both parameter types at most 2 gives "First Event Value" and "Second Event
                ' Value".
                If Me.AbsoluteTime >= 1 And PIPEMod.EventParameterType(Me.EventParameter(0)) <= 2 Then
                    If Me.AbsoluteTime = 1 Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Event Value"
                    Else
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "First Event Value"
                    End If
                    If Not UnitsExist(Me.EventValueUnits(0)) Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
                If Me.AbsoluteTime >= 2 And PIPEMod.EventParameterType(Me.EventParameter(1)) <= 2 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
                    If Not UnitsExist(Me.EventValueUnits(1)) Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
        End Select

        ' Transient models 1 and 4 need at least one point of transient speed data in slot 0.
        If Me.TransientModel = 1 Or _
        Me.TransientModel = 4 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Transient Pump Speed"
            If Me.TransientData(0).NumDataPoints <= 0 Then
                RetVal = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If Me.ViscosityCorrection Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "User-defined BEP Flow Rate"
            ' The BEP flow rate must be positive only when MaxEfficiencyType is 1. Any other type
            ' passes without checking the value. Rated speed is always required to be positive
            ' under viscosity correction.
            If Me.MaxEfficiencyType = 1 Then
                If Me.MaxEfficiencyFlow <= CDbl(0) Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Rated Pump Speed in RPM"
            If Me.RatedPumpSpeedRPM <= CDbl(0) Then
                RetVal = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        Select Case SlurryDerateMethod
            Case 1, 2
                ' At most one impeller size entry is added, with a label that depends on the case.
                ' Link 1 checks the user size directly. With no configurations, or when the
                ' current configuration has no impeller diameter units, the label tells the user
                ' what to add. Otherwise no impeller size entry is recorded.
                If SlurryDerateImpellerLink = 1 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size"
                    If Not UnitsExist(Me.SlurryDerateImpellerSizeUnits) Or Me.SlurryDerateImpellerSize = 0 Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If

                ElseIf Me.NumConfigs = 0 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Add Pump Curve With Multiple Configurations Option)"
                    If Not UnitsExist(Me.SlurryDerateImpellerSizeUnits) Or Me.SlurryDerateImpellerSize = 0 Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If

                ElseIf Not UnitsExist(Me.mvarPumpConfig(Me.CurrentConfig).ImpellerDiaUnits) Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Pump Curve Multiple Configuration Option and Add Impeller Size)"
                    If Not UnitsExist(Me.SlurryDerateImpellerSizeUnits) Or Me.SlurryDerateImpellerSize = 0 Then
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Slurry Efficiency De-Rating"
                ' Type 1 needs a factor in the range greater than 0 up to 1. For example, 0.85
                ' passes and 1.2 fails. Other types pass without a value check.
                If Me.SlurryEffDeratingType = 1 Then
                    If (Me.SlurryEffDeratingValue > 0) And (Me.SlurryEffDeratingValue <= 1) Then
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    Else
                        RetVal = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    End If
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Case 3
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "User Defined De-Rating Factors"
                ' The head and flow factors must be positive, while the efficiency factor may be
                ' zero but not negative.
                If Me.UserPumpCH <= 0 Or Me.UserPumpCQ <= 0 Or Me.UserPumpCE < 0 Then
                    RetVal = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select

        Return RetVal
    End Function

End Class
