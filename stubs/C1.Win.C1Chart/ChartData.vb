' Stand-in for ComponentOne's C1.Win.C1Chart: the data a chart keeps. Two chart groups, the
' second plotted against the right-hand Y axis; each group a list of X/Y data series with
' their line style and legend label.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing

Namespace C1.Win.C1Chart

    ''' <summary>
    ''' Each of these three enums holds just one member here, while ComponentOne's enums also offer
    ''' other line patterns, symbol shapes and number formats.
    ''' </summary>
    Public Enum LinePatternEnum
        Solid
    End Enum

    Public Enum SymbolShapeEnum
        None
    End Enum

    Public Enum FormatEnum
        NumericGeneral
    End Enum

    Public Class ChartGroups
        Public ReadOnly Property Group0 As ChartGroup
        Public ReadOnly Property Group1 As ChartGroup

        Friend Sub New(ByVal Owner As C1Chart)
            Group0 = New ChartGroup(Owner)
            Group1 = New ChartGroup(Owner)
        End Sub
    End Class

    Public Class ChartGroup
        Public ReadOnly Property ChartData As ChartData

        Friend Sub New(ByVal Owner As C1Chart)
            ChartData = New ChartData(Owner)
        End Sub
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection

        Friend Sub New(ByVal Owner As C1Chart)
            SeriesList = New ChartDataSeriesCollection(Owner)
        End Sub

        ' The extremes of all the group's data; 0 when it has none.
        Public ReadOnly Property MinX As Double
            Get
                Return Extreme(True, False)
            End Get
        End Property

        Public ReadOnly Property MaxX As Double
            Get
                Return Extreme(True, True)
            End Get
        End Property

        Public ReadOnly Property MinY As Double
            Get
                Return Extreme(False, False)
            End Get
        End Property

        Public ReadOnly Property MaxY As Double
            Get
                Return Extreme(False, True)
            End Get
        End Property

        Private Function Extreme(ByVal OfX As Boolean, ByVal Largest As Boolean) As Double
            Dim found As Boolean = False
            Dim result As Double = 0
            For Each s As ChartDataSeries In SeriesList
                Dim values As ChartDataArray = If(OfX, s.X, s.Y)
                For i As Integer = 0 To s.Length - 1
                    Dim v As Double = values(i)
                    If Double.IsNaN(v) Then Continue For
                    If Not found OrElse (Largest AndAlso v > result) OrElse (Not Largest AndAlso v < result) Then result = v
                    found = True
                Next
            Next
            Return result
        End Function
    End Class

    Public Class ChartDataSeriesCollection
        Inherits Collection(Of ChartDataSeries)

        Private ReadOnly mOwner As C1Chart

        Friend Sub New(ByVal Owner As C1Chart)
            mOwner = Owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ChartDataSeries)
            MyBase.InsertItem(index, item)
            mOwner.Invalidate()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As ChartDataSeries)
            MyBase.SetItem(index, item)
            mOwner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            mOwner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mOwner.Invalidate()
        End Sub
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property X As New ChartDataArray
        Public ReadOnly Property Y As New ChartDataArray
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property SymbolStyle As New SymbolStyle
        Public Property LegendEntry As Boolean
        Public Property Label As String = ""

        ' The number of points: pairs of X and Y values.
        Public ReadOnly Property Length As Integer
            Get
                Return Math.Min(X.Length, Y.Length)
            End Get
        End Property
    End Class

    Public Class ChartDataArray
        Private mValues As Double() = New Double() {}

        ' Copies the values of any numeric array in.
        Public Sub CopyDataIn(ByVal Data As Object)
            Dim source As Array = CType(Data, Array)
            Dim values(source.Length - 1) As Double
            Dim i As Integer = 0
            For Each v As Object In source
                values(i) = Convert.ToDouble(v)
                i += 1
            Next
            mValues = values
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return mValues.Length
            End Get
        End Property

        Default Public Property Item(ByVal Index As Integer) As Double
            Get
                Return mValues(Index)
            End Get
            Set(ByVal value As Double)
                mValues(Index) = value
            End Set
        End Property
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class LineStyle
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Black
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class SymbolStyle
        Public Property Shape As SymbolShapeEnum = SymbolShapeEnum.None
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Title
        Public Property Visible As Boolean
        Public Property Text As String = ""
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Legend
        Public Property Visible As Boolean
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Area
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Axis
        Public Property Text As String = ""
        Public Property AnnoFormat As FormatEnum = FormatEnum.NumericGeneral
        ' A VB format string for the axis numbers; empty gives the general form.
        Public Property AnnoFormatString As String = ""

        ''' <summary>
        ''' A non-empty AnnoFormatString is applied here whatever AnnoFormat holds. In
        ''' ComponentOne's chart the format string takes effect only with a manual AnnoFormat such
        ''' as NumericManual.
        ''' </summary>
        Friend Function Annotation(ByVal Value As Double) As String
            If String.IsNullOrEmpty(AnnoFormatString) Then Return Math.Round(Value, 10).ToString()
            Return Global.Microsoft.VisualBasic.Strings.Format(Value, AnnoFormatString)
        End Function
    End Class

End Namespace
