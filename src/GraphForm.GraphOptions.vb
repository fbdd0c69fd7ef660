' Manages the graph control's options: it moves animation time-label settings between the label's
' controls and stored fields, resets the chart and rebuilds its toolbar and menus, sets command
' states through the GraphExists setter, draws junction markers along the X axis, and handles
' chart events. clear is the central reset path: it empties series, errors and junction labels,
' creates a fresh graph set, runs the GraphExists setter to refresh command states, and replaces
' the toolbar and context menus. AddJunctionLabels turns JunctionLabels into X-axis constant lines
' plus a point series of labels, and ShowJunctionLabels shows or hides both together. Option
' Compare Text makes every string comparison here case-insensitive, including the axis-name test
' in the label-drawing handler.
Option Compare Text

#Region "Imports"


Imports DevExpress.XtraCharts
Imports C1.Win.C1Command
Imports System.ComponentModel
Imports DevExpress.Utils
Imports PowerPADEngine
Imports PowerPADEngine.CException
Imports PowerPADEngine.Database_Functions
Imports PowerPADEngine.CPump

#End Region


Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

#Region "variables"





#End Region
#Region "Time Settings"

    ''' <summary>
    ''' Copies the stored time-label fields onto the label and its menu controls, then refreshes the
    ''' shown time; TimeSettingsSave does the reverse.
    ''' </summary>
    Public Sub TimeSettingsApply()
        lblTimeDecimals.Text = TimeLabelDecimals
        ' Only the family and the stored size are carried into the new font, so any bold or italic
        ' style on the label is dropped.
        lblAnimation.Font = New Font(lblAnimation.Font.FontFamily.Name, TimeLabelFontSize)
        lblAnimation.Left = TimeLabelLocX
        lblAnimation.Top = TimeLabelLocY
        tb_gr_TimeShow.Checked = TimeLabelShow
        lblAnimation.Visible = TimeLabelShow
        ' Units are set before UpdateTime so the refreshed text uses them.
        AnimtaionTimeUnits = TimeLabelUnits
        UpdateTime()


    End Sub

    Public Sub TimeSettingsSave()
        ' Val reads only the leading numeric part of the text, so text that does not start with a
        ' number stores 0.
        TimeLabelDecimals = Val(lblTimeDecimals.Text)
        TimeLabelUnits = AnimtaionTimeUnits
        TimeLabelFontSize = lblAnimation.Font.Size
        TimeLabelLocX = lblAnimation.Left
        TimeLabelLocY = lblAnimation.Top
        TimeLabelShow = tb_gr_TimeShow.Checked

        ' Runs after every field is written, so the change check sees the complete new settings.
        CheckChanges()
    End Sub

#End Region

#Region "Axis Scaling"

#End Region

#Region "Graph Options"

