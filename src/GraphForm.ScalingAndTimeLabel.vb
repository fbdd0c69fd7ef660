Option Compare Text
Imports DevExpress.XtraCharts
Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

#Region "Create Annotations"



    ''' <summary>
    ''' Routine to create an annotation on the point clicked and place a annotation on it
    ''' Must be at least DevEx11.2R3
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateAnnotationfromPoint()

        Try
            ' exit out if no annotation
            If Me.CurrentPointAnnotation Is Nothing Then Exit Sub
            ' hide the annotation pointing to the point
            Me.CurrentPointAnnotation.Visible = False
            ' Names run by count, e.g. with three annotations already present the new one is "A3".
            Dim a = GRA_Data.Annotations.AddTextAnnotation("A" & GRA_Data.Annotations.Count, CurrentPointAnnotation.Text)
            a.RuntimeAnchoring = True
            a.RuntimeMoving = True
            a.RuntimeResizing = True
            a.RuntimeRotation = True
            a.RuntimeAnchoring = True

            ' match the display style of the last annotation created
            a.ShapeKind = Graph.LastAnnotation.ShapeKind
            a.ConnectorStyle = Graph.LastAnnotation.ConnectorStyle
            a.BackColor = Graph.LastAnnotation.BackColor
            a.TextColor = Graph.LastAnnotation.TextColor
            a.Border.Color = Graph.LastAnnotation.BorderColor
            a.Border.Thickness = Graph.LastAnnotation.BorderThickness
            a.TextAlignment = StringAlignment.Near
            a.AutoSize = True
            a.Font = Me.CurrentPointAnnotation.Font

            'Location of the point on the graph in pixels
            Dim p As ControlCoordinates
            If TypeOf GRA_Data.Diagram Is XYDiagram Then
                Dim D As XYDiagram = GRA_Data.Diagram
                p = D.DiagramToPoint(DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).NumericalArgument,
                    DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).Values(0))
            Else
                Dim D As SwiftPlotDiagram = GRA_Data.Diagram
                p = D.DiagramToPoint(DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).NumericalArgument,
                    DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).Values(0))
            End If
            ' add the annotation to the point on the graph
            a.AnchorPoint = New PaneAnchorPoint
            ' Anchor in axis units, not pixels, so the lasting annotation stays on its point when
            ' the chart is zoomed or scrolled.
            DirectCast(a.AnchorPoint, PaneAnchorPoint).AxisXCoordinate.AxisValue = DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).NumericalArgument
            DirectCast(a.AnchorPoint, PaneAnchorPoint).AxisYCoordinate.AxisValue = DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint).Values(0)

            a.ShapePosition = New RelativePosition()
            Dim RelPos = TryCast(a.ShapePosition, RelativePosition)
            RelPos.ConnectorLength = 100

            Dim CurrentLocation = DirectCast(Me.CurrentPointAnnotation.Tag, SeriesPoint) ' current location in engineering units
            Dim DeltaX As Double = GraphAxisX.VisualRange.MaxValue - GraphAxisX.VisualRange.MinValue
            Dim deltaY As Double = GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue
            ' calculate the annotation position 
            If CurrentLocation.NumericalArgument < GraphAxisX.VisualRange.MaxValue - DeltaX / 2 Then
                ' MaxValue - deltaY / 2 is the vertical middle of the visible range, e.g. 0..200
                ' gives 100. Points below it get an upward angle, points above it a downward one.
                If CurrentLocation.Values(0) < GraphAxisY.VisualRange.MaxValue - deltaY / 2 Then
                    RelPos.Angle = 35
                Else
                    RelPos.Angle = 325
                End If
            Else
                If CurrentLocation.Values(0) < GraphAxisY.VisualRange.MaxValue - deltaY / 2 Then
                    RelPos.Angle = 145
                Else
                    RelPos.Angle = 215
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Document Format Stacking and All"

    Public Function GetAllGraphs() As List(Of GraphForm)
        Dim GraphsList As New List(Of GraphForm)
        ' A filled graph is the host of pnlMultiGraph. The list holds it first, then every graph
        ' stacked inside its panel.
        If Me.Dock = DockStyle.Fill Then
            GraphsList.Add(Me)
            For Each Graph As Control In Me.pnlMultiGraph.Controls
                If TypeOf (Graph) Is GraphForm Then GraphsList.Add(Graph)
            Next
            ' A graph that is neither filled nor stacked in pnlMultiGraph returns Nothing, so
            ' callers must check.
            Return GraphsList
        ElseIf Me.Parent.Name = pnlMultiGraph.Name Then
            ' This is the primary window
            For Each Gra As Control In Me.Parent.Controls
                ' Add all the graphes that are docked and show them. 
                If TypeOf (Gra) Is GraphForm Then
                    GraphsList.Add(Gra)
                End If
                ' add all the holder for the floating graphes
                If TypeOf (Gra) Is Panel Then GraphsList.Add(Gra.Parent.Parent.Parent)
            Next
            Return GraphsList
        End If

    End Function

    ' this routine is only necessary because we used a tabular form for the graphs
    Public Sub FormatStackedGraphs()
        ' Without a tiler document there is nothing to stack, so only the change check runs.
        If docGraphTiler IsNot Nothing Then docGraphTiler.GraphTilerMainUC1.FormatStackedGraphs(Me) ' for formatting stacked graphs
        CheckChanges()
    End Sub
    Public Sub ZoomStackedGraphs()
        If docGraphTiler Is Nothing Then Exit Sub ' for formatting stacked graphs
        docGraphTiler.GraphTilerMainUC1.ZoomStackedGraphs(Me)
    End Sub
    Private Sub tb_gr_ShowHeader_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_ShowHeader.Click
        If docGraphTiler Is Nothing Then Exit Sub
        docGraphTiler.ShowHeader = Not docGraphTiler.ShowHeader
        FormatStackedGraphs()
    End Sub


#End Region


    ''' <summary>
    ''' Time scrolling from this slider has no effect; the handler returns at once.
    ''' </summary>
    Private Sub SLD_AnimateTime_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles sld_AnimateTime.Scroll
        ' exit for now
        Exit Sub

    End Sub


