' Keeps module-wide graph state and the helpers that link the network selection to graphs. The
' selection readers turn SelectJctArray and SelectPipeArray into tag arrays or a shared junction
' type. SetGraphForm and SetGraphFormChild make a graph form current in FORMGraph, pausing
' animation on the graph being left, and both use SetGraphTags to label stacked graphs. When a
' pipe or junction is renumbered, the GraphItemsUpdate routines rewrite the tags stored in every
' graph set. AORPORProcessor collects each pump's operating-range flows, finds their curve values
' as points are plotted, and turns them into marker series.
Option Compare Text

Module Graph

    'markers
    Friend GraphIconsUnloaded As Integer
    Friend GraphIconsloaded As Integer
    Friend GraphIconsChanged As Integer

    'store markers
    Friend CurrentGraphGroups As New SortedList(Of String, CGraphGroup)
    Friend FormGraphCancel As New GraphCancel ' for pipe aor dialog
    Friend SelectedWSPipeInletTags As Integer()
    Friend SelectedWSPipeOutletTags As Integer()
    Friend SelectedWSJunctionTags As Integer()
    Friend GraphIcons As New ImageList
    Friend FormGraphGuide As GuideFormGraph
    Friend LastAnnotation As New CGraphSetFormat.Annotation("")

    ''' <summary>
    ''' Shared counter behind FormatIndexGetNext; it only grows, so each call returns a value not
    ''' handed out before in this run.
    ''' </summary>
    Private FormatIndex As Integer = 0 'temp variable to guarantee points are unique

    ' the pump curve's flow and pressure kinds, as the pump stores them and the graph combos list them
    Friend Enum FlowTypeEnum
        CPMFlow = 0 'volumetric
        MassFlow = 1
    End Enum

    Friend Enum PressureTypeEnum
        Head = 0
        Pressure = 1
    End Enum

    'func
    Friend Function FormatIndexGetNext() As Integer
        FormatIndex += 1
        Return FormatIndex
    End Function

    ''' <summary>
    ''' Returns the junction type shared by every nonzero entry of SelectJctArray, but only if at
    ''' least one of them has transient output. A mix of types, no selection, or no transient output
    ''' gives -1. For example, two junctions of one type where only one has TransientOutput set give
    ''' that type, while two different types give -1 as soon as the second is reached.
    ''' </summary>
    Friend Function GetSelectedJunctionsType() As GlobalMod.JunctionTypeEnum
        Dim Kt As Integer
        ' -1 marks that no type has been seen yet and doubles as the failure result.
        Dim TypeJunction As GlobalMod.JunctionTypeEnum = -1
        Dim transient As Boolean

        If SelectJctArray Is Nothing Then Return -1

        For Each Kt In SelectJctArray
            ' Zero entries hold no junction and are skipped.
            If Kt = 0 Then Continue For

            If TypeJunction = -1 Then
                TypeJunction = JctObj(Kt).JctType
                If JctObj(Kt).TransientOutput <> 0 Then
                    transient = True
                End If
            ElseIf TypeJunction = JctObj(Kt).JctType Then
                ' Same type: only the transient flag can change here; the empty branch leaves it
                ' as it is.
                If JctObj(Kt).TransientOutput = 0 Then
                ElseIf Not transient Then
                    transient = True
                End If
            Else
                ' A second type ends the scan at once.
                Return -1
            End If
        Next Kt

        If transient Then
            Return TypeJunction
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Unlike the junction readers, the result lines up with SelectPipeArray: the index advances
    ''' for every entry, so a zero entry leaves 0 at the same position. For example, {0, 4, 9} gives
    ''' {0, PipeObj(4).Number, PipeObj(9).Number}.
    ''' </summary>
    Friend Function GetSelectedPipeTags() As Integer()
        'Returns tags of pipes connected to selected junction

        Dim KPipe As Integer
        Dim tags(SelectPipeArray.Length - 1) As Integer
        Dim tagCount As Integer

        For Each KPipe In SelectPipeArray
            If KPipe <> 0 Then
                tags(tagCount) = PipeObj(KPipe).Number
            End If
            tagCount += 1
        Next

        Return tags

    End Function

    ''' <summary>
    ''' Collects the numbers of the pipes attached to all selected junctions, choosing by the sign
    ''' of PipeIndexSigned: positive when Outlet is True, negative otherwise. A zero sign is never
    ''' taken. Results start at index 1 and index 0 stays 0. If nothing is found, the two-element
    ''' array {0, 0} comes back.
    ''' </summary>
    Friend Function GetSelectedJctPipeTags(ByVal Outlet As Boolean) As Integer()
        'Returns tags of pipes connected to selected junction

        Dim Kt As Integer
        Dim KPipe As Integer
        ' Starting at 1 reserves slot 0; the first match overwrites the 0 already in slot 1.
        Dim tagCount As Integer = 1
        Dim tags(1) As Integer

        If SelectJctArray Is Nothing Then Return tags
        For Each Kt In SelectJctArray
            If Kt = 0 Then Continue For

            For KPipe = 1 To JctObj(Kt).NumberOfPipes
                If Outlet Then
                    If JctObj(Kt).PipeIndexSigned(KPipe) > 0 Then
                        ' Grows by one slot per match, so after n matches (n of at least 1) the
                        ' length is n + 1.
                        ReDim Preserve tags(tagCount)
                        ' The stored tag is PipeObj(...).Number, not the unsigned PipeIndex
                        ' position used to find it.
                        tags(tagCount) = PipeObj(JctObj(Kt).PipeIndex(KPipe)).Number
                        tagCount += 1
                    End If
                Else
                    If JctObj(Kt).PipeIndexSigned(KPipe) < 0 Then
                        ReDim Preserve tags(tagCount)
                        tags(tagCount) = PipeObj(JctObj(Kt).PipeIndex(KPipe)).Number
                        tagCount += 1
                    End If
                End If
            Next KPipe
        Next Kt

        Return tags

    End Function

    ''' <summary>
    ''' Lists the numbers of the selected junctions that have transient output, from index 1 upward,
    ''' with slot 0 left as 0. If none qualifies, Tags is never dimensioned and Nothing is returned,
    ''' so callers must test for it. SelectJctArray must not be Nothing here, since For Each over
    ''' Nothing throws.
    ''' </summary>
    Friend Function GetSelectedJunctionTags() As Integer()
        'found a TransientModel transient conditions graph. all of the same type.
        'sequentially number each junction in a junction array
        Dim Kt As Integer
        Dim tagCount As Integer = 1
        Dim Tags() As Integer

        For Each Kt In SelectJctArray
            If Kt = 0 Then Continue For

            If JctObj(Kt).TransientOutput <> 0 Then
                ' ReDim Preserve on an undimensioned array creates it, so the first match yields a
                ' two-slot array.
                ReDim Preserve Tags(tagCount)
                Tags(tagCount) = JctObj(Kt).Number
                tagCount += 1
            End If
        Next Kt

        Return Tags

    End Function

    ''' <summary>
    ''' Order matters. The guide and the animations are handled while FORMGraph still holds the
    ''' previous graph. FORMGraph is switched before SetGraphTags reads it.
    ''' </summary>
    Friend Sub SetGraphForm(ByVal gf As GraphForm)
        'When a graph is activated, set the global, allows for uo to procedures that the graph is current 
        If FormGraphGuide Is Nothing Then
        ElseIf Not FORMGraph Is gf Then
            ' The guide is deactivated only when it exists and the graph really changes;
            ' reselecting the same graph keeps it active.
            FormGraphGuide.DeactivateGuide()
        End If

        'turn off all popups
        If FORMGraph Is Nothing Then
            'no change
        Else
            If FORMGraph.docGraphTiler Is Nothing Then
                'no change
            ElseIf FORMGraph.docGraphTiler.ControllerGraph Is Nothing Then
            Else
                ' A playing or paused animation on the tiler controller of the graph being left is
                ' paused so it can resume; any other mode is forced to stop.
                If FORMGraph.docGraphTiler.ControllerGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Or
        FORMGraph.docGraphTiler.ControllerGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePause Then
                    FORMGraph.docGraphTiler.ControllerGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePause
                Else
                    FORMGraph.docGraphTiler.ControllerGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModeStop
                End If
            End If
            ' The graph form's own animation follows the same rule as its tiler controller.
            If FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePlay Or
        FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePause Then
                FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModePause
            Else
                FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModeStop
            End If
        End If

        FORMGraph = gf

        ' Without the formatting window the switch ends here, and the highlight timer, child graph
        ' and stack label are left as they were.
        If FORMGraphFormatting Is Nothing Then
            Exit Sub
        End If

        FORMGraphFormatting.TimHighliteStop()

        ' The child is set to gf itself here; SetGraphFormChild is the path where child and stack
        ' parent differ.
        FORMGraphChild = gf

        'show stack label if necessary
        Dim OnScreen As Boolean = True
        ' SetGraphTags counts the graphs in FORMGraph's stack. The label shows only for a real
        ' stack of two or more, and only while the formatting window is visible.
        Dim graphCount As Integer = SetGraphTags(gf)
        If graphCount > 1 Then
            OnScreen = True
        Else
            OnScreen = False
        End If

        If FORMGraphFormatting.Visible Then
        Else
            OnScreen = False
        End If

        gf.lblFormat.Visible = OnScreen
        gf.lblFormat.Invalidate()

    End Sub

    ''' <summary>
    ''' Used when a graph inside a stack is picked: gf becomes the child, and FORMGraph becomes the
    ''' enclosing stack graph three parents up. If gf sits directly in a docking container or a
    ''' tiler cell, it is its own top graph. Any exception, such as FORMGraphFormatting being
    ''' Nothing, silently ends the routine and skips the remaining steps.
    ''' </summary>
    Friend Sub SetGraphFormChild(ByVal gf As GraphForm)
        Try
            FORMGraphFormatting.TimHighliteStop()
            FORMGraphChild = gf

            'not in stack tab
            If TypeOf gf.Parent Is DevExpress.XtraBars.Docking.ControlContainer Or
                TypeOf gf.Parent Is GraphTilerGraphUC Then
                FORMGraph = gf
            Else
                ' Relies on stacked graphs being nested exactly three controls deep; the implicit
                ' conversion throws if that ancestor is not a GraphForm, and the Catch absorbs it.
                FORMGraph = gf.Parent.Parent.Parent
            End If

            'show stack label if necessary
            Dim OnScreen As Boolean = True
            Dim graphCount As Integer = SetGraphTags(gf)
            If graphCount > 1 Then
                OnScreen = True
            Else
                OnScreen = False
            End If

            If FORMGraphFormatting.Visible Then
            Else
                OnScreen = False
            End If

            gf.lblFormat.Visible = OnScreen
            gf.lblFormat.Invalidate()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Tags and labels every graph in FORMGraph's stack, not just gf, and returns how many there
    ''' are. FORMGraph's own label is hidden first; with only one graph nothing else is touched.
    ''' Numbering runs downward from the bottom: with three graphs, list index 0 becomes Stacked
    ''' Graph 3 (Bottom), index 1 Stacked Graph 2, and index 2 Stacked Graph 1 (Top).
    ''' </summary>
    Public Function SetGraphTags(ByRef gf As GraphForm) As Integer
        'tag each graph and sets bottom and top
        Dim gfs As List(Of GraphForm)
        Dim gfCount As Integer

        gfs = FORMGraph.GetGraphs

        'hide existing stack names
        FORMGraph.lblFormat.Visible = False

        If gfs.Count > 1 Then
            For gfCount = 0 To gfs.Count - 1
                Dim gfx As GraphForm = gfs(gfCount)
                gfx.lblFormat.Visible = False
                ' Every stacked graph's border is reset to hidden at thickness 3.
                gfx.GRA_Data.BorderOptions.Thickness = 3
                gfx.GRA_Data.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.False

                If gfCount = 0 Then
                    ' Tag carries the stack name, then Chr(20) as a separator, then the Y-axis
                    ' title without units; lblFormat gets only the name.
                    gfx.Tag = "Stacked Graph " & (gfs.Count - gfCount).ToString & " (Bottom) " & Chr(20) & gfx.GraphTitleStripUnits(GraphForm.GraphAreaEnum.YAxis)
                    gfx.lblFormat.Text = "Stacked Graph " & (gfs.Count - gfCount).ToString & " (Bottom) "
                ElseIf gfCount = gfs.Count - 1 Then
                    gfx.Tag = "Stacked Graph " & (gfs.Count - gfCount).ToString & " (Top) " & Chr(20) & gfx.GraphTitleStripUnits(GraphForm.GraphAreaEnum.YAxis)
                    gfx.lblFormat.Text = "Stacked Graph " & (gfs.Count - gfCount).ToString & " (Top) "
                Else
                    gfx.Tag = "Stacked Graph " & (gfs.Count - gfCount).ToString & " " & Chr(20) & gfx.GraphTitleStripUnits(GraphForm.GraphAreaEnum.YAxis)
                    gfx.lblFormat.Text = "Stacked Graph " & (gfs.Count - gfCount).ToString
                End If
            Next gfCount
        End If

        Return gfs.Count

    End Function

    ''' <summary>
    ''' Rewrites a renumbered pipe's tag in every graph set whose List1 holds pipe tags. Select Case
    ''' in VB does not fall through, so the empty cases (system curves, transient force and junction
    ''' data) leave their lists untouched. Only the transient pipe-data case uses the padded-entry
    ''' format.
    ''' </summary>
    Public Sub GraphItemsUpdatePipeTags(ByVal oldTag As Integer, ByVal newtag As Integer)
        'find each graphset that uses a pipe
        'and replace tags
        For Each gs As CGraphSet In CurrentGraphSets
            Select Case gs.GraphType
                Case GraphDataForm.formusageEnum.formusageGraphGradeline
                    UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageGraphProfile
                    UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageGraphSlurrySystemCurve
                Case GraphDataForm.formusageEnum.formusageGraphSolutions
                    ' Solutions graphs hold pipes when ComponentsFilter is 0;
                    ' GraphItemsUpdateJctTags takes the values above 0.
                    If gs.ComponentsFilter = 0 Then UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageGraphSystemCurve
                Case GraphDataForm.formusageEnum.formusagePumpSystemCurve
                Case GraphDataForm.formusageEnum.formusageTransientWHForceData
                Case GraphDataForm.formusageEnum.formusageTransientWHJctData
                Case GraphDataForm.formusageEnum.formusageTransientWHPipeData
                    UpdateTagsinListTPipe(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageTransientXTSData
                    ' For XTS data, ComponentsFilter 1 marks a pipe list; the junction routine
                    ' takes every other value.
                    If gs.ComponentsFilter = 1 Then UpdateTagsinList(gs.List1, oldTag, newtag)
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Junction counterpart of GraphItemsUpdatePipeTags. Each graph type reaches the list update
    ''' only where List1 holds junction tags, with the component filter split the other way for
    ''' solutions and XTS graphs. All junction lists here use plain numeric entries.
    ''' </summary>
    Public Sub GraphItemsUpdateJctTags(ByVal oldTag As Integer, ByVal newtag As Integer)
        'find each graphset that uses a junction
        'and replace tags
        For Each gs As CGraphSet In CurrentGraphSets
            Select Case gs.GraphType
                Case GraphDataForm.formusageEnum.formusageGraphGradeline
                Case GraphDataForm.formusageEnum.formusageGraphProfile
                Case GraphDataForm.formusageEnum.formusageGraphSlurrySystemCurve
                Case GraphDataForm.formusageEnum.formusageGraphSolutions
                    If gs.ComponentsFilter > 0 Then UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageGraphSystemCurve
                    UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusagePumpSystemCurve
                    UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageTransientWHForceData
                Case GraphDataForm.formusageEnum.formusageTransientWHJctData
                    UpdateTagsinList(gs.List1, oldTag, newtag)
                Case GraphDataForm.formusageEnum.formusageTransientWHPipeData
                Case GraphDataForm.formusageEnum.formusageTransientXTSData
                    If gs.ComponentsFilter <> 1 Then UpdateTagsinList(gs.List1, oldTag, newtag)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Replaces every entry equal to oldval, not just the first. Entries are compared numerically,
    ''' so '007' matches 7 and is written back as '7'. Entries that CInt cannot convert throw, are
    ''' skipped by the empty Catch, and stay unchanged.
    ''' </summary>
    Public Sub UpdateTagsinList(ByVal list As System.Collections.Generic.List(Of String), ByVal oldval As Integer, ByVal newval As Integer)
        For ln As Integer = 0 To list.Count - 1
            Try
                If CInt(list(ln)) = oldval Then list(ln) = CStr(newval)
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Entries here have a fixed layout: two leading characters, a six-digit zero-padded tag, and
    ''' an optional remainder carried over unchanged. For example, 'AB000012rest' with oldval 12 and
    ''' newval 345 becomes 'AB000345rest'. Entries shorter than eight characters, or whose middle
    ''' six characters are not numeric, throw and are left as they are.
    ''' </summary>
    Public Sub UpdateTagsinListTPipe(ByVal list As System.Collections.Generic.List(Of String), ByVal oldval As Integer, ByVal newval As Integer)
        Dim val As String = ""
        Dim SurgeRadius As String = ""
        Dim NodeRadius As String = ""
        For ln As Integer = 0 To list.Count - 1
            Try
                SurgeRadius = list(ln).Substring(0, 2)
                val = list(ln).Substring(2, 6)
                If list(ln).Length > 8 Then NodeRadius = list(ln).Substring(8) Else NodeRadius = ""
                If CInt(val) = oldval Then
                    ' PadLeft restores the six-digit width. It does not truncate, so the layout
                    ' holds only for new tags of at most six digits.
                    val = newval.ToString.PadLeft(6, "0"c)
                    list(ln) = SurgeRadius & val & NodeRadius
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Works per pump curve in stages: AddPump stores the target flows under a key, ProcessPoints
    ''' fills each target's curve value from the segment that brackets it, and FinalizePoints turns
    ''' the results into sorted per-pump points that FinalizeSeries plots. ProcessPoints looks only
    ''' at the last two points of the series, so it has to run after each append for every segment
    ''' to be checked. Clear resets everything so the instance can be reused.
    ''' </summary>
    Class AORPORProcessor

        ''' <summary>
        ''' Eight parallel maps keyed by GetKey, holding the lower and upper flow (x) and curve
        ''' value (y) of the AOR and POR bounds.
        ''' </summary>
        Private valAORLx As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valAORUx As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valPORLx As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valPORUx As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valAORLy As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valAORUy As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valPORLy As Dictionary(Of String, Single) = New Dictionary(Of String, Single)
        Private valPORUy As Dictionary(Of String, Single) = New Dictionary(Of String, Single)

        ''' <summary>
        ''' Keyed per pump by its junction index as text; each inner map holds points named by bound
        ''' and variant, filled by FinalizePoints and read by FinalizeSeries.
        ''' </summary>
        Friend Property AORPoints As Dictionary(Of String, SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint)) = New Dictionary(Of String, SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint))
        Friend Property PORPoints As Dictionary(Of String, SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint)) = New Dictionary(Of String, SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint))

        Friend Sub Clear()
            AORPoints.Clear()
            PORPoints.Clear()
            valAORLx.Clear()
            valAORUx.Clear()
            valPORLx.Clear()
            valPORUx.Clear()
            valAORLy.Clear()
            valAORUy.Clear()
            valPORLy.Clear()
            valPORUy.Clear()
        End Sub

        ''' <summary>
        ''' Separates the variants of one pump's curve: junction 7 gives '7', '7P' with Percent100,
        ''' '7M' with Modified, or '7PM' with both.
        ''' </summary>
        Public Function GetKey(ByVal JctIdX As Integer, ByVal Percent100 As Boolean, ByVal Modified As Boolean) As String
            Dim key As String = CStr(JctIdX)
            If Percent100 Then key += "P"
            If Modified Then key += "M"

            Return key
        End Function

        ''' <summary>
        ''' Uses Dictionary.Add, so adding the same key twice without Clear throws
        ''' ArgumentException. AOR flows are converted from the pump's own AOR units to CFS and then
        ''' to the graph's unitName. All y values start at 0 until ProcessPoints finds them.
        ''' </summary>
        Friend Sub AddPump(ByVal PumpJctIndex As Integer, ByVal Percent100 As Boolean, ByVal Modified As Boolean, unitName As String)

            Dim PumpSpeed As Single = 0
            Dim key As String = GetKey(PumpJctIndex, Percent100, Modified)
            valAORLx.Add(key, JctObj(PumpJctIndex).JPump.AORLowFlowFullSpeed * UNITS.Convert_To_CFS(JctObj(PumpJctIndex).JPump.AORFlowUnits) * UNITS.Convert_From_CFS(unitName))
            valAORUx.Add(key, JctObj(PumpJctIndex).JPump.AORHighFlowFullSpeed * UNITS.Convert_To_CFS(JctObj(PumpJctIndex).JPump.AORFlowUnits) * UNITS.Convert_From_CFS(unitName))
            valPORLx.Add(key, PumpSpeed * JctObj(PumpJctIndex).JPump.PORLower / 100 * UNITS.Convert_From_CFS(unitName))
            valPORUx.Add(key, PumpSpeed * JctObj(PumpJctIndex).JPump.PORUpper / 100 * UNITS.Convert_From_CFS(unitName))
            valAORLy.Add(key, 0)
            valAORUy.Add(key, 0)
            valPORLy.Add(key, 0)
            valPORUy.Add(key, 0)

        End Sub

        ''' <summary>
        ''' A target flow x belongs to the last segment when XPrev &lt;= x &lt; X1, so a flow on a
        ''' shared point is resolved once, by the segment that starts there. For example, with
        ''' points at 100 and 200, a target of 100 is taken here and one of 200 waits for the next
        ''' segment. A target equal to the curve's final flow is never bracketed and keeps 0. With
        ''' fewer than two points nothing happens. A key AddPump never stored throws, and the error
        ''' is swallowed.
        ''' </summary>
        Friend Sub ProcessPoints(ByVal PumpJctIndex As Integer, ds As DevExpress.XtraCharts.Series, ByVal Percent100 As Boolean, ByVal Modified As Boolean)
            Dim XPreviousPt As Single
            Dim YPreviousPt As Single
            Dim X1 As Single
            Dim Y1 As Single
            Dim Y2 As Single
            Dim key As String = GetKey(PumpJctIndex, Percent100, Modified)

            XPreviousPt = 0
            YPreviousPt = 0
            X1 = 0
            Y1 = 0
            Y2 = 0

            Try
                If CType(ds, DevExpress.XtraCharts.Series).Points.Count > 1 Then
                    XPreviousPt = ds.Points(CType(ds, DevExpress.XtraCharts.Series).Points.Count - 2).NumericalArgument
                    YPreviousPt = ds.Points(CType(ds, DevExpress.XtraCharts.Series).Points.Count - 2).Values(0)
                    X1 = ds.Points(CType(ds, DevExpress.XtraCharts.Series).Points.Count - 1).NumericalArgument
                    Y1 = ds.Points(CType(ds, DevExpress.XtraCharts.Series).Points.Count - 1).Values(0)
                    If valAORLx(key) >= XPreviousPt And valAORLx(key) < X1 Then
                        ' A later bracketing segment overwrites an earlier result, so the last
                        ' match along the series wins.
                        valAORLy(key) = CommonNumbers.Interpolate_Y(valAORLx(key), XPreviousPt, X1, YPreviousPt, Y1)
                    End If
                    If valAORUx(key) >= XPreviousPt And valAORUx(key) < X1 Then
                        valAORUy(key) = CommonNumbers.Interpolate_Y(valAORUx(key), XPreviousPt, X1, YPreviousPt, Y1)
                    End If
                    If valPORLx(key) >= XPreviousPt And valPORLx(key) < X1 Then
                        valPORLy(key) = CommonNumbers.Interpolate_Y(valPORLx(key), XPreviousPt, X1, YPreviousPt, Y1)
                    End If
                    If valPORUx(key) >= XPreviousPt And valPORUx(key) < X1 Then
                        valPORUy(key) = CommonNumbers.Interpolate_Y(valPORUx(key), XPreviousPt, X1, YPreviousPt, Y1)
                    End If
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Adds only bounds whose flow is above 0, so a zero bound produces no point. Names are 'L'
        ''' or 'U', plus 'Y' for the 100% curve and 'X' for the modified one, such as 'LY'; as
        ''' SortedDictionary keys, every lower name sorts before every upper name. A second call for
        ''' the same pump and variant throws on Add, and the Catch skips the rest of the call.
        ''' </summary>
        Friend Sub FinalizePoints(ByVal PumpJctIndex As Integer, ByVal Percent100 As Boolean, ByVal Modified As Boolean)
            Try

                Dim pumpIdX As Integer = PumpJctIndex
                Dim key As String = GetKey(PumpJctIndex, Percent100, Modified)

                Dim AORLowerPoint As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(valAORLx(key), New Double() {valAORLy(key)})
                Dim AORUpperPoint As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(valAORUx(key), New Double() {valAORUy(key)})
                Dim PORLowerPoint As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(valPORLx(key), New Double() {valPORLy(key)})
                Dim PORUpperPoint As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(valPORUx(key), New Double() {valPORUy(key)})

                Dim prefix As String = ""
                If Percent100 Then prefix += "Y"
                If Modified Then prefix += "X"

                ' A pump gets its own sorted maps the first time one of its variants is finalized.
                If Not AORPoints.ContainsKey(CStr(PumpJctIndex)) Then AORPoints.Add(CStr(Math.Abs(PumpJctIndex)), New SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint))
                If Not PORPoints.ContainsKey(CStr(PumpJctIndex)) Then PORPoints.Add(CStr(PumpJctIndex), New SortedDictionary(Of String, DevExpress.XtraCharts.SeriesPoint))

                If AORLowerPoint.NumericalArgument > 0 Then
                    AORPoints(CStr(pumpIdX)).Add("L" & prefix, AORLowerPoint)
                End If

                If AORUpperPoint.NumericalArgument > 0 Then
                    AORPoints(CStr(pumpIdX)).Add("U" & prefix, AORUpperPoint)
                End If

                If PORLowerPoint.NumericalArgument > 0 Then
                    PORPoints(CStr(pumpIdX)).Add("L" & prefix, PORLowerPoint)
                End If

                If PORUpperPoint.NumericalArgument > 0 Then
                    PORPoints(CStr(pumpIdX)).Add("U" & prefix, PORUpperPoint)
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Builds one series per pump for each requested range, with legend '&lt;id&gt;AOR' or
        ''' '&lt;id&gt;POR' and Tag 'AOR&lt;id&gt;' or 'POR&lt;id&gt;'. Points come out in key
        ''' order, all lowers then all uppers. After half of them, a NaN point at the same flow is
        ''' inserted between the two groups. With four points it follows the second. With an odd
        ''' count such as 3, Count / 2 is 1.5 and never equals the integer counter, so nothing is
        ''' inserted. The series are returned to the caller, not added to the chart here.
        ''' </summary>
        Friend Function FinalizeSeries(ByVal AOR As Boolean, ByVal POR As Boolean, ByVal Show100Percent As Boolean) As List(Of DevExpress.XtraCharts.Series)
            Dim Dpumpseries As New List(Of DevExpress.XtraCharts.Series)
            Dim Afterpointcount As Integer

            If AOR Then
                ' The string keys are converted to Integer by For Each, then turned back into text
                ' to index the map.
                For Each Id As Integer In AORPoints.Keys
                    If AORPoints.Count > 0 Then
                        Dim Dpump As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew
                        Afterpointcount = 0
                        CType(Dpump, DevExpress.XtraCharts.SeriesBase).LegendText = CStr(Id) & "AOR"
                        For Each sp As DevExpress.XtraCharts.SeriesPoint In AORPoints(CStr(Id)).Values
                            Afterpointcount += 1
                            FORMGraph.GraphSeriesAddPoint(Dpump, sp.Argument, CType(sp.Values(0), Single))
                            If AORPoints(CStr(Id)).Count / 2 = Afterpointcount Then
                                FORMGraph.GraphSeriesAddPoint(Dpump, sp.Argument, Single.NaN)
                            End If
                        Next sp

                        Dpump.Tag = "AOR" & CStr(Id)
                        Dpumpseries.Add(Dpump)
                    End If
                Next
            End If

            If POR Then
                For Each Id As Integer In PORPoints.Keys
                    If PORPoints.Count > 0 Then
                        Dim Dpump As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew
                        Afterpointcount = 0
                        CType(Dpump, DevExpress.XtraCharts.SeriesBase).LegendText = CStr(Id) & "POR"
                        For Each sp As DevExpress.XtraCharts.SeriesPoint In PORPoints(CStr(Id)).Values
                            Afterpointcount += 1
                            FORMGraph.GraphSeriesAddPoint(Dpump, sp.Argument, CType(sp.Values(0), Single))
                            If PORPoints(CStr(Id)).Count / 2 = Afterpointcount Then
                                FORMGraph.GraphSeriesAddPoint(Dpump, sp.Argument, Single.NaN)
                            End If
                        Next sp

                        Dpump.Tag = "POR" & CStr(Id)
                        Dpumpseries.Add(Dpump)
                    End If
                Next
            End If

            Return Dpumpseries
        End Function

    End Class

End Module
