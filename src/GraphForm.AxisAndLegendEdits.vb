' Handles user edits to the chart's axis scales and legend placement, and reapplies a graph set's
' stored format. The min, max, major and minor text boxes write to the axis that cmGraphObject
' names, then every axis's visual range goes back to auto. Nine content-align controls set the
' legend's horizontal and vertical alignment, and all of them are cleared first so only the one
' the user clicked shows a value. CheckOtherGraphs applies the stored format, formats stacked
' series, takes a new OriginalFormat snapshot and then calls CheckChanges, in that order.
Option Compare Text

Imports DevExpress.XtraCharts

Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

    'Called when the numeric min,max,major,minor have changed
    Private Sub TextChanged(sender As Object, e As EventArgs) Handles txtMax.TextChanged, txtMajor.TextChanged, txtMin.TextChanged, txtMinor.TextChanged
        ' When doTextchange is False the whole handler does nothing, the visual-range reset
        ' included, so the boxes can be filled without writing back to the axes.
        If doTextchange = True Then
            Dim ex As Exception
            Try
                ' Option Compare Text makes these case matches case-insensitive, and "Header" or
                ' any other text changes no axis.
                Select Case cmGraphObject.Text
                    Case "AxisX"
                        ' The sender's name picks the one property this event updates.
                        If CType(sender, Control).Name = txtMax.Name Then
                            ' Val reads only a leading number and gives 0 for text that doesn't
                            ' start with one, e.g. "12abc" gives 12 and an empty box gives 0.
                            GraphAxisX.WholeRange.MaxValue = Val(txtMax.Text)
                        End If
                        If CType(sender, Control).Name = txtMin.Name Then
                            GraphAxisX.WholeRange.MinValue = Val(txtMin.Text)
                        End If
                        If CType(sender, Control).Name = txtMajor.Name Then
                            ' A spacing of 0 is replaced by 1, e.g. an empty box gives Val 0, so 1
                            ' is used, while "2.5" passes as 2.5; negative values are not changed.
                            GraphAxisX.NumericScaleOptions().GridSpacing = IIf(Val(txtMajor.Text) = 0, 1, Val(txtMajor.Text))
                        End If
                        If CType(sender, Control).Name = txtMinor.Name Then
                            ' Negative counts become 1 but zero is kept, e.g. "-3" gives 1, "0"
                            ' gives 0 and "4" gives 4.
                            GraphAxisTickCountSet(GraphAreaEnum.XAxis, IIf(Val(txtMinor.Text) < 0, 1, Val(txtMinor.Text)))
                        End If
                        ' X-axis edits rerun FormatStackedGraphs, Y-axis edits rerun the junction
                        ' and shared-scale steps, and Y2 edits rerun neither.
                        FormatStackedGraphs()
                    Case "AxisY"
                        If CType(sender, Control).Name = txtMax.Name Then
                            GraphAxisY.WholeRange.MaxValue = Val(txtMax.Text)
                        End If
                        If CType(sender, Control).Name = txtMin.Name Then
                            GraphAxisY.WholeRange.MinValue = Val(txtMin.Text)
                        End If
                        If CType(sender, Control).Name = txtMajor.Name Then
                            GraphAxisY.NumericScaleOptions().GridSpacing = IIf(Val(txtMajor.Text) = 0, 1, Val(txtMajor.Text))
                        End If
                        If CType(sender, Control).Name = txtMinor.Name Then
                            GraphAxisTickCountSet(GraphAreaEnum.YAxis, IIf(Val(txtMinor.Text) < 0, 1, Val(txtMinor.Text)))
                        End If
                        ResetJunctionSeries()
                        SameYParameterSetScale()
                    Case "AxisY2"
                        If CType(sender, Control).Name = txtMax.Name Then
                            GraphAxisY2.WholeRange.MaxValue = Val(txtMax.Text)
                        End If
                        If CType(sender, Control).Name = txtMin.Name Then
                            GraphAxisY2.WholeRange.MinValue = Val(txtMin.Text)
                        End If
                        If CType(sender, Control).Name = txtMajor.Name Then
                            GraphAxisY2.NumericScaleOptions().GridSpacing = IIf(Val(txtMajor.Text) = 0, 1, Val(txtMajor.Text))
                        End If
                        If CType(sender, Control).Name = txtMinor.Name Then
                            GraphAxisTickCountSet(GraphAreaEnum.YAxis2, IIf(Val(txtMinor.Text) < 0, 1, Val(txtMinor.Text)))
                        End If
                    Case "Header"

                End Select
            Catch ex
            End Try
            ' The empty Catch above swallows any exception, so these resets always run, and they
            ' touch all three axes whichever one was edited.
            GraphAxisX.VisualRange.Auto = True
            GraphAxisY.VisualRange.Auto = True
            GraphAxisY2.VisualRange.Auto = True
        End If
    End Sub

    'Make sure the 2 groups of content align buttons work together, selecting one deselects the other
    Private Sub AftContentAlign1_ValueChanged(ByVal o As RENVEVIAContentAlign) Handles _
        caML.ValueChanged, _
        caTL.ValueChanged, _
        caTC.ValueChanged, _
        caMC.ValueChanged, _
        caBL.ValueChanged, _
        caTR.ValueChanged, _
        caMR.ValueChanged, _
        caBR.ValueChanged, _
        caBC.ValueChanged

        ' The value is read before the clear below, because LegendClearAlignValues also sets the
        ' sending control to -1.
        Dim a As ContentAlignment = o.Value
        LegendClearAlignValues()
        ' The control that fired picks the side of the chart for the legend, and its value picks
        ' the position along that side.
        Select Case o.Name
            Case caMC.Name
                ' The centre control places the legend inside the diagram through
                ' LegendSetInsideAlign.
                LegendSetInsideAlign(a)
            Case caML.Name
                ' Only the three Left values are matched here, e.g. BottomLeft gives Bottom; any
                ' other value leaves the vertical alignment as it was, while the horizontal
                ' alignment is still set.
                Select Case a
                    Case ContentAlignment.BottomLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
                    Case ContentAlignment.MiddleLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                    Case ContentAlignment.TopLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
                End Select
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
            Case caMR.Name
                ' The right-side control is matched against the same three Left values to choose
                ' its vertical position.
                Select Case a
                    Case ContentAlignment.BottomLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
                    Case ContentAlignment.MiddleLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                    Case ContentAlignment.TopLeft
                        GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.Top
                End Select
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
            Case caTC.Name
                ' The top-centre control's TopLeft, TopCenter and TopRight values choose the
                ' horizontal position above the chart.
                Select Case a
                    Case ContentAlignment.TopLeft
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left
                    Case ContentAlignment.TopCenter
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                    Case ContentAlignment.TopRight
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                End Select
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
            Case caBC.Name
                ' The bottom-centre control is matched against the same Top values to choose its
                ' horizontal position below the chart.
                Select Case a
                    Case ContentAlignment.TopLeft
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left
                    Case ContentAlignment.TopCenter
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                    Case ContentAlignment.TopRight
                        GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                End Select
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
            ' The corner controls ignore their value and always set a fixed pair of outside
            ' alignments.
            Case caTL.Name
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
            Case caTR.Name
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
            Case caBR.Name
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
            Case caBL.Name
                GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
                GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
        End Select
        ' The saved value is written back after the clear, so the fired control is the only one
        ' left showing a selection.
        o.Value = CInt(a)

    End Sub

    ''' <summary>
    ''' Sets every content-align control held directly in TableLayoutPanel1 to -1; controls nested
    ''' deeper are not reached.
    ''' </summary>
    Public Sub LegendClearAlignValues()
        For Each c As Control In TableLayoutPanel1.Controls
            If TypeOf c Is RENVEVIAContentAlign Then
                CType(c, RENVEVIAContentAlign).Value = -1
            End If
        Next
    End Sub

    Public Sub MenuFormatEasy()
        ' Using disposes the dialog once its modal ShowDialog call returns.
        Using f As New GraphFormattingForm
            f.StartPosition = FormStartPosition.CenterScreen
            f.ShowDialog()
        End Using
    End Sub

    Private Sub Timrefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimRefresh.Tick
        ' The tick only stops the timer, so each Start gives at most one tick.
        Try
        Catch ex As Exception
        Finally
            TimRefresh.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Set elsewhere, read by CheckOtherGraphs, and cleared by it after each run.
    ''' </summary>
    Friend Property Generated As Boolean
        Get
            Return _Generated
        End Get
        Set(value As Boolean)
            _Generated = value
        End Set
    End Property

    Public Sub CheckOtherGraphs()
        ' With no graph present the call does nothing, and Generated stays as it was.
        If GraphExists Then
            GraphReset(GraphAreaEnum.Graph)
            ' When the graph was just generated the stored format is skipped; otherwise a
            ' non-empty stored format is applied and becomes the baseline.
            If Generated Then
            ElseIf GraphGraphset.Format.GetProperties() <> "" Then
                GraphGraphset.Format.ApplyProperties(Me, True)
                GraphGraphset.OriginalFormat = GraphGraphset.Format.GetProperties()
            End If
            FormatStackedGraphs()  'Need to run this before blank Format Check since format may have added stacked series
            ' An empty OriginalFormat stays empty; a non-empty one is taken again after stacking,
            ' so the stacked series are part of the baseline.
            If GraphGraphset.OriginalFormat = "" Then
            Else
                GraphGraphset.OriginalFormat = GraphGraphset.Format.GetProperties()  'Must always set this here for Difference to work later
            End If
            ' CheckChanges runs only after the baseline above is final.
            CheckChanges()
            CheckedOtherGraphs = True
            ' Clearing the flag means the next call applies the stored format unless Generated is
            ' set again.
            Generated = False
        End If
    End Sub

End Class
