' Holds graph scenarios as plain objects and turns them to and from delimited strings. A
' CGraphScenario owns a list of CGraphDataSeries, and each of those owns SeriesPoint entries keyed
' by index. They are filled either from DevExpress chart series (AddAllSeries and the series
' constructor) or by parsing text in SetProperties, and at each level GetProperties writes the
' text that the matching parser reads. GetAllSeries turns the stored data back into chart series
' with the scenario name as a prefix. GraphMultiParms separately packs settings for two Y axes
' into a tilde-separated string.
Option Compare Text

Friend Class CGraphScenario
    Friend ScenarioFullPath As String = ""
    Friend Property Series As New List(Of CGraphDataSeries)

    ''' <summary>
    ''' Returns the text after the last slash of the full path, or the whole path when there is no
    ''' slash; for example "runs/base/case1" gives "case1".
    ''' </summary>
    Friend ReadOnly Property ScenarioName
        Get
            If ScenarioFullPath.Contains("/") Then
               Return ScenarioFullPath.Substring(ScenarioFullPath.LastIndexOf("/") + 1)
            Else
               Return ScenarioFullPath
            End If

        End Get
    End Property

    Friend Sub clear()
        ScenarioFullPath = ""
        Series.Clear()

    End Sub


    ''' <summary>
    ''' Wraps each series of the chart collection in a CGraphDataSeries and appends it to the
    ''' existing list, so call clear first if the list should not keep earlier series.
    ''' </summary>
    Friend Sub AddAllSeries(graph As DevExpress.XtraCharts.SeriesCollection, prnt As CGraphSet)
        For Each ser As DevExpress.XtraCharts.Series In graph
            Series.Add(New CGraphDataSeries(ser))
        Next

    End Sub

    ''' <summary>
    ''' Builds a fresh chart series for every stored series, with the legend text and tag prefixed
    ''' by the scenario name, e.g. "case1 - Flow". Points flagged empty are plotted as NaN. When
    ''' IncludeHidden is False, series whose Display is False are still built but are left out of
    ''' the returned list.
    ''' </summary>
    Friend Function GetAllSeries(IncludeHidden As Boolean) As List(Of DevExpress.XtraCharts.Series)
        Dim CopySerList As New List(Of DevExpress.XtraCharts.Series)
        For Each SER As CGraphDataSeries In Series
            Dim AFTser As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew
            AFTser.LegendText = ScenarioName & " - " & SER.LegendText
            AFTser.Tag = ScenarioName & " - " & SER.Tag
            For Each PT As CGraphDataSeries.SeriesPoint In SER.Points.Values
                If PT.EmptyValue = True Then
                    FORMGraph.GraphSeriesAddPoint(AFTser, PT.Argument, Single.NaN)
                Else
                    FORMGraph.GraphSeriesAddPoint(AFTser, PT.Argument, PT.Value)

                End If
            Next
            If IncludeHidden = True Then
                CopySerList.Add(AFTser)
            Else
                If SER.Display = True Then
                    CopySerList.Add(AFTser)

                End If
            End If
        Next
        Return CopySerList
    End Function

    ''' <summary>
    ''' Writes the path with its semicolons swapped for Chr(21), then one semicolon, then the text
    ''' of each series followed by Chr(20); SetProperties reverses this.
    ''' </summary>
    Friend Function GetProperties() As String
        Dim Str As String = ""
        Str &= ScenarioFullPath.Replace(";", Chr(21)) & ";"
        For Each SER As CGraphDataSeries In Series
            Str &= SER.GetProperties & Chr(20)
        Next
        Return Str
    End Function

    ''' <summary>
    ''' Always empties the scenario first, so a blank or Nothing string leaves it cleared.
    ''' </summary>
    Public Sub SetProperties(st As String)
        If st Is Nothing Then st = ""
        Call clear()
        Dim pA(), sA() As String
        If st.Trim = "" Then Exit Sub
        Try
            ' Splits on the first semicolon only, which is why the path escapes its own semicolons
            ' while the series text may keep any it contains.
            pA = st.Split(New Char() {";"c}, 2)
        Catch

        End Try
        Try
            If pA.Length >= 1 Then Me.ScenarioFullPath = pA(0).Replace(Chr(21), ";")
        Catch

        End Try
        Try
            ' The trailing Chr(20) after the last series leaves an empty final piece, which the
            ' blank check below skips.
            If pA.Length >= 2 Then sA = pA(1).Split(Chr(20))
        Catch

        End Try

        ' If a series string fails to parse, the loop ends there, and the series added before it
        ' stay in the list.
        Try
            If sA Is Nothing Then Exit Sub
            For Each ser As String In sA
                If ser.Trim = "" Then Continue For
                Call Series.Add(New CGraphDataSeries(ser))
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class

Friend Class CGraphDataSeries
    Friend Property PlotType As PlotTypeEnum
    ''' <summary>
    ''' Flags may combine, e.g. System, Full and Corrected give 4 + 16 + 8 = 28; the chart-series
    ''' constructor sets AOR and POR on their own.
    ''' </summary>
    <Flags>
    Friend Enum PlotTypeEnum
        none = 0
        Pump = 1
        Composite = 2
        System = 4
        Corrected = 8
        Full = 16
        Efficiency = 32
        AOR = 64
        POR = 128
    End Enum

    Friend Property Display As Boolean = True
    Friend Property Sheet As String = ""
    Friend Property Cell As String = ""
    Friend Property LegendText As String
    Friend Property Tag As String
    Friend Property Points As New Dictionary(Of Integer, SeriesPoint)

    ''' <summary>
    ''' Derives the plot-type flags from case-insensitive words in the tag, then copies the points
    ''' keyed by their position, 0 to Count - 1.
    ''' </summary>
    Friend Sub New(series As DevExpress.XtraCharts.Series)
        Tag = series.Tag
        LegendText = series.LegendText
        ' Composite and Pump exclude each other, so a tag naming both gets only Composite.
        If Tag.ToUpper.Contains("COMPOSITE") Then
            PlotType = PlotType Or PlotTypeEnum.Composite
        ElseIf Tag.ToUpper.Contains("PUMP") Then
            PlotType = PlotType Or PlotTypeEnum.Pump
        End If
        If Tag.ToUpper.Contains("SYSTEM") Then
            PlotType = PlotType Or PlotTypeEnum.System
        End If

        If Tag.ToUpper.Contains("EFFICIENCY") Then
            PlotType = PlotType Or PlotTypeEnum.Efficiency
        End If

        If Tag.ToUpper.Contains("100%") Then
            PlotType = PlotType Or PlotTypeEnum.Full
        End If

        If Tag.ToUpper.Contains("CORRECTED") Then
            PlotType = PlotType Or PlotTypeEnum.Corrected
        End If


        ' AOR and POR replace any flags set above instead of adding to them; a tag containing both
        ' ends up as POR because that check runs last.
        If Tag.ToUpper.Contains("AOR") Then
            PlotType = PlotTypeEnum.AOR
        End If

        If Tag.ToUpper.Contains("POR") Then
            PlotType = PlotTypeEnum.POR
        End If

        For i As Integer = 0 To series.Points.Count - 1
            Call Points.Add(i, New SeriesPoint(i, series.Points(i)))
        Next
    End Sub

    ''' <summary>
    ''' Parses the Chr(19)-separated text written by GetProperties: legend, plot type, tag and point
    ''' list, then the optional display, sheet and cell fields. Shorter strings keep the defaults
    ''' for those last three.
    ''' </summary>
    Public Sub New(str As String)
        Dim A() As String = str.Split(Chr(19))
        LegendText = A(0)
        PlotType = A(1)
        Tag = A(2)
        Dim B() As String = A(3).Split(Chr(18))
        For Each pt As String In B
            If pt.Trim = "" Then Continue For
            Dim ptA() As String = pt.Split("|")
            Dim spt As New SeriesPoint(pt)
            ' Points are keyed by their stored index, so a repeated index makes Add throw.
            Call Points.Add(spt.index, spt)
        Next
        If A.Length > 4 Then Me.Display = A(4)
        If A.Length > 5 Then Me.Sheet = A(5)
        If A.Length > 6 Then Me.Cell = A(6)

    End Sub


    ''' <summary>
    ''' Reads rows by key 0, 1, 2 and so on, so this relies on point keys running from zero without
    ''' gaps; column 0 holds the argument and column 1 the value.
    ''' </summary>
    Public Function GetPointArray() As Double(,)
        Dim answer(Points.Count, 1) As Double
        For i As Integer = 0 To Points.Count - 1
            answer(i, 0) = Points(i).Argument
            answer(i, 1) = Points(i).Value
        Next
        Return answer

    End Function

    Public Function GetProperties() As String
        Dim str As String = ""
        str &= LegendText & Chr(19)
        str &= PlotType & Chr(19)
        str &= Tag & Chr(19)
        For Each pt As SeriesPoint In Points.Values
            str &= pt.GetProperties & Chr(18)
        Next
        ' Closes the point list with an extra Chr(19) so the point field stays in slot 3 even when
        ' there are no points.
        str &= Chr(19)
        str &= Display & Chr(19)
        str &= Sheet & Chr(19)
        str &= Cell
        Return str

    End Function

    Friend Class SeriesPoint
        Friend Property index As Integer
        Friend Property Argument As Double
        Friend Property Value As Double
        Friend Property EmptyValue As Boolean
        Public Sub New(idx As Integer, pt As DevExpress.XtraCharts.SeriesPoint)
            index = idx
            Argument = pt.NumericalArgument
            Value = pt.Values(0)
            EmptyValue = pt.IsEmpty
        End Sub
        ''' <summary>
        ''' Reads the index|argument|value|empty-flag form that GetProperties writes, converting
        ''' each piece implicitly to its property type.
        ''' </summary>
        Public Sub New(str As String)
            Dim a() As String = str.Split("|")
            index = a(0)
            Argument = a(1)
            Value = a(2)
            EmptyValue = a(3)
        End Sub
        Friend Function GetProperties() As String
            Return index & "|" & Argument & "|" & Value & "|" & EmptyValue
        End Function

        Friend Sub SetProperties(str As String)
            Dim a() As String = str.Split("|")
            index = a(0)
            Argument = a(1)
            Value = a(2)
            EmptyValue = a(3)

        End Sub

    End Class

