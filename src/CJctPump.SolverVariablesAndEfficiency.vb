Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Class CJctPump

    ' Type of slurry flow [Optional]

    ' Pressure type [Optional]
    '   1 = Pressure
    '   0 = Head
    ' Pressure Units [Optional]

    ' Flowrate type [Optional]
    '   0 = Volumetric Flowrate
    '   1 = Mass Flowrate
    ' Flowrate Units [Optional]

    ' Power Type [Optional]
    '   0 = Efficiency
    '   1 = Power
    ' Power Units [Optional]

    ' Current configuration (speed and/or impeller configuration selected)
    ' Number of configs
    ' Array for storing the different speed and/or impeller configurations

    ' Reference speed - RPM

    ' Number of seals being dragged

    ' Reference control value (flowrate or pressure) to maintain at the pump
    ' Reference control value units

    ' Method of slurry derate
    '   0 = no slurry derate
    '   1 = slurry derate against impeller size

    ' Maximum impeller size for slurry derate
    ' Maximum impeller size for slurry derate - units

    ' Impeller size link to ImpellerSize/ImpellerRatio [Optional]
    '   0 = linked to ImpellerSize/ImpellerRatio
    '   1 = not linked (SlurryDerateImpellerSize is used)

    ' Nominal Net Positive Suction Head (NPSH) [Optional]
    ' Nominal NPSH units [Optional]
    ' Nominal NPSH (feet)

    ' Motor efficiency (%)
    ' VFD efficiency (%)

    ' Slurry flow multiplier (only calculated if used)
    ' Largest impeller size with slurry flow derate applied ft

    ' Value indicating if the object is in the process of being loaded

    ' Parent junction for this object

    ' Solver Variables

    ' Property definition strings and their status


