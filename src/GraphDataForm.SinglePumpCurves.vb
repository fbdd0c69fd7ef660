' Builds chart series for a pump-versus-system graph. One function returns a pump efficiency
' series. The other returns the pump head or pressure curve, and can add a second curve reduced by
' pump station piping losses. Both read the same form controls in the same order: the chosen pump,
' flow and pressure units, density, flow range and point count. From these they derive factors
' that map each chart flow to a mass flow and each pump result back to chart units, then plot
' evenly spaced points through FORMGraph.
Option Compare Text

Imports DevExpress.XtraCharts

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region " Draws Pump Curves and System curves"


    ''' <summary>
    ''' Returns a list with one efficiency-percent series when the composite efficiency box is
    ''' checked, and an empty list otherwise. Before plotting it saves temporary copies of the
    ''' selected pump and of every listed control valve, and the Cancel block copies these back.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurveOnlyEfficiency(ByRef ErrorFlag As Boolean) As List(Of DevExpress.XtraCharts.Series)

        Dim i As Integer
        Dim IndexToUse As Integer ' index of jct to use: either single or parallel pump index.
        Dim Jct1 As Integer ' generic index

        Dim SpeedUsed As Single
        Dim EffSeries As DevExpress.XtraCharts.Series
        Dim EndFlow As Single
        Dim GPM As Single

        Dim TempSysJ() As CJctCommon
        Dim TempJ As CJctCommon
        Dim PC2 As CPumpConfiguration
        Dim NumberOfRows As Integer
        Dim RunoutFlow As Single
        Dim PressConvert As Single
        Dim LValue As String

        Dim Index As Integer ' general counter variable
        Dim J As Integer
        Dim Notes As String

        Dim FlowFactor As Single
        Dim PressFactor As Single
        Dim FtHeadToPSI As Single
        Dim EffList As New List(Of DevExpress.XtraCharts.Series)
        Dim EffPoint As Single
        Dim EffCurve As Single
        Dim PumpDP As Single
        Dim x As Double()

        ReDim x(MaxJctIndex)

        ' TempSysJ is used 1-based, so it gets Count + 1 slots and slot 0 stays empty. With no
        ' control valves it is never allocated, and the copy loop below runs zero times.
        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ReDim TempSysJ(chklst_PvSControlValves.AFTList.Count)
        End If

        Index = 0

        Dim PumpCurveExist As Boolean = PumpCurveExists()

        ' Selected index 0 means the single pump list drives the graph. Any other curve type takes
        ' the first checked pump from the multiple pump list, so at least one must be checked.
        If cmb_PvSCurveType.SelectedIndex = 0 Then
            With lst_PvSSinglePumps
                IndexToUse = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
            End With
        Else
            With chklst_PvSMultiplePumps
                IndexToUse = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.CheckedItems(0).Value))
            End With
        End If


        ' TempJ is a detached pump copy of the selected junction. The Cancel block copies it back
        ' into JctObj to restore the pump.
        TempJ = New CJctCommon()
        With TempJ
            .InitializeJctType((CompEnum.cJPump))
            .ThisIsATempObj = True
            .CopyMeFrom(JctObj(IndexToUse), CopyTypeEnum.CopyForVNC)
        End With
        PC2 = New CPumpConfiguration()
        ' PC2 then refers to the configuration that the copied pump currently uses.
        PC2 = TempJ.JPump.PumpConfig(TempJ.JPump.CurrentConfig)

        ' Each listed control valve is copied into TempSysJ(Index) with the same copy mode the
        ' Cancel block uses to restore it, so slot Index matches list entry Index - 1.
        For Index = 1 To ((chklst_PvSControlValves.AFTList.Count))
            With chklst_PvSControlValves
                Jct1 = JctIndexFromTag(chklst_PvSControlValves.AFTList(Index - 1).Value)
                TempSysJ(Index) = New CJctCommon()
                With TempSysJ(Index)
                    .InitializeJctType(CompEnum.cJControl)
                    .ThisIsATempObj = True
                    .CopyMeFrom(JctObj(Jct1), 5%)
                End With
            End With
        Next Index

        Notes = cmb_PvSXUnits.Text

        LValue = cmb_PvSYUnits.Text
        Dim ControlFlowIndex As Integer
        ControlFlowIndex = cmb_PVSFlowType.SelectedIndex

        Dim PressureIndex As Integer
        PressureIndex = cmb_PvSPressureType.SelectedIndex

        Dim Rho As Single

        ' English property mode uses the single system density converted to lbm/ft3. Otherwise
        ' density is taken at the pump from its first connected pipe, whose stored index may be
        ' signed and is made positive first.
        If SystemData.VariableProperties = MeasureSystem.EnglishSystem Then
            Rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            'metric
            Dim ipipe As Integer
            ipipe = Math.Abs(JctObj(IndexToUse).PipeIndex(1))
            Rho = GetRhoAtJct(IndexToUse, ipipe)
        End If

        SpeedUsed = GetPumpSpeedLocal(IndexToUse, False)

        NumberOfRows = (CInteger(cmb_PvSDataPoints.Text, False) - 1)

        ' PressFactor scales head to pressure from density and gravity; the head and pressure
        ' conversions below multiply or divide by it.
        PressFactor = Rho * SystemData.Gravity * 0.0069444438888889


        Dim StartFlow As Single = CSingle(txt_PvSFlowStart.Text, False, False)
        EndFlow = CSingle(txt_PvSFlowEnd.Text, False, False)

        ' The curve has one more point than NumberOfRows, so GPM is the step between points.
        ' Example: 11 points, start 0 and end 100 give NumberOfRows 10 and GPM 10. The zero start
        ' is moved to 10, so the loop plots ((i - 1) / 10) * 90 + 10, which gives 10, 19, 28 and
        ' so on up to 100.
        GPM = (EndFlow - StartFlow) / NumberOfRows

        If StartFlow = 0 Then
            StartFlow = GPM
        End If

        ' RunoutFlow becomes a unit ratio from the pump's stored flow units to the chart's flow
        ' units, with density bridging volume and mass when the two bases differ. Pump flow units
        ' of "none" give zero.
        With TempJ.JPump
            If .FlowUnits = "none" Then
                RunoutFlow = 0
            Else
                Select Case .FlowType
                    Case Graph.FlowTypeEnum.CPMFlow
                        'Pump flow stored in ft3/s
                        Select Case ControlFlowIndex
                            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                                RunoutFlow = Convert_from_cfs(.FlowUnits) * UNITS.Convert_To_cfs(cmb_PvSXUnits.Text)
                            Case CInt(Graph.FlowTypeEnum.MassFlow)
                                RunoutFlow = Convert_from_cfs(.FlowUnits) * _
                                (Convert_To_lbm_s(cmb_PvSXUnits.Text) / Rho)
                        End Select
                    Case Graph.FlowTypeEnum.MassFlow

                        Select Case ControlFlowIndex
                            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                                'Pump flow stored in lbm/s
                                RunoutFlow = Convert_from_lbm_s(.FlowUnits) * _
                                (Convert_To_cfs(cmb_PvSXUnits.Text) * Rho)
                            Case CInt(Graph.FlowTypeEnum.MassFlow)
                                'Pump flow stored in lbm/s
                                RunoutFlow = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select
            End If



            ' PressConvert is the matching ratio from the pump's stored head or pressure units to
            ' the chart's Y units, using PressFactor when moving between head and pressure.
            Select Case .PressureType
                Case Graph.PressureTypeEnum.Head
                    'Pump head stored in feet
                    Select Case PressureIndex
                        Case Graph.PressureTypeEnum.Head
                            PressConvert = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case Graph.PressureTypeEnum.Pressure
                            PressConvert = Convert_To_Feet(.PressureUnits) * PressFactor * ConvertPressure(1.0, "", cmb_PvSYUnits.Text, -1)
                    End Select
                Case Graph.PressureTypeEnum.Pressure
                    'Pump Pressure stored in psia
                    Select Case PressureIndex
                        Case Graph.PressureTypeEnum.Head
                            PressConvert = ConvertPressure(1.0, .PressureUnits, "", -1) / PressFactor * _
                            Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case Graph.PressureTypeEnum.Pressure
                            PressConvert = ConvertPressure(1.0, .PressureUnits, cmb_PvSYUnits.Text, -1)
                    End Select
            End Select
        End With

        ' FlowFactor turns a chart X value into a mass flow: volumetric units go to ft3/s and are
        ' multiplied by Rho, while mass units go straight to lbm/s. The pump lookups below take
        ' flow in this form.
        Select Case ControlFlowIndex
            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                'Pump flow stored in ft3/s
                FlowFactor = Convert_To_cfs(cmb_PvSXUnits.Text) * Rho
            Case CInt(Graph.FlowTypeEnum.MassFlow)
                'Pump flow stored in lbm/s
                FlowFactor = Convert_To_lbm_s(cmb_PvSXUnits.Text)
        End Select

        ' FtHeadToPSI maps a base-unit pressure from the pump routines to the chart's Y units. In
        ' head mode it first divides by PressFactor to get feet.
        Select Case PressureIndex
            Case CInt(Graph.PressureTypeEnum.Head)
                FtHeadToPSI = Convert_From_Feet(cmb_PvSYUnits.Text) / PressFactor
            Case CInt(Graph.PressureTypeEnum.Pressure)
                FtHeadToPSI = ConvertPressure(1.0, "", cmb_PvSYUnits.Text, -1)
        End Select


        ' Only the checked state builds the series; unchecked or indeterminate leaves the list
        ' empty.
        Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
            Case CheckState.Checked

                EffSeries = FORMGraph.GraphSeriesSwiftNew()

                For i = 1 To (NumberOfRows + 1)
                    EffPoint = (((i - 1) / NumberOfRows) * (EndFlow - StartFlow) + StartFlow)

                    J = 1 ' 1 is dP
                    ' Efficiency is read from the live junction, not TempJ, at this point's mass
                    ' flow and scaled to percent. Negative values are clamped to zero so the plot
                    ' stays at or above the axis.
                    EffCurve = JctObj(IndexToUse).JPump.GetPumpEfficiency(CSng(EffPoint * FlowFactor), True) * 100
                    If EffCurve < 0 Then EffCurve = 0

                    PumpDP = EffCurve

                    FORMGraph.GraphSeriesAddPoint(EffSeries, EffPoint, PumpDP)

                Next
                EffSeries.LegendText = "X"

                EffList.Add(EffSeries)

        End Select

        Return EffList
