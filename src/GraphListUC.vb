Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Graph List of the side panel: the model's graph folders (Graph.CurrentGraphGroups) with
''' their saved graphs (CurrentGraphSets) as a tree, and the Graph List menu commands that create,
''' save, load, copy, rename, move and delete them.
''' </summary>
Friend Class GraphListUC

    Private Sub GraphListUC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lst_Current.ImageList = Graph.GraphIcons
        If FORMMenus IsNot Nothing Then FORMMenus.C1CommandHolder1.SetC1ContextMenu(lst_Current, FORMMenus.ts_GraphList)
    End Sub

#Region " The tree "

    ''' <summary>Builds the tree again and selects the graph named SelectName (-1 selects nothing).</summary>
    Public Sub GraphStateLoadList(ByVal SelectName As Object)
        Dim GroupNodes As New Dictionary(Of String, TreeNode)(StringComparer.OrdinalIgnoreCase)
        lst_Current.BeginUpdate()
        lst_Current.Nodes.Clear()
        For Each grp As CGraphGroup In Graph.CurrentGraphGroups.Values
            Dim gn As New TreeNode(If(grp.DisplayName <> "", grp.DisplayName, grp.Name))
            gn.Tag = grp
            gn.ImageIndex = Graph.GraphIconsUnloaded + 11
            gn.SelectedImageIndex = gn.ImageIndex
            lst_Current.Nodes.Add(gn)
            If Not GroupNodes.ContainsKey(grp.Name) Then GroupNodes.Add(grp.Name, gn)
        Next
        Dim Sets As New List(Of CGraphSet)(CurrentGraphSets)
        Sets.Sort(Function(a, b) a.Index.CompareTo(b.Index))
        For Each gs As CGraphSet In Sets
            Dim gn As TreeNode = Nothing
            If Not GroupNodes.TryGetValue(gs.Group, gn) Then
                If lst_Current.Nodes.Count = 0 Then Continue For
                gn = lst_Current.Nodes(0)
            End If
            Dim n As New TreeNode(gs.Name)
            n.Tag = gs
            n.ImageIndex = Graph.GraphIconsUnloaded + CInt(gs.GraphType)
            n.SelectedImageIndex = n.ImageIndex
            gn.Nodes.Add(n)
        Next
        lst_Current.ExpandAll()
        lst_Current.EndUpdate()
        If TypeOf SelectName Is String Then
            Dim Found As TreeNode = CommonControls.FindTreeNodeByText(lst_Current, CStr(SelectName))
            If Found IsNot Nothing Then lst_Current.SelectedNode = Found
        End If
    End Sub

    Private Function SelectedSet() As CGraphSet
        If lst_Current.SelectedNode Is Nothing Then Return Nothing
        Return TryCast(lst_Current.SelectedNode.Tag, CGraphSet)
    End Function

    ''' <summary>The folder of the selected node (the first folder when nothing is selected).</summary>
    Private Function SelectedGroup() As CGraphGroup
        Dim n As TreeNode = lst_Current.SelectedNode
        If n IsNot Nothing AndAlso n.Level = 1 Then n = n.Parent
        If n Is Nothing AndAlso lst_Current.Nodes.Count > 0 Then n = lst_Current.Nodes(0)
        If n Is Nothing Then Return Nothing
        Return TryCast(n.Tag, CGraphGroup)
    End Function

    Private Function NameInUse(ByVal Name As String) As Boolean
        For Each gs As CGraphSet In CurrentGraphSets
            If gs.Name = Name Then Return True
        Next
        Return False
    End Function

    Private Function AskName(ByVal Prompt As String, ByVal DefaultName As String) As String
        Dim Name As String = Trim(InputBox(Prompt, AFTAppName, DefaultName))
        If Name <> "" AndAlso NameInUse(Name) Then
            MsgBox("A graph named " & Name & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
            Return ""
        End If
        Return Name
    End Function

    ''' <summary>Gives the graphs of a folder the order of their nodes.</summary>
    Private Sub Renumber(ByVal GroupNode As TreeNode)
        For Each n As TreeNode In GroupNode.Nodes
            CType(n.Tag, CGraphSet).Index = n.Index
        Next
    End Sub

