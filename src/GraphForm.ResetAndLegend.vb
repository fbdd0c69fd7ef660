' Resets and edits the look of a DevExpress chart hosted in this user control, covering the title,
' the three axes, the legend, the time label and the series lines. GraphReset takes an area value
' and restores only that part, or every part when given GraphAreaEnum.Graph. Defaults come from
' the Tag properties of the chart elements, where titles and axis ranges are kept. The text-box,
' slider and alignment handlers act on whichever element cmGraphObject names. Option Compare Text
' makes the name checks, such as "Junctions" or "AxisX", case-insensitive.
Option Compare Text

#Region " Imports "

Imports System.Drawing.Image
Imports System.Math
Imports DevExpress.Utils
Imports DevExpress.XtraCharts

#End Region

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' ''''''''''''''''' ResetGraph ''''''''''''''''''''''''''''''''
    ''' </summary>
    Public Sub GraphReset(ByVal area As GraphAreaEnum)

        ' Font sizes used when the control stands alone. They are reduced below when the control
        ' sits inside a graph group.
        Dim sheettitlesize As Single = 20
        Dim sheetaxissize As Single = 16
        Dim sheetlegendsize As Single = 14
        ' A non-null GraphGroup on the tiler is the only test used to tell the embedded case from
        ' the stand-alone form.
        If Me.docGraphTiler.GraphGroup Is Nothing Then
            'this is a separate graph form
        Else
            'this is in the GR sheet
            sheettitlesize = 14
            sheetaxissize = 12
            sheetlegendsize = 10
        End If

        'Title
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.Header Then
            ' The original title text is kept in the header's Tag, so a reset restores it from
            ' there.
            GraphHeader.Text = CStr(GraphHeader.Tag)
            GraphSetFonts(GraphAreaEnum.Header, New Font(defaultFont.FontFamily.Name, sheettitlesize))
            GraphHeader.Alignment = StringAlignment.Center
        End If

        'X Axis
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.XAxis Then
            GraphAxisX.Title.Alignment = StringAlignment.Center
            GraphAxisX.Title.Visibility = DefaultBoolean.True
            GraphSetFonts(GraphAreaEnum.XAxis, New Font(defaultFont.FontFamily.Name, sheetaxissize))
            ' The title text is restored only when a Tag exists, so an axis without a stored title
            ' keeps its current text.
            If Not GraphAxisX.Title.Tag Is Nothing Then GraphAxisX.Title.Text = CStr(GraphAxisX.Title.Tag)

            If GraphAxisX.WholeRange.Tag IsNot Nothing Then
                ' The range Tag is expected to be a Double array of at least four items: index 0
                ' is the minimum, 1 the maximum, 2 the grid spacing and 3 the minor tick count.
                ' For example, {0, 100, 10, 4} gives a 0 to 100 axis with a grid line every 10 and
                ' 4 minor ticks.
                Dim lminmax() As Double = CType(GraphAxisX.WholeRange.Tag, Double())

                GraphAxisX.WholeRange.MinValue = lminmax(0)
                GraphAxisX.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisX.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2) 'This sets the interval
                ' CInt rounds the stored double, so 3.5 becomes 4 and 2.5 becomes 2 (banker's
                ' rounding). The result then goes through the 1 to 99 check in
                ' GraphAxisTickCountSet.
                GraphAxisTickCountSet(GraphAreaEnum.XAxis, CInt(lminmax(3)))
            End If
        End If

        ' XAxisScale restores only the range and ticks. Title, font and alignment are left
        ' untouched, unlike the XAxis branch above.
        If area = GraphAreaEnum.XAxisScale Then
            Dim lminmax() As Double = CType(GraphAxisX.WholeRange.Tag, Double())
            If Not lminmax Is Nothing Then
                GraphAxisX.WholeRange.MinValue = lminmax(0)
                GraphAxisX.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisX.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2)
                GraphAxisTickCountSet(GraphAreaEnum.XAxis, CInt(lminmax(3)))
            End If
        End If

        'Y Axis
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.YAxis Then
            GraphAxisY.Title.Alignment = StringAlignment.Center
            GraphAxisY.Title.Visibility = DefaultBoolean.True
            GraphSetFonts(GraphAreaEnum.YAxis, New Font(defaultFont.FontFamily.Name, sheetaxissize))
            If Not GraphAxisY.Title.Tag Is Nothing Then GraphAxisY.Title.Text = CStr(GraphAxisY.Title.Tag)

            If GraphAxisY.WholeRange.Tag IsNot Nothing Then
                Dim lminmax() As Double = CType(GraphAxisY.WholeRange.Tag, Double())
                GraphAxisY.WholeRange.MinValue = lminmax(0)
                GraphAxisY.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisY.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2)
                GraphAxisTickCountSet(GraphAreaEnum.YAxis, CInt(lminmax(3)))
            End If
        End If

        If area = GraphAreaEnum.YAxisScale Then
            Dim lminmax() As Double = CType(GraphAxisY.WholeRange.Tag, Double())
            If Not lminmax Is Nothing Then
                GraphAxisY.WholeRange.MinValue = lminmax(0)
                GraphAxisY.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisY.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2)
                GraphAxisTickCountSet(GraphAreaEnum.YAxis, CInt(lminmax(3)))
            End If
        End If

        'Y2 Axis
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.YAxis2 Then
            GraphAxisY2.Title.Alignment = StringAlignment.Center
            GraphSetFonts(GraphAreaEnum.YAxis2, New Font(defaultFont.FontFamily.Name, sheetaxissize))
            ' Unlike X and Y, the Y2 title is always overwritten from its Tag, even when no Tag is
            ' set.
            GraphAxisY2.Title.Text = CStr(GraphAxisY2.Title.Tag)
            GraphAxisY2.Title.Visibility = DefaultBoolean.True

            ' Here the Tag is cast before the null test, so a missing range Tag gives Nothing and
            ' the range is left as it is.
            Dim lminmax() As Double = CType(GraphAxisY2.WholeRange.Tag, Double())
            If Not lminmax Is Nothing Then
                GraphAxisY2.WholeRange.MinValue = lminmax(0)
                GraphAxisY2.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisY2.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2)
                GraphAxisTickCountSet(GraphAreaEnum.YAxis2, CInt(lminmax(3)))
            End If
        End If

        If area = GraphAreaEnum.Yaxis2Scale Then
            Dim lminmax() As Double = CType(GraphAxisY2.WholeRange.Tag, Double())
            If Not lminmax Is Nothing Then
                GraphAxisY2.WholeRange.MinValue = lminmax(0)
                GraphAxisY2.WholeRange.MaxValue = lminmax(1)
                CType(GraphAxisY2.NumericScaleOptions, ScaleOptionsBase).GridSpacing = lminmax(2)
                GraphAxisTickCountSet(GraphAreaEnum.YAxis2, CInt(lminmax(3)))
            End If
        End If

        'Legend
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.Legend Then
            ' The full-graph default puts the legend inside the diagram at the bottom-right, with
            ' check boxes shown. The toolbar buttons are set to match.
            GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
            GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
            GraphSetFonts(GraphAreaEnum.Legend, New Font(defaultFont.FontFamily.Name, sheetlegendsize))
            tb_GR_Legend.Checked = True
            GRA_Data.Legend.Visibility = DefaultBoolean.True
            tb_gr_LegendShowCheckMarks.Checked = True
            GRA_Data.Legend.UseCheckBoxes = True
            For i As Integer = 0 To GRA_Data.Series.Count - 1
                ' The series named "Junctions" keeps its own legend text. Every other series gets
                ' back the text stored in its Tag.
                If GRA_Data.Series(i).Name = "Junctions" Then Continue For
                GRA_Data.Series(i).LegendText = CStr(GRA_Data.Series(i).Tag)
            Next
        End If

        'Time label and text
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.TimeLabel Then
            lblTimeDecimals.Text = CStr(1)
            lblAnimation.Font = New Font(lblAnimation.Font.FontFamily.Name, 14)
            ' The same value goes into the label position and into TimeLabelLocX/Y, so the stored
            ' position agrees with the label before UpdateTime runs.
            lblAnimation.Location = New Point(99999, 99999)
            TimeLabelLocX = 99999
            TimeLabelLocY = 99999
            tb_gr_TimeShow.Checked = True
            lblAnimation.Visible = True
            UpdateTime()
        End If

        'Series lines
        If area = GraphAreaEnum.Graph Or area = GraphAreaEnum.Series Then

            ' The colour reset runs only on an XYDiagram. Each series other than "Junctions" is
            ' cast to LineSeriesView, and Color.Empty hands its line and marker colours back to
            ' the palette.
            If TypeOf GRA_Data.Diagram Is XYDiagram Then

                For Each gs As DevExpress.XtraCharts.Series In GRA_Data.Series
                    If gs.Name = "Junctions" Then Continue For
                    gs.View.Color = Color.Empty 'reset to default
                    CType(gs.View, LineSeriesView).LineMarkerOptions.Color = Color.Empty
                    CType(gs.View, LineSeriesView).LineMarkerOptions.BorderColor = Color.Empty
                Next
            End If
            ' The palette is switched to "Default" before FormatSeriesLine runs, so each
            ' non-Junctions series is restyled from the default palette after the min/max colours
            ' are reset.
            GRA_Data.PaletteName = "Default"
            Dim graphcolors() As DevExpress.XtraCharts.PaletteEntry = GRA_Data.GetPaletteEntries(GRA_Data.Series.Count)
            resetMinMaxColors()
            For i As Integer = 0 To GRA_Data.Series.Count - 1
                If GRA_Data.Series(i).Name = "Junctions" Then Continue For
                FormatSeriesLine(i, GRA_Data.Series(i))
            Next
        End If

        ' These steps run only on a full reset: the junction overlay is switched off if any labels
        ' exist, and the zoom returns to 100%.
        If area = GraphAreaEnum.Graph Then
            If JunctionLabels.Count > 0 Then tb_Gr_ShowJctOverlay.Checked = False : ShowJunctionLabels(False)
            Zoom100()
        End If

        'default
        GraphHeader.Antialiasing = True
        GraphAxisX.Title.Antialiasing = True
        GraphAxisY.Title.Antialiasing = True
        If GraphAxisY2 IsNot Nothing Then GraphAxisY2.Title.Antialiasing = True
        GRA_Data.Legend.Antialiasing = True

        ' Scrolling and zooming on both axes are set only on a SwiftPlotDiagram; other diagram
        ' types are left as they are.
        If TypeOf GRA_Data.Diagram Is SwiftPlotDiagram Then
            CType(GRA_Data.Diagram, SwiftPlotDiagram).EnableAxisXScrolling = True
            CType(GRA_Data.Diagram, SwiftPlotDiagram).EnableAxisXZooming = True
            CType(GRA_Data.Diagram, SwiftPlotDiagram).EnableAxisYScrolling = True
            CType(GRA_Data.Diagram, SwiftPlotDiagram).EnableAxisYZooming = True
            CType(GRA_Data.Diagram, SwiftPlotDiagram).AxisX.GridLines.Visible = True
        End If

        GraphHeader.TextColor = Color.FromArgb(64, 64, 64)
        GraphAxisX.Title.TextColor = Color.FromArgb(64, 64, 64)
        GraphAxisY.Title.TextColor = Color.FromArgb(64, 64, 64)
        If GraphAxisY2 IsNot Nothing Then GraphAxisY2.Title.TextColor = Color.FromArgb(64, 64, 64)
        GRA_Data.Legend.TextColor = Color.FromArgb(64, 64, 64)

        ' When a saved format string is held, a full reset applies it after all the defaults
        ' above, so the saved settings win over them. Partial resets skip this step.
        If CurrentGraphFormat <> "" Then
            If area = GraphAreaEnum.Graph Then
                Dim gsf As CGraphSetFormat = New CGraphSetFormat
                gsf.SetProperties(CurrentGraphFormat)
                gsf.ApplyProperties(Me, False)
            End If
        End If

        ' Shared Y scaling runs last so that it overrides any Y ranges restored from the Tags
        ' earlier in this method.
        If SameYParameterCheck() = True Then SameYParameterSetScale()
    End Sub

    ''' <summary>
    ''' Turns minor ticks on with the given count only for values 1 to 99. Any other value,
    ''' including 0, negatives and 100 or more, hides them and sets MinorCount to 1. For example, 5
    ''' shows 5 minor ticks and 0 hides them. Area values other than the three axes do nothing.
    ''' </summary>
    Public Sub GraphAxisTickCountSet(ByVal area As GraphAreaEnum, ByVal value As Integer)
        Select Case area
            Case GraphAreaEnum.XAxis
                If value > 0 And value < 100 Then
                    GraphAxisX.Tickmarks.MinorVisible = True
                    GraphAxisX.MinorCount = value
                Else
                    GraphAxisX.Tickmarks.MinorVisible = False
                    GraphAxisX.MinorCount = 1
                End If
            Case GraphAreaEnum.YAxis
                If value > 0 And value < 100 Then
                    GraphAxisY.Tickmarks.MinorVisible = True
                    GraphAxisY.MinorCount = value
                Else
                    GraphAxisY.Tickmarks.MinorVisible = False
                    GraphAxisY.MinorCount = 1
                End If
            Case GraphAreaEnum.YAxis2
                If value > 0 And value < 100 Then
                    GraphAxisY2.Tickmarks.MinorVisible = True
                    GraphAxisY2.MinorCount = value
                Else
                    GraphAxisY2.Tickmarks.MinorVisible = False
                    GraphAxisY2.MinorCount = 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors GraphAxisTickCountSet: it reports 0 whenever minor ticks are hidden, whatever
    ''' MinorCount holds. A count of 150 passed to the setter therefore reads back as 0, and so does
    ''' any non-axis area.
    ''' </summary>
    Public Function GraphAxisTickCountGet(ByVal area As GraphAreaEnum) As Integer

        Select Case area
            Case GraphAreaEnum.XAxis
                If GraphAxisX.Tickmarks.MinorVisible Then
                    Return GraphAxisX.MinorCount
                Else
                    Return 0
                End If
            Case GraphAreaEnum.YAxis
                If GraphAxisY.Tickmarks.MinorVisible Then
                    Return GraphAxisY.MinorCount
                Else
                    Return 0
                End If
            Case GraphAreaEnum.YAxis2
                If GraphAxisY2.Tickmarks.MinorVisible Then
                    Return GraphAxisY2.MinorCount
                Else
                    Return 0
                End If
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Applies the edit box text live to the element chosen in cmGraphObject. The Legend choice is
    ''' matched but changes nothing.
    ''' </summary>
    Private Sub txtGr_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtGr.TextChanged
        Dim txt As String = cmGraphObject.Text
        If txt = "Legend" Then
        ElseIf txt = "AxisX" Then
            ' The check looks at the title's Tag for "(", but the text appended comes from the
            ' axis Tag. For example, a typed "Flow " with an axis Tag of "[u]" gives "Flow [u]".
            If GraphAxisX.Title.Tag IsNot Nothing AndAlso GraphAxisX.Title.Tag.ToString.Contains("(") Then
                GraphAxisX.Title.Text = (txtGr.Text).Trim & " " & GraphAxisX.Tag.ToString
            Else
                GraphAxisX.Title.Text = (txtGr.Text).Trim
            End If
        ElseIf txt = "AxisY" Then
            If GraphAxisY.Title.Tag IsNot Nothing AndAlso GraphAxisY.Title.Tag.ToString.Contains("(") Then
                GraphAxisY.Title.Text = (txtGr.Text).Trim & " " & GraphAxisY.Tag.ToString
            Else
                GraphAxisY.Title.Text = (txtGr.Text).Trim
            End If
        ElseIf txt = "AxisY2" Then
            If GraphAxisY2.Title.Tag IsNot Nothing AndAlso GraphAxisY2.Title.Tag.ToString.Contains("(") Then
                GraphAxisY2.Title.Text = (txtGr.Text).Trim & " " & GraphAxisY2.Tag.ToString
            Else
                GraphAxisY2.Title.Text = (txtGr.Text).Trim
            End If
        ElseIf txt = "Header" Then
            ' Only the header's first line is replaced. Everything from the first CRLF onward is
            ' kept, so "Old" & CRLF & "Sub" edited to "New" becomes "New" & CRLF & "Sub". Header
            ' text, unlike axis text, is not trimmed.
            If GraphHeader.Text.Contains(vbCrLf) Then
                GraphHeader.Text = txtGr.Text & GraphHeader.Text.Substring(GraphHeader.Text.IndexOf(vbCrLf))
            Else
                GraphHeader.Text = txtGr.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stacked graphs are re-laid out once, when the size slider is released, instead of on every
    ''' scroll step.
    ''' </summary>
    Private Sub tbL_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbL.MouseUp
        FormatStackedGraphs()
    End Sub

    ''' <summary>
    ''' Sets the selected element's font size to the slider value while keeping its current family
    ''' and style. Each branch builds a new Font from the element's existing one.
    ''' </summary>
    Private Sub tbL_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles tbL.Scroll

        Dim txt As String = cmGraphObject.Text

        If txt = "Legend" Then
            GraphSetFonts(GraphAreaEnum.Legend, New Font(GRA_Data.Legend.Font.FontFamily.Name, CSng(tbL.Value), GRA_Data.Legend.Font.Style))
        ElseIf txt = "AxisX" Then
            GraphSetFonts(GraphAreaEnum.XAxis, New Font(GraphAxisX.Title.Font.FontFamily.Name, CSng(tbL.Value), GraphAxisX.Title.Font.Style))
        ElseIf txt = "AxisY" Then
            GraphSetFonts(GraphAreaEnum.YAxis, New Font(GraphAxisY.Title.Font.FontFamily.Name, CSng(tbL.Value), GraphAxisY.Title.Font.Style))
        ElseIf txt = "AxisY2" Then
            GraphSetFonts(GraphAreaEnum.YAxis2, New Font(GraphAxisY2.Title.Font.FontFamily.Name, CSng(tbL.Value), GraphAxisY2.Title.Font.Style))
        ElseIf txt = "Header" Then
            GraphSetFonts(GraphAreaEnum.Header, New Font(GraphHeader.Font.FontFamily.Name, CSng(tbL.Value), GraphHeader.Font.Style))
        End If
        ' The size label follows the slider even when the chosen element matches no branch.
        lblFont.Text = CStr(tbL.Value)
    End Sub

    ''' <summary>
    ''' Maps a ContentAlignment to an inside legend position, one horizontal and one vertical value
    ''' for each of the nine cases. Outside positions are never produced here.
    ''' </summary>
    Public Sub LegendSetInsideAlign(ByVal ca As ContentAlignment)
        Select Case ca
            Case ContentAlignment.BottomCenter : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
            Case ContentAlignment.BottomLeft : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
            Case ContentAlignment.BottomRight : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
            Case ContentAlignment.MiddleCenter : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
            Case ContentAlignment.MiddleLeft : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
            Case ContentAlignment.MiddleRight : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
            Case ContentAlignment.TopCenter : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
            Case ContentAlignment.TopLeft : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
            Case ContentAlignment.TopRight : GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right : GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
        End Select
    End Sub

    ''' <summary>
    ''' Clears every alignment picker first, then marks the one picker and position that match the
    ''' legend's current alignment. caMC covers positions inside the diagram. The edge pickers
    ''' (caTC, caBC, caML, caMR) cover the outside edges, and their value gives the place along that
    ''' edge.
    ''' </summary>
    Public Function LegendSetAlignValue() As ContentAlignment
        LegendClearAlignValues()
        Select Case GRA_Data.Legend.AlignmentHorizontal
            Case LegendAlignmentHorizontal.Center
                Select Case GRA_Data.Legend.AlignmentVertical
                    Case LegendAlignmentVertical.Bottom
                        caMC.Value = ContentAlignment.BottomCenter
                    Case LegendAlignmentVertical.BottomOutside
                        ' Center with BottomOutside lands in the bottom-edge picker. Its value is
                        ' TopCenter, not BottomCenter.
                        caBC.Value = ContentAlignment.TopCenter
                    Case LegendAlignmentVertical.Center
                        caMC.Value = ContentAlignment.MiddleCenter
                    Case LegendAlignmentVertical.Top
                        caMC.Value = ContentAlignment.TopCenter
                    Case LegendAlignmentVertical.TopOutside
                        caTC.Value = ContentAlignment.TopCenter
                End Select
            Case LegendAlignmentHorizontal.Left
                Select Case GRA_Data.Legend.AlignmentVertical
                    Case LegendAlignmentVertical.Bottom
                        caMC.Value = ContentAlignment.BottomLeft
                    Case LegendAlignmentVertical.BottomOutside
                        caBC.Value = ContentAlignment.TopLeft
                    Case LegendAlignmentVertical.Center
                        caMC.Value = ContentAlignment.MiddleLeft
                    Case LegendAlignmentVertical.Top
                        caMC.Value = ContentAlignment.TopLeft
                    Case LegendAlignmentVertical.TopOutside
                        caTC.Value = ContentAlignment.TopLeft
                End Select
            Case LegendAlignmentHorizontal.LeftOutside
                Select Case GRA_Data.Legend.AlignmentVertical
                    Case LegendAlignmentVertical.Bottom
                        ' LeftOutside alignments go to the left-edge picker caML, using the
                        ' vertical part of the value. For example, LeftOutside with Bottom sets
                        ' caML to BottomLeft.
                        caML.Value = ContentAlignment.BottomLeft
                    Case LegendAlignmentVertical.BottomOutside
                        ' When both directions are outside, the corner picker (caBL, caTL, caBR,
                        ' caTR) is marked with MiddleCenter, because a corner has only one spot.
                        caBL.Value = ContentAlignment.MiddleCenter
                    Case LegendAlignmentVertical.Center
                        caML.Value = ContentAlignment.MiddleLeft
                    Case LegendAlignmentVertical.Top
                        caML.Value = ContentAlignment.TopLeft
                    Case LegendAlignmentVertical.TopOutside
                        caTL.Value = ContentAlignment.MiddleCenter
                End Select
            Case LegendAlignmentHorizontal.Right
                Select Case GRA_Data.Legend.AlignmentVertical
                    Case LegendAlignmentVertical.Bottom
                        caMC.Value = ContentAlignment.BottomRight
                    Case LegendAlignmentVertical.BottomOutside
                        caBC.Value = ContentAlignment.TopRight
                    Case LegendAlignmentVertical.Center
                        caMC.Value = ContentAlignment.MiddleRight
                    Case LegendAlignmentVertical.Top
                        caMC.Value = ContentAlignment.TopRight
                    Case LegendAlignmentVertical.TopOutside
                        caTC.Value = ContentAlignment.TopRight
                End Select
            Case LegendAlignmentHorizontal.RightOutside
                Select Case GRA_Data.Legend.AlignmentVertical
                    Case LegendAlignmentVertical.Bottom
                        ' RightOutside uses the right-edge picker caMR, but its values name the
                        ' left column. For example, RightOutside with Center sets caMR to
                        ' MiddleLeft.
                        caMR.Value = ContentAlignment.BottomLeft
                    Case LegendAlignmentVertical.BottomOutside
                        caBR.Value = ContentAlignment.MiddleCenter
                    Case LegendAlignmentVertical.Center
                        caMR.Value = ContentAlignment.MiddleLeft
                    Case LegendAlignmentVertical.Top
                        caMR.Value = ContentAlignment.TopLeft
                    Case LegendAlignmentVertical.TopOutside
                        caTR.Value = ContentAlignment.MiddleCenter
                End Select
        End Select
    End Function

End Class
