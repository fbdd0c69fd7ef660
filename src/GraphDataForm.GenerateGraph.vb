' Handles the graph-data dialog's events and rebuilds the graphs shown in FORMGraph. Most control
' events call ValidateMe, and the two Load…ComboBox methods fill a units combo for one transient
' output parameter. Generate captures the current graphs' formatting, keyed by format index, then
' calls ShowGraph to rebuild them. It then reapplies the saved titles and scaling wherever a
' graph's units and parameters did not change. ConvertPipeList rewrites DataGraphSet.List1 from a
' delimited pipe-location form into compact coded strings. Option Compare Text makes every string
' = and <> in this file case-insensitive, including the title and unit comparisons in Generate.
Option Compare Text
Imports System.Globalization.CultureInfo
Imports AFT

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region "Button Click"

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs)
        ' DialogResult is set before Close, so a caller waiting on ShowDialog gets Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        'DRAW TEXT VERTICALLY
        Dim sf As New StringFormat
        ' DirectionVertical makes DrawString lay the caption out top to bottom within the
        ' control's whole client rectangle.
        sf.FormatFlags = StringFormatFlags.DirectionVertical
        e.Graphics.DrawString("Graphs", Me.Font, Brushes.Black, CType(sender, Control).ClientRectangle, sf)

    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dialog.Get_Help(522)
    End Sub
#End Region