#End Region

#Region " Busy state "

    ''' <summary>Marks a graph being built: the wait cursor shows and the list takes no input.</summary>
    Public Sub GraphProcessStart(Optional ByVal ShowWait As Boolean = True)
        If ShowWait Then Cursor.Current = Cursors.WaitCursor
        lst_Current.Enabled = False
    End Sub

    ''' <summary>Ends GraphProcessStart; the list and the tab names are brought up to date when asked.</summary>
    Public Sub GraphProcessEnd(Optional ByVal RefreshList As Boolean = True, Optional ByVal RefreshTabs As Boolean = True)
        lst_Current.Enabled = True
        Cursor.Current = Cursors.Default
        If RefreshList Then GraphStateLoadList(FORMGraph.GraphGraphset.Name)
        If RefreshTabs AndAlso FormGraphTabber IsNot Nothing Then FormGraphTabber.SetTabStyles()
    End Sub

#End Region

#Region " Menu commands "

    ''' <summary>Adds an empty graph entry under the selected folder; returns its name ("" when cancelled).</summary>
    Public Function menuNew() As String
        Dim Name As String = AskName("Name of the new graph:", "")
        If Name = "" Then Return ""
        Dim grp As CGraphGroup = SelectedGroup()
        Dim gs As New CGraphSet
        gs.Name = Name
        If grp IsNot Nothing Then gs.Group = grp.Name
        gs.Index = CurrentGraphSets.Count
        CurrentGraphSets.Add(gs)
        GraphStateLoadList(Name)
        Return Name
    End Function

    ''' <summary>Saves the current graph into its entry, or into a new one when it has none.</summary>
    Public Sub menuSave()
        Dim n As TreeNode = CommonControls.FindTreeNodeByText(lst_Current, FORMGraph.GraphGraphset.Name)
        If n Is Nothing OrElse n.Level <> 1 Then
            Dim Name As String = menuNew()
            If Name = "" Then Exit Sub
            FORMGraph.GraphGraphset.Name = Name
            n = CommonControls.FindTreeNodeByText(lst_Current, Name)
        End If
        Dim gs As CGraphSet = CType(n.Tag, CGraphSet)
        Dim Group As String = gs.Group
        Dim Index As Integer = gs.Index
        gs.SetProperties(FORMGraph.GraphGraphset.GetProperties())
        gs.Format.SetProperties(FORMGraph)
        gs.Group = Group
        gs.Index = Index
        FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
        If FormGraphTabber IsNot Nothing Then FormGraphTabber.SetTabStyles()
    End Sub

    ''' <summary>Draws the selected graph in the current graph tab.</summary>
    Public Sub menuLoad()
        Dim gs As CGraphSet = SelectedSet()
        If gs Is Nothing Then Exit Sub
        GraphProcessStart()
        Try
            FORMGraphData.GraphParamsLoad(gs.GetProperties())
            FORMGraphData.ShowGraph(gs.Name)
        Finally
            GraphProcessEnd(False, True)
        End Try
    End Sub

    ''' <summary>Draws the selected graph in a new graph tab.</summary>
    Public Sub menuLoadIntoNewTab()
        If SelectedSet() Is Nothing Then Exit Sub
        FormGraphTabber.AddNewGraph(Nothing, Nothing, True)
        Graph.SetGraphForm(FORMGraph)
        menuLoad()
    End Sub

    ''' <summary>Draws each graph of the selected folder in a tab of its own.</summary>
    Public Sub menuLoadSetsInNewTabs()
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If n.Level = 1 Then n = n.Parent
        For Each c As TreeNode In n.Nodes
            lst_Current.SelectedNode = c
            menuLoadIntoNewTab()
        Next
    End Sub

    ''' <summary>Draws the graphs of the selected folder one after another in the current tab.</summary>
    Public Sub menuLoadSetsInSameTab()
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If n.Level = 1 Then n = n.Parent
        For Each c As TreeNode In n.Nodes
            lst_Current.SelectedNode = c
            menuLoad()
        Next
    End Sub

    ''' <summary>Draws the graphs of the selected folder together in one graph.</summary>
    Public Sub menuLoadSetsInSameGraph()
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If n.Level = 1 Then n = n.Parent
        If n.Nodes.Count = 0 Then Exit Sub
        Dim gs As CGraphSet = CType(n.Nodes(0).Tag, CGraphSet)
        GraphProcessStart()
        Try
            FORMGraphData.GraphParamsLoad(gs.GetProperties())
            FORMGraphData.ShowGraph(gs.Name)
        Finally
            GraphProcessEnd(False, True)
        End Try
    End Sub

    ''' <summary>Draws the selected graph for every scenario of the model.</summary>
    Public Sub menuLoadMultiScenario()
        Dim grp As CGraphGroup = SelectedGroup()
        If grp IsNot Nothing Then grp.MultiScenario = True
        menuLoadSetsInSameGraph()
    End Sub

    ''' <summary>Copies the selected graph (or the one given) under a new name.</summary>
    Public Sub menuDupe(ByVal Source As CGraphSet)
        If Source Is Nothing Then Source = SelectedSet()
        If Source Is Nothing Then Exit Sub
        Dim Name As String = AskName("Name of the copy:", "Copy of " & Source.Name)
        If Name = "" Then Exit Sub
        Dim gs As New CGraphSet
        gs.SetProperties(Source.GetProperties())
        gs.Name = Name
        gs.Group = Source.Group
        gs.Index = CurrentGraphSets.Count
        CurrentGraphSets.Add(gs)
        GraphStateLoadList(Name)
    End Sub

    Public Sub menuRename()
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If n.Level = 0 Then
            Dim grp As CGraphGroup = CType(n.Tag, CGraphGroup)
            Dim NewName As String = Trim(InputBox("New folder name:", AFTAppName, n.Text))
            If NewName = "" Then Exit Sub
            grp.DisplayName = NewName
            GraphStateLoadList(-1)
        Else
            Dim NewName As String = AskName("New graph name:", n.Text)
            If NewName = "" Then Exit Sub
            Dim gs As CGraphSet = CType(n.Tag, CGraphSet)
            If FORMGraph.GraphGraphset.Name = gs.Name Then FORMGraph.GraphGraphset.Name = NewName
            gs.Name = NewName
            GraphStateLoadList(NewName)
            If FormGraphTabber IsNot Nothing Then FormGraphTabber.SetTabStyles()
        End If
    End Sub

    ''' <summary>Deletes the selected graph, or the selected folder with its graphs.</summary>
    Public Sub menuDelete(ByVal Confirm As Boolean)
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If Confirm AndAlso MsgBox("Delete " & n.Text & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) <> MsgBoxResult.Yes Then Exit Sub
        If n.Level = 1 Then
            CurrentGraphSets.Remove(CType(n.Tag, CGraphSet))
        Else
            Dim grp As CGraphGroup = CType(n.Tag, CGraphGroup)
            ' The first folder holds the graphs outside any folder and stays.
            If Graph.CurrentGraphGroups.IndexOfValue(grp) = 0 Then Exit Sub
            CurrentGraphSets.RemoveAll(Function(gs) gs.Group = grp.Name)
            Graph.CurrentGraphGroups.RemoveAt(Graph.CurrentGraphGroups.IndexOfValue(grp))
        End If
        GraphStateLoadList(-1)
    End Sub

    Public Sub MenuDeleteAll()
        If CurrentGraphSets.Count = 0 Then Exit Sub
        If MsgBox("Delete all graphs in the Graph List?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) <> MsgBoxResult.Yes Then Exit Sub
        CurrentGraphSets.Clear()
        GraphStateLoadList(-1)
    End Sub

    ''' <summary>Closes every graph tab (asking first when Confirm is set), leaving one empty graph.</summary>
    Public Sub MenuCloseAll(ByVal Confirm As Boolean)
        If Confirm AndAlso MsgBox("Close all graph tabs?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) <> MsgBoxResult.Yes Then Exit Sub
        FORMGraph = Nothing
        FormGraphTabber.ClearGraphs(True)
    End Sub

    Public Sub menumoveGraphUp()
        MoveSelected(-1)
    End Sub

    Public Sub menuMoveGraphDown()
        MoveSelected(1)
    End Sub

    Private Sub MoveSelected(ByVal Direction As Integer)
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing OrElse n.Level <> 1 Then Exit Sub
        Dim p As TreeNode = n.Parent
        Dim NewPos As Integer = n.Index + Direction
        If NewPos < 0 Or NewPos >= p.Nodes.Count Then Exit Sub
        p.Nodes.Remove(n)
        p.Nodes.Insert(NewPos, n)
        Renumber(p)
        lst_Current.SelectedNode = n
    End Sub

    Public Sub menuAddNewGroup()
        Dim Name As String = Trim(InputBox("Name of the new graph folder:", AFTAppName, ""))
        If Name = "" Then Exit Sub
        If Graph.CurrentGraphGroups.ContainsKey(Name) Then
            MsgBox("A graph folder named " & Name & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        Dim grp As New CGraphGroup("")
        grp.Name = Name
        grp.DisplayName = Name
        grp.Index = Graph.CurrentGraphGroups.Count
        Graph.CurrentGraphGroups.Add(Name, grp)
        GraphStateLoadList(-1)
    End Sub

    ''' <summary>Keeps the current tab's layout as the selected folder's layout.</summary>
    Public Sub menuSaveGroupLayout()
        Dim grp As CGraphGroup = SelectedGroup()
        If grp Is Nothing Then Exit Sub
        grp.Format.SetProperties(FORMGraph)
        grp.Layout = grp.Format.GetProperties()
    End Sub

    ''' <summary>Puts the selected folder's kept layout back on the current graph.</summary>
    Public Sub menuResetGroupLayout()
        Dim grp As CGraphGroup = SelectedGroup()
        If grp Is Nothing OrElse grp.Layout = "" Then Exit Sub
        grp.Format.SetProperties(grp.Layout)
        grp.Format.ApplyProperties(FORMGraph, True)
    End Sub

    ''' <summary>Shows or hides the data table beside the current graph.</summary>
    Public Sub menuShowHideData()
        With FORMGraph
            .tb_gr_ShowData.Checked = Not .tb_gr_ShowData.Checked
            .tb_gr_ShowData.Pressed = .tb_gr_ShowData.Checked
            .panelData.Visible = .tb_gr_ShowData.Checked
        End With
    End Sub

    ''' <summary>Brings the graph formatting panel to the front of the graph tab of the side panel.</summary>
    Public Sub menuGraphFormat()
        FORMMDIControls.tbGraphList.PageVisible = True
        FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbGraphList
        If FORMGraphFormatting IsNot Nothing Then
            FORMGraphFormatting.Show()
            FORMGraphFormatting.BringToFront()
        End If
    End Sub

    ''' <summary>Prints each graph of the selected folder.</summary>
    Public Sub menuPrintAll()
        Dim n As TreeNode = lst_Current.SelectedNode
        If n Is Nothing Then Exit Sub
        If n.Level = 1 Then n = n.Parent
        For Each c As TreeNode In n.Nodes
            lst_Current.SelectedNode = c
            menuLoad()
            PrinterMod.PrintReport()
        Next
    End Sub

#End Region

End Class
