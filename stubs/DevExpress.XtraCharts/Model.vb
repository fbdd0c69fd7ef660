' Stand-in for DevExpress.XtraCharts (the chart model): series and their points and views, the
' XY and swift-plot diagrams with their primary and secondary axes, ranges and panes, titles,
' legend, constant lines and annotations. ChartControl (ChartControl.vb) draws this model.
Imports System.Drawing
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Public Enum ViewType
        Line = 0
        Point = 1
        SwiftPlot = 2
        Spline = 3
        Area = 4
        Bar = 5
        ScatterLine = 6
    End Enum

    Public Enum DashStyle
        Empty = 0
        Solid = 1
        Dash = 2
        Dot = 3
        DashDot = 4
        DashDotDot = 5
    End Enum

    Public Enum LegendAlignmentHorizontal
        LeftOutside = 0
        Left = 1
        Center = 2
        Right = 3
        RightOutside = 4
    End Enum

    Public Enum LegendAlignmentVertical
        TopOutside = 0
        Top = 1
        Center = 2
        Bottom = 3
        BottomOutside = 4
    End Enum

    Public Enum LegendDirection
        TopToBottom = 0
        BottomToTop = 1
        LeftToRight = 2
        RightToLeft = 3
    End Enum

    Public Enum ResolveOverlappingMode
        None = 0
        [Default] = 1
        HideOverlapped = 2
        JustifyAroundPoint = 3
        JustifyAllAroundPoint = 4
    End Enum

    Public Enum CrosshairLabelMode
        ShowCommonForAllSeries = 0
        ShowForEachSeries = 1
        ShowForNearestSeries = 2
    End Enum

    Public Enum MarkerKind
        Square = 0
        Diamond = 1
        Triangle = 2
        InvertedTriangle = 3
        Circle = 4
        Plus = 5
        Cross = 6
        Star = 7
        Pentagon = 8
        Hexagon = 9
    End Enum

    Public Enum ShapeKind
        Rectangle = 0
        RoundedRectangle = 1
        Ellipse = 2
    End Enum

    Public Enum AnnotationConnectorStyle
        None = 0
        Line = 1
        Arrow = 2
        Tail = 3
    End Enum

    Public Enum FillMode
        Empty = 0
        Solid = 1
        Gradient = 2
        Hatch = 3
    End Enum

    ''' <summary>
    ''' The base of every chart part. A change anywhere bumps the model's version, and the charts
    ''' redraw from their model when they see a new version.
    ''' </summary>
    Public Class ChartElement
        Implements System.ComponentModel.ISupportInitialize
        Private Shared mVersion As Integer
        Private mTag As Object

        Friend Shared ReadOnly Property Version As Integer
            Get
                Return mVersion
            End Get
        End Property

        Friend Shared Sub Touch()
            Threading.Interlocked.Increment(mVersion)
        End Sub

        Public Property Tag As Object
            Get
                Return mTag
            End Get
            Set(value As Object)
                mTag = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A list of chart parts; every change marks the model changed.</summary>
    Public Class ChartCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Public Sub AddRange(ByVal items As T())
            For Each i As T In items
                Add(i)
            Next
        End Sub

        Public Function ToArray() As T()
            Dim a(Count - 1) As T
            CopyTo(a, 0)
            Return a
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            ChartElement.Touch()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            ChartElement.Touch()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            ChartElement.Touch()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            ChartElement.Touch()
        End Sub
    End Class