#Region "Load Control Box"


    ''' <summary>
    ''' Fills Combo with the units for the unit type of pipe transient output parameter Index. It
    ''' then selects Units, but only when that unit name is recognised. A UnitType of -1 leaves the
    ''' combo untouched. Any exception, such as an Index out of range, is written to the log in
    ''' EXE_Mode and shown as an error message otherwise.
    ''' </summary>
    Public Sub LoadPipeTransientGraphComboBox(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
        Dim NoSelect As Boolean
        Try
            If COMPDATA.PipeTransOutputParams(Index).UnitType = -1 Then Exit Sub


            CodeBase.UNITS.LoadUnitsInCombo(Combo, COMPDATA.PipeTransOutputParams(Index).UnitType)
            If CommonStrings.UnitsExist(Units) Then
                NoSelect = Change_ComboBox_ListIndex(Combo, Units)
            End If
        Catch ex As Exception
            If EXE_Mode Then
                CommonFiles.WriteLog(ex)
            Else
                MsgBoxtoErrorMsg(ex.ToString)
            End If

        End Try
    End Sub

    Public Sub LoadJctTransientComboBox(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
        ' Only in EXE_Mode does any error skip to the next statement silently; otherwise errors
        ' propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        ' Same flow as LoadPipeTransientGraphComboBox, but it reads the junction transient
        ' parameter list.
        Dim OutputParam As COutputParam = COMPDATA.JctTransGraphOutputParams(Index)
        Dim NoSelect As Boolean
        If OutputParam.UnitType = -1 Then Exit Sub

        CodeBase.UNITS.LoadUnitsInCombo(Combo, OutputParam.UnitType)

        If UnitsExist(Units) Then
            NoSelect = Change_ComboBox_ListIndex(Combo, Units)
        End If
        OutputParam = Nothing
    End Sub
#End Region

    '__________________________________________________________________________________________________________________
    '     FOR EVENTS THAT AFFECT GENERATE BUTTON
    '__________________________________________________________________________________________________________________
#Region "Events"

    Private Sub CHKLST_ComponentsSelectedSolutions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chklst_SolutionsComponents.SelectedIndexChanged
        ValidateMe()
    End Sub


    Private Sub CHKLST_PipesGradeline_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chklst_GradelinePipes.SelectedIndexChanged
        ValidateMe()
    End Sub

    Private Sub CHK_ShowIndividualPumpCurves_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSShowIndividualPumpCurves.CheckedChanged
        ' The composite pump curve option is offered only when individual curves are shown, more
        ' than two pumps are checked and CheckPumpCurvesIdentical passes. For example, with two
        ' pumps checked it is disabled.
        If chk_PvSShowIndividualPumpCurves.Checked And (chklst_PvSMultiplePumps.CheckedItems.Count > 2) And CheckPumpCurvesIdentical() Then
            chk_PvSShowCompositePumpCurvesEnabled(True)
        Else
            chk_PvSShowCompositePumpCurvesEnabled(False)
            ' Unchecking here stops a composite selection from surviving after its preconditions
            ' are lost.
            chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
        End If
        ValidateMe()
    End Sub

    Private Sub CHK_ValveStateChangesPumpSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSValveStateChanges.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PvSGenerationMethod.SelectedIndexChanged
        ValidateMe()
    End Sub

    Private Sub CHK_ShowCompositePumpCurves_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSShowCompositePumpCurves.CheckedChanged

        ValidateMe()
    End Sub

    Private Sub CHK_CompositeEfficiencyCurve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSShowCompositeEfficiencyCurve.CheckedChanged

        ValidateMe()
    End Sub

#End Region

    '__________________________________________________________________________________
    '                 Pressure versus Flow
    '__________________________________________________________________________________
#Region "Pressure Versus Flow"

    '    GRAPH
    '__________________________________________________________________________________
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btn_Apply.Click
        ' True asks Generate to carry the existing graph's formatting over to the rebuilt graphs.
        Generate(True)

    End Sub

    ''' <summary>
    ''' Rebuilds the graph set and returns True on success, or False when ShowGraph fails or an
    ''' exception is caught. Formatting is captured before ShowGraph replaces the graphs, so the
    ''' order of steps matters. It is reapplied only when KeepFormatting is True and a graph already
    ''' existed.
    ''' </summary>
    Public Function Generate(ByVal KeepFormatting As Boolean)
        ' Maps each old graph's format index to a CGraphSetFormat snapshot of that graph. The
        ' first graph maps to FormatSet itself, and later graphs map to its children.
        Dim FormatSets As Hashtable = New Hashtable
        GraphParamsLoadError = ""
        ' Clears the tiled graphs before regeneration so that no old child graphs remain alongside
        ' the new ones.
        FORMGraph.docGraphTiler.GraphsAndChildren.Clear()
        If FormGraphGuide Is Nothing Then
        Else : FormGraphGuide.DeactivateGuide()
        End If

        Try
            ' Paired with GraphProcessEnd in Finally, so the end call runs on success, on failure
            ' and on an early return.
            FORMMDI.GraphList.GraphProcessStart()
            Dim FormatSet As CGraphSetFormat = New CGraphSetFormat
            Dim GraphName As String = ""
            If FORMGraph.GraphExists Then
                ' With no existing graph there is nothing to carry over, so KeepFormatting is
                ' forced off below.
                FormatSet.SetProperties(FORMGraph)
                GraphName = FORMGraph.GraphGraphset.Name  ' Old name will get lost if pressing re-create graph.  Use this to reset the name in a change of graph parameters.
                Dim OldGraphs As List(Of GraphForm) = FORMGraph.GetGraphs
                For i As Integer = 0 To OldGraphs.Count - 1
                    ' Graph 0 is recorded into FormatSet, and graph i into FormatChildList(i - 1).
                    ' A graph whose child entry does not exist is skipped. Units and parameters
                    ' are parsed from each axis title's Tag. A title whose Text differs from its
                    ' Tag counts as user-edited and is saved in the matching Keep field.
                    If i = 0 Then
                        FormatSet.PrevGraphType = OldGraphs(i).GraphGraphset.GraphType
                        FormatSet.PrevXUnits = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisX.Title.Tag, String))
                        FormatSet.PrevYUnits = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisY.Title.Tag, String))
                        FormatSet.PrevY2Units = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisY2.Title.Tag, String))
                        FormatSet.PrevXParm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisX.Title.Tag, String))
                        FormatSet.PrevYParm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisY.Title.Tag, String))
                        FormatSet.PrevY2Parm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisY2.Title.Tag, String))
                        If OldGraphs(i).GraphHeader.Tag.ToString <> OldGraphs(i).GraphHeader.Text Then FormatSet.KeepHeader = OldGraphs(i).GraphHeaderNoTime
                        If OldGraphs(i).GraphAxisX.Title.Tag.ToString <> OldGraphs(i).GraphAxisX.Title.Text Then FormatSet.KeepX = OldGraphs(i).GraphAxisX.Title.Text
                        If OldGraphs(i).GraphAxisY.Title.Tag.ToString <> OldGraphs(i).GraphAxisY.Title.Text Then FormatSet.KeepY = OldGraphs(i).GraphAxisY.Title.Text
                        ' A Y2 title with no Tag has nothing to compare, so no Y2 text is kept for
                        ' it.
                        If OldGraphs(i).GraphAxisY2.Title.Tag Is Nothing Then
                        Else
                            If OldGraphs(i).GraphAxisY2.Title.Tag.ToString <> FORMGraph.GraphAxisY2.Title.Text Then FormatSet.KeepY2 = OldGraphs(i).GraphAxisY2.Title.Text
                        End If
                    Else
                        If i - 1 < FormatSet.FormatChildList.Count Then
                            FormatSet.FormatChildList(i - 1).PrevGraphType = OldGraphs(i).GraphGraphset.GraphType
                            FormatSet.FormatChildList(i - 1).PrevXUnits = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisX.Title.Tag, String))
                            FormatSet.FormatChildList(i - 1).PrevYUnits = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisY.Title.Tag, String))
                            FormatSet.FormatChildList(i - 1).PrevY2Units = OldGraphs(i).GraphTitleGetUnits(CType(OldGraphs(i).GraphAxisY2.Title.Tag, String))
                            FormatSet.FormatChildList(i - 1).PrevXParm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisX.Title.Tag, String))
                            FormatSet.FormatChildList(i - 1).PrevYParm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisY.Title.Tag, String))
                            FormatSet.FormatChildList(i - 1).PrevY2Parm = OldGraphs(i).GraphTitleGetParm(CType(OldGraphs(i).GraphAxisY2.Title.Tag, String))
                            If OldGraphs(i).GraphHeader.Tag.ToString <> OldGraphs(i).GraphHeader.Text Then FormatSet.FormatChildList(i - 1).KeepHeader = OldGraphs(i).GraphHeaderNoTime
                            If OldGraphs(i).GraphAxisX.Title.Tag.ToString <> OldGraphs(i).GraphAxisX.Title.Text Then FormatSet.FormatChildList(i - 1).KeepX = OldGraphs(i).GraphAxisX.Title.Text
                            If OldGraphs(i).GraphAxisY.Title.Tag.ToString <> OldGraphs(i).GraphAxisY.Title.Text Then FormatSet.FormatChildList(i - 1).KeepY = OldGraphs(i).GraphAxisY.Title.Text
                            If OldGraphs(i).GraphAxisY2.Title.Tag Is Nothing Then
                            Else
                                If OldGraphs(i).GraphAxisY2.Title.Tag.ToString <> OldGraphs(i).GraphAxisY2.Title.Text Then FormatSet.FormatChildList(i - 1).KeepY2 = OldGraphs(i).GraphAxisY2.Title.Text
                            End If
                        End If
                    End If
                Next
                ' Guarantees at least one key (-1), so the first graph's snapshot is always stored
                ' and can be read back at the Clear call below.
                If FORMGraph.GraphFormatIndexes.Count = 0 Then FORMGraph.GraphFormatIndexes.Add(-1)
                For i As Integer = 0 To FORMGraph.GraphFormatIndexes.Count - 1
                    ' Hashtable.Add throws on a duplicate key. The empty Catch means the first
                    ' snapshot stored under an index wins, and later ones are dropped.
                    Try
                        If i = 0 Then
                            FormatSets.Add(FORMGraph.GraphFormatIndexes(i), FormatSet)
                        Else
                            If FormatSet.FormatChildList.Count > i - 1 Then
                                FormatSets.Add(FORMGraph.GraphFormatIndexes(i), FormatSet.FormatChildList(i - 1))
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
                ' The child snapshots are now reachable through FormatSets. Emptying the parent's
                ' list lets the merge loop re-add children without duplicating the old entries.
                CType(FormatSets.Item(FORMGraph.GraphFormatIndexes(0)), CGraphSetFormat).FormatChildList.Clear()
            Else
                KeepFormatting = False
            End If


            FORMGraph.Generated = True

            ' ShowGraph builds the new graphs. When it returns False, no formatting is restored
            ' and Generate returns False.
            If Me.ShowGraph(GraphName) Then

                ' Processes pending window messages so that the newly created graphs are laid out
                ' before their titles and formats are read.
                Application.DoEvents()

                ' Reset Formatting to what it was before graph was cleared----------------
                If KeepFormatting Then
                    ' Gives the new format the same format indexes as before, in the same order,
                    ' so the lookups below find the old snapshots. The new format needs at least
                    ' Count - 1 children; otherwise the list indexer throws, and the outer Catch
                    ' reports the error and returns False.
                    FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)
                    For i As Integer = 0 To FORMGraph.GraphFormatIndexes.Count - 1
                        If i = 0 Then
                            FORMGraph.GraphGraphset.Format.GraphFormatIndex = FORMGraph.GraphFormatIndexes(i)
                        Else
                            FORMGraph.GraphGraphset.Format.FormatChildList(i - 1).GraphFormatIndex = FORMGraph.GraphFormatIndexes(i)
                        End If
                    Next
                    Dim NewGraphs As List(Of GraphForm) = FORMGraph.GetGraphs
                    Dim SetProperties As Boolean = False

                    ' This turns on resetting the graph properties (like zoom, etc. when changing formatting option.
                    If FormatSet.PrevGraphType <> NewGraphs(0).GraphGraphset.GraphType Then

                        ' When the first graph's type changed, old zoom and titles no longer
                        ' apply, so that graph is reset with a fresh format instead of merged.
                        SetProperties = True
                    End If

                    If SetProperties Then

                        Try
                            ' Errors from the reset are ignored, so Generate still continues to
                            ' completion.
                            NewGraphs(0).GraphReset(GraphForm.GraphAreaEnum.Graph)
                            NewGraphs(0).GraphGraphset.Format = New CGraphSetFormat
                        Catch ex As Exception
                        End Try

                    Else
                        ' For each new graph, this finds the snapshot stored under its format
                        ' index, or starts a blank format if there is none. It compares the new
                        ' units and parameters with the previous ones, applies the format and
                        ' restores kept titles.
                        For i As Integer = 0 To NewGraphs.Count - 1
                            Dim ChildFormat As CGraphSetFormat
                            If i = 0 Then
                                If FormatSets.Contains(NewGraphs(i).GraphGraphset.Format.GraphFormatIndex) Then
                                    ChildFormat = CType(FormatSets.Item(NewGraphs(i).GraphGraphset.Format.GraphFormatIndex), CGraphSetFormat)
                                Else
                                    ChildFormat = New CGraphSetFormat
                                End If
                            Else
                                If FormatSets.Contains(NewGraphs(0).GraphGraphset.Format.FormatChildList(i - 1).GraphFormatIndex) Then
                                    ChildFormat = CType(FormatSets.Item(NewGraphs(0).GraphGraphset.Format.FormatChildList(i - 1).GraphFormatIndex), CGraphSetFormat)
                                Else
                                    ChildFormat = New CGraphSetFormat
                                End If
                            End If
                            ChildFormat.NewXUnits = NewGraphs(i).GraphTitleGetUnits(CType(NewGraphs(i).GraphAxisX.Title.Tag, String))
                            ChildFormat.NewYUnits = NewGraphs(i).GraphTitleGetUnits(CType(NewGraphs(i).GraphAxisY.Title.Tag, String))
                            ChildFormat.NewY2Units = NewGraphs(i).GraphTitleGetUnits(CType(NewGraphs(i).GraphAxisY2.Title.Tag, String))
                            ChildFormat.NewXParm = NewGraphs(i).GraphTitleGetParm(CType(NewGraphs(i).GraphAxisX.Title.Tag, String))
                            ChildFormat.NewYParm = NewGraphs(i).GraphTitleGetParm(CType(NewGraphs(i).GraphAxisY.Title.Tag, String))
                            ChildFormat.NewY2Parm = NewGraphs(i).GraphTitleGetParm(CType(NewGraphs(i).GraphAxisY2.Title.Tag, String))

                            'If any units changed clear titles to original defaults
                            If ChildFormat.NewXUnits <> ChildFormat.PrevXUnits Or ChildFormat.NewXParm <> ChildFormat.PrevXParm Then
                                ' For example, if X units go from gpm to m3/hr, the kept X title
                                ' and header are dropped and X autoscales, while an unchanged Y
                                ' keeps its custom title. Because of Option Compare Text, a change
                                ' from GPM to gpm counts as unchanged.
                                ChildFormat.KeepX = ""
                                ChildFormat.KeepHeader = ""
                                ChildFormat.AutoScaleX = True
                            End If
                            If ChildFormat.NewYUnits <> ChildFormat.PrevYUnits Or ChildFormat.NewYParm <> ChildFormat.PrevYParm Then
                                ChildFormat.KeepY = ""
                                ChildFormat.KeepHeader = ""
                                ChildFormat.AutoScaleY = True
                            End If
                            ' A Y2 change, unlike X or Y, leaves the kept header in place.
                            If ChildFormat.NewY2Units <> ChildFormat.PrevY2Units Or ChildFormat.NewY2Parm <> ChildFormat.PrevY2Parm Then
                                ChildFormat.KeepY2 = ""
                                ChildFormat.AutoScaleY2 = True
                            End If

                            ChildFormat.ApplyProperties(NewGraphs(i), False)
                            ' ChangedFormat is what tab_Paint uses to choose the edited highlight
                            ' colour.
                            NewGraphs(i).GraphGraphset.OriginalFormat = ""
                            NewGraphs(i).GraphGraphset.ChangedFormat = True

                            ' Only the header's first line is replaced; everything from the first
                            ' newline on, the newline included, is kept. For example, KeepHeader
                            ' "My Title" with header "Pressure" + newline + "Time = 5 s" becomes
                            ' "My Title" + newline + "Time = 5 s".
                            If ChildFormat.KeepHeader <> "" Then
                                If NewGraphs(i).GraphHeader.Text.Contains(vbNewLine) Then
                                    NewGraphs(i).GraphHeader.Text = ChildFormat.KeepHeader & NewGraphs(i).GraphHeader.Text.Substring(NewGraphs(i).GraphHeader.Text.IndexOf(vbNewLine))
                                Else : NewGraphs(i).GraphHeader.Text = ChildFormat.KeepHeader
                                End If
                            End If
                            If ChildFormat.KeepX <> "" Then NewGraphs(i).GraphAxisX.Title.Text = ChildFormat.KeepX
                            If ChildFormat.KeepY <> "" Then NewGraphs(i).GraphAxisY.Title.Text = ChildFormat.KeepY
                            If ChildFormat.KeepY2 <> "" Then NewGraphs(i).GraphAxisY2.Title.Text = ChildFormat.KeepY2
                            If i = 0 Then
                                ' The first graph's merged format becomes FormatSet, and each
                                ' later graph's format is appended to it as a child, rebuilding
                                ' the parent-child structure.
                                FormatSet = ChildFormat
                            Else
                                FormatSet.FormatChildList.Add(ChildFormat)
                            End If
                        Next
                    End If
                End If

                Me.Cursor = Cursors.Default
                ' The dialog closes only when it was shown modally; a modeless instance stays open
                ' after generating.
                If Me.Modal Then
                    Me.Close()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If

                ' Restores the name captured before ShowGraph. GraphPropertiesChanged then
                ' refreshes the descriptive text shown for the graph.
                FORMGraph.GraphGraphset.Name = GraphName
                FORMGraph.GraphPropertiesChanged(FORMGraph.GraphGraphset) ' This is called to update the description information on toolbar and title
                Dim GraphList As List(Of GraphForm) = FORMGraph.GetGraphs
                ' FormatStackedGraphs is called on the last graph in the list.
                GraphList(GraphList.Count - 1).FormatStackedGraphs()
                Return True

            End If
            Return False
        Catch Ex As Exception
            ' Any exception is shown to the user in full and reported to the caller as False.
            MsgBox(Ex.ToString)
            Return False
        Finally
            FORMMDI.GraphList.GraphProcessEnd()
            ' When Y autoscale is off, the junction series are reset and the stacked graphs
            ' re-zoomed so that manual scaling is kept. This runs in Finally, so it happens even
            ' after a failure.
            If FORMGraph.GraphGraphset.Format.AutoScaleY Then
            Else
                FORMGraph.ResetJunctionSeries()
                FORMGraph.ZoomStackedGraphs()
            End If

        End Try
    End Function

    '__________________________________________________________________________________
