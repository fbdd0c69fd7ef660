Option Compare Text

Partial Module Graph

    ' The quick graphs of the workspace selection: the Graph menu's profile, transient junction and
    ' transient pipe commands each list one link a parameter. A link draws that parameter for the
    ' selected pipes or junctions in the Graph Results window, through the graph data form.

    ''' <summary>
    ''' One link a profile parameter, for the pipes in SelectedWSPipeInletTags.
    ''' </summary>
    Friend Sub LoadGraphProfileLinks()
        If NumPipeProfileParameters = 0 Then LoadPipeProfileParameters()
        For i As Integer = 0 To NumPipeProfileParameters - 1
            Dim Parameter As Integer = i
            AddGraphLink(FORMMenus.tb_gr_GFWProfile, LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeProfileParameters(i).Description, "", "", "", ""), Sub() GraphProfileLinkClick(Parameter))
        Next
    End Sub

    ''' <summary>
    ''' One link a junction transient parameter, for the junctions in SelectedWSJunctionTags.
    ''' </summary>
    Friend Sub LoadGraphTransientJunctionLinks()
        If COMPDATA.JctTransGraphOutputParams Is Nothing Then Exit Sub
        For i As Integer = 0 To COMPDATA.JctTransGraphOutputParams.Length - 1
            If COMPDATA.JctTransGraphOutputParams(i) Is Nothing Then Continue For
            Dim Parameter As Integer = i
            AddGraphLink(FORMMenus.tb_gr_GFWTransientJunction, COMPDATA.JctTransGraphOutputParams(i).OutputCtrlName, Sub() GraphTransientJunctionLinkClick(Parameter))
        Next
    End Sub

    ''' <summary>
    ''' One link a pipe transient parameter, for the inlets and outlets of the selected pipes.
    ''' </summary>
    Friend Sub LoadGraphTransientPipeLinks()
        LoadGraphTransientPipeLinksOf(True)
    End Sub

    ''' <summary>
    ''' As LoadGraphTransientPipeLinks, for the pipes connected to the selected junctions: each
    ''' pipe at its end on the junction (the inlet pipes' outlets and the outlet pipes' inlets).
    ''' </summary>
    Friend Sub LoadGraphTransientPipeLinksWithoutStations()
        LoadGraphTransientPipeLinksOf(False)
    End Sub

    Private Sub LoadGraphTransientPipeLinksOf(ByVal BothEnds As Boolean)
        If COMPDATA.PipeTransOutputParams Is Nothing Then Exit Sub
        For i As Integer = 0 To COMPDATA.PipeTransOutputParams.Length - 1
            If COMPDATA.PipeTransOutputParams(i) Is Nothing Then Continue For
            Dim Parameter As Integer = i
            AddGraphLink(FORMMenus.tb_gr_GFWTransientPipe, COMPDATA.PipeTransOutputParams(i).OutputCtrlName, Sub() GraphTransientPipeLinkClick(Parameter, BothEnds))
        Next
    End Sub

    ' Adds a link whose command runs Clicked.
    Private Sub AddGraphLink(ByVal Menu As C1.Win.C1Command.C1CommandMenu, ByVal Text As String, ByVal Clicked As Action)
        Dim cmd As New C1.Win.C1Command.C1Command
        cmd.Text = Text
        AddHandler cmd.Click, Sub(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Clicked()
        Dim link As New C1.Win.C1Command.C1CommandLink
        link.Command = cmd
        Menu.CommandLinks.Add(link)
    End Sub

    ' The tags of a selection, without the empty slots.
    Private Function TagList(ByVal Tags As Integer()) As List(Of String)
        Dim L As New List(Of String)
        If Tags Is Nothing Then Return L
        For Each T As Integer In Tags
            If T <> 0 AndAlso Not L.Contains(CStr(T)) Then L.Add(CStr(T))
        Next
        Return L
    End Function

    Private Sub GraphProfileLinkClick(ByVal Parameter As Integer)
        Dim gs As New CGraphSet
        gs.GraphType = GraphDataForm.formusageEnum.formusageGraphProfile
        gs.PathType = 0
        gs.List1 = TagList(SelectedWSPipeInletTags)
        gs.Parameters.Add(Parameter)
        ' The axes in the preferred units, as the graph data form picks them.
        If ParameterData.PreferredUnits IsNot Nothing Then
            gs.XUnits = ParameterData.PreferredUnits(UnitTypeEnum.UnitType_Length)
            Dim UnitType As Integer = COMPDATA.PipeOutputParams(PipeProfileParameters(Parameter).InletPipeOutputType).UnitType
            If UnitType >= 0 Then gs.YUnits = ParameterData.PreferredUnits(UnitType)
        End If
        gs.ShowSteadyState = True
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then gs.ShowMaxMin = 1
        ShowGraphLink(gs)
    End Sub

    Private Sub GraphTransientJunctionLinkClick(ByVal Parameter As Integer)
        Dim gs As New CGraphSet
        gs.GraphType = GraphDataForm.formusageEnum.formusageTransientWHJctData
        gs.List1 = TagList(SelectedWSJunctionTags)
        gs.FlowRateAuto = True
        gs.Parameters.Add(Parameter)
        ShowGraphLink(gs)
    End Sub

    Private Sub GraphTransientPipeLinkClick(ByVal Parameter As Integer, ByVal BothEnds As Boolean)
        Dim gs As New CGraphSet
        gs.GraphType = GraphDataForm.formusageEnum.formusageTransientWHPipeData
        ' "pi" is a pipe's inlet and "pe" its outlet, then the six-digit pipe number.
        For Each T As String In TagList(SelectedWSPipeInletTags)
            If BothEnds Then gs.List1.Add("pi" & T.PadLeft(6, "0"c))
            gs.List1.Add("pe" & T.PadLeft(6, "0"c))
        Next
        If Not BothEnds Then
            For Each T As String In TagList(SelectedWSPipeOutletTags)
                gs.List1.Add("pi" & T.PadLeft(6, "0"c))
            Next
        End If
        gs.FlowRateAuto = True
        gs.Parameters.Add(Parameter)
        ShowGraphLink(gs)
    End Sub

    ' Draws the graph set, unsaved, in the current graph tab and brings the Graph Results window up.
    Private Sub ShowGraphLink(ByVal gs As CGraphSet)
        FORMMDI.GraphList.GraphProcessStart()
        Try
            FORMGraphData.GraphParamsLoad(gs.GetProperties())
            FORMGraphData.ShowGraph("")
        Finally
            FORMMDI.GraphList.GraphProcessEnd(False, True)
        End Try
        FORMMDI.SetActiveForm(FormGraphTabber)
    End Sub

End Module