#Region "Series"

    Public Class SeriesPoint
        Inherits ChartElement

        Private mArgument As Object
        Private mValues As List(Of Double)
        Private mAnnotations As AnnotationCollection

        Public Sub New(ByVal argument As Object)
            Me.New(argument, New Double() {0})
        End Sub

        Public Sub New(ByVal argument As Object, ByVal ParamArray values As Double())
            mArgument = argument
            mValues = If(values Is Nothing OrElse values.Length = 0, New List(Of Double) From {0}, New List(Of Double)(values))
            Touch()
        End Sub

        Public Property Argument As String
            Get
                Return Convert.ToString(mArgument, Globalization.CultureInfo.CurrentCulture)
            End Get
            Set(value As String)
                mArgument = value
                Touch()
            End Set
        End Property

        ''' <summary>The argument as a number (0 when it is not one).</summary>
        Public Property NumericalArgument As Double
            Get
                Dim d As Double
                If TypeOf mArgument Is Double OrElse TypeOf mArgument Is Single OrElse TypeOf mArgument Is Integer OrElse TypeOf mArgument Is Long OrElse TypeOf mArgument Is Decimal OrElse TypeOf mArgument Is Short Then Return Convert.ToDouble(mArgument)
                If mArgument IsNot Nothing AndAlso Double.TryParse(mArgument.ToString(), d) Then Return d
                Return 0
            End Get
            Set(value As Double)
                mArgument = value
                Touch()
            End Set
        End Property

        Public Property Values As List(Of Double)
            Get
                Return mValues
            End Get
            Set(value As List(Of Double))
                mValues = If(value, New List(Of Double) From {0})
                Touch()
            End Set
        End Property

        ''' <summary>Annotations anchored at this point.</summary>
        Public ReadOnly Property Annotations As AnnotationCollection
            Get
                If mAnnotations Is Nothing Then mAnnotations = New AnnotationCollection With {.Point = Me}
                Return mAnnotations
            End Get
        End Property

        Friend ReadOnly Property HasAnnotations As Boolean
            Get
                Return mAnnotations IsNot Nothing AndAlso mAnnotations.Count > 0
            End Get
        End Property

        Public Property IsEmpty As Boolean
    End Class

    Public Class SeriesPointCollection
        Inherits ChartCollection(Of SeriesPoint)
    End Class

    Public Class SeriesLabelBase
        Inherits ChartElement

        Private mMode As ResolveOverlappingMode = ResolveOverlappingMode.None
        Private mIndent As Integer = 2

        Public Property ResolveOverlappingMode As ResolveOverlappingMode
            Get
                Return mMode
            End Get
            Set(value As ResolveOverlappingMode)
                mMode = value
                Touch()
            End Set
        End Property

        Public Property ResolveOverlappingMinIndent As Integer
            Get
                Return mIndent
            End Get
            Set(value As Integer)
                mIndent = value
                Touch()
            End Set
        End Property

    End Class

    Public Class LineStyle
        Inherits ChartElement

        Private mDash As DashStyle = DashStyle.Solid
        Private mThickness As Integer = 2

        Public Property DashStyle As DashStyle
            Get
                Return mDash
            End Get
            Set(value As DashStyle)
                mDash = value
                Touch()
            End Set
        End Property

        Public Property Thickness As Integer
            Get
                Return mThickness
            End Get
            Set(value As Integer)
                mThickness = value
                Touch()
            End Set
        End Property
    End Class

    Public Class FillStyle
        Inherits ChartElement

        Private mMode As FillMode = FillMode.Solid

        Public Property FillMode As FillMode
            Get
                Return mMode
            End Get
            Set(value As FillMode)
                mMode = value
                Touch()
            End Set
        End Property
    End Class

    Public Class MarkerOptions
        Inherits ChartElement

        Private mKind As MarkerKind = MarkerKind.Circle
        Private mSize As Integer = 6
        Private mColor As Color = Color.Empty
        Private mBorderColor As Color = Color.Empty

        Public ReadOnly Property FillStyle As New FillStyle

        Public Property BorderColor As Color
            Get
                Return mBorderColor
            End Get
            Set(value As Color)
                mBorderColor = value
                Touch()
            End Set
        End Property

        Public Property Kind As MarkerKind
            Get
                Return mKind
            End Get
            Set(value As MarkerKind)
                mKind = value
                Touch()
            End Set
        End Property

        Public Property Size As Integer
            Get
                Return mSize
            End Get
            Set(value As Integer)
                mSize = value
                Touch()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Touch()
            End Set
        End Property
    End Class

    ''' <summary>How a series is drawn.</summary>
    Public MustInherit Class SeriesViewBase
        Inherits ChartElement

        Private mColor As Color = Color.Empty

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Touch()
            End Set
        End Property

        Friend MustOverride ReadOnly Property Kind As ViewType
    End Class

    ''' <summary>A view on a two-dimensional diagram: which axes and pane it uses.</summary>
    Public MustInherit Class XYDiagramSeriesViewBase
        Inherits SeriesViewBase

        Private mAxisX As Axis2D
        Private mAxisY As Axis2D
        Private mPane As XYDiagramPaneBase

        ''' <summary>A secondary X axis, or Nothing for the primary one.</summary>
        Public Property AxisX As Axis2D
            Get
                Return mAxisX
            End Get
            Set(value As Axis2D)
                ' Assigning the primary X axis, or any value that is not a SecondaryAxisX, stores
                ' Nothing, so the getter gives Nothing for a series on the primary axis.
                ' DevExpress instead returns the diagram's primary axis there. Here
                ' XYDiagram2D.AxisXOf maps Nothing back to the primary axis.
                mAxisX = If(TypeOf value Is SecondaryAxisX, value, Nothing)
                Touch()
            End Set
        End Property

        Public Property AxisY As Axis2D
            Get
                Return mAxisY
            End Get
            Set(value As Axis2D)
                ' As with AxisX, the primary Y axis is stored and returned as Nothing in this
                ' stub, where DevExpress would return the diagram's primary Y axis.
                ' XYDiagram2D.AxisYOf turns Nothing into the primary axis.
                mAxisY = If(TypeOf value Is SecondaryAxisY, value, Nothing)
                Touch()
            End Set
        End Property

        Public Property Pane As XYDiagramPaneBase
            Get
                Return mPane
            End Get
            Set(value As XYDiagramPaneBase)
                mPane = value
                Touch()
            End Set
        End Property
    End Class

    Public Class LineSeriesView
        Inherits XYDiagramSeriesViewBase

        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property LineMarkerOptions As New MarkerOptions With {.Size = 5}
        Private mMarkers As DefaultBoolean = DefaultBoolean.Default

        Public Property MarkerVisibility As DefaultBoolean
            Get
                Return mMarkers
            End Get
            Set(value As DefaultBoolean)
                mMarkers = value
                Touch()
            End Set
        End Property

        Friend Overrides ReadOnly Property Kind As ViewType
            Get
                Return ViewType.Line
            End Get
        End Property
    End Class

    Public Class PointSeriesView
        Inherits XYDiagramSeriesViewBase

        Public ReadOnly Property PointMarkerOptions As New MarkerOptions

        Friend Overrides ReadOnly Property Kind As ViewType
            Get
                Return ViewType.Point
            End Get
        End Property
    End Class

    Public MustInherit Class SwiftPlotSeriesViewBase
        Inherits XYDiagramSeriesViewBase
    End Class

    Public Class SwiftPlotSeriesView
        Inherits SwiftPlotSeriesViewBase

        Public ReadOnly Property LineStyle As New LineStyle With {.Thickness = 1}
        Public Property Antialiasing As Boolean

        Friend Overrides ReadOnly Property Kind As ViewType
            Get
                Return ViewType.SwiftPlot
            End Get
        End Property
    End Class

    ''' <summary>The parts a series and the series template share.</summary>
    Public Class SeriesBase
        Inherits ChartElement

        Private mView As SeriesViewBase
        Private mLabelsVisibility As DefaultBoolean = DefaultBoolean.Default
        Private mShowInLegend As Boolean = True
        Private mCrosshair As DefaultBoolean = DefaultBoolean.Default
        Private mVisible As Boolean = True

        Private mLegendText As String = ""

        Public ReadOnly Property Label As New SeriesLabelBase

        Public Property LegendText As String
            Get
                Return mLegendText
            End Get
            Set(value As String)
                mLegendText = If(value, "")
                Touch()
            End Set
        End Property

        ''' <summary>The legend check box of the series; unchecked hides the series.</summary>
        Public Property CheckedInLegend As Boolean
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property

        Public Property View As SeriesViewBase
            Get
                If mView Is Nothing Then mView = New LineSeriesView
                Return mView
            End Get
            Set(value As SeriesViewBase)
                mView = value
                Touch()
            End Set
        End Property

        Public Sub ChangeView(ByVal viewType As ViewType)
            ' Only Point and SwiftPlot get their own views here. Line, Spline, Area, Bar and
            ' ScatterLine all become a LineSeriesView, unlike DevExpress, which builds a view of
            ' the requested type.
            Select Case viewType
                Case ViewType.Point : View = New PointSeriesView
                Case ViewType.SwiftPlot : View = New SwiftPlotSeriesView
                Case Else : View = New LineSeriesView
            End Select
        End Sub

        Public Property LabelsVisibility As DefaultBoolean
            Get
                Return mLabelsVisibility
            End Get
            Set(value As DefaultBoolean)
                mLabelsVisibility = value
                Touch()
            End Set
        End Property

        Public Property ShowInLegend As Boolean
            Get
                Return mShowInLegend
            End Get
            Set(value As Boolean)
                mShowInLegend = value
                Touch()
            End Set
        End Property

        Public Property CrosshairEnabled As DefaultBoolean
            Get
                Return mCrosshair
            End Get
            Set(value As DefaultBoolean)
                mCrosshair = value
                Touch()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Touch()
            End Set
        End Property
    End Class

    Public Class SeriesTemplate
        Inherits SeriesBase
    End Class

    Public Class Series
        Inherits SeriesBase

        Private mName As String = ""

        Public ReadOnly Property Points As New SeriesPointCollection

        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                mName = If(value, "")
                Touch()
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mName
        End Function
    End Class

    Public Class SeriesCollection
        Inherits ChartCollection(Of Series)
    End Class

#End Region

#Region "Titles and legend"

    Public Class TitleBase
        Inherits ChartElement

        Private mText As String = ""
        Private mFont As Font = New Font("Tahoma", 10.0F)
        Private mTextColor As Color = Color.DimGray
        Private mVisibility As DefaultBoolean = DefaultBoolean.Default

        Public Property Antialiasing As Boolean = True

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = If(value, "")
                Touch()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Touch()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return mTextColor
            End Get
            Set(value As Color)
                mTextColor = value
                Touch()
            End Set
        End Property

        Public Property Visibility As DefaultBoolean
            Get
                Return mVisibility
            End Get
            Set(value As DefaultBoolean)
                mVisibility = value
                Touch()
            End Set
        End Property
    End Class

    Public Class Title
        Inherits TitleBase

        Private mAlignment As StringAlignment = StringAlignment.Center

        Public Property Alignment As StringAlignment
            Get
                Return mAlignment
            End Get
            Set(value As StringAlignment)
                mAlignment = value
                Touch()
            End Set
        End Property
    End Class

    Public Class DockableTitle
        Inherits Title
    End Class

    Public Class ChartTitle
        Inherits DockableTitle
    End Class

    Public Class ChartTitleCollection
        Inherits ChartCollection(Of ChartTitle)
    End Class

    Public Class AxisTitle
        Inherits Title

        Public Sub New()
            Visibility = DefaultBoolean.False
        End Sub
    End Class

    Public Class Legend
        Inherits ChartElement

        Private mH As LegendAlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
        Private mV As LegendAlignmentVertical = LegendAlignmentVertical.Top
        Private mVisibility As DefaultBoolean = DefaultBoolean.Default
        Private mFont As Font = New Font("Tahoma", 8.25F)
        Private mTextColor As Color = Color.Black
        Private mDirection As LegendDirection = LegendDirection.TopToBottom
        Private mCheckBoxes As Boolean

        Public Property Antialiasing As Boolean = True

        Public Property AlignmentHorizontal As LegendAlignmentHorizontal
            Get
                Return mH
            End Get
            Set(value As LegendAlignmentHorizontal)
                mH = value
                Touch()
            End Set
        End Property

        Public Property AlignmentVertical As LegendAlignmentVertical
            Get
                Return mV
            End Get
            Set(value As LegendAlignmentVertical)
                mV = value
                Touch()
            End Set
        End Property

        Public Property Visibility As DefaultBoolean
            Get
                Return mVisibility
            End Get
            Set(value As DefaultBoolean)
                mVisibility = value
                Touch()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Touch()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return mTextColor
            End Get
            Set(value As Color)
                mTextColor = value
                Touch()
            End Set
        End Property

        Public Property Direction As LegendDirection
            Get
                Return mDirection
            End Get
            Set(value As LegendDirection)
                mDirection = value
                Touch()
            End Set
        End Property

        ''' <summary>Shows a check box by each series; unchecking one hides the series.</summary>
        Public Property UseCheckBoxes As Boolean
            Get
                Return mCheckBoxes
            End Get
            Set(value As Boolean)
                mCheckBoxes = value
                Touch()
            End Set
        End Property
    End Class

