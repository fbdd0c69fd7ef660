Option Compare Text

' The fittings and losses of one category: the positions of its items in the loss manager's
' list, and the distinct loss type names among them.
Friend Class CAddLossCategory

    Public CategoryName As String
    Public CategoryType As CAddLoss.addlossCatEnum
    ''' <summary>
    ''' May stay unset; Mgr then falls back to COMPDATA.AddLossMgr.
    ''' </summary>
    Private mvarParentMgr As CAddLossMgr
    ''' <summary>
    ''' Positions in the manager's loss list; AddItem adds no duplicates.
    ''' </summary>
    Private mvarItems As New List(Of Integer)
    Private mvarTypeNames As New List(Of String)

    Public Sub SetCategoryParentMrg(ByRef LocalMgr As CAddLossMgr)
        mvarParentMgr = LocalMgr
    End Sub

    Private ReadOnly Property Mgr() As CAddLossMgr
        Get
            If mvarParentMgr Is Nothing Then Return COMPDATA.AddLossMgr
            Return mvarParentMgr
        End Get
    End Property

    Public Sub AddItem(ByVal LossIndex As Integer)
        If Not mvarItems.Contains(LossIndex) Then mvarItems.Add(LossIndex)
    End Sub

    Public Sub DeleteItem(ByVal LossIndex As Integer)
        mvarItems.Remove(LossIndex)
    End Sub

    ' The manager's list closed up after position LossIndex.
    Public Sub ShiftLossItemIndexes(ByVal LossIndex As Integer)
        ' Example: items {3, 5, 8} after closing up at 5 become {3, 5, 7}; the entry for 5 itself
        ' is taken out only by DeleteItem.
        For i As Integer = 0 To mvarItems.Count - 1
            If mvarItems(i) > LossIndex Then mvarItems(i) = mvarItems(i) - 1
        Next i
    End Sub

    Public ReadOnly Property NumTypes() As Integer
        Get
            Return mvarTypeNames.Count
        End Get
    End Property

    Public ReadOnly Property TypeName(ByVal Index As Integer) As String
        Get
            ' Type names are numbered from 1; 0 or any number past the count gives an empty
            ' string.
            If Index > 0 And Index <= mvarTypeNames.Count Then Return mvarTypeNames(Index - 1)
            Return ""
        End Get
    End Property

    Public Sub SetTypeInfo()
        ' The list is rebuilt from scratch, in the order each type is first met; positions the
        ' manager no longer has are skipped.
        mvarTypeNames.Clear()
        For Each i As Integer In mvarItems
            Dim Item As CAddLoss = Mgr.AddLossItem(i)
            If Not Item Is Nothing AndAlso Not mvarTypeNames.Contains(Item.AddLossType) Then mvarTypeNames.Add(Item.AddLossType)
        Next i
    End Sub

    ' The IDs of the category's favourite losses, comma separated.
    Public Function BuildFavoriteString() As String
        Dim IDs As New List(Of String)
        For Each i As Integer In mvarItems
            Dim Item As CAddLoss = Mgr.AddLossItem(i)
            If Not Item Is Nothing AndAlso Item.IsFavorite Then IDs.Add(ToSTR(Item.ID))
        Next i
        ' Gives an empty string when the category has no favourites.
        Return String.Join(",", IDs)
    End Function

End Class