#End Region

#Region "Tab and Panel Painting"
    Private Sub tab_Forces_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tab_PvS.MouseMove

    End Sub

    ''' <summary>
    ''' In a modal dialog, this paints the tab background in the system control colour and gives
    ''' child panels that colour too. Otherwise panels take a highlight colour: the edit-new colour
    ''' when the graph set has no name, the edit colour when its format changed, and the normal
    ''' colour otherwise.
    ''' </summary>
    Private Sub tab_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles tab_SlurrySystem.Paint, tab_Forces.Paint, _
    tab_PvS.Paint, tab_TransientJct.Paint, tab_Solutions.Paint, _
     tab_Profile.Paint, tab_Gradeline.Paint, _
      tab_SystemCurve.Paint, tab_XTS.Paint, tab_TransientPipe.Paint, tab_PFA.Paint
        ' Skips runtime painting in the designer, where FORMGraph and the highlight colours are
        ' not in use.
        If DesignMode Then Exit Sub
        Dim ParentControl As Control = CType(sender, Control)
        Dim ChildControl As Control
        If Modal Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Graphics.ClipBounds)
            For Each ChildControl In ParentControl.Controls
                If TypeOf ChildControl Is Panel Then
                    ' Reassigning BackColor invalidates the panel, so panels that already have the
                    ' colour are skipped to avoid repeated repaints.
                    If ChildControl.BackColor.Equals(SystemColors.Control) Then Continue For
                    ChildControl.BackColor = SystemColors.Control
                End If
            Next
        Else
            Dim ColorUsed As Color
            If FORMGraph.GraphGraphset.Name = "" Then
                ColorUsed = GraphHighlightcolorEditNew
            ElseIf FORMGraph.GraphGraphset.ChangedFormat Then
                ColorUsed = GraphHighlightcolorEdit
            Else
                ColorUsed = GraphHighlightcolor
            End If
            For Each ChildControl In ParentControl.Controls
                If TypeOf ChildControl Is Panel Then
                    If ChildControl.BackColor.Equals(ColorUsed) Then Continue For
                    ChildControl.BackColor = ColorUsed
                End If
            Next
        End If

    End Sub

    Private Sub tab_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles pnl_ForcesAll.SizeChanged, pnl_TransientPipe.SizeChanged, _
    pnl_Slurry.SizeChanged, pnl_TransientJunction.SizeChanged, pnl_XTS.SizeChanged, pnl_Solutions.SizeChanged, _
     pnl_Profile.SizeChanged, pnl_Gradeline.SizeChanged, pnl_SystemCurve.SizeChanged, pnl_PVS.SizeChanged
        If DesignMode Then Exit Sub

        ' Layout runs only when both the form and the resized panel are visible, so panels on
        ' hidden tabs do not trigger ResizeMe.
        If Me.Visible = True Then
            If CType(sender, Control).Visible = True Then
                ResizeMe()
            End If
        End If

    End Sub

    Private Sub GraphDataForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub

