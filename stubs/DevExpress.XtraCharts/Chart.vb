' Stand-in for DevExpress.XtraCharts.ChartControl: keeps the chart model (Model.vb) and draws it by
' handing it to a System.Windows.Forms.DataVisualization chart before each paint; hit testing and
' the mapping between points and values go through that chart's axes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DV = System.Windows.Forms.DataVisualization.Charting

Namespace DevExpress.XtraCharts

    Public Enum ChartHitTest
        None = 0
        Chart = 1
        Diagram = 2
        DiagramBackWall = 3
        Axis = 4
        AxisLabel = 5
        AxisTitle = 6
        AxisScrollBar = 7
        CrosshairAxisLabel = 8
        ChartTitle = 9
        Legend = 10
        Series = 11
        SeriesPoint = 12
        Annotation = 13
        ConstantLine = 14
    End Enum

    ''' <summary>What lies under a point of the chart.</summary>
    Public Class ChartHitInfo
        Public Property HitTest As ChartHitTest = ChartHitTest.None
        Public Property HitObject As Object
        Public Property Series As Series
        Public Property SeriesPoint As SeriesPoint
        Public Property Axis As Axis2D
        Public Property ChartTitle As ChartTitle
        Public Property Annotation As Annotation

        Public ReadOnly Property InSeries As Boolean
            Get
                Return Series IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InSeriesPoint As Boolean
            Get
                Return SeriesPoint IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InAxis As Boolean
            Get
                Return Axis IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InLegend As Boolean
            Get
                Return HitTest = ChartHitTest.Legend
            End Get
        End Property

        Public ReadOnly Property InChartTitle As Boolean
            Get
                Return ChartTitle IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InAnnotation As Boolean
            Get
                Return Annotation IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InDiagram As Boolean
            Get
                Return HitTest = ChartHitTest.Diagram OrElse HitTest = ChartHitTest.Series OrElse HitTest = ChartHitTest.SeriesPoint
            End Get
        End Property
    End Class

    Public Class HotTrackEventArgs
        Inherits EventArgs
        Public ReadOnly Property [Object] As Object
        Public ReadOnly Property AdditionalObject As Object
        Public ReadOnly Property HitInfo As ChartHitInfo
        Public Property Cancel As Boolean
        Public Sub New(ByVal obj As Object, ByVal additionalObject As Object, ByVal hitInfo As ChartHitInfo)
            Me.Object = obj
            Me.AdditionalObject = additionalObject
            Me.HitInfo = hitInfo
        End Sub
    End Class

    ''' <summary>Drawing settings of a series or point that a CustomDraw handler may change.</summary>
    Public Class SeriesDrawOptions
        Public Property Color As Color
    End Class

    Public Class CustomDrawSeriesEventArgsBase
        Inherits EventArgs
        Public ReadOnly Property Series As Series
        Public ReadOnly Property SeriesDrawOptions As New SeriesDrawOptions
        Public Property LegendText As String
        Public Property LegendTextColor As Color
        Public Sub New(ByVal series As Series)
            Me.Series = series
            LegendText = If(series.LegendText <> "", series.LegendText, series.Name)
        End Sub
    End Class

    Public Class CustomDrawSeriesEventArgs
        Inherits CustomDrawSeriesEventArgsBase
        Public Sub New(ByVal series As Series)
            MyBase.New(series)
        End Sub
    End Class

    Public Class CustomDrawSeriesPointEventArgs
        Inherits CustomDrawSeriesEventArgs
        Public ReadOnly Property SeriesPoint As SeriesPoint
        Public Property LabelText As String = ""
        Public Sub New(ByVal series As Series, ByVal point As SeriesPoint)
            MyBase.New(series)
            SeriesPoint = point
        End Sub
    End Class

    Public Class CrosshairLabelElement
        Public Property Text As String = ""
        Public Property TextColor As Color = Color.Black
        Public Property Font As Font
        Public Property MarkerVisible As Boolean = True
    End Class

    Public Class CrosshairElement
        Public ReadOnly Property Series As Series
        Public ReadOnly Property SeriesPoint As SeriesPoint
        Public ReadOnly Property LabelElement As New CrosshairLabelElement
        Public Property Visible As Boolean = True
        Public Sub New(ByVal series As Series, ByVal point As SeriesPoint)
            Me.Series = series
            SeriesPoint = point
        End Sub
    End Class

    Public Class CrosshairElementGroup
        Public ReadOnly Property CrosshairElements As New List(Of CrosshairElement)
        Public ReadOnly Property HeaderElement As New CrosshairLabelElement
    End Class

    Public Class CustomDrawCrosshairEventArgs
        Inherits EventArgs
        Public ReadOnly Property CrosshairElementGroups As New List(Of CrosshairElementGroup)
        Public ReadOnly Property CrosshairElements As IEnumerable(Of CrosshairElement)
            Get
                Return CrosshairElementGroups.SelectMany(Function(g) g.CrosshairElements)
            End Get
        End Property
    End Class

    Public Class AxisLabelItem
        Public Property Text As String = ""
        Public Property AxisValue As Object
        Public Property TextColor As Color
    End Class

    Public Class CustomDrawAxisLabelEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As AxisLabelItem
        Public Sub New(ByVal item As AxisLabelItem)
            Me.Item = item
        End Sub
    End Class

    Public Class AxisRangeChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Axis As Axis2D
        Public Sub New(ByVal axis As Axis2D)
            Me.Axis = axis
        End Sub
    End Class

    Public Class ChartZoomEventArgs
        Inherits EventArgs
        Public ReadOnly Property Axis As Axis2D
        Public Sub New(ByVal axis As Axis2D)
            Me.Axis = axis
        End Sub
    End Class

    Public Class ChartScrollEventArgs
        Inherits EventArgs
        Public ReadOnly Property Axis As Axis2D
        Public Sub New(ByVal axis As Axis2D)
            Me.Axis = axis
        End Sub
    End Class

    Public Class ChartBorderOptions
        Inherits BorderBase
    End Class

    Public Class CrosshairOptions
        Public Property CrosshairLabelMode As CrosshairLabelMode = CrosshairLabelMode.ShowCommonForAllSeries
        Public Property ShowArgumentLine As Boolean = True
    End Class

    ''' <summary>The chart's inner margins, each side settable on its own.</summary>
    Public Class ChartPadding
        Inherits ChartElement

        Private mLeft, mTop, mRight, mBottom As Integer

        Public Property Left As Integer
            Get
                Return mLeft
            End Get
            Set(value As Integer)
                mLeft = value
                Touch()
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return mTop
            End Get
            Set(value As Integer)
                mTop = value
                Touch()
            End Set
        End Property

        Public Property Right As Integer
            Get
                Return mRight
            End Get
            Set(value As Integer)
                mRight = value
                Touch()
            End Set
        End Property

        Public Property Bottom As Integer
            Get
                Return mBottom
            End Get
            Set(value As Integer)
                mBottom = value
                Touch()
            End Set
        End Property
    End Class

    Public Class SelectedItemCollection
        Inherits List(Of Object)
    End Class

    ''' <summary>
    ''' The chart control. Its model is drawn by the DataVisualization chart it is built on; the
    ''' model is copied over whenever it has changed since the last paint.
    ''' </summary>
    Public Class ChartControl
        Inherits DV.Chart
        Implements ISupportInitialize, DevExpress.XtraEditors.IRangeControlClient

        Private Shared ReadOnly mPalette As Color() = {Color.FromArgb(91, 155, 213), Color.FromArgb(237, 125, 49), Color.FromArgb(112, 173, 71), Color.FromArgb(255, 192, 0), Color.FromArgb(68, 114, 196), Color.FromArgb(165, 165, 165), Color.FromArgb(158, 72, 14), Color.FromArgb(99, 99, 99), Color.FromArgb(153, 115, 0), Color.FromArgb(38, 68, 120)}
        Private Shared ReadOnly mCharts As New List(Of WeakReference)
        Private Shared WithEvents mTimer As Timer

        Private mDiagram As Diagram
        Private mSynced As Integer = -1
        Private ReadOnly mSeriesMap As New Dictionary(Of DV.Series, Series)
        Private ReadOnly mPointMap As New Dictionary(Of DV.DataPoint, SeriesPoint)

        Public Shadows ReadOnly Property Series As New SeriesCollection
        Public Shadows ReadOnly Property Titles As New ChartTitleCollection
        Public Shadows ReadOnly Property Annotations As New AnnotationCollection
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
        Public Property RuntimeHitTesting As Boolean
        Public Property CrosshairEnabled As DefaultBoolean = DefaultBoolean.Default

        Public Event ObjectSelected(ByVal sender As Object, ByVal e As HotTrackEventArgs)
        Public Event ObjectHotTracked(ByVal sender As Object, ByVal e As HotTrackEventArgs)
        Public Event CustomDrawSeries(ByVal sender As Object, ByVal e As CustomDrawSeriesEventArgs)
        Public Event CustomDrawSeriesPoint(ByVal sender As Object, ByVal e As CustomDrawSeriesPointEventArgs)
        Public Event CustomDrawCrosshair(ByVal sender As Object, ByVal e As CustomDrawCrosshairEventArgs)
        Public Event CustomDrawAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs)
        Public Event AxisVisualRangeChanged(ByVal sender As Object, ByVal e As AxisRangeChangedEventArgs)
        Public Event Zoom(ByVal sender As Object, ByVal e As ChartZoomEventArgs)
        Public Event Scroll(ByVal sender As Object, ByVal e As ChartScrollEventArgs)

        Public Sub New()
            Me.Diagram = New XYDiagram
            Me.BackColor = Color.White
            Annotations.Repository = AnnotationRepository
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
                    ElseIf c.mSynced <> ChartElement.Version AndAlso c.Visible AndAlso c.IsHandleCreated Then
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

        Public Sub RefreshData()
            ChartElement.Touch()
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ChartElement.Touch()
        End Sub

        Friend Sub OnAxisVisualRangeChanged(ByVal axis As Axis2D)
            RaiseEvent AxisVisualRangeChanged(Me, New AxisRangeChangedEventArgs(axis))
        End Sub

        Private ReadOnly Property XY As XYDiagram2D
            Get
                Return TryCast(mDiagram, XYDiagram2D)
            End Get
        End Property

#Region "Drawing"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mSynced <> ChartElement.Version Then
                mSynced = ChartElement.Version
                Try
                    Sync()
                Catch ex As Exception
                    ' A model the DataVisualization chart cannot take is drawn as far as it got.
                End Try
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Shared Function ToDash(ByVal d As DashStyle) As DV.ChartDashStyle
            Select Case d
                Case DashStyle.Dash : Return DV.ChartDashStyle.Dash
                Case DashStyle.Dot : Return DV.ChartDashStyle.Dot
                Case DashStyle.DashDot : Return DV.ChartDashStyle.DashDot
                Case DashStyle.DashDotDot : Return DV.ChartDashStyle.DashDotDot
                Case Else : Return DV.ChartDashStyle.Solid
            End Select
        End Function

        Private Shared Function ToMarker(ByVal k As MarkerKind) As DV.MarkerStyle
            Select Case k
                Case MarkerKind.Square : Return DV.MarkerStyle.Square
                Case MarkerKind.Diamond : Return DV.MarkerStyle.Diamond
                Case MarkerKind.Triangle, MarkerKind.InvertedTriangle : Return DV.MarkerStyle.Triangle
                Case MarkerKind.Cross, MarkerKind.Plus : Return DV.MarkerStyle.Cross
                Case MarkerKind.Star, MarkerKind.Pentagon, MarkerKind.Hexagon : Return DV.MarkerStyle.Star5
                Case Else : Return DV.MarkerStyle.Circle
            End Select
        End Function

        Private Shared Sub ApplyRange(ByVal a As DV.Axis, ByVal axis As Axis2D)
            Dim vmin As Double = axis.VisualRange.FixedMin, vmax As Double = axis.VisualRange.FixedMax
            Dim ok As Boolean = Not Double.IsNaN(vmin) AndAlso Not Double.IsNaN(vmax) AndAlso vmax > vmin AndAlso Math.Abs(vmax - vmin) < Double.MaxValue / 4
            If Not ok Then
                vmin = Range.ToDouble(axis.VisualRange.MinValue)
                vmax = Range.ToDouble(axis.VisualRange.MaxValue)
            End If
            If axis.Logarithmic AndAlso vmin > 0 Then
                a.IsLogarithmic = True
                a.LogarithmBase = axis.LogarithmicBase
            Else
                a.IsLogarithmic = False
            End If
            If vmax > vmin Then
                a.Minimum = vmin
                a.Maximum = vmax
            Else
                a.Minimum = Double.NaN
                a.Maximum = Double.NaN
            End If
            a.Enabled = If(axis.Visibility = DefaultBoolean.False, DV.AxisEnabled.False, DV.AxisEnabled.True)
            a.Title = If(axis.Title.Visibility <> DefaultBoolean.False, axis.Title.Text, "")
            a.TitleFont = axis.Title.Font
            a.TitleForeColor = axis.Title.TextColor
            a.TitleAlignment = axis.Title.Alignment
            a.MajorGrid.Enabled = axis.GridLines.Visible
            a.MajorGrid.LineColor = Color.FromArgb(220, 220, 220)
            a.MinorTickMark.Enabled = axis.Tickmarks.MinorVisible
            If Not axis.NumericScaleOptions.AutoGrid AndAlso axis.NumericScaleOptions.GridSpacing > 0 Then
                a.Interval = axis.NumericScaleOptions.GridSpacing
            Else
                a.Interval = Double.NaN
            End If
            a.StripLines.Clear()
            For Each cl As ConstantLine In axis.ConstantLines
                If Not cl.Visible OrElse cl.AxisValue Is Nothing Then Continue For
                Dim v As Double = Range.ToDouble(cl.AxisValue)
                If Double.IsNaN(v) Then Continue For
                a.StripLines.Add(New DV.StripLine With {.IntervalOffset = v, .BorderColor = cl.Color, .BorderWidth = Math.Max(1, cl.LineStyle.Thickness), .BorderDashStyle = ToDash(cl.LineStyle.DashStyle), .Text = cl.Title.Text, .ForeColor = cl.Title.TextColor})
            Next
        End Sub

        ''' <summary>Copies the model into the DataVisualization chart.</summary>
        Private Sub Sync()
            MyBase.Series.Clear()
            MyBase.Titles.Clear()
            MyBase.Legends.Clear()
            MyBase.Annotations.Clear()
            MyBase.ChartAreas.Clear()
            mSeriesMap.Clear()
            mPointMap.Clear()

            Dim area As New DV.ChartArea("Default")
            area.BackColor = Me.BackColor
            area.Position.Auto = True
            MyBase.ChartAreas.Add(area)
            Dim xy As XYDiagram2D = Me.XY
            If xy IsNot Nothing Then
                ApplyRange(area.AxisX, xy.AxisX)
                ApplyRange(area.AxisY, xy.AxisY)
                If xy.SecondaryAxesX.Count > 0 Then ApplyRange(area.AxisX2, xy.SecondaryAxesX(0))
                If xy.SecondaryAxesY.Count > 0 Then ApplyRange(area.AxisY2, xy.SecondaryAxesY(0))
            End If
            MyBase.Padding = New Padding(Padding.Left, Padding.Top, Padding.Right, Padding.Bottom)

            For Each t As ChartTitle In Titles
                If t.Visibility = DefaultBoolean.False OrElse t.Text = "" Then Continue For
                Dim dt As New DV.Title(t.Text) With {.Font = t.Font, .ForeColor = t.TextColor}
                Select Case t.Dock
                    Case ChartTitleDockStyle.Bottom : dt.Docking = DV.Docking.Bottom
                    Case ChartTitleDockStyle.Left : dt.Docking = DV.Docking.Left
                    Case ChartTitleDockStyle.Right : dt.Docking = DV.Docking.Right
                    Case Else : dt.Docking = DV.Docking.Top
                End Select
                dt.Alignment = If(t.Alignment = StringAlignment.Near, ContentAlignment.MiddleLeft, If(t.Alignment = StringAlignment.Far, ContentAlignment.MiddleRight, ContentAlignment.MiddleCenter))
                MyBase.Titles.Add(dt)
            Next

            Dim lg As New DV.Legend("Default") With {.Font = Legend.Font, .ForeColor = Legend.TextColor, .Enabled = Legend.Visibility <> DefaultBoolean.False}
            lg.IsDockedInsideChartArea = Legend.AlignmentHorizontal <> LegendAlignmentHorizontal.LeftOutside AndAlso Legend.AlignmentHorizontal <> LegendAlignmentHorizontal.RightOutside AndAlso Legend.AlignmentVertical <> LegendAlignmentVertical.TopOutside AndAlso Legend.AlignmentVertical <> LegendAlignmentVertical.BottomOutside
            If lg.IsDockedInsideChartArea Then lg.DockedToChartArea = area.Name
            Select Case Legend.AlignmentHorizontal
                Case LegendAlignmentHorizontal.Left, LegendAlignmentHorizontal.LeftOutside : lg.Docking = DV.Docking.Left
                Case LegendAlignmentHorizontal.Center : lg.Docking = If(Legend.AlignmentVertical <= LegendAlignmentVertical.Top, DV.Docking.Top, DV.Docking.Bottom)
                Case Else : lg.Docking = DV.Docking.Right
            End Select
            lg.Alignment = If(Legend.AlignmentVertical <= LegendAlignmentVertical.Top, StringAlignment.Near, If(Legend.AlignmentVertical = LegendAlignmentVertical.Center, StringAlignment.Center, StringAlignment.Far))
            MyBase.Legends.Add(lg)

            Dim index As Integer = 0
            For Each s As Series In Series
                Dim ds As New DV.Series(If(s.Name = "", "Series" & index.ToString(), s.Name & "#" & index.ToString()))
                ds.ChartArea = area.Name
                ds.Legend = lg.Name
                Dim e As New CustomDrawSeriesEventArgs(s)
                Dim viewColor As Color = s.View.Color
                e.SeriesDrawOptions.Color = If(viewColor.IsEmpty, mPalette(index Mod mPalette.Length), viewColor)
                RaiseEvent CustomDrawSeries(Me, e)
                ds.Color = e.SeriesDrawOptions.Color
                ds.LegendText = e.LegendText.Replace("#", "##")
                ds.IsVisibleInLegend = s.ShowInLegend
                ds.Enabled = s.Visible
                ds.IsValueShownAsLabel = False
                Select Case True
                    Case TypeOf s.View Is PointSeriesView
                        Dim pv As PointSeriesView = CType(s.View, PointSeriesView)
                        ds.ChartType = DV.SeriesChartType.Point
                        ds.MarkerStyle = ToMarker(pv.PointMarkerOptions.Kind)
                        ds.MarkerSize = Math.Max(1, pv.PointMarkerOptions.Size)
                    Case TypeOf s.View Is SwiftPlotSeriesView
                        Dim sv As SwiftPlotSeriesView = CType(s.View, SwiftPlotSeriesView)
                        ds.ChartType = DV.SeriesChartType.Line
                        ds.BorderWidth = Math.Max(1, sv.LineStyle.Thickness)
                        ds.BorderDashStyle = ToDash(sv.LineStyle.DashStyle)
                    Case TypeOf s.View Is LineSeriesView
                        Dim lv As LineSeriesView = CType(s.View, LineSeriesView)
                        ds.ChartType = DV.SeriesChartType.Line
                        ds.BorderWidth = Math.Max(1, lv.LineStyle.Thickness)
                        ds.BorderDashStyle = ToDash(lv.LineStyle.DashStyle)
                        If lv.MarkerVisibility = DefaultBoolean.True Then
                            ds.MarkerStyle = ToMarker(lv.LineMarkerOptions.Kind)
                            ds.MarkerSize = lv.LineMarkerOptions.Size
                        End If
                End Select
                If xy IsNot Nothing Then
                    If TypeOf xy.AxisXOf(s) Is SecondaryAxisX Then ds.XAxisType = DV.AxisType.Secondary
                    If TypeOf xy.AxisYOf(s) Is SecondaryAxisY Then ds.YAxisType = DV.AxisType.Secondary
                End If
                Dim showLabels As Boolean = s.LabelsVisibility = DefaultBoolean.True
                For Each p As SeriesPoint In s.Points
                    If p.IsEmpty Then Continue For
                    Dim y As Double = If(p.Values.Count > 0, p.Values(0), 0)
                    If Double.IsNaN(y) OrElse Double.IsInfinity(y) Then Continue For
                    Dim dp As New DV.DataPoint(p.NumericalArgument, y)
                    If Not p.Color.IsEmpty Then dp.Color = p.Color
                    If showLabels Then
                        Dim pe As New CustomDrawSeriesPointEventArgs(s, p) With {.LabelText = If(p.Tag IsNot Nothing, p.Tag.ToString(), y.ToString("G4"))}
                        pe.SeriesDrawOptions.Color = ds.Color
                        RaiseEvent CustomDrawSeriesPoint(Me, pe)
                        dp.Label = pe.LabelText
                    End If
                    ds.Points.Add(dp)
                    mPointMap(dp) = p
                Next
                ds.SmartLabelStyle.Enabled = s.Label.ResolveOverlappingMode <> ResolveOverlappingMode.None
                MyBase.Series.Add(ds)
                mSeriesMap(ds) = s
                index += 1
            Next

            Dim all As New List(Of Annotation)(AnnotationRepository)
            For Each a As Annotation In Annotations
                If Not all.Contains(a) Then all.Add(a)
            Next
            For Each s As Series In Series
                For Each p As SeriesPoint In s.Points
                    If p.HasAnnotations Then all.AddRange(p.Annotations.Where(Function(x) Not all.Contains(x)))
                Next
            Next
            For Each a As Annotation In all
                Dim ta As TextAnnotation = TryCast(a, TextAnnotation)
                If ta Is Nothing OrElse Not ta.Visible Then Continue For
                Dim callout As New DV.CalloutAnnotation With {.Text = ta.Text, .Font = ta.Font, .ForeColor = ta.TextColor, .BackColor = ta.BackColor, .LineColor = ta.Border.Color}
                callout.CalloutStyle = If(ta.ShapeKind = ShapeKind.Ellipse, DV.CalloutStyle.Ellipse, If(ta.ShapeKind = ShapeKind.RoundedRectangle, DV.CalloutStyle.RoundedRectangle, DV.CalloutStyle.Rectangle))
                Dim pa As PaneAnchorPoint = TryCast(ta.AnchorPoint, PaneAnchorPoint)
                Dim ca As ChartAnchorPoint = TryCast(ta.AnchorPoint, ChartAnchorPoint)
                Dim spa As SeriesPointAnchorPoint = TryCast(ta.AnchorPoint, SeriesPointAnchorPoint)
                If spa IsNot Nothing AndAlso spa.SeriesPoint IsNot Nothing Then
                    callout.AxisX = area.AxisX
                    callout.AxisY = area.AxisY
                    callout.AnchorX = spa.SeriesPoint.NumericalArgument
                    callout.AnchorY = spa.SeriesPoint.Values(0)
                ElseIf pa IsNot Nothing Then
                    callout.AxisX = area.AxisX
                    callout.AxisY = area.AxisY
                    callout.AnchorX = Range.ToDouble(pa.AxisXCoordinate.AxisValue)
                    callout.AnchorY = Range.ToDouble(pa.AxisYCoordinate.AxisValue)
                    If Double.IsNaN(callout.AnchorX) OrElse Double.IsNaN(callout.AnchorY) Then Continue For
                ElseIf ca IsNot Nothing AndAlso Me.Width > 0 AndAlso Me.Height > 0 Then
                    callout.AnchorX = ca.X * 100.0 / Me.Width
                    callout.AnchorY = ca.Y * 100.0 / Me.Height
                End If
                Dim rp As RelativePosition = TryCast(ta.ShapePosition, RelativePosition)
                If rp IsNot Nothing AndAlso Me.Width > 0 AndAlso Me.Height > 0 Then
                    callout.AnchorOffsetX = rp.ConnectorLength * Math.Cos(rp.Angle * Math.PI / 180) * 100.0 / Me.Width
                    callout.AnchorOffsetY = -rp.ConnectorLength * Math.Sin(rp.Angle * Math.PI / 180) * 100.0 / Me.Height
                End If
                If ta.ConnectorStyle = AnnotationConnectorStyle.None Then callout.AnchorOffsetX = 0 : callout.AnchorOffsetY = 0
                callout.Tag = ta
                MyBase.Annotations.Add(callout)
            Next
        End Sub

