' Works out the loss data the flow solver uses for each junction and gathers the setup, check and
' warning routines that run around a solve. SetJctLossData writes each junction's loss constant
' into JctConstant(J, 0), or prepares curve-fit and raw-data tables for it.
' UpdateSolverLossFactors calls it again with SetAll False for a lighter refresh. SetupSystemData
' must run before any code that reads G, because it sets G from the gravity setting. ChkPumpCurves
' and ChkControlValveRange check pump curves and control valve open percentages, then show errors
' or write warnings to the output form.
Option Compare Text

#Region "Imports"
Imports System.Math
#End Region

Partial Module SolveMod
#Region "Common Data Module Level Data"
#End Region

    ''' <summary>
    ''' Clamps InTemp to the range MinTemperatureLimit to MaxTemperatureLimit unless IgnoreTPLimits
    ''' is set, and returns InTemp unchanged when it is inside the range. For example, with a
    ''' maximum of 500 an input of 600 returns 500. The minimum test runs second, so if the limits
    ''' were ever crossed the minimum would win. The Object comparisons are late-bound.
    ''' </summary>
    Public Function TemperatureLimitVariant(ByRef InTemp As Object) As Object
        TemperatureLimitVariant = InTemp
        If IgnoreTPLimits Then
        Else
            If InTemp > MaxTemperatureLimit Then
                TemperatureLimitVariant = MaxTemperatureLimit
            End If
            If InTemp < MinTemperatureLimit Then
                TemperatureLimitVariant = MinTemperatureLimit
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills JctConstant(J, 0) and related solver data for one junction when LocalJctIndex &gt; 0,
    ''' or for every junction from 1 to MaxJctIndex when it is 0 or less. SetAll True does the full
    ''' setup, including pipe-specific K values and curve or raw-data tables. SetAll False, used by
    ''' UpdateSolverLossFactors, refreshes only the simple loss constants. A branch that does not
    ''' assign JctConstant leaves the value from an earlier call in place.
    ''' </summary>
    Public Sub SetJctLossData(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SetAll As Boolean = True, Optional ByRef UpdateSTP As Boolean = False)
        Dim CdA As Single
        Dim AreaRatio As Single
        Dim EndJct, J, I, PipeIndex, DataSetIndex, StartJct As Integer
        Dim CFConst(4) As Single
        Dim CvValue, KvValue, XtValue As Single

        If LocalJctIndex > 0 Then
            StartJct = LocalJctIndex
            EndJct = LocalJctIndex
        Else
            StartJct = 1
            EndJct = GlobalMod.MaxJctIndex
        End If

        For J = StartJct To EndJct
            With GlobalMod.JctObj(J)
                ' The pipe area for loss is refreshed here, before the loss constants below are
                ' computed. With SetAll False it is refreshed only when an area already exists and
                ' the junction type's BaseAreaType is at or below baseareaDownstream.
                If SetAll Then
                    .UpdatePipeAreaForLoss(GlobalMod.diaChangeEnum.diaSolverReduced)
                ElseIf .PipeAreaForLossSqFt > 0 AndAlso .SpecificJunctionType.BaseAreaType <= GlobalMod.BaseAreaTypeEnum.baseareaDownstream Then
                    .UpdatePipeAreaForLoss(GlobalMod.diaChangeEnum.diaSolverReduced)
                End If

                Select Case .JctType
                    Case 5
                        ' Dividing by the square of BaseAreaRatio rebases the loss factor. For
                        ' example, K = 2 with a ratio of 0.5 gives 2 / 0.25 = 8. The same rebasing
                        ' recurs in most branches below.
                        JctConstant(J, 0) = .JAreaChange(GlobalMod.diaChangeEnum.diaSolver) / .BaseAreaRatio() ^ 2
                    Case 6
                        ' Bends of types 0 to 2 take the loss their geometry gives at the solver
                        ' diameter (UpdateLossFactor), the others the loss entered.
                        If .JElbow.ElbowType < 3 Then
                            JctConstant(J, 0) = .JElbow.LossValue(GlobalMod.diaChangeEnum.diaSolver) / .BaseAreaRatio() ^ 2 * .JElbow.LossMultiplierValue
                        Else
                            JctConstant(J, 0) = .JElbow.LossValue(GlobalMod.diaChangeEnum.diaInput) / .BaseAreaRatio() ^ 2 * .JElbow.LossMultiplierValue
                        End If
                    Case 1
                        If SetAll Then
                            SetPipeSpecificJctKValues(J)
                        End If
                    Case 9
                        Dim ControlValve As CJctControlValve = .JControlValve
                        ' The Cv and Kv conversions need a pipe. Pipe 1 is used when its signed
                        ' index is positive, otherwise pipe 2.
                        If ControlValve.ValveType <> 3 Then
                            If GlobalMod.JctObj(J).PipeIndexSigned(1) > 0 Then
                                PipeIndex = GlobalMod.JctObj(J).PipeIndex(1)
                            Else
                                PipeIndex = GlobalMod.JctObj(J).PipeIndex(2)
                            End If
                            Select Case ControlValve.LossType
                                Case 0
                                    ' A nonzero CvKvFromTable reads Cv from the OpenPctInfo table
                                    ' interpolated at 100. Otherwise it takes the entered fully
                                    ' open value.
                                    If ControlValve.CvKvFromTable = 0 Then
                                        CvValue = ControlValve.FullOpenLoss
                                        XtValue = ControlValve.FullOpenXt
                                    Else
                                        CvValue = ControlValve.OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                    End If
                                    JctConstant(J, 0) = Solver3.K_From_Cv_Fathom(PipeIndex, CvValue)
                                Case 7
                                    If ControlValve.CvKvFromTable = 0 Then
                                        KvValue = ControlValve.FullOpenLoss
                                        XtValue = ControlValve.FullOpenXt
                                    Else
                                        KvValue = ControlValve.OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                    End If
                                    JctConstant(J, 0) = Solver3.K_From_Kv_Fathom(PipeIndex, KvValue)
                                Case 1
                                    JctConstant(J, 0) = ControlValve.FullOpenLoss
                                ' Any loss type other than 0, 7 and 1 gives this valve a zero loss
                                ' constant.
                                Case Else
                                    JctConstant(J, 0) = 0
                            End Select
                        ElseIf ControlValve.ValveType = 3 And SetAll Then
                            If CommonStrings.UnitsExist(ControlValve.ControlUnits) Then
                                If ControlValve.ControlType = 0 Then
                                    JctConstant(J, 0) = HToP(GlobalMod.JctObj(J).PipeIndex(1), G, True, False) * (UNITS.Convert_To_Feet(ControlValve.ControlUnits) * ControlValve.ControlValue)
                                Else
                                    JctConstant(J, 0) = UNITS.ConvertPressure(ControlValve.ControlValue, ControlValve.ControlUnits, "", -1)
                                End If
                            Else
                                JctConstant(J, 0) = 0
                            End If
                        End If
                        ControlValve = Nothing
                    Case 3
                        If SetAll Then
                            ' Known-flow junctions are rebased only on a full setup. With SetAll
                            ' False the previous constant stays.
                            JctConstant(J, 0) = .JFlowKnown.LossValue / .BaseAreaRatio() ^ 2
                        End If
                    Case 22
                    Case 20
                        Dim GenComp As CJctGenComp = .JGenComp
                        Select Case GenComp.LossType
                            Case 1
                                ' GenComp(...) uses the class's default indexed member, read at
                                ' the input diameter, then rebased and scaled by the multiplier.
                                JctConstant(J, 0) = GenComp(GlobalMod.diaChangeEnum.diaInput) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * GenComp.LossMultiplierValue
                            Case 2, 3
                                ' Loss types 2 and 3 are curve fits. Their five constants are
                                ' scaled by the loss multiplier and passed to SetupJctVarLoss.
                                ' CurveFitType 2 instead prepares the raw data set named by the
                                ' junction's RawDataFileName, and does so only when that name
                                ' resolves to an index above 0. Neither runs when SetAll is False.
                                If SetAll And Not (GenComp.CurveFitType = 2) Then
                                    For I = 0 To 4
                                        CFConst(I) = GenComp.CurveFitConstant(I) * GenComp.LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(J, GenComp.LossType, GenComp.FlowType, GenComp.FlowUnits, GenComp.PressureType, GenComp.PressureUnits, CFConst)
                                ElseIf SetAll And GenComp.CurveFitType = 2 Then
                                    DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(GlobalMod.JctObj(J).RawDataFileName)
                                    If DataSetIndex > 0 Then
                                        COMPDATA.RawDataManager(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1)
                                    End If
                                End If
                        End Select
                        GenComp = Nothing
                    Case 15
                        Dim HeatExch As CJctHeatExch = .JHeatExch
                        Select Case HeatExch.LossType
                            Case 1
                                JctConstant(J, 0) = HeatExch(GlobalMod.diaChangeEnum.diaInput) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * HeatExch.LossMultiplierValue
                            Case 2, 3
                                If SetAll And Not (HeatExch.CurveFitType = 2) Then
                                    For I = 0 To 4
                                        CFConst(I) = HeatExch.CurveFitConstant(I) * HeatExch.LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(J, HeatExch.LossType, HeatExch.FlowType, HeatExch.FlowUnits, HeatExch.PressureType, HeatExch.PressureUnits, CFConst)
                                ElseIf SetAll And HeatExch.CurveFitType = 2 Then
                                    DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(GlobalMod.JctObj(J).RawDataFileName)
                                    If DataSetIndex > 0 Then
                                        COMPDATA.RawDataManager(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1)
                                    End If
                                End If
                        End Select
                        HeatExch = Nothing
                    Case 18
                    Case 23
                    Case 12
                        Dim Orifice As CJctOrifice = .JOrifice
                        ' Orifice types 0 and 1 use the loss at the solver diameter. Type 2
                        ' derives K from the flow area. Any higher type leaves JctConstant
                        ' untouched.
                        If Orifice.OrificeType <= 1 Then
                            JctConstant(J, 0) = Orifice.LossValue(GlobalMod.diaChangeEnum.diaSolver) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * Orifice.LossMultiplierValue
                        ElseIf Orifice.OrificeType = 2 Then
                            ' AreaRatio is the orifice flow area in solver units over pipe 1's
                            ' area at the solver-reduced diameter, for example 0.25 / 1.0 = 0.25.
                            ' It falls back to 1 when no area units are entered.
                            If CommonStrings.UnitsExist(Orifice.FlowAreaUnits) Then
                                AreaRatio = Orifice.FlowAreaSolver / GlobalMod.PipeObj(GlobalMod.JctObj(J).PipeIndex(1)).Area(GlobalMod.diaChangeEnum.diaSolverReduced)
                            Else
                                AreaRatio = 1
                            End If
                            Select Case Orifice.LossType
                                Case 0
                                    ' A discharge coefficient entry is turned into K through
                                    ' K_Orifice_From_Cd using the area ratio. Unlike the direct-K
                                    ' case below, it is not divided by BaseAreaRatio squared.
                                    JctConstant(J, 0) = JUNCTION.K_Orifice_From_Cd(Orifice.LossValue(GlobalMod.diaChangeEnum.diaInput), AreaRatio) * Orifice.LossMultiplierValue
                                Case 1
                                    JctConstant(J, 0) = Orifice.LossValue(GlobalMod.diaChangeEnum.diaInput) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * Orifice.LossMultiplierValue
                                Case 2, 3
                                    If SetAll And Not (Orifice.CurveFitType = 2) Then
                                        For I = 0 To 4
                                            CFConst(I) = Orifice.CurveFitConstant(I) * Orifice.LossMultiplierValue
                                        Next
                                        SetupJctVarLoss(J, Orifice.LossType, Orifice.FlowType, Orifice.FlowUnits, Orifice.PressureType, Orifice.PressureUnits, CFConst)
                                    ElseIf SetAll And Orifice.CurveFitType = 2 Then
                                        DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(GlobalMod.JctObj(J).RawDataFileName)
                                        If DataSetIndex > 0 Then
                                            COMPDATA.RawDataManager(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1)
                                        End If
                                    End If
                            End Select
                        End If
                        Orifice = Nothing
                    Case 4
                        If SetAll Then
                            SetPipeSpecificJctKValues(J)
                        End If
                    Case 17
                    Case 2
                        If SetAll Then
                            SetPipeSpecificJctKValues(J)
                        End If
                    Case 16
                        Dim Spray As CJctSpray = .JSpray
                        ' Spray junctions are handled only on a full setup. RSpray is kept on the
                        ' spray object rather than in JctConstant, and -1 marks a spray with no
                        ' usable resistance.
                        If SetAll Then
                            SetPipeSpecificJctKValues(J)
                            ' And binds tighter than Or here, so this reads as (loss type 0 with
                            ' flow area units) or loss type 1.
                            If Spray.LossType = 0 And CommonStrings.UnitsExist(Spray.FlowAreaUnits) Or Spray.LossType = 1 Then
                                If Spray.LossType = 0 Then
                                    CdA = Spray.SprayCdA
                                ElseIf Spray.LossType = 1 Then
                                    CdA = Spray.SprinklerCdA
                                End If
                                If Len(GlobalMod.JctObj(J).JctClosedBy) > 0 Then
                                    Spray.RSpray = -1
                                ElseIf CdA > 0 And GlobalMod.JctObj(J).SpecialConditionSolver = 0 Then
                                    ' RSpray = 1 / (2 * CdA^2 * density * constants) uses the
                                    ' average density at the junction. It falls with the square of
                                    ' CdA, so doubling CdA cuts RSpray to a quarter. A closed
                                    ' spray, or one with a nonzero SpecialConditionSolver, gets -1
                                    ' instead.
                                    Spray.RSpray = 1 / (2 * CdA ^ 2 * Solver3.AvgRhoAtJct(J) * 32.17404 / 0.0069444438888889)
                                    ' A positive JctEqnNumber applies the junction's DesignFactor
                                    ' as a multiplier.
                                    If GlobalMod.JctObj(J).JctEqnNumber > 0 Then
                                        Spray.RSpray = GlobalMod.JctObj(J).DesignFactor * Spray.RSpray
                                    End If
                                Else
                                    Spray.RSpray = -1
                                End If
                            ElseIf CommonStrings.UnitsExist(Spray.FlowUnits) And Spray.LossType = 3 Then
                                If SetAll And Not (Spray.CurveFitType = 2) Then
                                    For I = 0 To 4
                                        CFConst(I) = Spray.CurveFitConstant(I)
                                    Next
                                    SetupJctVarLoss(J, Spray.LossType, Spray.FlowType, Spray.FlowUnits, Spray.PressureType, Spray.PressureUnits, CFConst)
                                ElseIf SetAll And Spray.CurveFitType = 2 Then
                                    DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(GlobalMod.JctObj(J).RawDataFileName)
                                    If DataSetIndex > 0 Then
                                        COMPDATA.RawDataManager(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1)
                                    End If
                                End If
                                If GlobalMod.JctObj(J).JctEqnNumber > 0 Then
                                    Spray.RSpray = GlobalMod.JctObj(J).DesignFactor * Spray.RSpray
                                End If
                                If Spray.RSpray = 0 Then
                                    Spray.RSpray = 1
                                End If
                            Else
                                ' Any spray setup not covered above gets RSpray = 1.
                                Spray.RSpray = 1
                            End If
                        End If
                        Spray = Nothing
                    Case 7
                    Case 27
                        If SetAll Then
                            SetPipeSpecificJctKValues(J)
                        End If
                    Case 25
                    Case 8
                        Dim Valve As CJctValve = .JValve
                        Select Case Valve.LossType
                            ' Cv and Kv entries choose the pipe the same way as the control valve,
                            ' then multiply the converted K by the loss multiplier.
                            Case 0
                                If GlobalMod.JctObj(J).PipeIndexSigned(1) > 0 Then
                                    PipeIndex = GlobalMod.JctObj(J).PipeIndex(1)
                                Else
                                    PipeIndex = GlobalMod.JctObj(J).PipeIndex(2)
                                End If
                                JctConstant(J, 0) = Solver3.K_From_Cv_Fathom(PipeIndex, Valve.LossValue(GlobalMod.diaChangeEnum.diaInput)) * Valve.LossMultiplierValue
                            Case 7
                                If GlobalMod.JctObj(J).PipeIndexSigned(1) > 0 Then
                                    PipeIndex = GlobalMod.JctObj(J).PipeIndex(1)
                                Else
                                    PipeIndex = GlobalMod.JctObj(J).PipeIndex(2)
                                End If
                                JctConstant(J, 0) = Solver3.K_From_Kv_Fathom(PipeIndex, Valve.LossValue(GlobalMod.diaChangeEnum.diaInput)) * Valve.LossMultiplierValue
                            Case 1
                                ' Handbook valves take their loss at the solver diameter. All
                                ' other valve sources take it at the input diameter.
                                If Valve.ValveSource = GlobalMod.valveSourceEnum.valveSourceHandbook Then
                                    JctConstant(J, 0) = Valve.LossValue(GlobalMod.diaChangeEnum.diaSolver) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * Valve.LossMultiplierValue
                                Else
                                    JctConstant(J, 0) = Valve.LossValue(GlobalMod.diaChangeEnum.diaInput) / GlobalMod.JctObj(J).BaseAreaRatio() ^ 2 * Valve.LossMultiplierValue
                                End If
                            Case 2, 3
                                If SetAll And Not (Valve.CurveFitType = 2) Then
                                    For I = 0 To 4
                                        CFConst(I) = Valve.CurveFitConstant(I) * Valve.LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(J, Valve.LossType, Valve.FlowType, Valve.FlowUnits, Valve.PressureType, Valve.PressureUnits, CFConst)
                                ElseIf SetAll And Valve.CurveFitType = 2 Then
                                    DataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(GlobalMod.JctObj(J).RawDataFileName)
                                    If DataSetIndex > 0 Then
                                        COMPDATA.RawDataManager(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1)
                                    End If
                                End If
                        End Select
                        Valve = Nothing
                    Case 19
                    Case 28
                End Select
            End With
        Next
    End Sub

    Private Sub TransientUpdate(ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, Optional ByVal LocalJctIndex As Integer = 0, Optional ByVal StopTimeStep As Integer = -1, Optional ByVal CalledDuringTankUpdate As Boolean = False)
    End Sub

    Private Sub TransientUpdateTank(ByRef TargetIndex As Integer, ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, ByRef NextTime As Single, Optional ByRef OverallTankChange As Boolean = False, Optional ByRef OverallStateChange As Boolean = False, Optional ByRef SpecialConditionChange As Boolean = False, Optional ByRef StopTimeStep As Integer = 0)
    End Sub

    ''' <summary>
    ''' Changes every solver leg that is dependent, dependent indirect, dependent direct or summed
    ''' back to variable. Leg types outside those four are left as they are.
    ''' </summary>
    Private Sub ClearSumDependentLegTypes()
        Dim I As Integer
        For I = 1 To NumSolverLegObjs
            With SolverLegObj(I)
                Select Case .LegType
                    Case CLegObject.legtypeEnum.legtypeDependent, CLegObject.legtypeEnum.legtypeDependentIndirect, CLegObject.legtypeEnum.legtypeDependentDirect, CLegObject.legtypeEnum.legtypeSummed
                        .LegType = CLegObject.legtypeEnum.legtypeVariable
                End Select
            End With
        Next
    End Sub

    Private Function ControlValveXTSRegainControl(ByRef JctIndex As Integer, ByRef CurrentTime As Single) As Boolean
        Return False
    End Function

    Private Function FiniteTanksConverged() As Boolean
        Dim Converged As Boolean
        Return Converged
    End Function

    Private Sub TankUpdate(Optional ByVal LocalJctIndex As Integer = 0)
    End Sub

    Private Sub SetupSystemData()
        ' Gravity is forced to 1 for DemoType 2 before G is computed, so this order must stay.
        If GlobalMod.DemoType = 2 Then
            COMPDATA.SystemData.Gravity = 1
        End If
        ' G scales the base constant by the gravity setting. A setting of 1 gives G = 32.17404.
        ' HToP and the control valve setpoint in SetJctLossData use G.
        G = 32.17404 * COMPDATA.SystemData.Gravity
        ' A table-based ambient pressure variation needs its arrays converted to solver units
        ' before the solve reads them.
        If COMPDATA.SystemData.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.UseTable Then
            COMPDATA.SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1)
        End If
        Select Case COMPDATA.SystemData.VariableProperties
            Case 0, 2
                ' When VariableProperties is 0 or 2, viscosity model 6 needs the NSL scale data of
                ' project fluid 1 in solver units.
                If COMPDATA.SystemData.ViscosityData.ViscosityModel = 6 Then
                    COMPDATA.SystemData.ProjectFluid(1).NSLScaleData.SetupArraysInSolverUnits(-1, -1, -1)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes loss factors during a run. Spray junctions are updated first. SetJctLossData then
    ''' runs over all junctions with SetAll False, so no curve or raw-data tables are rebuilt. Last,
    ''' AddLossK(False) is evaluated for each pipe from 1 to MaxPipeIndex.
    ''' </summary>
    Private Sub UpdateSolverLossFactors()
        UpdateSprayJcts()
        Dim I As Integer
        Dim AddK As Single
        SetJctLossData(0, False, False)
        For I = 1 To GlobalMod.MaxPipeIndex
            With GlobalMod.PipeObj(I)
                AddK = .AddLossK(False)
            End With
        Next
    End Sub

    Private Function ChkPumpCurves() As Boolean
        Dim Answer As Integer
        Dim CurvesOK As Boolean
        Dim J As Integer
        Dim Msg As String = ""
        CurvesOK = True
        ' Checks every junction of type 17 with PumpCurveOK. For each failing pump it adds one
        ' line to Msg, including RPM and impeller data when the pump has more than one
        ' configuration.
        For J = 1 To GlobalMod.MaxJctIndex
            If GlobalMod.JctObj(J).JctType = 17 Then
                If Not PUMPMod.PumpCurveOK(J, Nothing, 0, False) Then
                    CurvesOK = False
                    With GlobalMod.JctObj(J).JPump
                        Msg = Msg & "Junction " & GlobalMod.JctObj(J).NumberAndName(False, 1, False)
                        If GlobalMod.JctObj(J).JPump.NumConfigs > 1 Then
                            Msg = Msg & " - Configuration: RPM= " & CommonStrings.ToSTR(.PumpConfig(.CurrentConfig).RPM) & ", Impeller= " & CommonStrings.ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                        End If
                        Msg &= vbCrLf
                    End With
                    If Not GlobalMod.BatchMode Then
                        CurvesOK = False
                    End If
                End If
            End If
        Next
        ' All failures are reported in one error message. Outside batch mode the user may answer
        ' Yes to run anyway, which returns True. In batch mode any failure returns False. With no
        ' failures the function returns True without showing a message.
        If Len(Msg) > 0 Then
            Msg &= vbCrLf
            Msg &= "The above pump(s) appears to have an invalid curve fit. The curve fit constants do not close off the first quandrant."
            Msg &= " Please consult the User Guide or Help System for more information."
            COMMON.ShowMessage(Msg, MessageBoxIcon.Error, MessageBoxButtons.OK, 583)
            If Not GlobalMod.BatchMode Then
                Msg = "Do you still want to run this model?"
                Answer = MsgBox(Msg, MsgBoxStyle.YesNo, GlobalMod.AFTAppName)
                If Answer = vbYes Then
                    CurvesOK = True
                End If
            End If
        End If
        Return CurvesOK
    End Function

    ''' <summary>
    ''' Returns the reciprocal of HToP for the pipe. For example, if HToP gives 0.5, PToH gives 2. A
    ''' zero GPipe falls back to the base gravity constant, so the division never uses G = 0.
    ''' </summary>
    Public Function PToH(ByRef PipeIndex As Integer, ByVal GPipe As Single) As Single
        If GPipe <> 0 Then
            PToH = 1 / HToP(PipeIndex, GPipe, True, False)
        Else
            PToH = 1 / HToP(PipeIndex, 32.17404, True, False)
        End If
    End Function

    ''' <summary>
    ''' Scans the pump list from 1 to the count of component type 17 and stops at the first
    ''' fixed-flow pump. It returns False when that count is 0.
    ''' </summary>
    Private Function FixedFlowPumpsExist() As Boolean
        Dim Found As Boolean = False
        Dim I As Integer
        For I = 1 To COMPDATA.NumberOfComponentTypes(17)
            With GlobalMod.JctPump(I).JPump
                If .IsFixedFlowPump Then
                    Found = True
                    Exit For
                End If
            End With
        Next
        Return Found
    End Function

    ''' <summary>
    ''' Clears the list's data binding, and does so only when the list is an AFTListBox.
    ''' </summary>
    Public Sub DispDetailedOptInfo(ByRef List1 As ListBox)
        If TypeOf List1 Is AFTListBox Then
            List1.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A spray junction counts as open unless SpecialConditionSolver is 1 or some text names what
    ''' closed it.
    ''' </summary>
    Private Function SprayJctIsOpen(ByRef JctIndex As Integer) As Boolean
        Dim IsOpen As Boolean = True
        With GlobalMod.JctObj(JctIndex)
            If .SpecialConditionSolver = 1 Then
                IsOpen = False
            ElseIf Len(.JctClosedBy) > 0 Then
                IsOpen = False
            End If
        End With
        Return IsOpen
    End Function

    ''' <summary>
    ''' Walks junctions in display-row order through JctIndexFromRow and checks control valves,
    ''' junction type 9. It writes a warning to the output form for each valve whose open fraction
    ''' falls outside 0 to 1. A blank line is inserted once, before the first such warning.
    ''' </summary>
    Private Sub ChkControlValveRange()
        Dim BlankLineAdded As Boolean
        Dim JctIndex As Integer
        Dim OutputVals() As Double
        Dim MaxValue As Double
        Dim MaxTime As String
        Dim MinValue As Double
        Dim MinTime As String
        Dim Row As Integer
        Dim OpenPct As Single
        Dim JctList(1) As Integer
        ReDim OutputVals(1)
        BlankLineAdded = False
        Dim Msg, TimeStr As String
        Dim InRange As Boolean
        Dim TimeData(,) As Double

        For Row = 1 To GlobalMod.MaxJctIndex
            JctIndex = JctIndexFromRow(Row)
            If GlobalMod.JctObj(JctIndex).JctType = 9 Then
                InRange = True
                If GlobalMod.JctObj(JctIndex).ModelStatus = 2 Or GlobalMod.JctObj(JctIndex).ModelStatus = 6 Then
                    Exit For
                End If
                ' Steady runs check only valves that are not closed, reading a single open
                ' fraction. Values at or below the special output flag are treated as markers, not
                ' results, so they are not flagged. A fraction of 1.2 is flagged and shown as 120.
                Select Case GlobalMod.FORMMDI.AnalysisType
                    Case GlobalMod.analysisTypeEnum.analysisTypeSteady
                        If GlobalMod.JctObj(JctIndex).JctClosedBy = "" Then
                            With GlobalMod.JctObj(JctIndex).JControlValve
                                JctList(1) = JctIndex
                                GetValveSumOutputVars(1, JctList, OutputVals, 9, "", 1, False, -1, False)
                                OpenPct = OutputVals(1)
                                If OpenPct > COMMON.GetSpecialOutputFlags(0, True) AndAlso (OpenPct < 0 Or OpenPct > 1) Then
                                    InRange = False
                                    OpenPct *= 100
                                End If
                            End With
                        End If
                    Case GlobalMod.analysisTypeEnum.analysisTypeTransientXTS
                        JctList(1) = JctIndex
                        ' Transient runs fetch the open fraction at every time step and take its
                        ' maximum and minimum. A maximum above 1 is reported first, with its time.
                        ' Otherwise a negative minimum above the flag value is reported.
                        ReDim TimeData(1, COMPDATA.TransientControl.TotalTimeSteps)
                        GetValveSumOutputVarsTimeRange(1, JctList, TimeData, 9, "", 1, False, -1, -1)
                        GetMaxMin2D(TimeData, COMPDATA.objtypesEnum.objtypePumpSummary, 1, MaxValue, MinValue, MaxTime, MinTime, -1, -1)
                        If MaxValue > 1 Then
                            InRange = False
                            TimeStr = MaxTime
                            OpenPct = MaxValue * 100
                        ElseIf MinValue < 0 And MinValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            InRange = False
                            TimeStr = MinTime
                            OpenPct = MinValue * 100
                        End If
                End Select

                If Not InRange Then
                    If Not BlankLineAdded Then
                        CommonControls.AddBlankLineIfNeeded(GlobalMod.FORMOutput.LST_GeneralWarnings)
                        BlankLineAdded = True
                    End If
                    ' The message is built from language strings, with the junction number and
                    ' name and the formatted percentage. Transient runs then add the time of the
                    ' extreme value, and any warning raises the output WarningLevel to 3.
                    Msg = "***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & _
                        GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Control valve open percentage outside valid range of 0-100% at Junction xxxx", GlobalMod.JctObj(JctIndex).NumberAndName(False, 1, False), "", "", "") & _
                        " (" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Open Percent", "", "", "", "") & _
                        "= " & CommonNumbers.FormattedNumber(OpenPct, OpenPct, OpenPct, COMPDATA.OutputData.Digits) & "%)"
                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
                        Msg = Msg & " " & CommonStrings.AddParen(TimeStr & " seconds", False)
                    End If
                    GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add(Msg)
                    GlobalMod.FORMOutput.WarningLevel = 3
                End If
            End If
        Next
    End Sub

    Private Sub UpdateAccumulatedData()
    End Sub

    Private Sub DispGenVlvTransientData()
    End Sub

    Private Sub DispGenPumpTransientData()
    End Sub

    Private Sub DispGenHexTransientData()
    End Sub

    Private Sub DispGenTankTransientData()
    End Sub

End Module
