' Draws the chart's custom overlays on top of the DevExpress chart GRA_Data each time it paints.
' In order, these are a crosshair with axis value labels, a red time marker line, JCT text boxes,
' PFA dot markers and pump system curve cross markers. Each overlay sits in its own Try block, so
' an exception in one does not stop the ones after it. The JCTrects list is cleared and then
' filled again by the JCT, PFA and pump passes, in that order. Later boxes are moved to avoid
' earlier ones, so the list always reflects the most recent paint.
Option Compare Text

Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports System.Reflection
Imports DevExpress.XtraCharts

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs on every repaint of GRA_Data and paints straight onto e.Graphics after the chart has
    ''' drawn itself. Because this is a paint handler, it must be cheap and must not throw. All its
    ''' failures are caught and ignored, so a broken overlay simply does not appear.
    ''' </summary>
    Private Sub GRA_Data_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GRA_Data.Paint

        ''draw crosshair lines
        If (CheckedOtherGraphs = False) Then
            ''check for other graphs to see if shift is pressed
            ''in order to show crosshairs
            CheckOtherGraphs()
        End If

        ' During animation playback, whether on this graph or on the controller graph of
        ' docGraphTiler, the whole crosshair block is skipped. The time marker and point overlays
        ' below are still drawn.
        If (AnimationMode = AnimationModeEnum.AnimationModePlay Or (docGraphTiler IsNot Nothing AndAlso docGraphTiler.ControllerGraphAnimationMode = AnimationModeEnum.AnimationModePlay)) Then
        Else

            Try

                If (GRA_Data.Series.Count = 0 And lblError.Text = "") Then
                End If

                ' The crosshair is drawn only when the chart's CrosshairEnabled is True.
                ' DefaultBoolean.Default does not count as enabled here.
                If (GRA_Data.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.True) Then

                    Dim crosshairColor As Color = Color.FromArgb(222, 57, 205)
                    Dim graphposition As DiagramCoordinates
                    Dim s As String

                    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                    ' Reads the non-public field lastMappingBounds from the pane by reflection to
                    ' get the plot area's pixel rectangle (rbase). All line ends and label
                    ' positions below depend on it. If the field cannot be found, the later
                    ' GetValue call fails and the outer Catch skips the crosshair.
                    Dim mi As FieldInfo = GetType(XYDiagramPaneBase).GetField("lastMappingBounds", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetField)
                    Dim rbase As Rectangle

                    If (TypeOf GRA_Data.Diagram Is XYDiagram) Then
                        Dim ddiagramX As XYDiagram = CType(GRA_Data.Diagram, XYDiagram)

                        ' The cursor's Y is clamped into the plot bounds before it is converted to
                        ' diagram coordinates. This lets the X value still resolve when the mouse
                        ' is above or below the pane. For example, with Top 20 and Bottom 300, a
                        ' cursor at Y 5 is treated as Y 20.
                        Dim newpoint As Point = GRA_Data.PointToClient(Cursor.Position)
                        rbase = mi.GetValue(ddiagramX.DefaultPane)
                        If (rbase.Top > newpoint.Y) Then newpoint.Y = rbase.Top
                        If (rbase.Bottom < newpoint.Y) Then newpoint.Y = rbase.Bottom

                        graphposition = ddiagramX.PointToDiagram(newpoint)
                    End If

                    ' SwiftPlotDiagram is handled exactly like XYDiagram. It is a separate branch
                    ' because the two types expose DefaultPane and PointToDiagram separately.
                    If (TypeOf GRA_Data.Diagram Is SwiftPlotDiagram) Then
                        Dim ddiagramX As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)

                        Dim newpoint As Point = GRA_Data.PointToClient(Cursor.Position)
                        rbase = mi.GetValue(ddiagramX.DefaultPane)
                        If (rbase.Top > newpoint.Y) Then newpoint.Y = rbase.Top
                        If (rbase.Bottom < newpoint.Y) Then newpoint.Y = rbase.Bottom

                        graphposition = ddiagramX.PointToDiagram(newpoint)
                    End If


                    ' padding is added above and below the label text. The fixed 8 below widens
                    ' each label box, so the text sits inside with a small margin.
                    Dim padding As Integer = 4
                    Dim thisPoint As Point
                    Dim sFormat As System.Drawing.StringFormat
                    sFormat = New System.Drawing.StringFormat
                    sFormat.Alignment = StringAlignment.Center
                    sFormat.LineAlignment = StringAlignment.Center
                    Using crosshairPen As New Pen(crosshairColor), crosshairBrush As New SolidBrush(crosshairColor)

                    thisPoint = GRA_Data.PointToClient(Cursor.Position)

                    ' When the cursor is outside the plot horizontally, or no X axis resolved, no
                    ' vertical line is drawn. Instead every sibling GraphForm has its shared
                    ' crosshair flag and value reset and is invalidated, so those charts repaint
                    ' without the linked crosshair.
                    If thisPoint.X < rbase.Left Or thisPoint.X > rbase.Right Or graphposition.AxisX Is Nothing Then

                        ''mark other graphs

                        If Me.Parent.Controls.Count > 1 Then
                            For Each ctl As Control In Me.Parent.Controls
                                If ctl Is Me Then
                                Else
                                    Dim tempvar As GraphForm = CType(ctl, GraphForm)
                                    tempvar.ShowCrosshairOther = False
                                    tempvar.ShowCrosshairOtherValue = 0
                                    tempvar.GRA_Data.Invalidate()
                                End If
                            Next
                        End If

                    Else

                        ' Reads the X value under the cursor and formats it with the configured
                        ' digit count. The label box is the text size plus 8 in each direction.
                        ' For example, text of 40×13 gives a 48×21 box, centred on the cursor X
                        ' and placed 6 px below the plot bottom.
                        Dim gtmp As Double = graphposition.GetAxisValue(GraphAxisX).NumericalValue
                        s = FormattedNumber(gtmp, gtmp, gtmp, COMPDATA.OutputData.Digits)
                        Dim rectdim As SizeF = e.Graphics.MeasureString(s.ToString, Me.Font)
                        Dim rectdimActual As New SizeF(rectdim.Width + 8, rectdim.Height + padding * 2)
                        e.Graphics.DrawLine(crosshairPen, New Point(thisPoint.X, rbase.Top), New Point(thisPoint.X, rbase.Top + rbase.Height))

                        ' The X label is drawn only if the X axis is not explicitly hidden.
                        ' Default visibility counts as shown.
                        If Not GraphAxisX.Visibility = DevExpress.Utils.DefaultBoolean.False Then
                            e.Graphics.FillRectangle(crosshairBrush, New Rectangle(CInt(thisPoint.X - rectdimActual.Width / 2), rbase.Top + rbase.Height + 6, CInt(rectdimActual.Width), CInt(rectdimActual.Height + 1)))
                            e.Graphics.DrawString(s, Me.Font, Brushes.White, New Point(CInt(thisPoint.X - rectdimActual.Width / 2 + padding), rbase.Top + rbase.Height + 7 + padding))
                        End If

                    End If

                    ' The horizontal line and Y label are drawn only when the cursor is vertically
                    ' inside the plot and a Y axis resolved. The Y label box is right-aligned 6 px
                    ' to the left of the plot's left edge and centred on the cursor Y.
                    If thisPoint.Y < rbase.Top Or thisPoint.Y > rbase.Top + rbase.Height Or graphposition.AxisY Is Nothing Then
                    Else

                        Dim gtmp As Double = graphposition.GetAxisValue(GraphAxisY).NumericalValue
                        s = FormattedNumber(gtmp, gtmp, gtmp, COMPDATA.OutputData.Digits)
                        Dim rectdim As SizeF = e.Graphics.MeasureString(s.ToString, Me.Font)
                        Dim rectdimActual As New SizeF(rectdim.Width + 8, rectdim.Height + padding * 2)
                        e.Graphics.DrawLine(crosshairPen, New Point(rbase.Left, thisPoint.Y), New Point(rbase.Right, thisPoint.Y))
                        e.Graphics.FillRectangle(crosshairBrush, New Rectangle(CInt(rbase.Left - rectdimActual.Width - 6), CInt(thisPoint.Y - rectdimActual.Height / 2), CInt(rectdimActual.Width), CInt(rectdimActual.Height + 1)))
                        e.Graphics.DrawString(s, Me.Font, Brushes.White, New Point(CInt(rbase.Left - rectdimActual.Width - 6 + padding), CInt(thisPoint.Y - rectdim.Height / 2 + 1)))


                        ' Secondary Y axis label, placed 6 px right of the plot's right edge at
                        ' the cursor height. Its own Try means a failure reading GraphAxisY2
                        ' leaves the primary labels already drawn.
                        Try
                            If (graphposition.GetAxisValue(GraphAxisY2) Is Nothing) Then
                            Else
                                Dim y2 As Double = graphposition.GetAxisValue(GraphAxisY2).NumericalValue
                                ' Double.Equals, unlike the = operator, returns True for NaN. So
                                ' this check does detect a missing value and skips the label.
                                If (y2.Equals(Double.NaN)) Then Exit Try
                                gtmp = y2
                                Dim s1 As String
                                s1 = FormattedNumber(gtmp, gtmp, gtmp, COMPDATA.OutputData.Digits)
                                Dim rectdim2 As SizeF = e.Graphics.MeasureString(s1.ToString, Me.Font)
                                Dim rectdimActual2 As New SizeF(rectdim2.Width + 8, rectdim2.Height + padding * 2)
                                e.Graphics.FillRectangle(crosshairBrush, New Rectangle(rbase.Right + 6, CInt(thisPoint.Y - rectdimActual2.Height / 2), CInt(rectdimActual2.Width), CInt(rectdimActual2.Height + 1)))
                                e.Graphics.DrawString(s1, Me.Font, Brushes.White, New Point(rbase.Right + 6 + padding, CInt(thisPoint.Y - rectdim2.Height / 2 + 1)))
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    End Using
                End If
            Catch
            End Try
        End If


        ' Time marker: a red vertical line at ShowTimeValue on the X axis, drawn whenever ShowTime
        ' is set, whatever the crosshair and animation state.
        Try
            If (Not ShowTime) Then Exit Try

            Dim lineColor As Color = Color.Red
            Dim axisvalue As Double
            Dim shiftString As String = ""

            axisvalue = ShowTimeValue

            ' A value outside the visible X range is clamped to the nearest edge, and a direction
            ' mark replaces the number. For example, with a visual range of 0–100 and
            ' ShowTimeValue 150, the line is drawn at 100 and labelled ">".
            If ((ShowTimeValue < GraphAxisX.VisualRange.MinValue)) Then
                axisvalue = GraphAxisX.VisualRange.MinValue
                shiftString = "<"
            End If
            If ((ShowTimeValue > GraphAxisX.VisualRange.MaxValue)) Then
                axisvalue = GraphAxisX.VisualRange.MaxValue
                shiftString = ">"
            End If

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            Dim mi As FieldInfo = GetType(XYDiagramPaneBase).GetField("lastMappingBounds", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetField)
            Dim rbase As Rectangle

            Dim thisPoint As Point
            Dim graphposition As DiagramCoordinates

            If (TypeOf GRA_Data.Diagram Is XYDiagram) Then
                Dim ddiagramX As XYDiagram = CType(GRA_Data.Diagram, XYDiagram)
                rbase = mi.GetValue(ddiagramX.DefaultPane)

                ' Maps the (clamped) X value at the top of the Y range to pixels. Only the X of
                ' this point is used, for the vertical line.
                Dim pointClient As ControlCoordinates = ddiagramX.DiagramToPoint(axisvalue, GraphAxisY.VisualRange.MaxValue)
                thisPoint = pointClient.Point
                graphposition = ddiagramX.PointToDiagram(GRA_Data.PointToClient(pointClient.Point))
            End If
            If (TypeOf GRA_Data.Diagram Is SwiftPlotDiagram) Then
                Dim diagramSwift As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)
                Dim pointClient As ControlCoordinates = diagramSwift.DiagramToPoint(axisvalue, GraphAxisY.VisualRange.MaxValue)
                thisPoint = pointClient.Point
                rbase = mi.GetValue(diagramSwift.DefaultPane)
                graphposition = diagramSwift.PointToDiagram(GRA_Data.PointToClient(pointClient.Point))
            End If

            Dim padding As Integer = 4

            Dim sFormat As System.Drawing.StringFormat
            sFormat = New System.Drawing.StringFormat
            sFormat.Alignment = StringAlignment.Center
            sFormat.LineAlignment = StringAlignment.Center

            Using crosshairPen As New Pen(lineColor), crosshairBrush As New SolidBrush(lineColor)

            ' An in-range label shows the unclamped ShowTimeValue. When clamped, the "<" or ">"
            ' set above is shown instead.
            Dim gtmp As Double = ShowTimeValue
            Dim s As String = FormattedNumber(gtmp, gtmp, gtmp, COMPDATA.OutputData.Digits)
            If (shiftString <> "") Then s = shiftString
            Dim rectdim As SizeF = e.Graphics.MeasureString(s.ToString, Me.Font)
            Dim rectdimActual As New SizeF(rectdim.Width + 8, rectdim.Height + padding * 2)
            e.Graphics.DrawLine(crosshairPen, New Point(thisPoint.X, rbase.Top), New Point(thisPoint.X, rbase.Top + rbase.Height))

            If Not GraphAxisX.Visibility = DevExpress.Utils.DefaultBoolean.False Then
                ' The normal label is a filled box under the axis. The ">" mark is drawn in bold 8
                ' pt red to the right of the line, and "<" to the left of it, just above the plot
                ' bottom.
                If (shiftString = "") Then
                    e.Graphics.FillRectangle(crosshairBrush, New Rectangle(CInt(thisPoint.X - rectdimActual.Width / 2), rbase.Top + rbase.Height + 6, CInt(rectdimActual.Width), CInt(rectdimActual.Height + 1)))
                    e.Graphics.DrawString(s, Me.Font, Brushes.White, New Point(CInt(thisPoint.X - rectdimActual.Width / 2 + padding), rbase.Top + rbase.Height + 7 + padding))
                ElseIf (shiftString = ">") Then
                    Using boldFont As New System.Drawing.Font(Me.Font.FontFamily.Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(s, boldFont, crosshairBrush, New Point(thisPoint.X + padding, CInt(rbase.Top + rbase.Height - rectdimActual.Height - 1 + padding)))
                    End Using
                Else
                    Using boldFont As New System.Drawing.Font(Me.Font.FontFamily.Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(s, boldFont, crosshairBrush, New Point(CInt(thisPoint.X - rectdimActual.Width + padding), CInt(rbase.Top + rbase.Height - rectdimActual.Height + 1 + padding)))
                    End Using
                End If
            End If
            End Using

        Catch
        End Try


        '' Draw overlay box for JCT in FRPSU
        JCTrects.Clear()

        ' JCT overlay: each point of Jseries gets a white, orange-bordered box showing its Tag
        ' text near its plotted position. It is drawn only when the toolbar toggle is checked, and
        ' the box is recorded in JCTrects.
        Try
            If tb_Gr_ShowJctOverlay.Checked = False Then Exit Try

            Using jct_font As New Font(Me.Font.FontFamily.Name, 8)

            For Each sp As SeriesPoint In Jseries.Points

                Dim seriesBase As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)

                ' get value of point
                Dim pcd As ControlCoordinates = CType(GRA_Data.Diagram, SwiftPlotDiagram).DiagramToPoint(sp.Argument, sp.Values.Item(0))

                Dim ptd As PointF = pcd.Point

                ' The box is the measured Tag text plus 2 px in each dimension. Measuring happens
                ' before the range check, so out-of-range points are still measured but then
                ' skipped.
                Dim stringSize As SizeF = e.Graphics.MeasureString(sp.Tag.ToString, jct_font)
                stringSize.Width = stringSize.Width + 2
                stringSize.Height = stringSize.Height + 2

                If sp.Argument < GraphAxisX.VisualRange.MinValue Or sp.Argument > GraphAxisX.VisualRange.MaxValue Then Continue For

                ' If the control's Top is 3, the box sits fully above the point. Otherwise it
                ' straddles the point. For example, a box 14 px tall has its top 14 px above the
                ' point in the first case, and 14/2 − 2 = 5 px above it in the second.
                Dim heightChange As Single = stringSize.Height
                If (Me.Top <> 3) Then heightChange = (heightChange / 2) - 2
                Dim ownrect As Rectangle = New Rectangle(ptd.X - stringSize.Width / 2, ptd.Y - heightChange, stringSize.Width, stringSize.Height)

                ' Collision avoidance: each pass moves the box down by the height of every
                ' already-placed box it overlaps, plus 2 px, and repeats until a pass finds no
                ' overlap. For example, a box at Y 100 hitting a 14 px box moves to 116. The final
                ' spot is then recorded so later boxes avoid it.
                Dim succes As Boolean = False
                Do While succes = False
                    succes = True
                    For Each jr As Jrect In JCTrects
                        If jr.rect.IntersectsWith(ownrect) = True Then
                            ownrect.Y = ownrect.Y + jr.rect.Height + 2
                            succes = False
                        End If
                    Next
                    If succes = True Then
                        Dim newRect As Jrect = New Jrect
                        newRect.rect = ownrect
                        newRect.text = sp.Tag.ToString
                        JCTrects.Add(newRect)
                    End If
                Loop

                e.Graphics.FillRectangle(Brushes.White, ownrect)
                e.Graphics.DrawRectangle(Pens.Orange, ownrect)
                e.Graphics.DrawString(CStr(sp.Tag), jct_font, Brushes.Black, New PointF(ownrect.X + 1, ownrect.Y + 2))
            Next
            End Using
        Catch ex As Exception
        End Try

        '' Draw overlay box for PFA points
        Try
            ' PFA overlay: it applies only to PFA graphs and is skipped entirely when the active
            ' scenario's type flag is 1.
            If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePFA Then
                If COMPDATA.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = 1 Then
                    Exit Try
                Else

                    Using PFA_font As New Font(Me.Font.FontFamily.Name, 8)

                    ' Each PFARecords entry names a series index and a point index within
                    ' GRA_Data. The point's current argument and value give its pixel position.
                    For Each s As SeriesAndPointIndex In PFARecords

                        Dim seriesBase As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)

                        ' get value of point
                        Dim pt As SeriesPoint = GRA_Data.Series.Item(s.Series).Points.Item(s.PointIndex)
                        Dim pcd As ControlCoordinates = CType(GRA_Data.Diagram, SwiftPlotDiagram).DiagramToPoint(pt.Argument, pt.Values.Item(0))

                        Dim ptd As PointF = pcd.Point

                        ' Points outside either visible axis range are skipped. Points of series
                        ' unchecked in the legend are skipped next, so hidden series get no
                        ' markers.
                        If pt.Argument < GraphAxisX.VisualRange.MinValue Or pt.Argument > GraphAxisX.VisualRange.MaxValue Or pt.Values.Item(0) < GraphAxisY.VisualRange.MinValue Or pt.Values.Item(0) > GraphAxisY.VisualRange.MaxValue Then Continue For

                        If GRA_Data.Series.Item(s.Series).CheckedInLegend = True Then

                            ' A 6×6 red dot centred on the point. It uses the same downward
                            ' collision loop as the JCT boxes, so dots also avoid JCT boxes placed
                            ' earlier this paint.
                            Dim rect = New Rectangle(CInt(ptd.X - 3), CInt(ptd.Y - 3), 6, 6)

                            Dim succes As Boolean = False
                            Do While succes = False
                                succes = True
                                For Each jr As Jrect In JCTrects
                                    If jr.rect.IntersectsWith(rect) = True Then
                                        rect.Y = rect.Y + jr.rect.Height + 2
                                        succes = False
                                    End If
                                Next
                                If succes = True Then
                                    ' The recorded entry has empty text and carries the
                                    ' SeriesAndPointIndex. This lets a JCTrects entry be traced
                                    ' back to its PFA point.
                                    Dim newRect As Jrect = New Jrect
                                    newRect.rect = rect
                                    newRect.text = ""
                                    newRect.point = s
                                    JCTrects.Add(newRect)
                                End If
                            Loop


                            e.Graphics.FillEllipse(Brushes.Red, rect)
                            e.Graphics.DrawEllipse(Pens.DarkRed, rect)
                        End If
                    Next
                    End Using
                End If
            End If
        Catch

        End Try

        Try
            ' Pump system curve overlay: it reuses PFARecords but draws an 8×8 cross in the series
            ' colour.
            If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve Then

                Using Pump_font As New Font(Me.Font.FontFamily.Name, 8)

                For Each s As SeriesAndPointIndex In PFARecords

                    Dim seriesBase As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)

                    ' get value of point
                    Dim pt As SeriesPoint = GRA_Data.Series.Item(s.Series).Points.Item(s.PointIndex)
                    Dim pcd As ControlCoordinates = CType(GRA_Data.Diagram, SwiftPlotDiagram).DiagramToPoint(pt.Argument, pt.Values.Item(0))

                    Dim ptd As PointF = pcd.Point

                    If pt.Argument < GraphAxisX.VisualRange.MinValue Or pt.Argument > GraphAxisX.VisualRange.MaxValue Or pt.Values.Item(0) < GraphAxisY.VisualRange.MinValue Or pt.Values.Item(0) > GraphAxisY.VisualRange.MaxValue Then Continue For

                    If GRA_Data.Series.Item(s.Series).CheckedInLegend = True Then

                        Dim rect = New Rectangle(CInt(ptd.X - 4), CInt(ptd.Y - 4), 8, 8)

                        Dim succes As Boolean = False

                        ' Unlike the PFA dots, the pump markers are not moved to avoid overlaps.
                        ' Each is recorded at its exact position with its point reference.
                        Dim newRect As Jrect = New Jrect
                        newRect.rect = rect
                        newRect.text = ""
                        newRect.point = s
                        JCTrects.Add(newRect)

                        ' The pen is 2 px wide. The two diagonals of the rectangle form the cross,
                        ' and brush b is created alongside the pen.
                        Using b As New SolidBrush(GRA_Data.Series.Item(s.Series).[View].Color), p As New Pen(GRA_Data.Series.Item(s.Series).[View].Color, 2)
                        e.Graphics.DrawLine(p, rect.X, rect.Bottom, rect.Right, rect.Top)
                        e.Graphics.DrawLine(p, rect.X, rect.Y, rect.Right, rect.Bottom)
                        End Using

                    End If
                Next
                End Using

            End If
        Catch ex As Exception

        End Try

    End Sub


End Class
