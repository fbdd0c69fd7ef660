Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form


#Region "System Curve Related Methods and Global Vars"

#End Region

    ''' <summary>
    ''' Builds one system curve series by repeated solves at the selected junction. ErrorFlag is set
    ''' True on bad input, cancel, solver failure or when the flow does not respond to pressure.
    ''' Every path after validation restores the model through CleanUp_Handler.
    ''' </summary>
    Private Sub DrawSystemCurve(ByRef ErrorFlag As Boolean)
        '---------------------------------------------------------------------------------------
        ' This subroutine generates a system curve for a selected junction.
        ' If the junction is a tank, the tank's surface pressure is varied. If the selected
        ' junction is a pressure known junction, the pressure applied at the junction is varied.
        ' If the junction is a spray junction, its exit pressure is varied.
        '
        ' The pressures that give the starting and ending flow rates are found first, then the
        ' solver is run for each plot point between them. If the junction is a flow known
        ' junction, its flow rate is varied instead of the boundary pressure.

        Dim NumDataPoints As Integer ' The number of data points to plot the system curve for
        Dim JctFlowIndex As Integer ' Index for flow at selected junction for the flow rate
        ' varriable in the discrete solution management arrays.

        Dim PumpFlow As Single
        Dim PumpHead As Single
        Dim StartFlow, EndFlow, TermPres As Single
        Dim Delta_P As Single
        Dim ErrString As String 'Strings containing error messages
        Dim IPt As Integer ' An integer to loop through plotting pts
        Dim SystemCurve As DevExpress.XtraCharts.Series
        Dim UnitStr As String
        Dim X1, Y1 As Single
        Dim FlowY As Single
        Dim ScenarioStr As String
        Dim StringReturn As String
        Dim DenU As String
        Dim Distances As String
        Dim FlowType As Integer
        Dim PresType As Integer
        Dim PresIndex As Integer ' Variable index of the pressure variable for the selected junction
        ' in the discrete solution management arrays.
        Dim OutputVariableIndex As Integer ' the index of the second pressure output variable
        Dim SelJct As Integer ' The selected junction number used in plotting the system curve
        Dim SaveJct As Integer ' The selected junction index (pointer)
        Dim Density As Single ' Density at the selected junction
        Dim SaveFlowRelaxation As Single ' the value (if any) of flow relaxation saved and reset to
        ' allow smoother convergence on system curves.
        Dim FlowRateStep As Single
        Dim FlowTolerance As Single
        Dim MaxIter As Integer
        Dim FlowTol As Double
        Dim BracketFrac As Integer
        Dim LowFlowIter As Integer ' Number of iterations used to bound and converge on the current end of the system curve
        Dim HighFlowIter As Integer
        Dim BoundBuffer As Single ' Amount of pressure to add or subtract to or from
        ' the low end or high end pressure boundaries
        Dim CurrentFlow As Single
        Dim HighFlowEndPres, LowFlowEndPres, BoundPres As Single
        Dim BoundedPres As Single ' Pressure value after high or low end has been bounded
        Dim PresCases(GlobalMod.MaxJctIndex) As Double
        ErrString = ""
        Dim SectionNum As Integer
        Dim LowOuterFlow, HighOuterFlow As Single
        Dim CurrentFlowX As Single
        Dim OldPresValue As Single
        Dim PumpFlowLow, PumpFlowHigh, PumpHeadLow, PumpHeadHigh As Single
        Dim PresDrop As Single
        Dim TerminationDelta As Single
        Dim LowTerminationDelta As Double
        Dim BracketError As Boolean
        Dim LowHighCode As Integer
        Dim IncreasingCurve As Boolean ' True if a higher tank or pressure known value
        ' gives a higher flow, False if lower.

        If Len(cmb_SystemDataPoints.Text) = 0 Then
            ErrString = "Please specify number of data points."
        ElseIf Len(txt_SystemFlowStart.Text) = 0 Then
            ErrString = "Please specify starting flow rate."
        ElseIf Len(txt_SystemFlowEnd.Text) = 0 Then
            ErrString = "Please specify ending flow rate."
        ElseIf CSingle(txt_SystemFlowStart.Text, False, False) >= CSingle(txt_SystemFlowEnd.Text, False, False) Then
            ErrString = "Ending flow must be greater than starting flow."
        ElseIf cmb_SystemJunctions.SelectedIndex = -1 Then
            ErrString = "No junction selected. Cannot create graph."
        End If
        If Len(ErrString) > 0 Then
            ErrorFlag = True
            MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Information, AFTAppName)
            Exit Sub
        End If

        ' Save the starting flow relaxation varriable value to permit resetting it back to
        ' what it was after the solve.
        SaveFlowRelaxation = COMPDATA.SolutionData.FlowRelaxation
        ' Limit the flow relaxation value to 0.05 to improve convergence.
        If COMPDATA.SolutionData.FlowRelaxation > 0.05 Then COMPDATA.SolutionData.FlowRelaxation = 0.05

        MaxIter = 10000 ' This is the maximum number of iterations to converge on a result
        FlowTolerance = 0.001 ' Fractional Tolerance of .001
        ' LowOuterFlow and HighOuterFlow are markers for a bracket end not yet found. Tests
        ' against them use 0.99999 times the marker so that Single rounding of 1E+30 still counts
        ' as unset.
        LowOuterFlow = -1.0E+30
        HighOuterFlow = 1.0E+30
        FlowTol = 0.0001
        HighFlowIter = 0

        ' This is set before any solve in this routine, so every trial uses the same valve-state
        ' setting.
        SystemCurveValveStateChangesAllowed = IsCheckBoxChecked(chk_SystemValveStateChanges)

        With cmb_SystemJunctions
            SelJct = cmb_SystemJunctions.Items(.SelectedIndex).Value
            SaveJct = JctIndexFromTag(cmb_SystemJunctions.Items(.SelectedIndex).Value)
        End With
        ' The junction is copied before any of its inputs are changed. Cleanup copies it back, so
        ' this must run before the first write to JctObj(SaveJct).
        Dim TemporaryJctObj As New CJctCommon
        ' The copy is given the same junction type before being filled.
        TemporaryJctObj.InitializeJctType(JctObj(SaveJct).JctType)
        TemporaryJctObj.ThisIsATempObj = True
        TemporaryJctObj.CopyMeFrom(JctObj(SaveJct), 5)
        On Error GoTo DrawSystemError_Handler

        ' Set some local parameters for the system curve plot.
        UnitStr = cmb_SystemXUnits.Text    ' Unit for x axis variable
        DenU = cmb_SystemYUnits.Text ' variable unit for y axis
        FlowType = cmb_SystemFlowType.SelectedIndex  ' Flow type
        PresType = cmb_SystemPressureType.SelectedIndex ' the y units Pressure display type
        BracketFrac = cmb_SystemSearchMethod.SelectedIndex ' the combobox selected bracket
        ' search method.
        SectionNum = Math.Abs(JctObj(SaveJct).PipeIndex(1))
        ' With a single representative density there is no per-section value, so the system
        ' density is used directly.
        If COMPDATA.SystemData.VariableProperties = 0 Then
            ' When a representative density is specified for solving the system
            ' there is no update of density by section, just one value.
            Density = COMPDATA.SystemData.Density * Convert_To_lbm_ft3(COMPDATA.SystemData.DensityUnits)
        Else
            Density = GetRhoAtJct(SaveJct, SectionNum)
        End If

        ' The sign of the first connected pipe number selects which pair of pressure output
        ' indices is read for this junction.
        If JctObj(SaveJct).PipeNumber(1) < 0 Then
            PresIndex = 9 ' the offset to the pressure variable in the bulk output indices array
            OutputVariableIndex = 36
        Else
            PresIndex = 10 ' the offset to the pressure variable in the bulk output indices array
            OutputVariableIndex = 51
        End If

        Distances = "feet"
        ' Number of data points
        NumDataPoints = CInteger(cmb_SystemDataPoints.Text, False) - 1 ' Gives NumDataPts data pts
        Delta_P = CSng(Density * COMPDATA.SystemData.Gravity * 0.0069444438888889)
        StartFlow = CSingle(txt_SystemFlowStart.Text, False, False) ' Starting flow rate for the calculation
        EndFlow = CSingle(txt_SystemFlowEnd.Text, False, False) ' Ending flowrate for the calculation
        FlowRateStep = (EndFlow - StartFlow) / NumDataPoints ' The flow increment step
        ' TermPres converts the computed pressure difference to the y axis units.
        Select Case PresType
            Case 0
                TermPres = Convert_To_Feet(Distances) * Convert_From_Feet(DenU)
            Case 1 ' psig
                TermPres = Delta_P * ConvertPressure(1, "", DenU, -1)
        End Select

        ' A zero start flow is moved up one step, but FlowRateStep is not recomputed. The plotted
        ' range shrinks: start 0, end 400 and 5 points gives a step of 100, then points from 100
        ' to 400 spaced 75 apart.
        If StartFlow = 0 Then StartFlow = FlowRateStep

        ScenarioStr = "Please wait. Generating system curve. " & Chr(13) & Chr(10)
        Graph.FormGraphCancel.DisplayStatus(ScenarioStr, True)

        ' Get the output flow rate at the junction (to get an initial value for the flow)
        Select Case FlowType ' Flow Type (Volumetric or mass)
            Case 0 ' Volumetric Flow
                JctFlowIndex = 30 ' The output offset for volume flow rate.
                ' The junction's current solved flow, in X-axis units, is the known starting point
                ' for bracketing.
                SolveMod.GetJctOutputVars(PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)
                PumpFlow = PresCases(SaveJct)

            Case 1 ' Mass Flow
                JctFlowIndex = 29  ' The output offset for mass flow rate.
                SolveMod.GetJctOutputVars(PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)

                PumpFlow = PresCases(SaveJct)
        End Select

        ' This is the starting pressure. For flow-known junctions it is read from the current
        ' output; for the other types it is the junction's own input value.
        Select Case JctObj(SaveJct).JctType
            Case 3 ' Flow Known
                SolveMod.GetJctOutputVars(PresCases, PresIndex, Distances, SaveJct, True, -1, False, 3)
                PumpHead = PresCases(SaveJct)
            Case 2 ' Tank
                PumpHead = JctObj(SaveJct).JTank.SurfacePressure
            Case 4 ' Pressure known
                PumpHead = JctObj(SaveJct).JPresKnown.Pressure
            Case 16 ' Spray
                PumpHead = JctObj(SaveJct).JSpray.ExitPressure
        End Select

        Select Case JctObj(SaveJct).JctType
            Case 3 'flow known
                With TemporaryJctObj.JFlowKnown
                    Select Case .FlowType
                        Case 0     ' This is a volume flow rate
                            Select Case FlowType
                                Case 0 'Volumetric flow rate
                                    FlowY = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_SystemXUnits.Text)
                                Case 1 ' Mass flow rate
                                    FlowY = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_SystemXUnits.Text) / Density)
                            End Select
                        Case 1 ' This is a mass flow rate

                            Select Case FlowType
                                Case 0 ' Volumetric flow rate
                                    FlowY = Convert_from_lbm_s(.FlowUnits) * (Convert_To_CFS(cmb_SystemXUnits.Text) *
                                       Density)
                                Case 1 ' Mass flow rate
                                    FlowY = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_SystemXUnits.Text)
                            End Select
                    End Select
                End With
        End Select

        ' This loop finds the pressures at both ends of the system curve. The first solve
        ' determines whether the tank or pressure known value must be increased
        ' or decreased to get to the curve end.
        BoundBuffer = 0.05 * Math.Abs(PumpHead)
        ' At a zero pressure (a tank open at 0 psig) the first trials step by one pressure unit.
        If BoundBuffer = 0 Then BoundBuffer = 1

        Select Case JctObj(SaveJct).JctType
            Case 2, 4, 16 'tank, pressureknown, spray
                Select Case JctObj(SaveJct).JctType
                    Case 2 'tank
                        JctObj(SaveJct).JTank.SurfacePressure = PumpHead + BoundBuffer
                    Case 4 ' pressureknown
                        JctObj(SaveJct).JPresKnown.Pressure = PumpHead + BoundBuffer
                    Case 16 ' Spray valve.
                        JctObj(SaveJct).JSpray.ExitPressure = PumpHead + BoundBuffer
                End Select
                StringReturn = "Determining pressure vs. flow slope..."
                Graph.FormGraphCancel.DisplayStatus(ScenarioStr & " " & StringReturn, True)
                ' This lets the cancel button be handled. Cancel is checked before every solve in
                ' this routine.
                Application.DoEvents()
                If Graph.FormGraphCancel.DisplayStatusCancel Then
                    ErrorFlag = True
                    GoTo CleanUp_Handler
                End If
                RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, StringReturn)
                If ErrorFlag Then
                    GoTo CleanUp_Handler
                End If

                Select Case JctObj(SaveJct).JctType
                    Case 2, 4, 16 'tank, pressureknown, spray valve
                        SolveMod.GetJctOutputVars(PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)
                        CurrentFlow = PresCases(SaveJct)
                        ' The first trial raised the pressure by BoundBuffer. If the flow did not
                        ' drop, higher pressure is taken to give higher flow. Equal flows count as
                        ' increasing.
                        If CurrentFlow >= PumpFlow Then IncreasingCurve = True Else IncreasingCurve = False
                End Select

                For LowHighCode = 1 To 2
                    LowFlowIter = 0
                    TerminationDelta = 1
                    ' Each end restarts from the baseline flow and pressure, not from where the
                    ' previous end finished.
                    CurrentFlow = PumpFlow
                    BoundPres = PumpHead
                    Select Case LowHighCode
                        Case 1
                            CurrentFlowX = StartFlow
                        Case 2
                            CurrentFlowX = EndFlow
                    End Select
                    ' VB evaluates And before Or, so this reads (flow >= target And increasing) Or
                    ' (flow < target And not increasing). When it holds, the starting point is
                    ' already on the high-pressure side of the target flow, so only the
                    ' low-pressure end is left open.
                    If CurrentFlow >= CurrentFlowX And IncreasingCurve = True _
                        Or CurrentFlow < CurrentFlowX And IncreasingCurve = False Then
                        ' The starting H,Q pair bounds the high pressure end; the other end is still open.
                        PumpFlowHigh = PumpFlow
                        PumpHeadHigh = PumpHead
                        PumpFlowLow = LowOuterFlow
                        PumpHeadLow = LowOuterFlow
                    Else
                        ' The starting H,Q pair bounds the low pressure end; the other end is still open.
                        PumpFlowLow = PumpFlow
                        PumpHeadLow = PumpHead
                        PumpFlowHigh = HighOuterFlow
                        PumpHeadHigh = HighOuterFlow
                    End If
                    LowTerminationDelta = 1
                    ' The same precedence applies here. The loop stops when both bracket ends are
                    ' real values (not the ±1E+30 markers), when the flow is within FlowTol of the
                    ' target, or after MaxIter tries.
                    While Not (PumpHeadHigh < 0.99999 * HighOuterFlow And
                        PumpHeadLow > 0.99999 * LowOuterFlow Or
                        LowTerminationDelta < FlowTol _
                            Or LowFlowIter > MaxIter)
                        LowFlowIter = LowFlowIter + 1
                        ' Expand the pressure either up or down to bound the target flow.
                        If LowFlowIter = 1 Or BracketFrac = 1 Then
                            If IncreasingCurve = True Then
                                If PumpHeadLow < 0.99999 * LowOuterFlow Then
                                    BoundPres = BoundPres - BoundBuffer
                                ElseIf PumpHeadHigh > 0.99999 * HighOuterFlow Then
                                    ' The high pressure end is not bounded so increase the pressure.
                                    BoundPres = BoundPres + BoundBuffer
                                End If
                            Else ' Increasing curve is false
                                If PumpHeadLow < 0.99999 * LowOuterFlow Then
                                    BoundPres = BoundPres - BoundBuffer
                                ElseIf PumpHeadHigh > 0.99999 * HighOuterFlow Then
                                    ' The high pressure end is not bounded so
                                    ' increase the high end pressure
                                    BoundPres = BoundPres + BoundBuffer
                                End If
                            End If
                        End If
                        Select Case JctObj(SaveJct).JctType
                            Case 2 'tank
                                JctObj(SaveJct).JTank.SurfacePressure = BoundPres
                            Case 4
                                JctObj(SaveJct).JPresKnown.Pressure = BoundPres
                            Case 16 ' Spray valve.
                                JctObj(SaveJct).JSpray.ExitPressure = BoundPres
                        End Select
                        Select Case LowHighCode
                            Case 1
                                StringReturn = "Bounding pressure at low flow point, Iteration # = " & ToSTR(LowFlowIter)
                            Case 2
                                StringReturn = "Bounding pressure at high flow point, Iteration # = " & ToSTR(LowFlowIter)
                        End Select
                        Graph.FormGraphCancel.DisplayStatus(ScenarioStr & " " & StringReturn, True)
                        Application.DoEvents()
                        If Graph.FormGraphCancel.DisplayStatusCancel Then
                            ErrorFlag = True
                            GoTo CleanUp_Handler
                        End If
                        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, StringReturn)
                        If ErrorFlag Then
                            GoTo CleanUp_Handler
                        End If
                        SolveMod.GetJctOutputVars(
                            PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)

                        CurrentFlow = PresCases(SaveJct)

                        ' The change is relative to the solved flow, or absolute when that flow is
                        ' zero, to avoid dividing by zero.
                        If CurrentFlow <> 0 Then
                            LowTerminationDelta = Math.Abs((CurrentFlow - CurrentFlowX) / CurrentFlow)
                        Else
                            LowTerminationDelta = Math.Abs(CurrentFlow - CurrentFlowX)
                        End If

                        BracketError = False

                        ' A line is drawn through the new point and the one real bracket end, then
                        ' extended to the target flow. If the new flow equals the bracket end's
                        ' flow, the pressure change had no effect on the flow, and the extension
                        ' would divide by zero.
                        If PumpHeadLow < 0.99999 * LowOuterFlow And BoundPres <> PumpHeadHigh Then
                            If CurrentFlow <> PumpFlowHigh Then
                                BoundedPres = Interpolate_Y(CurrentFlowX, CurrentFlow, PumpFlowHigh, BoundPres, PumpHeadHigh)
                            Else
                                BracketError = True
                            End If
                        ElseIf PumpHeadHigh > 0.99999 * HighOuterFlow And BoundPres <> PumpHeadLow Then
                            If CurrentFlow <> PumpFlowLow Then
                                BoundedPres = Interpolate_Y(CurrentFlowX, CurrentFlow, PumpFlowLow, BoundPres, PumpHeadLow)
                            Else
                                BracketError = True
                            End If
                        End If

                        If BracketError Then
                            ' The bounding pressure did not change the flow. So the solution is
                            ' constrained by a pump, control valve or an assigned flow junction.
                            ErrString = "Pressure perturbation at Junction " & ToSTR(SelJct) & " did not change the flow rate. It" _
                              & " appears that the flow rate is constrained"

                            ErrString = ErrString & _
                            " by a pump, control valve or assigned " _
                             & "flow junction. Therefore a system" _
                              & " curve cannot be generated."

                            ErrString = ErrString & _
                            vbCrLf & vbCrLf & "If your system is flow constrained " _
                             & "by a pump, you can create the system curve using" _
                              & " the Pump vs. System Curve tools."
                            ErrorFlag = True
                            MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation,
                               AFTAppName)
                            GoTo CleanUp_Handler
                        End If

                        ' Update the bracket. On an increasing curve, a flow below target makes
                        ' this pressure the low end. On a decreasing curve it is the reverse.
                        If IncreasingCurve Then
                            If CurrentFlow < CurrentFlowX Then
                                PumpFlowLow = CurrentFlow
                                PumpHeadLow = BoundPres
                            Else
                                PumpFlowHigh = CurrentFlow
                                PumpHeadHigh = BoundPres
                            End If
                        ElseIf CurrentFlow >= CurrentFlowX Then
                            PumpFlowLow = CurrentFlow
                            PumpHeadLow = BoundPres
                        Else
                            PumpFlowHigh = CurrentFlow
                            PumpHeadHigh = BoundPres
                        End If
                        If BracketFrac = 0 Then
                            BoundPres = BoundedPres
                        End If
                    End While

                    If LowFlowIter > MaxIter Then
                        Select Case LowHighCode
                            Case 1
                                ErrString = "Could not bound low flow case for system curve."
                            Case 2
                                ErrString = "Could not bound high flow case for system curve."
                        End Select
                        MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                        GoTo CleanUp_Handler
                    End If

                    ' If the bounding loop already hit the target flow, both bracket ends are
                    ' collapsed onto that point.
                    If LowTerminationDelta < FlowTol Then
                        PumpFlowHigh = CurrentFlow
                        PumpFlowLow = CurrentFlow
                        PumpHeadHigh = BoundPres
                        PumpHeadLow = BoundPres
                    End If

                    ' Iterate between the bounds to converge on the pressure at the target flow.
                    LowFlowIter = 0
                    TerminationDelta = 1
                    While Not (TerminationDelta < FlowTolerance Or LowTerminationDelta < FlowTol Or LowFlowIter > MaxIter)
                        LowFlowIter = LowFlowIter + 1
                        OldPresValue = BoundPres
                        BoundPres = Interpolate_Y(CurrentFlowX, PumpFlowHigh, PumpFlowLow, PumpHeadHigh, PumpHeadLow)
                        ' The High pair always sits on the higher-pressure side, given the slope
                        ' sign in IncreasingCurve. A trial outside the bracket is replaced by
                        ' Avg_S of the two ends, so the search cannot leave the bracket.
                        If BoundPres > PumpHeadHigh Or BoundPres < PumpHeadLow Then
                            BoundPres = Avg_S(PumpHeadHigh, PumpHeadLow)
                        End If
                        Select Case JctObj(SaveJct).JctType
                            Case 2 'tank
                                JctObj(SaveJct).JTank.SurfacePressure = BoundPres
                            Case 4
                                JctObj(SaveJct).JPresKnown.Pressure = BoundPres
                            Case 16 ' Spray valve.
                                JctObj(SaveJct).JSpray.ExitPressure = BoundPres
                        End Select
                        Select Case LowHighCode
                            Case 1
                                StringReturn = "Iterating for pressure at low flow point, Iteration # = " & ToSTR(LowFlowIter)
                            Case 2
                                StringReturn = "Iterating for pressure at high flow point, Iteration # = " & ToSTR(LowFlowIter)
                        End Select
                        Graph.FormGraphCancel.DisplayStatus(ScenarioStr & " " & StringReturn, True)
                        Application.DoEvents()
                        If Graph.FormGraphCancel.DisplayStatusCancel Then
                            ErrorFlag = True
                            GoTo CleanUp_Handler
                        End If
                        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, StringReturn)
                        If ErrorFlag Then
                            GoTo CleanUp_Handler
                        End If
                        SolveMod.GetJctOutputVars(
                            PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)
                        CurrentFlow = PresCases(SaveJct)
                        ' The change is relative to the target flow, or absolute when the target
                        ' is within FlowTolerance of zero.
                        If Math.Abs(CurrentFlowX) > FlowTolerance Then
                            TerminationDelta = Math.Abs((CurrentFlow - CurrentFlowX) / CurrentFlowX)
                        Else
                            TerminationDelta = Math.Abs(CurrentFlow - CurrentFlowX)
                        End If
                        ' The loop also stops when the pressure bracket is narrower than
                        ' FlowTolerance relative to PumpHeadHigh. For example, with High = 100 and
                        ' Low = 99.95 the ratio is 0.0005, so the loop ends even if the flow has
                        ' not met tolerance.
                        If TerminationDelta > FlowTolerance Then
                            If PumpHeadHigh <> 0 Then
                                If Math.Abs((PumpHeadHigh - PumpHeadLow) / PumpHeadHigh) < FlowTolerance Then
                                    TerminationDelta = Math.Abs((PumpHeadHigh - PumpHeadLow) / PumpHeadHigh)
                                End If
                            End If
                        End If
                        If IncreasingCurve Then
                            If CurrentFlow < CurrentFlowX Then
                                PumpFlowLow = CurrentFlow
                                PumpHeadLow = BoundPres
                            Else
                                PumpFlowHigh = CurrentFlow
                                PumpHeadHigh = BoundPres
                            End If
                        ElseIf CurrentFlow >= CurrentFlowX Then
                            PumpFlowLow = CurrentFlow
                            PumpHeadLow = BoundPres
                        Else
                            PumpFlowHigh = CurrentFlow
                            PumpHeadHigh = BoundPres
                        End If
                    End While

                    If LowFlowIter > MaxIter Then
                        Select Case LowHighCode
                            Case 1
                                ErrString = "Could not converge on low flow case for system curve."
                            Case 2
                                ErrString = "Could not converge on high flow case for system curve."
                        End Select
                        MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                        GoTo CleanUp_Handler
                    End If

                    Select Case LowHighCode
                        Case 1
                            LowFlowEndPres = BoundPres
                            ' After the low-flow end is found, the baseline output is restored.
                            ' The high-flow search then starts from it rather than from the last
                            ' trial.
                            COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
                        Case 2
                            HighFlowEndPres = BoundPres
                    End Select
                Next LowHighCode

        End Select

        ' The following code solves for the pressure vs. flow data from the low flow end,
        ' incrementing the driver for achieving that flow (either pressure known/tank/spray
        ' pressure or flow known flow rate).

        Select Case JctObj(SaveJct).JctType
            Case 3 ' flow known
                JctObj(SaveJct).JFlowKnown.FlowType = FlowType
                JctObj(SaveJct).JFlowKnown.FlowUnits = UnitStr
        End Select

        SystemCurve = FORMGraph.GraphSeriesSwiftNew()

        For IPt = 1 To NumDataPoints + 1

            CurrentFlow = (IPt - 1) / (NumDataPoints) * (EndFlow - StartFlow) + StartFlow

            BoundPres = (IPt - 1) / (NumDataPoints) * (HighFlowEndPres - LowFlowEndPres) + LowFlowEndPres

            Select Case JctObj(SaveJct).JctType 'jct type
                Case 3 ' flow known
                    JctObj(SaveJct).JFlowKnown.Flow = CurrentFlow
                Case 2 'tank
                    JctObj(SaveJct).JTank.SurfacePressure = BoundPres
                Case 4
                    JctObj(SaveJct).JPresKnown.Pressure = BoundPres
                Case 16 ' Spray valve.
                    JctObj(SaveJct).JSpray.ExitPressure = BoundPres
            End Select

            ' Do the solution here.
            StringReturn = " System Curve, Plot Point # = " & ToSTR(IPt)

            ' Status progress monitor containing plot point #
            Graph.FormGraphCancel.DisplayStatus(ScenarioStr & " Point " & ToSTR(IPt) _
                & " of " & ToSTR(NumDataPoints + 1) _
                & ", " & "Flow = " & ToSTR(CurrentFlow) & " " & cmb_SystemXUnits.Text _
                & " .", True)
            Application.DoEvents()
            If Graph.FormGraphCancel.DisplayStatusCancel Then
                ErrorFlag = True
                GoTo CleanUp_Handler
            End If
            RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, StringReturn)
            If ErrorFlag Then
                GoTo CleanUp_Handler
            End If

            SolveMod.GetJctOutputVars(
                PresCases, PresIndex, Distances, SaveJct, True, -1, False, 3)
            PresDrop = PresCases(SaveJct)
            SolveMod.GetJctOutputVars(
                PresCases, OutputVariableIndex, Distances, SaveJct, True, -1, False, 3)
            PresDrop = PresDrop - PresCases(SaveJct)

            PresDrop = TermPres * PresDrop

            Select Case JctObj(SaveJct).JctType
                Case 2, 4, 16 'tank, pressureknown, spray valve
                    SolveMod.GetJctOutputVars(
                        PresCases, JctFlowIndex, UnitStr, SaveJct, True, -1, False, 3)
                    CurrentFlow = PresCases(SaveJct)

            End Select

            With FORMGraph
                Y1 = PresDrop
                X1 = CurrentFlow
            End With
            FORMGraph.GraphSeriesAddPoint(SystemCurve, X1, Y1)

        Next IPt

        FORMGraph.GRA_Data.Series.Add(SystemCurve)

        SetDefaultLegend(ErrorFlag)
        SetDefaultLabels()

' Every exit after input validation lands here, including cancel, solver errors and bracket
' failures. The junction, baseline output, initial guess and flow relaxation are all put back.
CleanUp_Handler:
        On Error GoTo 0

        ScenarioStr = "Please wait for data to be reset. "
        Graph.FormGraphCancel.DisplayStatus("", True)
        ' Copy the TemporaryJctObj back to the JctObj structure.
        JctObj(SaveJct).CopyMeFrom(TemporaryJctObj, 5)
        TemporaryJctObj = Nothing
        ' Its solver values (a reservoir's surface pressure) follow the input put back.
        JctObj(SaveJct).SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady, False)

        SortOutputByTag()

        ' Reset the baseline to its original condition
        COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
        SaveResultsAsInitialGuess(True)
        COMPDATA.SolutionData.FlowRelaxation = SaveFlowRelaxation

        Exit Sub

DrawSystemError_Handler:

        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)

        Resume CleanUp_Handler

    End Sub

    ''' <summary>
    ''' Fills the junction combo from SystemJctData entries 1 to NumSystemJcts. Each item's value is
    ''' the junction number, which DrawSystemCurve maps back with JctIndexFromTag.
    ''' </summary>
    Private Sub Load_SystemJctsIntoList()

        'This subroutine loads the system junctions into the junction list
        Dim i As Integer ' A loop counter
        Dim s As String
        With cmb_SystemJunctions
            .BindStart()
            For i = 1 To NumSystemJcts
                ' Only the text before the last " (" is kept. For example, "A (x) (y)" becomes "A
                ' (x)".
                If SystemJctData(i).ListString.Contains(" (") Then
                    s = SystemJctData(i).ListString.Substring(0, SystemJctData(i).ListString.LastIndexOf(" ("))
                Else
                    s = SystemJctData(i).ListString
                End If
                .AFTListAdd(s, CInt(SystemJctData(i).Number))
            Next i
            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' Returns False for an empty list. Entries whose number maps to an index of 0 or less are
    ''' skipped.
    ''' </summary>
    Private Function ListHasDifferentJctType(ByRef List1 As AFTListBox, ByRef JctIndex As Integer) As Boolean

        'The function returns TRUE if a junction already in the list
        'is of a different type from the selected junction, FALSE otherwise.

        Dim JctType As Integer ' The junction type of the selected junction
        Dim i As Integer ' A loop counter
        Dim JctNum, JctIdx As Integer
        ListHasDifferentJctType = False

        JctType = JctObj(JctIndex).JctType
        With List1
            For i = 0 To .Items.Count - 1
                JctNum = List1.Items(i).Value
                JctIdx = JctIndexFromTag(JctNum)
                If JctIdx <= 0 Then
                ElseIf JctObj(JctIdx).JctType <> JctType Then
                    ' Selected junction is a different type than current junctions selected
                    ListHasDifferentJctType = True
                    Exit Function
                End If
            Next i

        End With
    End Function
    ''' <summary>
    ''' Collects junctions usable for system curves, sorted by junction number into SystemJctData
    ''' starting at index 1. Index 0 is not used.
    ''' </summary>
    Private Sub SetupSystemJctData()

        'This subroutine collects data for junctions that can be used for system curves.

        ReDim SystemJctData(GlobalMod.MaxJctIndex)

        ' Temporary counter variables for subroutine loops
        Dim JctIndex, ListIndex, JctCounter As Integer
        Dim SortArray(GlobalMod.MaxJctIndex) As Integer

        NumSystemJcts = 0

        'The conditions for System junctions are:
        'Not closed, Have only one pipe attached and be one of the following types:
        '   flowknown, pressureknown, tank, spray
        For JctIndex = 1 To GlobalMod.MaxJctIndex
            With JctObj(JctIndex)
                If .NumberOfPipes = 1 Then
                    Select Case .JctType
                        Case JunctionTypeEnum.TANK, JunctionTypeEnum.FLOW_KNOWN,
                                JunctionTypeEnum.PRESSURE_KNOWN, JunctionTypeEnum.SPRAY
                            'Not closed.  Have Only one pipe attached.
                            If Len(.JctClosedBy) = 0 Then
                                NumSystemJcts = NumSystemJcts + 1
                                SortArray(NumSystemJcts) = .Number
                            End If
                        Case Else
                    End Select
                End If 'Only 1 pipe attached.
            End With 'JctObj(JctIndex)
        Next 'JctIndex

        ' With none found, NumSystemJcts stays 0, so Load_SystemJctsIntoList adds nothing.
        If NumSystemJcts = 0 Then
            'No junctions that can be used for system curves.  Time to go.
            Exit Sub
        End If

        ' Trimming to the count means the sort sees only filled entries.
        ReDim Preserve SortArray(NumSystemJcts)

        ' Sort the junctions by tag number
        Sort_Integer_Array(SortArray, NumSystemJcts)

        For JctCounter = 1 To NumSystemJcts
            ListIndex = JctIndexFromTag(SortArray(JctCounter))

            With JctObj(ListIndex)
                SystemJctData(JctCounter).Number = ToSTR(SortArray(JctCounter))
                SystemJctData(JctCounter).JctName = .Name

            End With

        Next

        'Update the Flow Data.
        Try
            ' Any exception from the flow update is ignored, so the junction list is still set up.
            UpdateSystemJctFlowData()
        Catch ex As Exception
        End Try

    End Sub

End Class
