' Builds a pump-versus-system curve by holding the chosen pump at a series of fixed flows,
' re-solving the model at each flow, and plotting the pressure or head across the pump as the
' system curve. The pump and every listed control valve are first copied into temporary objects.
' The live objects are then changed: the pump is forced to fixed flow, and each valve is either
' forced full open or set to control. On both the normal path and the cancel or error path, the
' live objects are restored from those copies and the model is solved once more. When station
' features and corrected curves are both on, each solved point also writes grade data into the
' shared PumpStationInfo collection, which yields a station piping loss curve and a corrected
' system curve. Explanation text is appended to CurveExplanationString as points are produced, and
' ErrorFlag tells the caller whether the run was cancelled or failed.
Option Compare Text

#Region "Imports"
Imports DevExpress.XtraCharts
#End Region

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region "Curves Support Functions"


    ''' <summary>
    ''' Returns up to three series: the system curve when ShowOriginalCurves is set, and the
    ''' corrected system curve plus the pump correction loss when ShowCorrectedCurves is set. Series
    ''' are added to the list only after the point loop ends, so a cancel or an error raised during
    ''' the loop returns an empty list with ErrorFlag set to True.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurveOnlySystem(ByVal ShowOriginalCurves As Boolean, ByVal ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean) As List(Of Series)

        Dim xdata, ydata, ydataCorrected As Single
        Dim PointIndex, ValveIndex As Integer
        Dim CurrentFlow, CurrentPressOrHead As Single
        Dim PumpStationSystemCurveStation As Integer
        Dim PipingDeltaP As Single
        Dim InletGrade As Single
        Dim ReportFlow, ReportPressOrHead As Double
        Dim PumpOrControlIndex As Integer
        Dim runmsg As String
        Dim ExplainMsg As String
        Dim YUnits As String
        Dim curvename As String
        Dim series_systemCurve, seriesSystemCorrected, seriesPumpCorrectionName As Series

        Dim StartFlow, EndFlow As Single
        Dim FlowInterval As Single
        Dim DataPointCount As Integer
        Dim PressureOrHead As String
        Dim FlowType, PressureType As Integer
        Dim DensityToUse, ConvFactor As Single
        Dim FlowConvFactor, PressureConvFactor, HeadConvFactor As Single
        Dim PumpSpeedLocal As Single
        Dim ControlValveObjects() As CJctCommon = Nothing
        Dim CurvePointIndex As Integer
        Dim OldOption As Boolean
        Dim OpeningPoint As Single

        Dim CurveSeriesList As New List(Of Series)
        Dim DebugNowWriteCurveExplanationBoolean As Boolean
        ' Filled by GetJctOutputVars and indexed by junction index, so it is read at
        ' PumpOrControlIndex or at a station's inlet and outlet indexes.
        Dim JunctionArray(MaxJctIndex) As Double

        ' The flag is fixed at True, so every explanation branch below runs on each call.
        ' CurveExplanationString is cleared so text from an earlier graph does not carry over.
        DebugNowWriteCurveExplanationBoolean = True
        CurveExplanationString = ""

        'by definition, this array starts with element 1 so the valve number can be used as the array index
        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ' ReDim to Count gives indices 0 through Count, and slot 0 stays unused so that list
            ' item n lives at index n; this is why the restore loops read ValveIndex + 1. With no
            ' valves the array stays Nothing and every valve loop is skipped.
            ReDim ControlValveObjects(chklst_PvSControlValves.AFTList.Count)
        End If

        CurvePointIndex = 0 'backward compatibility for variables still in existing system curve code
        ' Sampled before anything is changed; when it is False, the form's usage type is switched
        ' to the system-curve mode just before the normal return.
        OldOption = PumpCurveExists()


        'figure out which pump junction index
        If cmb_PvSCurveType.SelectedIndex() = 0 Then
            'if single pump curve, then figure out the index via the only item that can be selected
            With lst_PvSSinglePumps
                ' Curve type 0 takes the pump from the single-pump list's selection; any other
                ' type uses the first checked entry of the multiple-pump list. That list must have
                ' at least one checked item, or the read fails before the error handler is armed.
                PumpOrControlIndex = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
            End With
        Else
            'if multiple pump curve then figure out the index via the first item that is checked in the checked list box
            With chklst_PvSMultiplePumps
                PumpOrControlIndex = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.CheckedItems(0).Value))
            End With
        End If

        'figure out which pump station index
        If EnableMisaVoFeatures And ShowCorrectedCurves Then
            ' Assigned, and later used, only when station features and corrected curves are both
            ' on; otherwise it stays 0.
            PumpStationSystemCurveStation = GetPumpStationIndex(PumpOrControlIndex)
        End If

        If DebugNowWriteCurveExplanationBoolean Then
            ExplainMsg = "Pump curve for pump: " & JctObj(PumpOrControlIndex).NumberAndName(True, 1, True)
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
        End If

        ' Make a temp copy of the pump and temp copies of the control valves
        Dim temppump As New CJctCommon
        temppump.InitializeJctType(JunctionTypeEnum.Pump)
        temppump.ThisIsATempObj = True
        ' The copy takes only the junction-specific data. It is the source for restoring the live
        ' pump on both exit paths, because the live pump's type, design flow and units are
        ' overwritten below.
        temppump.CopyMeFrom(JctObj(PumpOrControlIndex), CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
        Dim temppumpconfig As New CPumpConfiguration
        temppumpconfig = temppump.JPump.PumpConfig(temppump.JPump.CurrentConfig)

        'store the control valves in the temp array
        For ValveIndex = 1 To chklst_PvSControlValves.AFTList.Count
            With chklst_PvSControlValves
                'make a copy of the current control valve as we will be changing its setting during graph generation
                PointIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList.Item(ValveIndex - 1).Value)
                ' Each valve is copied the same way, because the live valves' closed type and
                ' special condition are rewritten before the solves.
                ControlValveObjects(ValveIndex) = New CJctCommon
                ControlValveObjects(ValveIndex).InitializeJctType(JunctionTypeEnum.ControlValve)
                ControlValveObjects(ValveIndex).ThisIsATempObj = True
                ControlValveObjects(ValveIndex).CopyMeFrom(JctObj(PointIndex), CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
            End With
        Next

        ' The handler is armed only after the copies exist, so any error from here on reaches
        ' ErrHandler with copies available to restore from.
        On Error GoTo ErrHandler

        PressureOrHead = cmb_PvSXUnits.Text
        YUnits = cmb_PvSYUnits.Text

        ' These SelectedIndex values are matched against formFlowTypeEnum and formPressureTypeEnum
        ' cases, so the combo item order must line up with those enums.
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        ' Constant-property runs convert the system density to lbm/ft3; otherwise the density is
        ' taken at the pump, using the absolute value of its first pipe index.
        If SystemData.VariableProperties = 0 Then
            DensityToUse = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            'if variable properties are enabled then get the fluid density at the pump
            DensityToUse = GetRhoAtJct(PumpOrControlIndex, Math.Abs(JctObj(PumpOrControlIndex).PipeIndex(1)))
        End If


        'keep the pump speed constant for the entire graph process
        PumpSpeedLocal = GetPumpSpeedLocal(PumpOrControlIndex, False)

        'here's where we first create the explanation string
        If DebugNowWriteCurveExplanationBoolean Then
            ExplainMsg = "Curves shown as:"
            ExplainMsg = ExplainMsg & vbCr & vbTab & PressureParameterText(PressureType, 0, 0, False) & " in " & YUnits & " vs."
            ExplainMsg = ExplainMsg & vbCr & vbTab & FlowParameterText(FlowType, 0) & " in " & PressureOrHead
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
        End If
        ' The combo value is the number of plotted points, and one is subtracted to get the number
        ' of intervals. For example, 11 points gives DataPointCount = 10, and the loop below runs
        ' PointIndex 1 to 11.
        DataPointCount = CommonNumbers.CInteger(cmb_PvSDataPoints.Text, False) - 1

        ' ConvFactor turns a head into the internal pressure unit, as its uses show:
        ' HeadConvFactor multiplies by it, and the head-axis PressureConvFactor divides by it.
        ConvFactor = DensityToUse * SystemData.Gravity * 0.0069444438888889

        StartFlow = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
        EndFlow = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)

        FlowInterval = (EndFlow - StartFlow) / DataPointCount

        ' A zero start is replaced by one interval, and the loop then spreads the points over the
        ' shortened range. For example, start 0, end 100 and 10 intervals give FlowInterval 10, so
        ' the points run 10, 19, 28 ... 100.
        If StartFlow = 0 Then
            StartFlow = FlowInterval
        End If

        ' Converts the pump's stored flow and pressure units into the graph's axis units. When the
        ' pump's flow kind (volumetric or mass) differs from the graph's, density bridges the two,
        ' and ConvFactor bridges head and pressure. A pump whose flow units are none gives a flow
        ' of zero.
        With temppump.JPump
            If .FlowUnits = "none" Then
                CurrentFlow = 0!
            Else
                Select Case .FlowType

                    Case GlobalMod.FlowTypeEnum.flowrate
                        'convert the pump's flow units to the units of the graph
                        Select Case FlowType
                            Case formFlowTypeEnum.flowtypeCFS
                                CurrentFlow = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.Text)
                            Case formFlowTypeEnum.flowtypelbm_s
                                CurrentFlow = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.Text) / DensityToUse)
                        End Select
                    Case pflowTypeEnum.fmassflowrate
                        'convert the pump's mass flow units to the units of the graph
                        Select Case FlowType
                            Case formFlowTypeEnum.flowtypeCFS
                                CurrentFlow = Convert_from_lbm_s(.FlowUnits) * (Convert_To_CFS(cmb_PvSXUnits.Text) * DensityToUse)
                            Case formFlowTypeEnum.flowtypelbm_s
                                CurrentFlow = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select
            End If

            Select Case .PressureType
                Case GlobalMod.PressureTypeEnum.PressurePSI
                    Select Case PressureType
                        Case formPressureTypeEnum.pressuretypeFeet
                            CurrentPressOrHead = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case formPressureTypeEnum.pressuretypePSI
                            CurrentPressOrHead = Convert_To_Feet(.PressureUnits) * ConvFactor * ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
                    End Select
                Case GlobalMod.PressureTypeEnum.PressureHydraulicHead
                    Select Case PressureType
                        Case formPressureTypeEnum.pressuretypeFeet
                            CurrentPressOrHead = ConvertPressure(1, .PressureUnits, "", -1) / ConvFactor * Convert_From_Feet(cmb_PvSYUnits.Text)
                        Case formPressureTypeEnum.pressuretypePSI
                            CurrentPressOrHead = ConvertPressure(1, .PressureUnits, cmb_PvSYUnits.Text, -1)
                    End Select
            End Select
        End With

        'conversion factors from internal units to the units of the graph
        Select Case FlowType
            Case formFlowTypeEnum.flowtypeCFS
                ' The flow factor scales station flow points written to PumpStationPipingdP.
                ' HeadConvFactor converts the grade difference that forms the corrected curve.
                FlowConvFactor = Convert_To_CFS(cmb_PvSXUnits.Text) * DensityToUse
            Case formFlowTypeEnum.flowtypelbm_s
                FlowConvFactor = Convert_To_lbm_s(cmb_PvSXUnits.Text)
        End Select
        Select Case PressureType
            ' On a head axis, pressures are divided by ConvFactor to become head before unit
            ' conversion; on a pressure axis, heads are multiplied by it instead.
            Case formPressureTypeEnum.pressuretypeFeet
                PressureConvFactor = Convert_From_Feet(cmb_PvSYUnits.Text) / ConvFactor
                HeadConvFactor = Convert_From_Feet(cmb_PvSYUnits.Text)
            Case formPressureTypeEnum.pressuretypePSI
                PressureConvFactor = ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
                HeadConvFactor = ConvertPressure(1, "", cmb_PvSYUnits.Text, -1) * ConvFactor
        End Select

        'write the pump operating point into the explanation
        If DebugNowWriteCurveExplanationBoolean Then

            ExplainMsg = "Pump operating point:"
            Select Case FlowType
                Case formFlowTypeEnum.flowtypeCFS
                    Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.CFlow, PressureOrHead, 0, True, -1, False, 3)
                Case formFlowTypeEnum.flowtypelbm_s
                    Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.Mflow, PressureOrHead, 0, True, -1, False, 3)
            End Select
            ' Reads the pump's entry from the array just filled, in the x-axis unit text held in
            ' PressureOrHead.
            ReportFlow = JunctionArray(PumpOrControlIndex)
            ExplainMsg = ExplainMsg & vbTab & CommonNumbers.FormattedNumber(ReportFlow, ReportFlow, ReportFlow, -1) & " " & PressureOrHead

            Select Case PressureType
                Case formPressureTypeEnum.pressuretypePSI
                    Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.PPressure, YUnits, 0, True, -1, False, 3)
                Case formPressureTypeEnum.pressuretypeFeet
                    Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.JHead, YUnits, 0, True, -1, False, 3)
            End Select
            ' The pump's pressure or head entry is negated, and the same sign flip is applied to
            ' every plotted point, so the report and the curve agree.
            ReportPressOrHead = -JunctionArray(PumpOrControlIndex)
            ExplainMsg = ExplainMsg & vbTab & CommonNumbers.FormattedNumber(ReportPressOrHead, ReportPressOrHead, ReportPressOrHead, -1) & " " & YUnits
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
            CurveExplanationString = CurveExplanationString & vbCr

        End If

        'set the pump to fixed flow
        With JctObj(PumpOrControlIndex).JPump
            ' Edits the live pump, not the copy. The graph's flow kind picks fixed volumetric or
            ' fixed mass flow, so each solve holds that point's flow and yields the rise the
            ' system needs at it.
            Select Case cmb_PVSFlowType.SelectedIndex
                Case formFlowTypeEnum.flowtypeCFS
                    .PumpType = PumpType.FixedFlow
                Case formFlowTypeEnum.flowtypelbm_s
                    .PumpType = PumpType.FixedMassFlow
            End Select
            'this sets up the display units for "fixed flow"
            .DesignFlowHeadUnits = PressureOrHead
        End With

        If DebugNowWriteCurveExplanationBoolean Then
            CurveExplanationString = CurveExplanationString & vbCr
            ExplainMsg = "PLOTTING SYSTEM CURVE"
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
            CurveExplanationString = CurveExplanationString & vbCr
            ExplainMsg = "Note that the pump is set to Fixed Flow at the flow rate reported below."
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
            ExplainMsg = "The resulting Head Rise across the pump at the Fixed Flow is also reported below."
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
            ExplainMsg = "The Head Rise across the pump equals the system curve Head Loss at that flowrate."
            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
            CurveExplanationString = CurveExplanationString & vbCr
        End If


        ' Now change the control valve settings: checked valves are fully open, the others control
        For ValveIndex = 0 To chklst_PvSControlValves.AFTList.Count - 1
            With chklst_PvSControlValves
                PointIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList.Item(ValveIndex).Value)
                ' The closed type and special condition written in both branches are what the
                ' restore loops undo from the copies. This loop indexes the list from 0, while the
                ' copy array is 1-based.
                If .GetItemChecked(ValveIndex) Then
                    With JctObj(PointIndex)
                        .JControlValve.ClosedType = ControlClosedType.ControlValveFullOpen
                        .SpecialCondition = PipeCalcDes.NONODEMODE
                    End With
                    If DebugNowWriteCurveExplanationBoolean Then
                        ExplainMsg = "Control valve " & JctObj(PointIndex).NumberAndName(True, 1, True)
                        ExplainMsg = ExplainMsg & " treated as not controlling and in Full Open state."
                        CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                    End If
                Else
                    With JctObj(PointIndex)
                        .JControlValve.ClosedType = ControlClosedType.ControlValveNeverFail
                        .SpecialCondition = PipeCalcDes.DESMODE
                    End With
                    If DebugNowWriteCurveExplanationBoolean Then
                        ExplainMsg = "Control valve " & JctObj(PointIndex).NumberAndName(True, 1, True)
                        ExplainMsg = ExplainMsg & " treated as controlling and in Never Fail state (will add pressure if necessary)."
                        CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                    End If
                End If
            End With
        Next

        runmsg = "Please wait. Generating pump curve vs. system curve. " & vbCr

        'display to graph cancel form
        Graph.FormGraphCancel.DisplayStatus(runmsg, True)

        'create the series objects that we'll use to draw the system curves
        series_systemCurve = FORMGraph.GraphSeriesSwiftNew()
        seriesSystemCorrected = FORMGraph.GraphSeriesSwiftNew()
        seriesPumpCorrectionName = FORMGraph.GraphSeriesSwiftNew()

        If EnableMisaVoFeatures And ShowCorrectedCurves Then

            'for starters, clear out any preexisting pump station piping data
            For Each Station As PumpStationClass In PumpStationInfo
                With Station
                    ' Every station is reset, not only the one being graphed. Arrays are sized for
                    ' DataPointCount + 1 points and filled from index 1, leaving index 0 unused.
                    ' The piping data set is recreated and seeded with a point at zero flow and
                    ' zero loss.
                    .NumFlowPoints = DataPointCount + 1
                    ReDim .FlowPoint(.NumFlowPoints)
                    ReDim .PipingdH(.NumFlowPoints)
                    ReDim .dEGL(.NumFlowPoints)
                    ReDim .PumpdH(.NumFlowPoints)
                    ReDim .SystemdH(.NumFlowPoints)
                    .PumpStationPipingdP = New CRawDataSet

                    .PumpStationPipingdP.AddXYData(0, 0, DelimiterTypeEnum.XValDelimiter, 0, False)
                End With
            Next

        End If


        ' Loop on points
        For PointIndex = 1 To DataPointCount + 1

            ' Set point
            CurrentFlow = (PointIndex - 1) / DataPointCount * (EndFlow - StartFlow) + StartFlow
            ' The design value is per pump, so the total flow is split evenly across parallel
            ' pumps. For example, 300 with 3 parallel pumps sets 100, and the reports multiply
            ' back to 300.
            JctObj(PumpOrControlIndex).JPump.DesignFlowHead = CurrentFlow / JctObj(PumpOrControlIndex).JPump.NumberParallelPumps
            curvename = " Pump vs. System Curve, Plot Point # = " & ToSTR(PointIndex) & ", Flow = " & ToSTR(CurrentFlow) & " " & cmb_PvSXUnits.Text

            Graph.FormGraphCancel.DisplayStatus(runmsg & " Point " & ToSTR(PointIndex) & " of " & ToSTR(DataPointCount + 1) & ", Flow = " & ToSTR(CurrentFlow) & " " & cmb_PvSXUnits.Text, True)

            'see if user wants to quit
            System.Windows.Forms.Application.DoEvents()
            If Graph.FormGraphCancel.DisplayStatusCancel Then
                ErrorFlag = True
                GoTo CancelGraph
            End If

            'run the solver
            RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, curvename)

            ' A solver failure ends the loop but falls through to the normal path, so points
            ' already solved are still plotted and returned.
            If ErrorFlag Then
                Exit For
            End If

            If Not ErrorFlag Then
                'get the pressure or head rise across the pump
                Select Case PressureType
                    Case formPressureTypeEnum.pressuretypePSI
                        Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.PPressure, YUnits, PumpOrControlIndex, True, -1, False, 3)
                    Case formPressureTypeEnum.pressuretypeFeet
                        Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.JHead, YUnits, PumpOrControlIndex, True, -1, False, 3)
                End Select
                ' OpeningPoint holds the pump's negated pressure or head at this flow, already in
                ' YUnits, and becomes the system curve's y value.
                OpeningPoint = -JunctionArray(PumpOrControlIndex)

                If DebugNowWriteCurveExplanationBoolean Then
                    ReportFlow = JctObj(PumpOrControlIndex).JPump.DesignFlowHead * JctObj(PumpOrControlIndex).JPump.NumberParallelPumps
                    ReportPressOrHead = OpeningPoint
                    ExplainMsg = "Graphed Data Point #" & PointIndex & ": Flow = " & CommonNumbers.FormattedNumber(ReportFlow, ReportFlow, ReportFlow, -1) & " " & PressureOrHead
                    ExplainMsg = ExplainMsg & ", Pressure/Head = " & CommonNumbers.FormattedNumber(ReportPressOrHead, ReportPressOrHead, ReportPressOrHead, -1) & " " & YUnits
                    CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                End If

                If (EnableMisaVoFeatures And ShowCorrectedCurves) Then
                    ' Re-reads head with no unit text and with the unit flag off; the station
                    ' values below come from this read and are labelled as feet in the
                    ' explanation.
                    Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.JHead, "", 0, False, -1, False, 3)

                    With PumpStationInfo.Item(PumpStationSystemCurveStation)
                        .FlowPoint(PointIndex) = JctObj(PumpOrControlIndex).JPump.DesignFlowHead * JctObj(PumpOrControlIndex).JPump.NumberParallelPumps
                        ' Records the total flow and the negated pump head for this point in the
                        ' selected station's arrays, at PointIndex.
                        .SystemdH(PointIndex) = -JunctionArray(PumpOrControlIndex)

                        'get the grades at the pump station inlet and outlet
                        Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.HGLGrade, "", .InletJctIndex, False, -1, False, 3)
                        InletGrade = JunctionArray(.InletJctIndex)
                        Call GetJctOutputVars(JunctionArray, VarOfInterestEnum.EGLGrade, "", .OutletJctIndex, False, -1, False, 3)
                        ' dEGL is outlet EGL minus inlet HGL, and the station piping loss is the
                        ' part of the pump head that difference does not cover. For example, pump
                        ' head 120, outlet EGL 250 and inlet HGL 140 give dEGL 110 and PipingdH
                        ' 10. PipingDeltaP is dEGL converted by HeadConvFactor.
                        .dEGL(PointIndex) = JunctionArray(.OutletJctIndex) - InletGrade

                        'the pump station piping head loss is the difference between the system head and the grade difference
                        .PipingdH(PointIndex) = .SystemdH(PointIndex) - .dEGL(PointIndex)
                        'converted to the units of the graph
                        PipingDeltaP = .dEGL(PointIndex) * HeadConvFactor

                        FORMGraph.GraphSeriesAddPoint(seriesPumpCorrectionName, .FlowPoint(PointIndex), .PipingdH(PointIndex))
                        ' The correction series plots flow against PipingdH directly, while the
                        ' stored data set scales the flow by FlowConvFactor and keeps PipingdH
                        ' unscaled.
                        .PumpStationPipingdP.AddXYData(.FlowPoint(PointIndex) * FlowConvFactor, .PipingdH(PointIndex), DelimiterTypeEnum.XValDelimiter, 0, False)
                        'report it now into the explanation if enabled
                        If DebugNowWriteCurveExplanationBoolean Then
                            ExplainMsg = "  Pump piping dH = " & CommonNumbers.FormattedNumber(.PipingdH(PointIndex), .PipingdH(PointIndex), .PipingdH(PointIndex), -1) & " feet"
                            ExplainMsg = ExplainMsg & ", System piping dH = " & CommonNumbers.FormattedNumber(.dEGL(PointIndex), .dEGL(PointIndex), .dEGL(PointIndex), -1) & " feet"
                            CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                            If ShowCorrectedCurves Then
                                ExplainMsg = "  Corrected Data Point #" & CInt(PointIndex) & " System Pressure/Head = " & CommonNumbers.FormattedNumber(PipingDeltaP, PipingDeltaP, PipingDeltaP, -1) & " " & YUnits
                                CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                                ExplainMsg = "  (Pump correction Pressure/Head = " & CommonNumbers.FormattedNumber(.PipingdH(PointIndex), .PipingdH(PointIndex), .PipingdH(PointIndex), -1) & " " & YUnits
                                ExplainMsg = ExplainMsg & " at flow = " & CommonNumbers.FormattedNumber(.FlowPoint(PointIndex), .FlowPoint(PointIndex), .FlowPoint(PointIndex), -1) & " " & PressureOrHead & ")"
                                CurveExplanationString = CurveExplanationString & vbCr & ExplainMsg
                            End If
                        End If
                    End With
                End If
                If DebugNowWriteCurveExplanationBoolean Then
                    CurveExplanationString = CurveExplanationString & vbCr
                End If

                'put the point into the series
                With FORMGraph

                    If ShowOriginalCurves Then
                        ydata = OpeningPoint
                        xdata = CurrentFlow
                        FORMGraph.GraphSeriesAddPoint(series_systemCurve, xdata, ydata)
                    End If

                    If ShowCorrectedCurves Then
                        ' The corrected curve plots PipingDeltaP from the station branch, which is
                        ' the grade difference without the station piping loss, at the same x as
                        ' the system curve.
                        ydataCorrected = PipingDeltaP
                        xdata = CurrentFlow
                        FORMGraph.GraphSeriesAddPoint(seriesSystemCorrected, xdata, ydataCorrected)
                    End If

                End With

            End If
        Next

        'assign the series object variables to the series collection so the collection can be returned
        If ShowOriginalCurves Then
            ' Only series for the requested curve kinds are added, in the order system, corrected,
            ' correction loss.
            series_systemCurve.LegendText = "SYSTEM"
            CurveSeriesList.Add(series_systemCurve)

        End If
        If ShowCorrectedCurves Then
            seriesSystemCorrected.LegendText = "SYSTEMCorrected"
            CurveSeriesList.Add(seriesSystemCorrected)
            seriesPumpCorrectionName.LegendText = "PumpCorrectionLoss"
            CurveSeriesList.Add(seriesPumpCorrectionName)
        End If

        ' On the normal path, the live pump and valves are copied back from the temporary objects,
        ' which are then released. The model is solved once more with the original settings before
        ' output is unarchived and resorted.
        Graph.FormGraphCancel.DisplayStatus("", True)

        'restore the original pump and control valves
        JctObj(PumpOrControlIndex).CopyMeFrom(temppump, CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
        temppump = Nothing
        temppumpconfig = Nothing

        With chklst_PvSControlValves
            For ValveIndex = 0 To .AFTList.Count - 1
                PointIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList.Item(ValveIndex).Value) 'original valve index
                JctObj(PointIndex).CopyMeFrom(ControlValveObjects(ValveIndex + 1), CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
                ControlValveObjects(ValveIndex + 1) = Nothing 'free resources
            Next
        End With

        curvename = ""

        'blindly restore the original configuration
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, curvename)

        ' Runs after the restoring solve, in the same order as on the cancel path.
        ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()


        ' Skipped on the cancel path, so a cancelled or failed graph leaves the form's usage type
        ' unchanged.
        If OldOption = False Then
            mFormUsageType = formusageEnum.formusageGraphSystemCurve
        End If
        Return CurveSeriesList

' Reached by a cancel or through ErrHandler. It repeats the normal path's restore steps and
' returns the list as it stands.
CancelGraph:
        ' Turns off error trapping, so an error during the restore goes to the caller instead of
        ' looping back through ErrHandler.
        On Error GoTo 0
        runmsg = "Please wait for data to be reset."
        Graph.FormGraphCancel.DisplayStatus("", True)

        'set the actual pump back to the original
        JctObj(PumpOrControlIndex).CopyMeFrom(temppump, CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
        temppump = Nothing
        temppumpconfig = Nothing

        With chklst_PvSControlValves
            For ValveIndex = 0 To .AFTList.Count - 1
                PointIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList.Item(ValveIndex).Value) 'original valve index
                JctObj(PointIndex).CopyMeFrom(ControlValveObjects(ValveIndex + 1), CopyObjectEnum.COPY_OBJECT_SPECIFIC_ONLY)
                ControlValveObjects(ValveIndex + 1) = Nothing 'free resources
            Next
        End With

        curvename = ""

        'blindly restore the original configuration
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, curvename)

        ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()

        Return CurveSeriesList

' Any trapped error sets ErrorFlag and shows its message. Resume then clears the error and
' continues at CancelGraph, so the model is still put back.
ErrHandler:
        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
        Resume CancelGraph


    End Function


#End Region

End Class