#End Region


    'not sure we need this
    <Bindable(True)>
    Public Property GraphName As String
        Get
            ' With no graph-set name, the header text is returned instead; the setter ignores
            ' assigned values.
            If GraphGraphset.Name = "" Then
                Return GraphHeaderNoTime
            Else
                Return GraphGraphset.Name
            End If
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Friend Property GraphExists() As Boolean
        Get
            GraphExists = mGraphExists
        End Get
        Set(ByVal NewValue As Boolean)
            ' Besides storing the flag, the setter enables or disables every command in the holder
            ' and then applies fixed enable and visibility rules that do not depend on the new
            ' value.
            mGraphExists = NewValue
            Dim C As C1Command

            ' The loop assumes the Commands collection is an ArrayList; each command follows the
            ' flag.
            For Each C In CType(C1CommandHolder1.Commands, System.Collections.ArrayList)
                C.Enabled = mGraphExists
            Next

            ' Only disables the overlay item when there are no labels; AddJunctionLabels is what
            ' enables it.
            If JunctionLabels.Count = 0 Then
                tb_Gr_ShowJctOverlay.Checked = False
                tb_Gr_ShowJctOverlay.Enabled = False
            End If

            ' Only enables when output exists; otherwise the state set by the loop above stays.
            If OutputData.IsThereOutput Then
                tb_GR_SelectGraphData.Enabled = True
            End If

            ' The context menu command is enabled whatever the flag is.
            CType(cmGraph, C1Command).Enabled = True


            tb_gr_SaveOverwrite.Enabled = False
            tb_gr_AddNewTab.Enabled = True

            'format menu items

            If GraphAxisY2 Is Nothing Then
                ' The secondary Y item is shown only when a second axis exists and its title has
                ' text; the primary item is then relabelled as the primary axis.
                tb_gr_FmtAxisY2.Enabled = False
                tb_gr_FmtAxisY2.Visible = False
                tb_gr_FmtAxisY.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Y-Axis") & "..."
            ElseIf DirectCast(GraphAxisY2.Title, Title).Text = "" Then
                tb_gr_FmtAxisY2.Enabled = False
                tb_gr_FmtAxisY2.Visible = False
                tb_gr_FmtAxisY.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Y-Axis") & "..."
            Else
                tb_gr_FmtAxisY2.Enabled = True
                tb_gr_FmtAxisY2.Visible = True
                tb_gr_FmtAxisY.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Y-Axis  (Primary)") & "..."
            End If

            tb_gr_GraphGuide.Enabled = True
            tb_gr_timeFontSize.Visible = True
            tb_gr_TimeShow.Visible = True
            tb_gr_timeUnits.Visible = True
            tb_gr_TimeDecimalPlaces.Visible = True


            tb_gr_ShowPointMarkers.Visible = False
            ' Point markers cannot be toggled on a swift plot diagram, so the item is disabled
            ' there.
            If TypeOf GRA_Data.Diagram Is SwiftPlotDiagram Then
                tb_gr_ShowPointMarkers.Enabled = False
            End If

            tb_gr_FormatDetail.Visible = False
            ' The generation details item is shown only when details text has been set.
            If GenerationDetails = "" Then
                tb_gr_GenerationDetails.Visible = False
            Else
                tb_gr_GenerationDetails.Visible = True
            End If

            ' These items are hidden every time the setter runs, whether or not a graph exists.
            tb_GR_Copy.Visible = False
            tb_GR_CopyData.Visible = False
            tb_gr_CopyPoint.Visible = False
            tb_gr_CopySeries.Visible = False
            tb_gr_CrossHair.Visible = False
            tb_Gr_Label.Visible = False
            tb_Gr_ShowJctOverlay.Visible = False
            tb_gr_ShowRangeFinder.Visible = False
            tb_gr_GraphGuide.Visible = False
            tsb_GraphGuide.Visible = False
            tb_gr_ExportExcel.Visible = False
        End Set

    End Property

    ''' <summary>
    ''' Resets the chart, error state, junction data and graph set, then rebuilds the toolbar and
    ''' context menus from scratch.
    ''' </summary>
    Public Sub clear(Optional ByVal KeepErrors As Boolean = False)
        GraphAxisY2Clear()
        GraphFormatIndexes.Clear()
        GenerationDetails = ""
        GraphAxisY.Logarithmic = False
        GraphAxisY.LogarithmicBase = 10
        GraphAxisY.WholeRange.AlwaysShowZeroLevel = True
        chkLogarithmic.Checked = False
        GraphGrTransObj.FRMGraph = Me

        Dim i As Integer
        ' Removes every child except the first, going backwards so indexes do not shift; with 4
        ' controls it removes 3, 2 and 1, leaving index 0.
        If pnlMultiGraph.Controls.Count > 1 Then
            For i = pnlMultiGraph.Controls.Count - 1 To 1 Step -1
                pnlMultiGraph.Controls.RemoveAt(i)
            Next
        End If

        AnimationMode = AnimationModeEnum.AnimationModeNotUsed
        GraphHeader.Text = ""
        lblError.Visible = False
        lblError.Text = ""
        btnError.Visible = False
        lstData.Nodes.Clear()

        ' With KeepErrors the list survives and its first message is put back in the label text,
        ' but the label stays hidden as set above.
        If KeepErrors Then
            If ErrorMessages.Count > 0 Then
                lblError.Text = ErrorMessages(0)
            End If
        Else
            ErrorMessages.Clear()
        End If

        JunctionLabels.Clear()
        If GraphAxisX.ConstantLines IsNot Nothing Then
            GraphAxisX.ConstantLines.Clear()
        End If

        ' Any diagram that is not an XYDiagram is treated as a SwiftPlotDiagram; exceptions while
        ' clearing its secondary axes are ignored.
        Try
            If GRA_Data.Diagram Is Nothing Then
            ElseIf TypeOf GRA_Data.Diagram Is XYDiagram Then
                CType(GRA_Data.Diagram, XYDiagram).SecondaryAxesY.Clear()
            Else
                CType(GRA_Data.Diagram, SwiftPlotDiagram).SecondaryAxesY.Clear()
            End If
        Catch ex As Exception

        End Try

        ' A new graph set replaces the old one, so the PropertiesChanged handler has to be
        ' attached again to the new object.
        GraphGraphset.Name = ""
        GraphGraphset = New CGraphSet()
        GraphGraphset.Format = New CGraphSetFormat()
        AddHandler GraphGraphset.PropertiesChanged, AddressOf GraphPropertiesChanged

        GRA_Data.Series.Clear()
        GRA_Data.AnnotationRepository.Clear()
        GRA_Data.BackColor = Color.White
        GRA_Data.Legend.Visibility = DefaultBoolean.True
        GRA_Data.PaletteName = "Default"

        ' Ranges are opened to the widest values and set to Auto so the chart recomputes them from
        ' the next data.
        GraphAxisX.VisualRange.MaxValue = Double.MaxValue
        GraphAxisX.VisualRange.MinValue = Double.MinValue
        GraphAxisY.VisualRange.MaxValue = Double.MaxValue
        GraphAxisY.VisualRange.MinValue = Double.MinValue
        GraphAxisX.VisualRange.Auto = True
        ' X gets no side margin so the data runs edge to edge, while Y keeps a fixed margin of 10.
        GraphAxisX.VisualRange.SideMarginsValue = 0
        GraphAxisY.VisualRange.Auto = True
        GraphAxisY.VisualRange.SideMarginsValue = 10
        GraphAxisY.VisualRange.AutoSideMargins = False
        GraphAxisX.VisualRange.AutoSideMargins = False

        ' Setting False, True, then False runs the setter three times: the True pass applies its
        ' enable and visibility rules, and the final False leaves every holder command disabled.
        GraphExists = False
        GraphExists = True
        GraphExists = False

        tsb_Graph_Results.ShowToolTips = True
        FORMMDI.UpdateGraphMenus(Me)

        ' The old toolbar is disposed and a new one built with a fixed link list, then placed back
        ' in the top dock.
        C1CommandDockTop.Controls.Clear()
        tsb_Graph_Results.CommandLinks.Clear()
        tsb_Graph_Results.Dispose()
        tsb_Graph_Results = New C1ToolBar()
        tsb_Graph_Results.AccessibleName = "Tool Bar"
        tsb_Graph_Results.Border.BottomEdge = False
        tsb_Graph_Results.Border.LeftEdge = False
        tsb_Graph_Results.Border.RightEdge = False
        tsb_Graph_Results.Border.Width = 1
        tsb_Graph_Results.CommandHolder = C1CommandHolder1
        tsb_Graph_Results.CommandLinks.Clear()
        tsb_Graph_Results.CommandLinks.AddRange(New C1CommandLink() {C1CommandLink16, tb_GR_CopyLNK, tb_GR_CopyDataLNK, tb_gr_ShowDataLNK, tb_Gr_LabelLNK, C1CommandLink15, tb_GR_LegendLink, tb_gr_LegendShowCheckMarksLink5, tb_gr_CrossHairLink12, tb_gr_ShowRangeFinderLink, tb_Gr_ShowJctOverlayLNK, C1CommandLink18, tb_gr_FormatLink, tb_gr_SaveAsLink, tb_gr_SaveLink, C1CommandLink7})
        tsb_Graph_Results.Location = New Point(0, 0)
        tsb_Graph_Results.Movable = False
        tsb_Graph_Results.Name = "tsb_Graph_Results"
        tsb_Graph_Results.Size = New Size(500, 24)
        tsb_Graph_Results.Text = "tsb_GraphResults"
        tsb_Graph_Results.Wrap = True
        tsb_Graph_Results.VisualStyle = FORMMenus.MDIStyle
        tsb_GraphGuide.VisualStyle = FORMMenus.MDIStyle
        C1CommandDockTop.Controls.Add(tsb_Graph_Results)

        ' The context menus are recreated as well, so links added to the old menus are not kept.
        cmGraph = New C1ContextMenu()
        cmGraph.CommandLinks.Clear()
        cmGraph.CommandLinks.AddRange(New C1CommandLink() {C1CommandLink17, C1CommandLink11, C1CommandLink13, C1CommandLink10, C1CommandLink1, C1CommandLink2, C1CommandLink8, C1CommandLink33, C1CommandLink6, C1CommandLink12, tb_gr_LegendLinkXX, tb_gr_LegendShowCheckMarksLinkXX, tb_gr_CrossHairLink, C1CommandLink9, C1CommandLink4, C1CommandLink5, C1CommandLink14, tb_gr_ExportExcelLink})
        cmGraph.Name = "cmGraph"
        cmGraph.ShortcutText = ""
        cmGraph.Text = "Graph Options"
        cmGraph.VisualStyle = FORMMenus.MDIStyle

        cmTimeLabel = New C1ContextMenu()
        cmTimeLabel.CommandLinks.Clear()
        cmTimeLabel.CommandLinks.AddRange(New C1CommandLink() {C1CommandLink23, C1CommandLink31, C1CommandLink30, tb_gr_TimeResetLink32})
        cmTimeLabel.Name = "cmTimeLabel"
        cmTimeLabel.ShortcutText = ""
        cmTimeLabel.VisualStyle = FORMMenus.MDIStyle

        CheckedOtherGraphs = False
        lblFormat.Visible = False
        lblAnimation.Visible = False
        ' These menu items host the font-size and decimal-place panels as embedded controls.
        tb_gr_timeFontSize.Control = pnlFontTime
        tb_gr_TimeDecimalPlaces.Control = pnlTimeDecimals
        ' Animation settings go back to their defaults so the next graph starts unanimated at the
        ' first scenario.
        AnimationType = paramValEnum.paramValMaxMin
        ShowTime = False
        GraphsToAnimate.Clear()
        CurrentScenarioIndex = 0
    End Sub

