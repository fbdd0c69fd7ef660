' Turns solved flows into pump viscosity correction factors and volume-balance junction flows,
' evaluates polynomial junction-loss sums, and builds the output display. UpdateViscConst reads
' leg flows and pipe properties from the solver and writes CH, CQ and CE back onto each pump.
' Optional warnings are posted to the same warnings list that ViewResults later colours and orders
' by WarningLevel. ViewResults runs after a solve or when archived data is shown. It builds fresh
' multi-scenario output containers, then fills the general, pipe, junction and alert sections in a
' fixed order, archiving a fresh run between the general sections and the pipe results.
Option Compare Text
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' Recomputes pump correction factors. A PumpJctIndex of 0 processes every JctPump entry;
    ''' otherwise only the pump on that junction is processed. A negative PumpFlow means the solved
    ''' leg flow is used. A CurrentPumpSpeed at or below 0 means SpeedSolver supplies the speed
    ''' fraction.
    ''' </summary>
    Public Sub UpdateViscConst(ByVal CheckFixedFlow As Boolean, Optional ByRef PumpJctIndex As Integer = 0, Optional ByRef PumpFlow As Double = -1, Optional ByRef ForceFixedFlow As Boolean = False, Optional ByRef CurrentPumpSpeed As Single = -1, Optional ByRef CheckForErrors As Boolean = False)
        Dim Efficiency, ParamB, CE, CH, CQ As Single
        Dim Head As Single
        Dim DownPipeIdx, JctIdx, LegIdx, FluidIdx, I As Integer
        Dim FlowVol, FlowVolCorr, MassFlowCorr As Double
        Dim PumpSpeedRPM As Single
        Dim UpPipeIdx As Integer
        Dim SkipFluid, SkipPump As Boolean
        Dim EffSource As Integer

        For I = 1 To NumberOfComponentTypes(17)
            JctIdx = JctPump(I).JctIndex
            If PumpJctIndex = 0 Or PumpJctIndex = JctIdx Then
                With JctPump(I).JPump
                    ' With no viscosity correction and no slurry derate, the factors are neutral.
                    ' This branch runs regardless of CheckFixedFlow.
                    If .ViscosityCorrection = 0 And .SlurryDerateMethod <= 0 Then
                        .PumpCH = 1
                        .PumpCQ = 1
                        .PumpCE = 1
                    ' Derate method 3 copies the user-entered factors and skips any calculation.
                    ElseIf .SlurryDerateMethod = 3 Then
                        .PumpCH = .UserPumpCH
                        .PumpCQ = .UserPumpCQ
                        .PumpCE = .UserPumpCE
                    ElseIf Not .IsFixedFlowPump And Not .IsControlFlowPump And CheckFixedFlow Then
                        ' Pumps without fixed or controlled flow are skipped when checking fixed flow pumps
                    ElseIf .IsFixedFlowPump = CheckFixedFlow Or .IsControlFlowPump = CheckFixedFlow Then
                        UpPipeIdx = JctObj(JctIdx).PipeIndex(1)
                        DownPipeIdx = JctObj(JctIdx).PipeIndex(2)
                        ' The absolute value is taken so a negative leg reference still indexes
                        ' SolverLegObj.
                        LegIdx = Abs(PipeObj(UpPipeIdx).PipeInWhichLeg)
                        SkipPump = False
                        SkipFluid = False
                        If SystemData.VariableProperties = 1 Then
                            FluidIdx = PipeObj(UpPipeIdx).FluidIndex
                            ' A zero fluid index is logged and replaced by fluid 1, so the lookups
                            ' below never index fluid 0.
                            If FluidIdx = 0 Then
                                WriteLog()
                                FluidIdx = 1
                            End If
                        Else
                            FluidIdx = 1
                        End If
                        If Not (SkipPump Or SkipFluid) Then
                            ' Efficiency comes from the curve at the best efficiency point, then
                            ' the nominal value, then 0.8. EffSource records which one was used
                            ' for the warnings further down.
                            If .PumpType = 0 Then
                                If .PumpConfig(.CurrentConfig).EfficiencyDataExists Then
                                    .UpdateBEP(.CurrentConfig, .BEP_Flow, PipeObj(UpPipeIdx).rho, Efficiency)
                                Else
                                    Efficiency = 0
                                End If
                                If Efficiency <> 0 Then
                                    ' UpdateBEP yields a percentage here, so 75 becomes 0.75.
                                    Efficiency = CSng(0.01 * Efficiency)
                                    EffSource = 0
                                Else
                                    Efficiency = 0.8
                                    EffSource = 2
                                End If
                            ElseIf .NominalEfficiencyDecimal > 0 Then
                                Efficiency = .NominalEfficiencyDecimal
                                EffSource = 1
                            Else
                                Efficiency = 0.8
                                EffSource = 2
                            End If

                            If PumpFlow < 0 Then
                                ' Mass flow becomes volumetric flow through density and a fixed
                                ' constant. Dividing by the current PumpCQ removes the previous
                                ' correction: a flow of 100 with CQ 0.9 gives 111.1.
                                FlowVol = SolverLegObj(LegIdx).FlowLeg / PipeObj(UpPipeIdx).rho / 0.0022280100000000003
                                MassFlowCorr = SolverLegObj(LegIdx).FlowLeg / .PumpCQ
                            Else
                                FlowVol = PumpFlow / PipeObj(UpPipeIdx).rho / 0.0022280100000000003
                                MassFlowCorr = PumpFlow / .PumpCQ
                            End If
                            ' Both corrected flows must be formed before the reset below. After
                            ' the reset, CQ is 1 and the division would have no effect.
                            FlowVolCorr = FlowVol / .PumpCQ

                            .PumpCH = 1
                            .PumpCQ = 1
                            .PumpCE = 1

                            ' Speed is a fraction of rated speed: 1750 rated at 0.9 gives 1575
                            ' RPM.
                            If CurrentPumpSpeed > 0 Then
                                PumpSpeedRPM = .RatedPumpSpeedRPM * CurrentPumpSpeed
                            Else
                                PumpSpeedRPM = .RatedPumpSpeedRPM * .SpeedSolver
                            End If

                            ' With zero or reverse leg flow, nothing is recalculated, and the
                            ' factors keep the neutral values set just above.
                            If SolverLegObj(LegIdx).FlowLeg > 0 Then
                                ' Fixed-flow, forced, and type 3 or 4 pumps take head from the
                                ' junction's pressure drop. The sign is flipped and PToH turns it
                                ' into head, which is then used with the uncorrected flow at the
                                ' operating point.
                                If .IsFixedFlowPump Or ForceFixedFlow Or .PumpType = 3 Or .PumpType = 4 Then
                                    Head = -DP_FCV_or_PumpFlow(JctIdx, True) * PToH(UpPipeIdx, G)
                                    GetViscosityConstantsOperatingPoint(FlowVol, .PumpCH_Flow, Head, CSng(PipeViscosity(UpPipeIdx)), PipeObj(UpPipeIdx).rho, PumpSpeedRPM, Efficiency, CH, CQ, CE, ParamB)
                                Else
                                    ' A negative PumpCH_Flow means head is taken at the corrected
                                    ' mass flow. Otherwise PumpCH_Flow is turned back into mass
                                    ' flow, the inverse of the conversion above, before PumpDP
                                    ' evaluates it.
                                    If .PumpCH_Flow < 0 Then
                                        Head = CSng(PumpDP(JctIdx, MassFlowCorr, True, False, CurrentPumpSpeed, False, False, -1) * PToH(UpPipeIdx, G))
                                    Else
                                        Head = CSng(PumpDP(JctIdx, .PumpCH_Flow * PipeObj(UpPipeIdx).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False, -1) * PToH(UpPipeIdx, G))
                                    End If
                                    GetViscosityConstants(FlowVolCorr, .PumpCH_Flow, Head, CSng(PipeViscosity(UpPipeIdx)), PipeObj(UpPipeIdx).rho, PumpSpeedRPM, Efficiency, CH, CQ, CE, ParamB)
                                End If
                                .PumpCH = CH
                                .PumpCQ = CQ
                                .PumpCE = CE

                                ' Warnings are added only on request. A ParamB of 1 or less
                                ' reports the efficiency source, 40 or more reports out-of-range
                                ' properties, and values in between add nothing.
                                If CheckForErrors Then
                                    If ParamB <= 1 Then
                                        With FORMOutput.LST_GeneralWarnings
                                            Select Case EffSource
                                                ' Curve-derived efficiency needs no caution.
                                                Case 0
                                                    ' Efficiency curve data was used
                                                Case 1
                                                    .Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Pump Jxxxx has no efficiency curve data. Nominal efficiency was used in viscosity correction calculations.", ToSTR(JctPump(I).Number), "", "", ""))
                                                    FORMOutput.WarningLevel = 2
                                                Case 2
                                                    .Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Pump Jxxxx has no efficiency curve or nominal efficiency data. An efficiency of 80% was assumed in viscosity correction calculations.", ToSTR(JctPump(I).Number), "", "", ""))
                                                    FORMOutput.WarningLevel = 2
                                            End Select
                                        End With
                                    ElseIf ParamB >= 40 Then
                                        If CheckForErrors Then
                                            With FORMOutput.LST_GeneralWarnings
                                                .Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Pump Jxxxx properties were outside of the valid range for the viscosity correction calculations. Results may be invalid.", ToSTR(JctPump(I).Number), "", "", ""))
                                                FORMOutput.WarningLevel = 2
                                            End With
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            End If
        Next I
    End Sub

    Public Sub UpdateTimer()
    End Sub

    ''' <summary>
    ''' Sets each volume-balance junction's flow from the density change across it. The upstream
    ''' side is whichever pipe slot has a positive pipe number, with slot 1 checked first.
    ''' </summary>
    Public Sub UpdateVolBalJcts()
        Dim DownPipeIdx, JctIdx, I, UpPipeIdx As Integer

        For I = 1 To NumberOfComponentTypes(19)
            JctIdx = JctIndexFromTag(JctVolBal(I).Number)
            If JctVolBal(I).PipeNumber(1) > 0 Then
                UpPipeIdx = JctVolBal(I).PipeIndex(1)
                DownPipeIdx = JctVolBal(I).PipeIndex(2)
            Else
                UpPipeIdx = JctVolBal(I).PipeIndex(2)
                DownPipeIdx = JctVolBal(I).PipeIndex(1)
            End If
            ' Flow 10 with upstream density 1000 and downstream 900 gives -10 × (1 - 0.9) = -1.
            ' Equal densities give 0.
            JctObj(JctIdx).FlowJct = -PipeObj(UpPipeIdx).OutputFlowPipe * (1 - PipeObj(DownPipeIdx).rho / PipeObj(UpPipeIdx).rho)
        Next I
    End Sub

    ''' <summary>
    ''' Fluid types 0, 1 and 5 have vapor data only when pressure units are set. Types 2, 3 and 4
    ''' always count as having it, and any other type returns False.
    ''' </summary>
    Public Function VaporDataExists(Optional ByRef FluidIndex As Integer = 1) As Boolean
        VaporDataExists = False
        Select Case SystemData.ProjectFluid(FluidIndex).FluidType
            Case 0, 1, 5
                ' Without heat transfer, the system-wide vapor pressure units decide. With it, the
                ' units of the fluid being checked decide.
                If Not IsHeatTransferModeled() Then
                    If UnitsExist(SystemData.VaporPressureUnits) Then
                        VaporDataExists = True
                    End If
                ElseIf UnitsExist(SystemData.ProjectFluid(FluidIndex).VaporPressureUnits) Then
                    VaporDataExists = True
                End If
            Case 2, 3, 4
                VaporDataExists = True
        End Select
    End Function

    ''' <summary>
    ''' Evaluates a quartic in the flow variable using junction constants 0 to 4. Constants 1, 2, 0,
    ''' 0, 0 at flow 3 give 1 + 6 = 7.
    ''' </summary>
    Private Function VarDPSum(ByRef JctIndex As Integer, ByVal FlowVariable As Single) As Single
        Dim Sum As Single
        Dim I As Integer

        For I = 0 To 4
            Sum = Sum + JctConstant(JctIndex, I) * FlowVariable ^ I
        Next I
        VarDPSum = Sum
    End Function

    ''' <summary>
    ''' Evaluates a quadratic from constants 0 to 2, plus constant 3 times the flow raised to
    ''' constant 4. Constants 1, 0, 0, 2, 0.5 at flow 4 give 1 + 2 × 2 = 5.
    ''' </summary>
    Private Function VarKSum(ByRef JctIndex As Integer, ByRef FlowVariable As Single) As Single
        Dim Sum As Single
        Dim I As Integer

        For I = 0 To 2
            Sum = Sum + JctConstant(JctIndex, I) * FlowVariable ^ I
        Next I
        ' The power term is left out at zero flow, so a negative exponent never raises zero to a
        ' negative power.
        If FlowVariable <> 0 Then
            Sum = Sum + JctConstant(JctIndex, 3) * FlowVariable ^ JctConstant(JctIndex, 4)
        End If
        VarKSum = Sum
    End Function

    ''' <summary>
    ''' Builds and shows all output. SetupOutput False refreshes only the result sections for
    ''' TimeStep. TimeStep is ByRef and can be reset to -1 for the caller.
    ''' </summary>
    Public Sub ViewResults(ByRef FromArchiveData As Boolean, ByRef CallFromRun As Boolean, Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim JctGrid, SumGrid As AFTGrid

        ' In batch mode with no export, save, PDF or print flag, results are finalised, archived
        ' and flagged as present, and no form is touched.
        If BatchMode And Not (BatchFlagExportOutput Or BatchFlagSaveOutputFile Or BatchFlagSavePDFFile Or BatchFlagPrintOutput) Then
            CalcFinalDT()
            ' Only a fresh run is archived. Re-displaying archived data or a non-setup refresh
            ' never archives again.
            If CallFromRun And SetupOutput And Not FromArchiveData Then
                ScenarioMgr.ArchiveOutput(False)
            End If
            TransOutFile.CloseFile(False)
            ClearMSOutputParams()
            OutputData.IsThereOutput = -1
        Else
            ' Settling slurry mode changes both the steady and transient slurry parameter lists
            ' before any grid is built from them.
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                ChangeSlurryOutputParameters(SlurryOutputParams)
                ChangeSlurryOutputParameters(SlurryTransOutputParams)
            End If

            FORMMDI.displayStatus("Preparing Output -- Setting Up Scenario Information")
            Application.DoEvents()

            ' Outside multi-scenario display, stale multi-scenario parameters are cleared and the
            ' time step is forced to -1, so later sections show the default step.
            If OutputData.MultiScenDisplay <> 1 Then
                ClearMSOutputParams()
                ScenarioMgr.MSOutputScenarioError(1) = MultiScenErrorEnum.multiscenerrorNone
                TimeStep = -1
            End If

            ' Warning level is cleared here first, so warnings raised during setup decide the tab
            ' and colours chosen further down.
            If SetupOutput Then
                FORMOutput.ClearWarningLevel()
                CalcFinalDT()
                ClearVR()
                CheckJctDeltas()
                SortOutputByTag()
            End If

            ' Each grid type gets a new container, replacing the previous run's layout.
            If SetupOutput Then
                MSPipeOutput = New CMSOutput
                MSPipeOutput.GridType = objtypesEnum.objtypePipe
                ResetOutputGridInformation(MSPipeOutput)
                MSJctOutput = New CMSOutput
                MSJctOutput.GridType = objtypesEnum.objtypeJct
                ResetOutputGridInformation(MSJctOutput)
                MSPumpSumOutput = New CMSOutput
                MSPumpSumOutput.GridType = objtypesEnum.objtypePumpSummary
                ResetOutputGridInformation(MSPumpSumOutput)
                MSValveSumOutput = New CMSOutput
                MSValveSumOutput.GridType = objtypesEnum.objtypeValveSummary
                ResetOutputGridInformation(MSValveSumOutput)
                MSHexSumOutput = New CMSOutput
                MSHexSumOutput.GridType = objtypesEnum.objtypeHexSummary
                ResetOutputGridInformation(MSHexSumOutput)
                MSTankSumOutput = New CMSOutput
                MSTankSumOutput.GridType = objtypesEnum.objtypeTankSummary
                ResetOutputGridInformation(MSTankSumOutput)
                MSOptPipeOutput = New CMSOutput
                MSOptPipeOutput.GridType = objtypesEnum.objtypePipeOptOutput
                ResetOutputGridInformation(MSOptPipeOutput)
                MSSlurryOutput = New CMSOutput
                MSSlurryOutput.GridType = objtypesEnum.objtypeSlurryOutput
                ResetOutputGridInformation(MSSlurryOutput)
            End If

            If SetupOutput Then
                FORMMDI.displayStatus("Preparing Output -- General Section Information")
                Application.DoEvents()
                DispGeneralData()
            End If

            If NumberOfComponentTypes(17) > 0 Then
                DispGenPumpData(SetupOutput, TimeStep)
            End If
            ' Valve-type sections are shown when any of these component counts is nonzero.
            If NumberOfComponentTypes(8) + NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) + NumberOfComponentTypes(27) > 0 Then
                DispGenVlvData(SetupOutput, TimeStep)
            End If
            If NumberOfComponentTypes(15) > 0 And OutputData.HexDetail = -1 Then
                DispGenHexData(SetupOutput, TimeStep)
            End If

            ' Archiving happens after the general sections are filled and before pipe and junction
            ' results are displayed.
            If CallFromRun And SetupOutput And Not FromArchiveData Then
                FORMMDI.displayStatus("Preparing Output -- Archiving Results")
                Application.DoEvents()
                ScenarioMgr.ArchiveOutput(False)
            End If

            FORMMDI.displayStatus("Preparing Output -- Pipe Results")
            Application.DoEvents()
            DispPipeResults(SetupOutput, TimeStep)
            DispPipeDesignAlerts(SetupOutput, TimeStep)

            FORMMDI.displayStatus("Preparing Output -- Junction Results")
            Application.DoEvents()
            DispJctResults(SetupOutput, TimeStep)
            DispJctDesignAlerts(SetupOutput, TimeStep)

            If NumberOfComponentTypes(17) > 0 Then
                DispPumpDesignAlerts(SetupOutput, TimeStep)
            End If
            If NumberOfComponentTypes(8) + NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) + NumberOfComponentTypes(27) > 0 Then
                DispValveDesignAlerts(SetupOutput, TimeStep)
            End If
            If NumberOfComponentTypes(2) > 0 Then
                DispTankDesignAlerts(SetupOutput, TimeStep)
            End If

            DispGenGSCVariables(SetupOutput, TimeStep)
            DispGenGSCGoals(SetupOutput, TimeStep)

            ' The time slider exists only for the two transient analysis types.
            If SetupOutput And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
                FORMOutput.SetupSlider(TimeStep)
            End If

            If Not FromArchiveData And SetupOutput Then
                ChangeMenus(3)
            End If

            FORMMenus.tb_View_SelectGraphData.Enabled = True

            ' At level 0, "No Warnings" is added and the view moves off the Warnings tab. Level 1
            ' moves off it without a message. Level 2 and above inserts a help line and a blank at
            ' the top and selects the Warnings tab, and level 3 and above also turns both lists
            ' red.
            If SetupOutput Then
                With FORMOutput
                    If .WarningLevel = 0 Then
                        .LST_GeneralOutput.ForeColor = System.Drawing.SystemColors.WindowText
                        .LST_GeneralWarnings.ForeColor = System.Drawing.SystemColors.WindowText
                        .LST_GeneralWarnings.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Warnings", "", "", "", ""))
                        If .TAB_GeneralOutput.SelectedTab.Name = "Warnings" Then
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPages("General")
                        End If
                    ElseIf .WarningLevel = 1 Then
                        .LST_GeneralOutput.ForeColor = System.Drawing.SystemColors.WindowText
                        .LST_GeneralWarnings.ForeColor = System.Drawing.SystemColors.WindowText
                        If .TAB_GeneralOutput.SelectedTab.Name = "Warnings" Then
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPages("General")
                        End If
                    Else
                        If .WarningLevel >= 3 Then
                            .LST_GeneralOutput.ForeColor = System.Drawing.Color.Red
                            .LST_GeneralWarnings.ForeColor = System.Drawing.Color.Red
                        Else
                            .LST_GeneralOutput.ForeColor = System.Drawing.SystemColors.WindowText
                            .LST_GeneralWarnings.ForeColor = System.Drawing.SystemColors.WindowText
                        End If
                        .LST_GeneralWarnings.Items.Insert(0, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "For an explanation of Warnings, click an item in this list and press F1 or search for 'Warnings' in the Help system.", "", "", "", ""))
                        .LST_GeneralWarnings.Items.Insert(1, " ")
                        .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPages("Warnings")
                    End If
                    .Refresh()
                End With
            End If

            TransOutFile.CloseFile(False)
            OutputData.IsThereOutput = -1
            FORMOutput.ShowLabelDirections(False)

            ' The visual report is redrawn only if it has parameters, its window is not minimized,
            ' auto refresh is on and batch mode is off.
            If VisualOutput.NumJctParams(1) > 0 Or VisualOutput.NumPipeParams(1) > 0 Then
                VisualOutput.CurrentVRImage = 1
                If Not (FORMVisual.WindowState = FormWindowState.Minimized) And VisualOutput.AutoRefresh AndAlso Not BatchMode Then
                    RefreshVRGraphics()
                End If
            End If

            SetFormStyles(FORMOutput, 0)

            ' Column dragging is enabled on every fixed grid and on each non-null grid in the
            ' junction and summary lists.
            With FORMOutput
                .GRD_CostReport.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_JunctionLoss.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_JunctionTransient.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeOptOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeSlurry.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeSlurryTransient.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_TransientPipeOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeHeatTransfer.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
            End With

            For Each JctGrid In FORMOutput.GRDLST_JunctionOutput
                If JctGrid IsNot Nothing Then
                    JctGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                End If
            Next

            For Each SumGrid In FORMOutput.GRDLST_Summary
                If SumGrid IsNot Nothing Then
                    SumGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                End If
            Next

            FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))
            Application.DoEvents()

            If SetupOutput Then
                ' The zoom handler is called directly with empty event arguments so the current
                ' zoom value is applied to the freshly built output.
                FORMOutput.tb_ZoomGlobalTrack_ValueChanged(FORMOutput.tb_ZoomGlobalTrack, New EventArgs)
            End If
        End If
    End Sub

    Public Sub OpenMSOutputFiles()
    End Sub

    Public Sub CloseMSOutputFiles()
    End Sub

End Module
