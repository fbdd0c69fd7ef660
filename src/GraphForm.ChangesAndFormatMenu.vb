' Drives a graph view's toolbar, its annotation save and restore, its diagram-to-screen geometry
' helpers, the state of its save buttons after format changes, and the context format menu for
' each graph area. CheckChanges copies the form's current format into the graphset and compares it
' with the stored original to flag a change and pick the tab icon. It then sets the Save, Save As
' and Replace buttons for one of three cases: a multi-scenario group, linked tiled graphs, or a
' single graph. AnnotationsRemove fills tempgraphset and parks the kept annotations, and
' AnnotationsAdd works from that tempgraphset format, so Remove must run before Add. Option
' Compare Text makes the string = tests here case-insensitive, including graph names against
' browser node text.
Option Compare Text

Imports System.Math
Imports DevExpress.XtraCharts

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    'at design save Graph.Guid as Form.Tag
    'TagGUIDMain = 1001,   'also used at the graph to browser node
    ' TagGUIDLinkTrack = 1004

    'GraphSet stored -as_TagCGraphSet- Dec 2007',for readObject may need only the names,id,..
    '8-16-2010 _tagCGraphSet is going to store point range per series information

    Public Sub ShowToolbar(ByVal show As Boolean)

        ' With no tiler, show stays as passed; with a tiler holding zero graphs, the toolbar is
        ' forced on. The parent check runs second, so hosting inside pnlMultiGraph always hides
        ' it.
        If docGraphTiler Is Nothing Then ' no graphs
        ElseIf docGraphTiler.Graphs.Count = 0 Then
            show = True
        End If
        If Me.Parent Is Nothing Then
        ElseIf Me.Parent.Name = "pnlMultiGraph" Then
            show = False
        End If
        ' Returning early when the visibility already matches skips re-adding the toolbar to the
        ' dock and redoing its layout.
        If tsb_Graph_Results.Visible = show Then Exit Sub

        ' create container for toolbar and set position (single or multi graph) before docking
        Me.C1CommandDockTop.Controls.Add(Me.tsb_Graph_Results)
        tsb_Graph_Results.Location = New Point(0, 0) 'just needed for _Docked
        'set properties that show rotate the toolbar
        C1CommandDockTop.Visible = show
        tsb_Graph_Results.Visible = show
        tsb_Graph_Results.AutoSize = True
        tsb_Graph_Results.Width = 10
        tsb_Graph_Results.Wrap = True
        ' BringToFront and PerformLayout come after the size and wrap settings so the layout runs
        ' with their final values.
        tsb_Graph_Results.BringToFront()
        tsb_Graph_Results.PerformLayout()
        C1CommandDockTop.BackColor = FORMMDI.MDIBackColor

    End Sub

    ''' <summary>
    ''' Snapshots the graphset and the form's current format into tempgraphset, moves every
    ''' annotation whose name does not start with TEMP in any case into AnnotationsSaved, then
    ''' empties the chart's repository. For example, "TempMarker" is dropped while "Peak" is kept.
    ''' </summary>
    Public Sub AnnotationsRemove()
        ' Clearing first stops repeated calls from piling up duplicates of the same annotations.
        AnnotationsSaved.Clear()
        tempgraphset.SetProperties(GraphGraphset.GetProperties)
        tempgraphset.Format.SetProperties(Me)
        For Each text As TextAnnotation In GRA_Data.AnnotationRepository
            If text.Name.ToUpper.StartsWith("TEMP") Then
            Else
                AnnotationsSaved.Add(text)
            End If
        Next
        ' The repository is cleared only after the loop, because removing items during the For
        ' Each over it would break the enumeration.
        GRA_Data.AnnotationRepository.Clear()
    End Sub
    ''' <summary>
    ''' Re-adds annotations from the tempgraphset format, then resets Graph.LastAnnotation and
    ''' empties that format's list, so a second call does not add the same annotations again.
    ''' </summary>
    Public Sub AnnotationsAdd()

        tempgraphset.Format.AnnotationsAdd(Me)
        Graph.LastAnnotation = New CGraphSetFormat.Annotation("")
        tempgraphset.Format.Annotations.Clear()
    End Sub

    Friend Property SeriesPipesAndSections() As List(Of PipeAndSection)
        Get
            Return _SeriesPipesAndSections
        End Get
        Set(value As List(Of PipeAndSection))
            _SeriesPipesAndSections = value
        End Set
    End Property

    Friend Property PFARecords() As List(Of SeriesAndPointIndex)
        Get
            Return _PFARecords
        End Get
        Set(value As List(Of SeriesAndPointIndex))
            _PFARecords = value
        End Set
    End Property

    Public Sub AddPFARecords()

    End Sub

    ''' <summary>
    ''' Turns the axes' visual ranges, widened by their side margins, into a pixel rectangle by
    ''' mapping the min and max corners through DiagramToPoint. CreateRectangle orders the corners,
    ''' because screen Y grows downward. For any diagram that is not a SwiftPlotDiagram, the
    ''' function ends without a Return and yields the default RectangleF, with zero position and
    ''' size.
    ''' </summary>
    Private Function CalculateDiagramBounds() As RectangleF
        Dim diagram As SwiftPlotDiagram = TryCast(GRA_Data.Diagram, SwiftPlotDiagram)
        If diagram IsNot Nothing Then
            Dim rangeToPointPoint1 As PointF = diagram.DiagramToPoint(GetRangeMinValue(diagram.AxisX.VisualRange), GetRangeMinValue(diagram.AxisY.VisualRange)).Point
            Dim rangeToPointPoint2 As PointF = diagram.DiagramToPoint(GetRangeMaxValue(diagram.AxisX.VisualRange), GetRangeMaxValue(diagram.AxisY.VisualRange)).Point
            Return CreateRectangle(rangeToPointPoint1, rangeToPointPoint2)
        End If
    End Function

    ''' <summary>
    ''' Example: with MinValue 0, MaxValue 100 and SideMarginsValue 5, the min is -5 and the max is
    ''' 105, so the bounds include the margin band.
    ''' </summary>
    Private Function GetRangeMinValue(ByVal range As VisualRange) As Double
        Return CDbl(range.MinValue) - range.SideMarginsValue
    End Function
    Private Function GetRangeMaxValue(ByVal range As VisualRange) As Double
        Return CDbl(range.MaxValue) + range.SideMarginsValue
    End Function
    ''' <summary>
    ''' Builds a rectangle from any two opposite corners, whatever their order. For example,
    ''' (50,300) and (400,20) give X 50, Y 20, width 350 and height 280.
    ''' </summary>
    Public Shared Function CreateRectangle(ByVal corner1 As PointF, ByVal corner2 As PointF) As RectangleF
        Dim rX As Single = If((corner1.X < corner2.X), corner1.X, corner2.X)
        Dim rY As Single = If((corner1.Y < corner2.Y), corner1.Y, corner2.Y)
        Dim rWidth As Single = Abs(corner1.X - corner2.X)
        Dim rHeight As Single = Abs(corner1.Y - corner2.Y)
        Return New RectangleF(rX, rY, rWidth, rHeight)
    End Function
    ''' <summary>
    ''' Clamps X into Left..Right-1; the Y clamp is then overwritten, so the returned Y is always
    ''' CInt(bounds.Bottom). Example: p (500,10) in bounds Left 50, Right 400, Top 20, Bottom 300
    ''' returns (399,300).
    ''' </summary>
    Public Shared Function GetLastSelectionCornerPosition(ByVal p As Point, ByVal bounds As RectangleF) As Point
        If p.X < bounds.Left Then
            p.X = CInt(bounds.Left)
        ElseIf p.X > bounds.Right Then
            p.X = CInt(bounds.Right - 1)
        End If
        If p.Y < bounds.Top Then
            p.Y = CInt(bounds.Top)
        ElseIf p.Y > bounds.Bottom Then
            p.Y = CInt(bounds.Bottom - 1)
        End If
        p.Y = CInt(bounds.Bottom)
        Return p
    End Function


    ''' <summary>
    ''' Decides whether the format differs from the saved original, then sets the tab icon and the
    ''' save buttons on this graph or on every tiled graph.
    ''' </summary>
    Public Sub CheckChanges()
        'updates the gr_Save button

        If Dock = DockStyle.Fill Then
            Dim grs = GetGraphs()
            If grs.Count > 1 Then
                If grs(1).GraphGraphset.Name = "" Then
                Else
                    GraphGraphset.ChangedFormat = False
                    If FORMGraphFormatting.Visible Then FORMGraphFormatting.reInit()
                    Exit Sub
                End If
            End If
        End If

        ' A fill-docked graph with an empty name is skipped here, and only the button logic below
        ' applies to it.
        If GraphGraphset.Name = "" And Dock = DockStyle.Fill Then
            'reserved for multi graphs 
        Else ' only the current graph is tested at add/ update

            With GraphGraphset
                ' The format is refreshed from the form before the comparison, otherwise the check
                ' would test a stale snapshot.
                .Format.SetProperties(Me)

                Dim chan As Boolean = If(.Format.GetProperties = .OriginalFormat, False, True)

                If chan Then

                    .ChangedFormat = True
                    GraphGraphset.ChangedFormat = True

                    ' Tiled views always use the icon at GraphIconsloaded + 10. A single graph
                    ' uses a base for changed or loaded plus its GraphType; for example, a changed
                    ' graph of type 3 gets GraphIconsChanged + 3.
                    If docGraphTiler.Graphs.Count > 0 Then
                        docTabMain.Image = Graph.GraphIcons.Images(Graph.GraphIconsloaded + 10)
                    Else
                        docTabMain.Image = Graph.GraphIcons.Images(Graph.GraphIconsChanged + CInt(.GraphType)) ' changed
                    End If
                    FormGraphTabber.SetTabStyles()
                Else
                    .ChangedFormat = False
                    GraphGraphset.ChangedFormat = False

                    If docGraphTiler.Graphs.Count > 0 Then
                        docTabMain.Image = Graph.GraphIcons.Images(Graph.GraphIconsloaded + 10)
                    Else
                        docTabMain.Image = Graph.GraphIcons.Images(Graph.GraphIconsloaded + CInt(.GraphType))
                    End If
                    FormGraphTabber.SetTabStyles()
                End If
            End With
        End If


        Try
            If Me.Parent.Controls.Count > 1 Then
            End If
        Catch ex As Exception
        End Try

        If FORMGraphFormatting.Visible Then FORMGraphFormatting.reInit() 'hides the changed
        Dim grCurrents = GetGraphs()

        ' Linking is true only when there are at least two graphs and the second one is named,
        ' which is the same rule as the early exit above.
        Dim linking As Boolean = False
        If grCurrents.Count > 1 Then ' 2 or more , no linking at 1st creations 
            If grCurrents(1).GraphGraphset.Name = "" Then
            Else
                linking = True
            End If
        End If

        ' Stays empty when the browser has no selected node. It is used both in the button
        ' captions and in the Replace test below.
        Dim tagName As String = ""
        If FORMMDI.GraphList.lst_Current.SelectedNode Is Nothing Then ' no nodes in the browser
        Else
            tagName = FORMMDI.GraphList.lst_Current.SelectedNode.Text
        End If

        ' For pump system curves with the feature flag on, scenario data is rebuilt from the live
        ' series and the current scenario path. The same is done on the selected node's graphset
        ' when its text matches the graph name.
        If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve And EnableMisaVoFeatures Then
            GraphGraphset.ScenarioData.clear()
            GraphGraphset.ScenarioData.ScenarioFullPath = ScenarioMgr.CurrentPathName
            GraphGraphset.ScenarioData.AddAllSeries(GRA_Data.Series, GraphGraphset)
            Dim tn As TreeNode = FORMMDI.GraphList.lst_Current.SelectedNode
            If Not FORMMDI.GraphList.lst_Current.SelectedNode Is Nothing Then
                If tn.Text = GraphGraphset.Name Then
                    CType(tn.Tag, CGraphSet).ScenarioData.clear()
                    CType(tn.Tag, CGraphSet).ScenarioData.ScenarioFullPath = ScenarioMgr.CurrentPathName
                    CType(tn.Tag, CGraphSet).ScenarioData.AddAllSeries(GRA_Data.Series, CType(tn.Tag, CGraphSet))

                End If
            End If

        End If

        If EnableMisaVoFeatures Then

        End If

        ' In a multi-scenario group, only Update is offered, captioned with the group name. The
        ' form's format is copied into the group when a root-level node, whose Tag holds the
        ' CGraphGroup, is selected. The exit skips the per-graph button rules.
        If docGraphTiler.GraphGroup Is Nothing Then

        ElseIf docGraphTiler.GraphGroup.MultiScenario Then
            tb_gr_SaveAs.Enabled = False
            tb_gr_Save.Enabled = True
            tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Multi-Scenario Graph: " & docGraphTiler.GraphGroup.Name, "", "", "", "")
            tb_gr_SaveOverwrite.Enabled = False
            tb_gr_SaveOverwrite.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Replace Graph in List", "", "", "", "")
            tb_GR_SelectGraphData.Enabled = False
            'copy format
            Dim node As TreeNode = FORMMDI.GraphList.lst_Current.SelectedNode
            If node IsNot Nothing AndAlso node.Level = 0 Then
                Dim group As CGraphGroup = CType(node.Tag, CGraphGroup)
                group.Format.SetProperties(Me)
            End If
            Exit Sub
        End If

        ' All save actions are disabled on every linked graph.
        If linking Then
            For Each gra As GraphForm In grCurrents
                gra.tb_gr_SaveAs.Enabled = False
                gra.tb_gr_Save.Enabled = False
                gra.tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Current Graph in List", "", "", "", "")
                gra.tb_gr_SaveOverwrite.Enabled = False
                gra.tb_gr_SaveOverwrite.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Replace Graph in List", "", "", "", "")
                gra.tb_GR_SelectGraphData.Enabled = False
            Next
        ElseIf grCurrents(0).GraphGraphset.Name.Trim = "" Then ' multi graphs has a tile copy of the graphset
            tb_gr_Save.Enabled = False
            tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Current Graph in List", "", "", "", "")
            tb_gr_SaveOverwrite.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Replace Graph in List", "", "", "", "") & ": "
            If FORMMDI.GraphList.lst_Current.SelectedNode Is Nothing Then
            ElseIf FORMMDI.GraphList.lst_Current.SelectedNode.Level = 0 Then 'pass over groups

            ElseIf Not grCurrents(0).GraphGraphset.Name = tagName Then
                tb_gr_SaveOverwrite.Enabled = True
                tb_gr_SaveOverwrite.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Replace Graph in List", "", "", "", "") & ": " & tagName
            End If
        Else
            'save linked docs
            For Each gra As GraphForm In grCurrents
                gra.tb_gr_Save.Enabled = True
                gra.tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Current Graph in List", "", "", "", "") & ": " & tagName
            Next
        End If

    End Sub

    ''' <summary>
    ''' Prepares cmGraphObject for the clicked area: it re-enables the scale fields, removes the
    ''' legend-only links, then shows the relevant items and fills the text, font size and scale
    ''' values from the chart. Series opens a modal dialog and returns early.
    ''' </summary>
    Public Sub SetupFormatMenu(ByVal area As GraphAreaEnum, Optional ByVal Center As Boolean = False)
        txtMax.Enabled = True ' critical for inspecting Pressure Bars
        txtMin.Enabled = True
        txtMajor.Enabled = True
        txtMinor.Enabled = True
        pnlFont.Width = pnlScale.Width

        'need wider menu
        If cmGraphObject.CommandLinks.Contains(tb_GR_LegendLinkX) Then
            cmGraphObject.CommandLinks.Remove(tb_GR_LegendLinkX)
        End If
        If cmGraphObject.CommandLinks.Contains(tb_gr_LegendShowCheckMarksLinkX) Then
            cmGraphObject.CommandLinks.Remove(tb_gr_LegendShowCheckMarksLinkX)
        End If

        tb_gr_LegendDirection.Visible = False

        Select Case area
            Case GraphAreaEnum.Graph
                tb_gr_FontGet.Visible = True

                cmGraphObject.Text = "Graph"

            Case GraphAreaEnum.Header
                tb_gr_Text.Visible = True
                tb_gr_LegendAlign.Visible = False
                tb_gr_Scale.Visible = False
                LegendSetAlignValue()
                cmGraphObject.Text = "Header"
                ' Only the text before the last CRLF is edited. "A" & vbCrLf & "B" & vbCrLf & "C"
                ' shows "A" & vbCrLf & "B".
                If GraphHeader.Text.Contains(vbCrLf) Then
                    txtGr.Text = GraphHeader.Text.Substring(0, GraphHeader.Text.LastIndexOf(vbCrLf))
                Else
                    txtGr.Text = GraphHeader.Text
                End If
                ' CInt rounds half to even, so a 10.5 pt font sets the slider to 10 while the
                ' label shows the exact 10.5.
                tbL.Value = CInt(GraphHeader.Font.SizeInPoints)
                lblFont.Text = GraphHeader.Font.SizeInPoints

            Case GraphAreaEnum.Legend


                pnlFont.Width = pnlLegend.Width
                tb_gr_Text.Visible = False
                tb_gr_LegendAlign.Visible = True
                tb_gr_Scale.Visible = False
                If EnableMisaVoFeatures Then
                    tb_gr_LegendDirection.Visible = True
                End If

                LegendSetAlignValue()
                cmGraphObject.Text = "Legend"

                tbL.Value = CInt(GRA_Data.Legend.Font.SizeInPoints)
                lblFont.Text = GRA_Data.Legend.Font.SizeInPoints
                ' Both inserts target index 3, so LegendLinkX ends at 3 and the check-marks link
                ' moves to 4.
                cmGraphObject.CommandLinks.Insert(3, tb_gr_LegendShowCheckMarksLinkX)
                cmGraphObject.CommandLinks.Insert(3, tb_GR_LegendLinkX)

            Case GraphAreaEnum.Series
                cmGraphObject.Text = "Series"
                Dim frm As New GraphFmtSeries
                If Center Then
                    frm.StartPosition = FormStartPosition.CenterParent
                Else
                    frm.StartPosition = FormStartPosition.Manual
                    frm.Location = Cursor.Position
                End If
                frm.SetSeries(GRA_Data)
                frm.ShowDialog()
                If FORMGraphFormatting.Visible Then FORMGraphFormatting.reInit() 'hides the changed
                Exit Sub ' no deselect
            Case GraphAreaEnum.XAxis

                tb_gr_Text.Visible = True
                tb_gr_LegendAlign.Visible = False
                tb_gr_Scale.Visible = True
                cmGraphObject.Text = "AxisX"
                txtGr.Text = GraphTitleStripUnits(GraphAreaEnum.XAxis)
                tbL.Value = CInt(GraphAxisX.Title.Font.SizeInPoints)
                lblFont.Text = GraphAxisX.Title.Font.SizeInPoints
                ' The values come from WholeRange, so the fields show the full axis range rather
                ' than the current zoomed view.
                txtMax.Text = GraphAxisX.WholeRange.MaxValue
                txtMin.Text = GraphAxisX.WholeRange.MinValue
                txtMajor.Text = GraphAxisX.NumericScaleOptions.GridSpacing
                txtMinor.Text = GraphAxisTickCountGet(GraphAreaEnum.XAxis)

                chkAutoScale.Enabled = True
                chkAutoScale.Tag = "X"
                chkAutoScale.Checked = GraphGraphset.Format.AutoScaleX
                AutoScaleX = GraphGraphset.Format.AutoScaleX
                ' The handler is called directly because setting Checked to its current value
                ' raises no CheckedChanged event, and its logic would otherwise be skipped. The
                ' Tag set above records which axis the checkbox serves.
                chkAutoScale_CheckedChanged(Nothing, Nothing)

            Case GraphAreaEnum.YAxis
                tb_gr_Text.Visible = True
                tb_gr_LegendAlign.Visible = False
                tb_gr_Scale.Visible = True
                cmGraphObject.Text = "AxisY"

                txtGr.Text = GraphTitleStripUnits(GraphAreaEnum.YAxis)
                tbL.Value = CInt(GraphAxisY.Title.Font.SizeInPoints)
                lblFont.Text = GraphAxisY.Title.Font.SizeInPoints

                txtMax.Text = GraphAxisY.WholeRange.MaxValue
                txtMin.Text = GraphAxisY.WholeRange.MinValue
                txtMajor.Text = GraphAxisY.NumericScaleOptions.GridSpacing
                txtMinor.Text = GraphAxisTickCountGet(GraphAreaEnum.YAxis)


                chkAutoScale.Enabled = True
                chkAutoScale.Tag = "Y"
                chkAutoScale.Checked = GraphGraphset.Format.AutoScaleY
                AutoScaleY = GraphGraphset.Format.AutoScaleY

                ' For PFA graphs the Y axis offers the logarithmic option and skips the direct
                ' handler call that other graph types make.
                If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusagePFA Then
                    chkLogarithmic.Visible = True
                    lblLogarithmic.Visible = True
                Else
                    chkLogarithmic.Visible = False
                    lblLogarithmic.Visible = False
                    chkAutoScale_CheckedChanged(Nothing, Nothing)
                End If

            Case GraphAreaEnum.YAxis2
                tb_gr_Text.Visible = True
                tb_gr_LegendAlign.Visible = False
                tb_gr_Scale.Visible = True
                cmGraphObject.Text = "AxisY2"
                txtGr.Text = GraphTitleStripUnits(GraphAreaEnum.YAxis2)
                tbL.Value = CInt(GraphAxisY2.Title.Font.SizeInPoints)
                lblFont.Text = GraphAxisY2.Title.Font.SizeInPoints

                txtMax.Text = GraphAxisY2.WholeRange.MaxValue
                txtMin.Text = GraphAxisY2.WholeRange.MinValue
                txtMajor.Text = GraphAxisY2.NumericScaleOptions.GridSpacing
                txtMinor.Text = GraphAxisTickCountGet(GraphAreaEnum.YAxis2)

                chkAutoScale.Enabled = True
                chkAutoScale.Tag = "Y2"
                chkAutoScale.Checked = GraphGraphset.Format.AutoScaleY2
                AutoScaleY2 = GraphGraphset.Format.AutoScaleY2

                'Don't allow auto scale or user adjust when Y and Y2 params are same
                If SameYParameterCheck() = True Then
                    ' txtMinor stays enabled, because only the max, min and major fields are
                    ' locked here.
                    chkAutoScale.Enabled = False
                    txtMax.Enabled = False
                    txtMin.Enabled = False
                    txtMajor.Enabled = False
                End If

        End Select
    End Sub

End Class