#Region "Annotation Commands"
    Public Property AnnotationMode As Boolean

#End Region

    ''' <summary>
    ''' When there is more than one series, moves the last series into a new pane with its own
    ''' secondary X and Y axes; each call adds another pane and axis pair, and the diagram and view
    ''' must be XYDiagram and LineSeriesView.
    ''' </summary>
    Public Sub PutSeriesOnPanel()

        If GRA_Data.Series.Count > 1 Then
            Dim xyd As XYDiagram
            Dim lineSeries = GRA_Data.Series(GRA_Data.Series.Count - 1)
            xyd = GRA_Data.Diagram
            xyd.SecondaryAxesX.Add(New SecondaryAxisX("My Axis X"))
            xyd.SecondaryAxesY.Add(New SecondaryAxisY("My Axis Y"))

            xyd.Panes.Add(New XYDiagramPane("My Pane"))

            CType((CType(lineSeries.View, LineSeriesView)), XYDiagramSeriesViewBase).AxisX = xyd.SecondaryAxesX(xyd.SecondaryAxesX.Count - 1)
            CType((CType(lineSeries.View, LineSeriesView)), XYDiagramSeriesViewBase).AxisY = xyd.SecondaryAxesY(xyd.SecondaryAxesY.Count - 1)
            CType((CType(lineSeries.View, LineSeriesView)), XYDiagramSeriesViewBase).Pane = xyd.Panes(xyd.Panes.Count - 1)

        End If

    End Sub

#Region "junction overlay"
    Public Sub ShowJunctionOverlay(ByVal show As Boolean)

    End Sub

#End Region

#Region "annotation"

    ''' <summary>
    ''' Keeps the annotation flag and the main menu's check mark in step.
    ''' </summary>
    Public Sub SetAnnotationMode(ByVal mode As Boolean)
        AnnotationMode = mode
        FORMMenus.tb_Gr_Label.Checked = mode
    End Sub

