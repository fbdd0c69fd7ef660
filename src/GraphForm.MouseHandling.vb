' These handlers turn mouse gestures on the chart into layout changes, hover tooltips and peak
' picking. MouseDown records the press point and uses a hit test either to raise one of five drag
' flags or, for PFA graphs on writable scenarios, to anchor a selection corner inside the diagram.
' MouseMove stretches the selection box. Once the pointer is more than 10 pixels from the press,
' it also moves the dragged element according to which band of the control the pointer is in, or
' shows point tooltips when no button is held. MouseUp clears the flags and, for PFA graphs, calls
' ProcessManualPoints, which finds the highest local peak in the box and passes it to
' CreateMaximumAnnotation. The drag flags, selection corners and current annotation are shared
' fields, and MouseUp resets them so the next gesture starts clean.
Option Compare Text

Imports DevExpress.XtraCharts
Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

#Region "GRAPH EVENT HANDLERS"

    Private Sub GRA_Data_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GRA_Data.MouseDown

        ' While this graph or the tiler's controller is in animation play mode, presses are
        ' ignored, so no drag or selection can begin.
        If AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Or docGraphTiler.ControllerGraphAnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Then
            Exit Sub
        End If

        ' Both press positions are stored for any button, before the left-button check. MouseMove
        ' measures its 10-pixel threshold from startpoint.
        MouseDownLoc = e.Location
        startpoint = New PointF(e.X, e.Y)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub

        ' A press on the legend, the title or an axis title starts dragging it; MouseMove places it
        ' and MouseUp ends the drag.
        Dim hitInfo As ChartHitInfo = GRA_Data.CalcHitInfo(e.Location)
        Select Case hitInfo.HitTest
            Case ChartHitTest.Legend
                StartLegendDrag = True
            Case ChartHitTest.ChartTitle
                StartTitleDrag = True
            Case ChartHitTest.AxisTitle
                ' The hit object is compared by reference with each axis title, so an axis title
                ' other than these three raises no flag.
                If hitInfo.HitObject Is GraphAxisX.Title Then
                    StartAxisXDrag = True
                ElseIf hitInfo.HitObject Is GraphAxisY.Title Then
                    StartAxisYDrag = True
                ElseIf hitInfo.HitObject Is GraphAxisY2.Title Then
                    StartAxisY2Drag = True
                End If
            Case Else
                ' Peak picking starts a selection box on the same terms MouseUp ends it.
                If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePFA And ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = 0 Then
                    ' A corner is anchored only when the press lands inside the diagram bounds.
                    ' Otherwise firstSelectionCorner stays empty and MouseMove draws no box.
                    If CalculateDiagramBounds().Contains(e.Location) Then
                        AnnotationsRemove()
                        firstSelectionCorner = e.Location
                    End If
                End If
        End Select

    End Sub

    Private Sub GRA_Data_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GRA_Data.MouseMove

        If AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Or docGraphTiler.ControllerGraphAnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Then
            Exit Sub
        End If

        ' While any drag flag is set, the selection box is left alone.
        If StartLegendDrag Or StartAxisXDrag Or StartAxisY2Drag Or StartAxisYDrag Or StartTitleDrag Then
            'DoNothing
        Else
            'First see if a selection is in progress.
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Not firstSelectionCorner.IsEmpty Then
                ' The new corner is computed against the diagram bounds. An empty result, or a
                ' corner equal to the first one, leaves the previous rectangle and skips the
                ' repaint.
                lastSelectionCorner = GetLastSelectionCornerPosition(e.Location, CalculateDiagramBounds())
                If Not lastSelectionCorner.IsEmpty Then
                    If firstSelectionCorner <> lastSelectionCorner Then
                        selectionRectangle = CreateRectangle(firstSelectionCorner, lastSelectionCorner)

                        Me.GRA_Data.Invalidate()
                    End If
                End If
            End If
        End If
        ' The threshold is checked per axis. For example, a press at (100,100) and a move to
        ' (105,112) passes, because Y has moved 12 pixels.
        If Math.Abs(startpoint.X - e.X) > 10 Or Math.Abs(startpoint.Y - e.Y) > 10 Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                If StartLegendDrag Or StartAxisXDrag Or StartAxisY2Drag Or StartAxisYDrag Or StartTitleDrag Then

                    If StartLegendDrag And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
                        Dim hi1 As ChartHitInfo = GRA_Data.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
                        ' The horizontal position is split into five bands. For a 500-pixel-wide
                        ' control, x=5 gives LeftOutside, x=150 gives Left (below 200), x=250
                        ' gives Center (below 300), x=400 gives Right (below 490) and x=495 gives
                        ' RightOutside.
                        If e.X < 10 Then
                            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
                        ElseIf e.X < GRA_Data.Width / 5 * 2 Then
                            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left
                        ElseIf e.X < GRA_Data.Width / 5 * 3 Then
                            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                        ElseIf e.X < GRA_Data.Width - 10 Then
                            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                        Else
                            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
                        End If

                        ' The vertical bands mirror the horizontal ones: within 10 pixels of the
                        ' top or bottom edge the legend goes outside, and the middle fifth centres
                        ' it.
                        If e.Y < 10 Then
                            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
                        ElseIf e.Y < GRA_Data.Height / 5 * 2 Then
                            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
                        ElseIf e.Y < GRA_Data.Height / 5 * 3 Then
                            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                        ElseIf e.Y < GRA_Data.Height - 10 Then
                            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
                        Else
                            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
                        End If
                    End If

                    If StartTitleDrag And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
                        ' The title snaps to thirds of the width. For a 600-pixel control, x below
                        ' 200 gives Near, below 400 gives Center, and anything else gives Far.
                        If e.X < GRA_Data.Width / 3 Then
                            GraphHeader.Alignment = StringAlignment.Near
                        ElseIf e.X < GRA_Data.Width / 3 * 2 Then
                            GraphHeader.Alignment = StringAlignment.Center
                        Else
                            GraphHeader.Alignment = StringAlignment.Far
                        End If
                    End If

                    If StartAxisXDrag And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
                        If e.X < GRA_Data.Width / 3 Then
                            GraphAxisX.Title.Alignment = StringAlignment.Near
                        ElseIf e.X < GRA_Data.Width / 3 * 2 Then
                            GraphAxisX.Title.Alignment = StringAlignment.Center
                        Else
                            GraphAxisX.Title.Alignment = StringAlignment.Far
                        End If
                    End If

                    If StartAxisYDrag And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
                        ' For the vertical axis titles, the mapping runs the other way: the top
                        ' third gives Far and the bottom third gives Near.
                        If e.Y < GRA_Data.Height / 3 Then
                            GraphAxisY.Title.Alignment = StringAlignment.Far
                        ElseIf e.Y < GRA_Data.Height / 3 * 2 Then
                            GraphAxisY.Title.Alignment = StringAlignment.Center
                        Else
                            GraphAxisY.Title.Alignment = StringAlignment.Near
                        End If
                    End If

                    If StartAxisY2Drag And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
                        If e.Y < GRA_Data.Height / 3 Then
                            GraphAxisY2.Title.Alignment = StringAlignment.Far
                        ElseIf e.Y < GRA_Data.Height / 3 * 2 Then
                            GraphAxisY2.Title.Alignment = StringAlignment.Center
                        Else
                            GraphAxisY2.Title.Alignment = StringAlignment.Near
                        End If
                    End If

                End If
            Else

                ' This branch runs when the left button is not held. The first hot rectangle under
                ' the pointer sets the hand cursor and ends the loop. Each rectangle before it
                ' that misses resets the cursor and hides the tooltip.
                Try
                    For Each hotRect In JCTrects
                        If hotRect.rect.Contains(e.Location) Then
                            Me.Cursor = Cursors.Hand
                            ' A tooltip is built only for hot rectangles with empty text, using
                            ' the series point that the rectangle refers to.
                            If hotRect.text = "" Then
                                Dim pt As SeriesPoint = GRA_Data.Series(hotRect.point.Series).Points(hotRect.point.PointIndex)
                                Dim srtArgument As Double = pt.NumericalArgument
                                Dim srtValue As Double = pt.Values(0)
                                Dim rngMax As Long
                                Dim rngMin As Long
                                ' The smaller and larger of argument and value become the range
                                ' passed to FormattedNumber. Assigning to Long rounds them, so an
                                ' argument of 12.6 and a value of 3.2 give rngMax 13 and rngMin 3.
                                If srtArgument > srtValue Then
                                    rngMax = srtArgument
                                    rngMin = srtValue
                                Else
                                    rngMax = srtValue
                                    rngMin = srtArgument
                                End If
                                Dim textToShow As String = FormatAnnotText(GraphAxisX.Title.Text.Trim, GraphAxisY.Title.Text.Trim, "", "", CommonNumbers.FormattedNumber(pt.NumericalArgument, rngMin, rngMax, OutputData.Digits), CommonNumbers.FormattedNumber(pt.Values(0), rngMin, rngMax, OutputData.Digits))
                                Dim seriesName As String = GRA_Data.Series(hotRect.point.Series).LegendText
                                ' The series name is put in front only when the chart has more
                                ' than one series.
                                If GRA_Data.Series.Count > 1 Then
                                    textToShow = seriesName + vbCrLf + textToShow
                                End If
                                ' Line breaks and spaces are replaced by an HTML break tag and
                                ' non-breaking-space entities before the text is shown.
                                textToShow = textToShow.Replace(vbCrLf, "<br>")
                                textToShow = textToShow.Replace(" ", "&nbsp;")
                                ' The tooltip is placed 40 pixels above the top-left corner of the
                                ' hot rectangle.
                                tt_graph.Show(textToShow, GRA_Data, New Point(hotRect.rect.X, hotRect.rect.Y - 40))
                            End If
                            Exit For
                        Else
                            Me.Cursor = Cursors.Default
                            tt_graph.Hide(GRA_Data)
                        End If
                    Next
                Finally

                End Try
            End If
            ' The chart repaints on every move past the threshold, whether the move dragged an
            ' element or only hovered.
            Me.GRA_Data.Invalidate()
        End If

    End Sub

    Private Sub GRA_Data_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GRA_Data.MouseUp

        ' An exception in any step here skips the rest of this block but is swallowed, so the PFA
        ' handling below still runs.
        Try

            globalToolTip.Hide()

            Me.Cursor = Cursors.Default

            ' All drag flags are cleared on every release, so the next press starts with no drag
            ' in progress.
            StartLegendDrag = False
            StartAxisXDrag = False
            StartAxisYDrag = False
            StartAxisY2Drag = False
            StartTitleDrag = False

            ResetJunctionSeries()

            CheckChanges()

            If panelData.Visible = True Then
                lstData.Focus()
            End If

        Catch ex As Exception
        End Try

        ' This is the same condition MouseDown uses to anchor a corner. AddPFARecords runs on
        ' every release, but peaks are processed only when MouseMove formed a rectangle.
        If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePFA And ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = 0 Then
            AddPFARecords()
            If Not selectionRectangle.IsEmpty Then
                ProcessManualPoints()
            End If
            ' Clearing the corners and rectangle means a later move with the button down does not
            ' grow a box until a new press anchors one.
            lastSelectionCorner = Point.Empty
            firstSelectionCorner = lastSelectionCorner
            selectionRectangle = Rectangle.Empty

            AnnotationsAdd()

        End If
    End Sub

    ''' <summary>
    ''' Maps both pixel corners to diagram coordinates and gives up if the first corner maps to
    ''' nothing. It then scans every series for strict local maxima inside the resulting data-space
    ''' rectangle and keeps the highest one. That point is selected in lstData and annotated.
    ''' </summary>
    Private Sub ProcessManualPoints()
        Dim MaxPoint As SeriesPoint
        Dim MaxPointPosition As Integer
        Dim maxSeriesIndex As Integer
        Dim diagram As SwiftPlotDiagram = GRA_Data.Diagram
        Dim firstSelectionDiagramPoint As DiagramCoordinates = diagram.PointToDiagram(firstSelectionCorner)
        Dim lastSelectionDiagramPoint As DiagramCoordinates = diagram.PointToDiagram(lastSelectionCorner)
        If firstSelectionDiagramPoint.IsEmpty Then
            Exit Sub
        End If

        Dim adjustedY As Integer
        ' When the end corner falls outside the plot, the search walks upward one pixel at a time
        ' until a position converts. For example, a release at Y=300 just below the plot tries
        ' 299, 298 and so on, and stops once adjustedY goes below zero.
        If lastSelectionDiagramPoint.IsEmpty Then
            adjustedY = lastSelectionCorner.Y
            While lastSelectionDiagramPoint.IsEmpty
                adjustedY -= 1
                lastSelectionDiagramPoint = diagram.PointToDiagram(New Point(lastSelectionCorner.X, adjustedY))
                If adjustedY < 0 Then
                    Exit Sub
                End If
            End While
        End If

        Dim firstSelectionPoint As PointF = New PointF(firstSelectionDiagramPoint.NumericalArgument, firstSelectionDiagramPoint.NumericalValue)
        Dim lastSelectionPoint As PointF = New PointF(lastSelectionDiagramPoint.NumericalArgument, lastSelectionDiagramPoint.NumericalValue)
        Dim selectionRect As RectangleF = CreateRectangle(firstSelectionPoint, lastSelectionPoint)
        For SeriesIndex = 0 To GRA_Data.Series.Count - 1
            Dim currentSeries As Series = GRA_Data.Series(SeriesIndex)
            ' The loop stops three points short of the end so that pt3 exists. The first and last
            ' points can never be peaks, and a series with fewer than three points is skipped
            ' entirely.
            For PointIndex = 0 To currentSeries.Points.Count - 3
                Dim pt As SeriesPoint = currentSeries.Points(PointIndex)
                Dim pt2 As SeriesPoint = currentSeries.Points(PointIndex + 1)
                Dim pt3 As SeriesPoint = currentSeries.Points(PointIndex + 2)
                Dim arg As Single = pt2.NumericalArgument
                Dim pointvalv As Single = pt2.Values(0)
                ' A point counts as a peak only if it is strictly higher than both neighbours,
                ' with values compared as Single. Values 1, 5, 3 make the middle point a peak,
                ' while 5, 5, 3 do not.
                If selectionRect.Contains(arg, pointvalv) _
                    AndAlso (CSng(pt.Values(0)) < CSng(pt2.Values(0)) _
                    And CSng(pt2.Values(0)) > CSng(pt3.Values(0))) Then
                    If MaxPoint Is Nothing Then
                        MaxPoint = pt2
                        MaxPointPosition = PointIndex + 1
                        maxSeriesIndex = SeriesIndex
                    ElseIf MaxPoint.Values(0) < pt2.Values(0) Then
                        MaxPoint = pt2
                        MaxPointPosition = PointIndex + 1
                        maxSeriesIndex = SeriesIndex
                    End If
                End If
            Next
        Next
        ' This is assigned before the Nothing check, so when no peak is found it becomes 0.
        MaxSelectedSeriesIndex = maxSeriesIndex
        If MaxPoint Is Nothing Then
            Exit Sub
        Else
            If Me.lstData.Nodes.Count = 0 Then
            Else
                ' Selecting the node assumes the tree holds one top-level node per series, with
                ' children in the same order as that series' points.
                lstData.SelectedNode = lstData.Nodes(maxSeriesIndex).Nodes(MaxPointPosition)
            End If
        End If
        CreateMaximumAnnotation(MaxPoint)

    End Sub

    ''' <summary>
    ''' Replaces any earlier peak annotation with one for pt. If the view is zoomed, it recentres
    ''' the visible ranges on pt, then chooses the connector angle from where pt sits in the view.
    ''' </summary>
    Sub CreateMaximumAnnotation(ByVal pt As SeriesPoint)
        If pt Is Nothing Then
            Exit Sub
        End If
        If CurrentPointAnnotation Is Nothing Then
        Else
            ' The Tag holds the point the previous annotation was attached to (set below), so the
            ' annotation can be removed from that point's own collection.
            CType(CurrentPointAnnotation.Tag, SeriesPoint).Annotations.Remove(CurrentPointAnnotation)
            CurrentPointAnnotation = Nothing
        End If
        Dim rngMax As Long
        Dim rngMin As Long
        Dim Argument = pt.NumericalArgument
        Dim Value = pt.Values(0)

        If Argument > Value Then
            rngMax = Argument
            rngMin = Value
        Else
            rngMax = Value
            rngMin = Argument
        End If
        Dim pointText As String = FormatAnnotText(GraphAxisX.Title.Text.Trim, GraphTitleStripUnits(GraphAreaEnum.YAxis), "", "", CommonNumbers.FormattedNumber(Argument, rngMax, rngMin, OutputData.Digits), CommonNumbers.FormattedNumber(Value, rngMax, rngMin, OutputData.Digits))

        ' The series name comes from MaxSelectedSeriesIndex rather than from pt, so a caller must
        ' set that index first, as ProcessManualPoints does.
        Dim seriesName As String = GRA_Data.Series(MaxSelectedSeriesIndex).LegendText
        If GRA_Data.Series.Count > 1 Then
            pointText = seriesName + vbCrLf + pointText
        End If

        CurrentPointAnnotation = pt.Annotations.AddTextAnnotation("temp", pointText)
        CurrentPointAnnotation.Font = New Font("Consolas", 9, FontStyle.Regular)
        CurrentPointAnnotation.Padding.All = 8
        CurrentPointAnnotation.AutoSize = True
        CurrentPointAnnotation.TextAlignment = StringAlignment.Near
        ' The point is stored in Tag so that the next call can find and remove this annotation.
        CurrentPointAnnotation.Tag = pt
        ' RuntimeMoving lets the user drag the annotation box after it is placed.
        CurrentPointAnnotation.RuntimeMoving = True
        Dim relpos As RelativePosition = CurrentPointAnnotation.ShapePosition
        relpos.ConnectorLength = 70

        ' Despite its name, ptRadius holds the full width of the visible range, so half of it is
        ' used on each side.
        Dim ptRadius As Double = GraphAxisX.VisualRange.MaxValue - GraphAxisX.VisualRange.MinValue
        Dim ptRadius_y As Double = GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue
        ' Recentring happens only when the axis is zoomed, meaning the visible range differs from
        ' the whole range. For example, a visible X range of 40 to 60 and a peak at 75 give a new
        ' range of 65 to 85.
        If GraphAxisX.VisualRange.MaxValue = GraphAxisX.WholeRange.MaxValue And GraphAxisX.VisualRange.MinValue = GraphAxisX.WholeRange.MinValue Then
        Else
            GraphAxisX.VisualRange.MinValue = pt.NumericalArgument - ptRadius / 2
            GraphAxisX.VisualRange.MaxValue = pt.NumericalArgument + ptRadius / 2
        End If
        If GraphAxisY.VisualRange.MaxValue = GraphAxisY.WholeRange.MaxValue And GraphAxisY.VisualRange.MinValue = GraphAxisY.WholeRange.MinValue Then
        Else
            GraphAxisY.VisualRange.MinValue = pt.Values(0) - ptRadius_y / 2
            GraphAxisY.VisualRange.MaxValue = pt.Values(0) + ptRadius_y / 2
        End If

        ' This picks one of four connector angles. The side depends on whether the argument is
        ' below the midpoint of the visible X range, and on whether the value is below the midpoint
        ' of the visible Y range.
        If pt.NumericalArgument < GraphAxisX.VisualRange.MaxValue - ptRadius / 2 Then
            ' After recentring on both axes, the point sits on both midpoints. Neither "below"
            ' test then normally holds, and the angle is 215.
            If pt.Values(0) < GraphAxisY.VisualRange.MaxValue - ptRadius_y / 2 Then
                relpos.Angle = 35
            Else
                relpos.Angle = 325
            End If
        Else
            If pt.Values(0) < GraphAxisY.VisualRange.MaxValue - ptRadius_y / 2 Then
                relpos.Angle = 145
            Else
                relpos.Angle = 215
            End If
        End If

    End Sub

#End Region


End Class