#Region "Other Procedures and Functions"
    ''' <summary>
    ''' Sets the solver values for speed, impeller, control value, flow and pressure rise from the
    ''' input data. Returns at once while loading or when there is no parent junction.
    ''' </summary>
    Public Sub InitializeSolverVariables(Optional ByRef ForceUpdate As Boolean = True)

        Dim CalcPump As Boolean
        Dim CalcImpeller As Boolean
        Dim CalcControl As Boolean
        Dim CalcFlow As Boolean
        Dim CalcPressure As Boolean

        Dim SpeedVal As Single
        Dim DensityVal As Single
        Dim DataExists As Boolean

        DataExists = DataExists

        'exit sub if object hasn't been completely loaded yet
        If LoadFlag Or ParentJctIndex <= 0 Then Exit Sub

        ' Setup which variables need to be calculated
        If ForceUpdate Then
            CalcPump = True
            CalcImpeller = True
            CalcControl = True
            CalcFlow = True
            CalcPressure = True
            DataExists = True
        Else
            ' When not forced, a value is recalculated only if the junction does not use the
            ' matching GSC variable type, so values the junction already holds are left untouched.
            With GlobalMod.JctObj(ParentJctIndex)
                ' Speed: 0 - Pump Speed RPM
                CalcPump = Not .IsGSCVariableTypeUsed(0)
                ' Impeller: 3 - Impeller Ratio
                CalcImpeller = Not .IsGSCVariableTypeUsed(3)
                ' Control Point: 4 - Pump Control Point
                CalcControl = Not .IsGSCVariableTypeUsed(4)
                ' Flowrate: 1 - Jct Pump Flowrate
                CalcFlow = Not .IsGSCVariableTypeUsed(1)
                ' Pressure Rise: 2 - Jct Pump Pressure Rise
                CalcPressure = Not .IsGSCVariableTypeUsed(2)
            End With
        End If

        ' Solve all variables here
        ' 1.  RPM
        If CalcPump Then
            ' A negative reference speed is replaced by 1; zero is kept.
            If (Speed >= 0) Then
                SpeedSolver = Speed
            Else
                SpeedSolver = 1.0#
            End If
        End If

        ' 2.  Impeller ratio
        If CalcImpeller Then
            ' -1 marks that no impeller size was given. A size is set only for PumpType 0 with
            ' variation type 2 and a selected config.
            ImpellerRatioSolver = 1.0#
            ImpellerSizeSolver = -1
            If PumpType = 0 Then
                If ImpellerVariationType = 1 Then
                    ImpellerRatioSolver = ImpellerRatio
                ElseIf ImpellerVariationType = 2 And _
                CurrentConfig >= 1 Then
                    ImpellerSizeSolver = ImpellerSize * UNITS.Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                End If
            End If
        End If

        ' Slurry Derate
        If SlurryDerateMethod >= 1 Then

            ' This block runs whatever CalcImpeller was, so it uses the impeller values currently
            ' held, including ones the junction's GSC variables keep. -1 stays when no size can be
            ' found.
            SlurryDerateImpellerSizeSolver = -1
            ' Check if slurry derate size is linked or input
            If SlurryDerateImpellerLink = 0 Then
                ' Priority: an explicit impeller size, then the ratio times the config diameter,
                ' then the full config diameter. Example: ratio 0.9 and diameter 12 give 10.8
                ' times the foot factor of the diameter units. With no config selected or no
                ' diameter units, the size stays -1.
                If CurrentConfig >= 1 Then
                    ' Link to impeller size (user specified, or computed from ImpellerRatio/ImpellerSize
                    If ImpellerSizeSolver > 0 Then
                        SlurryDerateImpellerSizeSolver = ImpellerSizeSolver
                    ElseIf ImpellerRatioSolver > 0 And CommonStrings.UnitsExist(PumpConfig(CurrentConfig).ImpellerDiaUnits) Then
                        SlurryDerateImpellerSizeSolver = ImpellerRatioSolver * _
                                                    PumpConfig(CurrentConfig).ImpellerDia * _
                                                    UNITS.Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                    ElseIf CommonStrings.UnitsExist(PumpConfig(CurrentConfig).ImpellerDiaUnits) Then
                        SlurryDerateImpellerSizeSolver = PumpConfig(CurrentConfig).ImpellerDia * _
                                                UNITS.Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                    End If
                End If
            Else ' Not linked, use the specified slurry derate impeller size
                If CommonStrings.UnitsExist(SlurryDerateImpellerSizeUnits) Then
                    SlurryDerateImpellerSizeSolver = SlurryDerateImpellerSize * UNITS.Convert_To_Feet(SlurryDerateImpellerSizeUnits)
                End If
            End If
        End If
        'set the value...
        If CalcFlow Then
            ' Flow and pressure rise start at zero before the pump type may set them.
            PumpFlowSolver = 0.0

        End If
        'set the value...
        If CalcPressure Then
            PressureRiseSolver = 0.0
        End If
        ' 3.  Specified Control Value
        Select Case PumpType

            Case 0
                If CalcControl Then
                    Select Case ControlType
                        Case 0  ' No control specified
                            ControlValueSolver = 0
                        Case 1, 2   ' Constant Flowrate
                            ControlValueSolver = PumpControlFlow
                            ' SpeedVal holds the density here. The slurry multiplier is applied
                            ' only when that density is positive and control units exist;
                            ' otherwise the unscaled control flow is kept.
                            SpeedVal = getDensity(0)
                            If SpeedVal > 0 And CommonStrings.UnitsExist(ControlUnits) Then
                                If ControlType = 1 Then
                                    ' Control type 1 asks for the multiplier with kind 0 and type
                                    ' 2 with kind 1, the same kinds used for pump types 1 and 2
                                    ' below.
                                    SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
                                ElseIf ControlType = 2 Then
                                    SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
                                End If

                                ControlValueSolver = ControlValueSolver * SlurryFlowMultiplier
                            End If
                        Case 3, 4, 5, 6  ' Pressure difference across pump, suction pressure, discharge pressure, bypass flow rate
                            '3a. Pump control pressure
                            ControlValueSolver = PumpControlPressure(0)
                        Case Else
                    End Select
                End If


                ' Flow For A Given Head (1 - Volumetric Flowrate, 2 - Mass Flowrate)
            Case 1
                If CalcFlow Then
                    SpeedVal = getDensity(0)
                    If SpeedVal > 0 And CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                        ' Volumetric design flow becomes a mass rate: cfs times density times the
                        ' parallel pump count, then times the slurry multiplier. Example: 2 cfs at
                        ' 62.375 with two parallel pumps gives 249.5 before the multiplier.
                        ' Nothing is set when the density is not positive or the units are
                        ' missing.
                        PumpFlowSolver = DesignFlowHead * UNITS.Convert_To_CFS(DesignFlowHeadUnits) * SpeedVal * NumberParallelPumps

                        ' SlurryFlowMultiplier is calculated only when slurry flow is modeled
                        SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
                        PumpFlowSolver = PumpFlowSolver * SlurryFlowMultiplier

                        DesignFlowHead = DesignFlowHead
                    End If
                End If
            Case 2
                If CalcFlow Then
                    If CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                        ' Mass design flow needs no density, so only the units are checked.
                        PumpFlowSolver = DesignFlowHead * UNITS.Convert_To_lbm_s(DesignFlowHeadUnits) * NumberParallelPumps

                        ' SlurryFlowMultiplier is calculated only when slurry flow is modelled
                        SlurryFlowMultiplier = PIPEMod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
                        PumpFlowSolver = PumpFlowSolver * SlurryFlowMultiplier
                    End If
                End If
            Case 3  ' Constant Head
                If CalcPressure Then
                    ' Get ft-lbf/lbm to psi conversion
                    DensityVal = GetHtoP()
                    ' Calculate pressure rise
                    If DensityVal > 0 And CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                        ' Head in feet times the GetHtoP factor times the series pump count.
                        ' Example: 100 ft, a factor of 0.433 and two pumps in series give 86.6.
                        PressureRiseSolver = DesignFlowHead * UNITS.Convert_To_Feet(DesignFlowHeadUnits) * DensityVal * NumberSeriesPumps
                    End If
                End If

            Case 4  ' Constant Pressure Rise
                If CalcPressure Then
                    If CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                        PressureRiseSolver = DesignFlowHead * UNITS.Convert_To_psid(DesignFlowHeadUnits) * NumberSeriesPumps
                    End If
                End If

            Case 5
                ' DataExists is True only when ForceUpdate was True. This type therefore sets a
                ' pressure rise only on a forced update, and it uses DesignFlowHead with no unit
                ' conversion.
                If DataExists = True Then
                    ' Calculate pressure rise
                    PressureRiseSolver = DesignFlowHead * NumberSeriesPumps
                End If
            Case Else

        End Select

        ' Nominal NPSH
        If CommonStrings.UnitsExist(NominalNPSHUnits) Then
            NominalNPSHFeet = NominalNPSH * UNITS.Convert_To_Feet(NominalNPSHUnits)
        Else
            ' With no NPSH units the value in feet becomes the special output flag instead of a
            ' number.
            NominalNPSHFeet = COMMON.GetSpecialOutputFlags(3, False)
        End If

        If CommonStrings.UnitsExist(NominalEfficiencyUnits) Then
            NominalEfficiencyDecimal = NominalEfficiency * UNITS.Convert_To_Decimal(NominalEfficiencyUnits)
        Else
            ' Efficiency follows the same rule as NPSH when its units are missing.
            NominalEfficiencyDecimal = COMMON.GetSpecialOutputFlags(3, False)
        End If

    End Sub
    Public Sub SortConfigsByImpeller()

        Dim Flag As Boolean
        Dim ConfigNumSaved As Integer
        Dim SortedConfigs() As CPumpConfiguration
        Dim RPMArray() As Single
        Dim ImpellerDiaArray() As Single
        Dim SortConfigArray() As Integer
        Dim i As Integer
        Dim ImpellerDiaSaved As Single
        Dim RPMSaved As Single

        If EXE_Mode Then On Error Resume Next

        If NumConfigs <= 1 Or CurrentConfig = 0 Then Exit Sub

        ' The count is saved so the re-add loop does not depend on NumConfigs while configs are
        ' cleared and re-added.
        ConfigNumSaved = NumConfigs
        ' The selection is remembered by its RPM and diameter, not its index, because the sort
        ' changes indices. If no config matches afterwards, CurrentConfig keeps its old index; if
        ' several match, the first one wins.
        RPMSaved = CommonStrings.ToSTR(PumpConfig(CurrentConfig).RPM)
        ImpellerDiaSaved = CommonStrings.ToSTR(PumpConfig(CurrentConfig).ImpellerDia)

        ReDim RPMArray(NumConfigs)
        ReDim ImpellerDiaArray(NumConfigs)
        ReDim SortConfigArray(NumConfigs)

        ' Setup the sort array
        For i = 1 To NumConfigs
            SortConfigArray(i) = i
            With PumpConfig(i)
                RPMArray(i) = .RPM
                ' Set up the impeller
                If CommonStrings.UnitsExist(.ImpellerDiaUnits) Then
                    ' Every config's ImpellerDiaSolver is refreshed here as a side effect. A
                    ' config without diameter units is compared by its raw value.
                    .ImpellerDiaSolver = .ImpellerDia * UNITS.Convert_To_Feet(.ImpellerDiaUnits)
                Else
                    .ImpellerDiaSolver = .ImpellerDia
                End If
                ImpellerDiaArray(i) = .ImpellerDiaSolver
            End With
        Next i

        ' Sort the configs based initially on the ImpellerDiaSolver
        CommonSort.SortSingleArrayWithIntegerDescending(ImpellerDiaArray, SortConfigArray, NumConfigs)

        ' Now sort based on the RPM
        Do
            Flag = False
            For i = 1 To NumConfigs - 1
                ' The descending diameter order comes first, and this pass swaps only on a
                ' strictly greater RPM. Equal-RPM configs therefore keep their diameter order, so
                ' the result is ascending RPM with the largest impeller first within one RPM.
                If PumpConfig(SortConfigArray(i)).RPM > PumpConfig(SortConfigArray(i + 1)).RPM Then
                    Flag = True
                    CommonNumbers.SwapIntegers(SortConfigArray(i), SortConfigArray(i + 1))
                    ' The diameter array is swapped along with the index array so the two stay
                    ' parallel.
                    CommonNumbers.SwapSingle(ImpellerDiaArray(i), ImpellerDiaArray(i + 1))
                End If
            Next i
        Loop Until Flag = False

        ReDim SortedConfigs(NumConfigs)
        ' Get Copy of configs
        For i = 1 To NumConfigs
            SortedConfigs(i) = PumpConfig(SortConfigArray(i))
        Next i

        ' Clear out the pump configurations
        ClearConfigs()

        ' Now add back the pump configurations in sorted order
        For i = 1 To ConfigNumSaved
            ' Add a pump configuration
            AddPumpConfig()
            ' Initialize with the values from the sorted array
            mvarPumpConfig(i) = SortedConfigs(i)
            ' Increment the raw data file reference counter if exists
            If Not CommonStrings.EmptyString(SortedConfigs(i).RawDataFileName) And GlobalMod.JctObj(System.Math.Abs(ParentJctIndex)).Number > 0 Then
                ' Each re-added config that names a raw data file registers one reference under
                ' the parent junction's number and the current scenario. This happens only when
                ' that number is positive.
                COMPDATA.RawDataManager.AddRawDataReference(SortedConfigs(i).RawDataFileName, GlobalMod.JctObj(System.Math.Abs(ParentJctIndex)).Number, COMPDATA.ScenarioMgr.CurrentNumber, 1)
            End If
        Next i

        ' Clear the temporary config array
        For i = NumConfigs To 1 Step -1
            SortedConfigs(i) = Nothing
        Next i

        ' Now search for the matching config
        For i = 1 To NumConfigs
            With PumpConfig(i)
                If .ImpellerDia = ImpellerDiaSaved And .RPM = RPMSaved Then
                    CurrentConfig = i
                    Exit For
                End If
            End With
        Next i

    End Sub
    ''' <summary>
    ''' Returns chngerrNone on success. An invalid value or a mismatched pump or control type leaves
    ''' the stored value unchanged and returns chngerrParamValueInvalid. An unknown parameter ID
    ''' returns chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As COMPDATA.ChangeParamsEnum, _
                                               ByRef ChangeCode As COMPDATA.ChangeCodeEnum, _
                                               ByRef NewSingleParam As Single, _
                                               ByRef NewIntParam As Integer, _
                                               ByRef NewStringParam As String) As COMPDATA.ChangeObjErrorEnum
        ' Change the passed particular parameter of object specific values based in the passed
        ' change code.

        If EXE_Mode Then On Error Resume Next

        ' Initialize the error return code
        ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID

            ' Pipe/Junction Special Condition
            Case COMPDATA.ChangeParamsEnum.prmPipeSpecialCond
                ' Only 0 and 1 are accepted, and nothing is stored.
                Select Case NewIntParam
                    Case 0, 1
                        ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select

                ' Pipe/Junction Optimization Level
            Case COMPDATA.ChangeParamsEnum.prmPipeOptLevel
                ' OptimizeFlag = -1 blocks level changes. Accepted levels are 0, 2 and 3, so 1 is
                ' rejected.
                If OptimizeFlag <> -1 Then
                    Dim OptimizeLevel As Integer
                    OptimizeLevel = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, OptimizeLevel, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone Then
                        Select Case OptimizeLevel
                            Case 0, 2, 3
                                OptimizeFlag = OptimizeLevel
                            Case Else
                                ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case COMPDATA.ChangeParamsEnum.prmJctPumpSpeed
                If PumpType = 0 And ControlType = 0 Then
                    Dim lNewSpeed As Single
                    lNewSpeed = Speed
                    ' convert from % to actual value for change if appropriate
                    If (ChangeCode = COMPDATA.ChangeCodeEnum.chngSetEqualTo) Or (ChangeCode = COMPDATA.ChangeCodeEnum.chngAddValue) Then
                        ' Set and Add take the speed as a percent, so 80 becomes 0.8 before it is
                        ' applied. NewSingleParam is ByRef, so the caller's variable is divided as
                        ' well. Other change codes use the value as passed.
                        NewSingleParam = NewSingleParam / 100.0!
                    End If
                    ChangeSingleValue(ChangeCode, NewSingleParam, lNewSpeed, ChangeJctSpecificParams)
                    If (ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone) Then
                        ' The changed speed must be positive.
                        If (lNewSpeed > 0) Then
                            Speed = lNewSpeed
                        Else
                            ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case COMPDATA.ChangeParamsEnum.prmJctPumpFlow
                ' Design flow can change only for pump types 1 and 2, and the result must be
                ' positive.
                If PumpType = 1 Or PumpType = 2 Then
                    Dim lNewFlow As Single
                    lNewFlow = DesignFlowHead
                    ChangeSingleValue(ChangeCode, NewSingleParam, lNewFlow, ChangeJctSpecificParams)
                    If (ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone) Then
                        If (lNewFlow > 0) Then
                            DesignFlowHead = lNewFlow
                        Else
                            ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case COMPDATA.ChangeParamsEnum.prmJctPumpControlPoint
                ' Control point changes need PumpType 0 with an active control type, and the
                ' result must be positive.
                If PumpType = 0 And ControlType > 0 Then
                    Dim lNewCtrlPt As Single
                    lNewCtrlPt = ControlValue
                    ChangeSingleValue(ChangeCode, NewSingleParam, lNewCtrlPt, ChangeJctSpecificParams)
                    If (ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrNone) Then
                        If (lNewCtrlPt > 0) Then
                            ControlValue = lNewCtrlPt
                        Else
                            ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case Else
                ChangeJctSpecificParams = COMPDATA.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

    End Function

    ' Function to get the specified pump efficiency at the specified location in the pipeline
    Public Function GetPowerEffValueAt(ByRef CalcLocation As pumpsumOutputEnum, _
                                            ByRef PipeIndex As Integer, _
                                            ByRef ViscDataExist As Boolean, _
                                            ByRef RunningSolver As Boolean, _
                                    Optional ByVal AllowEfficiencyOver100 As Boolean = False, _
                                    Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False) As Double

        ' The values form a chain: ideal power, pump efficiency, shaft power, motor efficiency,
        ' motor power, VFD efficiency, VFD power, overall efficiency. Each stage needs the ones
        ' before it, so the function walks the chain and stops at the stage CalcLocation names.
        ' OverrideInitial marks that the return value has been set.
        Dim OverrideInitial As Boolean
        Dim OutFlow As Double
        Dim OutDeltaP As Single
        Dim PowerIdealCFSf_S As Double
        Dim PumpEfficiency As Double
        Dim MotorEfficiency As Double
        Dim PowerShaft_BTU_sec As Double
        Dim PowerMotor_BTU_sec As Double
        Dim VFDEfficiency As Double
        Dim PowerVFD_BTU_sec As Double
        Dim OverallEfficiency As Double


        If EXE_Mode Then On Error Resume Next

        ' Initialize variables
        OverrideInitial = False

        ' Get the output flow of the pipe
        OutFlow = GlobalMod.PipeObj(PipeIndex).OutputFlowPipe

        ' Ideal power is computed here only for positive flow with pump types 0, 3 and 4. The
        ' pressure rise is turned into head by dividing by GetHtoP and is scaled by the junction's
        ' design factor. All other cases take the solver's ideal power.
        If ((OutFlow > 0) And ((PumpType = 0) Or (PumpType = 3) Or (PumpType = 4))) Then
            ' Get the Pressure Rise (DeltaP) Across the pump in Feet
            OutDeltaP = GlobalMod.JctObj(Me.ParentJctIndex).DesignFactor * GetPumpDP(CSng(OutFlow)) / GetHtoP()

            ' Get the IdealPower
            PowerIdealCFSf_S = OutDeltaP * OutFlow * 0.00128506746

        Else  ' Otherwise get the ideal power from the solver
            PowerIdealCFSf_S = SolveMod.CalcPumpIdealPower(Me.ParentJctIndex, RunningSolver)

        End If

        ' Calculate and apply efficiencies in order
        'Calculation Order: PumpEfficiency, MotorEfficiency, VFDEfficiency
        ' PumpEfficiency = PowerIdealCfsFts / ShaftPower
        ' ShaftPower = PowerIdeal / PumpEfficiency

        If CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumIdealPower Then
            GetPowerEffValueAt = PowerIdealCFSf_S
            OverrideInitial = True
        End If

        ' Shaft Power calculated from Pump Efficiency value
        If Not OverrideInitial Then
            PumpEfficiency = GetPumpEfficiency(CSng(OutFlow), False)
            If CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumPumpEff Then
                ' When pump efficiency itself is asked for, a non-positive value becomes the
                ' special output flag. For later stages it becomes 1, so shaft power equals ideal
                ' power. AllowEfficiencyZeroAndBelow keeps the value unchanged in both cases.
                If ((PumpEfficiency <= 0) And Not AllowEfficiencyZeroAndBelow) Then
                    PumpEfficiency = COMMON.GetSpecialOutputFlags(3, False)
                End If
                GetPowerEffValueAt = PumpEfficiency
                OverrideInitial = True
            ElseIf ((PumpEfficiency <= 0) And Not AllowEfficiencyZeroAndBelow) Then
                PumpEfficiency = 1
            End If
        End If

        If Not OverrideInitial Then
            ' A non-positive efficiency reaches this point only when AllowEfficiencyZeroAndBelow
            ' is set; the shaft power then carries the special output flag.
            If (PumpEfficiency > 0) Then
                PowerShaft_BTU_sec = PowerIdealCFSf_S / PumpEfficiency
            Else
                PowerShaft_BTU_sec = COMMON.GetSpecialOutputFlags(3, False)
            End If
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumShaftPower) Then
                GetPowerEffValueAt = PowerShaft_BTU_sec
                OverrideInitial = True
            End If
        End If

        ' Motor Power Calculated from Motor Efficiency value
        If Not OverrideInitial Then
            MotorEfficiency = CalcMotorEfficiency(PowerShaft_BTU_sec)
            ' Motor efficiency is returned as calculated. For later stages a non-positive value
            ' becomes 1 whatever AllowEfficiencyZeroAndBelow says, so motor power equals shaft
            ' power.
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumMotorEff) Then
                GetPowerEffValueAt = MotorEfficiency
                OverrideInitial = True
            ElseIf MotorEfficiency <= 0 Then
                MotorEfficiency = 1.0#
            End If
        End If

        If Not OverrideInitial Then
            If (MotorEfficiency > 0) Then
                PowerMotor_BTU_sec = PowerShaft_BTU_sec / MotorEfficiency
            Else
                PowerMotor_BTU_sec = COMMON.GetSpecialOutputFlags(3, False)
            End If
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumMotorPower) Then
                GetPowerEffValueAt = PowerMotor_BTU_sec
                OverrideInitial = True
            End If
        End If

        ' Calcluate and Apply VFD Efficiency
        If Not OverrideInitial Then
            VFDEfficiency = CalcVFDEfficiency(PowerMotor_BTU_sec)
            ' VFD efficiency follows the same rule as motor efficiency.
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumVFDEff) Then
                GetPowerEffValueAt = VFDEfficiency
                OverrideInitial = True
            ElseIf (VFDEfficiency <= 0) Then
                VFDEfficiency = 1.0#
            End If
        End If

        If Not OverrideInitial Then
            If (VFDEfficiency > 0) Then
                PowerVFD_BTU_sec = PowerMotor_BTU_sec / VFDEfficiency
            Else
                PowerVFD_BTU_sec = COMMON.GetSpecialOutputFlags(3, False)
            End If
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumOverallPower) Then
                GetPowerEffValueAt = PowerVFD_BTU_sec
                OverrideInitial = True
            End If
        End If

        ' The value is the overall Efficiency
        If Not OverrideInitial Then
            ' Calculate the combined efficiency 
            If ((PumpEfficiency > 0) And (MotorEfficiency > 0) And (VFDEfficiency > 0)) Then
                ' Example: 0.8 × 0.95 × 0.97 gives about 0.737. Any non-positive stage makes the
                ' result the special output flag.
                OverallEfficiency = PumpEfficiency * MotorEfficiency * VFDEfficiency
            Else
                OverallEfficiency = COMMON.GetSpecialOutputFlags(3, False)
            End If
            If (CalcLocation = GlobalMod.pumpsumOutputEnum.pumpsumOverallEff) Then
                GetPowerEffValueAt = OverallEfficiency
                OverrideInitial = True
            End If
        End If

        ' A CalcLocation not handled above returns the special output flag.
        If Not OverrideInitial Then
            GetPowerEffValueAt = COMMON.GetSpecialOutputFlags(3, False)
        End If

    End Function
    Public Sub AddMotorEff(ByRef Power As Single, ByRef Efficiency As Single)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        ' Stores one power/efficiency point in the motor efficiency set.
        i = mvarMotorEfficiency.AddXYData(Power, Efficiency, 1, -2, False)

    End Sub
    Public Sub AddVFDEff(ByRef Power As Single, ByRef Efficiency As Single)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        i = mvarVFDEfficiency.AddXYData(Power, Efficiency, 1, -2, False)
    End Sub
    ''' <summary>
    ''' TerminateObject releases both data sets. Otherwise both are emptied and reset to one Y group
    ''' with units "None", so later AddMotorEff and AddVFDEff calls still have a set to add to.
    ''' </summary>
    Public Sub ClearAllMotorAndVFDEffData(Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarMotorEfficiency = Nothing
            mvarVFDEfficiency = Nothing
        Else
            With mvarMotorEfficiency
                .ClearAllXYData()
                .ResetNumYGroups((1))
                .XUnits = "None"
                .YUnits(1) = "None"
            End With
            With mvarVFDEfficiency
                .ClearAllXYData()
                .ResetNumYGroups((1))
                .XUnits = "None"
                .YUnits(1) = "None"
            End With
        End If


    End Sub
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        Dim LineString As String
        Dim NumCharSkip As Integer
        Dim ConfigLineString As String
        Dim DataLineOffset As Integer
        Dim i As Integer

        ' Purpose of this procedure is to take the input string and remove all non-custom data and
        ' return the result.
        If EXE_Mode Then On Error Resume Next

        'Replace reference data sets (RDS) by empty string
        LineString = CommonStrings.ReplaceStringWithString(InString, "RDS", "", True)

        ' Get rid of the Control Type variable
        LineString = CommonStrings.NullFieldInString(LineString, 4, sepTypeEnum.SepTypeComma)

        ' Kill the Configuration
        LineString = CommonStrings.NullFieldInString(LineString, 5, sepTypeEnum.SepTypeComma)

        ' Encrypted code indicator
        LineString = CommonStrings.NullFieldInString(LineString, 13, sepTypeEnum.SepTypeComma)

        ' Count the number of configurations for computing strings
        NumCharSkip = 0
        ' Each stored config writes a variable number of comma-separated fields, so every field
        ' after the configs is shifted by the total comma count of their BuildData(9999) strings.
        ' These offsets hold only while mvarNumConfigs and NumSealDrags match the string being
        ' cleaned.
        For i = 1 To mvarNumConfigs
            With mvarPumpConfig(i)
                ConfigLineString = .BuildData(9999)
                NumCharSkip += CountCharacterOccurence(ConfigLineString, ",")
            End With
        Next i

        DataLineOffset = 15 + NumCharSkip
        ' Example: with NumCharSkip = 20 these two indicator fields are 35 and 36.
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)    'Null out the "specify for each branch" indicator

        ' Need to get just before the motor information and Kill the "specify for each branch" indicator
        DataLineOffset = 16 + NumCharSkip
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)    'Null out the "specify for each branch" indicator

        ' We are now at the start of the motor information
        ' Number on Seal Drags
        DataLineOffset = 32 + NumCharSkip + (NumSealDrags * 3) - 1
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)    'Null the Num Seal Drags

        ' Skip the Seal drag data
        LineString = NullFieldInString(LineString, DataLineOffset + 1, sepTypeEnum.SepTypeComma)    'Null as many Seal Drag values
        LineString = NullFieldInString(LineString, DataLineOffset + 2, sepTypeEnum.SepTypeComma)
        LineString = NullFieldInString(LineString, DataLineOffset + 3, sepTypeEnum.SepTypeComma)

        ' Get to the flag controling the slurry derate impeller size linkage
        DataLineOffset = 46 + NumCharSkip + (NumSealDrags * 3) - 1
        DataLineOffset = DataLineOffset - 5
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma) ' Slurry Derate Mode

        ' Seek into the starting point of the Control Point Unit
        DataLineOffset = 25 + NumCharSkip + (NumSealDrags * 3) - 1
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)
        LineString = NullFieldInString(LineString, DataLineOffset + 1, sepTypeEnum.SepTypeComma)    'Null as many NPSH value
        LineString = NullFieldInString(LineString, DataLineOffset + 2, sepTypeEnum.SepTypeComma)
        LineString = NullFieldInString(LineString, DataLineOffset + 3, sepTypeEnum.SepTypeComma)
        LineString = NullFieldInString(LineString, DataLineOffset + 4, sepTypeEnum.SepTypeComma)

        DataLineOffset = 61
        DataLineOffset += NumCharSkip + (NumSealDrags * 3) - 1
        DataLineOffset = DataLineOffset - 5
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)  ' Pump Power Units

        ' Get to the tail option isolated flag
        DataLineOffset = 91 + NumCharSkip + (NumSealDrags * 3) - 1
        DataLineOffset = DataLineOffset - 5
        LineString = NullFieldInString(LineString, DataLineOffset, sepTypeEnum.SepTypeComma)  ' Pump Bypass Isolated Check Vavle MODE

        ' Return the Resulting String.
        RemoveNonCustomData = LineString

    End Function
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        Dim i As Integer
        Dim Ptr As Integer
        Dim NumParamsFound As Integer

        If EXE_Mode Then On Error Resume Next

        ' PrevLineNumber is the index into the properties defined array that the search
        ' should start at.
        ' If PrevLineNumber = -2 then this routine is initializing.  The mvarPropDefString
        ' array is filled with the propert strings for all defined parameters that have
        ' one string.
        ' If PrevLineNumber = -1 then we are indicating that we want the number of
        ' strings that meet the criteria from the beginning of the array.  This value
        ' is returned in the PrevLineNumber variable.
        ' If PrevLineNumber >= 0 then this it is assumed that this is a vaild number
        ' that represents the number of the next array element to look at.  If no
        ' more properties meet the criteria, PrevLineNumber is set to 0 on return.

        ' If ReturnStatus = 2 then the parameter definitions for all parameters
        ' are returned.  If ReturnStatus = 1 then only parameters that have been
        ' marked as defined are returned.  If ReturnStatus = 0 then only parameters
        ' that have been checked as undefined are returned.

        ' Initialize variables
        If PrevLineNumber = -2 Then
            ' -2 resets the store to 100 empty slots and returns nothing else.
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(100)
            ReDim mvarPropDefStatus(100)
            Exit Sub
        ElseIf (PrevLineNumber < 0) Then
            Ptr = 1
        Else
            Ptr = PrevLineNumber + 1
        End If
        ' Starting past the last entry ends the search: PrevLineNumber becomes 0 and DefinedString
        ' is empty.
        If Ptr > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        NumParamsFound = 0

        For i = Ptr To mvarNumPropDefs
            If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    NumParamsFound += 1
                Else
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(i)
                    Else
                        ' Get the actual status definition
                        If (mvarPropDefStatus(i) = 0) Then
                            ' The parameter is undefined and needs to be defined by the user
                            DefinedString = mvarPropDefString(i) & " = Undefined"
                        Else
                            ' This is a defined parameter and may be different from the default
                            ' value since the program may have included a default value for
                            ' illustrative purposes
                            DefinedString = mvarPropDefString(i) & " = Defined"
                        End If
                    End If
                    ' The found index is returned so the caller can pass it back to resume after
                    ' it.
                    PrevLineNumber = i
                    Exit For
                End If
            ElseIf i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                PrevLineNumber = 0
                DefinedString = ""
            End If
        Next i

        If PrevLineNumber < 0 Then PrevLineNumber = NumParamsFound : DefinedString = ""

    End Sub
    ''' <summary>
    ''' Returns a percent, clamped to 0..100 unless the Allow flags are set. A config index outside
    ''' 1..mvarNumConfigs returns 0, and a config without efficiency data returns 100. A negative
    ''' Density means the water default is used.
    ''' </summary>
    Public Function CalcEfficiency(ByRef LocalConfig As Integer, ByRef Flowrate As Double, _
                          Optional ByRef Density As Single = -1.0!, _
                          Optional ByVal AllowEfficiencyOver100 As Boolean = False, _
                          Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False, _
                          Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Double

        Dim locPowerValue As Double
        Dim LocHeadAdded As Double
        Dim locHead As Double
        Dim locDensity As Double

        ' Variable used for calculating efficiencies with RawDataSet.GetInterpolatedValue routine.
        Dim x As Double

        Dim j As Integer

        If Density < 0 Then
            locDensity = 62.375 ' Default to water density - lbm/ft3
        Else
            locDensity = CDbl(Density)
        End If

        If (LocalConfig > 0) And (LocalConfig <= mvarNumConfigs) Then
            With mvarPumpConfig(LocalConfig)

                ' Return full efficiency automatically if no data is associated with this configuration
                If (.EfficiencyDataExists) Then


                    ' Get the efficiency either from the efficiency curve or from the power curve
                    Select Case PowerType
                        Case 0 ' EFFICIENCY CURVE
                            If .EffCurveFitType = 1 Then ' Standard curve fit with coefficients
                                For j = 0 To .NumEffCurveFitConsts - 1
                                    ' Polynomial in flow: c0 + c1·Q + c2·Q² and so on. Example:
                                    ' constants 10, 2 and -0.01 at Q = 50 give 10 + 100 - 25 = 85
                                    ' before the unit conversion.
                                    CalcEfficiency = CalcEfficiency + (.EffCurveFitConstant(j) * Flowrate ^ j)
                                Next j
                            ElseIf .EffCurveFitType = 2 Then ' Specified X-Y data
                                ' Convert Flow to efficiency value
                                x = Flowrate
                                j = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                If j > 0 Then
                                    ' Interpolation needs at least two points; otherwise the
                                    ' efficiency stays 0.
                                    If COMPDATA.RawDataManager(j).NumDataPoints > 1 Then
                                        CalcEfficiency = COMPDATA.RawDataManager(j).GetInterpolatedValue(x, 3, True, False, 0)
                                    End If
                                End If
                            End If


                            ' Convert the value into a % value
                            CalcEfficiency = CalcEfficiency * UNITS.Convert_To_Decimal(PowerUnits) * 100

                        Case 1 ' POWER CURVE
                            ' Get the pump power and the pump head rise at the flow
                            locPowerValue = CalcPower(LocalConfig, Flowrate, locDensity)
                            LocHeadAdded = CalcHeadRise(LocalConfig, Flowrate, locDensity, 1)

                            ' Convert the head to feet
                            If PressureType = 0 Then
                                ' Head is converted to feet only when the curve is in head. A
                                ' pressure curve value is used as returned.
                                LocHeadAdded = LocHeadAdded * UNITS.Convert_To_Feet(PressureUnits)
                            End If

                            Select Case FlowType
                                Case 0 ' Volumetric Flowrate
                                    ' locHead holds a mass rate: volumetric flow times density, or
                                    ' mass flow directly.
                                    locHead = Flowrate * UNITS.Convert_To_CFS(FlowUnits) * locDensity

                                Case 1 ' Mass Flowrate
                                    locHead = Flowrate * UNITS.Convert_To_lbm_s(FlowUnits)
                            End Select

                            ' Convert the pump power
                            locPowerValue = locPowerValue * UNITS.Convert_To_Btu_p_s(PowerUnits) / 0.00128506746

                            ' Compute the efficiency
                            If locPowerValue > 0 Then
                                ' Zero or negative power gives an efficiency of 0.
                                CalcEfficiency = 100 * (LocHeadAdded) * locHead / locPowerValue
                            Else
                                CalcEfficiency = 0
                            End If
                        Case Else

                    End Select
                Else
                    CalcEfficiency = 100
                End If

            End With
        End If

        ' Make sure that the CalcEfficiency value is between 0 and 100
        ' Efficiencies may go below 0 for vendor data if allowed
        If ((CalcEfficiency < 0.0#) And (Not AllowEfficiencyZeroAndBelow)) Then CalcEfficiency = 0.0#
        If ((CalcEfficiency > 100.0#) And (Not AllowEfficiencyOver100)) Then CalcEfficiency = 100.0#

    End Function
    ''' <summary>
    ''' Declared without a return type, so the result comes back as Object. A parent index of 0
    ''' gives the water default, and a non-positive junction override falls back to the fluid
    ''' density. Abs lets a negative index reach its junction.
    ''' </summary>
    Public Function GetCurveRefDensity()

        ' There are two cases, the curve reference is the default water density
        ' Or the curve reference is a local or global user override value
        If ParentJctIndex = 0 Then
            GetCurveRefDensity = 62.375 ' Default to water density - lbm/ft3
        ElseIf GlobalMod.JctObj(System.Math.Abs(ParentJctIndex)).CurveRefDensitySolver <= 0 Then
            GetCurveRefDensity = getDensity(0)
        Else
            GetCurveRefDensity = GlobalMod.JctObj(System.Math.Abs(ParentJctIndex)).CurveRefDensitySolver
        End If

    End Function

#End Region


End Class