#End Region

    '__________________________________________________________________________________
#Region "Pressure Versus Solids"
    Private Sub txt_PvSFlowEnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PvSFlowEnd.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_PvSFlowStart_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PvSFlowStart.TextChanged
        ValidateMe()
    End Sub

    Private Sub cmb_PvSDataPoints_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PvSDataPoints.SelectedIndexChanged
        ValidateMe()
    End Sub
#End Region

#Region "PipeNetwork Pressure  Profile Change"
    Private Sub chk_ProfileSteadyState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ProfileSteadyState.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub chk_ProfileDesignAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ProfileDesignAlerts.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub chk_ProfileShowJct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
#End Region

#Region "PipeNetwork Grade Line Change"
    Private Sub cmb_GradelineMaxMin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub chk_GradelineDesignAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_GradelineDesignAlerts.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub chk_GradelineShowJct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

#End Region


#Region "System Curve"

#Region "Junctions"
    Private Sub LST_JunctionsSystemCurve_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only marks the form dirty; unlike the other handlers, it does not call ValidateMe.
        DirtySet = True

    End Sub

#End Region

#Region "Search Method"
    Private Sub cmb_SystemSearchMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmb_SystemSearchMethod.SelectedIndexChanged
        ValidateMe()
    End Sub
