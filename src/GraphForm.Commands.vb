' CommandClick handles every C1Command click on the graph's toolbars and menus, picks the action
' by matching the clicked command's Name, and applies it to this GraphForm or to the graphs
' returned by GetGraphs. Most commands then fall through to a shared refresh: ResetJunctionSeries,
' CheckChanges and FormatStackedGraphs. Data selection skips the refresh through ChangeAll, and
' the graph-guide command skips it by leaving early. GetNodeMaxorMin scans the point nodes of the
' data tree and serves the find-maximum and find-minimum commands. Option Compare Text makes all
' the string matching below case-insensitive, including the Select Case on names.
Option Compare Text
Option Explicit On

Imports C1.Win.C1Chart.Classic
Imports DevExpress.XtraCharts
Imports System.Runtime.InteropServices
Imports DevExpress.XtraCharts.Wizard

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

#Region " Graph Commands "

    ''' <summary>
    ''' The clicked command is read from e.CallerLink.Command, so one handler serves every toolbar
    ''' and menu that links to these commands. Both sender and e are passed on unchanged to the
    ''' label handler.
    ''' </summary>
    Private Sub CommandClick(sender As Object, e As C1.Win.C1Command.ClickEventArgs)
        Dim cMenuTaskLink As C1.Win.C1Command.C1CommandLink
        Dim cMenuSender As C1.Win.C1Command.C1Command

        cMenuTaskLink = e.CallerLink
        cMenuSender = cMenuTaskLink.Command
        ' Any command other than the graph guide first hides the guide form, but only if it has
        ' been created.
        If cMenuSender.Name <> tb_gr_GraphGuide.Name Then
            If Not FormGraphGuide Is Nothing Then FormGraphGuide.HideAndAnimate()
        End If
        Dim frm As GraphForm
        Dim ChangeAll As Boolean = False

        ' Each Case compares against a control's Name, so renaming a command in the designer
        ' changes which branch it reaches here.
        Select Case cMenuSender.Name
            Case tb_gr_ShowPointMarkers.Name
                tb_gr_ShowPointMarkers.Checked = Not tb_gr_ShowPointMarkers.Checked
                ShowPoints(tb_gr_ShowPointMarkers.Checked, False)

            Case tb_GR_SelectGraphData.Name
                'if this is recursive - the closevent, if selectgraph data hasn't been run yet, alows this
                'to be run and changed after running it after the close event. To prevent this particular 
                'sequence of events, we are going to determine the right sequence here.
                ChangeAll = True
                ' Only the first graph from GetGraphs runs data selection, and that list must not
                ' be empty or indexing throws.
                frm = GetGraphs()(0)
                frm.SelectGraphData()

            Case tb_GR_Copy.Name
                GlobalMod.FORMMDI.MNU_EditCopy()

            Case tb_GR_CopyData.Name
                Dim sCopy As String = ""
                Dim graphs As List(Of GraphForm) = GetGraphs()
                ' With one graph, this form's own chart is copied. With several, each block starts
                ' with that form's Tag, where Chr(20) separators become tabs: "A" & Chr(20) & "B"
                ' becomes "A<tab>B". The Tag line is followed by two line breaks, the data, and
                ' four more line breaks.
                If graphs.Count = 1 Then
                    sCopy = CopyGraphDataToStr(GRA_Data, Nothing, vbTab)
                Else
                    For Each frm In graphs
                        sCopy &= frm.Tag.replace(Chr(20), ControlChars.Tab) & vbCrLf & vbCrLf & CopyGraphDataToStr(frm.GRA_Data, Nothing, vbTab) & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                    Next
                End If
                My.Computer.Clipboard.SetText(sCopy)

            Case tb_gr_ShowData.Name
                ' The button's Pressed state, the data panel, the splitter and the list all follow
                ' the new Checked value. The splitter is then brought to the front so it stays
                ' above the panel.
                tb_gr_ShowData.Checked = Not tb_gr_ShowData.Checked
                tb_gr_ShowData.Pressed = tb_gr_ShowData.Checked
                panelData.Visible = tb_gr_ShowData.Checked
                Splitter2.Visible = tb_gr_ShowData.Checked
                lstData.Visible = tb_gr_ShowData.Checked
                ShowDataPointData(True)
                Splitter2.BringToFront()
                Splitter2.BackColor = System.Drawing.SystemColors.Control


            Case tb_Gr_Label.Name
                tb_Gr_Label_Click(sender, e)

            Case tb_Gr_ShowJctOverlay.Name
                tb_Gr_ShowJctOverlay.Checked = Not tb_Gr_ShowJctOverlay.Checked
                ShowJunctionLabels(tb_Gr_ShowJctOverlay.Checked)

            Case tb_GR_Legend.Name
                ' The new state is taken from this form's button. From a toolbar it is pushed to
                ' every graph, so graphs that differed before all end up the same; from a menu
                ' only this form toggles.
                Dim bCheck As Boolean = Not tb_GR_Legend.Checked
                'apply the command to every window in tabber, Showlabel and showlegend
                If TypeOf e.CallerLink.Owner Is C1.Win.C1Command.C1ToolBar Then
                    For Each frm In GetGraphs()
                        frm.tb_GR_Legend.Checked = bCheck
                        frm.GRA_Data.Legend.Visibility = IIf(bCheck, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
                    Next
                Else
                    tb_GR_Legend.Checked = Not tb_GR_Legend.Checked
                    GRA_Data.Legend.Visibility = IIf(tb_GR_Legend.Checked, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
                End If

            Case tb_gr_SaveAs.Name
                '***************Save the localized version
                Dim fx = GetGraphs()(0)
                ' menuNew supplies the new name, and a blank or whitespace-only name cancels the
                ' save.
                Dim sNewName As String = GlobalMod.FORMMDI.GraphList.menuNew()
                If sNewName.Trim() <> "" Then
                    Dim sError = ""
                    fx.GraphGraphset.Name = sNewName
                    ' saveGraph runs once before and once after OriginalFormat is captured and the
                    ' tab styles are refreshed. One error string is passed to both calls and is
                    ' checked only at the end.
                    fx.saveGraph(sError)
                    fx.GraphGraphset.OriginalFormat = fx.GraphGraphset.Format.GetProperties
                    GlobalMod.FormGraphTabber.SetTabStyles()
                    '****************then save the localized version
                    fx.saveGraph(sError)    'save the localized copy we just created

                    If sError <> "" Then MsgBox(sError, , GlobalMod.AFTAppName)
                End If

            Case tb_gr_Save.Name
                '***************Save the localized version
                Dim fx = GetGraphs()(0)
                Dim sError = ""
                fx.saveGraph(sError)  'save original
                fx.saveGraph(sError)    'save the localized copy we just created
                If sError <> "" Then MsgBox(sError, , GlobalMod.AFTAppName)

            Case tb_gr_SaveOverwrite.Name
                Dim fx = GetGraphs()(0)
                'save the localized version
                Dim t As System.Windows.Forms.TreeNode = GlobalMod.FORMMDI.GraphList.lst_Current.SelectedNode
                ' Exit Select leaves only this Case, so with no tree selection the shared refresh
                ' after End Select still runs.
                If t Is Nothing Then Exit Select
                ' Only level-1 nodes, which are graphs under a group node, are overwritten. The
                ' node's position becomes Index and its parent's caption becomes Group.
                If t.Level = 1 Then
                    ' The graph set properties come from the first graph, fx, while the format is
                    ' read from this form.
                    CType(t.Tag, CGraphSet).SetProperties(fx.GraphGraphset.GetProperties())
                    CType(t.Tag, CGraphSet).Format.SetProperties(Me)
                    CType(t.Tag, CGraphSet).Index = t.Index
                    CType(t.Tag, CGraphSet).Group = t.Parent.Text
                    fx.GraphGraphset.Name = t.Text
                    fx.GraphPropertiesChanged(GraphGraphset)
                    GlobalMod.FORMMDI.GraphList.GraphStateLoadList(t.Text)
                    Dim sError As String = ""
                    fx.saveGraph(sError)    'save the localized copy we just created
                    If sError <> "" Then MsgBox(sError, , GlobalMod.AFTAppName)
                    'change original format used in reset
                    fx.GraphGraphset.OriginalFormat = fx.GraphGraphset.Format.GetProperties
                    GlobalMod.FormGraphTabber.SetTabStyles()
                End If

            Case tb_gr_LegendShowCheckMarks.Name
                tb_gr_LegendShowCheckMarks.Checked = Not tb_gr_LegendShowCheckMarks.Checked
                GRA_Data.Legend.UseCheckBoxes = tb_gr_LegendShowCheckMarks.Checked

            Case tb_gr_CrossHair.Name
                tb_gr_CrossHair.Checked = Not tb_gr_CrossHair.Checked
                GRA_Data.CrosshairEnabled = IIf(tb_gr_CrossHair.Checked, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)

            Case tb_gr_ShowRangeFinder.Name
                tb_gr_ShowRangeFinder.Checked = Not tb_gr_ShowRangeFinder.Checked
                ' The range control's visibility simply mirrors the toggled button.
                RangeControl1.Visible = IIf(tb_gr_ShowRangeFinder.Checked, True, False)

            Case tb_gr_Zoom100.Name
                Zoom100()

            Case cmFormat.Name
                MenuFormatEasy()

            Case tb_gr_FontGet.Name
                ' The dialog starts from the header font. On OK, only the family and style are
                ' applied to the five areas, and each keeps its own size: a 14pt header and a 10pt
                ' axis title given Arial Bold become Arial Bold 14 and Arial Bold 10.
                Dim fontDlg As New System.Windows.Forms.FontDialog
                fontDlg.Font = GraphHeader.Font
                If fontDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    GraphSetFonts(GraphAreaEnum.Header, New System.Drawing.Font(fontDlg.Font.FontFamily.Name, GraphHeader.Font.Size, fontDlg.Font.Style))
                    GraphSetFonts(GraphAreaEnum.XAxis, New System.Drawing.Font(fontDlg.Font.FontFamily.Name, GraphAxisX.Title.Font.Size, fontDlg.Font.Style))
                    GraphSetFonts(GraphAreaEnum.YAxis, New System.Drawing.Font(fontDlg.Font.FontFamily.Name, GraphAxisY.Title.Font.Size, fontDlg.Font.Style))
                    GraphSetFonts(GraphAreaEnum.YAxis2, New System.Drawing.Font(fontDlg.Font.FontFamily.Name, GraphAxisY2.Title.Font.Size, fontDlg.Font.Style))
                    GraphSetFonts(GraphAreaEnum.Legend, New System.Drawing.Font(fontDlg.Font.FontFamily.Name, GRA_Data.Legend.Font.Size, fontDlg.Font.Style))
                End If

            ' These commands take no action here, but matching them still lets the shared refresh
            ' run.
            Case cmGraph.Name
            Case cmGraphObject.Name
            Case tb_gr_LegendAlign.Name
            Case tb_gr_Font.Name
            Case tb_gr_Text.Name
            Case tb_gr_Scale.Name
            Case cmAnnot.Name

            Case tb_gr_DeleteAnnot.Name
                ' Deletion only happens when the current graph object is an Annotation and the
                ' user confirms. The reference is cleared so later commands don't act on the
                ' removed annotation.
                If TypeOf currentGraphObject Is Annotation Then
                    Dim ann As Annotation = DirectCast(currentGraphObject, Annotation)
                    If MsgBox("Are you sure you want to delete this annotation?", vbOKCancel, GlobalMod.AFTAppName) = vbOK Then
                        GRA_Data.Annotations.Remove(ann)
                        currentGraphObject = Nothing
                    End If
                End If

            Case tb_ResetDefault.Name
                ' The branch is chosen by the caption of the object context menu, which other
                ' commands set, for example to "Series" below. Any caption not listed does
                ' nothing.
                Select Case cmGraphObject.Text
                    Case "Legend" : GraphReset(GraphAreaEnum.Legend)
                    Case "AxisX" : GraphReset(GraphAreaEnum.XAxis)
                    Case "AxisY" : GraphReset(GraphAreaEnum.YAxis)
                    Case "AxisY2" : GraphReset(GraphAreaEnum.YAxis2)
                    Case "Header" : GraphReset(GraphAreaEnum.Header)
                    Case "Series" : GraphReset(GraphAreaEnum.Series)
                    Case "Graph" : GraphReset(GraphAreaEnum.Graph)
                End Select

            Case tb_ResetLast.Name
                ' The graph returns to the format captured in OriginalFormat, which the save
                ' commands above refresh. It is reapplied to this form with the second argument
                ' True.
                GraphGraphset.Format.SetProperties(GraphGraphset.OriginalFormat)
                GraphGraphset.Format.ApplyProperties(Me, True)

            Case tb_gr_Series.Name
                cmGraphObject.Text = "Series"
                Dim frm1 = New GraphFmtSeries()
                frm1.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                frm1.SetSeries(GRA_Data)
                frm1.ShowDialog()

            Case tb_Gr_FmtTitle.Name
                SetupFormatMenu(GraphAreaEnum.Header, False)
                ' The menu opens at a third of the chart's width and height. The Double results
                ' are rounded to Integer, so a width of 500 gives 166.67 and x becomes 167.
                cmGraphObject.ShowContextMenu(GRA_Data, New System.Drawing.Point(GRA_Data.Width / 3, GRA_Data.Height / 3))

            Case tb_Gr_FmtAxisX.Name
                SetupFormatMenu(GraphAreaEnum.XAxis, False)
                cmGraphObject.ShowContextMenu(GRA_Data, New System.Drawing.Point(GRA_Data.Width / 3, GRA_Data.Height / 3))

            Case tb_gr_FmtAxisY.Name
                SetupFormatMenu(GraphAreaEnum.YAxis, False)
                cmGraphObject.ShowContextMenu(GRA_Data, New System.Drawing.Point(GRA_Data.Width / 3, GRA_Data.Height / 3))

            Case tb_gr_FmtPlotLines.Name
                ' The plot-lines format is prepared with True as the second argument, and no
                ' context menu is shown from here.
                SetupFormatMenu(GraphAreaEnum.Series, True)

            Case tb_gr_FmtLegend.Name
                SetupFormatMenu(GraphAreaEnum.Legend, False)
                cmGraphObject.ShowContextMenu(GRA_Data, New System.Drawing.Point(GRA_Data.Width / 3, GRA_Data.Height / 3))

            Case tb_gr_FormatDetail.Name
                ' Pages of the wizard's first group are removed from the highest index down, 3
                ' then 2 then 0, so each earlier index still refers to the intended page after the
                ' removal before it.
                Dim cw As ChartWizard = New ChartWizard(GRA_Data)
                Dim grp As WizardGroup = cw.Groups(0)
                grp.UnregisterPage(grp.Pages(3))
                grp.UnregisterPage(grp.Pages(2))
                grp.UnregisterPage(grp.Pages(0))
                cw.ShowDialog()

            Case tb_gr_showhide.Name
            Case tb_gr_FormatQuick.Name
                MenuFormatEasy()
            Case tb_gr_AddNewTab.Name
                GlobalMod.FormGraphTabber.AddNewGraph(Nothing, Nothing, True)

            Case cmData.Name
            Case tb_gr_CopyPoint.Name	'*****************Getting selected DataPoint
                Try
                    If lstData.SelectedNode Is Nothing Then
                    ElseIf lstData.SelectedNode.Level = 1 Then
                        ' A level-1 node's text is split into its first and last space-separated
                        ' words and joined with a tab: "12.5  y  3.4" copies "12.5<tab>3.4". If
                        ' the text has no space, IndexOf returns -1 and Substring throws; the
                        ' empty Catch swallows this and nothing is copied.
                        Dim s1 = lstData.SelectedNode.Text.Trim.Substring(0, lstData.SelectedNode.Text.Trim.IndexOf(" ")).Trim
                        Dim s2 = lstData.SelectedNode.Text.Trim.Substring(lstData.SelectedNode.Text.Trim.LastIndexOf(" ")).Trim
                        Clipboard.SetText(s1 + vbTab + s2)
                    End If
                Catch ex As Exception
                End Try

            Case tb_gr_FindMaximum.Name
                Try
                    If lstData.SelectedNode Is Nothing Then
                    ElseIf lstData.SelectedNode.Level = 1 Then
                        ' A point node (level 1) searches its parent series node; any other
                        ' selection is searched as the series node itself. The after-select
                        ' handler is then called directly with a ByMouse action.
                        lstData.SelectedNode = GetNodeMaxorMin(lstData.SelectedNode.Parent, True)
                    Else
                        lstData.SelectedNode = GetNodeMaxorMin(lstData.SelectedNode, True)
                    End If
                    lstData_AfterSelect(lstData, New TreeViewEventArgs(lstData.SelectedNode, TreeViewAction.ByMouse))
                Catch ex As Exception
                End Try

            Case tb_gr_FindMinimum.Name
                Try
                    If lstData.SelectedNode Is Nothing Then
                    Else
                        ' Unlike the maximum case, the after-select handler is only called when a
                        ' node was selected.
                        If lstData.SelectedNode.Level = 1 Then
                            lstData.SelectedNode = GetNodeMaxorMin(lstData.SelectedNode.Parent, False)
                        Else
                            lstData.SelectedNode = GetNodeMaxorMin(lstData.SelectedNode, False)
                        End If
                        lstData_AfterSelect(lstData, New TreeViewEventArgs(lstData.SelectedNode, TreeViewAction.ByMouse))
                    End If
                Catch ex As Exception
                End Try

            Case tb_gr_CreateAnnotationforPoint.Name
                CreateAnnotationfromPoint()

            Case tb_gr_CopySeries.Name	'*****************Getting selected DataPoint
                Try
                    If lstData.SelectedNode Is Nothing Then
                    Else
                        Dim s As DevExpress.XtraCharts.Series
                        Cursor = Cursors.WaitCursor
                        If lstData.SelectedNode.Level = 1 Then
                            ' A series node's Tag holds its Series, and point nodes reach it
                            ' through their parent. The wait cursor is restored in Finally even
                            ' when copying fails.
                            s = lstData.SelectedNode.Parent.Tag
                        Else
                            s = lstData.SelectedNode.Tag
                        End If
                        Dim sCopy = CopyGraphDataToStr(GRA_Data, s, vbTab)
                        Clipboard.SetText(sCopy)
                    End If
                Catch ex As Exception
                Finally
                    Cursor = Cursors.Default
                End Try

            Case tbtest.Name

            Case tb_gr_FmtAxisY2.Name
                SetupFormatMenu(GraphAreaEnum.YAxis2, False)
                cmGraphObject.ShowContextMenu(GRA_Data, New System.Drawing.Point(GRA_Data.Width / 3, GRA_Data.Height / 3))

            Case tb_gr_GraphGuide.Name
                ' Exit Sub leaves before the shared refresh, and this command also never hides the
                ' guide form.
                Exit Sub
            Case tb_gr_LegendDirection.Name
                ' Only the LeftToRight and TopToBottom directions alternate; any other current
                ' direction becomes LeftToRight.
                If GRA_Data.Legend.Direction = LegendDirection.LeftToRight Then
                    GRA_Data.Legend.Direction = LegendDirection.TopToBottom
                Else
                    GRA_Data.Legend.Direction = LegendDirection.LeftToRight
                End If

            Case tb_gr_ExportExcel.Name
                Export(GRA_Data, "D:\graph.xls")

        End Select

        ' ChangeAll is set only by the data-selection command, so every other command reaching End
        ' Select runs the junction reset, change check and stacked-graph formatting in this order.
        If ChangeAll Then
            'if this is recursive - the closevent, if selectgraph data hasn't been run yet, alows this
            'to be run and changed after running it after the close event. To prevent this particular 
            'sequence of events, we are going to determine the right sequence here.
        Else
            ResetJunctionSeries()
            CheckChanges()
            FormatStackedGraphs()
        End If
    End Sub

    ''' <summary>
    ''' A single pass over node's child nodes tracks both extremes, comparing the first value of the
    ''' SeriesPoint held in each child's Tag. Strict comparisons keep the first of equal values: for
    ''' 3, 7, 7, 1 the maximum is the second child and the minimum is the fourth. With no children,
    ''' Nothing is returned. A Tag that is not a SeriesPoint throws to the caller.
    ''' </summary>
    Friend Function GetNodeMaxorMin(ByVal node As System.Windows.Forms.TreeNode, ByVal DoMax As Boolean) As System.Windows.Forms.TreeNode
        ' The seeds start at the opposite ends of the Double range, so the first child always
        ' replaces both.
        Dim fMaxValue As Double = System.Double.MinValue
        Dim nodeMaxValue As System.Windows.Forms.TreeNode
        Dim fMinValue As Double = System.Double.MaxValue
        Dim nodeMinValue As System.Windows.Forms.TreeNode
        Dim n As System.Windows.Forms.TreeNode
        Dim sp As DevExpress.XtraCharts.SeriesPoint
        For Each n In node.Nodes
            sp = n.Tag
            If sp.Values(0) > fMaxValue Then
                nodeMaxValue = n
                fMaxValue = sp.Values(0)
            End If
            If sp.Values(0) < fMinValue Then
                nodeMinValue = n
                fMinValue = sp.Values(0)
            End If
        Next
        If DoMax Then
            Return nodeMaxValue
        Else
            Return nodeMinValue
        End If
    End Function

#End Region

End Class
