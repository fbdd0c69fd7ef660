' Stand-in for DevExpress.XtraCharts.ChartControl: a Windows Forms control that keeps the chart
' model and draws it with GDI+ (Mono's DataVisualization chart cannot draw): titles, legend, axes
' with ticks, grid and titles, constant lines, series as lines or markers, labels, annotations
' and the crosshair. The layout of the last paint (plot area, axis bands, titles,
' legend items, annotations) serves hit testing and the mapping between points and values.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Public Class ChartControl
        Inherits Control
        Implements ISupportInitialize, DevExpress.XtraEditors.IRangeControlClient

        ''' <summary>
        ''' The palette is fixed, and PaletteName is never read in this stub, so series colors stay
        ''' the same whatever palette is named; in DevExpress the named palette supplies them.
        ''' </summary>
        Private Shared ReadOnly mPalette As Color() = {Color.FromArgb(91, 155, 213), Color.FromArgb(237, 125, 49), Color.FromArgb(112, 173, 71), Color.FromArgb(255, 192, 0), Color.FromArgb(68, 114, 196), Color.FromArgb(165, 165, 165), Color.FromArgb(158, 72, 14), Color.FromArgb(99, 99, 99), Color.FromArgb(153, 115, 0), Color.FromArgb(38, 68, 120)}
        Private Shared ReadOnly mCharts As New List(Of WeakReference)
        Private Shared WithEvents mTimer As Timer

        Private mDiagram As Diagram
        Private mPainted As Integer = -1
        Private mCrosshairAt As Point = New Point(-1, -1)
        Private mDragged As Annotation
        Private ReadOnly mRangeChanged As New List(Of Axis2D)

        ' The layout of the last paint.
        Private mPlot As Rectangle
        Private ReadOnly mTitleRects As New List(Of KeyValuePair(Of Rectangle, ChartTitle))
        Private ReadOnly mLegendItems As New List(Of KeyValuePair(Of Rectangle, Series))
        Private mLegendRect As Rectangle
        Private ReadOnly mAxisBands As New List(Of KeyValuePair(Of Rectangle, Axis2D))
        Private ReadOnly mAxisTitleRects As New List(Of KeyValuePair(Of Rectangle, Axis2D))
        Private ReadOnly mAnnotationRects As New List(Of KeyValuePair(Of Rectangle, Annotation))
        Private ReadOnly mRanges As New Dictionary(Of Axis2D, Double())

        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New ChartTitleCollection
        Public ReadOnly Property Annotations As New AnnotationCollection
        Public ReadOnly Property AnnotationRepository As New AnnotationRepository
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property BorderOptions As New ChartBorderOptions
        Public ReadOnly Property CrosshairOptions As New CrosshairOptions
        Public Shadows ReadOnly Property Padding As New ChartPadding
        Public ReadOnly Property SeriesTemplate As New SeriesTemplate
        Public ReadOnly Property SelectedItems As New SelectedItemCollection
        Public Property AppearanceNameSerializable As String = ""
        Public Property PaletteName As String = "Default"
        Public Property CacheToMemory As Boolean
        Public Property RefreshDataOnRepaint As Boolean = True
        Public Property RuntimeHitTesting As Boolean = True
        Public Property CrosshairEnabled As DefaultBoolean = DefaultBoolean.Default

        Public Event ObjectSelected(ByVal sender As Object, ByVal e As HotTrackEventArgs)
        Public Event ObjectHotTracked(ByVal sender As Object, ByVal e As HotTrackEventArgs)
        Public Event CustomDrawSeries(ByVal sender As Object, ByVal e As CustomDrawSeriesEventArgs)
        Public Event CustomDrawSeriesPoint(ByVal sender As Object, ByVal e As CustomDrawSeriesPointEventArgs)
        Public Event CustomDrawCrosshair(ByVal sender As Object, ByVal e As CustomDrawCrosshairEventArgs)
        Public Event CustomDrawAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs)
        Public Event AxisVisualRangeChanged(ByVal sender As Object, ByVal e As AxisRangeChangedEventArgs)
        ''' <summary>
        ''' This stub never raises Zoom, whereas DevExpress raises it when the user zooms the
        ''' diagram.
        ''' </summary>
        Public Event Zoom(ByVal sender As Object, ByVal e As ChartZoomEventArgs)
        Public Event Scroll(ByVal sender As Object, ByVal e As ChartScrollEventArgs)

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable, True)
            Me.BackColor = Color.White
            Me.Diagram = New XYDiagram
            Annotations.Repository = AnnotationRepository
            AnnotationRepository.Linked = Annotations
            SyncLock mCharts
                mCharts.Add(New WeakReference(Me))
                If mTimer Is Nothing Then
                    mTimer = New Timer With {.Interval = 100}
                    mTimer.Start()
                End If
            End SyncLock
        End Sub

        ''' <summary>Charts whose model changed since their last paint are redrawn.</summary>
        Private Shared Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            SyncLock mCharts
                For i As Integer = mCharts.Count - 1 To 0 Step -1
                    Dim c As ChartControl = TryCast(mCharts(i).Target, ChartControl)
                    If c Is Nothing OrElse c.IsDisposed Then
                        mCharts.RemoveAt(i)
                    ElseIf c.mPainted <> ChartElement.Version AndAlso c.Visible AndAlso c.IsHandleCreated Then
                        c.Invalidate()
                    End If
                Next
            End SyncLock
        End Sub

        Public Property Diagram As Diagram
            Get
                Return mDiagram
            End Get
            Set(value As Diagram)
                mDiagram = value
                If value IsNot Nothing Then value.Chart = Me
                ChartElement.Touch()
            End Set
        End Property

        Public Property SeriesSerializable As Series()
            Get
                Return Series.ToArray()
            End Get
            Set(value As Series())
                Series.Clear()
                If value IsNot Nothing Then Series.AddRange(value)
            End Set
        End Property

        ''' <summary>The colors series take in turn when they have none of their own.</summary>
        Public Function GetPaletteEntries(ByVal count As Integer) As PaletteEntry()
            Dim a(count - 1) As PaletteEntry
            For i As Integer = 0 To count - 1
                a(i) = New PaletteEntry(mPalette(i Mod mPalette.Length))
            Next
            Return a
        End Function

        ''' <summary>
        ''' This stub's body is empty, so nothing is held back between BeginInit and EndInit,
        ''' whereas DevExpress suspends chart updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ChartElement.Touch()
        End Sub

        ''' <summary>A visual range set in code is reported once the chart lays out again, as one event an axis.</summary>
        Friend Sub OnAxisVisualRangeChanged(ByVal axis As Axis2D)
            If Not mRangeChanged.Contains(axis) Then mRangeChanged.Add(axis)
            Invalidate()
        End Sub

        Private ReadOnly Property XY As XYDiagram2D
            Get
                Return TryCast(mDiagram, XYDiagram2D)
            End Get
        End Property