#End Region

#Region "Valve State Changes"

    Private Sub txt_SystemFlowStart_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_SystemFlowStart.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_SystemFlowEnd_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_SystemFlowEnd.TextChanged
        ValidateMe()
    End Sub

    Private Sub cmb_SystemJunctions_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_SystemJunctions.SelectedIndexChanged
        ValidateMe()
    End Sub

    Private Sub chk_SystemValveStateChanges_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_SystemValveStateChanges.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub cmb_SystemDataPoints_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_SystemDataPoints.SelectedIndexChanged
        ValidateMe()
    End Sub

    Private Sub cmb_SolutionsParameter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_SolutionsParameter.SelectedIndexChanged
        ' The list boxes are reloaded first, so ValidateMe checks against the lists for the newly
        ' chosen parameter.
        Load_ListBoxes()
        ValidateMe()
    End Sub

#End Region


#End Region

    ''' <summary>
    ''' Converts pipe entries of the form number, Chr(19), position, optional Chr(20) and station
    ''' into a prefix, a six-digit zero-padded number and an optional station suffix. Only the first
    ''' entry is tested for the old format, and an empty list is left as is.
    ''' </summary>
    Public Sub ConvertPipeList()
        Dim NewList As New List(Of String)
        If DataGraphSet.List1.Count > 0 Then
            If DataGraphSet.List1(0).Contains(Chr(19)) Then
                For Each Pipe As String In DataGraphSet.List1
                    Try
                        Dim Val As String = ""
                        Dim Suffix As String = ""
                        ' For example, "12" + Chr(19) + "Inlet" becomes pi000012, and "7" +
                        ' Chr(19) + "Mid" + Chr(20) + "3" becomes po000007s3.
                        Dim PipeArray() As String = Pipe.Split(Chr(19))
                        Dim PipeNumber As Integer = CInt(PipeArray(0))
                        Dim PositionArray() As String = PipeArray(1).Split(Chr(20))
                        Select Case PositionArray(0).ToString.ToUpper
                            Case "INLET" : Val = "pi"
                            Case "OUTLET" : Val = "pe"
                            ' Any position other than inlet or outlet needs a station field. If it
                            ' is missing, the index throws and the Catch drops that entry.
                            Case Else : Val = "po" : Suffix = "s" & PositionArray(1)
                        End Select
                        ' An entry whose number is not an integer also throws here and is left out
                        ' of the new list rather than kept unconverted.
                        NewList.Add(Val & CInt(PipeArray(0)).ToString.PadLeft(6, "0"c) & Suffix)
                    Catch ex As Exception

                    End Try
                Next
                ' The list is cleared and refilled in place, so other holders of the same List1
                ' object see the converted entries.
                DataGraphSet.List1.Clear()
                For Each NewPipe As String In NewList
                    DataGraphSet.List1.Add(NewPipe)
                Next
            End If
        End If
    End Sub

End Class
