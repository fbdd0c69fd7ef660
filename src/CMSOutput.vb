Option Compare Text

' The rows of one output table (pipes, junctions or a summary) when it shows the results of one
' or more scenarios: each row's object index (in its scenario and in the current one), a value
' (the object's number), the scenario, the object kind, the text shown and a sort index.
Friend Class CMSOutput

    ''' <summary>
    ''' One table row; AddGridItem stores its values as given, without checks.
    ''' </summary>
    Private Class GridItem
        Public ObjIndex As Integer
        Public CurrentScenarioObjIndex As Integer
        Public Value As Integer
        Public ScenIndex As Integer
        Public ObjTypeIndex As Integer
        Public DispText As String
        Public Index As Integer
    End Class

    Public GridType As objtypesEnum
    ''' <summary>
    ''' Rows stay in the order they were added, and the accessors number them from 1.
    ''' </summary>
    Private mvarItems As New List(Of GridItem)

    Public ReadOnly Property NumItems() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property

    ''' <summary>
    ''' After this, NumItems is 0 and every accessor returns the defaults of an out-of-range row.
    ''' </summary>
    Public Sub ClearAll()
        mvarItems.Clear()
    End Sub

    ''' <summary>
    ''' Appends after the existing rows. Nothing rejects a repeated object index, so one object can
    ''' fill several rows.
    ''' </summary>
    Public Sub AddGridItem(ByVal ObjIndex As Integer, ByVal CurrentScenarioObjIndex As Integer, ByVal Value As Integer, ByVal ScenIndex As Integer, ByVal ObjTypeIndex As Integer, ByVal DispText As String, ByVal Index As Integer)
        mvarItems.Add(New GridItem With {.ObjIndex = ObjIndex, .CurrentScenarioObjIndex = CurrentScenarioObjIndex, .Value = Value, .ScenIndex = ScenIndex, .ObjTypeIndex = ObjTypeIndex, .DispText = DispText, .Index = Index})
    End Sub

    ''' <summary>
    ''' For n from 1 to NumItems this returns the n-th added row. Any other n, such as 0 or NumItems
    ''' + 1, gives a new empty GridItem, so the accessors below return 0, or Nothing for DispText,
    ''' instead of raising.
    ''' </summary>
    Private Function Row(ByVal n As Integer) As GridItem
        If n > 0 And n <= mvarItems.Count Then Return mvarItems(n - 1)
        Return New GridItem
    End Function

    ''' <summary>
    ''' This is the default property, so table(n) is the same as ObjIndex(n).
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal n As Integer) As Integer
        Get
            Return Row(n).ObjIndex
        End Get
    End Property

    Public ReadOnly Property ObjIndex(ByVal n As Integer) As Integer
        Get
            Return Row(n).ObjIndex
        End Get
    End Property

    Public ReadOnly Property CurrentScenarioObjIndex(ByVal n As Integer) As Integer
        Get
            Return Row(n).CurrentScenarioObjIndex
        End Get
    End Property

    Public ReadOnly Property Value(ByVal n As Integer) As Integer
        Get
            Return Row(n).Value
        End Get
    End Property

    Public ReadOnly Property ScenIndex(ByVal n As Integer) As Integer
        Get
            Return Row(n).ScenIndex
        End Get
    End Property

    Public ReadOnly Property ObjTypeIndex(ByVal n As Integer) As Integer
        Get
            Return Row(n).ObjTypeIndex
        End Get
    End Property

    Public ReadOnly Property DispText(ByVal n As Integer) As String
        Get
            Return Row(n).DispText
        End Get
    End Property

    Public ReadOnly Property Index(ByVal n As Integer) As Integer
        Get
            Return Row(n).Index
        End Get
    End Property

End Class
