' Plots a custom pump's head curve on a two-group chart, optionally adds NPSH and efficiency
' curves, and marks the operating point. Callers set FormJctObj, LocalCustomJctObj, LocalPumpIndex
' and the operating-point fields, then call ShowForm. ShowForm has SetupPumpObjects pick up the
' pump and its current configuration, then UpdateGraph draws each curve from fit constants or raw
' data. UpdateXAxis and UpdateYAxis then label the axes and legend, and the form is shown modally.
' The buttons print the chart, save its image or open its property dialog.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class PumpGraphForm
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Supplies the pump, its pressure units and the custom name shown in the header.
    ''' </summary>
    Public FormJctObj As CJctCommon
    ''' <summary>
    ''' Read only when at least one of the three curves uses raw data (fit type 2).
    ''' </summary>
    Public LocalCustomJctObj As CCustomJct
    ''' <summary>
    ''' Index into GlobalMod.JctObj naming the operating pump in the header.
    ''' </summary>
    Public LocalPumpIndex As Integer

    Private LocalConfig As CPumpConfiguration
	Private LocalPump As CJctPump
	Private RawDataObj As CRawDataSet

	'Operating point variables
	Public OperatingPressure As Single
	''' <summary>
	''' OperatingFlow and OperatingHead are used directly as chart coordinates for the marker, with
	''' no unit conversion here.
	''' </summary>
	Public OperatingHead As Single
	Public OperatingFlow As Single
	Public OperatingFlowType As Integer
	Public OperatingDensity As Single

	Public ParameterSource As Integer

	''' <summary>
	''' Numbered 1 to 3, the same values UpdateGraph passes to DrawXYDataOnGraph for head, NPSH and
	''' efficiency.
	''' </summary>
	Private Enum dataTypeEnum
		dataTypePerformance = 1
		dataTypeNPSH
		dataTypeEfficiency
	End Enum

	''' <summary>
	''' Clears both chart groups and redraws them in a fixed order: head is Group0 series 0, NPSH is
	''' Group0 series 1, the operating marker is appended after them, and efficiency is Group1
	''' series 0. The styling lines address series by these indexes, so the drawing order must stay
	''' the same.
	''' </summary>
	Private Sub UpdateGraph(Optional ByRef DataType As Integer = 1)
		' Only in EXE_Mode does a failing statement continue at the next line, for example styling
		' a series that was not drawn.
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If

		Dim i As Integer
		Dim dataTypeArr() As Single
        ' Point count passed to DrawCurveOnGraph, one more than the table maximum.
        Dim j As Integer = COMPDATA.GeneralPref.MaxDataPointsInTables + 1

		' Runout flow converted from the pump's flow units to the preferred flow units (parameter
		' type 4); with RunoutFlow 100 and a factor of 2 it becomes 200.
		Dim runoutFlow As Single = LocalConfig.RunoutFlow * UNITS.GetConversionFactor(4, LocalPump.FlowUnits, COMPDATA.ParameterData.PreferredUnits(4))
		Dim point As Integer
		Dim junctionAsString As String
		Dim junctionLongString As String
		Dim xAxisMax As Single = LocalConfig.MaxGraphX * UNITS.GetConversionFactor(4, LocalPump.FlowUnits, COMPDATA.ParameterData.PreferredUnits(4))

		' Each ReDim discards the previous array, so the array that remains has NumCurveFitConsts
		' elements. It is sized again before the NPSH and efficiency constants are copied.
		ReDim dataTypeArr(LocalConfig.NumEffCurveFitConsts - 1)
		ReDim dataTypeArr(LocalConfig.NumNPSHCurveFitConsts - 1)
		ReDim dataTypeArr(LocalConfig.NumCurveFitConsts - 1)

		With GRA_Curve
			'First remove any and all previous data from the graph
			.ChartGroups.Group0.ChartData.SeriesList.Clear()
			.ChartGroups.Group1.ChartData.SeriesList.Clear()

			If LocalConfig.CurveFitType = 1 Then 'Curve type fit
				For i = 0 To LocalConfig.NumCurveFitConsts - 1
					dataTypeArr(i) = LocalConfig.CurveFitConstant(i)
				Next i
				' The efficiency calls pass True where the head and NPSH calls pass False, and
				' efficiency is then styled in Group1.
				GRAPHICS.DrawCurveOnGraph(GRA_Curve, 1, LocalConfig.NumCurveFitConsts, dataTypeArr, xAxisMax, 0, j, False, runoutFlow, "")
			ElseIf LocalConfig.CurveFitType = 2 Then 'Actual data type fit
                GRAPHICS.DrawXYDataOnGraph(GRA_Curve, RawDataObj, 1, False, 1, 1, "")
			End If

			' Assumes the draw call above added series 0. With fit types other than 1 or 2 there
			' is no series to style.
			.ChartGroups.Group0.ChartData.SeriesList(0).LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			.ChartGroups.Group0.ChartData.SeriesList(0).LineStyle.Thickness = 2
			.ChartGroups.Group0.ChartData.SeriesList(0).LineStyle.Color = System.Drawing.Color.Red

			If LocalConfig.NPSHDataExists Then
				If LocalConfig.NPSHCurveFitType = 1 Then 'Curve type fit
					ReDim dataTypeArr(LocalConfig.NumNPSHCurveFitConsts - 1)
					For i = 0 To LocalConfig.NumNPSHCurveFitConsts - 1
						dataTypeArr(i) = LocalConfig.NPSHCurveFitConstant(i)
					Next i
					GRAPHICS.DrawCurveOnGraph(GRA_Curve, 1, LocalConfig.NumNPSHCurveFitConsts, dataTypeArr, xAxisMax, 0, j, False, runoutFlow, "")
				ElseIf LocalConfig.NPSHCurveFitType = 2 Then 'Actual data type fit
                    GRAPHICS.DrawXYDataOnGraph(GRA_Curve, RawDataObj, 2, False, 1, 1, "")
				End If


				.ChartGroups.Group0.ChartData.SeriesList(1).LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.ChartGroups.Group0.ChartData.SeriesList(1).LineStyle.Thickness = 2
				.ChartGroups.Group0.ChartData.SeriesList(1).LineStyle.Color = System.Drawing.Color.Blue
			End If

			Dim s As New C1.Win.C1Chart.ChartDataSeries
			Dim xIntersections(2) As Single
			Dim yIntersections(2) As Single

			' Left end of the marker: 3% of runout flow before the operating flow (runout 1000,
			' flow 400 gives 370), or 5% of the plotted x range when there is no runout.
			If runoutFlow > 0 Then xIntersections(0) = OperatingFlow - (0.03 * runoutFlow) Else xIntersections(0) = OperatingFlow - 0.05 * (GRA_Curve.ChartGroups.Group0.ChartData.MaxX - GRA_Curve.ChartGroups.Group0.ChartData.MinX)
			yIntersections(0) = OperatingHead
			xIntersections(1) = OperatingFlow
			yIntersections(1) = OperatingHead
			xIntersections(2) = OperatingFlow
			' End of the downward tick, 5% of the y range below the head; MaxY 200, MinY 0 and
			' head 150 give 140. The three points form an L ending at the operating point.
			yIntersections(2) = OperatingHead - 0.05 * (GRA_Curve.ChartGroups.Group0.ChartData.MaxY - GRA_Curve.ChartGroups.Group0.ChartData.MinY)
			s.X.CopyDataIn((xIntersections))
			s.Y.CopyDataIn((yIntersections))

			s.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
			s.LineStyle.Thickness = 2
			s.LineStyle.Color = System.Drawing.Color.Black
			s.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
			' Added after NPSH so that NPSH keeps index 1.
			.ChartGroups.Group0.ChartData.SeriesList.Add(s)

			If LocalConfig.EfficiencyDataExists Then
				If LocalConfig.EffCurveFitType = 1 Then 'Curve type fit
					ReDim dataTypeArr(LocalConfig.NumEffCurveFitConsts - 1)
					For i = 0 To LocalConfig.NumEffCurveFitConsts - 1
						dataTypeArr(i) = LocalConfig.EffCurveFitConstant(i)
					Next i
					GRAPHICS.DrawCurveOnGraph(GRA_Curve, 1, LocalConfig.NumEffCurveFitConsts, dataTypeArr, xAxisMax, 0, j, True, runoutFlow, "")
				ElseIf LocalConfig.EffCurveFitType = 2 Then 'Actual data type fit
                    GRAPHICS.DrawXYDataOnGraph(GRA_Curve, RawDataObj, 3, True, 1, 1, "")
				End If


				.ChartGroups.Group1.ChartData.SeriesList(0).LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
				.ChartGroups.Group1.ChartData.SeriesList(0).LineStyle.Thickness = 2
				.ChartGroups.Group1.ChartData.SeriesList(0).LineStyle.Color = System.Drawing.Color.Yellow
			End If

			'Add the default header
			point = LocalPumpIndex
			' Both lines are shown when their combined length is at most 80. If the custom line
			' alone is over 80, it is cut to 80 and the second line is dropped. Otherwise only the
			' custom line is shown.
			junctionAsString = "Custom Pump: " & FormJctObj.CustomName
			junctionLongString = "Operating Pump: " & GlobalMod.JctObj(point).NumberAndName(True, 1, False)
			If (Len(junctionAsString) + Len(junctionLongString)) <= 80 Then
				junctionAsString = junctionAsString & vbLf & junctionLongString
			ElseIf Len(junctionAsString) > 80 Then 
				junctionAsString = Strings.Left(junctionAsString, 80)
			End If
			.Header.Visible = True
			.Header.Text = junctionAsString


			.ChartArea.AxisX.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            ' Tick number format is chosen from the axis maximum.
            .ChartArea.AxisX.AnnoFormatString = GRAPHICS.GraphNumberFormat(xAxisMax)
			UpdateXAxis()
			UpdateYAxis()
		End With

	End Sub

	''' <summary>
	''' Unit suffix is added only when UnitsExist accepts the pump's flow units.
	''' </summary>
	Private Sub UpdateXAxis()

		With GRA_Curve.ChartArea.AxisX
			.Text = JUNCTION.FlowParameterText(LocalPump.FlowType, 0)
			If UnitsExist(LocalPump.FlowUnits) = True Then .Text = .Text & " (" & LocalPump.FlowUnits & ")"
		End With

	End Sub

	''' <summary>
	''' The legend is made visible only in the NPSH branch. The efficiency series gets a legend
	''' entry but does not turn the legend on.
	''' </summary>
	Private Sub UpdateYAxis()

		With GRA_Curve
			With .ChartArea.AxisY
                .Text = JUNCTION.PressureParameterText(LocalPump.PressureType, -1, 0, False) & " " & AddParen(FormJctObj.JPump.PressureUnits, False)
			End With
			If LocalConfig.NPSHDataExists Then
				.Legend.Visible = True
				.ChartGroups.Group0.ChartData.SeriesList(0).LegendEntry = True
                .ChartGroups.Group0.ChartData.SeriesList(0).Label = JUNCTION.PressureParameterText(LocalPump.PressureType, 0, 1, False)
				.ChartGroups.Group0.ChartData.SeriesList(1).LegendEntry = True
                .ChartGroups.Group0.ChartData.SeriesList(1).Label = JUNCTION.PressureParameterText(LocalPump.PressureType, -1, 1, True)
			End If
			If LocalConfig.EfficiencyDataExists Then
                .ChartArea.AxisY2.Text = JUNCTION.EfficiencyParameterText(LocalPump.PowerType, 0)
				.ChartArea.AxisY2.Text = .ChartArea.AxisY2.Text & " " & AddParen(LocalPump.PowerUnits, False)
				.ChartGroups.Group1.ChartData.SeriesList(0).LegendEntry = True
                .ChartGroups.Group1.ChartData.SeriesList(0).Label = JUNCTION.EfficiencyParameterText(LocalPump.PowerType, 1)
			End If
		End With

	End Sub

	Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click
		Me.Close()
	End Sub

	Private Sub BTN_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Copy.Click

		' Saves the chart as a bitmap image.
		GRA_Curve.SaveImage(System.Drawing.Imaging.ImageFormat.Bmp)

	End Sub

	Private Sub BTN_CustomGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CustomGraph.Click

		'Bring up the Label Properties dialog to set axis label values
		GRA_Curve.ShowProperties()

	End Sub

	Private Sub PumpGraphForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		CommonControls.SetFonts(Me)

		'Set correct form title
		Me.Text = "Pump Curve"

	End Sub

	Private Sub PumpGraphForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Modifier bits start at bit 16 of KeyData, so Shift, Control and Alt become 1, 2 and 4
		' here.
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If

		'=================
		If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
		End If

	End Sub

	Private Sub BTN_PrintGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PrintGraph.Click
		'** Print graph
		GRA_Curve.PrintChart()

	End Sub

	''' <summary>
	''' LocalConfig and LocalPump end up referring to the objects held by FormJctObj.JPump, not to
	''' the new instances. Any change made through them reaches the junction.
	''' </summary>
	Private Sub SetupPumpObjects()

		LocalConfig = Nothing
		LocalConfig = New CPumpConfiguration
		With FormJctObj.JPump
			LocalConfig = .PumpConfig(.CurrentConfig)
		End With

		LocalPump = Nothing
		LocalPump = New CJctPump
		LocalPump = FormJctObj.JPump

		'Set up raw data class if fit type is data rather than curve
		If LocalConfig.CurveFitType = 2 Or LocalConfig.NPSHCurveFitType = 2 Or LocalConfig.EffCurveFitType = 2 Then
			RawDataObj = New CRawDataSet
			' Uses the same configuration index as LocalConfig, so the raw data matches the
			' constants' configuration.
			RawDataObj = LocalCustomJctObj.CustomCurveData(LocalPump.CurrentConfig)
		End If
	End Sub

	''' <summary>
	''' SetupPumpObjects must run first because UpdateGraph reads LocalConfig and LocalPump. The
	''' default style is applied after drawing, and the cursor is restored before ShowDialog, which
	''' blocks until the form closes.
	''' </summary>
	Public Sub ShowForm()
		'********************************************************
		'*** SHOW PUMP CURVE FORM
		'********************************************************
		Dim prevCursor As System.Windows.Forms.Cursor
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If

		prevCursor = System.Windows.Forms.Cursor.Current
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		SetupPumpObjects()

		UpdateGraph()
		SetDefaultGraphStyle(GRA_Curve)

		'Show on top
		System.Windows.Forms.Cursor.Current = prevCursor
        Me.ShowDialog()

	End Sub


	''' <summary>
	''' Returns the largest head in series 0 from index 1 onward. Point 0 is skipped, and the result
	''' is never below 0: Y = {50, 40, 30} gives 40.
	''' </summary>
	Private Function MaxHeadInGraph() As Single
        Dim i As Integer
        Dim maxX As Single = 0
		With GRA_Curve.ChartGroups.Group0.ChartData.SeriesList(0)
			For i = 1 To .Length - 1
				If .Y(i) > maxX Then maxX = .Y(i)
			Next
		End With

		MaxHeadInGraph = maxX

	End Function

End Class
