' Manages this chart form's data series, overlays and layout. Numeric points go in through
' GraphSeriesAddPoint, which keeps arguments from going backwards and turns non-finite values into
' empty points. The Zoom event re-pins the "Junctions" points to the top of the visible Y range,
' and the custom-draw handler labels them from the tags copied across there. Resize and paint
' handlers place the error label, the toolbars and a coloured frame whose colour comes from the
' format-changed state of every graph in GetGraphs. Selecting a data node attaches a value
' annotation to its point. Option Compare Text makes the string tests below, such as the
' "Junctions" name check, case-insensitive.
Option Compare Text

Imports DevExpress.XtraCharts
Imports DevExpress.Utils
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds a numeric point. NaN, either infinity and Single.MinValue become argument-only points,
    ''' which draw as gaps. Other values are added with an argument no smaller than the last
    ''' point's.
    ''' </summary>
    Public Sub GraphSeriesAddPoint(s As Series, x As Single, y As Single)
        'Handle Infinity, NaN

        If y.Equals(Single.NaN) Then
            s.Points.Add(New SeriesPoint(x))
            Exit Sub
        End If
        If y.Equals(Single.NegativeInfinity) Or y.Equals(Single.PositiveInfinity) Then
            s.Points.Add(New SeriesPoint(x))
            Exit Sub
        End If
        If y.Equals(Single.MinValue) Then
            s.Points.Add(New SeriesPoint(x))
            Exit Sub
        End If


        ' Keeps the arguments non-decreasing: if the last point is at x = 5 and x = 3 arrives, the
        ' new point is added at 5.
        If s.Points.Count > 0 Then
            If CSng(s.Points(s.Points.Count - 1).NumericalArgument) > x Then
                x = s.Points(s.Points.Count - 1).NumericalArgument
            End If
        End If

        s.Points.Add(New SeriesPoint(x, New Double() {y}))
        ' Set to True by the first numeric point and never changed here. Gap points never set it.
        If s.Tag Is Nothing Then s.Tag = True
    End Sub
    ''' <summary>
    ''' Adds a point with a text argument, with none of the filtering or ordering done above.
    ''' </summary>
    Sub GraphSeriesAddPointString(s As Series, x As String, y As Single)
        s.Points.Add(New SeriesPoint(x, New Double() {y}))
    End Sub

    ''' <summary>
    ''' Returns its results only through the ByRef arguments. The minimums start at Double.MaxValue
    ''' and the maximums at Double.MinValue, so an empty series leaves every minimum above its
    ''' maximum.
    ''' </summary>
    Public Function GraphSeriesGetMinMax(s As Series, ByRef minX As Double, _
                                      ByRef maxX As Double, ByRef minY As Double, _
                                      ByRef MaxY As Double)
        minX = Double.MaxValue
        minY = Double.MaxValue
        maxX = Double.MinValue
        MaxY = Double.MinValue
        Dim x, y As Double

        For Each p As SeriesPoint In s.Points
            x = p.NumericalArgument
            y = p.Values(0)
            If minX > x Then minX = x
            If maxX < x Then maxX = x
            If minY > y Then minY = y
            If MaxY < y Then MaxY = y
        Next
    End Function


    ''' <summary>
    ''' Looks up this graph set's node by name in the graph list and acts only on second-level
    ''' nodes. It copies the properties and format into the node's CGraphSet. It then makes the
    ''' current format the new baseline, so CheckChanges sees nothing unsaved.
    ''' </summary>
    Private Sub saveGraph(ByRef Message As String)

        Dim sRec As String = ""
        Dim i As Integer = 0
        Dim tn As TreeNode = CommonControls.FindTreeNodeByText(FORMMDI.GraphList.lst_Current, Me.GraphGraphset.Name)
        If tn Is Nothing Then Exit Sub
        If tn.Level <> 1 Then Exit Sub
        CType(tn.Tag, CGraphSet).SetProperties(GraphGraphset.GetProperties())
        CType(tn.Tag, CGraphSet).Format.SetProperties(Me)
        GraphGraphset.OriginalFormat = GraphGraphset.Format.GetProperties()
        CheckChanges()

        ' The other graphs from GetGraphs, from index 1 on, get the same baseline reset so their
        ' changed-format state clears along with this one.
        Dim tempGraphs As List(Of GraphForm) = GetGraphs()
        If tempGraphs.Count > 1 Then
            For i = 1 To tempGraphs.Count - 1
                tempGraphs(i).GraphGraphset.OriginalFormat = tempGraphs(i).GraphGraphset.Format.GetProperties()
                tempGraphs(i).CheckChanges()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Junction points show their tag as the label text. ResetJunctionSeries copies that tag to
    ''' each rebuilt point.
    ''' </summary>
    Private Sub GRA_Data_CustomDrawSeriesPoint(ByVal sender As Object, ByVal e As CustomDrawSeriesPointEventArgs) Handles GRA_Data.CustomDrawSeriesPoint
        If CType(e, DevExpress.XtraCharts.CustomDrawSeriesEventArgs).Series.Name = "Junctions" Then
            e.LabelText = CStr(e.SeriesPoint.Tag)
        End If
    End Sub

    ''' <summary>
    ''' After a zoom the junction markers are moved to the new visible top, and then the stacked
    ''' graphs are brought into line.
    ''' </summary>
    Private Sub GRA_Data_Zoom(sender As Object, e As ChartZoomEventArgs) Handles GRA_Data.Zoom
        ResetJunctionSeries()
        ZoomStackedGraphs()
    End Sub

    ''' <summary>
    ''' Rebuilds every junction point at its old argument, with the value set to the current Y
    ''' visual maximum, so the markers run along the top edge of the visible area whatever the zoom.
    ''' </summary>
    Public Sub ResetJunctionSeries()
        If Jseries Is Nothing Then Exit Sub
        If Jseries.Points.Count <= 0 Then Exit Sub
        Dim v As Double

        Dim p() As Object
        ' Copies the points before clearing, because the loop below reads their arguments and tags
        ' after the collection has been emptied.
        p = Jseries.Points.ToArray
        Jseries.Points.Clear()
        v = (GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue) * 0.02

        Jseries.Label.ResolveOverlappingMinIndent = 10
        If GRA_Data.Height < 400 Then
            v = (GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue) * 0.05
        End If

        Jseries.Label.ResolveOverlappingMode = ResolveOverlappingMode.JustifyAllAroundPoint
        For Each sp As SeriesPoint In p
            ' If the Y visual maximum is Nothing, every point is skipped and the series is left
            ' empty.
            If GraphAxisY.VisualRange.MaxValue Is Nothing Then Continue For
            Jseries.Points.Add(New SeriesPoint(sp.Argument, GraphAxisY.VisualRange.MaxValue))
            Jseries.Points(Jseries.Points.Count - 1).Tag = sp.Tag
        Next

    End Sub

    ''' <summary>
    ''' Returns every graph to its whole range on X and Y and turns automatic ranging back on. Y2 is
    ''' reset only where a visual bound is set. Any exception ends the loop and is discarded, so the
    ''' graphs after it keep their zoom.
    ''' </summary>
    Public Sub Zoom100()
        Try
            For Each g As GraphForm In GetGraphs()

                g.GraphAxisX.VisualRange.MaxValue = g.GraphAxisX.WholeRange.MaxValue
                g.GraphAxisX.VisualRange.MinValue = g.GraphAxisX.WholeRange.MinValue
                g.GraphAxisY.VisualRange.MaxValue = g.GraphAxisY.WholeRange.MaxValue
                g.GraphAxisY.VisualRange.MinValue = g.GraphAxisY.WholeRange.MinValue

                g.GraphAxisX.Range.Auto = True
                g.GraphAxisY.Range.Auto = True

                If g.GraphAxisY2.VisualRange.MaxValue IsNot Nothing Then
                    g.GraphAxisY2.VisualRange.MaxValue = g.GraphAxisY2.WholeRange.MaxValue
                End If

                If g.GraphAxisY2.VisualRange.MinValue IsNot Nothing Then
                    g.GraphAxisY2.VisualRange.MinValue = g.GraphAxisY2.WholeRange.MinValue
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Captures the first graph's multi-graph panel from the screen, so anything drawn over it is
    ''' captured too. For a 500x300 client area the bitmap is 488x288, copied from client point
    ''' (3,3). The panel must be visible on screen.
    ''' </summary>
    Friend Function GraphGetImage(Format As System.Drawing.Imaging.ImageFormat) As Image
        Dim g1 As GraphForm = GetGraphs()(0)
        Dim g2 As System.Drawing.Graphics

        Dim r As Drawing.Rectangle = g1.pnlMultiGraph.ClientRectangle
        r.Inflate(-6, -6)

        Dim grImage As New Drawing.Bitmap(r.Width, r.Height, Imaging.PixelFormat.Format32bppRgb)
        g2 = Drawing.Graphics.FromImage(grImage)

        '*NOTE: take screenshot of pnlmultigraph
        '   this takes a screenshot without the borders
        Dim screenPoint As PointF = g1.pnlMultiGraph.PointToScreen(New Point(3, 3))
        g2.CopyFromScreen(screenPoint.X, screenPoint.Y, 0, 0, r.Size, Drawing.CopyPixelOperation.SourceCopy)

        g2.Dispose()
        Return grImage
    End Function

    ''' <summary>
    ''' Stacks the bitmaps top to bottom in ascending key order of the SortedList.
    ''' </summary>
    Public Function ImageStack(images As SortedList(Of Integer, Bitmap)) As Bitmap
        Dim height As Integer
        Dim brush As SolidBrush
        Dim g As Drawing.Graphics
        Dim width As Integer
        Dim stackedPic As Bitmap
        Dim runningHeight As Integer

        ' The canvas is as tall as all images added together, plus a one-pixel gap per image, and
        ' as wide as the widest one. Narrower images leave white on their right.
        For Each img In images.Values
            height = img.Height + height + 1
            If width < img.Width Then width = img.Width
        Next

        ' An empty list gives a 0x0 size here, which makes the Bitmap constructor throw.
        stackedPic = New Bitmap(width, height)
        g = Drawing.Graphics.FromImage(stackedPic)
        brush = New SolidBrush(Color.White)
        g.FillRectangle(brush, 0, 0, width, height)

        runningHeight = 0

        ' Each image is drawn at the left edge. With images of 300x100 and 200x50, the canvas is
        ' 300x152, and the images are drawn at y = 0 and y = 101.
        For Each img In images.Values
            g.DrawImage(img, 0, runningHeight)
            runningHeight = runningHeight + img.Height + 1

        Next

        brush.Dispose()
        g.Dispose()
        Return stackedPic

    End Function

    Private Sub GraphForm_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
    End Sub
    Private Sub GraphForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub
    ''' <summary>
    ''' Re-lays out the overlays every time the control is resized.
    ''' </summary>
    Sub ResizeMe()
        If Graph.FormGraphGuide IsNot Nothing Then
            If Graph.FormGraphGuide.Visible Then Graph.FormGraphGuide.Move()
        End If

        If docGraphTiler IsNot Nothing Then
            If docGraphTiler.Graphs.Count > 0 Then
                tsb_GraphGuide.Visible = False
            Else
                tsb_GraphGuide.Visible = True
            End If
        End If

        ' Whatever the branch above chose, the guide button ends hidden here.
        tsb_GraphGuide.Visible = False

        ' The header shows unless an error stands in for a missing graph (below).
        GraphHeader.Visibility = DefaultBoolean.True
        ' If the error text is empty, both the error label and its button are hidden.
        If lblError.Text = "" Then
            lblError.Visible = False
            btnError.Visible = False
        Else
            lblError.BringToFront()
            btnError.BringToFront()
            ' Setting the minimum and maximum to the same width fixes the label's width, and a
            ' height of 0 leaves its height free. Below 420 px the width is the control width less
            ' 20; otherwise it is 400.
            If Me.Width < 420 Then
                lblError.MaximumSize = New System.Drawing.Size(Me.Width - 20, 0)
                lblError.MinimumSize = New System.Drawing.Size(Me.Width - 20, 0)
            Else
                lblError.MaximumSize = New System.Drawing.Size(400, 0)
                lblError.MinimumSize = New System.Drawing.Size(400, 0)
            End If


            ' When a graph exists, the error sits at the top right over the chart. Only one of the
            ' label and its button shows at a time, and the two click handlers below swap them.
            If GraphExists Then
                If lblError.Visible Then
                    btnError.Visible = False
                Else
                    btnError.Visible = True
                End If
                lblError.TextAlign = ContentAlignment.TopLeft
                lblError.Top = GRA_Data.Top + 10
                lblError.Left = Me.Width - lblError.Width - 10
                btnError.Left = Me.Width - btnError.Width - 10
                btnError.Top = GRA_Data.Top + 10
            Else
                lblError.TextAlign = ContentAlignment.TopCenter
                btnError.Visible = False
                lblError.Visible = True
                lblError.Top = GRA_Data.Top + 10
                lblError.Left = (Me.Width / 2) - (lblError.Width / 2)
                GraphHeader.Visibility = DefaultBoolean.False
            End If
        End If


        ' The toolbar styling is reapplied on every resize, and the guide button is pinned to the
        ' right edge.
        tsb_Graph_Results.VisualStyle = FORMMenus.MDIStyle
        tsb_Graph_Results.Border.Width = 0
        tsb_Graph_Results.AutoSize = True
        tsb_Graph_Results.Dock = DockStyle.None
        tsb_GraphGuide.VisualStyle = FORMMenus.MDIStyle
        tsb_GraphGuide.Border.Width = 0
        tsb_GraphGuide.Location = New Point(Me.Width - tsb_GraphGuide.Width, 0)

        ' The panel caption shows which source drives the animation, but only for the two animate
        ' modes.
        If DocPanel IsNot Nothing Then
            If AnimationType = paramValEnum.paramValAnimateOutfile Or AnimationType = paramValEnum.paramValAnimateSolver Then
                If AnimationType = paramValEnum.paramValAnimateOutfile Then
                    DocPanel.Text = "Animation Using: Output File"
                Else
                    DocPanel.Text = "Animation Using: Solver"
                End If
            End If
        End If


        ' Keeps the format label 20 px in from the chart's right edge and 20 px below its top.
        lblFormat.Left = GRA_Data.Width - 20 - lblFormat.Width
        lblFormat.Top = GRA_Data.Top + 20
        lblFormat.BringToFront()

        SetTimeLabel()
    End Sub
    Private Sub btnError_Click(sender As Object, e As System.EventArgs) Handles btnError.Click
        btnError.Visible = False
        lblError.Visible = True
    End Sub
    ''' <summary>
    ''' Collapsing to the button is refused when no graph exists, because then the error label is
    ''' the only content.
    ''' </summary>
    Private Sub lblError_Click(sender As Object, e As System.EventArgs) Handles lblError.Click
        If GraphExists = False Then Exit Sub
        btnError.Visible = True
        lblError.Visible = False
    End Sub
    ''' <summary>
    ''' Acts only while playing. The mode passes through Stop before it ends at Pause, and any
    ''' exception is ignored.
    ''' </summary>
    Private Sub tsb_Graph_Results_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsb_Graph_Results.MouseDown
        Try
            If AnimationMode = AnimationModeEnum.AnimationModePlay Then
                AnimationMode = AnimationModeEnum.AnimationModeStop
                AnimationMode = AnimationModeEnum.AnimationModePause
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Print preview and a playing controller graph get a plain white background with no highlight
    ''' frame. Every other case draws the frame.
    ''' </summary>
    Private Sub pnlMultiGraph_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlMultiGraph.Paint
        If PrintPReview = True Then
            e.Graphics.FillRectangle(Brushes.White, e.ClipRectangle)
        ElseIf docGraphTiler Is Nothing OrElse docGraphTiler.ControllerGraph Is Nothing Then
            DrawBorder(e)
        Else
            If docGraphTiler.ControllerGraph.AnimationMode = AnimationModeEnum.AnimationModePlay Then
                e.Graphics.FillRectangle(Brushes.White, e.ClipRectangle)
            Else
                DrawBorder(e)
            End If
        End If
        ' The splitter is repainted after the panel so it is drawn over the new background.
        Splitter2.Invalidate()
    End Sub
    ''' <summary>
    ''' Only FORMGraph gets the coloured frame. Every other graph is filled white.
    ''' </summary>
    Sub DrawBorder(e As System.Windows.Forms.PaintEventArgs)
        If Me Is FORMGraph Then
            Dim flag As Boolean
            Dim gg As List(Of GraphForm) = GetGraphs()
            ' A graph with a non-empty name after index 0 resets the flag to False. So a changed
            ' format counts only if no named graph follows it: [changed primary, named graph]
            ' gives False.
            For i As Integer = 0 To gg.Count - 1
                If i = 0 Then ' Primary Graph
                    If gg(i).GraphGraphset.ChangedFormat Then flag = True
                Else
                    If gg(i).GraphGraphset.Name = "" Then
                        If gg(i).GraphGraphset.ChangedFormat Then flag = True
                    Else
                        flag = False
                    End If
                End If
            Next

            ' An unnamed graph set takes the "new" colour whatever the flag is.
            If GraphGraphset.Name = "" Then
                e.Graphics.Clear(GlobalMod.GraphHighlightcolorEditNew)
            ElseIf flag Then
                e.Graphics.Clear(GlobalMod.GraphHighlightcolorEdit)
            Else
                e.Graphics.Clear(GlobalMod.GraphHighlightcolor)
            End If

            'Fill Rectangle White
            e.Graphics.FillRectangle(Brushes.White, 4, 4,
                                        pnlMultiGraph.ClientSize.Width - 8,
                                        pnlMultiGraph.ClientSize.Height - 8)
        Else
            e.Graphics.FillRectangle(Brushes.White, e.ClipRectangle)
        End If

        Splitter2.Invalidate()
    End Sub

    ''' <summary>
    ''' Duplicates the selected text annotation and selects the copy. The original must be anchored
    ''' to a pane point, or the cast throws.
    ''' </summary>
    Private Sub tb_gr_AnnotationDuplicate_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs)
        If TypeOf currentGraphObject Is TextAnnotation Then
            Dim anText As TextAnnotation = currentGraphObject
            Dim anDup As TextAnnotation = anText.Clone()
            GRA_Data.AnnotationRepository.Add(anDup)

            Dim xPos, yPos As Double
            xPos = CType(anText.AnchorPoint, PaneAnchorPoint).AxisXCoordinate.AxisValue
            yPos = CType(anText.AnchorPoint, PaneAnchorPoint).AxisYCoordinate.AxisValue

            anDup.AnchorPoint = New PaneAnchorPoint
            ' Offsets the copy by 3% of each visible range, right and down. For a visible X range
            ' of 0 to 100 it moves 3 units.
            CType(anDup.AnchorPoint, PaneAnchorPoint).AxisXCoordinate.AxisValue = xPos + ((GraphAxisX.VisualRange.MaxValue - GraphAxisX.VisualRange.MinValue) * 0.03)
            CType(anDup.AnchorPoint, PaneAnchorPoint).AxisYCoordinate.AxisValue = yPos - ((GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue) * 0.03)
            GRA_Data.SelectedItems.Clear()
            GRA_Data.SelectedItems.Add(anDup)
        End If


    End Sub

    Private Sub lstData_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles lstData.AfterSelect
        Dim spVal As SeriesPoint

        If lstData.SelectedNode Is Nothing Then Exit Sub
        ' Only selections made by mouse or keyboard are handled. Selections set from code are
        ' ignored.
        If Not e.Action = TreeViewAction.ByMouse And Not e.Action = TreeViewAction.ByKeyboard Then Exit Sub
        If CurrentPointAnnotation Is Nothing Then
        Else
            'If the selected point is that displayed already, then don't re-draw it
            'Else clear the current gridline annotations
            If CurrentPointAnnotation.Tag Is e.Node.Tag Then Exit Sub
            ' Removes the previous annotation from the point that owns it, so only one value
            ' annotation shows at a time.
            CType(CurrentPointAnnotation.Tag, SeriesPoint).Annotations.Remove(CurrentPointAnnotation)
            CurrentPointAnnotation = Nothing
        End If

        spVal = TryCast(lstData.SelectedNode.Tag, SeriesPoint)

        If spVal Is Nothing Then Exit Sub

        Dim d, c, xval, yval As Double
        Dim yUnitLineSkip, xUnitLineSkip As Long
        Dim s1 As String

        xval = spVal.NumericalArgument
        yval = spVal.Values(0)
        ' The larger coordinate goes in xUnitLineSkip and the smaller in yUnitLineSkip, rounded to
        ' whole numbers when stored as Long. For x = 12.6 and y = 3.2 they become 13 and 3.
        If xval > yval Then
            xUnitLineSkip = xval
            yUnitLineSkip = yval
        Else
            xUnitLineSkip = yval
            yUnitLineSkip = xval
        End If


        'Determine the number of digits per value
        s1 = FormatAnnotText(GraphAxisX.Title.Text.Trim(), lstData.SelectedNode.Parent.Text.Trim(), "", "", _
                 FormattedNumber(xval, xUnitLineSkip, yUnitLineSkip, OutputData.Digits), _
                 FormattedNumber(yval, xUnitLineSkip, yUnitLineSkip, OutputData.Digits))

        ' The annotation is attached to the point, so it moves with the point when the view
        ' changes.
        CurrentPointAnnotation = spVal.Annotations.AddTextAnnotation("temp", s1)
        CurrentPointAnnotation.Font = New System.Drawing.Font("Consolas", 9, FontStyle.Regular)
        CurrentPointAnnotation.Padding.All = 8
        CurrentPointAnnotation.AutoSize = True
        CurrentPointAnnotation.TextAlignment = StringAlignment.Near

        'The tag makes it possible to determine which gridline annotation was selected from the listing
        CurrentPointAnnotation.Tag = spVal
        CurrentPointAnnotation.RuntimeMoving = True
        Dim RalativePos As RelativePosition = CurrentPointAnnotation.ShapePosition
        RalativePos.ConnectorLength = 200
        ' The visible widths are taken before any recentring, so the zoom level is kept.
        d = GraphAxisX.VisualRange.MaxValue - GraphAxisX.VisualRange.MinValue
        c = GraphAxisY.VisualRange.MaxValue - GraphAxisY.VisualRange.MinValue

        'The following needs to be done to prevent annotations from being placed off the graph
        If GraphAxisX.VisualRange.MaxValue = GraphAxisX.WholeRange.MaxValue And GraphAxisX.VisualRange.MinValue = GraphAxisX.WholeRange.MinValue Then
            'Don't want to do anything
        Else
            GraphAxisX.VisualRange.MinValue = spVal.NumericalArgument - d / 2
            GraphAxisX.VisualRange.MaxValue = spVal.NumericalArgument + d / 2
        End If

        If GraphAxisY.VisualRange.MaxValue = GraphAxisY.WholeRange.MaxValue And GraphAxisY.VisualRange.MinValue = GraphAxisY.WholeRange.MinValue Then
            'Don't want to do anything
        Else
            GraphAxisY.VisualRange.MinValue = spVal.Values(0) - c / 2
            GraphAxisY.VisualRange.MaxValue = spVal.Values(0) + c / 2
        End If

        'the following two if statements deal with making sure the value annotations show above or below the gridlines and not run off the axis
        If spVal.NumericalArgument < GraphAxisX.VisualRange.MaxValue - d / 2 Then
            If spVal.Values(0) < GraphAxisY.VisualRange.MaxValue - c / 2 Then
                RalativePos.Angle = 35
            Else
                RalativePos.Angle = 215 + 110
            End If
        Else
            If spVal.Values(0) < GraphAxisY.VisualRange.MaxValue - c / 2 Then
                RalativePos.Angle = 110 + 35
            Else
                RalativePos.Angle = 215
            End If
        End If

    End Sub
End Class