' Cancel is reached through errhand's Resume Cancel. In order, it copies TempJ and each TempSysJ
' entry back into JctObj and releases the copies. It then reruns the graph solver, restores
' archived output and resorts by tag, and finally returns whatever series were built.
Cancel:
        LValue = "Please wait for data to be reset."
        Graph.FormGraphCancel.DisplayStatus("", True)

        JctObj(IndexToUse).CopyMeFrom(TempJ, 5%)
        TempJ = Nothing
        PC2 = Nothing

        With chklst_PvSControlValves
            For Index = 0 To .AFTList.Count - 1
                Jct1 = JctIndexFromTag(chklst_PvSControlValves.AFTList(Index).Value)
                JctObj(Jct1).CopyMeFrom(TempSysJ(Index + 1), 5%)
                TempSysJ(Index + 1) = Nothing
            Next Index
        End With

        Notes = ""

        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, Notes)

        ScenarioMgr.UnarchiveOutput(OutPutTypeEnum.SECOMP, False)


        SortOutputByTag()

        Return EffList

' Errors set ErrorFlag for the caller and show the message, then resume at Cancel so the junction
' restore runs.
errhand:
        ErrorFlag = True
        Call MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
        Resume Cancel

    End Function

    ''' <summary>
    ''' Returns the pump curve series for the selected pump: the uncorrected curve when
    ''' ShowOriginalCurves is set, and the station-loss corrected curve when ShowCorrectedCurves is
    ''' set. The list is empty when no pump curve exists. Show100Percent plots at full speed and
    ''' marks the legends with a negated junction number.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurveOnlyPumpComp(ByVal ShowOriginalCurves As Boolean, _
    ByVal ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean, Optional ByVal Show100Percent As Boolean = False) As List(Of DevExpress.XtraCharts.Series)
        Dim i As Integer
        Dim IndexToUse As Integer ' index of jct to use: either single or parallel pump index.
        Dim SpeedUsed As Single
        Dim EndFlow As Single
        Dim GPM As Single
        Dim Rho As Single

        Dim NumberOfRows As Integer
        Dim RunoutFlow As Single
        Dim PressConvert As Single
        Dim LValue As String

        Dim Index As Integer ' general counter variable
        Dim Notes As String

        Dim FlowFactor As Single
        Dim PressFactor As Single
        Dim PressUnits As String
        Dim FtHeadToPSI As Single
        Dim FtHeadToFt As Single
        Dim GraphPumpList As New List(Of DevExpress.XtraCharts.Series)
        Dim PumpPoint As Single
        Dim PumpDP As Single
        Dim CorrectedPumpDP As Single
        Dim PointY As Single
        Dim PointX2 As Single
        Dim CorrectedY2 As Single
        Dim Y2 As Single
        Dim PointY2 As Single
        Dim CorrectedY22 As Single
        Dim x As Double()
        Dim slist As Integer

        Dim ShowExplanation As Boolean
        Dim HGLUsed As Boolean
        Dim CorrectedPumpPoint As Single
        Dim PumpStationLosses As Double

        ReDim x(MaxJctIndex)

        ShowExplanation = True

        Index = 0

        Dim PumpCurveExist As Boolean = PumpCurveExists()

        If cmb_PvSCurveType.SelectedIndex = 0 Then
            With lst_PvSSinglePumps
                IndexToUse = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
            End With
        Else
            With chklst_PvSMultiplePumps
                IndexToUse = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.CheckedItems(0).Value))
            End With
        End If

        Notes = cmb_PvSXUnits.Text

        PressUnits = cmb_PvSYUnits.Text
        Dim ControlFlowIndex As Integer
        ControlFlowIndex = cmb_PVSFlowType.SelectedIndex

        Dim PressureIndex As Integer
        PressureIndex = cmb_PvSPressureType.SelectedIndex

        If SystemData.VariableProperties = MeasureSystem.EnglishSystem Then
            Rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            'metric
            Dim ipipe As Integer
            ipipe = Math.Abs(JctObj(IndexToUse).PipeIndex(1))
            Rho = GetRhoAtJct(IndexToUse, ipipe)
        End If

        ' Show100Percent replaces the pump's operating speed with full speed for the runout point
        ' and every curve evaluation below.
        SpeedUsed = GetPumpSpeedLocal(IndexToUse, False)
        If Show100Percent Then
            SpeedUsed = 1
        End If

        ' Point count, step and zero-start handling follow the same rule as in the efficiency
        ' function.
        NumberOfRows = (CInteger(cmb_PvSDataPoints.Text, False) - 1)

        PressFactor = Rho * SystemData.Gravity * 0.0069444438888889


        Dim StartFlow As Single = CSingle(txt_PvSFlowStart.Text, False, False)
        EndFlow = CSingle(txt_PvSFlowEnd.Text, False, False)

        GPM = (EndFlow - StartFlow) / NumberOfRows

        If StartFlow = 0 Then
            StartFlow = GPM
        End If

        ' Unlike the efficiency function, this reads pump units straight from the live junction
        ' rather than from a temporary copy.
        With JctObj(IndexToUse).JPump
            If .FlowUnits = "none" Then
                RunoutFlow = 0
            Else
                Select Case .FlowType
                    Case Graph.FlowTypeEnum.CPMFlow
                        'Pump flow stored in ft3/s
                        Select Case ControlFlowIndex
                            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                                RunoutFlow = Convert_from_cfs(.FlowUnits) * UNITS.Convert_To_cfs(cmb_PvSXUnits.Text)
                            Case CInt(Graph.FlowTypeEnum.MassFlow)
                                RunoutFlow = Convert_from_cfs(.FlowUnits) * _
                                (Convert_To_lbm_s(cmb_PvSXUnits.Text) / Rho)
                        End Select
                    Case Graph.FlowTypeEnum.MassFlow

                        Select Case ControlFlowIndex
                            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                                'Pump flow stored in lbm/s
                                RunoutFlow = Convert_from_lbm_s(.FlowUnits) * _
                                (Convert_To_cfs(cmb_PvSXUnits.Text) * Rho)
                            Case CInt(Graph.FlowTypeEnum.MassFlow)
                                'Pump flow stored in lbm/s
                                RunoutFlow = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select
            End If
            Select Case .PressureType
                Case Graph.PressureTypeEnum.Head
                    'Pump head stored in feet
                    Select Case PressureIndex
                        Case Graph.PressureTypeEnum.Head
                            PressConvert = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case Graph.PressureTypeEnum.Pressure
                            PressConvert = Convert_To_Feet(.PressureUnits) * PressFactor * ConvertPressure(1.0, "", cmb_PvSYUnits.Text, -1)
                    End Select
                Case Graph.PressureTypeEnum.Pressure
                    'Pump Pressure stored in psia
                    Select Case PressureIndex
                        Case Graph.PressureTypeEnum.Head
                            PressConvert = ConvertPressure(1.0, .PressureUnits, "", -1) / PressFactor * _
                            Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case Graph.PressureTypeEnum.Pressure
                            PressConvert = ConvertPressure(1.0, .PressureUnits, cmb_PvSYUnits.Text, -1)
                    End Select
            End Select
        End With

        ' These factors match the efficiency function's, so both functions place their curves on
        ' the same axes.
        Select Case ControlFlowIndex
            Case CInt(Graph.FlowTypeEnum.CPMFlow)
                'Pump flow stored in ft3/s
                FlowFactor = Convert_To_cfs(cmb_PvSXUnits.Text) * Rho
            Case CInt(Graph.FlowTypeEnum.MassFlow)
                'Pump flow stored in lbm/s
                FlowFactor = Convert_To_lbm_s(cmb_PvSXUnits.Text)
        End Select

        Select Case PressureIndex
            Case CInt(Graph.PressureTypeEnum.Head)
                FtHeadToPSI = Convert_From_Feet(cmb_PvSYUnits.Text) / PressFactor

                FtHeadToFt = Convert_From_Feet(cmb_PvSYUnits.Text)
            Case CInt(Graph.PressureTypeEnum.Pressure)
                FtHeadToPSI = ConvertPressure(1.0, "", cmb_PvSYUnits.Text, -1)
                'stash this value
                FtHeadToFt = ConvertPressure(1.0, "", cmb_PvSYUnits.Text, -1) * PressFactor
        End Select


        If PumpCurveExist Then
            ' This is the runout flow in chart units: the configured runout divided by the unit
            ' factor, times speed, times impeller ratio. For example, runout 10 with factor 0.5
            ' gives 20, and at speed 0.9 with ratio 1 it gives 18. The pump's own Speed is used
            ' when it is not 1 and the full-speed curve is not requested; otherwise SpeedUsed is used.
            CorrectedPumpPoint = JctObj(IndexToUse).JPump.PumpConfig(JctObj(IndexToUse).JPump.CurrentConfig).RunoutFlow / RunoutFlow * SpeedUsed * JctObj(IndexToUse).JPump.ImpellerRatio
            If JctObj(IndexToUse).JPump.Speed <> 1 And Not Show100Percent Then
                CorrectedPumpPoint = JctObj(IndexToUse).JPump.PumpConfig(JctObj(IndexToUse).JPump.CurrentConfig).RunoutFlow / RunoutFlow * JctObj(IndexToUse).JPump.Speed * JctObj(IndexToUse).JPump.ImpellerRatio
            Else
                CorrectedPumpPoint = JctObj(IndexToUse).JPump.PumpConfig(JctObj(IndexToUse).JPump.CurrentConfig).RunoutFlow / RunoutFlow * SpeedUsed * JctObj(IndexToUse).JPump.ImpellerRatio
            End If


            ' HGLUsed records that a point has already been pinned to the runout flow, so only the
            ' first point at or past runout is moved.
            HGLUsed = False
            Dim MaxHead As Single = 0.0
            Dim PumpSeriesCorrected As DevExpress.XtraCharts.Series
            Dim PumpSeriesNotCorrected As DevExpress.XtraCharts.Series
            PumpSeriesNotCorrected = FORMGraph.GraphSeriesSwiftNew()
            PumpSeriesCorrected = FORMGraph.GraphSeriesSwiftNew()

            ' AORPORProc is called in a fixed order: AddPump before the loop, ProcessPoints after
            ' every point, and FinalizePoints after the loop.
            Call AORPORProc.AddPump(IndexToUse, Show100Percent, False, cmb_PvSXUnits.Text)

            ' The explanation text is appended to CurveExplanationString, which is shared across
            ' calls and is only extended here, never cleared.
            If ShowExplanation And PumpCurveExist Then
                CurveExplanationString = CurveExplanationString & vbCr
                LValue = "PLOTTING PUMP CURVE"
                CurveExplanationString = CurveExplanationString & vbCr & LValue
                CurveExplanationString = CurveExplanationString & vbCr
            End If

            With FORMGraph
                For i = 1 To (NumberOfRows + 1)
                    PumpPoint = (((i - 1) / NumberOfRows) * (EndFlow - StartFlow) + StartFlow)
                    ' Example: with runout 45 and points 10, 19, 28, 37, 46, the point at 46 is
                    ' moved to 45 and plotted there. A zero or negative runout disables pinning.
                    If PumpPoint >= CorrectedPumpPoint And CorrectedPumpPoint > 0 And HGLUsed = False Then
                        PumpPoint = CorrectedPumpPoint
                        HGLUsed = True
                    End If

                    ' SolveMod.PumpDP evaluates the curve at the point's mass flow and SpeedUsed.
                    ' Multiplying by FtHeadToPSI puts the result in chart Y units, and negative
                    ' results are clamped to zero.
                    PumpDP = SolveMod.PumpDP(IndexToUse, PumpPoint * FlowFactor, True, False, SpeedUsed, False, False, -1) * FtHeadToPSI

                    If PumpDP < 0 Then PumpDP = 0
                    If ShowExplanation Then
                        LValue = "Graphed Data Point #" + CStr(i) & " Pump Flow = " & _
                        FormattedNumber(PumpPoint, PumpPoint, PumpPoint, -1) & " " & Notes & ", Pump Pressure/Head = " & _
                        FormattedNumber(PumpDP, PumpDP, PumpDP, -1) & " " & PressUnits
                        CurveExplanationString = CurveExplanationString & vbCr & LValue
                    End If
                    ' The corrected value subtracts pump station piping loss, looked up by mass
                    ' flow in PumpStationInfo(slist) and converted with the same factor as the
                    ' pump result. If the lookup throws, PumpStationLosses keeps its earlier
                    ' value, which is zero before the first successful lookup.
                    If EnableMisaVoFeatures And ShowCorrectedCurves Then
                        Try
                            PumpStationLosses = PumpStationInfo(slist).PumpStationPipingdP.GetInterpolatedValue(PumpPoint * FlowFactor, 1, True, False, 0)
                        Catch e As Exception
                            'in case there isn't one
                        End Try


                        CorrectedPumpDP = PumpDP - PumpStationLosses * FtHeadToPSI

                        If ShowExplanation Then
                            LValue = "  Pump Station Piping Loss = " & _
                                FormattedNumber(PumpStationLosses, PumpStationLosses, PumpStationLosses, -1) & " psid (" & _
    FormattedNumber(PumpStationLosses * FtHeadToPSI, PumpStationLosses * FtHeadToPSI, PumpStationLosses * FtHeadToPSI, -1) & _
                                " " & PressUnits & ") @ " & _
                            FormattedNumber(PumpPoint * FlowFactor, PumpPoint * FlowFactor, PumpPoint * FlowFactor, -1) & " lbm/s (" & _
                            FormattedNumber(PumpPoint, PumpPoint, PumpPoint, -1) & " " & Notes & ")"
                            CurveExplanationString = CurveExplanationString & vbCr & LValue

                            LValue = "  Corrected Data Point #" + CStr(i) & " Pump Flow = " & _
                            FormattedNumber(PumpPoint, PumpPoint, PumpPoint, -1) & " " & Notes & ", Pump Pressure/Head = " & _
                            FormattedNumber(CorrectedPumpDP, CorrectedPumpDP, CorrectedPumpDP, -1) & " " & PressUnits
                            CurveExplanationString = CurveExplanationString & vbCr & LValue
                        End If
                    End If

                    If ShowExplanation Then CurveExplanationString = CurveExplanationString & vbCr

                    ' MaxHead tracks the largest raw pump value computed, including points past
                    ' runout.
                    MaxHead = CSng(Maximum(PumpDP, MaxHead))

                    ' Points up to runout are plotted as computed and remembered. Points past
                    ' runout reuse the last remembered flow and values, so the curve ends at
                    ' runout with repeated points instead of extending. In the example above,
                    ' flows 55 and beyond repeat the point at 45.
                    If PumpPoint <= CorrectedPumpPoint Or CorrectedPumpPoint <= 0 Then
                        PointY = PumpDP
                        PointX2 = PumpPoint
                        CorrectedY2 = PumpPoint

                        Y2 = PumpDP
                        PointY2 = CorrectedPumpDP
                        CorrectedY22 = CorrectedPumpDP
                    Else
                        PointY = Y2
                        PointX2 = CorrectedY2
                        PointY2 = CorrectedY22
                    End If

                    ' Every point goes into the uncorrected series even when that series is not
                    ' returned, because AORPORProc processes it point by point.
                    FORMGraph.GraphSeriesAddPoint(PumpSeriesNotCorrected, PointX2, PointY)
                    Call AORPORProc.ProcessPoints(IndexToUse, PumpSeriesNotCorrected, Show100Percent, False)

                    If ShowCorrectedCurves Then
                        FORMGraph.GraphSeriesAddPoint(PumpSeriesCorrected, PointX2, PointY2)
                    End If
                Next
            End With

            Call AORPORProc.FinalizePoints(IndexToUse, Show100Percent, False)

            ' The negated junction number in the legend tells a full-speed curve apart from the
            ' operating-speed curve of the same pump; corrected series add the suffix Corrected.
            If ShowOriginalCurves Then
                If Show100Percent Then
                    PumpSeriesNotCorrected.LegendText = CStr(-JctObj(IndexToUse).Number)
                Else
                    PumpSeriesNotCorrected.LegendText = CStr(JctObj(IndexToUse).Number)
                End If
                GraphPumpList.Add(PumpSeriesNotCorrected)
            End If
            If ShowCorrectedCurves Then
                If Show100Percent Then
                    PumpSeriesCorrected.LegendText = CStr(-JctObj(IndexToUse).Number) & "Corrected"
                Else
                    PumpSeriesCorrected.LegendText = CStr(JctObj(IndexToUse).Number) & "Corrected"
                End If
                GraphPumpList.Add(PumpSeriesCorrected)
            End If
        End If

        ' Without a pump curve, no series are built and the list comes back empty.
        Return GraphPumpList


    End Function

#End Region

End Class