#End Region


#Region "dotted options"
    Public Sub SetDottedPlots()

    End Sub
#End Region
#Region "junction labels"

    ''' <summary>
    ''' Add junction ticks and labels to log axis 
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub AddJunctionLabels()

        ' With no labels the overlay item is unchecked and disabled and no series is built.
        If JunctionLabels.Count > 0 Then


            ' Existing constant lines are cleared first so repeated calls do not stack duplicates.
            GraphAxisX.ConstantLines.Clear()

            Jseries = New Series()
            Jseries.ChangeView(ViewType.Point)

            ' Keyed on X value, so the first label at each X wins and later ones are skipped; two
            ' labels at 12.5 give one marker. Values are then walked in ascending order.
            Dim Dict As New SortedDictionary(Of Single, JunctionLabelData)

            For Each JL As JunctionLabelData In JunctionLabels
                If Dict.ContainsKey(JL.XValue) Then
                    Continue For
                End If
                Dict.Add(JL.XValue, JL)
            Next

            For Each JL As JunctionLabelData In Dict.Values
                ' Labels with junction index 0 get no line or marker.
                If JL.JctIndex = 0 Then Continue For
                Dim CL As New ConstantLine
                Dim intCount As Integer
                intCount += 1
                CL.AxisValue = JL.XValue
                CL.ShowInLegend = False
                CL.LegendText = "J" & JctObj(JL.JctIndex).Number
                CL.Color = Color.Orange
                CL.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
                CL.LineStyle.Thickness = 1
                CL.ShowBehind = True


                Dim Offset As Double

                ' The marker sits 2% below the top of the whole Y range; for a range of 0 to 100
                ' that is 98. Under 400 pixels high, the offset is 5% of the visible range
                ' instead, so a visible 0 to 50 gives an offset of 2.5.
                Offset = (GraphAxisY.WholeRange.MaxValue - GraphAxisY.WholeRange.MinValue) * 0.02
                If Me.Height < 400 Then
                    Offset = (GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue) * 0.05
                End If

                GraphSeriesAddPoint(Jseries, JL.XValue, GraphAxisY.WholeRange.MaxValue - Offset)
                ' The tag on the newly added point carries the junction label text.
                Jseries.Points(Jseries.Points.Count - 1).Tag = "J" & JctObj(JL.JctIndex).Number

                GraphAxisX.ConstantLines.Add(CL)

            Next
            ' Labels are shown and spread around their points so close junctions stay readable,
            ' and the 1-pixel markers leave mostly the text visible.
            Jseries.LabelsVisibility = DefaultBoolean.True
            Jseries.Label.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.JustifyAllAroundPoint
            Jseries.Label.ResolveOverlappingMinIndent = 10

            Jseries.Name = "Junctions"
            Jseries.Tag = "Junctions"
            Jseries.ShowInLegend = False
            Jseries.CrosshairEnabled = DefaultBoolean.False

            DirectCast(Jseries.View, PointSeriesView).Color = Drawing.Color.DimGray

            DirectCast(Jseries.View, PointSeriesView).PointMarkerOptions.Size = 1
            GRA_Data.Series.Add(Jseries)

            ' Runs after the series is added to the chart so the reset works on the live series.
            ResetJunctionSeries()
            tb_Gr_ShowJctOverlay.Checked = True
            tb_Gr_ShowJctOverlay.Enabled = True

        Else
            tb_Gr_ShowJctOverlay.Checked = False
            tb_Gr_ShowJctOverlay.Enabled = False

        End If

    End Sub

    Public Sub ShowJunctionLabels(ByVal show As Boolean)

        ' Every constant line on the X axis is switched, not just junction ones.
        For Each L As ConstantLine In GraphAxisX.ConstantLines
            L.Visible = show
        Next

        ' Constant lines can exist without a junction series, so the series step is skipped when
        ' none has been built.
        If Jseries Is Nothing Then Exit Sub

        Jseries.Visible = show

    End Sub

