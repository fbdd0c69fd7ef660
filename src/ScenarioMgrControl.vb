Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Scenario Manager tab of the side panel: the scenario tree of the model, the notes of the
''' selected scenario and the commands that load, rename, expand and collapse scenarios.
''' </summary>
Friend Class ScenarioMgrControl

    ''' <summary>
    ''' Set while initialize rebuilds the tree and while AfterSelect fills the notes box, so that
    ''' TXT_Notes_TextChanged does not write text set by code back into a scenario's notes.
    ''' </summary>
    Private mFilling As Boolean

    ''' <summary>Builds the scenario tree from the scenario manager; each node's Tag is the scenario's full path.</summary>
    Public Sub initialize()
        Dim I As Integer
        ' Maps each scenario's full path to its node, ignoring case, so that a scenario can find
        ' its parent's node through its Parent path.
        Dim Nodes As New Dictionary(Of String, TreeNode)(StringComparer.OrdinalIgnoreCase)
        mFilling = True
        TVW_Scenarios.BeginUpdate()
        TVW_Scenarios.Nodes.Clear()
        With COMPDATA.ScenarioMgr
            For I = 1 To .NumScenarios
                Dim s As CScenario = .Scenario(I)
                Dim Node As New TreeNode(s.Name)
                Node.Tag = s.FullPath
                Dim ParentNode As TreeNode = Nothing
                ' The parent's node must already be in the map, so a parent has to come before its
                ' child in index order. An empty Parent, or a parent path not yet added, puts the
                ' node at the top level.
                If s.Parent <> "" AndAlso Nodes.TryGetValue(s.Parent, ParentNode) Then
                    ParentNode.Nodes.Add(Node)
                Else
                    TVW_Scenarios.Nodes.Add(Node)
                End If
                ' When two scenarios share a full path, only the first node is kept in the map,
                ' and later children attach to that node.
                If Not Nodes.ContainsKey(s.FullPath) Then Nodes.Add(s.FullPath, Node)
                ' The current scenario is drawn in bold, found by comparing CurrentNumber with the
                ' loop index.
                If I = .CurrentNumber Then Node.NodeFont = New Font(TVW_Scenarios.Font, FontStyle.Bold)
            Next I
        End With
        TVW_Scenarios.ExpandAll()
        TVW_Scenarios.EndUpdate()
        mFilling = False
        ' The tree was cleared, so the current scenario is selected again here. That raises
        ' AfterSelect, which loads the scenario's notes into the notes box.
        FindScenarioNode(COMPDATA.ScenarioMgr.CurrentPathName, True)
    End Sub

    ''' <summary>The node of the scenario with this full path (Nothing when there is none); selected when asked.</summary>
    Public Function FindScenarioNode(ByVal FullPath As String, ByVal SelectIt As Boolean) As TreeNode
        Dim Found As TreeNode = FindNode(TVW_Scenarios.Nodes, FullPath)
        If Found IsNot Nothing And SelectIt Then TVW_Scenarios.SelectedNode = Found
        Return Found
    End Function

    ''' <summary>
    ''' Searches depth-first, comparing each node's Tag with FullPath case-insensitively under
    ''' Option Compare Text. It returns the first match in pre-order, or Nothing when no node
    ''' matches.
    ''' </summary>
    Private Function FindNode(ByVal Nodes As TreeNodeCollection, ByVal FullPath As String) As TreeNode
        For Each n As TreeNode In Nodes
            If CStr(n.Tag) = FullPath Then Return n
            Dim Found As TreeNode = FindNode(n.Nodes, FullPath)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>Selects the base scenario, the root of the tree, and loads it.</summary>
    Public Sub SetScenarioTreeToBase()
        ' An empty tree leaves nothing to select or load.
        If TVW_Scenarios.Nodes.Count = 0 Then Exit Sub
        TVW_Scenarios.SelectedNode = TVW_Scenarios.Nodes(0)
        LoadSelected()
    End Sub

    ''' <summary>
    ''' Returns 0 when nothing is selected, and otherwise the manager's index for the selected
    ''' node's path. Callers treat 0 or less as no scenario.
    ''' </summary>
    Private Function SelectedIndex() As Integer
        If TVW_Scenarios.SelectedNode Is Nothing Then Return 0
        Return COMPDATA.ScenarioMgr.GetScenarioIndex(CStr(TVW_Scenarios.SelectedNode.Tag))
    End Function

    ''' <summary>Keeps the model's changes in the current scenario and loads the selected one.</summary>
    Private Sub LoadSelected()
        If TVW_Scenarios.SelectedNode Is Nothing Then Exit Sub
        Dim FullPath As String = CStr(TVW_Scenarios.SelectedNode.Tag)
        ' Choosing the scenario that is already current does nothing, so double-clicking the bold
        ' node does not reload it.
        If FullPath = COMPDATA.ScenarioMgr.CurrentPathName Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' The current scenario is updated before SetScenario changes which scenario is current.
        COMPDATA.ScenarioMgr.UpdateCurrentScenario(True)
        ' SetScenario returns error text, and an empty string means success. The message is shown
        ' only after the wait cursor is reset.
        Dim ErrStr As String = COMPDATA.ScenarioMgr.SetScenario(FullPath)
        Cursor.Current = Cursors.Default
        If Len(ErrStr) > 0 Then MsgBox(ErrStr, MsgBoxStyle.Exclamation, AFTAppName)
        ' The tree is rebuilt so the bold marking moves to the newly current scenario and the
        ' selection is restored to it.
        initialize()
    End Sub

    Private Sub tsLoad_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tsLoad.Click
        LoadSelected()
    End Sub

    Private Sub TVW_Scenarios_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TVW_Scenarios.NodeMouseDoubleClick
        ' LoadSelected reads SelectedNode, so the double-clicked node is made the selection first.
        TVW_Scenarios.SelectedNode = e.Node
        LoadSelected()
    End Sub

    Private Sub tsbExpand_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tsbExpand.Click
        TVW_Scenarios.ExpandAll()
    End Sub

    Private Sub tsbCollapse_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tsbCollapse.Click
        TVW_Scenarios.CollapseAll()
    End Sub

    Private Sub mMoreOptions_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mMoreOptions.Click
        ' The scenario context menu opens at the top-left corner of the tree.
        cmScenario.ShowContextMenu(TVW_Scenarios, New Point(0, 0))
    End Sub

    Private Sub mRename_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mRename.Click
        Dim Index As Integer = SelectedIndex()
        If Index <= 0 Then Exit Sub
        Dim NewName As String = Trim(InputBox("New scenario name:", AFTAppName, TVW_Scenarios.SelectedNode.Text))
        ' InputBox returns an empty string on Cancel. An empty or unchanged name stops here, and
        ' the comparison ignores case under Option Compare Text.
        If NewName = "" Or NewName = TVW_Scenarios.SelectedNode.Text Then Exit Sub
        COMPDATA.ScenarioMgr.RenameScenario(Index, NewName, False, True, True)
        initialize()
    End Sub

    ''' <summary>A child of the selected scenario, named by the user, made current.</summary>
    Private Sub tsb_CreateChild_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles tsb_CreateChild.Click, tsb_CreateChildNoOutput.Click
        Dim Index As Integer = SelectedIndex()
        If Index <= 0 Then Exit Sub
        ' Both toolbar buttons share this handler and act the same here. The default name uses the
        ' scenario count, so with 4 scenarios it is "Child 4".
        CreateChild(Index, Trim(InputBox("Child scenario name:", AFTAppName, "Child " & ToSTR(COMPDATA.ScenarioMgr.NumScenarios))))
    End Sub

    Private Sub CreateChild(ByVal ParentIndex As Integer, ByVal NewName As String)
        If NewName = "" Then Exit Sub
        Dim NewIndex As Integer = COMPDATA.ScenarioMgr.CreateChildScenario(ParentIndex, NewName)
        ' A result of 0 means no scenario was made, and this code reports that as a duplicate
        ' child name.
        If NewIndex = 0 Then
            MsgBox("The scenario already has a child named " & NewName & ".", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        ' The tree is rebuilt to show the new node, which is then selected. LoadSelected is the
        ' step that makes it current.
        initialize()
        FindScenarioNode(COMPDATA.ScenarioMgr.Scenario(NewIndex).FullPath, True)
        LoadSelected()
    End Sub

    Private Sub mClone_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mCloneWithoutChildren.Click, mCloneWithChildren.Click
        Dim Index As Integer = SelectedIndex()
        ' Index 1 is excluded along with no selection, so the first scenario cannot be cloned from
        ' here.
        If Index <= 1 Then Exit Sub
        Dim NewName As String = Trim(InputBox("Name of the copy:", AFTAppName, TVW_Scenarios.SelectedNode.Text & " Copy"))
        If NewName = "" Then Exit Sub
        ' The sender decides whether children are copied. A result of 0 is reported as a name
        ' clash, and the tree is rebuilt either way.
        If COMPDATA.ScenarioMgr.CloneScenario(Index, NewName, sender Is mCloneWithChildren) = 0 Then
            MsgBox("A scenario named " & NewName & " is already there.", MsgBoxStyle.Exclamation, AFTAppName)
        End If
        initialize()
    End Sub

    Private Sub mDelete_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mDelete.Click, mDeleteAllChildren.Click
        Dim Index As Integer = SelectedIndex()
        ' The first scenario cannot be deleted itself, but its children can still be deleted
        ' through mDeleteAllChildren.
        If Index <= 0 Or (Index = 1 And sender Is mDelete) Then Exit Sub
        If MsgBox("Delete " & IIf(sender Is mDelete, "scenario " & TVW_Scenarios.SelectedNode.Text & " and its children", "the children of " & TVW_Scenarios.SelectedNode.Text) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) <> MsgBoxResult.Yes Then Exit Sub
        ' The second argument is True only for mDeleteAllChildren, which the confirmation text
        ' describes as deleting just the children.
        COMPDATA.ScenarioMgr.DeleteScenario(Index, sender Is mDeleteAllChildren)
        initialize()
    End Sub

    ''' <summary>The notes box shows, and edits, the notes of the selected scenario.</summary>
    Private Sub TVW_Scenarios_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TVW_Scenarios.AfterSelect
        Dim Index As Integer = SelectedIndex()
        ' mFilling keeps this fill from being written back as an edit. With index 0 the notes box
        ' is emptied.
        mFilling = True
        If Index > 0 Then TXT_Notes.Text = COMPDATA.ScenarioMgr.Scenario(Index).Notes Else TXT_Notes.Text = ""
        mFilling = False
    End Sub

    Private Sub TXT_Notes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Notes.TextChanged
        If mFilling Then Exit Sub
        Dim Index As Integer = SelectedIndex()
        ' Every change writes the whole text into the selected scenario's notes.
        If Index > 0 Then COMPDATA.ScenarioMgr.Scenario(Index).Notes = TXT_Notes.Text
    End Sub

End Class
