Option Compare Text

Imports System.Math
Imports C1.Win.C1Command

Partial Module SolveMod

#Region "Global Data"

#End Region
    
#Region "Display Solution Subs"

    Private Sub DispGeneralData()


        Dim ErrorMsg As String
        Dim pge As C1DockingTabPage

        ' Errors are trapped only when ErrorTrap is set. Otherwise any runtime error leaves this
        ' sub with both lists still hidden, the tab strip half rebuilt and the warning icon not
        ' updated.
        If ErrorTrap Then On Error GoTo ErrHandler

        'Set visibility property of listboxes to false, so they cannot be seen
        'while they are being filled in.
        FORMOutput.LST_GeneralOutput.Visible = False
        ' Both lists stay hidden while they are filled, to avoid redrawing them item by item. They
        ' are shown again only at ShowLists.
        FORMOutput.LST_GeneralWarnings.Visible = False

        'Clear listboxes in general output for filling in
        FORMOutput.LST_GeneralOutput.Items.Clear()
        FORMOutput.LST_GeneralWarnings.Items.Clear()

        'remove all tabs from the general output tab strip
        With FORMOutput.TAB_GeneralOutput
            ' All tabs are removed and rebuilt on every display. A cost report tab added by an
            ' earlier run therefore does not survive unless this run adds it again.
            .TabPages.Clear()

            'put the tabs back in the tab strip
            pge = New C1DockingTabPage
            With pge
                .Name = "General"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "General")
                .Tag = "General"
                ' The existing list control is moved into the new page rather than copied. Adding
                ' it to a new container takes it out of its old parent, so the same control can be
                ' reused each time.
                .Controls.Add(FORMOutput.LST_GeneralOutput)
                .BackColor = SystemColors.Control
            End With

            FORMOutput.LST_GeneralOutput.Dock = DockStyle.Fill
            .TabPages.Add(pge)

            pge = New C1DockingTabPage
            With pge
                .Name = "Warnings"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Warnings")
                'make sure the tag is correctly set
                .Tag = "Warnings"
                .Controls.Add(FORMOutput.LST_GeneralWarnings)
                .BackColor = SystemColors.Control
            End With

            FORMOutput.LST_GeneralWarnings.Dock = DockStyle.Fill
            .TabPages.Add(pge)
        End With

        ' Reset warnings level (clear warnings icon on tab).
        FORMOutput.ClearWarningLevel()

        'Check if any solution gsc specifications were disabled
        CheckGSCResults()

        'Check if mass balance is to be checked
        CheckDisabledBalance()

        'Display the solution information and warnings
        DispGenSolution()

        ' Display the iteration and flow tolerance(s) actually used.
        If COMPDATA.OutputData.IterToler Then
            OUTPUT.GeneralSolutionControlInfo(FORMOutput.LST_GeneralOutput, FlowRelaxLoweredVal, FlowTolLoweredVal)
        End If

        If COMPDATA.OutputData.ModFluid Then
            OUTPUT.GeneralFluidInfo_FathomImpulse(FORMOutput.LST_GeneralOutput)
            DispGenCavModel()

            OUTPUT.GeneralSystemInfo(FORMOutput.LST_GeneralOutput)
        End If

        ' -1 is the Visual Basic value of True stored in a numeric field. Only that value enables
        ' the flow and pressure totals.
        If COMPDATA.OutputData.OverallPTF = -1 Then
            DispGenFlow()


            If OUTPUT.IsHeatTransferModeled() Then
                DispGenEnergy()
            End If

            DispGenPress()


            If OUTPUT.IsHeatTransferModeled() Then
                DispGenMinMaxTemp()
            End If
        End If

        ' Display mass flow optimization information if applicable
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            DispGenOptInfo(FORMOutput.LST_GeneralOutput)
        End If

        ' This is called on every display, independent of the cost level test that controls the
        ' cost report tab below.
        DispGenCostInfo(FORMOutput.LST_GeneralOutput)

        ' Check transient timing parameters
        CheckTimingParameters()

        ' Check for warnings in the relaxation status list
        ChkRelax()

        ' Write the stock data
        DispStockData()


        'warn about out of range velocity and/or n for non-NewtonianConstants.  Pipe and Fittings only
        ChkNonNewtonianLimits()

        'Warn about state of pumps if flow is out of range of the curve
        If COMPDATA.NumberOfComponentTypes(17) > 0 And COMPDATA.OutputData.PumpDetail = True Then
            ChkPumpResults()
        End If

        'Warn that the pump head curve was off for correcting efficiency and head for visous flow
        '(this is only a possibility if performing ANSI/HI corrections and user opted out of automatically
        'correcting pump head at high viscosity)
        ChkPumpViscosityCorrections()


        ' Non-integrated system code
        'need a general display routine for jet pumps here.  Called by only one
        'solver, since it's integrated solver now where the jet pump behavior
        'is calculated on the last iteration of the loop and displayed normally
        If COMPDATA.NumberOfComponentTypes(18) > 0 Then DispGenJetPump()
        If COMPDATA.NumberOfComponentTypes(21) + COMPDATA.NumberOfComponentTypes(10) + COMPDATA.NumberOfComponentTypes(9) > 0 Then
            CheckSpecialValveState()
        End If

        'Check to see if cavitation occurred at a junction
        ChkJunctionCavitation()

        If COMPDATA.NumberOfComponentTypes(9) > 0 Then ChkControlValveRange()

        'Check to see if pressures that occur in solution are within the minimum and
        '    maximum in the databank
        ChkPipePress()

        CheckChempakPropertyRange()

        ChkTempRange()

        DispGenJctDeltas()

        DispGenFlowBal()

        If OUTPUT.IsHeatTransferModeled() Then
            DispGenEnergyBal()
        End If

        ChkForwardFlow()

        ChkPipeLen()
        CheckTankPipeElev()
        ChkNegDepthInFlow()


        CheckVariableDensityUse()
        Call CheckTemperatureLimits()


        ' Check for any user specified minimum flow splits other than default.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
            FORMOutput.LST_GeneralOutput.Items.Add("User minimum tee flow split = " + ToSTR(UserMinFlowSplit))
        End If
        ' As above, only -1 (True) adds this line.
        If UseStaticPressureAtDeadTee = -1 Then
            AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
            FORMOutput.LST_GeneralOutput.Items.Add("Use static pressure at detailed tees with dead branches")
        End If

        'Display a warning if the gravity is set to zero
        If COMPDATA.SystemData.Gravity = 0 Then
            'Start warning text with a blank line if necessary
            AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

            With FORMOutput.LST_GeneralWarnings
                .Items.Add("***" +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") +
                    "*** " +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Head loss, head rise, hydraulic gradeline and energy gradeline output does not have meaning for zero g systems."))

                'Set flag
                FORMOutput.WarningLevel = 2
            End With

            'Display a warning if gravity is not 1.0 and fixed flow pumps exist.
        ElseIf COMPDATA.SystemData.Gravity <> 1 And FixedFlowPumpsExist() Then

            'Start warning text with a blank line if necessary
            AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

            ' This is an ElseIf, so the zero-g caution takes precedence. This caution appears only
            ' when g is nonzero, is not 1, and fixed flow pumps exist. Example: at g = 0.5, a
            ' displayed head rise of 50 gives a standard head rise of 50 / 0.5 = 100.
            With FORMOutput.LST_GeneralWarnings
                .Items.Add("***" +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") +
                    "*** " +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Head rise across fixed flow pumps is referenced to system g level. To obtain standard head rise, divide the displayed head rise by the g level."))
                'Set flag
                FORMOutput.WarningLevel = 2
            End With
        End If

        'Display a warning if the mass balance is not solved
        'Added option to disable mass balance
        If COMPDATA.SolutionData.FlowBalance = False Then
            With FORMOutput.LST_GeneralWarnings
                .Items.Add("***" +
                           LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING") +
                           "*** " +
                           LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global mass balance disabled by user in Solution Control window"))
                'Set flag
                FORMOutput.WarningLevel = 4
            End With
        End If

        'Display a warning if the energy balance is not solved
        If COMPDATA.SolutionData.EnergyBalance = False And OUTPUT.IsHeatTransferModeled() Then
            With FORMOutput.LST_GeneralWarnings
                .Items.Add("***" +
                           LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING") +
                           "*** " +
                           LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global energy balance disabled by user in Solution Control window"))
                'Set flag
                FORMOutput.WarningLevel = 4
            End With
        End If


        ' Event messages and extrapolation checks apply only to the two transient analysis types.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' Display event information
            DispGenEventMessages()

            ' Display message if any output lines were extrapolated past end of data.
            ChkExtrapolatedTransientData()
        End If

        'Add cost report tab if allowed and used

        If Optimization.CostSettings.CostLevel >= 2 And (IsAutomatedSizingUsedAny() Or FORMMDI.costcalcMode <> costcalcmodeEnum.costcalcDoNotCalc) Then

            'Add cost report tab to general tab strip
            With FORMOutput.TAB_GeneralOutput
                'add a cost tab
                pge = New C1DockingTabPage
                With pge
                    .Name = "Cost_Report"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Cost Report")
                    .Tag = "Cost Report"
                    .Controls.Add(FORMOutput.GRD_CostReport)
                    .BackColor = SystemColors.Control
                End With
                FORMOutput.GRD_CostReport.Dock = DockStyle.Fill
                .TabPages.Add(pge)
            End With


            ' MultiScenDisplay = 1 selects the multi-scenario report. ShowSubTotalsOnly then
            ' chooses the summary form over the full form.
            If COMPDATA.OutputData.MultiScenDisplay = 1 Then
                If COMPDATA.OutputData.ShowSubTotalsOnly Then
                    DispCostReportSummaryMultiScenario()
                Else
                    DispCostReportMultiScenario()
                End If
            Else
                DisplayCostReport(PipeIndexFromRow, JctIndexFromRow)
            End If
            With FORMOutput.GRD_CostReport
                ' Fewer than two rows or columns means only a header line was written. In that
                ' case the tab is removed and the grid hidden, instead of showing an empty report.
                If .Rows < 2 Or .Cols < 2 Then
                    RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Cost_Report")
                    .Visible = False
                End If
            End With
        End If

        'If the Detail Cost/Time Control window has a t or $, then display as many of
        '  the values on the tab.
        If COMPDATA.OutputData.DetailedOptControls = True Then
            DispDetailedOptInfo(FORMOutput.LST_GeneralOutput)
        End If

' The error handler resumes here. Any output not yet written is skipped, but the icon is still
' updated and both lists are made visible again, so a failure never leaves the output window
' blank.
ShowLists:
        UpdateWarningTabIcon()

        ' Show data written to the lists
        FORMOutput.LST_GeneralOutput.Visible = True
        FORMOutput.LST_GeneralWarnings.Visible = True
        Exit Sub

ErrHandler:
        ErrorMsg = "The following error occurred when writing the General Results:" + ControlChars.NewLine + ControlChars.NewLine
        ErrorMsg = ErrorMsg + Space(6) + ErrorToString(Err.Number) + ControlChars.NewLine + ControlChars.NewLine
        ' Error 7 is the Visual Basic out-of-memory error, raised here when the lists grow too
        ' large.
        If Err.Number = 7 Then
            ErrorMsg = ErrorMsg + " The cause is too much general information from the solution."
        End If
        ErrorMsg = ErrorMsg + " Some general information may be lost."
        ' Shown with an Information icon and an OK button only, so the user acknowledges the loss
        ' and the display carries on.
        ShowMessage(ErrorMsg, MessageBoxIcon.Information, MessageBoxButtons.OK, -1)
        Err.Clear()
        ' Resume clears the active error state and continues at ShowLists. The message has already
        ' been shown, so the partial lists stay usable.
        Resume ShowLists
    End Sub

    ''' <summary>
    ''' Maps WarningLevel to the Warnings tab icon: 4 gives the blue circle, 3 the blue triangle and
    ''' 2 the red triangle. Any other value, including a cleared level, removes the icon.
    ''' </summary>
    Private Sub UpdateWarningTabIcon()
        'Apply the warning icon if the waring level exceeds 1
        Select Case FORMOutput.WarningLevel
            Case 4 'critical warning
                FORMOutput.TAB_Warnings.Image = My.Resources.Resources.aft16_warning_blueCircle
            Case 3 'minor warning / notes exist
                Dim b As System.Drawing.Bitmap
                Dim c As System.Drawing.Bitmap
                Dim sz16 As New System.Drawing.Size(16, 16)
                c = My.Resources.Resources.aft16_warning_blueTriangle
                ' This builds a copy of the resource scaled to 16 by 16 pixels, whatever the
                ' resource's own size is.
                b = New System.Drawing.Bitmap(c, sz16)
                FORMOutput.TAB_Warnings.Image = b
            Case 2 'warning
                FORMOutput.TAB_Warnings.Image = My.Resources.Resources.aft16_warning_redTriangle
            Case Else
                FORMOutput.TAB_Warnings.Image = Nothing
        End Select
    End Sub



    Private Sub CheckTankPipeElev()
    End Sub


    ''' <summary>
    ''' Writes total inflow and total outflow for steady runs only. The second argument of
    ''' TotalInFlow selects inflow (1) or outflow (-1).
    ''' </summary>
    Private Sub DispGenFlow()
        Dim FlowInputUnit As String
        Dim LowrangeVal As Single
        Dim JctNum As Integer

        'not done for non-steady calculation
        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Exit Sub

        JctNum = 1
        ''volumetric flow base units
        If COMPDATA.ParameterData.FlowType = 0 Then
            ' Flow type 0 means volumetric flow. The total is converted from cubic feet per second
            ' into preferred unit 4.
            FlowInputUnit = COMPDATA.ParameterData.PreferredUnits(4)
            LowrangeVal = UNITS.Convert_From_CFS(FlowInputUnit) * TotalInFlow(COMPDATA.ParameterData.FlowType, 1)
            FORMOutput.LST_GeneralOutput.Items.Add( _
                LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow") + "= " + _
                FormattedNumber(LowrangeVal, LowrangeVal, LowrangeVal, COMPDATA.OutputData.Digits) + " " + _
                Trim(FlowInputUnit))

            LowrangeVal = UNITS.Convert_From_CFS(FlowInputUnit) * TotalInFlow(COMPDATA.ParameterData.FlowType, -1)
            FORMOutput.LST_GeneralOutput.Items.Add( _
                LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow") + "= " + _
                FormattedNumber(LowrangeVal, LowrangeVal, LowrangeVal, COMPDATA.OutputData.Digits) + " " + _
                Trim(FlowInputUnit))
            ''mass flow base units
        Else
            ' Any nonzero flow type is treated as mass flow. The total is converted from lbm/s
            ' into preferred unit 5.
            FlowInputUnit = COMPDATA.ParameterData.PreferredUnits(5)
            LowrangeVal = UNITS.Convert_from_lbm_s(FlowInputUnit) * TotalInFlow(COMPDATA.ParameterData.FlowType, 1)
            FORMOutput.LST_GeneralOutput.Items.Add( _
                LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow") + "= " + _
                FormattedNumber(LowrangeVal, LowrangeVal, LowrangeVal, COMPDATA.OutputData.Digits) + " " + _
                Trim(FlowInputUnit))

            LowrangeVal = UNITS.Convert_from_lbm_s(FlowInputUnit) * TotalInFlow(COMPDATA.ParameterData.FlowType, -1)
            FORMOutput.LST_GeneralOutput.Items.Add( _
                LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow") + "= " + _
                FormattedNumber(LowrangeVal, LowrangeVal, LowrangeVal, COMPDATA.OutputData.Digits) + " " + _
                Trim(FlowInputUnit))
        End If

    End Sub

    Private Sub DispGenCavModel()
        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Exit Sub
        Exit Sub
    End Sub

#End Region


End Module
