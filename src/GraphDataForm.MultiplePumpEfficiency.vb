' Builds chart series for the composite efficiency curve of the pumps checked in a list, and
' refreshes the flow labels of junctions picked for a system curve. The efficiency function reads
' the form's controls, gathers each pump's density, speed and flow share from the global junction
' and pipe arrays, and works out per-pump unit factors. It then samples efficiency at evenly
' spaced flows into one series. The junction routine reads steady or transient output for each
' selected junction and rewrites that entry's flow, units and list text. Per-pump arrays are used
' from index 1, and element 0 is left alone.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress
Imports DevExpress.XtraCharts


Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    'Purpose: switch that will determine what information is to be displayed

    Public Function DrawMultiplePumpSystemCurveOnlyEfficiency(ByRef ErrorFlag As Boolean) As List(Of DevExpress.XtraCharts.Series)
        '********************************************************************************
        '*  Description:  Draws the composite pump efficiency curve for all pumps
        '*                listed in the multiple pump listbox.
        '*  Parameters:   ErrorFlag
        '*  Called From:  DrawGraphSeries
        '*
        '*  Version  Date        Reason
        '*  I        08/18/98    Add Support for multiple pump speeds
        '*  II       03/09/99    Converted to new file structure
        '********************************************************************************
        Dim PumpFlow(), Sum1 As Single
        ' Sum1 and Sum2 hold the x value (flow) and y value (efficiency percent) of each plotted
        ' point.
        Dim Sum2 As Single
        Dim NotUsed As Boolean
        Dim NumPoints As Integer
        Dim NumPumps As Integer
        Dim PumpCount As Integer
        Dim DefaultCurve As Integer
        Dim TotalFlow As Double
        Dim AverageVolFlow As Double
        Dim EOCurve() As Single
        Dim PumpEfficiency() As Single
        Dim FlowInc As Single
        Dim FlowStart As Single
        Dim FlowEnd As Single
        Dim FlowRate As Single
        Dim TotalEff As Single
        Dim CPValve() As CJctCommon
        Dim CComp() As CJctCommon
        Dim CPConfig() As CPumpConfiguration
        Dim JctIndex() As Integer
        Dim IDNum As Integer
        Dim PumpSpeed() As Single
        Dim PumpHeadLoss() As Single
        Dim EffectiveDensity() As Single
        Dim PumpDensity() As Single
        Dim CorrectPressure() As Single
        Dim HeadDrop() As Single
        Dim XValue() As Single
        Dim YValue() As Single
        Dim FlowPercent() As Single
        Dim Qo() As Single
        Dim XUnits As String
        Dim YUnits As String
        Dim PressureType As Integer
        Dim FlowType As Integer
        Dim ToggleValveFlag() As Boolean
        Dim ToggleValve As Boolean
        Dim IgnoreEOC As Boolean
        Dim PumpCurve As Boolean
        Dim CurvesSame As Boolean
        Dim NumPointsInCombinedCurve As Integer
        Dim SeriesData As DevExpress.XtraCharts.Series
        Dim SeriesList As New List(Of DevExpress.XtraCharts.Series)
        Dim PipeNum As Integer
        Dim Density As Single
        Dim CurveType As Integer
        Dim I As Integer
        Dim J As Integer
        Dim PipeStationArray() As Double = New Double(GlobalMod.MaxJctIndex) {}

        ' Only checked pumps count, and each per-pump array below is sized to this count.
        NumPumps = chklst_PvSMultiplePumps.CheckedItems.Count

        ' Returning an empty list here keeps the divisions by NumPumps further down from running
        ' with zero pumps.
        If NumPumps = 0 Then
            Return SeriesList
        End If

        'setup arrays used for calculations
        ReDim CComp(NumPumps)
        ' Each ReDim gives an upper bound of NumPumps, so pumps sit at indices 1 to NumPumps.
        ReDim CPConfig(NumPumps)
        ReDim PumpFlow(NumPumps)
        ReDim JctIndex(NumPumps)
        ReDim PumpHeadLoss(NumPumps)
        ReDim EffectiveDensity(NumPumps)
        ReDim PumpDensity(NumPumps)
        ReDim CorrectPressure(NumPumps)
        ReDim PumpSpeed(NumPumps)
        ReDim HeadDrop(NumPumps)
        ReDim XValue(NumPumps)
        ReDim YValue(NumPumps)
        ReDim FlowPercent(NumPumps)
        ReDim Qo(NumPumps)
        ReDim EOCurve(NumPumps)
        ReDim PumpEfficiency(NumPumps)
        ReDim ToggleValveFlag(NumPumps)

        NotUsed = True

        ' Generation method index 1 clears ToggleValve, which forces equal flow shares below. Any
        ' other index lets curve type 1 use each pump's actual pipe-flow share.
        If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            IgnoreEOC = True
            ToggleValve = False
        Else
            IgnoreEOC = False
            ToggleValve = True
        End If

        ' CPValve is sized only when valves are listed. The valve loop below runs zero times
        ' otherwise, so the unsized array is never touched.
        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ReDim CPValve(chklst_PvSControlValves.AFTList.Count)
        End If

        ' Curve type 1 spreads the entered flow range over all pumps and averages their
        ' efficiencies. Type 0 plots the first checked pump alone.
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            CurveType = 1
        Else
            CurveType = 0
        End If

        'Set default by which composite curve can draw the curve
        DefaultCurve = 0
        ' PumpCount starts at 1, so checked items fill JctIndex(1..NumPumps) in list order.
        PumpCount = 1
        For I = 0 To chklst_PvSMultiplePumps.Items.Count - 1
            If chklst_PvSMultiplePumps.GetItemChecked(I) = True Then
                JctIndex(PumpCount) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(I).Value)
                PumpCount = PumpCount + 1
            End If
        Next

        'get the flow through each of the pumps (used to define multiple
        'pump speeds)
        TotalFlow = 0
        For I = 1 To NumPumps
            ' With constant properties the system density is converted to lbm/ft3. Otherwise the
            ' density is looked up at the pump junction through its first connected pipe.
            If SystemData.VariableProperties = 0 Then
                Density = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            Else
                Density = GetRhoAtJct(JctIndex(I), Math.Abs(JctObj(JctIndex(I)).PipeIndex(1)))
            End If
            PumpDensity(I) = Density
            ' EffectiveDensity scales density by gravity and a fixed factor. It is the bridge used
            ' below when converting between head and pressure units.
            EffectiveDensity(I) = CSng(Density * SystemData.Gravity * 0.0069444438888889)
            'Find the current pump speed
            PumpSpeed(I) = GetPumpSpeedLocal(JctIndex(I), False)
            'set the total flow in the lines
            PipeNum = JctObj(JctIndex(I)).PipeIndex(1)
            ' TotalFlow sums the output flow of each pump's first pipe, using the absolute value
            ' of the stored pipe index.
            TotalFlow = TotalFlow + PipeObj(Math.Abs(PipeNum)).OutputFlowPipe
        Next I
        AverageVolFlow = TotalFlow / NumPumps

        For I = 1 To NumPumps
            If ToggleValve And CurveType = 1 Then
                PipeNum = JctObj(JctIndex(I)).PipeIndex(1)
                ' Each share is this pump's pipe flow over the total. With two pumps carrying 30
                ' and 10, the shares are 0.75 and 0.25.
                FlowPercent(I) = PipeObj(Math.Abs(PipeNum)).OutputFlowPipe / TotalFlow
            Else
                ' Equal shares are used here, for example 0.25 each for four pumps.
                FlowPercent(I) = 1 / NumPumps
            End If
        Next I

        'check whether a pump curve exists
        PumpCurve = PumpCurveExists()

        'check to see if all curves are the same
        CurvesSame = CheckPumpCurvesIdentical()


        ' Each pump gets a temporary junction copy, and CPConfig then takes that copy's current
        ' pump configuration.
        For I = 1 To NumPumps
            CComp(I) = New CJctCommon
            CComp(I).InitializeJctType(EnumJctCommonType.jctCommon_jtPump)
            CComp(I).ThisIsATempObj = True
            CComp(I).CopyMeFrom(JctObj(JctIndex(I)), 5)

            CPConfig(I) = New CPumpConfiguration
            CPConfig(I) = CComp(I).JPump.PumpConfig((CComp(I).JPump.CurrentConfig))
        Next I

        'create all dummy control valves
        For I = 1 To chklst_PvSControlValves.AFTList.Count

            With chklst_PvSControlValves
                ' AFTList is zero-based while CPValve is filled from 1, hence the I - 1.
                IDNum = JctIndexFromTag(chklst_PvSControlValves.AFTList.Item(I - 1).Value)
                CPValve(I) = New CJctCommon
                CPValve(I).InitializeJctType(EnumJctCommonType.jctCommon_jtValve)
                CPValve(I).ThisIsATempObj = True
                CPValve(I).CopyMeFrom(JctObj(IDNum), 5)
            End With

        Next I

        'store the current units settings
        XUnits = cmb_PvSXUnits.Text
        YUnits = cmb_PvSYUnits.Text
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex
        ' NumPoints is one less than the requested count because the plotting loop runs from 1 to
        ' NumPoints + 1. Entering 21 points gives 20 intervals.
        NumPoints = CInteger(cmb_PvSDataPoints.Text, False) - 1
        Select Case CurveType
            Case 1
                ' For curve type 1 the entered range is divided per pump and multiplied back when
                ' plotted. A range of 0 to 600 with three pumps samples each pump over 0 to 200.
                FlowStart = CSingle(txt_PvSFlowStart.Text, False, False) / NumPumps
                FlowEnd = CSingle(txt_PvSFlowEnd.Text, False, False) / NumPumps
            Case 0
                FlowStart = CSingle(txt_PvSFlowStart.Text, False, False)
                FlowEnd = CSingle(txt_PvSFlowEnd.Text, False, False)
        End Select
        FlowInc = (FlowEnd - FlowStart) / NumPoints

        'determine how the data are entered and convert the input data to CFS for curve drawing
        For I = 1 To NumPumps
            Density = PumpDensity(I)

            With CComp(I).JPump
                ' PumpFlow is the factor from the pump's stored flow units to the chosen X units.
                ' Density converts between volume and mass when the two flow types differ.
                Select Case (.FlowType)
                    Case 0
                        Select Case (FlowType)
                            Case 0
                                PumpFlow(I) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.Text)
                            Case 1
                                PumpFlow(I) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.Text) / Density)
                        End Select
                    Case 1
                        Select Case (FlowType)
                            Case 0
                                PumpFlow(I) = Convert_from_lbm_s(.FlowUnits) * (Convert_To_CFS(cmb_PvSXUnits.Text) * Density)
                            Case 1
                                PumpFlow(I) = Convert_from_lbm_s(.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select

                ' Qo turns a flow in the chosen X units into the quantity handed to
                ' GetPumpEfficiency. The volume branch multiplies by density, so both branches
                ' reduce to a mass-flow factor.
                Select Case FlowType
                    Case 0
                        ' Density holds the value set for pump I at the top of this loop.
                        Qo(I) = Convert_To_CFS(cmb_PvSXUnits.Text) * Density
                    Case 1
                        Qo(I) = Convert_To_lbm_s(cmb_PvSXUnits.Text)
                End Select

                ' PumpHeadLoss converts the pump's pressure units to the chosen Y units.
                ' EffectiveDensity is applied when one side is head and the other is pressure.
                Select Case .PressureType

                    Case 0
                        Select Case PressureType
                            Case 0
                                PumpHeadLoss(I) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text)
                            Case 1
                                PumpHeadLoss(I) = (Convert_To_Feet(.PressureUnits) * EffectiveDensity(I)) * ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
                        End Select

                    Case 1
                        Select Case PressureType
                            Case 0
                                PumpHeadLoss(I) = ConvertPressure(1, .PressureUnits, "", -1) / EffectiveDensity(I) * Convert_From_Feet(cmb_PvSYUnits.Text)
                            Case 1
                                PumpHeadLoss(I) = ConvertPressure(1, .PressureUnits, cmb_PvSYUnits.Text, -1)
                        End Select

                End Select

                ' CorrectPressure is the factor from feet of head, or from the base pressure unit,
                ' to the chosen Y units.
                Select Case PressureType
                    Case 0
                        CorrectPressure(I) = Convert_From_Feet(cmb_PvSYUnits.Text) / EffectiveDensity(I)
                    Case 1
                        CorrectPressure(I) = ConvertPressure(1, "", cmb_PvSYUnits.Text, -1)
                End Select
            End With
        Next I

        ' Dividing the summed efficiencies by this count makes each plotted y value the mean
        ' efficiency across pumps.
        NumPointsInCombinedCurve = NumPumps
        'draw the composite curve with the individual curves
        Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
            Case CheckState.Unchecked
            Case CheckState.Checked
                SeriesData = FORMGraph.GraphSeriesSwiftNew

                'get the end of curve points for each individual pump
                If chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked Then

                    If CurvesSame = True Then
                        I = 1
                        EOCurve(I) = JctObj(JctIndex(I)).JPump.GetEndOfCurveAdjusted
                    Else
                        For I = 1 To NumPumps
                            EOCurve(I) = JctObj(JctIndex(I)).JPump.GetEndOfCurveAdjusted
                        Next I
                    End If
                End If

                For J = 1 To NumPoints + 1

                    ' Points are evenly spaced. A start of 0, an end of 200 and NumPoints 4 give
                    ' 0, 50, 100, 150 and 200.
                    FlowRate = (J - 1) / NumPoints * (FlowEnd - FlowStart) + FlowStart

                    Select Case CurveType
                        Case 1

                            Call WriteLog()

                            TotalEff = 0
                            For I = 1 To NumPumps
                                ' FlowRate itself is clamped. Once one pump's end of curve reduces
                                ' it, later pumps at this point and the plotted x value use the
                                ' reduced flow.
                                If FlowRate > EOCurve(I) And EOCurve(I) > 0 Then
                                    FlowRate = EOCurve(I)
                                End If

                                ' Flow passed in is share × NumPumps × FlowRate × Qo. Equal shares
                                ' make the multiplier 1, while shares of 0.75 and 0.25 on two
                                ' pumps give 1.5 and 0.5. The result is scaled to percent, and
                                ' negatives are floored at 0.
                                PumpEfficiency(I) = JctObj(JctIndex(I)).JPump.GetPumpEfficiency(FlowPercent(I) * NumPumps * FlowRate * Qo(I), True) * 100
                                If PumpEfficiency(I) < 0 Then PumpEfficiency(I) = 0
                                TotalEff = TotalEff + PumpEfficiency(I)
                            Next I
                            ' The x value is the total flow, per-pump flow times pump count, and
                            ' the y value is the mean efficiency.
                            Sum1 = FlowRate * NumPumps
                            Sum2 = TotalEff / NumPointsInCombinedCurve
                        Case 0
                            ' Curve type 0 uses only the first checked pump, plotted directly
                            ' against FlowRate.
                            I = 1
                            PumpEfficiency(I) = JctObj(JctIndex(I)).JPump.GetPumpEfficiency(FlowRate * Qo(I), True) * 100
                            If PumpEfficiency(I) < 0 Then PumpEfficiency(I) = 0
                            TotalEff = PumpEfficiency(I)
                            Sum1 = FlowRate
                            Sum2 = TotalEff
                    End Select
                    Call FORMGraph.GraphSeriesAddPoint(SeriesData, Sum1, Sum2)
                Next J
                SeriesData.LegendText = "X"
                SeriesList.Add(SeriesData)
        End Select
        CompositePumpCurveData = Nothing
        ' Without a pump curve the form falls back to system-curve usage.
        If Not PumpCurve Then
            mFormUsageType = formusageEnum.formusageGraphSystemCurve
        End If

        ' The status display is cleared before the series list is returned.
        Graph.FormGraphCancel.DisplayStatus("", True)

        Return SeriesList

    End Function

    Private Sub UpdateSystemJctFlowData()

        '********************************************************************************
        '*  Description:  Retrieves flow data for any junctions which were selected
        '*                to be included in the system curve
        '*  Parameters:   None
        '*  Called From:  Redraw_Series
        '*  Calls:             GetJctOutputVars
        '*                     JctIndexFromTag
        '*
        '*  Version  Date      Reason
        '*  I        02/19/03  Add support for Transient Output file
        '*                     It is OK also if Summary file remains
        '********************************************************************************
        Dim JctIndex As Integer
        Dim LocalUnits As String
        Dim Flow As Single
        Dim I As Integer
        Dim ValueArray(GlobalMod.MaxJctIndex) As Double

        ' Each selected system junction, numbered from 1, has its displayed flow refreshed.
        For I = 1 To NumSystemJcts
            JctIndex = WORKMOD.JctIndexFromTag(SystemJctData(I).Number)
            'HGL Script returns the flow of the first pump it finds in the system
            'instead of the overall flow.  If the user has selected to monitor a Pump/Supply
            'flow, then we have to look at all the pumps in this junction and find the
            'total flow.
            Select Case cmb_SystemFlowType.SelectedIndex
                ' Volume and mass flow follow the same steps and differ only in the variable
                ' requested and the preferred-units fallback.
                Case CInt(EnumSystemFlowType.sysFlowType_Volume)
                    'Get units
                    If cmb_SystemXUnits.SelectedIndex >= EnumVolFlowUnits.volFlowUnit_CuFt_s Then
                        LocalUnits = cmb_SystemXUnits.Text
                    Else
                        LocalUnits = ParameterData.PreferredUnits(EnumPreferredUnitsIndex.jctFlow)
                    End If

                    'Get flow values
                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                        GetJctOutputVars(ValueArray, EnumJctVariable.JctVar_Flow, LocalUnits, JctIndex, True, -1, False, 3)
                    Else
                        TransOutFile.OpenFile(False, -1, False)
                        GetJctOutputVars(ValueArray, EnumJctVariable.JctVar_Flow, LocalUnits, JctIndex, True, 0, False, 3)
                        TransOutFile.CloseFile(False)
                    End If
                Case CInt(EnumSystemFlowType.sysFlowType_Mass)
                    'Get units
                    If cmb_SystemXUnits.SelectedIndex >= EnumMassFlowUnits.massFlowUnit_kg_s Then
                        LocalUnits = cmb_SystemXUnits.Text
                    Else
                        LocalUnits = ParameterData.PreferredUnits(EnumPreferredUnitsIndex.JctMassFlow)
                    End If

                    'Get flow values
                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                        GetJctOutputVars(ValueArray, EnumJctVariable.JctVar_MassFlow, LocalUnits, JctIndex, True, -1, False, 3)
                    Else
                        TransOutFile.OpenFile(False, -1, False)
                        GetJctOutputVars(ValueArray, EnumJctVariable.JctVar_MassFlow, LocalUnits, JctIndex, True, 0, False, 3)
                        TransOutFile.CloseFile(False)
                    End If
            End Select
            'Set flow value
            Flow = CSng(ValueArray(JctIndex))

            ' The flow is formatted to 6 digits and stored with its units. The list text then
            ' reads as "number  name  (flow units)".
            SystemJctData(I).Flow = FormattedNumber(Flow, Flow, Flow, 6)
            SystemJctData(I).FlowUnits = LocalUnits
            SystemJctData(I).ListString = SystemJctData(I).Number & "  " & SystemJctData(I).JctName & "  (" & SystemJctData(I).Flow & " " & SystemJctData(I).FlowUnits & ")"
        Next I

    End Sub

End Class