#End Region

#Region "Axes"

    ''' <summary>A range of an axis: fixed by its limits, or worked out from the data while Auto.</summary>
    Public Class Range
        Inherits ChartElement

        Private mMin As Double = Double.NaN
        Private mMax As Double = Double.NaN
        Private mAuto As Boolean = True
        Private mSideMargins As Double
        Private mAutoSideMargins As Boolean = True
        Friend Axis As Axis2D

        Public Property Auto As Boolean
            Get
                Return mAuto
            End Get
            Set(value As Boolean)
                mAuto = value
                Touch()
            End Set
        End Property

        ''' <summary>The lower limit; while Auto, the one the data gives.</summary>
        Public Property MinValue As Object
            Get
                If mAuto OrElse Double.IsNaN(mMin) Then Return AutoLimit(True)
                Return mMin
            End Get
            Set(value As Object)
                mMin = ToDouble(value)
                mAuto = False
                Touch()
                If Axis IsNot Nothing Then Axis.OnRangeChanged(Me)
            End Set
        End Property

        Public Property MaxValue As Object
            Get
                If mAuto OrElse Double.IsNaN(mMax) Then Return AutoLimit(False)
                Return mMax
            End Get
            Set(value As Object)
                mMax = ToDouble(value)
                mAuto = False
                Touch()
                If Axis IsNot Nothing Then Axis.OnRangeChanged(Me)
            End Set
        End Property

        Public Property MinValueSerializable As String
            Get
                Return Convert.ToString(MinValue, Globalization.CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                MinValue = Double.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property

        Public Property MaxValueSerializable As String
            Get
                Return Convert.ToString(MaxValue, Globalization.CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                MaxValue = Double.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property

        Public Property SideMarginsValue As Double
            Get
                Return mSideMargins
            End Get
            Set(value As Double)
                mSideMargins = value
                Touch()
            End Set
        End Property

        Public Property AutoSideMargins As Boolean
            Get
                Return mAutoSideMargins
            End Get
            Set(value As Boolean)
                mAutoSideMargins = value
                Touch()
            End Set
        End Property

        Public Property AlwaysShowZeroLevel As Boolean

        Public Sub SetMinMaxValues(ByVal minValue As Object, ByVal maxValue As Object)
            mMin = ToDouble(minValue)
            mMax = ToDouble(maxValue)
            mAuto = False
            Touch()
            If Axis IsNot Nothing Then Axis.OnRangeChanged(Me)
        End Sub

        ''' <summary>The fixed limits, or NaN where the range is automatic.</summary>
        Friend ReadOnly Property FixedMin As Double
            Get
                Return If(mAuto, Double.NaN, mMin)
            End Get
        End Property

        Friend ReadOnly Property FixedMax As Double
            Get
                Return If(mAuto, Double.NaN, mMax)
            End Get
        End Property

        Private Function AutoLimit(ByVal lower As Boolean) As Double
            Dim min As Double = Double.NaN, max As Double = Double.NaN
            If Axis IsNot Nothing Then Axis.DataLimits(min, max)
            If Double.IsNaN(min) Then
                min = 0
                max = 1
            End If
            If AlwaysShowZeroLevel Then
                min = Math.Min(min, 0)
                max = Math.Max(max, 0)
            End If
            If max = min Then max = min + 1
            Dim margin As Double = If(mAutoSideMargins, (max - min) * 0.05, mSideMargins)
            Return If(lower, min - margin, max + margin)
        End Function

        Friend Shared Function ToDouble(ByVal value As Object) As Double
            If value Is Nothing Then Return Double.NaN
            If TypeOf value Is String Then
                Dim d As Double
                If Double.TryParse(CStr(value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
                If Double.TryParse(CStr(value), d) Then Return d
                Return Double.NaN
            End If
            Return Convert.ToDouble(value)
        End Function
    End Class

    Public Class VisualRange
        Inherits Range
    End Class

    Public Class WholeRange
        Inherits Range
    End Class

    Public Class ScaleOptionsBase
        Inherits ChartElement

        Private mGridSpacing As Double = 1
        Private mAutoGrid As Boolean = True

        Public Property GridSpacing As Double
            Get
                Return mGridSpacing
            End Get
            Set(value As Double)
                mGridSpacing = value
                mAutoGrid = False
                Touch()
            End Set
        End Property

        ''' <summary>True until a grid spacing is set.</summary>
        Friend ReadOnly Property AutoGrid As Boolean
            Get
                Return mAutoGrid
            End Get
        End Property
    End Class

    Public Class NumericScaleOptions
        Inherits ScaleOptionsBase
    End Class

    Public Class Tickmarks
        Inherits ChartElement

        Private mMinorVisible As Boolean = True

        Public Property MinorVisible As Boolean
            Get
                Return mMinorVisible
            End Get
            Set(value As Boolean)
                mMinorVisible = value
                Touch()
            End Set
        End Property
    End Class

    Public Class GridLines
        Inherits ChartElement

        Private mVisible As Boolean = True

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Touch()
            End Set
        End Property
    End Class

    Public Class ConstantLine
        Inherits ChartElement

        Private mValue As Object
        Private mColor As Color = Color.Black
        Private mShowBehind As Boolean
        Private mShowInLegend As Boolean = True
        Private mLegendText As String = ""
        Private mVisible As Boolean = True

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Touch()
            End Set
        End Property

        Public ReadOnly Property LineStyle As New LineStyle With {.Thickness = 1}

        Public Property AxisValue As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                mValue = value
                Touch()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Touch()
            End Set
        End Property

        Public Property ShowBehind As Boolean
            Get
                Return mShowBehind
            End Get
            Set(value As Boolean)
                mShowBehind = value
                Touch()
            End Set
        End Property

        Public Property ShowInLegend As Boolean
            Get
                Return mShowInLegend
            End Get
            Set(value As Boolean)
                mShowInLegend = value
                Touch()
            End Set
        End Property

        Public Property LegendText As String
            Get
                Return mLegendText
            End Get
            Set(value As String)
                mLegendText = If(value, "")
                Touch()
            End Set
        End Property
    End Class

    Public Class ConstantLineCollection
        Inherits ChartCollection(Of ConstantLine)
    End Class

    ''' <summary>An axis of a two-dimensional diagram.</summary>
    Public Class Axis2D
        Inherits ChartElement

        Private mVisibility As DefaultBoolean = DefaultBoolean.Default
        Private mMinorCount As Integer = 2
        Private mLogarithmic As Boolean
        Private mLogBase As Double = 10
        Friend Diagram As XYDiagram2D
        Friend ReadOnly IsX As Boolean

        Public ReadOnly Property Title As New AxisTitle
        Public ReadOnly Property VisualRange As New VisualRange
        Public ReadOnly Property WholeRange As New WholeRange
        Public ReadOnly Property NumericScaleOptions As New NumericScaleOptions
        Public ReadOnly Property ConstantLines As New ConstantLineCollection
        Public ReadOnly Property Tickmarks As New Tickmarks
        Public ReadOnly Property GridLines As New GridLines
        Public Property Name As String = ""
        Public Property VisibleInPanesSerializable As String = ""

        Friend Sub New(ByVal isX As Boolean)
            Me.IsX = isX
            VisualRange.Axis = Me
            WholeRange.Axis = Me
        End Sub

        ''' <summary>The older name of the visual range.</summary>
        Public ReadOnly Property Range As Range
            Get
                Return VisualRange
            End Get
        End Property

        Public Property Visibility As DefaultBoolean
            Get
                Return mVisibility
            End Get
            Set(value As DefaultBoolean)
                mVisibility = value
                Touch()
            End Set
        End Property

        Friend ReadOnly Property Visible As Boolean
            Get
                Return mVisibility <> DefaultBoolean.False
            End Get
        End Property

        Public Property MinorCount As Integer
            Get
                Return mMinorCount
            End Get
            Set(value As Integer)
                mMinorCount = value
                Touch()
            End Set
        End Property

        Public Property Logarithmic As Boolean
            Get
                Return mLogarithmic
            End Get
            Set(value As Boolean)
                mLogarithmic = value
                Touch()
            End Set
        End Property

        Public Property LogarithmicBase As Double
            Get
                Return mLogBase
            End Get
            Set(value As Double)
                mLogBase = value
                Touch()
            End Set
        End Property

        ''' <summary>The smallest and largest data values on this axis.</summary>
        Friend Sub DataLimits(ByRef min As Double, ByRef max As Double)
            min = Double.NaN
            max = Double.NaN
            If Diagram Is Nothing OrElse Diagram.Chart Is Nothing Then Return
            For Each s As Series In Diagram.Chart.Series
                ' A series kept out of the legend (labels riding the top of the range) leaves the values' range alone.
                If Not s.Visible OrElse Not (IsX OrElse s.ShowInLegend) OrElse Diagram.AxisXOf(s) IsNot Me AndAlso Diagram.AxisYOf(s) IsNot Me Then Continue For
                For Each p As SeriesPoint In s.Points
                    Dim v As Double = If(IsX, p.NumericalArgument, p.Values(0))
                    If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Continue For
                    If Double.IsNaN(min) OrElse v < min Then min = v
                    If Double.IsNaN(max) OrElse v > max Then max = v
                Next
            Next
            If Not Double.IsNaN(WholeRange.FixedMin) Then min = WholeRange.FixedMin
            If Not Double.IsNaN(WholeRange.FixedMax) Then max = WholeRange.FixedMax
        End Sub

        Friend Sub OnRangeChanged(ByVal range As Range)
            If Diagram IsNot Nothing AndAlso Diagram.Chart IsNot Nothing AndAlso range Is VisualRange Then Diagram.Chart.OnAxisVisualRangeChanged(Me)
        End Sub
    End Class

    Public Class Axis
        Inherits Axis2D
        Friend Sub New(ByVal isX As Boolean)
            MyBase.New(isX)
        End Sub
    End Class

    Public Class AxisX
        Inherits Axis
        Public Sub New()
            MyBase.New(True)
        End Sub
    End Class

    Public Class AxisY
        Inherits Axis
        Public Sub New()
            MyBase.New(False)
        End Sub
    End Class

    Public Class SwiftPlotDiagramAxisX
        Inherits AxisX
    End Class

    Public Class SwiftPlotDiagramAxisY
        Inherits AxisY
    End Class

    Public Class SecondaryAxisX
        Inherits AxisX
        ''' <summary>
        ''' This stub has only the named constructor. DevExpress's SecondaryAxisX, like
        ''' SecondaryAxisY below, also has one without arguments.
        ''' </summary>
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SecondaryAxisY
        Inherits AxisY
        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SecondaryAxisCollection(Of T As Axis2D)
        Inherits ChartCollection(Of T)

        Friend Diagram As XYDiagram2D

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Diagram = Diagram
            MyBase.InsertItem(index, item)
        End Sub
    End Class

#End Region

#Region "Diagrams"

    Public Class Diagram
        Inherits ChartElement
        Friend Chart As ChartControl
    End Class

    Public Class XYDiagramPaneBase
        Inherits ChartElement
        Public Property Name As String = ""
    End Class

    Public Class XYDiagramDefaultPane
        Inherits XYDiagramPaneBase
    End Class

    Public Class XYDiagramPane
        Inherits XYDiagramPaneBase
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class AxisValue
        Public Property Axis As Axis2D
        Public Property NumericalValue As Double
    End Class

    Public Class DiagramCoordinates
        Friend ReadOnly AxisValues As New List(Of AxisValue)

        ''' <summary>The value on the given axis at this point, Nothing for an axis not shown.</summary>
        Public Function GetAxisValue(ByVal axis As Axis2D) As AxisValue
            For Each v As AxisValue In AxisValues
                If v.Axis Is axis Then Return v
            Next
            Return Nothing
        End Function

        Public Property NumericalArgument As Double
        Public Property NumericalValue As Double
        Public Property IsEmpty As Boolean
        ''' <summary>The axes at the point; Nothing outside the diagram.</summary>
        Public Property AxisX As Axis2D
        Public Property AxisY As Axis2D
    End Class

    Public Class ControlCoordinates
        Public Property Point As Point
    End Class

    ''' <summary>The diagram with X and Y axes, secondary axes and panes.</summary>
    Public Class XYDiagram2D
        Inherits Diagram

        Private ReadOnly mAxisX As AxisX
        Private ReadOnly mAxisY As AxisY

        Public ReadOnly Property SecondaryAxesX As New SecondaryAxisCollection(Of SecondaryAxisX)
        Public ReadOnly Property SecondaryAxesY As New SecondaryAxisCollection(Of SecondaryAxisY)
        Public ReadOnly Property Panes As New ChartCollection(Of XYDiagramPane)
        Public ReadOnly Property DefaultPane As New XYDiagramDefaultPane
        Public Property EnableAxisXScrolling As Boolean
        Public Property EnableAxisXZooming As Boolean
        Public Property EnableAxisYScrolling As Boolean
        Public Property EnableAxisYZooming As Boolean

        Friend Sub New(ByVal x As AxisX, ByVal y As AxisY)
            mAxisX = x
            mAxisY = y
            x.Name = "Primary AxisX"
            y.Name = "Primary AxisY"
            x.Diagram = Me
            y.Diagram = Me
            SecondaryAxesX.Diagram = Me
            SecondaryAxesY.Diagram = Me
        End Sub

        Public ReadOnly Property AxisX As AxisX
            Get
                Return mAxisX
            End Get
        End Property

        Public ReadOnly Property AxisY As AxisY
            Get
                Return mAxisY
            End Get
        End Property

        Friend Function AxisXOf(ByVal s As Series) As Axis2D
            Dim v As XYDiagramSeriesViewBase = TryCast(s.View, XYDiagramSeriesViewBase)
            If v IsNot Nothing AndAlso v.AxisX IsNot Nothing Then Return v.AxisX
            Return mAxisX
        End Function

        Friend Function AxisYOf(ByVal s As Series) As Axis2D
            Dim v As XYDiagramSeriesViewBase = TryCast(s.View, XYDiagramSeriesViewBase)
            If v IsNot Nothing AndAlso v.AxisY IsNot Nothing Then Return v.AxisY
            Return mAxisY
        End Function

        ''' <summary>The argument and value at a point of the chart.</summary>
        Public Function PointToDiagram(ByVal p As Point) As DiagramCoordinates
            If Chart Is Nothing Then Return New DiagramCoordinates With {.IsEmpty = True}
            Return Chart.PointToDiagram(Me, p)
        End Function

        ''' <summary>The point of the chart where an argument and value are drawn.</summary>
        Public Function DiagramToPoint(ByVal argument As Object, ByVal value As Object) As ControlCoordinates
            If Chart Is Nothing Then Return New ControlCoordinates
            Return Chart.DiagramToPoint(Me, Range.ToDouble(argument), Range.ToDouble(value))
        End Function
    End Class

    Public Class XYDiagram
        Inherits XYDiagram2D
        Public Sub New()
            MyBase.New(New AxisX, New AxisY)
        End Sub
    End Class

    Public Class SwiftPlotDiagram
        Inherits XYDiagram2D
        Public Sub New()
            MyBase.New(New SwiftPlotDiagramAxisX, New SwiftPlotDiagramAxisY)
        End Sub
    End Class

#End Region

#Region "Annotations"

    Public Class AnnotationAnchorPoint
        Inherits ChartElement
    End Class

    Public Class AxisCoordinate
        Inherits ChartElement

        Private mValue As Object

        Friend Property Axis As Axis2D

        Public Property AxisValue As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                mValue = value
                Touch()
            End Set
        End Property
    End Class

    ''' <summary>Anchors an annotation at an argument and value of a pane.</summary>
    Public Class PaneAnchorPoint
        Inherits AnnotationAnchorPoint

        Public ReadOnly Property AxisXCoordinate As New AxisCoordinate
        Public ReadOnly Property AxisYCoordinate As New AxisCoordinate
        Public Property Pane As XYDiagramPaneBase
    End Class

    ''' <summary>Anchors an annotation at a point of the chart.</summary>
    Public Class ChartAnchorPoint
        Inherits AnnotationAnchorPoint

        Private mX As Integer
        Private mY As Integer

        Public Property X As Integer
            Get
                Return mX
            End Get
            Set(value As Integer)
                mX = value
                Touch()
            End Set
        End Property

        Public Property Y As Integer
            Get
                Return mY
            End Get
            Set(value As Integer)
                mY = value
                Touch()
            End Set
        End Property
    End Class

    ''' <summary>Anchors an annotation at a series point.</summary>
    Public Class SeriesPointAnchorPoint
        Inherits AnnotationAnchorPoint
        Public Property SeriesPoint As SeriesPoint
    End Class

    Public Class AnnotationShapePosition
        Inherits ChartElement
    End Class

    ''' <summary>Places an annotation at an angle and distance from its anchor.</summary>
    Public Class RelativePosition
        Inherits AnnotationShapePosition

        Private mAngle As Double = 45
        Private mLength As Double = 20

        Public Property Angle As Double
            Get
                Return mAngle
            End Get
            Set(value As Double)
                mAngle = value
                Touch()
            End Set
        End Property

        Public Property ConnectorLength As Double
            Get
                Return mLength
            End Get
            Set(value As Double)
                mLength = value
                Touch()
            End Set
        End Property
    End Class

    Public Class BorderBase
        Inherits ChartElement

        Private mColor As Color = Color.Black
        Private mVisibility As DefaultBoolean = DefaultBoolean.Default
        Private mThickness As Integer = 1

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Touch()
            End Set
        End Property

        Public Property Visibility As DefaultBoolean
            Get
                Return mVisibility
            End Get
            Set(value As DefaultBoolean)
                mVisibility = value
                Touch()
            End Set
        End Property

        Public Property Thickness As Integer
            Get
                Return mThickness
            End Get
            Set(value As Integer)
                mThickness = value
                Touch()
            End Set
        End Property
    End Class

    Public Class Annotation
        Inherits ChartElement

        Private mAnchor As AnnotationAnchorPoint = New ChartAnchorPoint
        Private mPosition As AnnotationShapePosition = New RelativePosition
        Private mVisible As Boolean = True
        Private mShape As ShapeKind = ShapeKind.Rectangle
        Private mConnector As AnnotationConnectorStyle = AnnotationConnectorStyle.Line
        Private mBackColor As Color = Color.White

        Public Property Name As String = ""
        Public ReadOnly Property Border As New BorderBase

        Public Property AnchorPoint As AnnotationAnchorPoint
            Get
                Return mAnchor
            End Get
            Set(value As AnnotationAnchorPoint)
                mAnchor = value
                Touch()
            End Set
        End Property

        Public Property ShapePosition As AnnotationShapePosition
            Get
                Return mPosition
            End Get
            Set(value As AnnotationShapePosition)
                mPosition = value
                Touch()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Touch()
            End Set
        End Property

        Public Property ShapeKind As ShapeKind
            Get
                Return mShape
            End Get
            Set(value As ShapeKind)
                mShape = value
                Touch()
            End Set
        End Property

        Public Property ConnectorStyle As AnnotationConnectorStyle
            Get
                Return mConnector
            End Get
            Set(value As AnnotationConnectorStyle)
                mConnector = value
                Touch()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Touch()
            End Set
        End Property
    End Class

    Public Class TextAnnotation
        Inherits Annotation

        Private mText As String = ""
        Private mFont As Font = New Font("Tahoma", 8.25F)
        Private mTextColor As Color = Color.Black

        Public Sub New(ByVal name As String, ByVal text As String)
            Me.Name = name
            mText = text
        End Sub

        Private mTextAlignment As StringAlignment = StringAlignment.Center

        Public ReadOnly Property Padding As New AnnotationPadding
        Public Property AutoSize As Boolean = True
        Public Property Width As Integer = 100
        Public Property Height As Integer = 40
        Public Property RuntimeAnchoring As Boolean
        Public Property RuntimeMoving As Boolean
        Public Property RuntimeResizing As Boolean
        Public Property RuntimeRotation As Boolean

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = If(value, "")
                Touch()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Touch()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return mTextColor
            End Get
            Set(value As Color)
                mTextColor = value
                Touch()
            End Set
        End Property

        Public Property TextAlignment As StringAlignment
            Get
                Return mTextAlignment
            End Get
            Set(value As StringAlignment)
                mTextAlignment = value
                Touch()
            End Set
        End Property

        ''' <summary>A copy with the same settings; anchor and position are copied too.</summary>
        Public Function Clone() As Object
            Dim c As TextAnnotation = CType(MemberwiseClone(), TextAnnotation)
            Touch()
            Return c
        End Function
    End Class

    Public Class AnnotationPadding
        Inherits ChartElement

        Private mAll As Integer

        Public Property All As Integer
            Get
                Return mAll
            End Get
            Set(value As Integer)
                mAll = value
                Touch()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Annotations of a chart or of a series point. A chart's list also keeps its repository in
    ''' step; a point's list anchors what is added at that point.
    ''' </summary>
    Public Class AnnotationCollection
        Inherits ChartCollection(Of Annotation)

        Friend Point As SeriesPoint
        Friend Repository As AnnotationCollection
        Friend Linked As AnnotationCollection

        Public Function AddTextAnnotation(ByVal name As String, ByVal text As String) As TextAnnotation
            Dim a As New TextAnnotation(name, text)
            Add(a)
            Return a
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Annotation)
            If Point IsNot Nothing Then item.AnchorPoint = New SeriesPointAnchorPoint With {.SeriesPoint = Point}
            MyBase.InsertItem(index, item)
            If Repository IsNot Nothing AndAlso Not Repository.Contains(item) Then Repository.Add(item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim item As Annotation = Me(index)
            MyBase.RemoveItem(index)
            If Repository IsNot Nothing Then Repository.Remove(item)
            If Linked IsNot Nothing AndAlso Linked.Contains(item) Then Linked.Remove(item)
        End Sub

        ''' <summary>A chart's list and its repository are cleared together.</summary>
        Protected Overrides Sub ClearItems()
            Dim items As Annotation() = ToArray()
            MyBase.ClearItems()
            If Repository IsNot Nothing Then
                For Each a As Annotation In items
                    Repository.Remove(a)
                Next
            End If
            If Linked IsNot Nothing Then Linked.Clear()
        End Sub

        ''' <summary>Removes the annotation, also when it is one of a series point's.</summary>
        Public Shadows Function Remove(ByVal item As Annotation) As Boolean
            If item Is Nothing Then Return False
            If Repository IsNot Nothing Then Repository.Remove(item)
            If Contains(item) Then Return MyBase.Remove(item)
            Dim sp As SeriesPointAnchorPoint = TryCast(item.AnchorPoint, SeriesPointAnchorPoint)
            If sp IsNot Nothing AndAlso sp.SeriesPoint IsNot Nothing AndAlso sp.SeriesPoint.HasAnnotations AndAlso sp.SeriesPoint.Annotations IsNot Me Then Return sp.SeriesPoint.Annotations.Remove(item)
            Return False
        End Function
    End Class

    Public Class AnnotationRepository
        Inherits AnnotationCollection
    End Class

#End Region

    Public Class PaletteEntry
        Public ReadOnly Property Color As Color

        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub
    End Class

End Namespace