#Region "Scales"

        ''' <summary>The drawn limits of an axis: its fixed visual range, or the one the data gives.</summary>
        Private Shared Function Limits(ByVal axis As Axis2D) As Double()
            Dim min As Double = axis.VisualRange.FixedMin, max As Double = axis.VisualRange.FixedMax
            If Double.IsNaN(min) OrElse Double.IsNaN(max) OrElse Not max > min OrElse Double.IsInfinity(max - min) Then
                min = Range.ToDouble(axis.VisualRange.MinValue)
                max = Range.ToDouble(axis.VisualRange.MaxValue)
            End If
            If Double.IsNaN(min) OrElse Double.IsNaN(max) OrElse Not max > min OrElse Double.IsInfinity(max - min) Then
                min = 0
                max = 1
            End If
            If axis.Logarithmic Then
                If min <= 0 Then min = Math.Max(max / 1000.0, Double.Epsilon)
                If max <= min Then max = min * 10
            End If
            Return New Double() {min, max}
        End Function

        Private Function ScaleOf(ByVal axis As Axis2D) As Double()
            Dim r As Double() = Nothing
            If Not mRanges.TryGetValue(axis, r) Then
                r = Limits(axis)
                mRanges(axis) = r
            End If
            Return r
        End Function

        Private Shared Function T(ByVal axis As Axis2D, ByVal v As Double) As Double
            If axis.Logarithmic Then Return If(v > 0, Math.Log(v) / Math.Log(axis.LogarithmicBase), Double.NaN)
            Return v
        End Function

        Private Shared Function TInv(ByVal axis As Axis2D, ByVal v As Double) As Double
            If axis.Logarithmic Then Return Math.Pow(axis.LogarithmicBase, v)
            Return v
        End Function

        Private Function ToPixel(ByVal axis As Axis2D, ByVal v As Double) As Single
            Dim r As Double() = ScaleOf(axis)
            Dim a As Double = T(axis, r(0)), b As Double = T(axis, r(1)), x As Double = T(axis, v)
            If axis.IsX Then Return CSng(mPlot.Left + (x - a) / (b - a) * mPlot.Width)
            Return CSng(mPlot.Bottom - (x - a) / (b - a) * mPlot.Height)
        End Function

        Private Function FromPixel(ByVal axis As Axis2D, ByVal p As Integer) As Double
            Dim r As Double() = ScaleOf(axis)
            Dim a As Double = T(axis, r(0)), b As Double = T(axis, r(1))
            Dim f As Double = If(axis.IsX, (p - mPlot.Left) / Math.Max(1.0, mPlot.Width), (mPlot.Bottom - p) / Math.Max(1.0, mPlot.Height))
            Return TInv(axis, a + f * (b - a))
        End Function

        ''' <summary>Tick values of an axis: its grid spacing, decades on a log axis, or a round step.</summary>
        Private Function Ticks(ByVal axis As Axis2D, ByVal pixels As Integer) As List(Of Double)
            Dim r As Double() = ScaleOf(axis)
            Dim l As New List(Of Double)
            If axis.Logarithmic Then
                Dim e0 As Integer = CInt(Math.Floor(T(axis, r(0)))), e1 As Integer = CInt(Math.Ceiling(T(axis, r(1))))
                For e As Integer = e0 To e1
                    Dim v As Double = TInv(axis, e)
                    If v >= r(0) * 0.999999 AndAlso v <= r(1) * 1.000001 Then l.Add(v)
                Next
                Return l
            End If
            Dim stepValue As Double
            If Not axis.NumericScaleOptions.AutoGrid AndAlso axis.NumericScaleOptions.GridSpacing > 0 AndAlso (r(1) - r(0)) / axis.NumericScaleOptions.GridSpacing <= 200 Then
                stepValue = axis.NumericScaleOptions.GridSpacing
            Else
                Dim raw As Double = (r(1) - r(0)) / Math.Max(2, pixels \ If(axis.IsX, 90, 45))
                Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
                Dim n As Double = raw / mag
                stepValue = If(n <= 1, 1, If(n <= 2, 2, If(n <= 5, 5, 10))) * mag
            End If
            Dim v0 As Double = Math.Ceiling(r(0) / stepValue - 0.000001) * stepValue
            Dim i As Integer = 0
            While v0 + i * stepValue <= r(1) + stepValue * 0.000001 AndAlso i < 500
                Dim v As Double = v0 + i * stepValue
                If Math.Abs(v) < stepValue * 0.000001 Then v = 0
                l.Add(v)
                i += 1
            End While
            Return l
        End Function

        Private Function LabelText(ByVal axis As Axis2D, ByVal v As Double) As String
            Dim item As New AxisLabelItem With {.Axis = axis, .AxisValue = v, .Text = v.ToString("G6")}
            RaiseEvent CustomDrawAxisLabel(Me, New CustomDrawAxisLabelEventArgs(item))
            Return item.Text
        End Function

        ''' <summary>The axes drawn: X, Y and the first secondary Y axis when a series uses it.</summary>
        Private Function SecondaryY(ByVal xy As XYDiagram2D) As Axis2D
            For Each s As Series In Series
                Dim a As Axis2D = xy.AxisYOf(s)
                If s.Visible AndAlso TypeOf a Is SecondaryAxisY Then Return a
            Next
            Return Nothing
        End Function

#End Region

#Region "Painting"

        Private Shared Function DashOf(ByVal d As DashStyle) As Drawing2D.DashStyle
            Select Case d
                Case DashStyle.Dash : Return Drawing2D.DashStyle.Dash
                Case DashStyle.Dot : Return Drawing2D.DashStyle.Dot
                Case DashStyle.DashDot : Return Drawing2D.DashStyle.DashDot
                Case DashStyle.DashDotDot : Return Drawing2D.DashStyle.DashDotDot
                Case Else : Return Drawing2D.DashStyle.Solid
            End Select
        End Function

        Private Shared Sub DrawMarker(ByVal g As Graphics, ByVal kind As MarkerKind, ByVal p As PointF, ByVal size As Integer, ByVal fill As Color, ByVal border As Color)
            Dim h As Single = Math.Max(1, size) / 2.0F
            Dim r As New RectangleF(p.X - h, p.Y - h, h * 2, h * 2)
            Using b As New SolidBrush(fill), pen As New Pen(If(border.IsEmpty, fill, border))
                Select Case kind
                    Case MarkerKind.Square
                        g.FillRectangle(b, r)
                        g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                    Case MarkerKind.Diamond
                        Dim pts As PointF() = {New PointF(p.X, r.Top), New PointF(r.Right, p.Y), New PointF(p.X, r.Bottom), New PointF(r.Left, p.Y)}
                        g.FillPolygon(b, pts)
                        g.DrawPolygon(pen, pts)
                    ' Pentagon and Star markers are drawn as this triangle, and Cross as the same
                    ' plus as Plus, while DevExpress gives each marker kind its own shape.
                    Case MarkerKind.Triangle, MarkerKind.Pentagon, MarkerKind.Star
                        Dim pts As PointF() = {New PointF(p.X, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)}
                        g.FillPolygon(b, pts)
                        g.DrawPolygon(pen, pts)
                    Case MarkerKind.InvertedTriangle
                        Dim pts As PointF() = {New PointF(r.Left, r.Top), New PointF(r.Right, r.Top), New PointF(p.X, r.Bottom)}
                        g.FillPolygon(b, pts)
                        g.DrawPolygon(pen, pts)
                    Case MarkerKind.Cross, MarkerKind.Plus
                        g.DrawLine(pen, r.Left, p.Y, r.Right, p.Y)
                        g.DrawLine(pen, p.X, r.Top, p.X, r.Bottom)
                    Case Else
                        g.FillEllipse(b, r)
                        g.DrawEllipse(pen, r)
                End Select
            End Using
        End Sub

        Private Function SeriesColor(ByVal s As Series, ByVal index As Integer) As Color
            Dim c As Color = s.View.Color
            If c.IsEmpty Then c = mPalette(index Mod mPalette.Length)
            Return c
        End Function

        ''' <summary>Every annotation of the chart, its repository and its series points.</summary>
        Private Function AllAnnotations() As List(Of Annotation)
            Dim all As New List(Of Annotation)(AnnotationRepository)
            For Each a As Annotation In Annotations
                If Not all.Contains(a) Then all.Add(a)
            Next
            For Each s As Series In Series
                For Each p As SeriesPoint In s.Points
                    If p.HasAnnotations Then
                        For Each a As Annotation In p.Annotations
                            If Not all.Contains(a) Then all.Add(a)
                        Next
                    End If
                Next
            Next
            Return all
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Do While mRangeChanged.Count > 0
                Dim axis As Axis2D = mRangeChanged(0)
                mRangeChanged.RemoveAt(0)
                RaiseEvent AxisVisualRangeChanged(Me, New AxisRangeChangedEventArgs)
            Loop
            mPainted = ChartElement.Version
            Try
                Render(e.Graphics)
            Catch ex As Exception
                ' A model caught half-way through a change is drawn on the next paint.
            End Try
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Lays the chart out for its current size and model.</summary>
        Private Sub Layout(ByVal g As Graphics, ByVal drawInfo As List(Of KeyValuePair(Of Series, CustomDrawSeriesEventArgs)))
            mRanges.Clear()
            mTitleRects.Clear()
            mLegendItems.Clear()
            mAxisBands.Clear()
            mAxisTitleRects.Clear()
            Dim area As Rectangle = Rectangle.FromLTRB(Padding.Left, Padding.Top, Math.Max(Padding.Left + 10, Me.ClientSize.Width - Padding.Right), Math.Max(Padding.Top + 10, Me.ClientSize.Height - Padding.Bottom))

            ' Every visible title is stacked at the top of the chart, whereas a DevExpress title
            ' can dock to any side.
            For Each t As ChartTitle In Titles
                If t.Visibility = DefaultBoolean.False OrElse t.Text = "" Then Continue For
                Dim sz As Size = TextRenderer.MeasureText(g, t.Text, t.Font, New Size(area.Width, Integer.MaxValue), TextFormatFlags.WordBreak)
                Dim r As New Rectangle(area.Left, area.Top, area.Width, sz.Height)
                area.Y += sz.Height + 4
                area.Height -= sz.Height + 4
                mTitleRects.Add(New KeyValuePair(Of Rectangle, ChartTitle)(r, t))
            Next

            ' Legend items: series shown in the legend.
            mLegendRect = Rectangle.Empty
            If Legend.Visibility <> DefaultBoolean.False Then
                Dim items As New List(Of KeyValuePair(Of Size, Series))
                For Each kv As KeyValuePair(Of Series, CustomDrawSeriesEventArgs) In drawInfo
                    If Not kv.Key.ShowInLegend Then Continue For
                    Dim sz As Size = TextRenderer.MeasureText(g, kv.Value.LegendText, Legend.Font)
                    items.Add(New KeyValuePair(Of Size, Series)(New Size(sz.Width + 22 + If(Legend.UseCheckBoxes, 16, 0), Math.Max(sz.Height, 14)), kv.Key))
                Next
                If items.Count > 0 Then
                    Dim horizontal As Boolean = Legend.Direction = LegendDirection.LeftToRight OrElse Legend.Direction = LegendDirection.RightToLeft
                    Dim w As Integer = If(horizontal, items.Sum(Function(i) i.Key.Width + 8), items.Max(Function(i) i.Key.Width)) + 8
                    Dim h As Integer = If(horizontal, items.Max(Function(i) i.Key.Height), items.Sum(Function(i) i.Key.Height + 2)) + 8
                    w = Math.Min(w, Math.Max(40, area.Width \ 2))
                    h = Math.Min(h, area.Height)
                    Dim x As Integer, y As Integer
                    Select Case Legend.AlignmentHorizontal
                        Case LegendAlignmentHorizontal.LeftOutside : x = area.Left : area.X += w + 4 : area.Width -= w + 4
                        Case LegendAlignmentHorizontal.RightOutside : x = area.Right - w : area.Width -= w + 4
                        Case Else : x = -1
                    End Select
                    Select Case Legend.AlignmentVertical
                        Case LegendAlignmentVertical.TopOutside : y = area.Top : If x < 0 Then area.Y += h + 4 : area.Height -= h + 4
                        Case LegendAlignmentVertical.BottomOutside : y = area.Bottom - h : If x < 0 Then area.Height -= h + 4
                        Case Else : y = -1
                    End Select
                    mLegendRect = New Rectangle(x, y, w, h)
                    Dim cur As Point = Point.Empty
                    For Each it As KeyValuePair(Of Size, Series) In items
                        mLegendItems.Add(New KeyValuePair(Of Rectangle, Series)(New Rectangle(cur, it.Key), it.Value))
                        If horizontal Then cur.X += it.Key.Width + 8 Else cur.Y += it.Key.Height + 2
                    Next
                End If
            End If

            Dim xy As XYDiagram2D = Me.XY
            If xy Is Nothing Then
                mPlot = area
                Return
            End If
            Dim y2 As Axis2D = SecondaryY(xy)
            Dim lh As Integer = TextRenderer.MeasureText(g, "0", Me.Font).Height
            ' Axis titles.
            If xy.AxisX.Visible AndAlso xy.AxisX.Title.Visibility = DefaultBoolean.True AndAlso xy.AxisX.Title.Text <> "" Then
                Dim h As Integer = TextRenderer.MeasureText(g, xy.AxisX.Title.Text, xy.AxisX.Title.Font).Height
                mAxisTitleRects.Add(New KeyValuePair(Of Rectangle, Axis2D)(New Rectangle(area.Left, area.Bottom - h, area.Width, h), xy.AxisX))
                area.Height -= h + 2
            End If
            If xy.AxisY.Visible AndAlso xy.AxisY.Title.Visibility = DefaultBoolean.True AndAlso xy.AxisY.Title.Text <> "" Then
                Dim h As Integer = TextRenderer.MeasureText(g, xy.AxisY.Title.Text, xy.AxisY.Title.Font).Height
                mAxisTitleRects.Add(New KeyValuePair(Of Rectangle, Axis2D)(New Rectangle(area.Left, area.Top, h, area.Height), xy.AxisY))
                area.X += h + 2
                area.Width -= h + 2
            End If
            If y2 IsNot Nothing AndAlso y2.Visible AndAlso y2.Title.Visibility = DefaultBoolean.True AndAlso y2.Title.Text <> "" Then
                Dim h As Integer = TextRenderer.MeasureText(g, y2.Title.Text, y2.Title.Font).Height
                mAxisTitleRects.Add(New KeyValuePair(Of Rectangle, Axis2D)(New Rectangle(area.Right - h, area.Top, h, area.Height), y2))
                area.Width -= h + 2
            End If
            ' Label bands: widths from the Y labels, height of one line for X.
            Dim xBand As Integer = If(xy.AxisX.Visible, lh + 6, 0)
            mPlot = Rectangle.FromLTRB(area.Left, area.Top + lh \ 2, area.Right, area.Bottom - xBand)
            Dim yBand As Integer = 0, y2Band As Integer = 0
            If xy.AxisY.Visible Then
                For Each v As Double In Ticks(xy.AxisY, mPlot.Height)
                    yBand = Math.Max(yBand, TextRenderer.MeasureText(g, LabelText(xy.AxisY, v), Me.Font).Width)
                Next
                yBand += 8
            End If
            If y2 IsNot Nothing AndAlso y2.Visible Then
                For Each v As Double In Ticks(y2, mPlot.Height)
                    y2Band = Math.Max(y2Band, TextRenderer.MeasureText(g, LabelText(y2, v), Me.Font).Width)
                Next
                y2Band += 8
            Else
                y2Band = 10
            End If
            mPlot = Rectangle.FromLTRB(area.Left + yBand, mPlot.Top, Math.Max(area.Left + yBand + 10, area.Right - y2Band), Math.Max(mPlot.Top + 10, mPlot.Bottom))
            mAxisBands.Add(New KeyValuePair(Of Rectangle, Axis2D)(Rectangle.FromLTRB(mPlot.Left, mPlot.Bottom, mPlot.Right, mPlot.Bottom + xBand), xy.AxisX))
            mAxisBands.Add(New KeyValuePair(Of Rectangle, Axis2D)(Rectangle.FromLTRB(mPlot.Left - yBand, mPlot.Top, mPlot.Left, mPlot.Bottom), xy.AxisY))
            If y2 IsNot Nothing Then mAxisBands.Add(New KeyValuePair(Of Rectangle, Axis2D)(Rectangle.FromLTRB(mPlot.Right, mPlot.Top, mPlot.Right + y2Band, mPlot.Bottom), y2))

            ' An inside legend sits in a corner of the plot.
            If mLegendRect.Width > 0 Then
                If mLegendRect.X < 0 Then
                    Select Case Legend.AlignmentHorizontal
                        Case LegendAlignmentHorizontal.Left : mLegendRect.X = mPlot.Left + 4
                        Case LegendAlignmentHorizontal.Center : mLegendRect.X = mPlot.Left + (mPlot.Width - mLegendRect.Width) \ 2
                        Case Else : mLegendRect.X = mPlot.Right - mLegendRect.Width - 4
                    End Select
                End If
                If mLegendRect.Y < 0 Then
                    Select Case Legend.AlignmentVertical
                        Case LegendAlignmentVertical.Top : mLegendRect.Y = mPlot.Top + 4
                        Case LegendAlignmentVertical.Center : mLegendRect.Y = mPlot.Top + (mPlot.Height - mLegendRect.Height) \ 2
                        Case Else : mLegendRect.Y = mPlot.Bottom - mLegendRect.Height - 4
                    End Select
                End If
                For i As Integer = 0 To mLegendItems.Count - 1
                    Dim r As Rectangle = mLegendItems(i).Key
                    r.Offset(mLegendRect.X + 4, mLegendRect.Y + 4)
                    mLegendItems(i) = New KeyValuePair(Of Rectangle, Series)(r, mLegendItems(i).Value)
                Next
            End If
        End Sub

        Private Sub Render(ByVal g As Graphics)
            g.Clear(Me.BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim drawInfo As New List(Of KeyValuePair(Of Series, CustomDrawSeriesEventArgs))
            Dim index As Integer = 0
            For Each s As Series In Series
                Dim e As New CustomDrawSeriesEventArgs(s)
                e.Color = SeriesColor(s, index)
                e.LegendTextColor = Legend.TextColor
                RaiseEvent CustomDrawSeries(Me, e)
                drawInfo.Add(New KeyValuePair(Of Series, CustomDrawSeriesEventArgs)(s, e))
                index += 1
            Next
            Layout(g, drawInfo)
            Dim xy As XYDiagram2D = Me.XY

            If xy IsNot Nothing Then
                ' Grid and constant lines behind the series.
                Using grid As New Pen(Color.FromArgb(225, 225, 225))
                    If xy.AxisX.Visible AndAlso xy.AxisX.GridLines.Visible Then
                        For Each v As Double In Ticks(xy.AxisX, mPlot.Width)
                            Dim x As Single = ToPixel(xy.AxisX, v)
                            g.DrawLine(grid, x, mPlot.Top, x, mPlot.Bottom)
                        Next
                    End If
                    If xy.AxisY.Visible AndAlso xy.AxisY.GridLines.Visible Then
                        For Each v As Double In Ticks(xy.AxisY, mPlot.Height)
                            Dim y As Single = ToPixel(xy.AxisY, v)
                            g.DrawLine(grid, mPlot.Left, y, mPlot.Right, y)
                        Next
                    End If
                End Using
                DrawConstantLines(g, xy, True)

                Dim clip As Region = g.Clip
                g.SetClip(mPlot)
                For Each kv As KeyValuePair(Of Series, CustomDrawSeriesEventArgs) In drawInfo
                    If kv.Key.Visible Then DrawSeries(g, xy, kv.Key, kv.Value.Color)
                Next
                g.Clip = clip
                DrawConstantLines(g, xy, False)
                DrawAxes(g, xy)
            End If

            ' Titles.
            For Each kv As KeyValuePair(Of Rectangle, ChartTitle) In mTitleRects
                Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or If(kv.Value.Alignment = StringAlignment.Near, TextFormatFlags.Left, If(kv.Value.Alignment = StringAlignment.Far, TextFormatFlags.Right, TextFormatFlags.HorizontalCenter))
                TextRenderer.DrawText(g, kv.Value.Text, kv.Value.Font, kv.Key, kv.Value.TextColor, flags)
            Next

            ' Legend.
            If mLegendItems.Count > 0 Then
                Using b As New SolidBrush(Color.FromArgb(235, Me.BackColor))
                    g.FillRectangle(b, mLegendRect)
                End Using
                g.DrawRectangle(Pens.LightGray, mLegendRect)
                For Each kv As KeyValuePair(Of Rectangle, Series) In mLegendItems
                    Dim info As CustomDrawSeriesEventArgs = drawInfo.First(Function(d) d.Key Is kv.Value).Value
                    Dim x As Integer = kv.Key.Left
                    If Legend.UseCheckBoxes Then
                        ControlPaint.DrawCheckBox(g, x, kv.Key.Top + (kv.Key.Height - 12) \ 2, 12, 12, If(kv.Value.Visible, ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
                        x += 16
                    End If
                    Using b As New SolidBrush(info.Color)
                        g.FillRectangle(b, x, kv.Key.Top + kv.Key.Height \ 2 - 3, 16, 6)
                    End Using
                    TextRenderer.DrawText(g, info.LegendText, Legend.Font, New Point(x + 20, kv.Key.Top), If(info.LegendTextColor.IsEmpty, Legend.TextColor, info.LegendTextColor))
                Next
            End If

            DrawAnnotations(g, xy)
            DrawCrosshair(g, xy)
            If BorderOptions.Visibility <> DefaultBoolean.False Then
                Using pen As New Pen(BorderOptions.Color, BorderOptions.Thickness)
                    g.DrawRectangle(pen, 0, 0, Me.ClientSize.Width - 1, Me.ClientSize.Height - 1)
                End Using
            End If
        End Sub

        Private Sub DrawConstantLines(ByVal g As Graphics, ByVal xy As XYDiagram2D, ByVal behind As Boolean)
            ' Constant lines on secondary axes are never drawn in this stub, unlike DevExpress,
            ' which draws them on whichever axis holds them.
            For Each axis As Axis2D In New Axis2D() {xy.AxisX, xy.AxisY}
                For Each cl As ConstantLine In axis.ConstantLines
                    If Not cl.Visible OrElse cl.ShowBehind <> behind Then Continue For
                    Dim v As Double = Range.ToDouble(cl.AxisValue)
                    If Double.IsNaN(v) Then Continue For
                    Dim p As Single = ToPixel(axis, v)
                    Using pen As New Pen(cl.Color, Math.Max(1, cl.LineStyle.Thickness)) With {.DashStyle = DashOf(cl.LineStyle.DashStyle)}
                        If axis.IsX Then
                            If p < mPlot.Left OrElse p > mPlot.Right Then Continue For
                            g.DrawLine(pen, p, mPlot.Top, p, mPlot.Bottom)
                        Else
                            If p < mPlot.Top OrElse p > mPlot.Bottom Then Continue For
                            g.DrawLine(pen, mPlot.Left, p, mPlot.Right, p)
                        End If
                    End Using
                Next
            Next
        End Sub

        Private Sub DrawSeries(ByVal g As Graphics, ByVal xy As XYDiagram2D, ByVal s As Series, ByVal color As Color)
            Dim ax As Axis2D = xy.AxisXOf(s), ay As Axis2D = xy.AxisYOf(s)
            Dim pts As New List(Of PointF)
            Dim drawn As New List(Of SeriesPoint)
            For Each p As SeriesPoint In s.Points
                If p.IsEmpty OrElse p.Values.Count = 0 Then Continue For
                Dim x As Single = ToPixel(ax, p.NumericalArgument), y As Single = ToPixel(ay, p.Values(0))
                If Single.IsNaN(x) OrElse Single.IsNaN(y) OrElse Single.IsInfinity(x) OrElse Single.IsInfinity(y) Then Continue For
                x = Math.Max(-100000.0F, Math.Min(100000.0F, x))
                y = Math.Max(-100000.0F, Math.Min(100000.0F, y))
                pts.Add(New PointF(x, y))
                drawn.Add(p)
            Next
            If pts.Count = 0 Then Return
            Dim pv As PointSeriesView = TryCast(s.View, PointSeriesView)
            If pv IsNot Nothing Then
                Dim mc As Color = If(pv.PointMarkerOptions.Color.IsEmpty, color, pv.PointMarkerOptions.Color)
                For Each p As PointF In pts
                    DrawMarker(g, pv.PointMarkerOptions.Kind, p, pv.PointMarkerOptions.Size, mc, pv.PointMarkerOptions.BorderColor)
                Next
            Else
                ' Any view that is not a point view, bar and area views included, is drawn as a
                ' polyline here, while DevExpress draws each view type in its own shape.
                Dim style As LineStyle = Nothing
                Dim lv As LineSeriesView = TryCast(s.View, LineSeriesView)
                Dim sv As SwiftPlotSeriesView = TryCast(s.View, SwiftPlotSeriesView)
                If lv IsNot Nothing Then style = lv.LineStyle
                If sv IsNot Nothing Then style = sv.LineStyle
                Using pen As New Pen(color, If(style Is Nothing, 2, Math.Max(1, style.Thickness)))
                    If style IsNot Nothing Then pen.DashStyle = DashOf(style.DashStyle)
                    If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray()) Else g.DrawEllipse(pen, pts(0).X - 1, pts(0).Y - 1, 2, 2)
                End Using
                If lv IsNot Nothing AndAlso lv.MarkerVisibility = DefaultBoolean.True Then
                    Dim mc As Color = If(lv.LineMarkerOptions.Color.IsEmpty, color, lv.LineMarkerOptions.Color)
                    For Each p As PointF In pts
                        DrawMarker(g, lv.LineMarkerOptions.Kind, p, lv.LineMarkerOptions.Size, mc, lv.LineMarkerOptions.BorderColor)
                    Next
                End If
            End If
            If s.LabelsVisibility = DefaultBoolean.True Then
                Dim used As New List(Of Rectangle)
                For i As Integer = 0 To pts.Count - 1
                    Dim e As New CustomDrawSeriesPointEventArgs(s, drawn(i)) With {.LabelText = drawn(i).Values(0).ToString("G5")}
                    e.Color = color
                    RaiseEvent CustomDrawSeriesPoint(Me, e)
                    If String.IsNullOrEmpty(e.LabelText) Then Continue For
                    Dim sz As Size = TextRenderer.MeasureText(g, e.LabelText, Me.Font)
                    Dim r As New Rectangle(CInt(pts(i).X) - sz.Width \ 2, CInt(pts(i).Y) - sz.Height - 4, sz.Width, sz.Height)
                    ' Overlapping labels move up until they are clear, when asked to; such a label keeps
                    ' within the plot's sides, and one that would leave it by the top goes below its point
                    ' and moves down instead.
                    If s.Label.ResolveOverlappingMode <> ResolveOverlappingMode.None Then
                        r.X = Math.Max(mPlot.Left, Math.Min(mPlot.Right - r.Width, r.X))
                        Dim Down As Integer = If(r.Top < mPlot.Top, 1, -1)
                        If Down > 0 Then r.Y = CInt(pts(i).Y) + 4
                        Dim tries As Integer = 0
                        While used.Any(Function(u) u.IntersectsWith(r)) AndAlso tries < 20
                            r.Offset(0, Down * (sz.Height \ 2 + s.Label.ResolveOverlappingMinIndent))
                            tries += 1
                        End While
                    End If
                    used.Add(r)
                    TextRenderer.DrawText(g, e.LabelText, Me.Font, r, Color.DimGray)
                Next
            End If
        End Sub

        Private Sub DrawAxes(ByVal g As Graphics, ByVal xy As XYDiagram2D)
            Using axisPen As New Pen(Color.Gray)
                For Each band As KeyValuePair(Of Rectangle, Axis2D) In mAxisBands
                    Dim axis As Axis2D = band.Value
                    If Not axis.Visible Then Continue For
                    Dim pixels As Integer = If(axis.IsX, mPlot.Width, mPlot.Height)
                    Dim ticks As List(Of Double) = Me.Ticks(axis, pixels)
                    If axis.IsX Then
                        g.DrawLine(axisPen, mPlot.Left, mPlot.Bottom, mPlot.Right, mPlot.Bottom)
                        For Each v As Double In ticks
                            Dim x As Single = ToPixel(axis, v)
                            g.DrawLine(axisPen, x, mPlot.Bottom, x, mPlot.Bottom + 4)
                            Dim text As String = LabelText(axis, v)
                            Dim sz As Size = TextRenderer.MeasureText(g, text, Me.Font)
                            TextRenderer.DrawText(g, text, Me.Font, New Point(CInt(x) - sz.Width \ 2, mPlot.Bottom + 5), Color.DimGray)
                        Next
                    Else
                        Dim left As Boolean = band.Key.Right <= mPlot.Left
                        Dim x0 As Integer = If(left, mPlot.Left, mPlot.Right)
                        g.DrawLine(axisPen, x0, mPlot.Top, x0, mPlot.Bottom)
                        For Each v As Double In ticks
                            Dim y As Single = ToPixel(axis, v)
                            g.DrawLine(axisPen, x0, y, x0 + If(left, -4, 4), y)
                            Dim text As String = LabelText(axis, v)
                            Dim sz As Size = TextRenderer.MeasureText(g, text, Me.Font)
                            TextRenderer.DrawText(g, text, Me.Font, New Point(If(left, x0 - 5 - sz.Width, x0 + 5), CInt(y) - sz.Height \ 2), Color.DimGray)
                        Next
                        ' Minor tickmarks are drawn only on Y axes in this stub, because the X
                        ' branch above draws major ticks alone; DevExpress draws minor tickmarks
                        ' on X axes too.
                        If axis.Tickmarks.MinorVisible AndAlso axis.MinorCount > 0 AndAlso ticks.Count > 1 AndAlso Not axis.Logarithmic Then
                            Dim stepValue As Double = (ticks(1) - ticks(0)) / (axis.MinorCount + 1)
                            For Each v As Double In ticks
                                For m As Integer = 1 To axis.MinorCount
                                    Dim y As Single = ToPixel(axis, v + m * stepValue)
                                    If y >= mPlot.Top AndAlso y <= mPlot.Bottom Then g.DrawLine(axisPen, x0, y, x0 + If(left, -2, 2), y)
                                Next
                            Next
                        End If
                    End If
                Next
            End Using
            For Each kv As KeyValuePair(Of Rectangle, Axis2D) In mAxisTitleRects
                Dim t As AxisTitle = kv.Value.Title
                If kv.Value.IsX Then
                    TextRenderer.DrawText(g, t.Text, t.Font, kv.Key, t.TextColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                Else
                    Dim state As GraphicsState = g.Save()
                    g.TranslateTransform(kv.Key.Left + kv.Key.Width / 2.0F, kv.Key.Top + kv.Key.Height / 2.0F)
                    g.RotateTransform(If(kv.Key.Left < mPlot.Left, -90, 90))
                    Using b As New SolidBrush(t.TextColor), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString(t.Text, t.Font, b, 0, 0, sf)
                    End Using
                    g.Restore(state)
                End If
            Next
        End Sub

        ''' <summary>Where an annotation's anchor is, in pixels.</summary>
        Private Function AnchorOf(ByVal a As Annotation, ByVal xy As XYDiagram2D) As PointF?
            Dim spa As SeriesPointAnchorPoint = TryCast(a.AnchorPoint, SeriesPointAnchorPoint)
            Dim pa As PaneAnchorPoint = TryCast(a.AnchorPoint, PaneAnchorPoint)
            Dim ca As ChartAnchorPoint = TryCast(a.AnchorPoint, ChartAnchorPoint)
            If spa IsNot Nothing AndAlso spa.SeriesPoint IsNot Nothing AndAlso xy IsNot Nothing Then
                Dim s As Series = Series.FirstOrDefault(Function(x) x.Points.Contains(spa.SeriesPoint))
                If s Is Nothing Then Return Nothing
                Return New PointF(ToPixel(xy.AxisXOf(s), spa.SeriesPoint.NumericalArgument), ToPixel(xy.AxisYOf(s), spa.SeriesPoint.Values(0)))
            ElseIf pa IsNot Nothing AndAlso xy IsNot Nothing Then
                Dim x As Double = Range.ToDouble(pa.AxisXCoordinate.AxisValue), y As Double = Range.ToDouble(pa.AxisYCoordinate.AxisValue)
                If Double.IsNaN(x) OrElse Double.IsNaN(y) Then Return Nothing
                Return New PointF(ToPixel(If(pa.AxisXCoordinate.Axis, xy.AxisX), x), ToPixel(If(pa.AxisYCoordinate.Axis, xy.AxisY), y))
            ElseIf ca IsNot Nothing Then
                Return New PointF(ca.X, ca.Y)
            End If
            Return Nothing
        End Function

        Private Sub DrawAnnotations(ByVal g As Graphics, ByVal xy As XYDiagram2D)
            mAnnotationRects.Clear()
            For Each a As Annotation In AllAnnotations()
                Dim ta As TextAnnotation = TryCast(a, TextAnnotation)
                ' Only text annotations are drawn and registered for hit testing; an image
                ' annotation never appears here, unlike in DevExpress.
                If ta Is Nothing OrElse Not ta.Visible Then Continue For
                Dim anchor As PointF? = AnchorOf(ta, xy)
                If Not anchor.HasValue Then Continue For
                Dim pad As Integer = Math.Max(2, ta.Padding.All)
                Dim sz As Size = If(ta.AutoSize, TextRenderer.MeasureText(g, ta.Text, ta.Font), New Size(ta.Width - 2 * pad, ta.Height - 2 * pad))
                sz = New Size(sz.Width + 2 * pad, sz.Height + 2 * pad)
                Dim center As PointF = anchor.Value
                Dim rp As RelativePosition = TryCast(ta.ShapePosition, RelativePosition)
                If rp IsNot Nothing AndAlso ta.ConnectorStyle <> AnnotationConnectorStyle.None Then
                    center = New PointF(CSng(anchor.Value.X + rp.ConnectorLength * Math.Cos(rp.Angle * Math.PI / 180)), CSng(anchor.Value.Y - rp.ConnectorLength * Math.Sin(rp.Angle * Math.PI / 180)))
                End If
                Dim r As New Rectangle(CInt(center.X - sz.Width / 2), CInt(center.Y - sz.Height / 2), sz.Width, sz.Height)
                ' Kept inside the chart.
                r.X = Math.Max(0, Math.Min(r.X, Me.ClientSize.Width - r.Width))
                r.Y = Math.Max(0, Math.Min(r.Y, Me.ClientSize.Height - r.Height))
                Using pen As New Pen(ta.Border.Color)
                    If ta.ConnectorStyle <> AnnotationConnectorStyle.None Then g.DrawLine(pen, anchor.Value, New PointF(r.Left + r.Width / 2.0F, r.Top + r.Height / 2.0F))
                    Using b As New SolidBrush(ta.BackColor)
                        If ta.ShapeKind = ShapeKind.Ellipse Then
                            g.FillEllipse(b, r)
                            g.DrawEllipse(pen, r)
                        Else
                            g.FillRectangle(b, r)
                            If ta.Border.Visibility <> DefaultBoolean.False Then g.DrawRectangle(pen, r)
                        End If
                    End Using
                End Using
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or If(ta.TextAlignment = StringAlignment.Near, TextFormatFlags.Left, If(ta.TextAlignment = StringAlignment.Far, TextFormatFlags.Right, TextFormatFlags.HorizontalCenter))
                Dim inner As Rectangle = r
                inner.Inflate(-pad, -pad)
                TextRenderer.DrawText(g, ta.Text, ta.Font, inner, ta.TextColor, flags)
                mAnnotationRects.Add(New KeyValuePair(Of Rectangle, Annotation)(r, ta))
            Next
        End Sub

        ''' <summary>The crosshair: a line at the mouse and a label for the nearest point of each series.</summary>
        Private Sub DrawCrosshair(ByVal g As Graphics, ByVal xy As XYDiagram2D)
            ' The crosshair appears only when CrosshairEnabled is True, whereas DevExpress also
            ' shows it for Default on an XY diagram.
            If CrosshairEnabled <> DefaultBoolean.True OrElse xy Is Nothing OrElse Not mPlot.Contains(mCrosshairAt) Then Return
            Dim e As New CustomDrawCrosshairEventArgs
            For Each s As Series In Series
                If s.CrosshairEnabled = DefaultBoolean.False OrElse Not s.Visible OrElse s.Points.Count = 0 Then Continue For
                Dim ax As Axis2D = xy.AxisXOf(s)
                Dim arg As Double = FromPixel(ax, mCrosshairAt.X)
                Dim best As SeriesPoint = Nothing
                For Each p As SeriesPoint In s.Points
                    If best Is Nothing OrElse Math.Abs(p.NumericalArgument - arg) < Math.Abs(best.NumericalArgument - arg) Then best = p
                Next
                ' Each series gets a group of its own whatever CrosshairOptions.CrosshairLabelMode
                ' says, whereas DevExpress with the default ShowCommonForAllSeries puts every
                ' series in one shared label.
                Dim grp As New CrosshairElementGroup
                Dim el As New CrosshairElement(s, best)
                ' This stub joins the X axis title, argument, series name and value with bars,
                ' whereas DevExpress builds crosshair label text from its label patterns.
                el.LabelElement.Text = xy.AxisX.Title.Text & "|" & best.NumericalArgument.ToString("G6") & "|" & s.Name & "|" & best.Values(0).ToString("G6")
                grp.CrosshairElements.Add(el)
                e.CrosshairElementGroups.Add(grp)
            Next
            If e.CrosshairElementGroups.Count = 0 Then Return
            RaiseEvent CustomDrawCrosshair(Me, e)
            Using pen As New Pen(Color.Gray) With {.DashStyle = Drawing2D.DashStyle.Dash}
                If CrosshairOptions.ShowArgumentLine Then g.DrawLine(pen, mCrosshairAt.X, mPlot.Top, mCrosshairAt.X, mPlot.Bottom)
            End Using
            For Each grp As CrosshairElementGroup In e.CrosshairElementGroups
                For Each el As CrosshairElement In grp.CrosshairElements
                    If el.SeriesPoint Is Nothing Then Continue For
                    Dim p As New PointF(ToPixel(xy.AxisXOf(el.Series), el.SeriesPoint.NumericalArgument), ToPixel(xy.AxisYOf(el.Series), el.SeriesPoint.Values(0)))
                    Dim font As Font = If(el.LabelElement.Font, Me.Font)
                    Dim sz As Size = TextRenderer.MeasureText(g, el.LabelElement.Text, font)
                    Dim r As New Rectangle(CInt(p.X) + 8, CInt(p.Y) - sz.Height - 8, sz.Width + 4, sz.Height + 4)
                    If r.Right > Me.ClientSize.Width Then r.X = CInt(p.X) - r.Width - 8
                    If r.Top < 0 Then r.Y = CInt(p.Y) + 8
                    g.FillRectangle(Brushes.White, r)
                    g.DrawRectangle(Pens.Gray, r)
                    TextRenderer.DrawText(g, el.LabelElement.Text, font, New Point(r.X + 2, r.Y + 2), Color.Black)
                    If el.LabelElement.MarkerVisible Then g.FillEllipse(Brushes.Gray, p.X - 3, p.Y - 3, 6, 6)
                Next
            Next
        End Sub

#End Region

#Region "Coordinates and hit testing"

        ''' <summary>The layout is that of the last paint; one is made now if the model changed since.</summary>
        Private Sub EnsureLayout()
            If mPainted = ChartElement.Version AndAlso Not mPlot.IsEmpty Then Return
            Using bmp As New Bitmap(Math.Max(1, Me.ClientSize.Width), Math.Max(1, Me.ClientSize.Height))
                Using g As Graphics = Graphics.FromImage(bmp)
                    Try
                        Render(g)
                    Catch ex As Exception
                    End Try
                End Using
            End Using
        End Sub

        Friend Function PointToDiagram(ByVal d As XYDiagram2D, ByVal p As Point) As DiagramCoordinates
            EnsureLayout()
            Dim r As New DiagramCoordinates
            r.NumericalArgument = FromPixel(d.AxisX, p.X)
            r.NumericalValue = FromPixel(d.AxisY, p.Y)
            r.AxisValues.Add(New AxisValue With {.Axis = d.AxisX, .NumericalValue = r.NumericalArgument})
            r.AxisValues.Add(New AxisValue With {.Axis = d.AxisY, .NumericalValue = r.NumericalValue})
            For Each a As Axis2D In d.SecondaryAxesX
                r.AxisValues.Add(New AxisValue With {.Axis = a, .NumericalValue = FromPixel(a, p.X)})
            Next
            For Each a As Axis2D In d.SecondaryAxesY
                r.AxisValues.Add(New AxisValue With {.Axis = a, .NumericalValue = FromPixel(a, p.Y)})
            Next
            r.IsEmpty = Not mPlot.Contains(p)
            If Not r.IsEmpty Then
                r.AxisX = d.AxisX
                r.AxisY = d.AxisY
            End If
            Return r
        End Function

        Friend Function DiagramToPoint(ByVal d As XYDiagram2D, ByVal argument As Double, ByVal value As Double) As ControlCoordinates
            EnsureLayout()
            Dim x As Single = ToPixel(d.AxisX, argument), y As Single = ToPixel(d.AxisY, value)
            Dim r As New ControlCoordinates
            If Not Single.IsNaN(x) AndAlso Not Single.IsNaN(y) AndAlso Math.Abs(x) < 1000000 AndAlso Math.Abs(y) < 1000000 Then
                r.Point = New Point(CInt(x), CInt(y))
            End If
            Return r
        End Function

        ''' <summary>The chart element at a point.</summary>
        Public Function CalcHitInfo(ByVal p As Point) As ChartHitInfo
            EnsureLayout()
            Dim info As New ChartHitInfo
            For i As Integer = mAnnotationRects.Count - 1 To 0 Step -1
                If mAnnotationRects(i).Key.Contains(p) Then
                    info.HitTest = ChartHitTest.Annotation
                    info.Annotation = mAnnotationRects(i).Value
                    info.HitObject = info.Annotation
                    Return info
                End If
            Next
            For Each kv As KeyValuePair(Of Rectangle, Series) In mLegendItems
                If kv.Key.Contains(p) Then
                    info.HitTest = ChartHitTest.Legend
                    info.Series = kv.Value
                    info.HitObject = Legend
                    Return info
                End If
            Next
            If mLegendRect.Contains(p) AndAlso mLegendItems.Count > 0 Then
                info.HitTest = ChartHitTest.Legend
                info.HitObject = Legend
                Return info
            End If
            For Each kv As KeyValuePair(Of Rectangle, ChartTitle) In mTitleRects
                If kv.Key.Contains(p) Then
                    info.HitTest = ChartHitTest.ChartTitle
                    info.ChartTitle = kv.Value
                    info.HitObject = kv.Value
                    Return info
                End If
            Next
            For Each kv As KeyValuePair(Of Rectangle, Axis2D) In mAxisTitleRects
                If kv.Key.Contains(p) Then
                    info.HitTest = ChartHitTest.AxisTitle
                    info.Axis = kv.Value
                    info.HitObject = kv.Value.Title
                    Return info
                End If
            Next
            For Each kv As KeyValuePair(Of Rectangle, Axis2D) In mAxisBands
                If kv.Key.Contains(p) Then
                    info.HitTest = ChartHitTest.AxisLabel
                    info.Axis = kv.Value
                    info.HitObject = kv.Value
                    Return info
                End If
            Next
            If mPlot.Contains(p) Then
                Dim xy As XYDiagram2D = Me.XY
                If xy IsNot Nothing Then
                    ' Only a series point within 6 pixels is hit; a press on a line between points
                    ' reports the diagram here, while DevExpress also hits the series line itself.
                    Dim bestD As Double = 6
                    For Each s As Series In Series
                        If Not s.Visible Then Continue For
                        Dim ax As Axis2D = xy.AxisXOf(s), ay As Axis2D = xy.AxisYOf(s)
                        For Each sp As SeriesPoint In s.Points
                            If sp.Values.Count = 0 Then Continue For
                            Dim dx As Double = ToPixel(ax, sp.NumericalArgument) - p.X, dy As Double = ToPixel(ay, sp.Values(0)) - p.Y
                            Dim dist As Double = Math.Sqrt(dx * dx + dy * dy)
                            If dist < bestD Then
                                bestD = dist
                                info.Series = s
                                info.SeriesPoint = sp
                            End If
                        Next
                    Next
                End If
                If info.Series IsNot Nothing Then
                    info.HitTest = ChartHitTest.SeriesPoint
                    info.HitObject = info.Series
                Else
                    info.HitTest = ChartHitTest.Diagram
                    info.HitObject = mDiagram
                End If
                Return info
            End If
            info.HitTest = ChartHitTest.Chart
            info.HitObject = Me
            Return info
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mDragged IsNot Nothing Then
                MoveAnnotation(mDragged, e.Location)
                Return
            End If
            If CrosshairEnabled = DefaultBoolean.True Then
                mCrosshairAt = e.Location
                Invalidate()
            End If
            If RuntimeHitTesting Then
                Dim info As ChartHitInfo = CalcHitInfo(e.Location)
                RaiseEvent ObjectHotTracked(Me, New HotTrackEventArgs(info.HitObject))
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            If mCrosshairAt.X >= 0 Then
                mCrosshairAt = New Point(-1, -1)
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Focus lets the mouse wheel reach the chart.
            If Not Me.Focused Then Me.Focus()
            MyBase.OnMouseDown(e)
            Dim info As ChartHitInfo = CalcHitInfo(e.Location)
            Dim args As New HotTrackEventArgs(info.HitObject)
            RaiseEvent ObjectSelected(Me, args)
            SelectedItems.Clear()
            If Not args.Cancel AndAlso info.HitObject IsNot Nothing Then SelectedItems.Add(info.HitObject)
            ' Only a press on an item's check box (its first 16 pixels) toggles the series.
            If info.HitTest = ChartHitTest.Legend AndAlso Legend.UseCheckBoxes AndAlso info.Series IsNot Nothing AndAlso
                e.X < mLegendItems.First(Function(kv) kv.Value Is info.Series).Key.Left + 16 Then info.Series.CheckedInLegend = Not info.Series.CheckedInLegend
            Dim ta As TextAnnotation = TryCast(info.Annotation, TextAnnotation)
            If e.Button = MouseButtons.Left AndAlso ta IsNot Nothing AndAlso ta.RuntimeMoving Then mDragged = ta
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            mDragged = Nothing
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' Moves a dragged annotation: one with a connector keeps its anchor and turns and
        ''' stretches the connector; one without moves its anchor.
        ''' </summary>
        Private Sub MoveAnnotation(ByVal a As Annotation, ByVal p As Point)
            Dim xy As XYDiagram2D = Me.XY
            Dim anchor As PointF? = AnchorOf(a, xy)
            Dim rp As RelativePosition = TryCast(a.ShapePosition, RelativePosition)
            If rp IsNot Nothing AndAlso a.ConnectorStyle <> AnnotationConnectorStyle.None AndAlso anchor.HasValue Then
                Dim dx As Double = p.X - anchor.Value.X, dy As Double = anchor.Value.Y - p.Y
                rp.ConnectorLength = Math.Sqrt(dx * dx + dy * dy)
                rp.Angle = Math.Atan2(dy, dx) * 180 / Math.PI
            ElseIf TypeOf a.AnchorPoint Is PaneAnchorPoint AndAlso xy IsNot Nothing Then
                Dim pa As PaneAnchorPoint = CType(a.AnchorPoint, PaneAnchorPoint)
                pa.AxisXCoordinate.AxisValue = FromPixel(If(pa.AxisXCoordinate.Axis, xy.AxisX), p.X)
                pa.AxisYCoordinate.AxisValue = FromPixel(If(pa.AxisYCoordinate.Axis, xy.AxisY), p.Y)
            ElseIf TypeOf a.AnchorPoint Is ChartAnchorPoint Then
                CType(a.AnchorPoint, ChartAnchorPoint).X = p.X
                CType(a.AnchorPoint, ChartAnchorPoint).Y = p.Y
            End If
            Invalidate()
        End Sub

#End Region

#Region "Range control client"

        Private Function GetRangeLimits(ByRef minimum As Double, ByRef maximum As Double) As Boolean Implements DevExpress.XtraEditors.IRangeControlClient.GetRangeLimits
            If XY Is Nothing Then Return False
            XY.AxisX.DataLimits(minimum, maximum)
            Return Not Double.IsNaN(minimum) AndAlso maximum > minimum
        End Function

        ''' <summary>A range picked in the range control becomes the visible X range.</summary>
        Private Sub SetSelectedRange(ByVal minimum As Double, ByVal maximum As Double) Implements DevExpress.XtraEditors.IRangeControlClient.SetSelectedRange
            If XY Is Nothing Then Return
            RaiseEvent Scroll(Me, New ChartScrollEventArgs)
            XY.AxisX.VisualRange.SetMinMaxValues(minimum, maximum)
        End Sub

#End Region

    End Class

End Namespace
