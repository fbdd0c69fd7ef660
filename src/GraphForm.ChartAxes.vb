Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

''' <summary>
''' The chart's axes, header and fonts as the graph code reaches them, and its swift-plot series.
''' </summary>
Partial Friend Class GraphForm

    ''' <summary>
    ''' The diagram's X axis.
    ''' </summary>
    Public ReadOnly Property GraphAxisX() As AxisX
        Get
            Return CType(GRA_Data.Diagram, XYDiagram2D).AxisX
        End Get
    End Property

    ''' <summary>
    ''' The diagram's left Y axis.
    ''' </summary>
    Public ReadOnly Property GraphAxisY() As AxisY
        Get
            Return CType(GRA_Data.Diagram, XYDiagram2D).AxisY
        End Get
    End Property

    ''' <summary>
    ''' The right Y axis, with an empty title and units until a Y2 parameter is drawn (the graph
    ''' code reads its title tag to tell whether there is one); Nothing only without a diagram.
    ''' It is drawn only when a series uses it.
    ''' </summary>
    Public ReadOnly Property GraphAxisY2() As SecondaryAxisY
        Get
            Dim D As XYDiagram2D = TryCast(GRA_Data.Diagram, XYDiagram2D)
            If D Is Nothing Then Return Nothing
            If D.SecondaryAxesY.Count = 0 Then
                Dim Y2 As New SecondaryAxisY("Secondary AxisY")
                Y2.Tag = ""
                Y2.Title.Tag = ""
                D.SecondaryAxesY.Add(Y2)
            End If
            Return D.SecondaryAxesY(0)
        End Get
    End Property

    ''' <summary>
    ''' The graph's right Y axis, for a series to use.
    ''' </summary>
    Public Function GraphAxisY2AddSwift() As SecondaryAxisY
        Return GraphAxisY2
    End Function

    ''' <summary>
    ''' Empties the right Y axis's title and units and lets its range follow the data again.
    ''' </summary>
    Public Sub GraphAxisY2Clear()
        Dim Y2 As SecondaryAxisY = GraphAxisY2
        If Y2 Is Nothing Then Exit Sub
        Y2.Title.Text = ""
        Y2.Title.Tag = ""
        Y2.Tag = ""
        Y2.WholeRange.Auto = True
        Y2.VisualRange.Auto = True
    End Sub

    ''' <summary>
    ''' The graph's header, the chart's first title.
    ''' </summary>
    Public ReadOnly Property GraphHeader() As ChartTitle
        Get
            If GRA_Data.Titles.Count = 0 Then
                Dim T As New ChartTitle
                T.Tag = ""
                GRA_Data.Titles.Add(T)
            End If
            Return GRA_Data.Titles(0)
        End Get
    End Property

    ''' <summary>
    ''' The header without the time line that a transient graph adds after its last line break.
    ''' </summary>
    Public ReadOnly Property GraphHeaderNoTime() As String
        Get
            Dim Text As String = GraphHeader.Text
            Dim LastBreak As Integer = Text.LastIndexOf(vbCrLf)
            If LastBreak >= 0 AndAlso Text.Substring(LastBreak + 2).TrimStart().StartsWith("Time") Then
                Return Text.Substring(0, LastBreak)
            End If
            Return Text
        End Get
    End Property

    ''' <summary>
    ''' Sets the font of one part of the graph.
    ''' </summary>
    Public Sub GraphSetFonts(ByVal Area As GraphAreaEnum, ByVal NewFont As Font)
        Select Case Area
            Case GraphAreaEnum.Header
                GraphHeader.Font = NewFont
            Case GraphAreaEnum.XAxis
                GraphAxisX.Title.Font = NewFont
            Case GraphAreaEnum.YAxis
                GraphAxisY.Title.Font = NewFont
            Case GraphAreaEnum.YAxis2
                If GraphAxisY2 IsNot Nothing Then GraphAxisY2.Title.Font = NewFont
            Case GraphAreaEnum.Legend
                GRA_Data.Legend.Font = NewFont
        End Select
    End Sub

    ''' <summary>
    ''' A new swift-plot series; the caller adds it to the chart.
    ''' </summary>
    Public Function GraphSeriesSwiftNew() As Series
        Dim S As New Series()
        S.ChangeView(ViewType.SwiftPlot)
        Return S
    End Function

    ''' <summary>
    ''' Lets a chart's Y axis range follow its data again.
    ''' </summary>
    Public Sub GraphSetMinMaxReset(ByVal Chart As ChartControl)
        Dim D As XYDiagram2D = TryCast(Chart.Diagram, XYDiagram2D)
        If D Is Nothing Then Exit Sub
        D.AxisY.WholeRange.Auto = True
        D.AxisY.VisualRange.Auto = True
    End Sub

End Class