#End Region
    ''' <summary>
    ''' Uses Integer.TryParse on the text form, so "3" gives True and "3.5" gives False; a Nothing
    ''' value throws on ToString.
    ''' </summary>
    Public Function IsInteger(ByVal value As Object) As Boolean

        Dim result As Integer
        If Integer.TryParse(value.ToString, result) Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub GRA_Data_AxisVisualRangeChanged(sender As Object, e As AxisRangeChangedEventArgs) Handles GRA_Data.AxisVisualRangeChanged
        ' Acts only when RangeChanged was set beforehand, and clears it first so range changes
        ' caused by the reset and stacked-graph zoom are not handled again.
        If RangeChanged = True Then
            RangeChanged = False
            ResetJunctionSeries()
            ZoomStackedGraphs()
        End If

    End Sub

    Private Sub GRA_Data_CustomDrawAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs) Handles GRA_Data.CustomDrawAxisLabel
        Try
            ' For solution graphs, whole-number ticks on the primary X axis show the matching
            ' PipeAxisXIndex entry; value 3 with 5 entries shows entry 3, while 0, fractions or
            ' values past the end show blank text. The name match is case-insensitive and errors
            ' are ignored.
            If GraphGraphset.GraphType = GraphDataForm.formusageEnum.formusageGraphSolutions Then
                If e.Item.Axis.Name = "Primary AxisX" Then
                    If IsInteger(e.Item.AxisValue) Then
                        If PipeAxisXIndex.Count > CInt(e.Item.AxisValue) And (e.Item.AxisValue > 0) Then
                            e.Item.Text = PipeAxisXIndex(e.Item.AxisValue)
                        Else
                            e.Item.Text = ""
                        End If
                    Else
                        e.Item.Text = ""
                    End If
                End If
            End If
        Catch ex As Exception

        End Try



    End Sub
    Private Sub OnObjectHotTracked(ByVal sender As Object, ByVal e As HotTrackEventArgs) Handles GRA_Data.ObjectHotTracked
        ' Hover feedback is off while this graph or the tiler's controller is playing an
        ' animation.
        If (AnimationMode = AnimationModeEnum.AnimationModePlay) Or (docGraphTiler.ControllerGraphAnimationMode = AnimationModeEnum.AnimationModePlay) Then Exit Sub

        If TypeOf e.Object Is Diagram Then
        End If
        ' The hand cursor marks axes, legend, titles, series and series labels; anything else gets
        ' the default cursor.
        If TypeOf e.Object Is Axis Or TypeOf e.Object Is Legend Or TypeOf e.Object Is Title Or TypeOf e.Object Is Series Or TypeOf e.Object Is SeriesLabelBase Then

            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If

    End Sub

    Private Sub OnObjectSelected(ByVal sender As Object, ByVal e As HotTrackEventArgs) Handles GRA_Data.ObjectSelected
        ' Selecting the diagram itself is cancelled, yet it is still stored as the current object
        ' below.
        If TypeOf e.Object Is Diagram Then
            e.Cancel = True
        End If

        currentGraphObject = e.Object

    End Sub

End Class