#Region "Graph Scaling"

    Private Sub chkAutoScale_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoScale.CheckedChanged
        ' make it so we can fill in the text boxes if we need to manually scale
        Me.txtMin.Enabled = Not Me.chkAutoScale.Checked
        Me.txtMax.Enabled = Not Me.chkAutoScale.Checked
        Me.txtMajor.Enabled = Not Me.chkAutoScale.Checked

        If Me.chkAutoScale.Checked Then
            ' The shared min, max and major boxes edit whichever axis the Tag names: "X", "Y" or
            ' "Y2". Any other tag changes nothing, and a missing Tag throws on ToString.
            Select Case Me.chkAutoScale.Tag.ToString
                Case "X"
                    ' Call subroutine to perform the action
                    GraphReset(GraphAreaEnum.XAxisScale)
                    ' turn the textboxes so we have a reference
                    Me.txtMin.Text = GraphAxisX.WholeRange.MinValue
                    Me.txtMax.Text = GraphAxisX.WholeRange.MaxValue
                    Me.txtMajor.Text = GraphAxisX.NumericScaleOptions.GridSpacing
                    ' The graphset format and the form flag are set together so the saved settings
                    ' match the live axis.
                    Me.GraphGraphset.Format.AutoScaleX = Me.chkAutoScale.Checked
                    Me.AutoScaleX = Me.chkAutoScale.Checked
                Case "Y"
                    ' Call subroutine to perform the action
                    GraphReset(GraphAreaEnum.YAxisScale)
                    ' turn the textboxes so we have a reference
                    Me.txtMin.Text = GraphAxisY.WholeRange.MinValue
                    Me.txtMax.Text = GraphAxisY.WholeRange.MaxValue
                    Me.txtMajor.Text = GraphAxisY.NumericScaleOptions.GridSpacing
                    Me.GraphGraphset.Format.AutoScaleY = Me.chkAutoScale.Checked
                    Me.AutoScaleY = Me.chkAutoScale.Checked
                Case "Y2"
                    ' Call subroutine to perform the action
                    GraphReset(GraphAreaEnum.Yaxis2Scale)
                    ' turn the textboxes so we have a reference
                    Me.txtMin.Text = GraphAxisY2.WholeRange.MinValue
                    Me.txtMax.Text = GraphAxisY2.WholeRange.MaxValue
                    Me.txtMajor.Text = GraphAxisY2.NumericScaleOptions.GridSpacing
                    Me.GraphGraphset.Format.AutoScaleY2 = Me.chkAutoScale.Checked
                    Me.AutoScaleY2 = Me.chkAutoScale.Checked
            End Select
        Else
            Select Case Me.chkAutoScale.Tag.ToString
                Case "X"
                    Me.GraphGraphset.Format.AutoScaleX = Me.chkAutoScale.Checked
                    Me.AutoScaleX = Me.chkAutoScale.Checked
                Case "Y"
                    Me.GraphGraphset.Format.AutoScaleY = Me.chkAutoScale.Checked
                    Me.AutoScaleY = Me.chkAutoScale.Checked
                Case "Y2"
                    Me.GraphGraphset.Format.AutoScaleY2 = Me.chkAutoScale.Checked
                    Me.AutoScaleY2 = Me.chkAutoScale.Checked
            End Select
        End If
    End Sub

    Private Sub chkLogarithmic_CheckedChanged(sender As Object, e As EventArgs) Handles chkLogarithmic.CheckedChanged
        If chkLogarithmic.Checked Then
            Me.GraphAxisY.Logarithmic = True
            ' The base is set in both branches so it is defined whichever way the box is toggled.
            Me.GraphAxisY.LogarithmicBase = 10
            ' set the minimum value of the graph
            Me.GraphAxisY.WholeRange.AlwaysShowZeroLevel = False

        Else
            Me.GraphAxisY.Logarithmic = False
            Me.GraphAxisY.LogarithmicBase = 10
            ' set the minimum value of the graph
            Me.GraphAxisY.WholeRange.AlwaysShowZeroLevel = True
        End If
        ' Must call showdata again to get it to properly set up logarithmic axis
        ShowData()
    End Sub

    Private Sub tb_gr_GraphGuide_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_GraphGuide.Click
        ' The object of this script is to stop the excessive showing of 
        ' graphguide and turn off the button.
        If FormGraphGuide.DeActivating Then Exit Sub

        tb_gr_GraphGuide.Pressed = Not tb_gr_GraphGuide.Pressed
        ShowGraphGuide(tb_gr_GraphGuide.Pressed)
    End Sub
    Friend Sub ShowGraphGuide(ByVal Show As Boolean)

    End Sub
    Private Sub Tim_GraphGuide_Tick(sender As Object, e As EventArgs) Handles Tim_GraphGuide.Tick

        ' Stop this from flashing the graphguide on and off
        ' and make sure the autoGraphGuide is on...  we only want one per second
        If COMPDATA.GuideSettings.AutoShowGraphGuide = False Then Tim_GraphGuide.Stop()

        ' Make sure everything is loaded and the form is converted
        If Me.Parent Is Nothing Then Exit Sub
        ' The guide is shown only after the main window has loaded, when the graph results window
        ' is active and when auto-show is on.
        If FORMMDI.Loaded = False Or GraphExists Or FORMMDI.PrimaryWindowActive <> PrimaryWindowEnum.GRAPH_RESULTS_WINDOW Or _
            COMPDATA.GuideSettings.AutoShowGraphGuide = False Then Exit Sub

        ' If the iterate window is showing then exit out
        If FORMIterate.Visible Then Exit Sub

        'If the graph panel is in the right place and we have the graph 
        If FORMMDI.DockLayer.DockPanelScenario.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left Or _
           FORMMDI.DockLayer.DockPanelScenario.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right Then

            ' Stop the timer before DoEvents so a pending tick cannot re-enter this handler while
            ' messages are pumped. The new interval only applies when something restarts the
            ' timer.
            Me.Invalidate()
            Tim_GraphGuide.Stop()
            Tim_GraphGuide.Interval = 500 ' to make it so the graphic form doesn't flicker 
            Application.DoEvents()
            ShowGraphGuide(True)
        End If

    End Sub

