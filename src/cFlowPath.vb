Option Compare Text

' A flow path of a profile or gradeline graph: its pipes and the junctions between them (by
' number, first junction to last), the pipe it shares with the other paths of its group, and
' its place along the graph.
Friend Class cFlowPath

    Private mvarPipeTags As New List(Of Integer)
    Private mvarJctTags As New List(Of Integer)
    Public PipeTagCommon As Integer
    Public FlowPathLengthFeetOffSet As Single
    Public Selected As Boolean
    Public GroupName As String

    Public Sub Clear()
        mvarPipeTags.Clear()
        mvarJctTags.Clear()
        PipeTagCommon = 0
    End Sub

    Public Sub AddPipe(ByVal PipeTag As Integer)
        mvarPipeTags.Add(PipeTag)
    End Sub

    Public Sub AddJct(ByVal JctTag As Integer)
        mvarJctTags.Add(JctTag)
    End Sub

    ' The path walked the other way.
    Public Sub ReverseObjects()
        mvarPipeTags.Reverse()
        mvarJctTags.Reverse()
    End Sub

    Public ReadOnly Property NumPipes() As Integer
        Get
            Return mvarPipeTags.Count
        End Get
    End Property

    ' Indexes in the current scenario, from 1.
    Public ReadOnly Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarPipeTags.Count Then Return 0
            Return PipeIndexFromTag(mvarPipeTags(Index - 1))
        End Get
    End Property

    Public ReadOnly Property JctIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarJctTags.Count Then Return 0
            Return JctIndexFromTag(mvarJctTags(Index - 1))
        End Get
    End Property

    Public ReadOnly Property PipeTagFirst() As Integer
        Get
            If mvarPipeTags.Count = 0 Then Return 0
            Return mvarPipeTags(0)
        End Get
    End Property

    Public ReadOnly Property PipeTagLast() As Integer
        Get
            If mvarPipeTags.Count = 0 Then Return 0
            Return mvarPipeTags(mvarPipeTags.Count - 1)
        End Get
    End Property

    Public ReadOnly Property PipeIndexFirst() As Integer
        Get
            Return PipeIndex(1)
        End Get
    End Property

    Public ReadOnly Property PipeIndexLast() As Integer
        Get
            Return PipeIndex(mvarPipeTags.Count)
        End Get
    End Property

    Public ReadOnly Property PipeIndexCommon() As Integer
        Get
            If PipeTagCommon = 0 Then Return 0
            Return PipeIndexFromTag(PipeTagCommon)
        End Get
    End Property

    ' The length of all its pipes.
    Public ReadOnly Property PathLengthFeet() As Single
        Get
            Dim Total As Double = 0
            For i As Integer = 1 To mvarPipeTags.Count
                Dim p As Integer = PipeIndex(i)
                If p > 0 Then Total = Total + PipeObj(p).LengthTotalFeet
            Next i
            Return CSng(Total)
        End Get
    End Property

End Class
