' Stand-in for DevExpress.XtraCharts.ChartControl: keeps the chart model (Model.vb) and draws it
' with GDI+ (Mono's DataVisualization chart cannot draw): titles, legend, axes with their ticks,
' grid and titles, constant lines, series as lines or markers, labels, annotations and the
' crosshair; hit testing and the mapping between points and values use the same layout.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils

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
        Public Property Axis As Axis2D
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


End Namespace
