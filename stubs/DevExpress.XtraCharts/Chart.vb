' Stand-in for DevExpress.XtraCharts (the chart's events and hit information): what ChartControl
' (ChartControl.vb) hands to its handlers while it draws, is pointed at or is clicked.
Imports System.Drawing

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
        ''' <summary>
        ''' These are Friend in this stub, so code outside the assembly cannot read the hit series,
        ''' point, axis, title or annotation, whereas DevExpress exposes them as public read-only
        ''' properties.
        ''' </summary>
        Friend Property Series As Series
        Friend Property SeriesPoint As SeriesPoint
        Friend Property Axis As Axis2D
        Friend Property ChartTitle As ChartTitle
        Friend Property Annotation As Annotation
    End Class

    Public Class HotTrackEventArgs
        Inherits EventArgs
        Public ReadOnly Property [Object] As Object
        Public Property Cancel As Boolean
        Public Sub New(ByVal obj As Object)
            Me.Object = obj
        End Sub
    End Class

    ''' <summary>Drawing a series: a handler may change the color of its legend text.</summary>
    Public Class CustomDrawSeriesEventArgs
        Inherits EventArgs
        Public ReadOnly Property Series As Series
        Public Property LegendTextColor As Color
        Friend Property Color As Color
        Friend ReadOnly Property LegendText As String
        Public Sub New(ByVal series As Series)
            Me.Series = series
            LegendText = If(series.LegendText <> "", series.LegendText, series.Name)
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
        Public Property Font As Font
        Public Property MarkerVisible As Boolean = True
    End Class

    Public Class CrosshairElement
        Public ReadOnly Property Series As Series
        Public ReadOnly Property SeriesPoint As SeriesPoint
        Public ReadOnly Property LabelElement As New CrosshairLabelElement
        Public Sub New(ByVal series As Series, ByVal point As SeriesPoint)
            Me.Series = series
            SeriesPoint = point
        End Sub
    End Class

    Public Class CrosshairElementGroup
        Public ReadOnly Property CrosshairElements As New List(Of CrosshairElement)
    End Class

    Public Class CustomDrawCrosshairEventArgs
        Inherits EventArgs
        Public ReadOnly Property CrosshairElementGroups As New List(Of CrosshairElementGroup)
    End Class

    Public Class AxisLabelItem
        Public Property Text As String = ""
        Public Property AxisValue As Object
        Public Property Axis As Axis2D
    End Class

    Public Class CustomDrawAxisLabelEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As AxisLabelItem
        Public Sub New(ByVal item As AxisLabelItem)
            Me.Item = item
        End Sub
    End Class

    ''' <summary>
    ''' This stub's arguments carry no data, while DevExpress's arguments name the axis whose range
    ''' changed.
    ''' </summary>
    Public Class AxisRangeChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class ChartZoomEventArgs
        Inherits EventArgs
    End Class

    Public Class ChartScrollEventArgs
        Inherits EventArgs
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
