' Handles mouse-wheel zoom on the chart's axes, maps a chart point back to a pipe and section
' through its series tag, shows the data-generation details in a modal info dialog, and colours
' legend text by scenario while series are drawn. The wheel handler picks an axis from the chart
' hit test or, failing that, from how near the cursor is to the control's edges. It then shrinks
' or grows that axis's visual range by a fixed fraction. Afterwards it either switches the axis
' back to auto range or marks the range as changed, and for the X axis it pushes a fixed range to
' the stacked graphs.
Option Compare Text

Imports System.Math
Imports DevExpress.XtraCharts
Imports System.Drawing.Imaging
Imports System.String


Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl


    Friend Delegate Sub AnimationSteppedEventHandler(ByVal Graph As GraphForm, ByVal Mode As AnimationModeEnum)

    ''' <summary>
    ''' Names a region of the graph; the time reset button passes TimeLabel to GraphReset.
    ''' </summary>
    Friend Enum GraphAreaEnum As Integer
        XAxis = 0
        YAxis = 1
        YAxis2 = 2
        Header = 3
        Legend = 4
        Series = 5
        Graph = 6
        XAxisScale = 7
        YAxisScale = 8
        Yaxis2Scale = 9
        TimeLabel = 10
    End Enum


    Private Sub GRA_Data_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRA_Data.MouseWheel
        Dim pnt As New Point(e.X, e.Y)
        Dim hitInfo As ChartHitInfo = GRA_Data.CalcHitInfo(pnt)
        Dim SmallSteps As Double
        Dim LargeSteps As Double
        Dim AxisHitInfo As String = ""
        Dim grph As GraphForm

        ' Only an axis-label hit picks an axis from the hit itself; the other listed hit kinds
        ' leave AxisHitInfo empty, so the wheel does nothing there, and any unlisted hit falls
        ' back to the edge checks below.
        Select Case hitInfo.HitTest
            Case ChartHitTest.Diagram
            Case ChartHitTest.AxisLabel
                ' Any label whose hit object text contains "X" counts as the X axis, and every
                ' other axis label counts as Y.
                If hitInfo.HitObject.ToString.Contains("X") Then
                    AxisHitInfo = "X"
                Else
                    AxisHitInfo = "Y"
                End If
            Case ChartHitTest.AxisTitle
            Case ChartHitTest.CrosshairAxisLabel
            Case ChartHitTest.AxisScrollBar
            Case ChartHitTest.DiagramBackWall
            Case ChartHitTest.ChartTitle
            Case Else
                ' Edge zones are 100 pixels wide: the left strip, the right strip when the
                ' secondary Y axis has a title, and the bottom strip. In a bottom corner the Y
                ' tests run first and win; both Y cases zoom GraphAxisY.
                If e.X < 100 Then
                    AxisHitInfo = "Y"
                ElseIf e.X > GRA_Data.Width - 100 And GraphAxisY2.Title.Text <> "" Then
                    AxisHitInfo = "Y"
                ElseIf e.Y > GRA_Data.Height - 100 Then
                    AxisHitInfo = "X"
                End If
        End Select

        If AxisHitInfo = "X" Then
            'selected the X-Axis
            SmallSteps = (GraphAxisX.VisualRange.MaxValue - GraphAxisX.VisualRange.MinValue)
            ' Each notch moves each end by a twentieth of the visible span; a range of 0 to 200
            ' gives LargeSteps 20, so zooming out yields -10 to 210 and zooming in yields 10 to
            ' 190. A negative Delta zooms out.
            LargeSteps = SmallSteps / 10
            If e.Delta < 0 Then
                'Zoom out
                GraphAxisX.VisualRange.MaxValue = GraphAxisX.VisualRange.MaxValue + LargeSteps / 2
                GraphAxisX.VisualRange.MinValue = GraphAxisX.VisualRange.MinValue - LargeSteps / 2
            Else
                'Zoom In
                GraphAxisX.VisualRange.MaxValue = GraphAxisX.VisualRange.MaxValue - LargeSteps / 2
                GraphAxisX.VisualRange.MinValue = GraphAxisX.VisualRange.MinValue + LargeSteps / 2
            End If
            'if the whole range covered and axis set to fixed change to auto
            If GraphAxisX.WholeRange.MaxValue = GraphAxisX.VisualRange.MaxValue And GraphAxisX.WholeRange.MinValue = GraphAxisX.VisualRange.MinValue Then
                For Each grph In GetGraphs()
                    grph.GraphAxisX.Range.Auto = True
                Next
            End If

            ' While the range is still fixed, RangeChanged is raised and ZoomStackedGraphs carries
            ' the range to the stacked graphs.
            If GraphAxisX.Range.Auto = False Then
                'force non auto on all stacked graphs
                RangeChanged = True
                ZoomStackedGraphs()
            End If


        ElseIf AxisHitInfo = "Y" Then
            'selected the Y-Axis
            SmallSteps = (GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue)
            LargeSteps = SmallSteps / 10

            If e.Delta < 0 Then
                'Zoom out
                GraphAxisY.VisualRange.MaxValue = GraphAxisY.VisualRange.MaxValue + LargeSteps / 2
                GraphAxisY.VisualRange.MinValue = GraphAxisY.VisualRange.MinValue - LargeSteps / 2
            Else
                'zoom in
                GraphAxisY.VisualRange.MaxValue = GraphAxisY.VisualRange.MaxValue - LargeSteps / 2
                GraphAxisY.VisualRange.MinValue = GraphAxisY.VisualRange.MinValue + LargeSteps / 2
            End If
            ' Unlike the X branch, only this graph's Y axis returns to automatic range.
            If GraphAxisY.WholeRange.MaxValue = GraphAxisY.VisualRange.MaxValue And GraphAxisY.WholeRange.MinValue = GraphAxisY.VisualRange.MinValue Then
                GraphAxisY.Range.Auto = True
            End If

            ' An automatic range is reset through Zoom100; a fixed one is only flagged through
            ' RangeChanged.
            If GraphAxisY.Range.Auto = True Then
                'reset range to default - done on all graphs for stacked
                Zoom100()
            Else
                RangeChanged = True
            End If

        End If

    End Sub



    Private Sub lblAnimation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAnimation.Click
    End Sub

    Private Sub tb_gr_TimeReset_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_TimeReset.Click
        GraphReset(GraphAreaEnum.TimeLabel)
    End Sub

    Private Sub pnlTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTime.Resize
    End Sub

    Private Sub lblAnimation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAnimation.Resize
        If Me.Visible = True Then
        End If
    End Sub

    Private Sub tb_gr_AddToPFATable_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_AddToPFATable.Click

    End Sub

    ''' <summary>
    ''' Returns (pipe, section, index of the point within its series), or (0, 0, 0) when no series
    ''' holds the point. A tag "p12 s3" becomes "P12 S3", giving pipe 12 and section 3. INLET maps
    ''' to section 0, and OUTLET maps to the pipe's NSections. The tag needs at least two
    ''' space-separated parts.
    ''' </summary>
    Public Function FindPipeSectionForPoint(ByVal pt As SeriesPoint) As Tuple(Of Integer, Integer, Integer)
        Dim pipe As Integer
        Dim section As Integer
        Dim priSeries As Integer

        For Each s As Series In GRA_Data.Series
            If s.Points.Contains(pt) Then
                priSeries = s.Points.IndexOf(pt)
                'Locate the pipe from the series.tag
                Dim TagElements = s.Tag.ToString.ToUpper.Split(" "c)
                pipe = CInt(TagElements(0).Replace("P", ""))
                'determine which section within the pipe this point is for
                If TagElements(1).Trim = "INLET" Then
                    section = 0
                ElseIf TagElements(1).Trim = "OUTLET" Then
                    section = PipeObj(PipeIndexFromTag(pipe)).NSections
                Else
                    section = CInt(TagElements(1).Trim.Replace("S", ""))
                End If
                ' Stops at the first series that holds the point.
                Exit For
            End If
        Next
        Return New Tuple(Of Integer, Integer, Integer)(pipe, section, priSeries)
    End Function

    Private Sub tb_gr_RemoveFromPFATable_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_RemoveFromPFATable.Click

    End Sub


    Friend Class PipeAndSection
        Friend Property Pipe As Integer
        Friend Property Section As Integer
        Public Sub New(ByVal iPipe As Integer, ByVal iSection As Integer)
            Pipe = iPipe
            Section = iSection
        End Sub
    End Class

    ''' <summary>
    ''' Points to one point within one series, together with the frequency recorded for that point.
    ''' </summary>
    Friend Class SeriesAndPointIndex
        Friend Property Series As Integer
        Friend Property PointIndex As Integer
        Friend Property Frequency As Double
        Public Sub New(ByVal iSeries As Integer, ByVal iPointIndex As Integer, ByVal dFrequency As Double)
            Series = iSeries
            PointIndex = iPointIndex
            Frequency = dFrequency
        End Sub
    End Class


    'Generates a Details Info Box to display the details of the generation of the data.
    Private Sub tb_gr_GenerationDetails_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_GenerationDetails.Click
        'scenario data for this window
        Dim frm As New InfoForm
        ' Splitting with None keeps blank lines, so the dialog shows each line of
        ' GenerationDetails, and the last index passed is Length - 1.
        Dim DetailLines() As String = GenerationDetails.Split(New String() {vbCrLf}, StringSplitOptions.None)
        With frm
            .Text = "Graph Data Generation Details"
            .BTN_Help.Visible = False
            .ShowDataWithArray(0, 0, DetailLines, DetailLines.Length - 1, True, True)
        End With

        frm.ShowDialog()
    End Sub


    Public Sub Export(ByVal graph As ChartControl, ByVal filepath As String)

    End Sub


    ''' <summary>
    ''' Pairs a screen rectangle and its text with the series point it describes.
    ''' </summary>
    Public Structure Jrect
        Dim rect As Rectangle
        Dim text As String
        Dim point As SeriesAndPointIndex
    End Structure

    Private Sub GRA_Data_CustomDrawSeries(sender As Object, e As CustomDrawSeriesEventArgs) Handles GRA_Data.CustomDrawSeries
        ' Scenario colouring applies only when the graph set's GraphType is -1.
        If GraphGraphset.GraphType = -1 Then
            Dim seriesTag As String = e.Series.Tag.ToString
            If GRA_Data.Series.IndexOf(e.Series) = 0 Then
                CurrentScenario = ""
                CurrentScenarioIndex = 0
            End If
            ' The scenario is the tag text before the first " - ", so every tag must contain that
            ' separator. With tags "A - p1", "A - p2" and "B - p1" drawn in that order, the index
            ' goes 1, 1, 2.
            If CurrentScenario = seriesTag.Substring(0, seriesTag.IndexOf(" - ")) Then
            Else
                CurrentScenario = seriesTag.Substring(0, seriesTag.IndexOf(" - "))
                ' The index and last scenario are reset at the first series, so colours depend on
                ' the order series are drawn in.
                CurrentScenarioIndex += 1
            End If

            ' Mod 2 alternates between the first two ScenarioColors entries, so the example above
            ' gives entries 1, 1 and 0.
            e.LegendTextColor = ScenarioColors(CurrentScenarioIndex Mod 2)
        End If
    End Sub
End Class

''' <summary>
''' Ties a junction index to an X value and to the series and point where that value sits; the index
''' arrives as text and CInt converts it, so non-numeric text throws.
''' </summary>
Friend Class JunctionLabelData
    Friend Property JctIndex As Integer
    Friend Property XValue As Single
    Friend Property XSeriesPointIndex As Integer
    Friend Property XSeriesIndex As Integer

    Public Sub New(ByVal JctIdx As String, ByVal XVal As Single, ByVal XSeriesPlotIdx As Integer, ByVal XSeriesIdx As Integer)
        JctIndex = CInt(JctIdx)
        XValue = XVal
        XSeriesPointIndex = XSeriesPlotIdx
        XSeriesIndex = XSeriesIdx
    End Sub
End Class
