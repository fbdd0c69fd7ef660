' Manages the chart's axis titles and series appearance: it pulls a parenthesised units suffix out
' of axis titles, and when both Y axes show the same parameter it scales the secondary Y axis to
' match the primary one. It also fills the data tree with the formatted point values of each
' visible series and assigns colours and dash styles to series. Each axis's Tag holds its units
' text and its Title.Tag holds the full title, and the parsing helpers rely on that pairing. The
' red and blue colour queues are shared: resetMinMaxColors refills them and GetColorforSeries uses
' them up one call at a time. Option Compare Text makes the = and <> string comparisons below
' case-insensitive, but not the String.Contains and Replace calls.
Option Compare Text

Imports DevExpress
Imports DevExpress.XtraCharts

Friend Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs only when the secondary axis has a non-blank title. Each axis's parameter name is its
    ''' Title.Tag with that axis's units Tag removed. If both axes share a name but differ in units,
    ''' the primary bounds are passed through ConvertValue and become the secondary range. Either
    ''' way, the matching series block is then hidden.
    ''' </summary>
    Sub SameYParameterSetScale()
        Dim OutMin, OutMax As Double

        If GraphAxisY2.Title.Tag Is Nothing Then Exit Sub

        Dim min, max As Double
        Dim identifierY, identifierY2 As String
        Dim units As String
        Dim units2 As String

        If GraphAxisY2.Title.Tag.ToString.Trim = "" Then Exit Sub
        Try
            ' This is set once the blank-title check passes, so the secondary axis stays on a
            ' manual range even when the names differ and no range is copied.
            GraphAxisY2.WholeRange.Auto = False


            If GraphAxisY.Tag.ToString.Trim <> "" Then
                identifierY = GraphAxisY.Title.Tag.ToString.Replace(GraphAxisY.Tag.ToString, "").Trim
            Else
                identifierY = GraphAxisY.Title.Tag.ToString
            End If

            If GraphAxisY2.Tag.ToString.Trim <> "" Then
                identifierY2 = GraphAxisY2.Title.Tag.ToString.Replace(GraphAxisY2.Tag.ToString, "").Trim
            Else
                identifierY2 = GraphAxisY2.Title.Tag.ToString
            End If

            units = GraphTitleGetUnits(GraphAxisY.Tag.ToString)
            units2 = GraphTitleGetUnits(GraphAxisY2.Tag.ToString)

            ' Removes the first and last characters, so "(psi)" becomes "psi". A units string that
            ' is empty or one character long throws here, and the remaining steps are skipped, so
            ' units2 can keep its parentheses.
            Try
                units = units.Substring(1)
                units = units.Substring(0, units.Length - 1)
                units2 = units2.Substring(1)
                units2 = units2.Substring(0, units2.Length - 1)

            Catch ex As Exception
            End Try


            ' Under Option Compare Text, "Pressure" and "pressure" count as the same parameter.
            If identifierY = identifierY2 Then
                If units <> units2 Then
                    max = ConvertValue(GlobalMod.TransObjTypeEnum.TransObjTypePipe, GraphAxisY.WholeRange.MaxValue, units2, units)
                    min = ConvertValue(GlobalMod.TransObjTypeEnum.TransObjTypePipe, GraphAxisY.WholeRange.MinValue, units2, units)

                    GraphAxisY2.WholeRange.MaxValue = max
                    GraphAxisY2.WholeRange.MinValue = min

                    ' Only OutMax is used afterwards, rounded to set the secondary axis grid
                    ' spacing.
                    SetMinMaxVals(min, max, OutMin, OutMax)

                    'numeric scale options grid spacing 
                    GraphAxisY2.NumericScaleOptions.GridSpacing = RoundNumber(OutMax, 1, 2)
                    GraphAxisY2.MinorCount = 1
                End If

                Dim iStart As Integer
                ' A trailing "Junctions" series moves the starting point to the last index, and it
                ' is then hidden too. With an empty Series collection, Series(-1) throws and the
                ' outer Catch ends the method.
                If GRA_Data.Series(GRA_Data.Series.Count - 1).Name = "Junctions" Then
                    iStart = GRA_Data.Series.Count - 1
                Else
                    iStart = GRA_Data.Series.Count - 2
                End If

                ' CInt rounds halves to even. With 7 series and no trailing Junctions, iStart is 5
                ' and CInt(2.5) is 2, so series 5, 4, 3 and 2 are hidden. With a trailing
                ' Junctions, iStart is 6 and indexes 6 to 3 are hidden.
                For index As Integer = iStart To CInt(iStart / 2) Step -1
                    GRA_Data.Series(index).Visible = False
                Next
            End If

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Returns the units suffix, including its parentheses, or "" when there is no "(" or str is
    ''' Nothing, since the exception is caught. "Pressure (psi)" gives "(psi)". "Flow (Pipe 1)
    ''' (gpm)" gives "(gpm)". "Head (ft (abs))" keeps "(ft (abs))" because it ends in "))".
    ''' </summary>
    Public Function GraphTitleGetUnits(ByVal str As String) As String
        Dim count As Integer = 0

        Try
            If str.Contains("(") Then
                str = str.Substring(str.IndexOf("(")).Trim

                ' The number of parts from Split is the count of ")" plus one, so a value above 2
                ' means there is more than one closing parenthesis.
                count = str.Split(CChar(")")).Length

                If count > 2 Then
                    If str.Substring(str.Length - 2) <> "))" Then
                        str = str.Substring(str.LastIndexOf("("))
                    End If
                End If
                Return str
            End If
        Catch ex As Exception
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Removes every occurrence of the units text and trims the result, so "Pressure (psi)" gives
    ''' "Pressure". A title without units comes back unchanged.
    ''' </summary>
    Public Overloads Function GraphTitleGetParm(ByVal str As String) As String
        Dim count As Integer = 0
        Dim unit As String
        Try
            ' Under VB string comparison, Nothing equals "", so a Nothing title also returns ""
            ' here.
            If str = "" Then Return ""
            unit = GraphTitleGetUnits(str)
            If unit = "" Then Return str

            Return str.Replace(unit, "").Trim

        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns the chosen axis's title text with its units Tag removed, without trimming, so
    ''' "Pressure (psi)" minus "(psi)" leaves "Pressure " with a trailing space. Only the YAxis case
    ''' checks for a Nothing Tag. For the other two axes, a Nothing Tag throws, is caught, and the
    ''' method returns "".
    ''' </summary>
    Public Overloads Function GraphTitleStripUnits(ByVal GraphArea As GraphAreaEnum) As String
        Try
            Select Case GraphArea
                Case GraphAreaEnum.XAxis
                    If GraphAxisX.Tag.ToString.Trim = "" Then
                        Return GraphAxisX.Title.Text
                    Else
                        Return GraphAxisX.Title.Text.Replace(GraphAxisX.Tag.ToString, "")
                    End If
                Case GraphAreaEnum.YAxis
                    If GraphAxisY.Tag Is Nothing Then Return ""

                    If GraphAxisY.Tag.ToString.Trim = "" Then
                        Return GraphAxisY.Title.Text
                    Else
                        Return GraphAxisY.Title.Text.Replace(GraphAxisY.Tag.ToString, "")
                    End If

                Case GraphAreaEnum.YAxis2
                    If GraphAxisY2.Tag.ToString.Trim = "" Then
                        Return GraphAxisY2.Title.Text
                    Else
                        Return GraphAxisY2.Title.Text.Replace(GraphAxisY2.Tag.ToString, "")
                    End If
            End Select
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds the data tree only when the show-data button is pressed or checked and the tree is
    ''' empty. It then reselects the node that was selected before the rebuild. With clear False and
    ''' nodes already present, nothing is rebuilt and StartNode stays Nothing, so the tree is left
    ''' as it was.
    ''' </summary>
    Public Sub ShowDataPointData(ByVal clear As Boolean)
        Dim scount As Integer = 0
        Dim pcount As Integer = 0
        Dim StartNode As TreeNode
        Dim startNodeExpanded As Boolean
        Dim spoint As Long
        Dim spointxMax As Long
        Dim spointyMax As Long
        Dim spointxMin As Long
        Dim spointyMin As Long
        Dim pointX As Double, pointY As Double
        Dim xlength As Integer, ylength As Integer
        Dim xMinLength As Integer
        Dim sNumberFormat As String

        Dim seriescount As Integer
        Dim startseries As Integer = -1
        Dim startPointIndex As Integer = -1

        ' The saved top-level index counts only the series nodes that were added, which leaves out
        ' hidden and "Junctions" series. It is therefore matched against seriescount, not the loop
        ' index.
        If Me.lstData.SelectedNode IsNot Nothing Then
            If Me.lstData.SelectedNode.Level = 0 Then
                startseries = Me.lstData.SelectedNode.Index
                startNodeExpanded = Me.lstData.SelectedNode.IsExpanded
            Else
                startseries = Me.lstData.SelectedNode.Parent.Index
                startPointIndex = Me.lstData.SelectedNode.Index
            End If
        End If

        If clear Then Me.lstData.Nodes.Clear()


        Try
            If Me.tb_gr_ShowData.Pressed Or Me.tb_gr_ShowData.Checked Then

                Me.lstData.SuspendLayout()
                If Me.lstData.Nodes.Count = 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ' These are sentinels. If no visible series has points, the maximums stay at
                    ' Long.MinValue and that value sets the column widths.
                    spointxMax = Long.MinValue
                    spointyMax = Long.MinValue
                    spointxMin = Long.MaxValue
                    spointyMin = Long.MaxValue

                    'find max/min 
                    For index As Integer = 0 To Me.GRA_Data.Series.Count - 1
                        Try
                            With Me.GRA_Data.Series(index)
                                If .Name = "Junctions" Or Not .Visible Then Continue For
                                If .Points.Count > 0 Then
                                    ' Only the last point of each series feeds the maximum and
                                    ' minimum. CLng rounds it to a whole number before the
                                    ' comparison.
                                    spoint = CLng(.Points(.Points.Count - 1).NumericalArgument)
                                    If spoint > spointxMax Then spointxMax = spoint
                                    If spoint < spointxMin Then spointxMin = spoint

                                    spoint = CLng(.Points(.Points.Count - 1).Values(0))
                                    If spoint > spointyMax Then spointyMax = spoint
                                    If spoint < spointyMin Then spointyMin = spoint
                                End If
                            End With
                        Catch ex As Exception
                        End Try
                    Next

                    ' The column width is the formatted length of the largest value plus one.
                    ' PadLeft uses this width to right-align every row in the column.
                    sNumberFormat = FormattedNumber(spointxMax, spointxMax, spointxMax, OutputData.Digits)
                    xlength = sNumberFormat.Length + 1
                    sNumberFormat = FormattedNumber(spointyMax, spointyMax, spointyMax, OutputData.Digits)
                    ylength = sNumberFormat.Length + 1

                    For index As Integer = 0 To Me.GRA_Data.Series.Count - 1
                        With Me.GRA_Data.Series(index)
                            If .Name = "Junctions" Or Not .Visible Then
                                ' scount counts every series, hidden ones included; seriescount
                                ' counts the added nodes and is compared with the saved index.
                                scount += 1
                                Continue For
                            End If

                            Dim series As New TreeNode(.LegendText)
                            Dim snode As TreeNode

                            series.Tag = Me.GRA_Data.Series(index)
                            For jindex As Integer = 0 To .Points.Count - 1

                                snode = New TreeNode
                                ' An empty point has no Y value, so the row shows its X value
                                ' followed by a colon padded to the Y column width.
                                If .Points.Item(jindex).IsEmpty Then
                                    pointX = .Points(jindex).NumericalArgument
                                    snode.Text = FormattedNumber(pointX, spointxMax, spointxMin, OutputData.Digits).PadLeft(xlength) + " " + (": ").PadLeft(ylength)
                                Else
                                    pointX = .Points(jindex).NumericalArgument
                                    pointY = .Points(jindex).Values(0)
                                    snode.Text = FormattedNumber(pointX, spointxMax, spointxMin, OutputData.Digits).PadLeft(xlength) + _
                                                 " : " + _
                                                 FormattedNumber(pointY, spointyMax, spointyMin, OutputData.Digits).PadLeft(ylength)
                                End If

                                snode.Tag = .Points.Item(jindex)
                                series.Nodes.Add(snode)
                                If seriescount = startseries And pcount = startPointIndex Then StartNode = snode
                                pcount += 1
                            Next
                            ' This falls back to the series node when a series node was selected,
                            ' or when the saved point index no longer exists in that series.
                            If StartNode Is Nothing And seriescount = startseries Then StartNode = series
                            seriescount += 1
                            pcount = 0
                            Me.lstData.Nodes.Add(series)
                        End With
                        scount += 1
                    Next
                End If
            End If
            ' Exit Sub inside Try still runs the Finally block, so the cursor and layout are
            ' restored on this path as well.
            If StartNode Is Nothing Then Exit Sub

            Me.lstData.SelectedNode = StartNode
            ' startNodeExpanded is set only when a top-level series node was selected, so point
            ' selections never cause an expand.
            If startNodeExpanded Then Me.lstData.SelectedNode.Expand()

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
            Me.lstData.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Refills the two queues that GetColorforSeries takes from the front of. After a reset, the
    ''' first MAX series gets Red and the first MIN series gets Blue.
    ''' </summary>
    Public Sub resetMinMaxColors()
        nextRedColors.Clear()
        nextRedColors.Add(Color.Red)
        nextRedColors.Add(Color.Firebrick)
        nextRedColors.Add(Color.OrangeRed)

        nextBlueColors.Clear()
        nextBlueColors.Add(Color.Blue)
        nextBlueColors.Add(Color.LightBlue)
        nextBlueColors.Add(Color.DodgerBlue)

    End Sub


    ''' <summary>
    ''' A title containing MAX, in any case, takes the next red colour, and one containing MIN takes
    ''' the next blue colour. A title with both uses up one colour from each queue and ends up blue.
    ''' An empty queue is given Red or Blue first, so after Red, Firebrick and OrangeRed, the fourth
    ''' MAX series gets Red. Other titles get DefaultColor and leave the queues untouched.
    ''' </summary>
    Public Function GetColorforSeries(ByVal LineTitle As String, ByVal DefaultColor As Color) As Color
        Dim NewColor As Color = DefaultColor
        If LineTitle.ToUpper.Contains("MAX") Then
            If nextRedColors.Count = 0 Then nextRedColors.Add(Color.Red)
            NewColor = nextRedColors.Item(0)
            nextRedColors.RemoveAt(0)
        End If
        If LineTitle.ToUpper.Contains("MIN") Then
            If nextBlueColors.Count = 0 Then nextBlueColors.Add(Color.Blue)
            NewColor = nextBlueColors.Item(0)
            nextBlueColors.RemoveAt(0)
        End If
        Return NewColor

    End Function

    ''' <summary>
    ''' The palette is requested with one entry per series, so icount must be a valid series index.
    ''' A view that is not a LineSeriesView is cast to SwiftPlotSeriesView, and any other view type
    ''' throws InvalidCastException, which nothing here catches.
    ''' </summary>
    Public Sub FormatSeriesLine(ByVal icount As Integer, ByVal dss As Series)
        If TypeOf (dss.View) Is LineSeriesView Then
            Dim lineSeriesView As LineSeriesView = CType(dss.View, LineSeriesView)

            Dim entries As PaletteEntry() = Me.GRA_Data.GetPaletteEntries(Me.GRA_Data.Series.Count)
            Dim SeriesColor As Color

            If dss.Tag Is Nothing Then
                ' A series without a Tag passes an empty title, so it keeps its palette colour and
                ' does not use up a min/max colour.
                SeriesColor = GetColorforSeries("", entries(icount).Color)
            Else
                SeriesColor = GetColorforSeries(dss.Tag.ToString, entries(icount).Color)
            End If


            lineSeriesView.Color = SeriesColor
            lineSeriesView.LineMarkerOptions.Color = SeriesColor
            lineSeriesView.LineMarkerOptions.BorderColor = SeriesColor
            lineSeriesView.LineMarkerOptions.FillStyle.FillMode = FillMode.Solid
            lineSeriesView.LineStyle.DashStyle = DashStyle.Solid
            lineSeriesView.LineMarkerOptions.Kind = MarkerKind.Circle
            lineSeriesView.LineMarkerOptions.Size = 6
            lineSeriesView.MarkerVisibility = Utils.DefaultBoolean.False
            If dss.Tag Is Nothing Then
            Else
                dss.LegendText = dss.Tag.ToString
                ' MIN and MAX lines are dashed only on gradeline and profile graphs, and only when
                ' ShowAnimationUsing is above zero.
                If (dss.Tag.ToString.ToUpper.Contains("MIN") Or _
                    dss.Tag.ToString.ToUpper.Contains("MAX")) And _
                   (Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusageGraphGradeline Or _
                    Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusageGraphProfile) Then
                    If Me.GraphGraphset.ShowAnimationUsing > 0 Then
                        lineSeriesView.LineStyle.DashStyle = DashStyle.Dash
                    End If
                End If
                If dss.Tag.ToString.ToUpper.Contains("100%") And _
                    Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve Then
                    lineSeriesView.LineStyle.DashStyle = DashStyle.Dash
                End If
            End If
            lineSeriesView.LineStyle.Thickness = 2
        Else
            Dim dsV As SwiftPlotSeriesView = CType(dss.View, SwiftPlotSeriesView)

            Dim entries As PaletteEntry() = Me.GRA_Data.GetPaletteEntries(Me.GRA_Data.Series.Count)

            Dim SeriesColor As Color
            If dss.Tag Is Nothing Then
                SeriesColor = GetColorforSeries("", entries(icount).Color)
            Else
                SeriesColor = GetColorforSeries(dss.Tag.ToString, entries(icount).Color)
            End If

            dsV.Color = SeriesColor
            dsV.LineStyle.DashStyle = DashStyle.Solid


            If dss.Tag Is Nothing Then
            Else
                dss.LegendText = dss.Tag.ToString
                If (dss.Tag.ToString.ToUpper.Contains("MIN") Or _
                    dss.Tag.ToString.ToUpper.Contains("MAX")) And _
                   (Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusageGraphGradeline Or _
                    Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusageGraphProfile) Then
                    If Me.GraphGraphset.ShowAnimationUsing > 0 Then
                        dsV.LineStyle.DashStyle = DashStyle.Dash
                    End If
                End If
                If dss.Tag.ToString.ToUpper.Contains("100%") And _
                    Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve Then
                    dsV.LineStyle.DashStyle = DashStyle.Dash
                    dsV.Color = entries(icount - 1).Color
                End If
                ' The AOR and POR checks come after the 100% check, so a tag matching several of
                ' them ends up with the style and colour of the last match.
                If dss.Tag.ToString.ToUpper.Contains("AOR") And _
                     Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve Then
                    dsV.LineStyle.DashStyle = DashStyle.DashDotDot
                    dsV.Color = Color.Green
                End If
                If dss.Tag.ToString.ToUpper.Contains("POR") And _
                     Me.GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve Then
                    dsV.LineStyle.DashStyle = DashStyle.DashDot
                    dsV.Color = Color.Red
                End If
            End If
            dsV.LineStyle.Thickness = 2
            dsV.Antialiasing = True
        End If

    End Sub
End Class
