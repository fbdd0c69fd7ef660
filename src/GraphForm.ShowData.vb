Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

Partial Friend Class GraphForm

    ''' <summary>
    ''' Shows the series the graph data form drew into GRA_Data: gives each its colour and line
    ''' style, lets the axes that scale automatically follow the data, matches a right Y axis that
    ''' shows the same quantity, adds the junction overlay and fills the data list. Returns "" when
    ''' there is something to show, else the message to show in its place.
    ''' </summary>
    Public Function ShowData() As String
        Dim i As Integer
        Dim NumPlotted As Integer = 0

        Try
            For i = 0 To GRA_Data.Series.Count - 1
                If GRA_Data.Series(i).Name <> "Junctions" AndAlso GRA_Data.Series(i).Points.Count > 0 Then NumPlotted += 1
            Next
            If NumPlotted = 0 Then
                Return "There is no data to graph for the selected items and parameters."
            End If

            ' The titles the graph data form wrote are this graph's defaults: their tags keep them,
            ' so that a title the user edits later is told from them.
            GraphHeader.Tag = GraphHeader.Text
            GraphAxisX.Title.Tag = GraphAxisX.Title.Text
            GraphAxisY.Title.Tag = GraphAxisY.Title.Text
            If GraphAxisY2 IsNot Nothing Then GraphAxisY2.Title.Tag = GraphAxisY2.Title.Text

            resetMinMaxColors()
            For i = 0 To GRA_Data.Series.Count - 1
                If GRA_Data.Series(i).Name = "Junctions" Then Continue For
                ' The legend titles the graph data form made (NumSetTitles, slot i + 1 for series
                ' i) become the series' tags, which FormatSeriesLine shows in the legend.
                If NumSetTitles IsNot Nothing AndAlso i + 1 <= NumSetTitles.GetUpperBound(0) AndAlso NumSetTitles(i + 1) <> "" Then GRA_Data.Series(i).Tag = NumSetTitles(i + 1)
                FormatSeriesLine(i, GRA_Data.Series(i))
            Next
            ShowPoints(tb_gr_ShowPointMarkers.Checked, False)

            ' A log axis takes its limits from the data again.
            If AutoScaleX Then
                GraphAxisX.WholeRange.Auto = True
                GraphAxisX.VisualRange.Auto = True
            End If
            If AutoScaleY Or GraphAxisY.Logarithmic Then
                GraphAxisY.WholeRange.Auto = True
                GraphAxisY.VisualRange.Auto = True
            End If
            If GraphAxisY2 IsNot Nothing AndAlso AutoScaleY2 Then
                GraphAxisY2.WholeRange.Auto = True
                GraphAxisY2.VisualRange.Auto = True
            End If
            If SameYParameterCheck() Then SameYParameterSetScale()

            AddJunctionLabels()
            ShowDataPointData(True)
            GRA_Data.Refresh()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Shows or hides the point markers of the line series, on this graph or (AllGraphs) on every
    ''' graph of its tiler.
    ''' </summary>
    Public Sub ShowPoints(ByVal Show As Boolean, ByVal AllGraphs As Boolean)
        Dim Graphs As New List(Of GraphForm)
        If AllGraphs Then Graphs = GetGraphs() Else Graphs.Add(Me)
        For Each gf As GraphForm In Graphs
            gf.tb_gr_ShowPointMarkers.Checked = Show
            For Each s As Series In gf.GRA_Data.Series
                If s.Name = "Junctions" Then Continue For
                If TypeOf s.View Is LineSeriesView Then
                    CType(s.View, LineSeriesView).MarkerVisibility = IIf(Show, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The annotation button: turns annotation mode on or off.
    ''' </summary>
    Private Sub tb_Gr_Label_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs)
        SetAnnotationMode(Not AnnotationMode)
        tb_Gr_Label.Checked = AnnotationMode
    End Sub

    ''' <summary>
    ''' Ends a recording: stops the recorder and offers to save the movie it made.
    ''' </summary>
    Private Sub WriteMovie()
        RecordAnimation = False
        If recorder Is Nothing OrElse Not recorder.FFMPEGAvailable Then Exit Sub
        recorder.RecordStop()
        Dim Dlg As New SaveFileDialog
        Dlg.Filter = "MP4 Movie (*.mp4)|*.mp4"
        Dlg.DefaultExt = "mp4"
        Dlg.FileName = GraphGraphset.Name
        If Dlg.ShowDialog() = DialogResult.OK Then recorder.RecordCopy(Dlg.FileName)
    End Sub

End Class
