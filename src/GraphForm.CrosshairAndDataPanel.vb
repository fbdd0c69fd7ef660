' Turns the chart's crosshair labels into aligned two-line readouts and keeps the crosshair, the
' data tree and the point annotation in step across a main graph and the graphs nested in its
' multi-graph panel. When the crosshair moves, the handler selects the tree node for the hovered
' point, removes the current annotation, rewrites each label through FormatAnnotText and then
' repaints the other graphs that GetGraphs returns. GetParentGraph and GetGraphs find the group by
' comparing the parent's name with pnlMultiGraph's name, which Option Compare Text makes
' case-insensitive. CurrentPointAnnotation is shared state whose Tag holds the SeriesPoint that
' owns it, so each removal goes through that point.
Option Compare Text

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds "title value units" for X on the first line and for Y on the second. The units
    ''' arguments passed in are overwritten by the units taken from the titles.
    ''' </summary>
    Public Function FormatAnnotText( _
    ByVal Xtitle As String, _
    ByVal Ytitle As String, _
    ByVal XUnits As String, _
    ByVal Yunits As String, _
    ByVal XVal As String, _
    ByVal YVal As String _
    ) As String

        XUnits = GraphTitleGetUnits(Xtitle)
        Xtitle = GraphTitleStripUnits(GraphAreaEnum.XAxis)

        Yunits = GraphTitleGetUnits(Ytitle)
        Ytitle = GraphTitleStripUnits(GraphAreaEnum.YAxis)

        ' Values are right-aligned and titles left-aligned to a shared width plus one, e.g. "1.5"
        ' and "20.25" both become 6 characters wide, "   1.5" and " 20.25".
        Dim l As Integer = XVal.Length
        If l < YVal.Length Then l = YVal.Length
        XVal = XVal.PadLeft(l + 1, " "c)
        YVal = YVal.PadLeft(l + 1, " "c)
        l = CInt(Xtitle.Length())
        If l < CInt(Ytitle.Length()) Then l = CInt(Ytitle.Length())
        Xtitle = Xtitle.PadRight(l + 1, " "c)
        Ytitle = Ytitle.PadRight(l + 1, " "c)

        Return (Xtitle + XVal + " " + XUnits + vbCrLf + Ytitle + YVal + " " + Yunits)

    End Function

    Private Sub GRA_Data_CustomDrawCrosshair(sender As System.Object, e As DevExpress.XtraCharts.CustomDrawCrosshairEventArgs) Handles GRA_Data.CustomDrawCrosshair
        Dim el As DevExpress.XtraCharts.CrosshairElement
        Dim elg As DevExpress.XtraCharts.CrosshairElementGroup
        Dim FromVal As Double
        Dim ToVal As Double

        Try

            If e.CrosshairElementGroups.Count = 0 Then
            Else
                If lstData.Nodes.Count <> 0 Then
                    ' Top-level node index equals the series index and child index equals the
                    ' point index, so the tree must mirror the chart's series and points.
                    lstData.SelectedNode = lstData.Nodes(GRA_Data.Series.IndexOf(e.CrosshairElementGroups(0).CrosshairElements(0).Series)).Nodes(e.CrosshairElementGroups(0).CrosshairElements(0).Series.Points.IndexOf(e.CrosshairElementGroups(0).CrosshairElements(0).SeriesPoint))
                End If
            End If

            If CurrentPointAnnotation Is Nothing Then
            Else
                ' An annotation is removed through the SeriesPoint stored in its Tag, so the Tag
                ' must always hold its owning point.
                CType(CurrentPointAnnotation.Tag, DevExpress.XtraCharts.SeriesPoint).Annotations.Remove(CurrentPointAnnotation)
                CurrentPointAnnotation = Nothing
            End If

            For Each elg In e.CrosshairElementGroups
                el = elg.CrosshairElements(0)
                el.LabelElement.MarkerVisible = False
                ' Label text is read as X title, X value, Y title and Y value separated by "|";
                ' with fewer than four parts the index fails and the Catch ends the handler.
                Dim c0() As String = el.LabelElement.Text.Split("|".ToCharArray())
                FromVal = 0
                ToVal = 0
                ' Non-numeric parts keep 0 for the range and their original text in the label.
                If IsNumeric(c0(1)) Then FromVal = CDouble(c0(1), False, False)
                If IsNumeric(c0(3)) Then ToVal = CDouble(c0(3), False, False)
                Dim HighVal As Long
                Dim LowVal As Long
                ' The larger of the two values becomes HighVal, e.g. From 12.7 and To 3.2 give
                ' HighVal 13 and LowVal 3 after rounding by CLng.
                If FromVal > ToVal Then
                    HighVal = CLng(FromVal)
                    LowVal = CLng(ToVal)
                Else
                    HighVal = CLng(ToVal)
                    LowVal = CLng(FromVal)
                End If
                If IsNumeric(c0(1)) Then c0(1) = FormattedNumber(FromVal, HighVal, LowVal, OutputData.Digits)
                If IsNumeric(c0(3)) Then c0(3) = FormattedNumber(ToVal, HighVal, LowVal, OutputData.Digits)
                el.LabelElement.Text = FormatAnnotText(c0(0).Trim, c0(2).Trim, "", "", c0(1), c0(3))
                ' A fixed-width font is needed for the padding from FormatAnnotText to line up.
                el.LabelElement.Font = New Font("Consolas", 9, FontStyle.Regular)

            Next

            If lstData.Visible Then lstData.Focus()
            Dim graphs As Generic.List(Of GraphForm)
            graphs = Me.GetGraphs
            For Each g As GraphForm In graphs
                If g Is Me Then Continue For
                ' Other graphs in the group are repainted so their crosshair display follows this
                ' one.
                g.GRA_Data.Invalidate()
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub panelData_Resize(ByVal sender As System.Object, e As System.EventArgs) Handles panelData.Resize
        Dim g0 As GraphForm
        For Each g0 In GetGraphs()
            If g0 Is Me Then Continue For
            ' Every other graph's data panel takes this panel's width.
            g0.panelData.Width = Me.panelData.Width ' synchronize data panels
        Next
    End Sub

    Friend Function GetParentGraph() As GraphForm
        Dim g As GraphForm
        ' Inside a multi-graph panel, Parent.Controls(0).Parent is the panel itself, so the owning
        ' GraphForm sits two levels above it.
        If Parent.Name = Me.pnlMultiGraph.Name Then
            g = CType(Parent.Controls(0).Parent.Parent.Parent, GraphForm)
        Else
            g = Me
        End If
        Return g
    End Function

    Friend Function GetGraphs() As Generic.List(Of GraphForm)

        Dim clist As New Generic.List(Of GraphForm)
        Dim c1 As Control
        Dim c2 As Control

        ' A graph with no parent has no group and gets an empty list.
        If Parent Is Nothing Then
            Return clist
        ElseIf Parent.Name = Me.pnlMultiGraph.Name Then
            ' The list always starts with the top graph, then holds every GraphForm in its
            ' multi-graph panel, this one included.
            clist.Add(GetParentGraph())
            For Each c1 In Parent.Controls
                If TypeOf c1 Is GraphForm Then
                    clist.Add(CType(c1, GraphForm))
                End If
            Next
            Return clist
        End If
        clist.Add(Me)
        For Each c2 In pnlMultiGraph.Controls
            If TypeOf c2 Is GraphForm Then
                clist.Add(CType(c2, GraphForm))
            End If
        Next
        Return clist

    End Function

    Private Sub panelData_VisibleChanged(ByVal sender As System.Object, e As System.EventArgs) Handles panelData.VisibleChanged
        Try
            If panelData.Visible Then
            Else
                ' Hiding the data panel removes the annotation so none stays on the chart without
                ' its list.
                If CurrentPointAnnotation Is Nothing Then
                Else
                    CType(CurrentPointAnnotation.Tag, DevExpress.XtraCharts.SeriesPoint).Annotations.Remove(CurrentPointAnnotation)
                    CurrentPointAnnotation = Nothing
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub lstData_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstData.MouseDown
    End Sub

    Private Sub lstData_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles lstData.NodeMouseClick
        ' Right clicks are ignored here.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
        ElseIf CurrentPointAnnotation Is Nothing Then
            ' With no annotation shown, a click is handled like a mouse selection.
            Dim tve As New TreeViewEventArgs(e.Node, System.Windows.Forms.TreeViewAction.ByMouse)
            lstData_AfterSelect(lstData, tve)
        Else
            ' Clicking the node whose point holds the annotation removes it; node and annotation
            ' share the same SeriesPoint in their Tags.
            If CurrentPointAnnotation.Tag Is e.Node.Tag Then
                CType(CurrentPointAnnotation.Tag, DevExpress.XtraCharts.SeriesPoint).Annotations.Remove(CurrentPointAnnotation)
                CurrentPointAnnotation = Nothing
            End If
        End If

    End Sub

    Private Sub Splitter2_Paint(ByVal sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Splitter2.Paint

    End Sub

    Private Sub tsb_Graph_Results_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsb_Graph_Results.MouseHover
        Dim cl As C1.Win.C1Command.C1CommandLink
        ' Turns tooltips on and repaints the bar while the pointer hovers over it.
        tsb_Graph_Results.ShowToolTips = True
        tsb_Graph_Results.Invalidate()
        For Each cl In tsb_Graph_Results.CommandLinks
        Next

    End Sub

End Class