End Class

''' <summary>
''' Holds settings for up to two Y axes: for each, an axis number, a show flag, units and four
''' Boolean options.
''' </summary>
Friend Class GraphMultiParms

    Friend Property Number As Integer
    Friend Property Y1 As Integer = -1
    Friend Property Y2 As Integer = -1

    Friend Property Y1Units As String = ""
    Friend Property Y2Units As String = ""

    Friend Property Y1Maximum As Boolean = False
    Friend Property Y1Minimum As Boolean = False
    Friend Property Y1SteadyState As Boolean = False
    Friend Property Y1DesignAlerts As Boolean = False

    Friend Property Y2Maximum As Boolean = False
    Friend Property Y2Minimum As Boolean = False
    Friend Property Y2SteadyState As Boolean = False
    Friend Property Y2DesignAlerts As Boolean = False

    Friend Property Y1Show As Boolean = True
    Friend Property Y2Show As Boolean = True

    Friend Property FormatIndex As Integer
    Public Sub New()

    End Sub
    Public Sub New(str As String)
        ' Fields 0 to 6 describe Y1 and fields 7 to 13 describe Y2. Each is parsed in its own Try,
        ' so a bad or missing field keeps its default and the rest still load.
        Dim strings() As String = str.Split("~")
        Try
            If strings.Length >= 1 Then Y1 = CInt(strings(0))
        Catch

        End Try
        Try
            If strings.Length >= 2 Then Y1Show = CBool(strings(1))
        Catch

        End Try

        Try
            If strings.Length >= 3 Then Y1Units = strings(2).Replace(Chr(21), ";")
        Catch

        End Try

        Try
            If strings.Length >= 4 Then Y1Maximum = CBool(strings(3))
        Catch

        End Try

        Try
            If strings.Length >= 5 Then Y1Minimum = CBool(strings(4))
        Catch

        End Try

        Try
            If strings.Length >= 6 Then Y1SteadyState = CBool(strings(5))
        Catch

        End Try

        Try
            If strings.Length >= 7 Then Y1DesignAlerts = CBool(strings(6))
        Catch

        End Try

        Try
            If strings.Length >= 8 Then Y2 = CInt(strings(7))
        Catch

        End Try

        Try
            If strings.Length >= 9 Then Y2Show = CBool(strings(8))
        Catch

        End Try

        Try
            If strings.Length >= 10 Then Y2Units = strings(9).Replace(Chr(21), ";")
        Catch

        End Try

        Try
            If strings.Length >= 11 Then Y2Maximum = CBool(strings(10))
        Catch

        End Try

        Try
            If strings.Length >= 12 Then Y2Minimum = CBool(strings(11))
        Catch

        End Try

        Try
            If strings.Length >= 13 Then Y2SteadyState = CBool(strings(12))
        Catch

        End Try

        Try
            If strings.Length >= 14 Then Y2DesignAlerts = CBool(strings(13))
        Catch

        End Try

    End Sub

    Public Function GetProperties()
        Dim str As String = ""
        str &= Y1 & "~"
        str &= Y1Show & "~"
        str &= Y1Units & "~"
        str &= Y1Maximum & "~"
        str &= Y1Minimum & "~"
        str &= Y1SteadyState & "~"
        str &= Y1DesignAlerts
        ' A Y2 of -1 means there is no second axis, so only the seven Y1 fields are written and
        ' the constructor later leaves the Y2 defaults in place.
        If Y2 > -1 Then
            str &= "~" & Y2 & "~"
            str &= Y2Show & "~"
            str &= Y2Units & "~"
            str &= Y2Maximum & "~"
            str &= Y2Minimum & "~"
            str &= Y2SteadyState & "~"
            str &= Y2DesignAlerts
        End If
        Return str
    End Function
End Class
