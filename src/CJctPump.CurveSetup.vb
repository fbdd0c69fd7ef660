' Converts pump solver values into user units and works out motor and VFD efficiency and required
' NPSH. It also builds speed- and impeller-adjusted copies of the pump curves. getDensity and
' GetHtoP provide the density (lbm/ft3) and head-to-pressure factor that the other routines use;
' each falls back to fixed defaults when the parent junction or its pipe gives no usable value.
' SetupPumpCurveData is the main setup step. It saves the solver values the curves are built from,
' gathers every configuration that runs at the current configuration's RPM, and sorts them by
' impeller diameter, largest first. It then keeps unadjusted copies and builds adjusted copies
' through AdjustRawDataForPumpData (table data) or AdjustCurveFitsForPumpData (curve fits). Each
' adjusted copy is scaled by speed, impeller ratio and the CH, CQ and CE factors.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Class CJctPump

    '2007.12.05 Slurry Derating Methods
    '2008.05.22
    '/2008.05.22
    'Transient pump data adjusted from base configuration to actual PumpCQ, CH, and NPSH
    '(I don't think I need "unadjusted" raw data, since the unadjusted data is recorded in the variable "PumpConfig()" above
    '2008.05.22
    '/2008.05.22

    Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = Nothing) As Single
        ' ReturnUnits is cleared first, so any branch that sets no units returns an empty string.
        ' Any branch that assigns no result returns the function's default of 0.
        ReturnUnits = ""
        ' There are two lookup modes. The transient (XTS) mode picks the value from PumpType and
        ' ControlType. The general search (GSC) mode picks it from the search parameter passed in
        ' GSCParameter.
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                ' When no transient exists, the XTS mode returns 0 with empty units.
                If TransientExists Then
                    ' With a fixed-speed pump type and no control, the speed is reported.
                    ' SpeedSolver is a fraction, so 0.85 is returned as 85 Percent, and
                    ' SolverValue receives the raw 0.85.
                    If PumpType = 0 And Me.ControlType = 0 Then
                        SolverValue = SpeedSolver
                        GetSolverValueInUserUnits = SpeedSolver * 100.0
                        ReturnUnits = "Percent"
                    ElseIf PumpType = 0 And ControlType > 0 Then
                        ' Every controlled branch reports in ControlUnits. Each case also hands
                        ' the internal value back through the ByRef SolverValue argument.
                        ReturnUnits = ControlUnits
                        Dim TempFlt As Single
                        Select Case ControlType
                            Case 1 'PumpCQRho
                                ' PumpFlowSolver is divided by density (lbm/ft3) to give cubic
                                ' feet per second before conversion. For example, 124.75 / 62.375
                                ' = 2 CFS.
                                SolverValue = PumpFlowSolver / Me.getDensity()
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_CFS(ControlUnits)
                            Case 2 'PumpCQ
                                SolverValue = PumpFlowSolver
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_from_lbm_s(ControlUnits)
                            Case 3 'SuctionJctHead
                                ' The ambient pressure at elevation 1 is subtracted to give a
                                ' gauge value. That value is divided by the head-to-pressure
                                ' factor and elevation 1 is added, giving head in feet. For
                                ' example, gauge 43 / 0.43 = 100 ft, plus an elevation of 10 gives
                                ' 110 ft.
                                SolverValue = DischargePressureSolver - SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(ControlUnits)
                            Case 4 'SuctionJctPress
                                '05/11/04 - Reversed the elevations here.
                                SolverValue = DischargePressureSolver
                                ' The ambient pressure at elevation 2 is passed to ConvertPressure
                                ' as its reference value. The pure pressure-rise branches below
                                ' pass -1 in that position instead.
                                TempFlt = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", ControlUnits, TempFlt)
                            Case 5 'DischargeJctHead
                                SolverValue = SuctionPressureSolver - SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(ControlUnits)
                            Case 6 'DischargeJctPress
                                '05/11/04 - Reversed the elevations here.
                                SolverValue = SuctionPressureSolver
                                ' This case takes its ambient reference from elevation 1, while
                                ' case 4 uses elevation 2.
                                TempFlt = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", ControlUnits, TempFlt)
                        End Select
                    ElseIf PumpType = 1 Then
                        ' A flow-controlled pump reports volumetric flow in DesignFlowHeadUnits,
                        ' using the same density division as control case 1.
                        SolverValue = PumpFlowSolver / Me.getDensity()
                        GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_CFS(DesignFlowHeadUnits)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 2 Then
                        SolverValue = PumpFlowSolver
                        GetSolverValueInUserUnits = SolverValue * UNITS.Convert_from_lbm_s(DesignFlowHeadUnits)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 3 Then
                        ' A head-controlled pump turns its pressure rise into feet of head through
                        ' GetHtoP.
                        SolverValue = PressureRiseSolver / GetHtoP()
                        GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(DesignFlowHeadUnits)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 4 Then
                        SolverValue = PressureRiseSolver
                        ' A pressure rise is a difference, so no ambient reference is given (-1).
                        GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", DesignFlowHeadUnits, -1)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 5 Then
                        ' For this pump type only SolverValue is filled. The result stays 0 and
                        ' the units stay empty.
                        SolverValue = PressureRiseSolver
                    End If
                End If
            Case solverValueTypeEnum.solverValueTypeGSC
                ' GSCParameter defaults to 0. Any value not listed falls to Case Else and returns
                ' 0 with empty units.
                Select Case GSCParameter
                    Case GeneralSearchParameterEnum.SearchParamSpeed 'SpeedSolver
                        SolverValue = SpeedSolver
                        GetSolverValueInUserUnits = SpeedSolver * 100.0
                        ReturnUnits = "Percent"
                        Exit Select
                    Case GeneralSearchParameterEnum.SearchParamDesignFlow
                        ' For pump types other than 1 and 2, the result stays 0 but ReturnUnits is
                        ' still set to DesignFlowHeadUnits below.
                        If PumpType = 1 Then
                            SolverValue = PumpFlowSolver / Me.getDensity()
                            GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_CFS(DesignFlowHeadUnits)
                        ElseIf PumpType = 2 Then
                            SolverValue = PumpFlowSolver
                            GetSolverValueInUserUnits = SolverValue * UNITS.Convert_from_lbm_s(DesignFlowHeadUnits)
                        End If
                        ReturnUnits = DesignFlowHeadUnits
                        Exit Select
                    Case GeneralSearchParameterEnum.SearchParamDesignHead
                        If PumpType = 3 Then
                            SolverValue = PressureRiseSolver / GetHtoP()
                            GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(DesignFlowHeadUnits)
                        ElseIf PumpType = 4 Then
                            SolverValue = PressureRiseSolver
                            GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", DesignFlowHeadUnits, -1)
                        End If
                        ReturnUnits = DesignFlowHeadUnits
                        Exit Select
                    Case GeneralSearchParameterEnum.SearchParamImpeller
                        ' Type 1 reports the impeller ratio as a percent. Type 2 reports the size,
                        ' held in feet, in the current configuration's diameter units. Any other
                        ' type returns 0 with empty units.
                        If ImpellerVariationType = 1 Then
                            SolverValue = ImpellerRatioSolver
                            GetSolverValueInUserUnits = ImpellerRatioSolver * 100.0
                            ReturnUnits = "Percent"
                        ElseIf ImpellerVariationType = 2 Then
                            SolverValue = ImpellerSizeSolver
                            ReturnUnits = PumpConfig(CurrentConfig).ImpellerDiaUnits
                            GetSolverValueInUserUnits = ImpellerSizeSolver * UNITS.Convert_From_Feet(ReturnUnits)
                        End If
                        Exit Select
                    Case GeneralSearchParameterEnum.SearchParamOpControl
                        ' This mapping repeats the transient control branch case for case, so a
                        ' change to either must be made in both.
                        ReturnUnits = ControlUnits
                        Select Case ControlType
                            Case 1 'PumpCQRho
                                SolverValue = PumpFlowSolver / Me.getDensity()
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_CFS(ControlUnits)
                            Case 2 'PumpCQ
                                SolverValue = PumpFlowSolver
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_from_lbm_s(ControlUnits)
                            Case 3 'SuctionJctHead
                                SolverValue = DischargePressureSolver - SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(ControlUnits)
                            Case 4 'SuctionJctPress
                                '05/11/04 - Reversed the elevations here.
                                SolverValue = DischargePressureSolver
                                Dim TempFlt As Single = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", ControlUnits, TempFlt)
                            Case 5 'DischargeJctHead
                                SolverValue = SuctionPressureSolver - SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = SolverValue / GetHtoP() + JctObj(ParentJctIndex).JctElevation(1)
                                GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(ControlUnits)
                            Case 6 'DischargeJctPress
                                '05/11/04 - Reversed the elevations here.
                                SolverValue = SuctionPressureSolver
                                Dim TempFlt As Single = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                GetSolverValueInUserUnits = UNITS.ConvertPressure(SolverValue, "", ControlUnits, TempFlt)
                        End Select
                        Exit Select
                    Case Else
                        Exit Select
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Converts the power from Btu/s into the X units of the motor efficiency table and
    ''' interpolates an efficiency. If there is no table, or its units are unknown, the special
    ''' output flag 3 is returned instead. An interpolated value above special flag 0 is taken as a
    ''' percentage, so a table value of 92 above that limit is returned as 0.92.
    ''' </summary>
    Private Function CalcMotorEfficiency(ByRef PowerBtuPerSec As Double) As Double
        'Inputs horsepower of pump in Btu/s
        'Returns efficiency of motor
        Dim Eff As Double
        Dim PowerUserUnits As Single
        If mvarMotorEfficiency Is Nothing Or (UnitsExist(MotorEfficiency.XUnits) = False) Then
            Return GetSpecialOutputFlags(3, False)
        Else
            With MotorEfficiency
                ' The power is narrowed to Single before interpolation.
                PowerUserUnits = PowerBtuPerSec * UNITS.GetConversionFactor(UnitsConstant.unitsPower, "Btu/s", .XUnits)
                Eff = .GetInterpolatedValue(PowerUserUnits, 1, False, False, 0)
                If Eff > GetSpecialOutputFlags(0, True) Then
                    'Assume that if the eff > 1, it is in percentage values
                    'And a number > maxlimit is "Off" or other value
                    Eff = Eff / 100
                    Return Eff
                Else
                    Return Eff
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Appends one time/value point to the transient table at Index. In EXE mode, errors are
    ''' skipped by On Error Resume Next, so a bad Index adds nothing and raises nothing. The index
    ''' of the new point is not used.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim NewPointIndex As Integer
        With mvarTransientData(Index)
            NewPointIndex = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub

    ''' <summary>
    ''' Follows the same steps as CalcMotorEfficiency but reads the VFD efficiency table, including
    ''' the same missing-table flag and percentage rule.
    ''' </summary>
    Private Function CalcVFDEfficiency(ByRef PowerBtuPerSec As Double) As Double
        'Inputs horsepower of pump in Btu/s
        'Returns efficiency of motor
        Dim Eff As Double
        Dim PowerUserUnits As Single
        If mvarVFDEfficiency Is Nothing Or (UnitsExist(VFDEfficiency.XUnits) = False) Then
            Return GetSpecialOutputFlags(3, False)
        Else
            With VFDEfficiency
                PowerUserUnits = PowerBtuPerSec * UNITS.GetConversionFactor(UnitsConstant.unitsPower, "Btu/s", .XUnits)
                Eff = .GetInterpolatedValue(PowerUserUnits, 1, False, False, 0)
                If Eff > GetSpecialOutputFlags(0, True) Then
                    'Assume that if the eff > 1, it is in percentage values
                    'And a number > maxlimit is "Off" or other value
                    Eff = Eff / 100
                    Return Eff
                Else
                    Return Eff
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns required NPSH in feet for configuration LocalConfig. A configuration outside 1 to
    ''' NumConfigs returns 0. Fit type 1 sums constant(i) times flow to the power i; for example,
    ''' constants 10 and 0.5 at flow 4 give 10 + 2 = 12 ft. Fit type 2 interpolates a named raw data
    ''' set. A negative Density means the default of 62.375 is used.
    ''' </summary>
    Public Function CalcNPSHR(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = -1, Optional ByRef LocalG As Single = 1.0) As Double
        'CalcNPSHR calculates the suction pressure required to avoid cavitation
        Dim NPSHFt As Single = 0.0
        Dim NPSHpsid As Single = 0.0
        Dim ConstantIndex As Integer
        Dim TempFlo As Single
        Dim rho As Single
        Dim MoleLookupIndex As Integer
        If Density < 0 Then
            rho = 62.375
        Else
            rho = Density
        End If
        ' LocalConfig 0 also fails this test, so it returns 0.
        If (LocalConfig > 0 And LocalConfig <= Me.mvarNumConfigs) Then
            With mvarPumpConfig(LocalConfig)
                Select Case .NPSHCurveFitType
                    'Pump Configuration Number
                    Case 1
                        'Curve fit for NPSH vs Flow (User-Entered Coefficients)
                        For ConstantIndex = 0 To .NumNPSHCurveFitConsts - 1
                            NPSHFt = NPSHFt + (.NPSHCurveFitConstant(ConstantIndex) * (Flowrate ^ ConstantIndex))
                        Next
                        Exit Select
                    Case 2
                        'Table Lookup of NPSHFt vs. flow
                        TempFlo = Flowrate
                        MoleLookupIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                        ' The lookup only runs when the data set is found and has at least two
                        ' points to interpolate between. Otherwise NPSHFt stays 0.
                        If (MoleLookupIndex > 0 AndAlso COMPDATA.RawDataManager(MoleLookupIndex).NumDataPoints > 1) Then
                            'Interpolate for a value
                            NPSHFt = COMPDATA.RawDataManager(MoleLookupIndex).GetInterpolatedValue(TempFlo, 2, True, False, 0)
                        End If
                End Select
                'Depending on pressure type, this should be psid, ft, or m
                'NPSH is always converted to psid
                'NOW DOES NOT MATTER - NPSH is always in ft
                Select Case Me.PressureType
                    ' For pressure type 1, the value is converted from PressureUnits to psid. It
                    ' is then turned back into feet by dividing by rho times LocalG times a fixed
                    ' factor. Other pressure types return the fit value unchanged.
                    Case 1
                        'Given psi or kPa, so convert to psid 
                        NPSHpsid = UNITS.ConvertPressure(NPSHFt, PressureUnits, "psid", -1)
                        'NPSHFt is always based on the density at density1
                        NPSHFt = NPSHpsid / (rho * LocalG * 0.0002158399718807119)
                End Select
            End With
        End If
        Return NPSHFt
    End Function

    ''' <summary>
    ''' Returns density in lbm/ft3. Without a parent junction, it returns 62.375. When the first
    ''' pipe index is 0 and the system density units are known, it returns the converted system
    ''' density. A pipe in range returns its own rho, or 62.375 if that rho is not positive. Any
    ''' other case returns the junction's rho. The Location argument is not read.
    ''' </summary>
    Public Function getDensity(Optional ByRef Location As Integer = Nothing) As Single
        'I beleive that the parent element is required for this to work
        If (Me.ParentJctIndex <= 0) Then
            Return 62.375
        End If
        Dim PipeIndex As Integer = JctObj(Me.ParentJctIndex).PipeIndex(1)
        If (PipeIndex = 0 AndAlso UnitsExist(COMPDATA.SystemData.DensityUnits)) Then
            'The system density used as the basis for the curve
            Return COMPDATA.SystemData.Density * UNITS.Convert_To_lbm_ft3(COMPDATA.SystemData.DensityUnits)
        ElseIf (PipeIndex > 0 And PipeIndex <= MaxPipeIndex) Then
            'Use the pipe's density as the basis for the curve
            If PipeObj(PipeIndex).rho > 0 Then
                Return PipeObj(PipeIndex).rho
            Else
                Return 62.375
            End If
        Else
            Return JctObj(Math.Abs(Me.ParentJctIndex)).rho
        End If
    End Function

    ''' <summary>
    ''' Returns the factor that turns feet of head into pressure, starting from 0.43. When the first
    ''' pipe index is 0, the factor is density times gravity times a constant; for example, 62.375 ×
    ''' 1 × 0.0069444 ≈ 0.433. A pipe in range uses its own HToP when that is positive, otherwise
    ''' the junction density.
    ''' </summary>
    Public Function GetHtoP() As Single
        GetHtoP = 0.43F
        If (Me.ParentJctIndex <= 0) Then
            Exit Function
        End If
        Dim PipeIndex As Integer = JctObj(Me.ParentJctIndex).PipeIndex(1)
        If PipeIndex = 0 Then
            GetHtoP = Me.getDensity * COMPDATA.SystemData.Gravity * 0.0069444438888889
        Else
            If (PipeIndex > 0 And PipeIndex <= MaxPipeIndex) Then
                If (PipeObj(PipeIndex).HToP > 0) Then
                    GetHtoP = PipeObj(PipeIndex).HToP
                Else
                    'if it is still 0, use the density
                    GetHtoP = JctObj(Me.ParentJctIndex).rho * 0.0069444438888889 * COMPDATA.SystemData.Gravity
                End If
            End If
            ' This reset to 0.43 applies only to the pipe branch. The system-density branch can
            ' still return 0 when gravity or density is 0.
            If (GetHtoP = 0) Then
                GetHtoP = 0.43F
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when all of the following hold: the pump is type 0, a configuration is
    ''' selected, its RPM is positive, and every other configuration with the same RPM shares its
    ''' curve fit type and impeller diameter units. RPMs are compared as strings from ToSTR, so
    ''' their text form decides whether they match.
    ''' </summary>
    Public Function ImpellerTrimOkToUse() As Boolean
        Dim ImpDiaUnits As String
        Dim RPMString As String
        Dim CurveFitType As Integer
        Dim PC_Index As Integer
        ImpellerTrimOkToUse = False
        If (PumpType <> 0) Then Exit Function
        If (CurrentConfig = 0) Then Exit Function
        If (PumpConfig(CurrentConfig).RPM <= 0) Then Exit Function
        RPMString = ToSTR(PumpConfig(CurrentConfig).RPM)
        ImpDiaUnits = PumpConfig(CurrentConfig).ImpellerDiaUnits
        CurveFitType = PumpConfig(CurrentConfig).CurveFitType
        ImpellerTrimOkToUse = True
        For PC_Index = 1 To NumConfigs
            With PumpConfig(PC_Index)
                If ((PC_Index <> CurrentConfig And ToSTR(.RPM) = RPMString) AndAlso (.CurveFitType <> CurveFitType Or .ImpellerDiaUnits <> ImpDiaUnits)) Then
                    ImpellerTrimOkToUse = False
                    Exit Function
                End If
            End With
        Next
    End Function

    Public Sub SetupPumpCurveData()
        Dim PC_Index As Integer
        Dim NewFileIndex As Integer
        Dim RPMString As String
        Dim NPSHAffinityExponent As Single
        Dim ImpellerDia() As Single
        ' This routine exits before saving any values when there is no parent junction, or when a
        ' configuration-number pump has no usable configuration.
        If (Me.ParentJctIndex <= 0) Then Exit Sub
        'Exit if pump control <> 0 (general head or local pressure)
        If (Me.PumpType = PumpTypeEnum.ptConfigurationNumber AndAlso (Me.CurrentConfig < 1 Or Me.NumConfigs = 0)) Then
            Exit Sub
        End If
        ' The Last* values are saved before the early exit for pump types 3 and 4, so those types
        ' still record the speed, impeller, CH, CQ, CE and density in use at setup.
        Me.LastImpellerRatio = Me.ImpellerRatioSolver
        Me.LastImpellerSize = Me.ImpellerSizeSolver
        Me.LastSpeed = Me.SpeedSolver
        '2008.05.22
        Me.LastCH = Me.PumpCH
        Me.LastCQ = Me.PumpCQ
        Me.LastCE = Me.PumpCE
        '/2008.05.22
        Me.LastRho = Me.getDensity()
        If (Me.PumpType = 3 Or Me.PumpType = 4) Then
            'No setup is required for local pressure or general head pressure control
            Exit Sub
        End If
        'Get the rpm 
        RPMString = ToSTR(Me.PumpConfig(Me.CurrentConfig).RPM)
        'Find all configurations with the same speed
        Me.NumImpellersAtRPM = 1
        ' Slot 1 always holds the current configuration. Other configurations at the same RPM are
        ' added only when the impeller is varied by size (type 2). For example, with current
        ' config 2 and configs 1 and 4 at the same RPM, the list is 2, 1, 4 and the count is 3.
        ReDim Me.mvarConfigsAtRPM(Me.NumConfigs)
        ReDim ImpellerDia(Me.NumConfigs)
        ImpellerDia(1) = Me.PumpConfig(Me.CurrentConfig).ImpellerDia
        Me.mvarConfigsAtRPM(1) = Me.CurrentConfig
        If (Me.ImpellerVariationType = 2) Then
            For PC_Index = 1 To Me.NumConfigs
                If (PC_Index <> Me.CurrentConfig) Then
                    If (ToSTR(Me.PumpConfig(PC_Index).RPM) = RPMString) Then
                        Me.NumImpellersAtRPM += 1
                        ImpellerDia(Me.NumImpellersAtRPM) = PumpConfig(PC_Index).ImpellerDia
                        Me.mvarConfigsAtRPM(Me.NumImpellersAtRPM) = PC_Index
                    End If
                End If
            Next PC_Index
        End If
        ' Both arrays are shrunk to the count found. Indexing starts at 1, and slot 0 is not
        ' filled.
        ReDim Preserve Me.mvarConfigsAtRPM(Me.NumImpellersAtRPM)
        ReDim Preserve ImpellerDia(Me.NumImpellersAtRPM)
        If (Me.NumImpellersAtRPM > 1) Then
            ' The diameters and the configuration indices are sorted together, largest diameter
            ' first, so slot 1 may no longer be the current configuration after sorting.
            Call CommonSort.SortSingleArrayWithIntegerDescending(ImpellerDia, Me.mvarConfigsAtRPM, Me.NumImpellersAtRPM)
        End If
        ReDim Me.mvarPumpConfigUnadjusted(Me.NumImpellersAtRPM)
        ReDim Me.mvarPumpConfigAdjusted(Me.NumImpellersAtRPM)
        ReDim Me.mvarRawDataUnadjusted(Me.NumImpellersAtRPM)
        ReDim Me.mvarRawDataAdjusted(Me.NumImpellersAtRPM)
        ' Copies each configuration at this RPM into the unadjusted array. Table-type
        ' configurations (fit type 2) also get their raw data set, converted to solver units.
        ' Curve-fit configurations get solver constants instead.
        For PC_Index = 1 To Me.NumImpellersAtRPM
            Me.mvarPumpConfigUnadjusted(PC_Index) = Me.PumpConfig(Me.mvarConfigsAtRPM(PC_Index))
            With Me.mvarPumpConfigUnadjusted(PC_Index)
                If (.CurveFitType = 2) Then
                    'Get raw data set
                    NewFileIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                    Me.mvarRawDataUnadjusted(PC_Index) = COMPDATA.RawDataManager(NewFileIndex)
                    mvarRawDataUnadjusted(PC_Index).SetupArraysInSolverUnits(-1, -1, -1)
                Else
                    '2008.01.23 Changed because twice calling SetupSolverUnits results in double application of conversion factors.
                    Try
                        .SetupSolverConstants(Me.ParentJctIndex)
                    Catch ex As Exception
                        CommonFiles.WriteLog(ex)
                    End Try
                End If
                ' The diameter is converted to feet only when its units are known. Otherwise
                ' ImpellerDiaSolver keeps whatever value it already had.
                If (UnitsExist(.ImpellerDiaUnits)) Then .ImpellerDiaSolver = .ImpellerDia * UNITS.Convert_To_Feet(.ImpellerDiaUnits)
            End With
        Next PC_Index
        Dim NewImpellerRatio As Single
        For PC_Index = 1 To Me.NumImpellersAtRPM
            ' Fresh adjusted objects are created on every call, so adjusted data from an earlier
            ' setup does not carry over.
            Me.mvarPumpConfigAdjusted(PC_Index) = New CPumpConfiguration()
            mvarRawDataAdjusted(PC_Index) = New CRawDataSet()
            With mvarPumpConfigAdjusted(PC_Index)
                ' Curve constants come from the parent junction, using the original configuration
                ' index saved for this slot.
                .CopyCurveConstantsFrom(JctObj(Me.ParentJctIndex), Me.mvarConfigsAtRPM(PC_Index))
                .ImpellerDiaSolver = mvarPumpConfigUnadjusted(PC_Index).ImpellerDiaSolver
                .NPSHAffinityExponent = mvarPumpConfigUnadjusted(PC_Index).NPSHAffinityExponent
                ' The local exponent is updated only when NPSH data exists, with 2 used when no
                ' positive exponent is stored. When there is no NPSH data it keeps its earlier
                ' value, but the adjust routines receive AdjustNPSH as False.
                If (.NPSHDataExists) Then
                    If (.NPSHAffinityExponent > 0) Then
                        NPSHAffinityExponent = .NPSHAffinityExponent
                    Else
                        NPSHAffinityExponent = 2.0
                    End If
                End If
                ' The impeller ratio is taken per slot, so each diameter at this RPM is scaled by
                ' its own ratio.
                NewImpellerRatio = GetImpellerRatio(PC_Index)
                If (.CurveFitType = 2) Then
                    'update rawdata, impellerdiaunits and impellerdia
                    NewFileIndex = COMPDATA.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(PC_Index).RawDataFileName)
                    ' The adjusted raw data starts as a copy of the named data set in solver
                    ' units. Its points are then overwritten from the unadjusted set.
                    Me.mvarRawDataAdjusted(PC_Index).CopyMeFrom(COMPDATA.RawDataManager(NewFileIndex))
                    mvarRawDataAdjusted(PC_Index).SetupArraysInSolverUnits(-1, -1, -1)
                    '2009.07.09 - NewImpellerRato, ImpellerDiaRato, and ImpellerDiaSizeRato are already calculated when GetImpellerRatio is called.  Their values cannot be changed until the solution is changed to "Changed".  Simplify this block of code.
                    Me.AdjustRawDataForPumpData(Me.mvarRawDataUnadjusted(PC_Index), Me.mvarRawDataAdjusted(PC_Index), .NPSHDataExists, .EfficiencyDataExists, Me.SpeedSolver, NewImpellerRatio, Me.PumpCH, Me.PumpCQ, Me.PumpCE, NPSHAffinityExponent)
                Else
                    .SetupSolverConstants(Me.ParentJctIndex)
                    'update curvefit constants, impellerdiaunits and impellerdia
                    '2009.07.09 - NewImpellerRato, ImpellerDiaRato, and ImpellerDiaSizeRato are already calculated when GetImpellerRatio is called.  Their values cannot be changed until the solution is changed to "Changed".  Simplify this block of code.
                    Me.AdjustCurveFitsForPumpData(Me.mvarPumpConfigUnadjusted(PC_Index), Me.mvarPumpConfigAdjusted(PC_Index), .NPSHDataExists, .EfficiencyDataExists, Me.SpeedSolver, NewImpellerRatio, Me.PumpCH, Me.PumpCQ, Me.PumpCE, NPSHAffinityExponent)
                End If
            End With
        Next PC_Index
    End Sub

    ''' <summary>
    ''' Walks every row of the source data. Column 1 is head, column 2 is NPSH and column 3 is
    ''' efficiency. Flow (X) is scaled by speed times impeller ratio, and head by their squares.
    ''' Results are written only into AdjustedRawData through AdjustXYSolver. A row whose Y value is
    ''' not above special flag 0 keeps its copied value in that column.
    ''' </summary>
    Private Sub AdjustRawDataForPumpData(ByRef SourceRawData As CRawDataSet, ByRef AdjustedRawData As CRawDataSet, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2)
        'Flow in source raw data must always be a weight type.  I thind this has already been checked before coming into this routine
        Dim TempDen As Single = -1, HtoP As Single = -1
        Dim Row As Integer, RatioMult As Single
        If (Me.ParentJctIndex <= 0) Then Exit Sub
        Dim PipeIndex As Integer = JctObj(Me.ParentJctIndex).PipeIndex(1)
        Dim Head2 As Single, HeadTemp As Single
        Dim Col As Integer, TempFlo As Double, tempx As Single
        Dim TempH As Single, TempA As Single
        With SourceRawData
            For Row = 1 To .NumDataPoints
                Col = 1
                ' Density is read once, and only for flow type 0. For other flow types TempDen
                ' stays -1.
                If (FlowType = 0 And TempDen < 0) Then TempDen = Me.getDensity()
                HtoP = Me.GetHtoP()
                ' Despite its name, Head2 holds the row's flow (X) value, which is written as X
                ' for all three columns.
                Head2 = .XValueSolverUnits(Row)
                '2009.06.16 - Changed from adding in density during viscosity correction
                If (FlowType = GlobalMod.FlowTypeEnum.ftVolumetric) Then
                    '2007.11.13 - ".XValueSolverUnits(Row) * TempDen" ?????? shouldn't this be Head2, not .XValueSolverUnits(Row)
                    Head2 *= TempDen
                    TempFlo = .XValueSolverUnits(Row) / 0.0022280100000000003
                Else
                    'Weight Type
                    'convert from weight to volume
                    Head2 = (Head2 * Me.getDensity()) / Me.GetCurveRefDensity()
                    If TempDen > 0 Then
                        TempFlo = Head2 / TempDen / 0.0022280100000000003
                    End If
                End If
                ' When viscosity or slurry correction is on, the CH, CQ and CE factors are not
                ' applied. TempH, TempA and RatioMult stay at 1, and the efficiency column below
                ' also uses these 1s.
                If (ViscosityCorrection <> 0 Or SlurryDerateMethod >= PressureDerateMethodEnum.pdSLURRY_ROCHEM) Then
                    'User has enabled viscosity or slurry correction
                    TempH = 1
                    TempA = 1
                    RatioMult = 1
                    'If Not Dry run
                    Head2 = Head2 * NewSpeed * NewImpellerRatio
                    If .YValueSolverUnits(Row, Col) > GetSpecialOutputFlags(0, False) Then
                        '2009.06.16 - Changed from adding in density during viscosity correction
                        If (PressureType = GlobalMod.PressureTypeEnum.ptHeadHt) Then
                            '2007.11.13 - Should this be ".YValueSolverUnits(Row, Col) * HtoP" or ".YValueSolverUnits(Row, Col)"???
                            HeadTemp = (.YValueSolverUnits(Row, Col)) * HtoP
                        ElseIf (PressureType = 1) Then
                            HeadTemp = (.YValueSolverUnits(Row, Col) * Me.getDensity()) / Me.GetCurveRefDensity()
                        End If
                        ' Head follows the square law. For example, 200 at speed 0.9 and ratio 1
                        ' becomes 200 × 0.81 = 162.
                        HeadTemp = HeadTemp * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)
                        AdjustedRawData.AdjustXYSolver(Row, Head2, HeadTemp, Col)
                    End If
                Else
                    'No Slurry or viscosity correction
                    If .YValueSolverUnits(Row, Col) > GetSpecialOutputFlags(0, False) Then
                        ' In the uncorrected path, a head-type curve is multiplied by HtoP. For
                        ' other pressure types, HeadTemp keeps the value read from the table.
                        HeadTemp = .YValueSolverUnits(Row, Col)
                        If (Me.PressureType = GlobalMod.PressureTypeEnum.ptHeadHt) Then
                            tempx = HeadTemp
                            HeadTemp = tempx * HtoP
                        Else
                            '2007.11.14 - RefDensity will now be Defined in TPDAT
                            If (HtoP > 0) Then
                                tempx = ((HeadTemp / HtoP) * Me.GetCurveRefDensity()) / Me.getDensity()
                            End If
                        End If
                    Else
                        'Just adjust the HeadTemp by the affinity laws
                        HeadTemp = .GetInterpolatedValueSolverUnits(.XValueSolverUnits(Row), Col, True, 0, False, False, False)
                        If (Me.PressureType = GlobalMod.PressureTypeEnum.ptHeadHt) Then
                            tempx = HeadTemp
                            HeadTemp = tempx * HtoP
                        Else
                            '2007.11.14 - RefDensity will now be Defined in TPDAT
                            If (HtoP > 0) Then
                                tempx = ((HeadTemp / HtoP) * Me.GetCurveRefDensity()) / Me.getDensity()
                            End If
                        End If
                    End If
                    ' Applies the affinity laws and then CQ to flow and CH to head. For example, X
                    ' 100 at speed 0.9 with CQ 0.95 gives 85.5, and head 200 with CH 0.9 gives 162
                    ' × 0.9 = 145.8.
                    Head2 = Head2 * NewSpeed * NewImpellerRatio
                    HeadTemp = (HeadTemp * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2))
                    TempH = NewCH
                    TempA = NewCQ
                    ' CE is kept in RatioMult so the efficiency column can use it.
                    RatioMult = NewCE
                    Head2 *= TempA
                    HeadTemp *= TempH
                    If .YValueSolverUnits(Row, Col) > GetSpecialOutputFlags(0, False) Then AdjustedRawData.AdjustXYSolver(Row, Head2, HeadTemp, Col)
                End If
                If (AdjustNPSH) Then
                    'Shift curve by speed and affinity law
                    Col = 2
                    ' NPSH is scaled with its own affinity exponent. With exponent 2 and speed
                    ' 0.9, 10 ft becomes 8.1 ft. For pressure type 1, the value is first corrected
                    ' by the density ratio.
                    If (.YValueSolverUnits(Row, Col) > GetSpecialOutputFlags(0, False)) Then
                        HeadTemp = .YValueSolverUnits(Row, Col)
                        'NPSH is based on the density at density 1
                        If (Me.PressureType = 1 AndAlso HtoP > 0) Then
                            HeadTemp = ((HeadTemp / HtoP) * Me.getDensity()) / Me.GetCurveRefDensity()
                        End If
                        HeadTemp = HeadTemp * NewSpeed ^ AffinityExp * NewImpellerRatio ^ AffinityExp
                        AdjustedRawData.AdjustXYSolver(Row, Head2, HeadTemp, Col)
                    End If
                End If
                If (AdjustEff) Then
                    Col = 3
                    ' For settling slurry with a derate method from Rochem upward and efficiency
                    ' derating type 1, the user's derating value replaces RatioMult.
                    If (SlurryMode() = slurrymodeEnum.slurrymodeSettling And (SlurryDerateMethod >= PressureDerateMethodEnum.pdSLURRY_ROCHEM) AndAlso (SlurryEffDeratingType = 1)) Then
                        'User has entered an efficiency value
                        RatioMult = SlurryEffDeratingValue
                    End If
                    If (.YValueSolverUnits(Row, Col) > GetSpecialOutputFlags(0, False)) Then
                        HeadTemp = .YValueSolverUnits(Row, Col)
                        ' A power-based solution multiplies efficiency by RatioMult. A
                        ' current-based solution scales by speed cubed and ratio cubed times CH
                        ' times CQ, divides by RatioMult, then applies the density ratio; for
                        ' example, speed 0.9 with all factors at 1 gives 0.729 of the table value.
                        ' Any other power type writes the table value unscaled.
                        If (Me.PowerType = 0) Then
                            'Me.PowerType = 0, Power Based Solution
                            HeadTemp *= RatioMult
                        ElseIf (Me.PowerType = 1) Then
                            'Me.PowerType = 1, Current based solution
                            HeadTemp = HeadTemp * NewSpeed ^ 3 * NewImpellerRatio ^ 3 * TempH * TempA / RatioMult
                            HeadTemp = (HeadTemp * Me.getDensity()) / Me.GetCurveRefDensity()
                        End If
                        AdjustedRawData.AdjustXYSolver(Row, Head2, HeadTemp, Col)
                    End If
                End If
            Next
        End With
    End Sub

End Class