#End Region

#Region "Coordinates and hit testing"

        Private Function DVArea() As DV.ChartArea
            If mSynced <> ChartElement.Version OrElse MyBase.ChartAreas.Count = 0 Then
                mSynced = ChartElement.Version
                Sync()
            End If
            Return MyBase.ChartAreas(0)
        End Function

        ''' <summary>Pixel positions are known once the chart has laid itself out in a paint.</summary>
        Private Sub EnsureLayout()
            If Me.Width <= 0 OrElse Me.Height <= 0 Then Return
            Dim a As DV.ChartArea = DVArea()
            Try
                a.AxisX.ValueToPixelPosition(0)
            Catch ex As Exception
                Using bmp As New Bitmap(Math.Max(1, Me.Width), Math.Max(1, Me.Height))
                    Me.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                End Using
            End Try
        End Sub

        Friend Function PointToDiagram(ByVal d As XYDiagram2D, ByVal p As Point) As DiagramCoordinates
            Dim r As New DiagramCoordinates With {.AxisX = d.AxisX, .AxisY = d.AxisY}
            Try
                EnsureLayout()
                Dim a As DV.ChartArea = DVArea()
                r.NumericalArgument = a.AxisX.PixelPositionToValue(p.X)
                r.NumericalValue = a.AxisY.PixelPositionToValue(p.Y)
                r.AxisValues.Add(New AxisValue With {.Axis = d.AxisX, .NumericalValue = r.NumericalArgument})
                r.AxisValues.Add(New AxisValue With {.Axis = d.AxisY, .NumericalValue = r.NumericalValue})
                If d.SecondaryAxesX.Count > 0 Then r.AxisValues.Add(New AxisValue With {.Axis = d.SecondaryAxesX(0), .NumericalValue = a.AxisX2.PixelPositionToValue(p.X)})
                If d.SecondaryAxesY.Count > 0 Then r.AxisValues.Add(New AxisValue With {.Axis = d.SecondaryAxesY(0), .NumericalValue = a.AxisY2.PixelPositionToValue(p.Y)})
                Dim x0 As Double = a.AxisX.ValueToPixelPosition(a.AxisX.Minimum), x1 As Double = a.AxisX.ValueToPixelPosition(a.AxisX.Maximum)
                Dim y0 As Double = a.AxisY.ValueToPixelPosition(a.AxisY.Minimum), y1 As Double = a.AxisY.ValueToPixelPosition(a.AxisY.Maximum)
                r.IsEmpty = p.X < Math.Min(x0, x1) OrElse p.X > Math.Max(x0, x1) OrElse p.Y < Math.Min(y0, y1) OrElse p.Y > Math.Max(y0, y1)
            Catch ex As Exception
                r.IsEmpty = True
            End Try
            Return r
        End Function

        Friend Function DiagramToPoint(ByVal d As XYDiagram2D, ByVal argument As Double, ByVal value As Double) As ControlCoordinates
            Dim r As New ControlCoordinates
            Try
                EnsureLayout()
                Dim a As DV.ChartArea = DVArea()
                r.Point = New Point(CInt(a.AxisX.ValueToPixelPosition(argument)), CInt(a.AxisY.ValueToPixelPosition(value)))
                r.Visibility = True
            Catch ex As Exception
            End Try
            Return r
        End Function

        ''' <summary>The chart element at a point.</summary>
        Public Function CalcHitInfo(ByVal p As Point) As ChartHitInfo
            Dim info As New ChartHitInfo
            Try
                EnsureLayout()
                Dim r As DV.HitTestResult = MyBase.HitTest(p.X, p.Y)
                Dim xy As XYDiagram2D = Me.XY
                Select Case r.ChartElementType
                    Case DV.ChartElementType.DataPoint, DV.ChartElementType.DataPointLabel
                        info.HitTest = ChartHitTest.SeriesPoint
                        Dim s As Series = Nothing
                        If r.Series IsNot Nothing AndAlso mSeriesMap.TryGetValue(r.Series, s) Then
                            info.Series = s
                            If r.PointIndex >= 0 AndAlso r.PointIndex < r.Series.Points.Count Then
                                Dim sp As SeriesPoint = Nothing
                                If mPointMap.TryGetValue(r.Series.Points(r.PointIndex), sp) Then info.SeriesPoint = sp
                            End If
                        End If
                        info.HitObject = If(CObj(info.SeriesPoint), info.Series)
                    Case DV.ChartElementType.Axis, DV.ChartElementType.AxisLabels, DV.ChartElementType.AxisLabelImage, DV.ChartElementType.TickMarks
                        info.HitTest = ChartHitTest.AxisLabel
                        info.Axis = AxisOf(r.Axis, xy)
                        info.HitObject = info.Axis
                    Case DV.ChartElementType.AxisTitle
                        info.HitTest = ChartHitTest.AxisTitle
                        info.Axis = AxisOf(r.Axis, xy)
                        info.HitObject = If(info.Axis IsNot Nothing, CObj(info.Axis.Title), Nothing)
                    Case DV.ChartElementType.ScrollBarZoomReset, DV.ChartElementType.ScrollBarLargeDecrement, DV.ChartElementType.ScrollBarLargeIncrement, DV.ChartElementType.ScrollBarSmallDecrement, DV.ChartElementType.ScrollBarSmallIncrement, DV.ChartElementType.ScrollBarThumbTracker
                        info.HitTest = ChartHitTest.AxisScrollBar
                    Case DV.ChartElementType.Title
                        info.HitTest = ChartHitTest.ChartTitle
                        Dim i As Integer = MyBase.Titles.IndexOf(CType(r.Object, DV.Title))
                        Dim shown As List(Of ChartTitle) = Titles.Where(Function(t) t.Visibility <> DefaultBoolean.False AndAlso t.Text <> "").ToList()
                        If i >= 0 AndAlso i < shown.Count Then info.ChartTitle = shown(i)
                        info.HitObject = info.ChartTitle
                    Case DV.ChartElementType.LegendArea, DV.ChartElementType.LegendItem, DV.ChartElementType.LegendTitle, DV.ChartElementType.LegendHeader
                        info.HitTest = ChartHitTest.Legend
                        info.HitObject = Legend
                        If r.Series IsNot Nothing Then mSeriesMap.TryGetValue(r.Series, info.Series)
                    Case DV.ChartElementType.Annotation
                        info.HitTest = ChartHitTest.Annotation
                        Dim dva As DV.Annotation = TryCast(r.Object, DV.Annotation)
                        If dva IsNot Nothing Then info.Annotation = TryCast(dva.Tag, Annotation)
                        info.HitObject = info.Annotation
                    Case DV.ChartElementType.PlottingArea, DV.ChartElementType.Gridlines, DV.ChartElementType.StripLines
                        info.HitTest = ChartHitTest.Diagram
                        info.HitObject = mDiagram
                    Case Else
                        info.HitTest = ChartHitTest.None
                End Select
            Catch ex As Exception
            End Try
            Return info
        End Function

        Private Shared Function AxisOf(ByVal a As DV.Axis, ByVal xy As XYDiagram2D) As Axis2D
            If a Is Nothing OrElse xy Is Nothing Then Return Nothing
            Select Case a.AxisName
                Case DV.AxisName.X : Return xy.AxisX
                Case DV.AxisName.Y : Return xy.AxisY
                Case DV.AxisName.X2 : Return If(xy.SecondaryAxesX.Count > 0, xy.SecondaryAxesX(0), Nothing)
                Case Else : Return If(xy.SecondaryAxesY.Count > 0, xy.SecondaryAxesY(0), Nothing)
            End Select
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If RuntimeHitTesting Then
                Dim info As ChartHitInfo = CalcHitInfo(e.Location)
                If info.HitObject IsNot Nothing Then RaiseEvent ObjectHotTracked(Me, New HotTrackEventArgs(info.HitObject, info.SeriesPoint, info))
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim info As ChartHitInfo = CalcHitInfo(e.Location)
            Dim args As New HotTrackEventArgs(info.HitObject, info.SeriesPoint, info)
            RaiseEvent ObjectSelected(Me, args)
            SelectedItems.Clear()
            If Not args.Cancel AndAlso info.HitObject IsNot Nothing Then SelectedItems.Add(info.HitObject)
            If info.HitTest = ChartHitTest.Legend AndAlso Legend.UseCheckBoxes AndAlso info.Series IsNot Nothing Then info.Series.Visible = Not info.Series.Visible
        End Sub

        ''' <summary>The crosshair handlers get the points nearest the mouse, one a series.</summary>
        Private Sub RaiseCrosshair(ByVal p As Point)
            If CrosshairEnabled <> DefaultBoolean.True OrElse XY Is Nothing Then Return
            Dim c As DiagramCoordinates = XY.PointToDiagram(p)
            If c.IsEmpty Then Return
            Dim e As New CustomDrawCrosshairEventArgs
            Dim g As New CrosshairElementGroup
            For Each s As Series In Series
                If s.CrosshairEnabled = DefaultBoolean.False OrElse Not s.Visible OrElse s.Points.Count = 0 Then Continue For
                Dim best As SeriesPoint = s.Points.OrderBy(Function(pt) Math.Abs(pt.NumericalArgument - c.NumericalArgument)).First()
                Dim el As New CrosshairElement(s, best)
                el.LabelElement.Text = s.Name & ": " & best.Values(0).ToString("G5")
                g.CrosshairElements.Add(el)
            Next
            e.CrosshairElementGroups.Add(g)
            RaiseEvent CustomDrawCrosshair(Me, e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            RaiseCrosshair(e.Location)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If XY IsNot Nothing AndAlso XY.EnableAxisXZooming Then RaiseEvent Zoom(Me, New ChartZoomEventArgs(XY.AxisX))
        End Sub

#End Region

#Region "Range control client"

        Private Function GetRangeLimits(ByRef minimum As Double, ByRef maximum As Double) As Boolean Implements DevExpress.XtraEditors.IRangeControlClient.GetRangeLimits
            If XY Is Nothing Then Return False
            XY.AxisX.DataLimits(minimum, maximum)
            Return Not Double.IsNaN(minimum) AndAlso maximum > minimum
        End Function

        Private Sub SetSelectedRange(ByVal minimum As Double, ByVal maximum As Double) Implements DevExpress.XtraEditors.IRangeControlClient.SetSelectedRange
            If XY Is Nothing Then Return
            XY.AxisX.VisualRange.SetMinMaxValues(minimum, maximum)
            RaiseEvent Scroll(Me, New ChartScrollEventArgs(XY.AxisX))
        End Sub

#End Region

    End Class

End Namespace
