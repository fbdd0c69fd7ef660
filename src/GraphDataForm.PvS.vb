' Builds DevExpress chart series of pump pressure or head against flow for the pumps checked in
' chklst_PvSMultiplePumps, at each pump's current speed or, with Show100Percent, at full speed.
' Form controls supply the generation method, curve type, units, point count and flow range.
' Per-pump density, speed and unit factors are worked out first, then flow is stepped over the
' requested points, calling SolveMod.PumpDP once per pump, or once in total when the curves are
' identical, and optionally subtracting station piping loss for corrected curves.
' AORPORProc.AddPump, ProcessPoints and FinalizePoints are called in that order per pump, and
' series that received points are returned with legends set.
Imports DevExpress.XtraCharts

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    'this procedure DISPLAYS data in a given speed for all the pumps selected from the 
    'chklst_PvSMultiplePumps list. 

    Public Function DrawMultiplePumpSystemCurveOnlyPumpsIndividual(ByVal ShowOriginalCurves As Boolean, _
                                                                   ByVal ShowCorrectedCurves As Boolean, _
                                                                   ByRef ErrorFlag As Boolean, _
                                                                   Optional ByVal Show100Percent As Boolean = False) As List(Of DevExpress.XtraCharts.Series)
        'defining the pump variables

        Dim NumPumps As Integer
        Dim JctPump_X_Data() As Single
        Dim JctPump_Y_Data() As Single
        Dim PumpHead() As Single
        Dim PumpPressure() As Single
        Dim PumpPressure_Adjust() As Single
        Dim PumpFlow_Adjust() As Single
        Dim PumpFlow_cfs() As Single
        Dim PumpStationIndex() As Integer
        Dim PumpP() As Single
        Dim PumpProcessed() As Boolean
        Dim EndOfPumpCurve() As Single
        Dim DischargePressureVals() As Single
        Dim PumpSpecificWeight() As Single
        Dim PumpDensity() As Single
        'dummy variables
        Dim i As Integer, L As Integer, Max As Integer, rmin As Single, rmax As Single
        Dim j As Integer
        Dim ltemp1 As Single
        Dim k As Integer
        Dim PipeNum As Integer
        Dim MultiplePumps As Boolean
        Dim tempSeries As Series
        Dim tempCorrectedSeries As Series
        Dim DatapointY_cfs() As Single
        Dim DataSeriesList As New List(Of Series)
        Dim PumpSeries As List(Of Series)
        Dim CorrectedSeries As List(Of Series)
        Dim MultiplePumpSystemData_100_Percent As Boolean
        Dim MaxDataPoints(GlobalMod.MaxJctIndex) As Double
        Dim SpeedFlows() As Single
        Dim TotalFlowRaterPumpsGroup As Double
        Dim LocalPumpList() As Integer
        Dim PumpFlowRatios() As Single
        Dim SorPOR As Boolean
        Dim CompositePumpData As Boolean
        Dim PvSCurveType As Integer
        Dim XUnits As String
        Dim YUnits As String
        Dim FlowTypeIndex As Integer
        Dim PressureTypeIndex As Integer
        Dim FlowStep As Single
        Dim PointX As Single
        Dim Flow As Single
        Dim FlowCorrected As Single
        Dim SeriesIndex As Integer
        Dim PumpNum As Integer
        Dim CorrectedNum As Integer
        Dim SeriesNum As Integer

        ' Any runtime error jumps to end_process, which reports it and resumes at ErrorHandler, so
        ' the caller still gets the list built so far with ErrorFlag set.
        On Error GoTo end_process

        'first count the number of active pumps in the list selected
        With chklst_PvSMultiplePumps
            NumPumps = .CheckedItems.Count
            ' Exit Function here leaves the return value unassigned, so with no checked pumps the
            ' caller gets Nothing rather than an empty list, and ErrorFlag is left unchanged.
            If NumPumps = 0 Then
                Exit Function
            End If
        End With

        ' Every per-pump array gets indices 0 to NumPumps; slot 0 is never written and pumps
        ' occupy 1 to NumPumps in checked-list order, which all later loops rely on.
        ReDim PumpFlow_Adjust(NumPumps), PumpPressure_Adjust(NumPumps), LocalPumpList(NumPumps), PumpSpecificWeight(NumPumps), PumpDensity(NumPumps), _
                    PumpFlow_cfs(NumPumps), PumpPressure(NumPumps), PumpHead(NumPumps), SpeedFlows(NumPumps), _
                    DatapointY_cfs(NumPumps), DischargePressureVals(NumPumps), PumpFlowRatios(NumPumps), PumpStationIndex(NumPumps), _
                    JctPump_Y_Data(NumPumps), JctPump_X_Data(NumPumps), EndOfPumpCurve(NumPumps), PumpP(NumPumps), PumpProcessed(NumPumps)

        MultiplePumpSystemData_100_Percent = True
        Dim MultiplePumpCurveTitle As String = ""
        'This is the POR or SOR selection
        If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            SorPOR = True
            CompositePumpData = False
        Else
            SorPOR = False
            CompositePumpData = True
        End If

        ' Curve type 1 makes flows add across pumps (the range is split per pump and X is
        ' multiplied back), while type 0 keeps the range and multiplies pressures by the number of
        ' pumps.
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            PvSCurveType = 1
        Else
            PvSCurveType = 0
        End If

        k = 0
        ' L is the write cursor into LocalPumpList and starts at 1 to match the 1-based per-pump
        ' arrays.
        L = 1

        With chklst_PvSMultiplePumps
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    ' L only advances on checked items, so after the loop LocalPumpList(1 to
                    ' NumPumps) holds the junction indices of exactly the checked pumps.
                    LocalPumpList(L) = WORKMOD.JctIndexFromTag(chklst_PvSMultiplePumps.Items(i).Value)
                    ' The station index is filled only when both the feature switch and corrected
                    ' curves are on; otherwise the slot keeps its default of 0.
                    If GlobalMod.EnableMisaVoFeatures And ShowCorrectedCurves Then PumpStationIndex(L) = GetPumpStationIndex(LocalPumpList(L))
                    If MultiplePumpSystemData_100_Percent Then
                        If Len(MultiplePumpCurveTitle) = 0 Then
                            MultiplePumpCurveTitle = "Pumps included in curve:"
                        End If
                        MultiplePumpCurveTitle = ControlChars.Tab & GlobalMod.JctObj(LocalPumpList(L)).NumberAndName(True, 1, True)
                    End If
                    L += 1
                End If
            Next
        End With

        Dim SumOfPipeFlows As Double
        SumOfPipeFlows = 0.0
        ' For each pump this loop fixes its density, specific weight and speed, and adds its first
        ' pipe's output flow to SumOfPipeFlows.
        For i = 1 To NumPumps

            'determine the specific weight of the pump
            If COMPDATA.SystemData.VariableProperties = ValueCalcType.valueCalcTypeConstant Then
                'Get rho
                ltemp1 = COMPDATA.SystemData.Density * UNITS.Convert_To_lbm_ft3(COMPDATA.SystemData.DensityUnits)
            Else
                'this section gets the next closest pipe to the upstream input junction
                PipeNum = Math.Abs(GlobalMod.JctObj(LocalPumpList(i)).PipeIndex(1))
                ' With variable properties the density comes from the solver at the pump junction,
                ' using the absolute index of its first connected pipe because PipeIndex can carry
                ' a sign.
                ltemp1 = SolveMod.GetRhoAtJct(LocalPumpList(i), PipeNum)
            End If

            ' ltemp1 still holds the last pump's density after this loop ends, and the mixed
            ' mass/volume flow factors further down read that value.
            PumpSpecificWeight(i) = CSng(ltemp1 * COMPDATA.SystemData.Gravity * 0.0069444438888889)
            PumpDensity(i) = ltemp1

            SpeedFlows(i) = GetPumpSpeedLocal(LocalPumpList(i), False)

            ' Show100Percent overrides the fetched speed with 1.0 so every curve is drawn at full
            ' speed.
            If Show100Percent = True Then
                SpeedFlows(i) = 1.0!
            End If

            PipeNum = Math.Abs(GlobalMod.JctObj(LocalPumpList(i)).PipeIndex(1))
            SumOfPipeFlows += GlobalMod.PipeObj(PipeNum).OutputFlowPipe
        Next

        ' With pipe flows of 30 and 10 over two pumps this gives an average of 20.
        TotalFlowRaterPumpsGroup = SumOfPipeFlows / NumPumps

        For i = 1 To NumPumps
            ' Composite data with curve type 1 gives each pump its share of the summed flow, e.g.
            ' 30 and 10 give 0.75 and 0.25; every other case gives each pump 1/NumPumps.
            If CompositePumpData And PvSCurveType = 1 Then
                PipeNum = Math.Abs(GlobalMod.JctObj(LocalPumpList(i)).PipeIndex(1))
                PumpFlowRatios(i) = GlobalMod.PipeObj(PipeNum).OutputFlowPipe / SumOfPipeFlows
            Else
                PumpFlowRatios(i) = 1 / NumPumps
            End If
        Next

        ' MultiplePumps gates all drawing below, and when the pump curves are identical only pump
        ' 1 is evaluated and its result reused for the combined series.
        MultiplePumps = PumpCurveExists()

        Dim CompositePumpH_N_values As Boolean

        CompositePumpH_N_values = CheckPumpCurvesIdentical()

        XUnits = cmb_PvSXUnits.Text
        YUnits = cmb_PvSYUnits.Text
        FlowTypeIndex = cmb_PVSFlowType.SelectedIndex
        PressureTypeIndex = cmb_PvSPressureType.SelectedIndex

        With cmb_PvSDataPoints
            ' Max is the number of intervals, one less than the chosen point count; 21 points give
            ' Max = 20.
            Max = CommonNumbers.CInteger(.Text, False) - 1
        End With

        Select Case PvSCurveType
            Case 1 'rpm is equal for each pump
                ' For type 1 the entered range is divided per pump, e.g. 0 to 300 with three pumps
                ' becomes 0 to 100; the point loop multiplies it back.
                rmin = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False) / NumPumps
                rmax = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False) / NumPumps
            Case 0
                rmin = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
                rmax = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)
        End Select

        ' A zero start flow is replaced by one step so no point is computed at zero flow; 0 to 100
        ' with Max 20 gives a step of 5 and rmin 5, after which points run 5 to 100.
        FlowStep = (rmax - rmin) / Max
        If rmin = 0.0! Then
            rmin = FlowStep
        End If

        'unit conversion factors for each pump
        For i = 1 To NumPumps
            ' PumpFlow_Adjust converts from the pump curve's own flow units to the chart X units:
            ' volume to volume through cfs, mass to mass through lbm/s, and mixed cases through
            ' density. It is used to express the end of curve in chart units.
            With GlobalMod.JctObj(LocalPumpList(i)).JPump
                Select Case .FlowType
                    Case 0
                        Select Case FlowTypeIndex
                            Case 0
                                PumpFlow_Adjust(i) = UNITS.Convert_From_CFS(.FlowUnits) * UNITS.Convert_To_CFS(cmb_PvSXUnits.Text)
                            Case 1
                                PumpFlow_Adjust(i) = UNITS.Convert_From_CFS(.FlowUnits) * (UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text) / ltemp1)
                        End Select
                    Case 1
                        Select Case FlowTypeIndex
                            Case 0
                                PumpFlow_Adjust(i) = UNITS.Convert_from_lbm_s(.FlowUnits) * (UNITS.Convert_To_CFS(cmb_PvSXUnits.Text) * ltemp1)
                            Case 1
                                PumpFlow_Adjust(i) = UNITS.Convert_from_lbm_s(.FlowUnits) * UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select

                Select Case FlowTypeIndex
                    Case 0
                        ' This factor turns a display-axis flow into the flow passed to PumpDP. In
                        ' both branches that flow ends up in lbm/s: the volumetric branch
                        ' multiplies ft3/s by the pump's own density.
                        PumpFlow_cfs(i) = UNITS.Convert_To_CFS(cmb_PvSXUnits.Text) * PumpDensity(i)
                    Case 1
                        PumpFlow_cfs(i) = UNITS.Convert_To_lbm_s(cmb_PvSXUnits.Text)
                End Select

                ' These factors convert from the pump curve's stored pressure or head units to the
                ' chart Y units, switching between head and pressure with the pump's specific
                ' weight.
                Select Case .PressureType
                    Case 0
                        Select Case PressureTypeIndex
                            Case 0
                                PumpPressure_Adjust(i) = UNITS.Convert_To_Feet(.PressureUnits) * UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
                            Case 1
                                PumpPressure_Adjust(i) = UNITS.Convert_To_Feet(.PressureUnits) * PumpSpecificWeight(i) * UNITS.ConvertPressure(1.0!, "", cmb_PvSYUnits.Text, -1.0!)
                        End Select
                    Case 1
                        Select Case PressureTypeIndex
                            Case 0
                                PumpPressure_Adjust(i) = UNITS.ConvertPressure(1.0!, .PressureUnits, "", -1.0!) / PumpSpecificWeight(i) * UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
                            Case 1
                                PumpPressure_Adjust(i) = UNITS.ConvertPressure(1.0!, .PressureUnits, cmb_PvSYUnits.Text, -1.0!)
                        End Select
                End Select

                ' PumpPressure(i) is the multiplier applied to every PumpDP result: for a head
                ' axis it divides by specific weight and converts feet to the chart unit, and for
                ' a pressure axis it is the unit conversion of 1.0 into the chart unit.
                Select Case PressureTypeIndex
                    Case 0
                        PumpPressure(i) = UNITS.Convert_From_Feet(cmb_PvSYUnits.Text) / PumpSpecificWeight(i)
                        PumpHead(i) = UNITS.Convert_From_Feet(cmb_PvSYUnits.Text)
                    Case 1
                        PumpPressure(i) = UNITS.ConvertPressure(1.0!, "", cmb_PvSYUnits.Text, -1.0!)
                        PumpHead(i) = UNITS.ConvertPressure(1.0!, "", cmb_PvSYUnits.Text, -1.0!) * PumpSpecificWeight(i)
                End Select
            End With
        Next

        ' Unless curves exist and individual curves are checked, nothing is drawn and the empty
        ' DataSeriesList is returned.
        If MultiplePumps And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
            PumpSeries = New List(Of Series)
            CorrectedSeries = New List(Of Series)
            SeriesIndex = 0
            For PumpNum = 1 To NumPumps
                ' One series is created per pump before any point is added, so PumpSeries(i - 1)
                ' belongs to pump i, and each pump is registered with AORPORProc before its points
                ' are processed.
                PumpSeries.Add(GlobalMod.FORMGraph.GraphSeriesSwiftNew())
                AORPORProc.AddPump(LocalPumpList(PumpNum), Show100Percent, False, cmb_PvSXUnits.Text)
            Next

            If ShowCorrectedCurves Then
                For CorrectedNum = 1 To NumPumps
                    ' Corrected series are created in the same order, so CorrectedSeries(i - 1)
                    ' pairs with PumpSeries(i - 1).
                    CorrectedSeries.Add(GlobalMod.FORMGraph.GraphSeriesSwiftNew())
                Next
            End If

            With GlobalMod.FORMGraph
                SeriesIndex = 0

                ' Each end of curve is divided by PumpFlow_Adjust to put it in chart X units. With
                ' identical curves only pump 1's entry is filled; the rest stay 0.
                If CompositePumpH_N_values = True Then
                    i = 1
                    EndOfPumpCurve(i) = GlobalMod.JctObj(LocalPumpList(i)).JPump.GetEndOfCurveAdjusted() / PumpFlow_Adjust(i)
                Else
                    For i = 1 To NumPumps
                        EndOfPumpCurve(i) = GlobalMod.JctObj(LocalPumpList(i)).JPump.GetEndOfCurveAdjusted() / PumpFlow_Adjust(i)
                    Next
                End If

                For j = 1 To Max + 1
                    Dim FlowOfOnepump As Single

                    ' Point j lies at (j - 1) / Max of the way from rmin to rmax; with rmin 5,
                    ' rmax 100 and Max 20, j = 1 gives 5 and j = 21 gives 100.
                    FlowOfOnepump = CSng((j - 1) / Max * (rmax - rmin) + rmin)

                    Select Case PvSCurveType
                        Case 1 'rpm is equal for each pump in process
                            ' For type 1 the per-pump flow is scaled back to the full range, e.g.
                            ' 100 with three pumps becomes 300.
                            FlowOfOnepump *= NumPumps
                        Case 0
                    End Select

                    'if all the pumps are identical do the first pump only since it will be the same for the others.

                    If CompositePumpH_N_values = True Then
                        'calculate the pressure from one pump for all active pumps 
                        i = 1
                        ' Past a positive end of curve the flow is held at that end, so the pump
                        ' is evaluated at its last valid flow instead of beyond it.
                        If FlowOfOnepump > EndOfPumpCurve(i) And EndOfPumpCurve(i) > 0.0! Then
                            FlowOfOnepump = EndOfPumpCurve(i)
                        End If

                        ' The chart flow times PumpFlow_cfs is the flow handed to PumpDP at the
                        ' pump's speed fraction, and the result times PumpPressure(i) is the chart
                        ' Y value; negatives are clipped to 0 just below.
                        DatapointY_cfs(i) = SolveMod.PumpDP(LocalPumpList(i), FlowOfOnepump * PumpFlow_cfs(i), True, False, SpeedFlows(i), False, False, -1.0!) * PumpPressure(i)

                        If DatapointY_cfs(i) < 0 Then
                            DatapointY_cfs(i) = 0
                        End If

                        If ShowCorrectedCurves Then
                            ' The corrected value is the pump value minus the station piping loss,
                            ' interpolated at the same flow and scaled the same way, and it is
                            ' also clipped to 0.
                            DischargePressureVals(i) = DatapointY_cfs(i) - PumpStationInfo(PumpStationIndex(i)).PumpStationPipingdP.GetInterpolatedValue(FlowOfOnepump * PumpFlow_cfs(i), 1, True, False, 0) * PumpPressure(i)

                            If DischargePressureVals(i) < 0 Then
                                DischargePressureVals(i) = 0
                            End If
                        End If
                    Else
                        ' Pumps with differing curves are each evaluated at the same chart flow
                        ' and keep their own results.
                        For i = 1 To NumPumps
                            DatapointY_cfs(i) = SolveMod.PumpDP(LocalPumpList(i), FlowOfOnepump * PumpFlow_cfs(i), True, False, SpeedFlows(i), False, False, -1.0!) * PumpPressure(i)

                            If DatapointY_cfs(i) < 0 Then
                                DatapointY_cfs(i) = 0
                            End If

                            If ShowCorrectedCurves Then
                                DischargePressureVals(i) = DatapointY_cfs(i) - PumpStationInfo(PumpStationIndex(i)).PumpStationPipingdP.GetInterpolatedValue(FlowOfOnepump * PumpFlow_cfs(i), 1, True, False, 0) * PumpPressure(i)

                                If DischargePressureVals(i) < 0 Then
                                    DischargePressureVals(i) = 0
                                End If
                            End If
                        Next
                    End If

                    SeriesIndex = 0
                    If CompositePumpH_N_values = True Then
                        ' For identical pumps, series i-1 shows i pumps combined. Curve type 1
                        ' adds flows (X times i) and type 0 adds pressures (Y times i).
                        For i = 1 To NumPumps
                            ' Series 0 is always filled, while series for two or more pumps are
                            ' filled only when composite curves are checked; SeriesIndex still
                            ' advances so each series stays tied to its pump count.
                            If i = 1 Or chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked Then 'we want to see the sum of the pumps
                                Select Case PvSCurveType
                                    Case 1
                                        ' Points whose combined flow exceeds the full entered
                                        ' range are skipped: with a total of 300 and per-pump X of
                                        ' 300, i = 2 would give 600 and is left out. The else
                                        ' branch only reloads the last stored values and adds
                                        ' nothing.
                                        If FlowOfOnepump * i <= rmax * NumPumps Then
                                            PointX = FlowOfOnepump * i
                                            Flow = DatapointY_cfs(1)
                                            JctPump_X_Data(i) = FlowOfOnepump * i
                                            JctPump_Y_Data(i) = DatapointY_cfs(1)
                                            GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries(SeriesIndex), PointX, Flow)
                                            ' The combined series for i pumps is handed to
                                            ' AORPORProc under pump i's junction index.
                                            AORPORProc.ProcessPoints(LocalPumpList(i), PumpSeries(SeriesIndex), Show100Percent, False)

                                            If ShowCorrectedCurves Then
                                                FlowCorrected = DischargePressureVals(1)
                                                GlobalMod.FORMGraph.GraphSeriesAddPoint(CorrectedSeries(SeriesIndex), PointX, FlowCorrected)
                                            End If
                                        Else
                                            PointX = JctPump_X_Data(i)
                                            Flow = JctPump_Y_Data(i)
                                        End If
                                    Case 0
                                        ' Type 0 keeps X as the single-pump flow and multiplies
                                        ' the pump 1 value by the number of pumps combined.
                                        If FlowOfOnepump <= rmax Then
                                            PointX = FlowOfOnepump
                                            Flow = DatapointY_cfs(1) * i
                                            JctPump_X_Data(i) = FlowOfOnepump
                                            JctPump_Y_Data(i) = DatapointY_cfs(1) * i
                                            GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries(SeriesIndex), PointX, Flow)
                                            AORPORProc.ProcessPoints(LocalPumpList(i), PumpSeries(SeriesIndex), Show100Percent, False)

                                            If ShowCorrectedCurves Then
                                                FlowCorrected = DischargePressureVals(1) * i
                                                GlobalMod.FORMGraph.GraphSeriesAddPoint(CorrectedSeries(SeriesIndex), PointX, FlowCorrected)
                                            End If
                                        Else
                                            PointX = JctPump_X_Data(i)
                                            Flow = JctPump_Y_Data(i)
                                        End If
                                End Select
                            End If

                            SeriesIndex += 1
                        Next

                    ElseIf chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
                        For i = 1 To NumPumps
                            ' Each pump's own value is plotted at the shared flow, into the series
                            ' created for that pump.
                            If FlowOfOnepump <= rmax * NumPumps Then
                                ' The comparison is strict, so each pump's curve stops before its
                                ' own end of curve. An end of curve of 0 means no clamp.
                                If FlowOfOnepump < EndOfPumpCurve(i) Or EndOfPumpCurve(i) <= 0.0! Then
                                    PointX = FlowOfOnepump
                                    Flow = DatapointY_cfs(i)
                                    JctPump_X_Data(i) = FlowOfOnepump
                                    JctPump_Y_Data(i) = DatapointY_cfs(i)
                                    GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries(i - 1), PointX, Flow)
                                    AORPORProc.ProcessPoints(LocalPumpList(i), PumpSeries(i - 1), Show100Percent, False)

                                    If ShowCorrectedCurves Then
                                        FlowCorrected = DischargePressureVals(i)
                                        GlobalMod.FORMGraph.GraphSeriesAddPoint(CorrectedSeries(i - 1), PointX, FlowCorrected)
                                    End If
                                Else
                                    PointX = JctPump_X_Data(i)
                                    Flow = JctPump_Y_Data(i)
                                End If
                            Else
                                PointX = JctPump_X_Data(i)
                                Flow = JctPump_Y_Data(i)
                            End If
                        Next

                        SeriesIndex += 1
                    End If
                Next

                SeriesNum = 1
                ' SeriesNum advances for every series. The pump number in each legend
                ' follows the list position.
                For Each tempSeries In PumpSeries
                    If tempSeries.Points.Count > 0 Then
                        If Show100Percent Then
                            ' With Show100Percent the junction number is negated in the legend, so
                            ' pump 5 shows as -5; series without points are left out of the
                            ' result.
                            tempSeries.LegendText = CStr(-GlobalMod.JctObj(LocalPumpList(SeriesNum)).Number)
                        Else
                            tempSeries.LegendText = CStr(GlobalMod.JctObj(LocalPumpList(SeriesNum)).Number)
                        End If
                        DataSeriesList.Add(tempSeries)
                    End If
                    SeriesNum += 1
                Next

                'now the Corrected curves
                SeriesNum = 1
                If ShowCorrectedCurves Then
                    For Each tempCorrectedSeries In CorrectedSeries
                        If tempCorrectedSeries.Points.Count > 0 Then
                            If Show100Percent Then
                                ' Corrected legends use the same numbering with " Corrected"
                                ' appended, and empty corrected series are dropped as well.
                                tempCorrectedSeries.LegendText = CStr(-GlobalMod.JctObj(LocalPumpList(SeriesNum)).Number) + " Corrected"
                            Else
                                tempCorrectedSeries.LegendText = CStr(GlobalMod.JctObj(LocalPumpList(SeriesNum)).Number) + " Corrected"
                            End If

                            DataSeriesList.Add(tempCorrectedSeries)
                        End If
                        SeriesNum += 1
                    Next
                End If

                'add circle points for each curves
                For i = 1 To NumPumps
                    ' Finalizing runs once per pump only after all points have been processed for
                    ' every series.
                    AORPORProc.FinalizePoints(LocalPumpList(i), Show100Percent, False)
                Next
            End With
        End If

        ' CompositePumpCurveData is cleared on every exit path; when no pump curve exists the form
        ' switches to system-curve usage.
        CompositePumpCurveData = Nothing
        If Not MultiplePumps Then
            mFormUsageType = formusageEnum.formusageGraphSystemCurve
        End If

        ' The status display is reset before returning the collected series.
        Graph.FormGraphCancel.DisplayStatus("", True)
        Return DataSeriesList

' ErrorHandler is only reached through the Resume in end_process, since the normal path has
' already returned, and it hands back whatever series were collected before the error.
ErrorHandler:
        CompositePumpCurveData = Nothing
        Graph.FormGraphCancel.DisplayStatus("", True)
        ErrorFlag = True
        Return DataSeriesList
end_process:
        CompositePumpCurveData = Nothing
        ErrorFlag = True
        ' The message shows Err.Description, and Resume ErrorHandler then clears the error state
        ' and continues at that label.
        MsgBoxtoErrorMsg(Err.Description, vbExclamation, AFTAppName)
        Resume ErrorHandler
    End Function

End Class
