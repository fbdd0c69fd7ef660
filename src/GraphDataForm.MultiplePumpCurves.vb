Option Compare Text

Imports System.Math
Imports DevExpress.XtraCharts

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form
#Region "Variables that are preserved after the form is closed and shared by all instances of the form."
#End Region '--------------------------------------------------------------------------

#Region "User-Settable Options Variables - set as defaults from the options file upon startup"
#End Region '--------------------------------------------------------------------------

#Region "Variables shared among subs in the form. Only used when the form is turned visible=true"
    '---------------------------------------------------------------------------------------------
    '(such as number of pumps in any given parallel composite pump curve.
    'constant speed pumps. The dimensions of the pump curve are % flow and pressure.
    'curve data
#End Region '--------------------------------------------------------------------------

#Region "Declare Constants"
#End Region '-----------------------------------------------------------------------

#Region "Dialog CodeBase.Form-level Object, Variable, and Constant Declarations"
    'This Code defines variables, Dialog CodeBase.Form Objects and constants for the specific dialog form.
    '-------------------------------------------------------------------------------
    'Dialog forms global variables and constants

    '------------------------------------------

#End Region

#Region "Draw Multiple pump system head curve with only pump computations and return to a list of series"
    ''' <summary>
    ''' Builds the composite pump curve series (original, corrected or both) for the checked pumps
    ''' and returns them. It also appends a description of the curve to CurveExplanationString and
    ''' never clears that string. ErrorFlag is only ever set to True here, so the caller should pass
    ''' it in as False. When no pump is checked the function returns Nothing. When a composite curve
    ''' build fails it returns whatever series were already added.
    ''' </summary>
    Public Function DrawMultiplePumpSystemCurveOnlyPumpComp(ByVal ShowOriginalCurves As Boolean, ByVal ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean, Optional ByVal Show100Percent As Boolean = False) As List(Of Series)
        'This routine is largely a copy of drawMultiplePumpSystemCurveOnly.
        'Local Variables
        Dim NumberOfPumpsInCompositeCurve As Integer
        Dim Q() As Single
        Dim H() As Single  'Head
        Dim Hc() As Single, Hcorrected() As Single, QPumpStationIndex() As Integer
        Dim Qc() As Single
        Dim HSystem() As Single
        Dim GraphQNumber As Integer 'Integer used with counters to select the quantity to graph
        Dim CountOfPointsGraphed As Integer
        Dim ValueCount As Integer
        Dim XGraphUnits As String   'Local flow rate units (as opposed to the global system units)
        Dim YGraphUnits As String   'Local head units (as opposed to the global system units)
        Dim XGraphType As Integer
        Dim YGraphType As Integer
        Dim DataSized As Integer  'Used to dimension the vectors holding graph data
        Dim ThisSpeed() As Single
        Dim Density As Single
        Dim SpeedFactorRatio() As Single
        Dim LocalFlowSplit() As Single 'Local variable for flow split when combining pumps
        Dim i As Integer
        Dim TempValueRaw As Single  'temporary internal units variable name
        Dim TempHRaw As Single
        Dim TempQGraph As Single
        Dim TempPCorrection As Double
        Dim QBothPumpCorrected As Single
        Dim JctNum As Integer 'junction number
        Dim JunctionNumbers() As Integer
        Dim AverageFlow As Double
        Dim GenerationMethodIsEnhanced As Boolean
        Dim GenerateCompositePumpCurve As Boolean
        Dim PumpsAreParallelInteger As Integer
        Dim XLow As Single
        Dim XStep As Single
        Dim XHigh As Single
        Dim XGraph As Single
        Dim HNew As Single
        Dim HNewPoint As Double
        Dim PointQ As Double
        Dim QGraph As Single
        Dim QNewPoint As Single
        Dim Caption As String
        Dim PumpIsDissimilar As Boolean
        Dim IdenticalPumpCurves As Boolean
        Dim PumpCurvesAreIdentical As Boolean
        Dim TempPAllPumps As Single  'This is a running tally of the heads of the various pumps

        'Series used for the composite curves
        Dim PointSeriesData As Series
        Dim CPointSeriesData As Series
        Dim PointModifiedSeriesData As Series

        'List of series
        Dim SeriesList As New List(Of Series)
        Dim TempPumpOperatingPoint() As Double = New Double(MaxJctIndex) {} ' this temporarily holds the junction output values for the operating point

        'Create a string that holds additional notes that will go to the explanation box.

        'Add the number of pumps to the graph explanation string
        NumberOfPumpsInCompositeCurve = chklst_PvSMultiplePumps.CheckedItems.Count 'This is the number of pumps checked
        ' Exit Function returns Nothing, not an empty list, and leaves ErrorFlag untouched.
        If NumberOfPumpsInCompositeCurve = 0 Then Exit Function

        'Redimension the arrays in order to have the proper number of pumps
        ReDim Q(NumberOfPumpsInCompositeCurve), H(NumberOfPumpsInCompositeCurve), JunctionNumbers(NumberOfPumpsInCompositeCurve), SpeedFactorRatio(NumberOfPumpsInCompositeCurve), Qc(NumberOfPumpsInCompositeCurve), Hc(NumberOfPumpsInCompositeCurve), HSystem(NumberOfPumpsInCompositeCurve)
        ' With the line above, every per-pump array is sized N+1 and filled from index 1.
        ReDim ThisSpeed(NumberOfPumpsInCompositeCurve), Hcorrected(NumberOfPumpsInCompositeCurve), LocalFlowSplit(NumberOfPumpsInCompositeCurve), QPumpStationIndex(NumberOfPumpsInCompositeCurve)

        ' This is always True in this function, so every explanation block below runs.
        IdenticalPumpCurves = True  'Assume that the pump curves are identical (to suppress debug messsages)

        'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXxXXXXXXXX
        'Determine which method is used to determine the flow split between pumps
        '(proportional to rated flows or equal)
        'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXxXXXXXXXX
        Dim DebugString As String = "" 'This string holds the parameter description in curve explanation

        If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            GenerationMethodIsEnhanced = False
            GenerateCompositePumpCurve = True
        Else
            GenerationMethodIsEnhanced = True
            GenerateCompositePumpCurve = False
        End If
        If IdenticalPumpCurves Then
            DebugString = "Number of Pumps in Composite Curve = " & CStr(NumberOfPumpsInCompositeCurve)
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
            DebugString = "" 'Reset string after logging it.
        End If

        If cmb_PvSCurveType.SelectedIndex = 1 Then
            ' parallel pumps
            PumpsAreParallelInteger = 1
            If IdenticalPumpCurves Then
                DebugString = "Parallel"
            End If
        Else
            ' series pumps
            PumpsAreParallelInteger = 0
            If IdenticalPumpCurves Then
                DebugString = "Series"
            End If
        End If
        If IdenticalPumpCurves Then
            DebugString = "Pump Relationship: " & DebugString
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
            DebugString = ""
        End If
        'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
        'Cycle through the End Points and select the pumps requested
        'This section of code is used to identify which pumps are included in the composite curve
        '    (the list is repeated later in the routine)
        'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
        GraphQNumber = 0 'Initialize Pump Counter
        ' Here the counter is the 1-based pump slot matching the arrays. It ends at N+1.
        CountOfPointsGraphed = 1 'Initialize Pump Counter
        With chklst_PvSMultiplePumps
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) = True Then
                    ' Every array follows the checked order of the list. The operating point text
                    ' below walks the list again, and its JctNum must stay in step with this slot.
                    JunctionNumbers(CountOfPointsGraphed) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(i).Value))
                    If EnableBrownGarnerelFeatures And ShowCorrectedCurves = True Then
                        ' Station indices are filled only under the same condition that later
                        ' indexes PumpStationInfo with them; otherwise they stay 0.
                        QPumpStationIndex(CountOfPointsGraphed) = GetPumpStationIndex(JunctionNumbers(CountOfPointsGraphed))
                    End If
                    If IdenticalPumpCurves Then
                        ' DebugString was cleared after the relationship line, so this header is
                        ' written once, before the first pump. The following assignment keeps
                        ' DebugString non-empty for the remaining pumps.
                        If Len(DebugString) = 0 Then
                            DebugString = "Pumps included in curve:"
                            CurveExplanationString = CurveExplanationString & vbCr & DebugString
                        End If
                        DebugString = vbTab & JctObj(JunctionNumbers(CountOfPointsGraphed)).NumberAndName(True, 1, True)
                        CurveExplanationString = CurveExplanationString & vbCr & DebugString
                    End If
                    CountOfPointsGraphed = CountOfPointsGraphed + 1
                End If
            Next i
        End With
        If IdenticalPumpCurves Then
            DebugString = ""
        End If

        Dim SystemFlowSum As Double = 0.0# 'Reset variable used to sum all the inlet pipe system flows.

        For i = 1 To NumberOfPumpsInCompositeCurve
            If CompData.SystemData.VariableProperties = 0 Then
                'Constant system properties
                Density = CompData.SystemData.Density * Convert_To_lbm_ft3(CompData.SystemData.DensityUnits)
            Else
                'Variable System Properties
                Density = GetRhoAtJct(JunctionNumbers(i), Abs(JctObj(JunctionNumbers(i)).PipeIndex(1)))
            End If
            ' Per-pump factor that turns head into pressure (multiply) and pressure into head
            ' (divide) in the unit conversions below. It depends on that pump's density, so with
            ' variable properties each pump can get a different factor.
            SpeedFactorRatio(i) = Density * CompData.SystemData.Gravity * 0.0069444438888889
            ThisSpeed(i) = GetPumpSpeedLocal(JunctionNumbers(i), False)
            ' Forces speed 1.0 so the composite shows the full-speed curve instead of the speed
            ' from GetPumpSpeedLocal.
            If Show100Percent = True Then ThisSpeed(i) = 1.0F

            ' Sum the flow rates of the pumps
            SystemFlowSum = SystemFlowSum + PipeObj(Abs(JctObj(JunctionNumbers(i)).PipeIndex(1))).OutputFlowPipe
        Next i
        If IdenticalPumpCurves Then
            DebugString = "Generation Method Flow Split: "
            If GenerationMethodIsEnhanced = True Then
                DebugString = DebugString & "Enhanced (Proportional to Operating Point Flows)"
            Else
                DebugString = DebugString & "Traditional (Equal)"
            End If
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
        End If

        AverageFlow = SystemFlowSum / NumberOfPumpsInCompositeCurve ' Compute the average flow rate

        For CountOfPointsGraphed = 1 To NumberOfPumpsInCompositeCurve
            ' The enhanced split applies only to parallel pumps: each share is the pump's first
            ' pipe flow over the total, so flows of 30 and 10 give 0.75 and 0.25. Series pumps,
            ' and the traditional method, always get 1/N. The shares sum to 1. The division is
            ' done in Double, so a zero total flow gives NaN or infinity rather than an error.
            If GenerationMethodIsEnhanced = True And PumpsAreParallelInteger = 1 Then
                'This section calculates the enhanced relative flow split

                LocalFlowSplit(CountOfPointsGraphed) = PipeObj(Abs(JctObj(JunctionNumbers(CountOfPointsGraphed)).PipeIndex(1))).OutputFlowPipe / SystemFlowSum
                'Remember that the first pipe is from 1 to 2 so the flow is positive if it goes from 1 to 2
            Else
                'traditional

                LocalFlowSplit(CountOfPointsGraphed) = 1 / NumberOfPumpsInCompositeCurve
            End If
        Next CountOfPointsGraphed

        PumpIsDissimilar = PumpCurveExists()
        'Check for identical pump curves
        PumpCurvesAreIdentical = CheckPumpCurvesIdentical() 'True = All pump curves in parallel are identical

        XGraphUnits = cmb_PvSXUnits.Text 'Assign Flow Graph Units to Local Variable
        YGraphUnits = cmb_PvSYUnits.Text 'Assign Head Graph Units to Local Variable
        ' Only indices 0 (volume, head) and 1 (mass, pressure) are handled below. Any other index
        ' leaves Q, Qc, H and Hc at 0 for that pump.
        XGraphType = cmb_PVSFlowType.SelectedIndex 'Local Variable for Flow Graph Type
        YGraphType = cmb_PvSPressureType.SelectedIndex 'Local Variable for Head Graph Type
        ' The point count must be 2 or more so that DataSized is at least 1. It divides the flow
        ' range here and in every XGraph formula below.
        DataSized = CInteger(cmb_PvSDataPoints.Text, False) - 1 'Get the number of data points on the graph and subtract
        'one to get the number of segments between data points

        If IdenticalPumpCurves Then
            DebugString = "Curves shown as:"
            DebugString = DebugString & vbCr & vbTab & _
                          PressureParameterText(YGraphType, 0, 0, False) & " in " & YGraphUnits & " vs."
            DebugString = DebugString & vbCr & vbTab & FlowParameterText(XGraphType, 0) & " in " & XGraphUnits
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
        End If
        ' Now get the High and Low scales for the X axis. They are different for combined pumps
        'since each pump has lower head and the same flow.

        Select Case PumpsAreParallelInteger
            ' Each parallel pump carries part of the flow, so the entered total range is divided
            ' by N to give a per-pump axis, and XGraph is scaled back to total flow before
            ' plotting. Series pumps use the range as entered. Example: 0 to 1000 with two
            ' parallel pumps gives 0 to 500 per pump.
            Case 1
                XLow = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False) / NumberOfPumpsInCompositeCurve
                XHigh = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False) / NumberOfPumpsInCompositeCurve
            Case 0
                XLow = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
                XHigh = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)
        End Select
        XStep = (XHigh - XLow) / DataSized 'The number of steps is one less than the number of points
        ' Worked example: 0 to 500 per pump with 11 points gives DataSized 10 and XStep 50. XLow
        ' then becomes 50, and because the loops spread points from XLow to XHigh, the first point
        ' sits at 50 and the spacing becomes 45.
        If XLow = 0.0# Then
            XLow = XStep 'By adjusting the low value, zero returns are avoided.
        End If

        'First get the pump parameters at the pump operating points

        For CountOfPointsGraphed = 1 To NumberOfPumpsInCompositeCurve
            'Operating point pump flow and pressure read from junctions and pipe data
            With JctObj(JunctionNumbers(CountOfPointsGraphed)).JPump
                'Translate pump data flow rate
                Select Case .FlowType
                    Case Graph.FlowTypeEnum.CPMFlow
                        Select Case XGraphType
                            Case 0 'volume
                                Q(CountOfPointsGraphed) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.Text) 'convert from pump XXX to Q XXX
                            Case 1 'mass
                                Q(CountOfPointsGraphed) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.Text) / Density) 'convert from pump units to graph units
                        End Select
                    Case Graph.FlowTypeEnum.MassFlow
                        Select Case XGraphType
                            Case 0 'Volume
                                Q(CountOfPointsGraphed) = Convert_from_lbm_s(.FlowUnits) * (Convert_To_CFS(cmb_PvSXUnits.Text) * Density) 'convert from pump xxx to Q lbmps
                            Case 1 'Mass
                                Q(CountOfPointsGraphed) = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select

                ' Qc turns a graph-axis flow into mass flow; on a volume axis the unit goes
                ' through Convert_To_CFS and is multiplied by density. PumpDP and the pump station
                ' piping loss table are both called with flow × Qc, and the explanation labels
                ' that product lbm/s.
                Select Case XGraphType
                    Case 0 'volume
                        Qc(CountOfPointsGraphed) = Convert_To_CFS(cmb_PvSXUnits.Text) * (SpeedFactorRatio(CountOfPointsGraphed) / (CompData.SystemData.Gravity * 0.0069444438888889))
                    Case 1 'mass
                        Qc(CountOfPointsGraphed) = Convert_To_lbm_s(cmb_PvSXUnits.Text)
                End Select


                'Translate pump data pressure rate
                Select Case .PressureType
                    Case Graph.PressureTypeEnum.Head
                        Select Case YGraphType
                            Case 0 'Head -ft
                                H(CountOfPointsGraphed) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text) 'convert pump xxx to Q xxx
                            Case 1 'Pressure psig
                                H(CountOfPointsGraphed) = Convert_To_Feet(.PressureUnits) * SpeedFactorRatio(CountOfPointsGraphed) * ConvertPressure(1.0F, "", cmb_PvSYUnits.Text, -1.0F) ' convert pump units to graph units
                        End Select
                    Case Graph.PressureTypeEnum.Pressure
                        Select Case YGraphType
                            Case 0 'Head -ft
                                H(CountOfPointsGraphed) = ConvertPressure(1.0F, .PressureUnits, "", -1.0F) / SpeedFactorRatio(CountOfPointsGraphed) * Convert_From_Feet(cmb_PvSYUnits.Text)
                            Case 1 'Pressure psig
                                H(CountOfPointsGraphed) = ConvertPressure(1.0F, .PressureUnits, cmb_PvSYUnits.Text, -1.0F)
                        End Select
                End Select
                ' Hc turns a PumpDP result or a piping loss into graph units, dividing by
                ' SpeedFactorRatio on a head axis. The explanation labels the raw loss psid.
                Select Case YGraphType
                    Case 0 'Head ft
                        Hc(CountOfPointsGraphed) = Convert_From_Feet(cmb_PvSYUnits.Text) / SpeedFactorRatio(CountOfPointsGraphed)
                        HSystem(CountOfPointsGraphed) = Convert_From_Feet(cmb_PvSYUnits.Text)
                    Case 1 'Pressure psig
                        Hc(CountOfPointsGraphed) = ConvertPressure(1.0F, "", cmb_PvSYUnits.Text, -1.0F)
                        HSystem(CountOfPointsGraphed) = ConvertPressure(1.0F, "", cmb_PvSYUnits.Text, -1.0F) * SpeedFactorRatio(CountOfPointsGraphed)
                End Select
            End With
        Next CountOfPointsGraphed

        If IdenticalPumpCurves Then
            DebugString = "Operating point for each pump:"
            JctNum = 0
            'Post the prior results of the pump flow, pressure, and percent of flow in the curve explanation.
            With chklst_PvSMultiplePumps
                For i = 0 To .Items.Count - 1
                    If .GetItemChecked(i) Then
                        JctNum = JctNum + 1
                        If IdenticalPumpCurves Then
                            DebugString = DebugString & vbCr
                            DebugString = DebugString & vbTab & JctObj(JunctionNumbers(JctNum)).NumberAndName(True, 1, True)
                            'Make a string holding the individual pump values
                            Dim tempFlow As Double
                            Dim tempPressure As Double
                            Select Case XGraphType
                                Case 0 'Xgraph volume type
                                    ' The output array is filled for all junctions and indexed by
                                    ' junction index, which is why it is sized MaxJctIndex + 1.
                                    Call GetJctOutputVars(TempPumpOperatingPoint, 30, XGraphUnits, 0, True, -1, False, 3)
                                Case 1 'Xgraph=mass type
                                    Call GetJctOutputVars(TempPumpOperatingPoint, 29, XGraphUnits, 0, True, -1, False, 3)
                            End Select

                            'add full operating point flow text
                            tempFlow = TempPumpOperatingPoint(JunctionNumbers(JctNum))
                            DebugString = DebugString & vbTab & FormattedNumber(tempFlow, tempFlow, tempFlow, -1) & " " & XGraphUnits

                            'add full operating point pressure text
                            Select Case YGraphType 'pressure
                                Case 1 ' pressure
                                    Call GetJctOutputVars(TempPumpOperatingPoint, 6, YGraphUnits, 0, True, -1, False, 3)
                                Case 0 'HGL
                                    Call GetJctOutputVars(TempPumpOperatingPoint, 11, YGraphUnits, 0, True, -1, False, 3)
                            End Select

                            tempPressure = -TempPumpOperatingPoint(JunctionNumbers(JctNum))
                            DebugString = DebugString & vbTab & FormattedNumber(tempPressure, tempPressure, tempPressure, -1) & " " & YGraphUnits
                            ' The share is shown as a percentage, so a split of 0.25 prints 25.
                            tempFlow = LocalFlowSplit(JctNum) * 100
                            DebugString = DebugString & vbTab & "Percent of total flow = " & FormattedNumber(tempFlow, tempFlow, tempFlow, -1)
                        End If
                    End If
                Next i
            End With
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
            CurveExplanationString = CurveExplanationString & vbCr 'put an extra line in between last pump line and graphing line
        End If
        If IdenticalPumpCurves = True And PumpIsDissimilar = True Then
            'This code is for the case of a dissimilar pump composite curve
            'The code produces a curve over the range of outputs.
            CurveExplanationString = CurveExplanationString & vbCr
            DebugString = "PLOTTING PUMP CURVE"
            CurveExplanationString = CurveExplanationString & vbCr & DebugString
            CurveExplanationString = CurveExplanationString & vbCr
        End If
        'Perform computations of initial curve
        If PumpsAreParallelInteger = 0 Or (PumpsAreParallelInteger = 1 And GenerateCompositePumpCurve = True) Or PumpCurvesAreIdentical = True Then
            TempPAllPumps = 0
            If PumpIsDissimilar = True Then
                'Manual pump graphing: sum the pump curves point by point
                With FORMGraph

                    PointSeriesData = FORMGraph.GraphSeriesSwiftNew()
                    CPointSeriesData = FORMGraph.GraphSeriesSwiftNew()

                    For CountOfPointsGraphed = 1 To DataSized + 1
                        XGraph = (CountOfPointsGraphed - 1) / DataSized * (XHigh - XLow) + XLow
                        ' Perform Calculation for Graph Value
                        QGraph = 0
                        ' This total grows only inside the pump station correction below. When
                        ' that correction does not run it stays 0, and that is the value plotted
                        ' on the corrected series.
                        QBothPumpCorrected = 0
                        For ValueCount = 1 To NumberOfPumpsInCompositeCurve
                            ' Each pump runs at its share of the total flow: split × N × XGraph,
                            ' times Qc to put it in the mass-flow unit PumpDP takes. Example: two
                            ' enhanced pumps with splits 0.75 and 0.25 at XGraph 50 get 75 and 25,
                            ' which sum to the total of 100 that the parallel point is plotted at.
                            ' With an equal split every pump gets exactly XGraph. Multiplying by
                            ' Hc puts the result in graph pressure or head units.
                            Hcorrected(ValueCount) = PumpDP(JunctionNumbers(ValueCount), LocalFlowSplit(ValueCount) * NumberOfPumpsInCompositeCurve * XGraph * Qc(ValueCount), True, False, ThisSpeed(ValueCount), False, False, -1.0F) * Hc(ValueCount)
                            ' A negative pump rise is clamped to zero so a pump pushed past its
                            ' curve adds nothing instead of pulling the sum down. The corrected
                            ' value below starts from this clamped figure and is not clamped
                            ' again.
                            If (Hcorrected(ValueCount) < 0) Then Hcorrected(ValueCount) = 0
                            QGraph = QGraph + Hcorrected(ValueCount)
                            If IdenticalPumpCurves Then
                                ' Additions to Curve Explanation (display of data records)
                                'Output the actual data flow point at each intermediate pump flow.

                                PointQ = LocalFlowSplit(ValueCount) * NumberOfPumpsInCompositeCurve * XGraph

                                DebugString = "Pump " & JctObj(JunctionNumbers(ValueCount)).NumberAndName(True, 1, True)
                                DebugString = DebugString & ", Flow =" & FormattedNumber(PointQ, PointQ, PointQ, -1) & " " & XGraphUnits
                                DebugString = DebugString & ", Pressure/Head =" & FormattedNumber(Hcorrected(ValueCount), Hcorrected(ValueCount), Hcorrected(ValueCount), -1) & " " & YGraphUnits
                                CurveExplanationString = CurveExplanationString & vbCr & DebugString

                            End If
                            'If Summing pressure losses, then do the same for the corrected curve.
                            If EnableBrownGarnerelFeatures And ShowCorrectedCurves Then
                                'Subtract the pump station piping pressure loss
                                TempPCorrection = PumpStationInfo(QPumpStationIndex(ValueCount)).PumpStationPipingdP.GetInterpolatedValue(LocalFlowSplit(ValueCount) * NumberOfPumpsInCompositeCurve * XGraph * Qc(ValueCount), 1, True, False, 0)
                                ' The loss is looked up at the pump's own mass flow and converted
                                ' with the same Hc, so original and corrected heads share one
                                ' unit. For parallel pumps the corrected total is averaged like
                                ' the uncorrected one.
                                Hcorrected(ValueCount) = Hcorrected(ValueCount) - TempPCorrection * Hc(ValueCount)
                                QBothPumpCorrected = QBothPumpCorrected + Hcorrected(ValueCount)
                                If IdenticalPumpCurves Then
                                    'Add information to the pump curve explanation.
                                    DebugString = "  Pump Station Piping Loss = " & FormattedNumber(TempPCorrection, TempPCorrection, TempPCorrection, -1) & " " & "psid (" & FormattedNumber(TempPCorrection * Hc(ValueCount), TempPCorrection * Hc(ValueCount), TempPCorrection * Hc(ValueCount), -1) & " " & YGraphUnits & ")" & " @ " & FormattedNumber(PointQ * Qc(ValueCount), PointQ * Qc(ValueCount), PointQ * Qc(ValueCount), -1) & " lbm/s (" & FormattedNumber(PointQ, PointQ, PointQ, -1) & " " & XGraphUnits & ")"
                                    CurveExplanationString = CurveExplanationString & vbCr & DebugString
                                End If
                            End If
                        Next ValueCount
                        'Make average of heads added for parallel pumps.
                        Select Case PumpsAreParallelInteger
                            ' For parallel pumps the plotted head is the mean of the pump heads
                            ' and the plotted flow is the total, N × XGraph. For series pumps the
                            ' heads add and the flow stays XGraph. Example: two parallel pumps at
                            ' 100 and 80 with XGraph 50 plot as 90 at flow 100.
                            Case 1
                                'Parallel Pump
                                QGraph = QGraph / NumberOfPumpsInCompositeCurve
                                QNewPoint = XGraph * NumberOfPumpsInCompositeCurve
                                QBothPumpCorrected = QBothPumpCorrected / NumberOfPumpsInCompositeCurve
                                If IdenticalPumpCurves Then
                                    PointQ = NumberOfPumpsInCompositeCurve * XGraph
                                    HNewPoint = QGraph
                                End If
                            Case 0
                                'Series Pump
                                QGraph = QGraph
                                QNewPoint = XGraph
                                If IdenticalPumpCurves Then
                                    PointQ = XGraph
                                    HNewPoint = QGraph
                                End If
                        End Select
                        'Add the new point to the explanation.
                        If IdenticalPumpCurves Then
                            DebugString = "Graphed Data Point #" & CountOfPointsGraphed & " Composite Pump Flow = " & FormattedNumber(PointQ, PointQ, PointQ, -1)
                            DebugString = DebugString & vbCr & "Graphed Data Point #" & CountOfPointsGraphed & " Composite Pump Pressure/Head = " & FormattedNumber(HNewPoint, HNewPoint, HNewPoint, -1)
                            CurveExplanationString = CurveExplanationString & vbCr & DebugString
                            'If showing corrected curves, then display the corrected point too.
                            If ShowCorrectedCurves Then
                                DebugString = "  Corrected Data Point #" & CountOfPointsGraphed & " Composite Pump Flow = " & FormattedNumber(QNewPoint, QNewPoint, QNewPoint, -1) & " " & XGraphUnits
                                DebugString = DebugString & ", Pump Pressure/Head = " & FormattedNumber(QBothPumpCorrected, QBothPumpCorrected, QBothPumpCorrected, -1) & " " & YGraphUnits
                                CurveExplanationString = CurveExplanationString & vbCr & DebugString
                            End If
                            CurveExplanationString = CurveExplanationString & vbCr 'This effectively puts a blank line in after each point to help
                            'see the data.
                        End If

                        HNew = QGraph
                        ' The original point is always computed, but the series reaches SeriesList
                        ' only when ShowOriginalCurves is set.
                        FORMGraph.GraphSeriesAddPoint(PointSeriesData, QNewPoint, HNew)
                        TempPAllPumps = Maximum(QGraph, TempPAllPumps)
                        If ShowCorrectedCurves Then
                            FORMGraph.GraphSeriesAddPoint(CPointSeriesData, QNewPoint, QBothPumpCorrected)
                        End If
                    Next CountOfPointsGraphed
                    If ShowOriginalCurves Then
                        'Add the word Composite to the actual line variable name for identification
                        If Show100Percent Then
                            PointSeriesData.LegendText = "COMP100"
                        Else
                            PointSeriesData.LegendText = "COMP"
                        End If
                        SeriesList.Add(PointSeriesData)
                    End If
                    If ShowCorrectedCurves Then
                        If Show100Percent Then
                            CPointSeriesData.LegendText = "COMP100Corrected"
                        Else
                            CPointSeriesData.LegendText = "COMPCorrected"
                        End If
                        SeriesList.Add(CPointSeriesData)
                    End If
                End With 'FORMGraph

            End If
        Else

            If ShowOriginalCurves Then
                ' On failure this leaves through ExitNoMessages with ErrorFlag True and
                ' CompositePumpCurveData set to Nothing, before any series is added.
                Call CreateCompositePumpCurve(JunctionNumbers, NumberOfPumpsInCompositeCurve, ThisSpeed, Hc, Qc, ErrorFlag, 200, False, Nothing)
                If ErrorFlag = True Then GoTo ExitNoMessages
                'Write the original series
                If PumpIsDissimilar Then
                    With FORMGraph
                        PointSeriesData = FORMGraph.GraphSeriesSwiftNew()
                        For CountOfPointsGraphed = 1 To DataSized + 1
                            XGraph = (CountOfPointsGraphed - 1) / DataSized * (XHigh - XLow) + XLow
                            If PumpsAreParallelInteger = 1 Then
                                ' The composite curve is interpolated at total flow, so the
                                ' per-pump XGraph is scaled by N first. The x values then match
                                ' those of the summing path.
                                XGraph = XGraph * NumberOfPumpsInCompositeCurve ' total flow of the parallel pumps
                            End If

                            TempQGraph = XGraph ' now assign scaled point to second variable
                            TempHRaw = CompositePumpCurveData.GetInterpolatedValue(XGraph, 1, True, False, 0)
                            FORMGraph.GraphSeriesAddPoint(PointSeriesData, TempQGraph, TempHRaw)
                            If IdenticalPumpCurves Then
                                If CountOfPointsGraphed = 1 Then
                                    DebugString = "Composite pump pressure/head curve created for dissimilar pumps."
                                    CurveExplanationString = CurveExplanationString & vbCr & DebugString
                                End If
                                QGraph = TempHRaw
                                DebugString = "Graphed Data Point #" & CountOfPointsGraphed & _
                                    " Composite Pump Flow = " & FormattedNumber(XGraph, XGraph, XGraph, -1)

                                DebugString = DebugString & vbCr & "Graphed Data Point #" & CountOfPointsGraphed & _
                                    " Composite Pump Pressure/Head = " & FormattedNumber(QGraph, QGraph, QGraph, -1)
                                CurveExplanationString = CurveExplanationString & vbCr & DebugString

                                CurveExplanationString = CurveExplanationString & vbCr 'This effectively puts a blank line in after point to help
                                ' see the data.
                            End If
                        Next CountOfPointsGraphed
                        TempPAllPumps = CompositePumpCurveData.YValue(1, 1) 'This is the design point.
                        'Add the word Composite to the actual line variable name for identification
                        If Show100Percent Then
                            PointSeriesData.LegendText = "COMP100"
                        Else
                            PointSeriesData.LegendText = "COMP"
                        End If
                        SeriesList.Add(PointSeriesData)

                    End With 'FORMGraph
                End If
            End If

            If EnableBrownGarnerelFeatures And ShowCorrectedCurves Then
                'Create a modified Composite Pump Curve
                Call CreateCompositePumpCurve(JunctionNumbers, NumberOfPumpsInCompositeCurve, ThisSpeed, Hc, Qc, ErrorFlag, 200, ShowCorrectedCurves, SpeedFactorRatio)

                ' A failure here returns with the original composite series already in SeriesList.
                If ErrorFlag = True Then GoTo ExitNoMessages

                If PumpIsDissimilar Then
                    With FORMGraph
                        PointModifiedSeriesData = FORMGraph.GraphSeriesSwiftNew()

                        For CountOfPointsGraphed = 1 To DataSized + 1
                            XGraph = (CountOfPointsGraphed - 1) / DataSized * (XHigh - XLow) + XLow
                            If PumpsAreParallelInteger = 1 Then
                                XGraph = XGraph * NumberOfPumpsInCompositeCurve ' total flow of the parallel pumps
                            End If

                            TempQGraph = XGraph ' now assign scaled point to second variable

                            TempValueRaw = CompositePumpCurveDataMod.GetInterpolatedValue(XGraph, 1, True, False, 0)

                            FORMGraph.GraphSeriesAddPoint(PointModifiedSeriesData, XGraph, TempValueRaw)
                            If IdenticalPumpCurves Then
                                If CountOfPointsGraphed = 1 Then
                                    DebugString = "Composite pump pressure/head curve created for dissimilar pumps."
                                    CurveExplanationString = CurveExplanationString & vbCr & DebugString
                                End If
                                QGraph = TempValueRaw
                                DebugString = "Graphed Data Point #" & CountOfPointsGraphed & _
                                    " Composite Pump Flow = " & FormattedNumber(XGraph, XGraph, XGraph, -1)
                                DebugString = DebugString & vbCr & "Graphed Data Point #" & CountOfPointsGraphed & _
                                    " Composite Pump Pressure/Head = " & FormattedNumber(QGraph, QGraph, QGraph, -1)
                                CurveExplanationString = CurveExplanationString & vbCr & DebugString

                                CurveExplanationString = CurveExplanationString & vbCr 'This effectively puts a blank line in after point to help
                                'see the data.
                            End If
                        Next CountOfPointsGraphed
                        ' This reads the unmodified composite curve, as the original-curve branch
                        ' does.
                        TempPAllPumps = CompositePumpCurveData.YValue(1, 1) 'This is the same design condition as the prior pump.

                        If Show100Percent Then
                            PointModifiedSeriesData.LegendText = "COMP100Corrected"
                        Else
                            PointModifiedSeriesData.LegendText = "COMPCorrected"
                        End If
                        SeriesList.Add(PointModifiedSeriesData)

                    End With 'FORMGraph
                End If
            End If
        End If

        Caption = ""
        Graph.FormGraphCancel.DisplayStatus(Caption, True)

        ' No series is built when PumpIsDissimilar is False, and the form usage is switched to the
        ' system curve.
        If PumpIsDissimilar = False Then
            mFormUsageType = formusageEnum.formusageGraphSystemCurve
        End If
        Graph.FormGraphCancel.DisplayStatus("", True)

        Return SeriesList

' Reached by GoTo after a failed composite curve build. The returned list may already hold series.
ExitNoMessages:
        CompositePumpCurveData = Nothing
        Graph.FormGraphCancel.DisplayStatus("", True)
        ErrorFlag = True

        Return SeriesList
ErrorExit:
        CompositePumpCurveData = Nothing
        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, MsgBoxStyle.Exclamation, AFTAppName)
        Resume ExitNoMessages
    End Function

#End Region

End Class