#End Region

    Private Sub RangeControl1_Click(sender As Object, e As EventArgs) Handles RangeControl1.Click

    End Sub

    Private Sub RangeControl1_MouseMove(sender As Object, e As MouseEventArgs) Handles RangeControl1.MouseMove

    End Sub

    Private Sub RangeControl1_MouseUp(sender As Object, e As MouseEventArgs) Handles RangeControl1.MouseUp
        ' Marks that the user changed the visible range.
        RangeChanged = True
    End Sub

    Private Sub GRA_Data_Scroll(sender As Object, e As ChartScrollEventArgs) Handles GRA_Data.Scroll
        RangeChanged = True
    End Sub


    Private Sub lblAnimation_LocationChanged(sender As Object, e As EventArgs) Handles lblAnimation.LocationChanged
    End Sub

    Private Sub Form1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblAnimation.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            drag = True
            mousex = e.X
            mousey = e.Y
            ' Cleared on press so a plain click without movement does not save a position.
            PositionChanged = False

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' e.Location is in label coordinates, so the menu opens where the label was clicked.
            cmTimeLabel.ShowContextMenu(Me.lblAnimation, e.Location)
        End If
    End Sub

    Private Sub Form1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblAnimation.MouseMove

        If drag Then
            ' we can write left = for moving horizontally or top = for vertical
            lblAnimation.Left += e.X - mousex
            lblAnimation.Top += e.Y - mousey
            lblAnimation.BringToFront()
            PositionChanged = True
        End If

    End Sub

    Private Sub Form1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblAnimation.MouseUp
        drag = False
        ' The resize always runs, even when only clicked.
        If PositionChanged Then TimeSettingsSave()
        ResizeMe()
    End Sub

    Private Sub cmTimeLabel_Popup(sender As Object, e As EventArgs) Handles cmTimeLabel.Popup
        LoadTimeUnits()
        ' The panels are reattached to their menu commands on every popup.
        Me.tb_gr_timeFontSize.Control = pnlFontTime
        Me.tb_gr_TimeDecimalPlaces.Control = pnlTimeDecimals
        ' Syncs the slider to the label's current size before the menu shows.
        tblTime.Value = lblAnimation.Font.SizeInPoints
        lblFontTime.Text = tblTime.Value
    End Sub
    Public Sub LoadTimeUnits()
        Dim mcom As C1.Win.C1Command.C1Command
        Dim item As AFTListItem
        ' The menu is built once. Later calls exit here, and Timeunitclicked keeps the check marks
        ' right after that, so each command gets exactly one Click handler.
        If tb_gr_timeUnits.CommandLinks.Count <> 0 Then Exit Sub
        For Each item In FORMGraphData.cmb_ProfileAnimationTimeUnits.Items
            Dim link = New C1.Win.C1Command.C1CommandLink
            mcom = New C1.Win.C1Command.C1Command
            mcom.Text = item.Name
            link.Command = mcom
            tb_gr_timeUnits.CommandLinks.Add(link)
            If item.Name = AnimtaionTimeUnits Then mcom.Checked = True
            AddHandler mcom.Click, AddressOf Timeunitclicked
        Next

    End Sub
    Public Sub Timeunitclicked(ByVal o As Object, ByVal e As C1.Win.C1Command.ClickEventArgs)
        ' Clear every check first so exactly one unit is marked.
        For Each link As C1.Win.C1Command.C1CommandLink In tb_gr_timeUnits.CommandLinks
            link.Command.Checked = False
        Next
        e.CallerLink.Command.Checked = True
        AnimtaionTimeUnits = e.CallerLink.Command.Text
        UpdateTime()
        ' save the settings
        TimeSettingsSave()

    End Sub
    Public Sub UpdateTime()
        Dim ConvertedTime As Single
        Dim ConvertedStopTime As Single
        Dim ConvertedStartTime As Single
        Dim tmp_Decimal As String
        ConvertedTime = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, CurrentTime, AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)
        ConvertedStopTime = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, COMPDATA.TransientControl.StopTime, _
                                               AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)
        ConvertedStartTime = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, COMPDATA.TransientControl.StartTime, _
                                                AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)
        ' Val gives 0 for non-numeric text, so the label then shows no decimals. E.g. "3" makes
        ' the format "N3" and 12.3456 shows as 12.346.
        tmp_Decimal = CInt(Val(lblTimeDecimals.Text))

        lblAnimation.Text = "Time (" & AnimtaionTimeUnits & "): " & ConvertedTime.ToString("N" & tmp_Decimal)
    End Sub
    Private Sub tbTimeDecimals_Scroll(sender As Object, e As ScrollEventArgs) Handles tbTimeDecimals.Scroll
        lblTimeDecimals.Text = tbTimeDecimals.Value
        UpdateTime()
        ' save the settings
        TimeSettingsSave()

    End Sub
    Private Sub tblTime_Scroll(sender As Object, e As ScrollEventArgs) Handles tblTime.Scroll
        ' Only the family and the size are kept; the style resets to regular.
        lblAnimation.Font = New Font(lblAnimation.Font.FontFamily.Name, tblTime.Value)
        lblFontTime.Text = tblTime.Value
        ' save the settings
        TimeSettingsSave()
    End Sub

    Private Sub cmTimeLabel_Closed(sender As Object, e As EventArgs) Handles cmTimeLabel.Closed
        ' Reapply position and visibility after any change made through the menu.
        SetTimeLabel()
    End Sub

    Public Sub SetTimeLabel()
        Try


            ' Make sure the label is set properly 
            If Me.Parent Is Nothing Then
                Me.lblAnimation.Visible = False
                Exit Sub
            End If
            ' Stacked graphs inside the multi-graph panel never show the time label.
            If Me.Parent.Name = pnlMultiGraph.Name Then
                ' not showing the label
                lblAnimation.Visible = False
                TimeLabelShow = False
            Else

                Select Case AnimationType
                    Case paramValEnum.paramValAnimateOutfile, paramValEnum.paramValAnimateSolver
                        ' Moves the label into pnlTime; a control has one parent, so this also
                        ' takes it off any earlier one.
                        Me.pnlTime.Controls.Add(Me.lblAnimation)
                        ' Assign only when different, to avoid needless moves and layout.
                        If Me.lblAnimation.Top <> TimeLabelLocY Then Me.lblAnimation.Top = TimeLabelLocY
                        If Me.lblAnimation.Left <> TimeLabelLocX Then Me.lblAnimation.Left = TimeLabelLocX
                        ' make the background white
                        Me.lblAnimation.BackColor = Color.White
                        If lblAnimation.Visible Then
                            ' Make sure it's not off the screen
                            ' if it off the screen then move it to the fartheest location we can. 
                            If Me.lblAnimation.Left + lblAnimation.Width + 4 > Me.GRA_Data.Width Then lblAnimation.Left = Me.GRA_Data.Width - lblAnimation.Width - 4
                            If Me.lblAnimation.Left < 10 Then lblAnimation.Left = 10
                            If Me.lblAnimation.Top < 10 Then lblAnimation.Top = 10
                            If Me.lblAnimation.Top + lblAnimation.Height + 10 > Me.pnlTime.Height Then lblAnimation.Top = pnlTime.Height - lblAnimation.Height - 10
                        Else
                            ' Make sure the menu says for the time to be shown
                            Me.tb_gr_TimeShow.Visible = True
                            ' A hidden label follows the menu check and is placed at the bottom
                            ' right corner.
                            Me.lblAnimation.Visible = Me.tb_gr_TimeShow.Checked
                            Me.lblAnimation.Left = Me.GRA_Data.Width - lblAnimation.Width
                            Me.lblAnimation.Top = Me.Height - lblAnimation.Height

                        End If
                        Me.lblAnimation.BringToFront()

                    Case Else
                        ' Other animation types hide both the label and its menu entry.
                        Me.lblAnimation.Visible = False
                        Me.tb_gr_TimeShow.Visible = False

                End Select
            End If
            lblAnimation.Invalidate()
        Catch ex As Exception

        End Try

    End Sub


    Private Sub lblAnimation_MouseEnter(sender As Object, e As EventArgs) Handles lblAnimation.MouseEnter
        Me.lblAnimation.Cursor = Cursors.Hand
    End Sub

    Private Sub lblAnimation_MouseHover(sender As Object, e As EventArgs) Handles lblAnimation.MouseHover
        Me.lblAnimation.Cursor = Cursors.Hand
    End Sub

    Private Sub lblAnimation_MouseLeave(sender As Object, e As EventArgs) Handles lblAnimation.MouseLeave
        Me.lblAnimation.Cursor = Cursors.Default

    End Sub

    Private Sub tb_gr_TimeShow_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles tb_gr_TimeShow.Click
        ' Read before toggling. The new state is applied to every graph so all time labels show or
        ' hide together, and each saves its own settings.
        Dim showme As Boolean = Not Me.tb_gr_TimeShow.Checked
        ' Get the toolbar and list of all graphs
        For Each graph In FORMGraph.GetGraphs
            graph.tb_gr_TimeShow.Checked = showme
            graph.lblAnimation.Visible = showme
            graph.TimeSettingsSave()
        Next

        ResizeMe()
    End Sub

End Class
