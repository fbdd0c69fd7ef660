' Builds the chart series for a pump-versus-system graph of several checked pumps running in
' series or in parallel, and returns them as a list. It reads the form's settings and snapshots
' every selected pump and listed control valve into temporary junctions. It then builds the
' composite pump curve, either by summing per-pump heads at split flows or through
' CreateCompositePumpCurve and CompositePumpCurveData. Next it edits the live junctions and runs
' the solver once per plotted flow to trace the system curve. Finally it copies the snapshots
' back, reruns the solver and unarchives output, then adds optional individual pump and efficiency
' curves, appending explanation text to CurveExplanationString throughout.
Imports DevExpress.XtraCharts


Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form


#Region "Pump Curve Functions"
    ''' <summary>
    ''' Returns composite, system, individual and efficiency series in that order, with each series
    ''' present only when its options allow it. ErrorFlag comes back True after a solver or runtime
    ''' failure, and the list may be partial in that case. Show100Percent forces every pump speed to
    ''' 1.0 and skips the system and efficiency curves. It also tags its series "COMP100" and
    ''' negated pump numbers so they can sit beside a normal run.
    ''' </summary>
    Public Function DrawMultiplePumpSystemCurve(ByRef ErrorFlag As Boolean, Optional ByVal Show100Percent As Boolean = False) As List(Of Series)

        Dim i As Integer
        Dim z As Integer
        Dim n As Integer
        Dim pj As Integer
        Dim x As Integer
        Dim AAA As Integer
        Dim xAxisValue As Single
        Dim TJct() As CJctCommon
        Dim PumpTJct() As CJctCommon
        Dim PUMP() As CPumpConfiguration
        ' Per-pump arrays are used from index 1 to n, so slot 0 stays unused; Jt(i) is the live
        ' junction index of the i-th checked pump.
        Dim Mp() As Single, Pt() As Single, Pt0() As Single, Ft() As Single, Fr() As Single
        Dim Jt() As Integer
        Dim WR_Renamed() As Single, PUMPSPEED() As Single, FuncDP() As Single
        Dim aaPressure() As Single, aaPressure0() As Single, OOT() As Single, SysEff() As Single
        Dim is100Percent() As Boolean
        Dim dum As Double, dum2 As Double

        Dim TExplain As String

        Dim length As Double
        Dim TotalFlow As Double
        Dim JctsDrawn As Integer
        Dim JunctionPipeIndex As Integer
        Dim RhoLocal As Single
        Dim Step1 As Boolean
        Dim TraditionalEqualFlow As Boolean
        Dim TypicalCurve As Boolean
        Dim SeriesOrParallel As Integer
        Dim TDataPoints As Integer
        Dim NP As Integer
        Dim Pressure As Single
        Dim Pressure0 As Single
        Dim dp2 As Single
        Dim xp1 As Single
        Dim dp1 As Single
        Dim pt11 As Single
        Dim FlowypointFACTOR As Single
        Dim TotEff As Single
        Dim EffFlow As Single, EffValue As Single
        Dim MaxRangeOfDPs As Single
        Dim PlotCount As Integer
        Dim TProgress As String
        Dim TempFlow As String
        Dim CompSery As Series
        Dim MyCurve As Series
        Dim SysSery As Series
        Dim myEFF As Series
        Dim SeriesList As New List(Of Series)
        ' Scratch buffer indexed by junction index, refilled by each GetJctOutputVars call and
        ' then read at Jt(...) for the pump being reported.
        Dim JctsControlling_Renamed(GlobalMod.MaxJctIndex) As Double
        n = chklst_PvSMultiplePumps.CheckedItems.Count

        ' Exit Function here returns Nothing, not an empty list, because SeriesList is only
        ' returned on the labelled exit paths.
        If n = 0 Then Exit Function

        ' Arrays are sized n so that indices 1..n match pj, which starts at 1 in the loop below.
        ReDim PumpTJct(n), PUMP(n), Mp(n), Pt(n), Jt(n), WR_Renamed(n), Ft(n), Pt0(n), PUMPSPEED(n), FuncDP(n), Fr(n), aaPressure0(n), aaPressure(n), OOT(n), SysEff(n), is100Percent(n)

        ' Step1 is set True here and is never changed in this function, so every explanation block
        ' below runs.
        Step1 = True

        TExplain = ""
        ' Generation method index 1 selects an equal flow split between pumps, and any other index
        ' selects a split proportional to operating flows.
        If Me.cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            TraditionalEqualFlow = True
            TypicalCurve = False
        Else
            TraditionalEqualFlow = False
            TypicalCurve = True
        End If
        If Step1 Then
            TExplain = "Number of Pumps in Composite Curve = " & CStr(n)
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            TExplain = ""
        End If

        ' TJct slot i holds the snapshot for AFTList(i - 1); the restore loops read it back as
        ' TJct(i + 1) for AFTList(i), which is the same pairing.
        If chklst_PvSControlValves.AFTList.Count > 0 Then ReDim TJct(chklst_PvSControlValves.AFTList.Count)

        ' Curve type index 1 means parallel, and anything else means series. Every later Select
        ' Case on SeriesOrParallel has only the branches 1 and 0.
        If Me.cmb_PvSCurveType.SelectedIndex = 1 Then
            SeriesOrParallel = 1
            If Step1 Then TExplain = "Parallel"
        Else
            SeriesOrParallel = 0
            If Step1 Then TExplain = "Series"
        End If
        If Step1 Then
            TExplain = "Pump Relationship: " & TExplain
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            TExplain = ""
        End If

        JctsDrawn = 0
        ' Checked pumps fill Jt(1..n) in list order. The operating-point report further down walks
        ' the list again in the same order, so its pj lines up with these slots.
        pj = 1
        With chklst_PvSMultiplePumps
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    Jt(pj) = WORKMOD.JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(i).Value))
                    If Step1 Then
                        If Len(TExplain) = 0 Then
                            TExplain = "Pumps included in curve:"
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                        End If
                        TExplain = ControlChars.Tab & JctObj(Jt(pj)).NumberAndName(True, 1, True)
                        CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                    End If
                    pj = pj + 1
                End If
            Next i
        End With
        If Step1 Then
            TExplain = ""
        End If

        TotalFlow = 0.0#
        For i = 1 To n
            ' With uniform properties the density comes from SystemData. Otherwise it is taken at
            ' the pump's first connected pipe. RhoLocal keeps the value for pump n after the loop,
            ' and the flow conversion factors below use that value.
            If SystemData.VariableProperties = 0 Then
                RhoLocal = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            Else
                JunctionPipeIndex = Math.Abs(JctObj(Jt(i)).PipeIndex(1))
                RhoLocal = GetRhoAtJct(Jt(i), JunctionPipeIndex)
            End If
            ' WR is a per-pump weight term built from density and gravity; Pt and Pt0 multiply or
            ' divide by it to move between head and pressure.
            WR_Renamed(i) = RhoLocal * SystemData.Gravity * (0.08333333 * 0.08333333)
            PUMPSPEED(i) = GetPumpSpeedLocal(Jt(i), False)
            If Show100Percent Then
                PUMPSPEED(i) = 1.0F
            End If

            JunctionPipeIndex = Math.Abs(JctObj(Jt(i)).PipeIndex(1))
            ' TotalFlow sums each pump's first-pipe flow from the current solution and is the
            ' basis of the proportional split below.
            TotalFlow += PipeObj(JunctionPipeIndex).OutputFlowPipe
        Next i

        If Step1 Then
            TExplain = "Generation Method Flow Split: "
            If TypicalCurve Then
                TExplain = TExplain & "Enhanced (Proportional to Operating Point Flows)"
            Else
                TExplain = TExplain & "Traditional (Equal)"
            End If
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
        End If

        length = TotalFlow / n

        ' Example of the split: with two pumps carrying 30 and 10, Fr is 0.75 and 0.25. Later code
        ' uses Fr(i) * n * x, so the pumps get 1.5x and 0.5x, totalling n * x. With the equal
        ' split Fr(i) * n is 1, so each pump gets x.
        For i = 1 To n

            ' Flow split proportional to flow in pump for composite point duplication
            If (TypicalCurve And SeriesOrParallel = 1) Then
                JunctionPipeIndex = Math.Abs(JctObj(Jt(i)).PipeIndex(1))
                Fr(i) = PipeObj(JunctionPipeIndex).OutputFlowPipe / TotalFlow
            Else
                'flow split equal for all other cases
                Fr(i) = 1.0# / n

            End If
        Next i

        ' Both checks are made once and reused to pick the composite method, the individual
        ' plotting layout and how many end-of-curve limits are computed.
        Dim ThereIsAPumpCurve As Boolean = PumpCurveExists()
        Dim PumpCurvesIdentical As Boolean = CheckPumpCurvesIdentical()

        ' Each temporary junction copies its live pump with CopyMeFrom(..., 5) before any edits.
        ' The restore paths copy it back the other way, so the live pumps end up as they were
        ' here.
        For i = 1 To n
            PumpTJct(i) = New CJctCommon
            PumpTJct(i).InitializeJctType(PressureJunctionType.Pump)
            With PumpTJct(i)
                .ThisIsATempObj = True
                .CopyMeFrom(JctObj(Jt(i)), 5)
                PUMP(i) = New CPumpConfiguration
                PUMP(i) = .JPump.PumpConfig(.JPump.CurrentConfig)
            End With
        Next i


        With FORMGraph
            If (SeriesOrParallel = 1 Or SeriesOrParallel = 0) And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then

                If chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked Then

                    If PumpCurvesIdentical Then
                    Else

                    End If

                ElseIf chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then

                    If PumpCurvesIdentical Then
                    Else

                    End If
                ElseIf (chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) Then

                    If PumpCurvesIdentical Then
                    Else

                    End If
                End If
            End If

        End With
        ' Every listed control valve is snapshotted, checked or not, because the valve loop
        ' further down edits both kinds and both are restored.
        For i = 1 To chklst_PvSControlValves.AFTList.Count
            With chklst_PvSControlValves

                x = WORKMOD.JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
                TJct(i) = New CJctCommon
                TJct(i).InitializeJctType(PressureJunctionType.CtrlValve)
                TJct(i).ThisIsATempObj = True
                TJct(i).CopyMeFrom(JctObj(x), 5)
            End With
        Next i

        Dim FlowUnits As String
        Dim PressureUnits As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        FlowUnits = Me.cmb_PvSXUnits.Text
        PressureUnits = Me.cmb_PvSYUnits.Text
        FlowType = Me.cmb_PVSFlowType.SelectedIndex
        PressureType = Me.cmb_PvSPressureType.SelectedIndex
        ' TDataPoints is the chosen point count minus one, i.e. the number of intervals; the
        ' plotting loops run z from 1 to TDataPoints + 1.
        TDataPoints = CommonNumbers.CInteger(Me.cmb_PvSDataPoints.Text, False) - 1

        If Step1 Then
            TExplain = "Curves shown as:"
            TExplain = TExplain & ControlChars.CrLf & ControlChars.Tab & PressureParameterText(PressureType, 0, 0, False) & " in " & PressureUnits & " vs."
            TExplain = TExplain & ControlChars.CrLf & ControlChars.Tab & FlowParameterText(FlowType, 0) & " in " & FlowUnits
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
        End If
        Dim FlowStart As Single
        Dim FlowEnd As Single
        ' In parallel the typed start and end are total flows divided by n, so xAxisValue is a
        ' per-pump flow; plotted points multiply it back by n. Example: 0 to 200 with two pumps
        ' becomes 0 to 100 per pump.
        Select Case SeriesOrParallel
            Case 1
                FlowStart = CommonNumbers.CSingle(Me.txt_PvSFlowStart.Text, False, False) / n
                FlowEnd = CommonNumbers.CSingle(Me.txt_PvSFlowEnd.Text, False, False) / n
            Case 0
                FlowStart = CommonNumbers.CSingle(Me.txt_PvSFlowStart.Text, False, False)
                FlowEnd = CommonNumbers.CSingle(Me.txt_PvSFlowEnd.Text, False, False)
        End Select

        ' Du is computed before a zero start is replaced, so no point lands at zero flow. Example:
        ' 0 to 100 with 10 intervals gives Du 10, and the points run 10, 19, 28 … 100.
        Dim Du As Single = (FlowEnd - FlowStart) / TDataPoints
        If FlowStart = 0.0F Then FlowStart = Du

        ' Mp converts the pump's stored curve flow units into the graph flow units and is used to
        ' express the end of curve on the graph axis. Ft turns a graph flow into a mass rate:
        ' volume units go through Convert_To_CFS times density, and mass units through
        ' Convert_To_lbm_s.
        For i = 1 To n
            With PumpTJct(i).JPump
                Select Case .FlowType
                    Case 0
                        Select Case FlowType
                            Case 0
                                Mp(i) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(Me.cmb_PvSXUnits.Text)
                            Case 1
                                Mp(i) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(Me.cmb_PvSXUnits.Text) / RhoLocal)
                        End Select
                    Case 1
                        Select Case FlowType
                            Case 0
                                Mp(i) = Convert_from_lbm_s(.FlowUnits) * (Convert_To_CFS(Me.cmb_PvSXUnits.Text) * RhoLocal)
                            Case 1
                                Mp(i) = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(Me.cmb_PvSXUnits.Text)
                        End Select
                End Select
                Select Case FlowType
                    Case 0
                        Ft(i) = Convert_To_CFS(Me.cmb_PvSXUnits.Text) * RhoLocal
                    Case 1
                        Ft(i) = Convert_To_lbm_s(Me.cmb_PvSXUnits.Text)
                End Select
                Select Case .PressureType
                    Case 0
                        Select Case PressureType
                            Case 0
                                Pt(i) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(Me.cmb_PvSYUnits.Text)
                            Case 1
                                Pt(i) = Convert_To_Feet(.PressureUnits) * WR_Renamed(i) * ConvertPressure(1.0F, "", Me.cmb_PvSYUnits.Text, -1.0F)
                        End Select
                    Case 1
                        Select Case PressureType
                            Case 0
                                Pt(i) = ConvertPressure(1.0F, .PressureUnits, "", -1.0F) / WR_Renamed(i) * Convert_From_Feet(Me.cmb_PvSYUnits.Text)
                            Case 1
                                Pt(i) = ConvertPressure(1.0F, .PressureUnits, Me.cmb_PvSYUnits.Text, -1.0F)
                        End Select
                End Select
                ' Pt0 scales PumpDP results into the graph's pressure units. For head it also
                ' divides by WR, so the same PumpDP output yields head instead of pressure.
                Select Case PressureType
                    Case 0 'This is head
                        Pt0(i) = Convert_From_Feet(Me.cmb_PvSYUnits.Text) / WR_Renamed(i)
                    Case 1
                        Pt0(i) = ConvertPressure(1.0F, "", Me.cmb_PvSYUnits.Text, -1.0F)
                End Select
            End With
        Next i

        ' Lists each pump's current operating flow and pressure from the existing solution,
        ' together with its share Fr as a percent; the pressure value is negated before display.
        If Step1 Then
            TExplain = "Operating point for each pump:"
            pj = 0
            With chklst_PvSMultiplePumps
                For i = 0 To .Items.Count - 1
                    If .GetItemChecked(i) Then
                        pj += 1
                        If Step1 Then
                            TExplain = TExplain & ControlChars.CrLf
                            TExplain = TExplain & ControlChars.Tab & JctObj(Jt(pj)).NumberAndName(True, 1, True)
                            Select Case FlowType
                                Case 0
                                    GetJctOutputVars(JctsControlling_Renamed, 30, FlowUnits, 0, True, -1, False, 3)
                                Case 1
                                    GetJctOutputVars(JctsControlling_Renamed, 29, FlowUnits, 0, True, -1, False, 3)
                            End Select
                            dum = JctsControlling_Renamed(Jt(pj))
                            TExplain = TExplain & ControlChars.Tab & CommonNumbers.FormattedNumber(dum, dum, dum, -1) & " " & FlowUnits
                            Select Case PressureType
                                Case 1
                                    GetJctOutputVars(JctsControlling_Renamed, 6, PressureUnits, 0, True, -1, False, 3)
                                Case 0
                                    GetJctOutputVars(JctsControlling_Renamed, 11, PressureUnits, 0, True, -1, False, 3)
                            End Select
                            dum2 = -JctsControlling_Renamed(Jt(pj))
                            TExplain = TExplain & ControlChars.Tab & CommonNumbers.FormattedNumber(dum2, dum2, dum2, -1) & " " & PressureUnits
                            dum = Fr(pj) * 100.0F
                            TExplain = TExplain & ControlChars.Tab & "Percent of total flow = " & CommonNumbers.FormattedNumber(dum, dum, dum, -1)
                        End If
                    End If
                Next i
            End With
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
        End If

        If (Step1 And ThereIsAPumpCurve) Then
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
            TExplain = "PLOTTING PUMP CURVE"
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
        End If

        ' Series pumps, equal-split parallel pumps and identical pumps take the summation route.
        ' Only proportional-split parallel pumps with differing curves go to
        ' CreateCompositePumpCurve.
        If (SeriesOrParallel = 0 Or _
            (SeriesOrParallel = 1 And TraditionalEqualFlow) Or _
            PumpCurvesIdentical) Then

            MaxRangeOfDPs = 0.0F

            If ThereIsAPumpCurve Then

                With FORMGraph
                    CompSery = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

                    For z = 1 To TDataPoints + 1

                        ' xAxisValue steps linearly from FlowStart at z = 1 to FlowEnd at z =
                        ' TDataPoints + 1.
                        xAxisValue = (z - 1) / TDataPoints * (FlowEnd - FlowStart) + FlowStart
                        Pressure = 0.0F

                        For i = 1 To n
                            ' Each pump is evaluated at its share Fr * n * x, converted by Ft, and
                            ' scaled by Pt0. Negative results are clamped to zero so a pump beyond
                            ' its curve adds no head.
                            FuncDP(i) = PumpDP(Jt(i), Fr(i) * n * xAxisValue * Ft(i), True, False, PUMPSPEED(i), False, False, -1.0F) * Pt0(i)
                            If FuncDP(i) < 0.0F Then
                                FuncDP(i) = 0.0F
                            End If
                            Pressure += FuncDP(i)

                            If Step1 Then
                                dum = Fr(i) * n * xAxisValue
                                TExplain = "Pump " & JctObj(Jt(i)).NumberAndName(True, 1, True) & ", Flow =" & CommonNumbers.FormattedNumber(dum, dum, dum, -1) & " " & FlowUnits
                                TExplain = TExplain & ", Pressure/Head =" & CommonNumbers.FormattedNumber(FuncDP(i), FuncDP(i), FuncDP(i), -1) & " " & PressureUnits
                                CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                            End If
                        Next i

                        Select Case SeriesOrParallel
                            ' Parallel Pumps
                            Case 1
                                ' Parallel plots the average head at the total flow n * x.
                                ' Example: per-pump flow 50 with heads 100 and 80 gives the point
                                ' (100, 90). Series plots the summed head at x, so the same heads
                                ' give (50, 180).
                                Pressure /= n
                                Pressure0 = xAxisValue * n
                                If Step1 Then
                                    dum = n * xAxisValue
                                    dum2 = Pressure
                                End If
                            ' Series Pumps
                            Case 0
                                Pressure = Pressure
                                Pressure0 = xAxisValue
                                If Step1 Then
                                    dum = xAxisValue
                                    dum2 = Pressure
                                End If
                        End Select
                        If Step1 Then
                            TExplain = "Graphed Data Point #" & z & " Composite Pump Flow = " & CommonNumbers.FormattedNumber(dum, dum, dum, -1)
                            TExplain = TExplain & ControlChars.CrLf & "Graphed Data Point #" & z & " Composite Pump Pressure/Head = " & CommonNumbers.FormattedNumber(dum2, dum2, dum2, -1)
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
                        End If

                        dp2 = Pressure
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(CompSery, Pressure0, dp2)
                        ' MaxRangeOfDPs keeps the largest composite pressure seen across the
                        ' points.
                        MaxRangeOfDPs = CommonNumbers.Maximum(Pressure, MaxRangeOfDPs)

                    Next z

                    If Show100Percent Then
                        CompSery.LegendText = "COMP100"
                    Else
                        CompSery.LegendText = "COMP"
                    End If

                    SeriesList.Add(CompSery)

                End With


            End If

        Else

            ' Create composite pump curve
            CreateCompositePumpCurve(Jt, n, PUMPSPEED, Pt0, Ft, ErrorFlag, 200, False, Nothing)

            ' CreateCompositePumpCurve receives the pumps, speeds, Pt0 and Ft factors, and the
            ' points below are read back from CompositePumpCurveData. A failure flag sends control
            ' to the restore path before any live junction has been edited.
            If (ErrorFlag) Then
                GoTo GetTheHellOutOfHere
            End If

            If ThereIsAPumpCurve Then

                With FORMGraph
                    MyCurve = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

                    For z = 1 To TDataPoints + 1

                        ' The composite data is looked up by total flow, so in parallel the
                        ' per-pump flow is multiplied by n before interpolation.
                        xAxisValue = (z - 1) / TDataPoints * (FlowEnd - FlowStart) + FlowStart
                        If SeriesOrParallel = 1 Then
                            xAxisValue *= n
                        End If
                        xp1 = xAxisValue
                        dp1 = CompositePumpCurveData.GetInterpolatedValue(xAxisValue, 1, True, False, 0)
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(MyCurve, xp1, dp1)

                        If Step1 Then
                            If z = 1 Then
                                TExplain = "Composite pump pressure/head curve created for dissimilar pumps."
                                CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                            End If
                            Pressure = dp1
                            TExplain = "Graphed Data Point #" & z & " Composite Pump Flow = " & CommonNumbers.FormattedNumber(xAxisValue, xAxisValue, xAxisValue, -1)
                            TExplain = TExplain & ControlChars.CrLf & "Graphed Data Point #" & z & " Composite Pump Pressure/Head = " & CommonNumbers.FormattedNumber(Pressure, Pressure, Pressure, -1)
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
                        End If
                    Next z

                    ' For this branch the pressure range is taken from the first Y value of the
                    ' composite data rather than tracked point by point.
                    MaxRangeOfDPs = CompositePumpCurveData.YValue(1, 1)
                    If Show100Percent Then
                        MyCurve.LegendText = "COMP100"
                    Else
                        MyCurve.LegendText = "COMP"
                    End If
                    SeriesList.Add(MyCurve)

                End With
            End If

        End If


        ' The handler covers the live-model edits and the solver loop up to On Error GoTo 0. Any
        ' runtime error in that span reaches ErrorHandler, which then restores the model through
        ' GetTheHellOutOfHere.
        On Error GoTo ErrorHandler

        ' In parallel every pump gets a PumpType chosen by flow type and takes the graph flow
        ' units, so the DesignFlowHead values set per point are read in those units. In series
        ' only the first pump is configured this way and the rest get SpecialCondition 2.
        If SeriesOrParallel = 1 Then
            For i = 1 To n
                With JctObj(Jt(i)).JPump
                    Select Case cmb_PVSFlowType.SelectedIndex
                        Case 0
                            .PumpType = 1
                        Case 1
                            .PumpType = 2
                    End Select

                    .DesignFlowHeadUnits = FlowUnits
                End With
            Next i
        Else
            i = 1
            With JctObj(Jt(i)).JPump
                Select Case cmb_PVSFlowType.SelectedIndex
                    Case 0
                        .PumpType = 1
                    Case 1
                        .PumpType = 2
                End Select
                .DesignFlowHeadUnits = FlowUnits
            End With
            For i = 2 To n
                With JctObj(Jt(i))
                    .SpecialCondition = 2
                End With
            Next i

        End If

        If Step1 Then
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
            TExplain = "PLOTTING SYSTEM CURVE"
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
            TExplain = "Note that all pumps below are set to Fixed Flows at the flow rates reported below."
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            TExplain = "The resulting Head Rise across each pump at the Fixed Flow is also reported below."
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            TExplain = "The Head Rise across each pump equals the system curve Head Loss at that flowrate through that pump."
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            TExplain = "The Head Loss values are averaged together to obtain the system curve "
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
        End If

        ' Checked valves get ClosedType 0 and SpecialCondition 2, and unchecked valves get
        ' ClosedType 2. The explanation text describes these as full open and never-fail
        ' controlling states, and the snapshots undo both afterwards.
        For i = 1 To chklst_PvSControlValves.AFTList.Count
            With chklst_PvSControlValves
                x = WORKMOD.JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
                If .GetItemChecked(i - 1) Then
                    With JctObj(x)
                        .JControlValve.ClosedType = 0
                        .SpecialCondition = 2
                    End With
                    If Step1 Then
                        TExplain = "Control valve " & JctObj(x).NumberAndName(True, 1, True)
                        TExplain = TExplain & " treated as not controlling and in Full Open state."
                        CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                    End If
                Else
                    JctObj(x).JControlValve.ClosedType = 2
                    If Step1 Then
                        TExplain = "Control valve " & JctObj(x).NumberAndName(True, 1, True)
                        TExplain = TExplain & " treated as controlling and in Never Fail state (will add pressure if necessary)."
                        CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                    End If
                End If
            End With
        Next i

        TProgress = "Please wait. Generating pump curve vs. system curve. " & ControlChars.CrLf

        Graph.FormGraphCancel.DisplayStatus(TProgress, True)

        ' The system curve is skipped for 100 percent runs, so NP is only assigned when that loop
        ' runs.
        If Not Show100Percent Then

            SysSery = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

            For z = 1 To TDataPoints + 1
                xAxisValue = (z - 1) / TDataPoints * (FlowEnd - FlowStart) + FlowStart
                Select Case SeriesOrParallel

                    ' Parallel Pumps
                    Case 1
                        ' NP is the divisor that turns the summed pump pressures into the average
                        ' plotted for parallel pumps.
                        NP = n
                        For i = 1 To n
                            is100Percent(i) = True
                        Next i
                        For i = 1 To n
                            ' Each pump's flow is its share divided by NumberParallelPumps.
                            ' Example: Fr 0.5 with n 2, x 60 and NumberParallelPumps 2 gives 30.
                            JctObj(Jt(i)).JPump.DesignFlowHead = Fr(i) * n * xAxisValue / JctObj(Jt(i)).JPump.NumberParallelPumps
                        Next i
                    ' Series Pumps
                    Case 0
                        i = 1
                        ' In series only the first pump's flow is set; the other pumps got
                        ' SpecialCondition 2 earlier.
                        JctObj(Jt(i)).JPump.DesignFlowHead = xAxisValue
                End Select
                TempFlow = " Pump vs. System Curve, Plot Point # = " & CommonStrings.ToSTR(z) & ", Flow = " & CommonStrings.ToSTR(xAxisValue) & " " & Me.cmb_PvSXUnits.Text
                Graph.FormGraphCancel.DisplayStatus(TProgress & " Point " & CommonStrings.ToSTR(z) & " of " & CommonStrings.ToSTR(TDataPoints + 1) & ", Flow = " & CommonStrings.ToSTR(xAxisValue) & " " & Me.cmb_PvSXUnits.Text & " .", True)
                ' DoEvents lets the status text repaint before RunSolver blocks the thread for
                ' this point.
                Application.DoEvents()
                ' Each point is a full solver run on the edited model; a failure leaves the loop
                ' and restores the junctions.
                RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, TempFlow)
                If (ErrorFlag) Then
                    GoTo GetTheHellOutOfHere
                End If
                If Not ErrorFlag Then
                    Pressure = 0.0F
                    Select Case SeriesOrParallel

                        ' Parallel Pumps
                        Case 1

                            For i = 1 To n
                                Select Case PressureType
                                    Case 1
                                        GetJctOutputVars(JctsControlling_Renamed, 6, PressureUnits, 0, True, -1, False, 3)
                                    Case 0
                                        GetJctOutputVars(JctsControlling_Renamed, 11, PressureUnits, 0, True, -1, False, 3)
                                End Select
                                ' The pressure output is read fresh for every pump, and the
                                ' negated values are summed so the total matches the sign shown in
                                ' the report.
                                Pressure = Pressure - JctsControlling_Renamed(Jt(i))
                                If Step1 Then
                                    dum = JctObj(Jt(i)).JPump.DesignFlowHead * JctObj(Jt(i)).JPump.NumberParallelPumps
                                    dum2 = -JctsControlling_Renamed(Jt(i))
                                    TExplain = "Pump " & JctObj(Jt(i)).NumberAndName(True, 1, True)
                                    TExplain = TExplain & ", Flow = " & CommonNumbers.FormattedNumber(dum, dum, dum, -1) & " " & FlowUnits
                                    TExplain = TExplain & ", Pressure/Head = " & CommonNumbers.FormattedNumber(dum2, dum2, dum2, -1) & " " & PressureUnits
                                    CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                                End If
                            Next i

                        ' Series Pumps
                        Case 0
                            i = 1
                            Select Case PressureType
                                Case 1
                                    GetJctOutputVars(JctsControlling_Renamed, 6, PressureUnits, 0, True, -1, False, 3)
                                Case 0
                                    GetJctOutputVars(JctsControlling_Renamed, 11, PressureUnits, 0, True, -1, False, 3)
                            End Select
                            Pressure = Pressure - JctsControlling_Renamed(Jt(i))
                    End Select
                    With FORMGraph
                        Select Case SeriesOrParallel

                            ' Parallel Pumps
                            Case 1
                                ' Parallel averages over NP at total flow n * x; for two pumps
                                ' with heads 70 and 50 at per-pump flow 40, the point is (80, 60).
                                pt11 = Pressure / NP
                                FlowypointFACTOR = xAxisValue * n
                                If Step1 Then
                                    dum = xAxisValue * n
                                    dum2 = Pressure / NP
                                End If

                            ' Series Pumps
                            Case 0
                                pt11 = Pressure
                                FlowypointFACTOR = xAxisValue
                                If Step1 Then
                                    dum = xAxisValue
                                    dum2 = Pressure
                                End If
                        End Select
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(SysSery, FlowypointFACTOR, pt11)
                        If Step1 Then
                            TExplain = "Graphed Data Point #" & z & " Composite System Flow = " & CommonNumbers.FormattedNumber(dum, dum, dum, -1)
                            TExplain = TExplain & ControlChars.CrLf & "Graphed Data Point #" & z & " Composite System Pressure/Head = " & CommonNumbers.FormattedNumber(dum2, dum2, dum2, -1)
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf & TExplain
                            CurveExplanationString = CurveExplanationString & ControlChars.CrLf
                        End If
                    End With

                End If
            Next z

            SysSery.LegendText = "SYSTEM"
            SeriesList.Add(SysSery)
        End If

        ' Error trapping is turned off here, so runtime errors in the plotting below are not
        ' routed to ErrorHandler.
        On Error GoTo 0
        TProgress = ""
        Graph.FormGraphCancel.DisplayStatus(TProgress, True)

        ' The pumps are restored from their snapshots before the final solver run, so that run
        ' sees the original model.
        For i = 1 To n
            JctObj(Jt(i)).CopyMeFrom(PumpTJct(i), 5)
            PumpTJct(i) = Nothing
            PUMP(i) = Nothing
        Next i

        ' Valve snapshots are restored in AFTList order, with TJct(i + 1) belonging to AFTList(i).
        With chklst_PvSControlValves
            For i = 0 To .AFTList.Count - 1
                x = WORKMOD.JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
                JctObj(x).CopyMeFrom(TJct(i + 1), 5)
                TJct(i + 1) = Nothing
            Next i
        End With

        ' The internal arrays are rebuilt, the solver is rerun, and the archived output is
        ' unarchived and sorted, in that order, so the results match the restored junctions.
        SetupBasicInternalJctArrays()

        TempFlow = ""
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, TempFlow)

        ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()

        ' Individual curves need both an existing pump curve and the checkbox; they are drawn from
        ' the restored live pumps.
        If ThereIsAPumpCurve And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
            'Draw Pump Curve

            Dim PumpSeries As New List(Of Series)
            PlotCount = 0

            ' One series is made per pump; any that receive no points are dropped when the list is
            ' filled.
            For AAA = 1 To n
                PumpSeries.Add(GlobalMod.FORMGraph.GraphSeriesSwiftNew())
            Next

            With FORMGraph

                PlotCount = 0
                If PumpCurvesIdentical Then
                    i = 1
                    ' OOT is the pump's adjusted end of curve in graph flow units. For identical
                    ' curves only the first pump's limit is computed and used.
                    OOT(i) = JctObj(Jt(i)).JPump.GetEndOfCurveAdjusted() / Mp(i)
                Else
                    For i = 1 To n
                        OOT(i) = JctObj(Jt(i)).JPump.GetEndOfCurveAdjusted() / Mp(i)
                    Next i
                End If

                For z = 1 To TDataPoints + 1
                    xAxisValue = (z - 1) / TDataPoints * (FlowEnd - FlowStart) + FlowStart
                    Select Case SeriesOrParallel
                        ' Parallel Pumps
                        Case 1
                            ' Individual curves are plotted against total flow, so in parallel the
                            ' per-pump value is scaled by n.
                            xAxisValue *= n
                        Case 0

                    End Select


                    If PumpCurvesIdentical Then
                        i = 1
                        ' With identical curves the flow is clamped to the end of curve when that
                        ' end is positive, so points past it reuse the end-point head.
                        If xAxisValue > OOT(i) And OOT(i) > 0.0F Then
                            xAxisValue = OOT(i)
                        End If

                        FuncDP(i) = PumpDP(Jt(i), xAxisValue * Ft(i), True, False, PUMPSPEED(i), False, False, -1.0F) * Pt0(i)

                        If FuncDP(i) < 0.0F Then
                            FuncDP(i) = 0.0F
                        End If

                    Else
                        For i = 1 To n

                            FuncDP(i) = PumpDP(Jt(i), xAxisValue * Ft(i), True, False, PUMPSPEED(i), False, False, -1.0F) * Pt0(i)

                            If FuncDP(i) < 0.0F Then
                                FuncDP(i) = 0.0F
                            End If

                        Next i

                    End If

                    PlotCount = 0

                    ' With identical curves, series PumpSeries(i - 1) draws i pumps combined.
                    ' Parallel multiplies the flow by i at one pump's head, and series multiplies
                    ' the head by i. Only i = 1 is drawn unless composite curves are checked. The
                    ' loop stops at n - 1, and points beyond the flow end are not added.
                    If PumpCurvesIdentical Then
                        i = 1
                        For i = 1 To n - 1
                            If (i = 1 Or chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) Then
                                Select Case SeriesOrParallel

                                    ' Parallel Pumps
                                    Case 1
                                        If xAxisValue * i <= FlowEnd * n Then
                                            xp1 = xAxisValue * i
                                            dp1 = FuncDP(1)
                                            aaPressure(i) = xAxisValue * i
                                            aaPressure0(i) = FuncDP(1)
                                            GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries.Item(PlotCount), xp1, dp1)
                                        Else
                                            xp1 = aaPressure(i)
                                            dp1 = aaPressure0(i)
                                        End If

                                    ' Series Pumps
                                    Case 0
                                        If xAxisValue <= FlowEnd Then
                                            xp1 = xAxisValue
                                            dp1 = FuncDP(1) * i
                                            aaPressure(i) = xAxisValue
                                            aaPressure0(i) = FuncDP(1) * i
                                            GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries.Item(PlotCount), xp1, dp1)
                                        Else
                                            xp1 = aaPressure(i)
                                            dp1 = aaPressure0(i)
                                        End If

                                End Select
                            End If
                            PlotCount += 1
                        Next i

                    ElseIf (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) Then

                        i = 1
                        For i = 1 To n

                            ' With differing curves each pump is plotted into PumpSeries(i - 1),
                            ' matching Jt(i), while the flow is inside the range and below that
                            ' pump's OOT.
                            If xAxisValue <= FlowEnd * n Then
                                If xAxisValue < OOT(i) Then
                                    xp1 = xAxisValue
                                    dp1 = FuncDP(i)
                                    aaPressure(i) = xAxisValue
                                    aaPressure0(i) = FuncDP(i)
                                    GlobalMod.FORMGraph.GraphSeriesAddPoint(PumpSeries.Item(i - 1), xp1, dp1)
                                Else
                                    xp1 = aaPressure(i)
                                    dp1 = aaPressure0(i)
                                End If
                            Else
                                xp1 = aaPressure(i)
                                dp1 = aaPressure0(i)
                            End If

                        Next i
                        PlotCount += 1
                    End If

                Next z

                Dim d As Integer = 1

                ' Only series with points are returned. d counts every series, added or not. The pump
                ' number is negated in the legend for 100 percent curves to keep them apart from
                ' the normal ones.
                For Each mySery As Series In PumpSeries
                    If mySery.Points.Count > 0 Then

                        If (Show100Percent) Then
                            mySery.LegendText = CStr(-JctObj(Jt(d)).Number)
                        Else
                            mySery.LegendText = CStr(JctObj(Jt(d)).Number)
                        End If

                        SeriesList.Add(mySery)
                    End If
                    d += 1
                Next

            End With


        End If

        ' The efficiency curve is only built for normal runs and only when its checkbox is
        ' checked.
        If Not Show100Percent Then
            Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
                Case CheckState.Unchecked

                Case CheckState.Checked
                    myEFF = GlobalMod.FORMGraph.GraphSeriesSwiftNew()
                    ' When individual curves were not drawn, OOT is filled here with the
                    ' end-of-curve value divided by Mp. Otherwise the values from above are
                    ' kept.
                    If chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked Then
                        If PumpCurvesIdentical Then
                            i = 1
                            OOT(i) = JctObj(Jt(i)).JPump.GetEndOfCurveAdjusted() / Mp(i)
                        Else
                            For i = 1 To n
                                OOT(i) = JctObj(Jt(i)).JPump.GetEndOfCurveAdjusted() / Mp(i)
                            Next i
                        End If
                    End If
                    For z = 1 To TDataPoints + 1

                        xAxisValue = (z - 1) / TDataPoints * (FlowEnd - FlowStart) + FlowStart

                        Select Case SeriesOrParallel

                            ' Parallel Pumps
                            Case 1

                                CommonFiles.WriteLog()
                                TotEff = 0.0F
                                For i = 1 To n

                                    ' The clamp overwrites xAxisValue itself, so later pumps in
                                    ' this loop and EffFlow use the clamped flow.
                                    If (xAxisValue > OOT(i) And OOT(i) > 0.0F) Then
                                        xAxisValue = OOT(i)
                                    End If

                                    ' Efficiency is taken at each pump's share, converted by Ft
                                    ' and expressed in percent; negatives become zero before the
                                    ' sum.
                                    SysEff(i) = JctObj(Jt(i)).JPump.GetPumpEfficiency(Fr(i) * n * xAxisValue * Ft(i), True) * 100.0F
                                    If SysEff(i) < 0.0F Then
                                        SysEff(i) = 0.0F
                                    End If
                                    TotEff += SysEff(i)

                                Next i
                                EffFlow = xAxisValue * n
                                ' The parallel efficiency point is the average over NP, plotted at
                                ' total flow n * x.
                                EffValue = TotEff / NP

                            ' Series Pumps
                            Case 0
                                ' Only the first pump of a series set is used
                                i = 1
                                ' In series the first pump's efficiency is taken at flow x, which
                                ' is the same flow every pump in the chain carries.
                                SysEff(i) = JctObj(Jt(i)).JPump.GetPumpEfficiency(xAxisValue * Ft(i), True) * 100.0F
                                If SysEff(i) < 0.0F Then
                                    SysEff(i) = 0.0F
                                End If
                                TotEff = SysEff(i)
                                EffFlow = xAxisValue
                                EffValue = TotEff
                        End Select
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(myEFF, EffFlow, EffValue)

                    Next z

                    ' The efficiency series is tagged "X"; the other tags used are "COMP",
                    ' "COMP100", "SYSTEM" and pump numbers.
                    myEFF.LegendText = "X"
                    SeriesList.Add(myEFF)

                Case Else

            End Select


        End If

' On the normal exit the composite data is released. If no pump curve exists, the form switches to
' system-curve usage.
CleanUpAndExit:

        CompositePumpCurveData = Nothing

        If Not ThereIsAPumpCurve Then
            mFormUsageType = formusageEnum.formusageGraphSystemCurve
        End If

        Graph.FormGraphCancel.DisplayStatus("", True)

        Return SeriesList

' The failure exit repeats the restore, rebuild, solve and unarchive sequence of the normal path.
' ErrorFlag is set True last, so the caller sees a failure whatever value the final RunSolver call
' left in it.
GetTheHellOutOfHere:
        On Error GoTo 0

        CompositePumpCurveData = Nothing

        Graph.FormGraphCancel.DisplayStatus("", True)
        For i = 1 To n
            JctObj(Jt(i)).CopyMeFrom(PumpTJct(i), 5)
            PumpTJct(i) = Nothing
            PUMP(i) = Nothing
        Next i

        With chklst_PvSControlValves
            For i = 0 To .AFTList.Count - 1
                x = WORKMOD.JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
                JctObj(x).CopyMeFrom(TJct(i + 1), 5)
                TJct(i + 1) = Nothing
            Next i
        End With
        SetupBasicInternalJctArrays()

        TempFlow = ""
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, TempFlow)
        ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()
        ErrorFlag = True

        Return SeriesList

' The runtime error is shown to the user, and Resume jumps to the restore path while clearing the
' current error state.
ErrorHandler:
        CompositePumpCurveData = Nothing

        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
        Resume GetTheHellOutOfHere

    End Function
#End Region

End Class
