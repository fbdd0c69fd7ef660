Option Compare Text

' Every tag (number) of one object kind (COMPDATA.JctTagRegister, PipeTagRegister) with the
' scenarios that use it (CTagNode, numbered from 1), and the map from a tag to the object's
' index in the current scenario.
Friend Class CTagRegister

    Private mvarObjType As Integer          ' 1 junctions, 2 pipes
    Private mvarNodes As New List(Of CTagNode)
    Private mvarIndexMap As New Dictionary(Of Integer, Integer)

    Public Sub New(ByVal ObjType As Integer)
        mvarObjType = ObjType
    End Sub

    Public ReadOnly Property NumTagsUsed() As Integer
        Get
            Return mvarNodes.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CTagNode
        Get
            If Index > 0 And Index <= mvarNodes.Count Then Return mvarNodes(Index - 1)
            Return Nothing
        End Get
    End Property

    Private Function NodeIndex(ByVal Tag As Integer) As Integer
        For i As Integer = 0 To mvarNodes.Count - 1
            If mvarNodes(i).TagNumber = Tag Then Return i + 1
        Next i
        Return 0
    End Function

    Private Function GetOrAddNode(ByVal Tag As Integer, ByVal JctType As Integer) As Integer
        Dim i As Integer = NodeIndex(Tag)
        If i > 0 Then Return i
        Dim Node As New CTagNode
        Node.TagNumber = Tag
        Node.ObjJctType = JctType
        mvarNodes.Add(Node)
        Return mvarNodes.Count
    End Function

    ' A new tag (OldTag 0) joins the scenario; a changed one moves the scenario and its
    ' descendants from the old tag to the new.
    Public Sub ChangeTag(ByVal OldTag As Integer, ByVal NewTag As Integer, ByVal ScenarioPathName As String, ByVal ObjIndex As Integer, ByVal JctType As Integer)
        Dim NewIndex As Integer = GetOrAddNode(NewTag, JctType)
        Dim OldIndex As Integer = IIf(OldTag > 0, NodeIndex(OldTag), 0)
        If OldIndex > 0 And OldIndex <> NewIndex Then
            mvarNodes(OldIndex - 1).ChangeChildren(mvarObjType, ScenarioPathName, NewTag, NewIndex)
            mvarIndexMap.Remove(OldTag)
        End If
        mvarNodes(NewIndex - 1).AddScenario(ScenarioPathName)
        If ObjIndex > 0 Then UpdateTagIndexMap(NewTag, ObjIndex)
    End Sub

    Public Sub DeleteTag(ByVal Tag As Integer, ByVal ScenarioPathName As String, ByVal IncludeChildren As Boolean)
        Dim i As Integer = NodeIndex(Tag)
        If i = 0 Then Exit Sub
        If IncludeChildren Then mvarNodes(i - 1).ClearDeletedChildren(mvarObjType, ScenarioPathName)
        mvarNodes(i - 1).SetAsDeleted(ScenarioPathName)
        mvarIndexMap.Remove(Tag)
    End Sub

    Public Sub UnDeleteTag(ByVal Tag As Integer, ByVal ScenarioPathName As String)
        Dim i As Integer = GetOrAddNode(Tag, 0)
        mvarNodes(i - 1).UnmarkTagDeletion(ScenarioPathName)
        mvarNodes(i - 1).AddScenario(ScenarioPathName)
    End Sub

    ' Drops the tags no scenario uses any more (All: also those only deleted ones still list).
    Public Sub CleanUpDeletedTags(ByVal All As Boolean)
        For i As Integer = mvarNodes.Count - 1 To 0 Step -1
            With mvarNodes(i)
                If .NumScenarios = 0 Or (All And .NumScenarios = .NumDeleted) Then
                    mvarIndexMap.Remove(.TagNumber)
                    mvarNodes.RemoveAt(i)
                End If
            End With
        Next i
    End Sub

    Public Sub DuplicateScenarioTags(ByVal OriginalScenarioPath As String, ByVal NewScenarioPath As String)
        For Each Node As CTagNode In mvarNodes
            Node.DuplicateScenarioTags(OriginalScenarioPath, NewScenarioPath)
        Next Node
    End Sub

    ' The lowest tag above every one in use (DupIncrement > 0: the next multiple of it).
    Public Function FindNextTag(Optional ByVal DupIncrement As Integer = -1) As Integer
        Dim MaxTag As Integer = 0
        For Each Node As CTagNode In mvarNodes
            If Node.TagNumber > MaxTag Then MaxTag = Node.TagNumber
        Next Node
        For Each Tag As Integer In mvarIndexMap.Keys
            If Tag > MaxTag Then MaxTag = Tag
        Next Tag
        If DupIncrement > 0 Then Return (MaxTag \ DupIncrement + 1) * DupIncrement
        Return MaxTag + 1
    End Function

    ' A tag no other scenario holds, or one the current scenario holds already and no second
    ' object there has.
    Public Function IsTagOKToUse(ByVal Tag As Integer) As Boolean
        Dim i As Integer = NodeIndex(Tag)
        If i = 0 Then Return True
        Dim Holders As Integer = 0
        For j As Integer = 1 To IIf(mvarObjType = 1, MaxJctIndex, MaxPipeIndex)
            If mvarObjType = 1 Then
                If JctObj(j).Number = Tag Then Holders = Holders + 1
            ElseIf PipeObj(j).Number = Tag Then
                Holders = Holders + 1
            End If
        Next j
        If Holders > 1 Then Return False
        With mvarNodes(i - 1)
            Return .NumScenarios = .NumDeleted Or .IsTagInCurrentScenario
        End With
    End Function

    Public Function GetObjIndexFromTag(ByVal Tag As Integer) As Integer
        Dim Index As Integer = 0
        mvarIndexMap.TryGetValue(Tag, Index)
        Return Index
    End Function

    Public Sub UpdateTagIndexMap(ByVal Tag As Integer, ByVal ObjIndex As Integer)
        mvarIndexMap(Tag) = ObjIndex
    End Sub

    Public Sub ClearTagIndexMap()
        mvarIndexMap.Clear()
    End Sub

    ' Rebuilds the map from the objects of the current scenario.
    Public Sub ResetTagIndexMap()
        mvarIndexMap.Clear()
        If mvarObjType = 1 Then
            For i As Integer = 1 To MaxJctIndex
                If Not JctObj(i) Is Nothing Then mvarIndexMap(JctObj(i).Number) = i
            Next i
        Else
            For i As Integer = 1 To MaxPipeIndex
                If Not PipeObj(i) Is Nothing Then mvarIndexMap(PipeObj(i).Number) = i
            Next i
        End If
    End Sub

End Class
