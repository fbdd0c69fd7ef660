Option Compare Text
''' <summary>
''' Keys sit in mvarKeys from index 1, and each key heads a doubly linked chain in the shared item
''' arrays. Item slot 0 is never filled, so 0 means "no item" and ends a chain. A NextIndex of -1
''' marks a freed slot that can be reused.
''' </summary>
Friend Class CChainedArray
    'Linked list structure created to eliminate the use of collections
    'with more than one string key.
    'Each "key" can have any number of data values.
    'this structure caused IPSEpro to crash when stored as sub-structures
    'inside the pipe structures.  I can only assume that the pointers
    'to the key and data structures had problems.  Will implement as arrays.

    Private mvarNumKeys As Integer                          'total number of keys in the chained array
    Private mvarKeys() As Object                            'array of key values used as "labels" for array of data values
    Private mvarKeyCount() As Integer                       'number of data values tied to a given key value
    Private mvarKeyStartIndex() As Integer                  'index value in data array corresponding to first value in chain
    ''' <summary>
    ''' The item arrays grow one slot at a time, so every slot up to mvarMaxIndex is either in a
    ''' chain or marked free with -1.
    ''' </summary>
    Private mvarMaxIndex As Integer                         'the current number of data locations allocated
    ''' <summary>
    ''' This is the lowest free slot, or mvarMaxIndex + 1 when no slot is free.
    ''' </summary>
    Private mvarNextIndex As Integer                        'the next available location in the data array
    Private mvarItemValue() As Object                       'array of data values
    Private mvarItemNextIndex() As Integer                  'array of pointers to next data item in key chain
    Private mvarItemPrevIndex() As Integer                  'array of pointers to previous data item in key chain

    ''' <summary>
    ''' Returns the slot used. Returns 0 when the key is missing, or when the value is already in
    ''' the chain and AllowDuplicates is False. New items go on the end of the chain, so chain order
    ''' is insertion order.
    ''' </summary>
    Public Function AddItem(ByRef KeyName As Object, ByRef ItemData As Object, Optional ByRef AllowDuplicates As Boolean = False) As Integer
        ' In EXE mode run-time errors are skipped rather than raised.
        If EXE_Mode Then On Error Resume Next
        Dim KeyIndex As Integer
        Dim ChainedArrayIndex As Integer
        Dim DupIndex As Integer
        Dim PrevChainIndex As Integer
        Dim CurChainIndex As Integer

        AddItem = 0
        'get the key index in the key array
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex = 0 Then 'doesn't exist
            Exit Function
        End If
        'go through chain to see if item already exists
        DupIndex = 0
        PrevChainIndex = 0
        CurChainIndex = mvarKeyStartIndex(KeyIndex)
        ' The whole chain is walked even after a match, so PrevChainIndex ends on the tail where
        ' the new item is linked.
        Do While CurChainIndex <> 0
            ' Option Compare Text makes this comparison ignore case when both values are strings.
            If mvarItemValue(CurChainIndex) = ItemData Then
                DupIndex = CurChainIndex
            End If
            PrevChainIndex = CurChainIndex
            CurChainIndex = mvarItemNextIndex(CurChainIndex)
        Loop
        If DupIndex = 0 Or AllowDuplicates Then
            'doesn't already exist - add to end of chain
            ChainedArrayIndex = mvarNextIndex
            ' mvarNextIndex is at most mvarMaxIndex + 1, so this adds exactly one slot.
            If ChainedArrayIndex > mvarMaxIndex Then 'recalculate the array size
                ReDim Preserve mvarItemValue(ChainedArrayIndex)
                ReDim Preserve mvarItemNextIndex(ChainedArrayIndex)
                ReDim Preserve mvarItemPrevIndex(ChainedArrayIndex)
                mvarMaxIndex = ChainedArrayIndex
            End If
            mvarItemValue(ChainedArrayIndex) = ItemData
            mvarItemNextIndex(ChainedArrayIndex) = 0
            mvarItemPrevIndex(ChainedArrayIndex) = PrevChainIndex
            'update the chain
            If PrevChainIndex > 0 Then
                mvarItemNextIndex(PrevChainIndex) = ChainedArrayIndex
            Else 'this is the first item being added
                mvarKeyStartIndex(KeyIndex) = ChainedArrayIndex
            End If
            mvarKeyCount(KeyIndex) = mvarKeyCount(KeyIndex) + 1
            'find the next location in the array where we can store an array item
            Call ResetNextIndexPointer()
        End If
        AddItem = ChainedArrayIndex
    End Function

    Public Function AddKey(ByRef KeyName As Object) As Boolean
        If EXE_Mode Then On Error Resume Next
        'returns true if key added, false if key already exists
        'add a "Key" value to the list and re-dimension the array based on the
        'current number of records.
        If GetKeyIndex(KeyName) > 0 Then
            AddKey = False
        Else
            mvarNumKeys = mvarNumKeys + 1
            ReDim Preserve mvarKeys(mvarNumKeys)
            ReDim Preserve mvarKeyCount(mvarNumKeys)
            ReDim Preserve mvarKeyStartIndex(mvarNumKeys)
            mvarKeys(mvarNumKeys) = KeyName
            mvarKeyCount(mvarNumKeys) = 0
            mvarKeyStartIndex(mvarNumKeys) = 0
            AddKey = True
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing for an index outside 1 to mvarMaxIndex. A freed slot gives an empty string.
    ''' </summary>
    Default Public ReadOnly Property ArrayItem(ByVal ItemIndex As Integer) As Object
        Get
            If ItemIndex > 0 And ItemIndex <= mvarMaxIndex Then
                ArrayItem = mvarItemValue(ItemIndex)
            Else
                Exit Property
            End If
        End Get
    End Property


    Public ReadOnly Property NumKeys() As Integer
        Get
            NumKeys = mvarNumKeys
        End Get
    End Property

    ''' <summary>
    ''' Gives the key, its count, then each item in chain order, all comma-separated. Returns an
    ''' empty string when the key is missing.
    ''' </summary>
    Public Function BuildKeyData(ByRef KeyName As Object) As String
        If EXE_Mode Then On Error Resume Next
        Dim KeyIndex As Integer
        Dim tmpString As String
        Dim Index As Integer
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex = 0 Then
            BuildKeyData = ""
            Exit Function
        End If
        'first get the key data
        tmpString = ToSTR(mvarKeys(KeyIndex))
        tmpString = tmpString & "," & ToSTR(mvarKeyCount(KeyIndex))
        'now get the chained array data
        Index = mvarKeyStartIndex(KeyIndex)
        Do While Index <> 0
            tmpString = tmpString & "," & ToSTR(mvarItemValue(Index))
            Index = mvarItemNextIndex(Index)
        Loop
        BuildKeyData = tmpString
    End Function

    Public Sub dbgPrintChain(ByRef KeyName As Object)
        Dim KeyIndex As Integer
        Dim tmpString As String
        Dim Index As Integer
        Dim itemcount As Integer
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex = 0 Then
            Exit Sub
        End If
        'now get the chained array data
        Index = mvarKeyStartIndex(KeyIndex)
        itemcount = 0
        Do While Index <> 0
            itemcount = itemcount + 1
            Index = mvarItemNextIndex(Index)
        Loop
    End Sub

    ''' <summary>
    ''' -1 means the key does not exist, which keeps it apart from a key with no items.
    ''' </summary>
    Public Function GetKeyCount(ByRef KeyName As Object) As Integer
        Dim KeyIndex As Integer
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex > 0 Then
            GetKeyCount = mvarKeyCount(KeyIndex)
        Else
            GetKeyCount = -1
        End If
    End Function

    ''' <summary>
    ''' Linear search from 1 that returns the first matching key position, or 0. Positions shift
    ''' down when an earlier key is removed.
    ''' </summary>
    Public Function GetKeyIndex(ByRef KeyName As Object) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        GetKeyIndex = 0
        For Index = 1 To mvarNumKeys
            If KeyName = mvarKeys(Index) Then
                GetKeyIndex = Index
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' NthItemNum counts from 1. Values below 1 give the first item, and values past the end give
    ''' "". A positive InKeyIndex is used directly and KeyName is ignored, so it must be a current
    ''' key position.
    ''' </summary>
    Public Function GetNthItemForKey(ByRef KeyName As Object, ByRef NthItemNum As Integer, Optional ByRef InKeyIndex As Integer = 0) As Object
        Dim KeyIndex As Integer
        Dim Index As Integer
        Dim DefValue As Object
        If EXE_Mode Then On Error Resume Next
        'this function returns the nth item for the given key
        If InKeyIndex > 0 Then
            KeyIndex = InKeyIndex
        Else
            KeyIndex = GetKeyIndex(KeyName)
            If KeyIndex = 0 Then 'doesn't exist
                GetNthItemForKey = ""
                Exit Function
            End If
        End If
        Dim CurCount As Integer
        DefValue = ""
        'follow the chain until
        CurCount = 1
        Index = mvarKeyStartIndex(KeyIndex)
        Do While Index <> 0 And CurCount < NthItemNum
            CurCount = CurCount + 1
            Index = mvarItemNextIndex(Index)
        Loop
        If Index = 0 Then
            GetNthItemForKey = ""
        Else
            GetNthItemForKey = mvarItemValue(Index)
        End If
    End Function

    ''' <summary>
    ''' RemoveType 0 removes the first match, 1 the last match and 2 every match. Returns True if at
    ''' least one item was removed.
    ''' </summary>
    Public Function RemoveItem(ByRef KeyName As Object, ByRef ItemData As Object, Optional ByRef RemoveType As Integer = 0) As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim KeyIndex As Integer
        Dim Index As Integer
        Dim DelIndex As Integer
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex = 0 Then 'doesn't exist
            RemoveItem = False
            Exit Function
        End If
        Dim fItemFound As Boolean
        fItemFound = False
        'go through chain to see if item already exists
        'We will delete the first item with this value if removetype = 0 (default)
        'We will delete the last item with this value if removetype = 1 (delete last)
        'We will delete all items with this value if removetype = 2 (delete all)
        Index = mvarKeyStartIndex(KeyIndex)
        Do
            DelIndex = 0
            Do While Index <> 0
                If mvarItemValue(Index) = ItemData Then
                    DelIndex = Index
                    fItemFound = True
                    ' For RemoveType 1 the scan keeps going, so DelIndex ends on the last match.
                    ' Exit Do leaves only the inner loop.
                    If RemoveType <> 1 Then
                        Exit Do 'do - loop
                    End If
                End If
                Index = mvarItemNextIndex(Index)
            Loop
            'remove the item
            If DelIndex > 0 Then
                ' The successor is read before the slot is marked free below, so a RemoveType 2
                ' pass resumes after the removed item instead of restarting. For RemoveType 1,
                ' Index is already 0 here and stays 0.
                Index = mvarItemNextIndex(Index)
                If mvarItemPrevIndex(DelIndex) > 0 Then
                    mvarItemNextIndex(mvarItemPrevIndex(DelIndex)) = mvarItemNextIndex(DelIndex)
                Else
                    mvarKeyStartIndex(KeyIndex) = mvarItemNextIndex(DelIndex)
                End If
                If mvarItemNextIndex(DelIndex) > 0 Then
                    mvarItemPrevIndex(mvarItemNextIndex(DelIndex)) = mvarItemPrevIndex(DelIndex)
                End If
                mvarKeyCount(KeyIndex) = mvarKeyCount(KeyIndex) - 1
                mvarItemValue(DelIndex) = "" 'is this necessary?
                ' -1 marks the slot free for ResetNextIndexPointer. Lowering mvarNextIndex makes
                ' the lowest freed slot the next one reused.
                mvarItemNextIndex(DelIndex) = -1
                If DelIndex < mvarNextIndex Then
                    mvarNextIndex = DelIndex
                End If
            End If
        Loop Until (DelIndex = 0) Or (RemoveType <> 2)
        If fItemFound Then
            RemoveItem = True
        Else
            RemoveItem = False
        End If
    End Function

    ''' <summary>
    ''' Every later key moves down one position, so any stored key index past this one becomes
    ''' stale.
    ''' </summary>
    Public Function RemoveKey(ByRef KeyName As Object) As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim KeyIndex As Integer
        Dim Index As Integer
        Dim NextIndex As Integer
        KeyIndex = GetKeyIndex(KeyName)
        If KeyIndex = 0 Then
            RemoveKey = False
            Exit Function
        End If
        'first go through and remove all the items in the key chain
        Index = mvarKeyStartIndex(KeyIndex)
        Do While Index <> 0
            NextIndex = Index
            ' The successor is read before the current slot is marked free.
            Index = mvarItemNextIndex(NextIndex)
            mvarItemValue(NextIndex) = "" 'not necessary
            mvarItemNextIndex(NextIndex) = -1
            If NextIndex < mvarNextIndex Then
                mvarNextIndex = NextIndex
            End If
        Loop
        'now remove the key
        For Index = KeyIndex + 1 To mvarNumKeys
            mvarKeys(Index - 1) = mvarKeys(Index)
            mvarKeyCount(Index - 1) = mvarKeyCount(Index)
            mvarKeyStartIndex(Index - 1) = mvarKeyStartIndex(Index)
        Next
        mvarNumKeys = mvarNumKeys - 1
        ReDim Preserve mvarKeys(mvarNumKeys)
        ReDim Preserve mvarKeyCount(mvarNumKeys)
        ReDim Preserve mvarKeyStartIndex(mvarNumKeys)
        RemoveKey = True
    End Function

    ''' <summary>
    ''' Example: with mvarMaxIndex 5 and slots 2 and 4 free, filling 2 leaves the scan to pick 4.
    ''' With no -1 slot left it points past the end, at 6.
    ''' </summary>
    Private Sub ResetNextIndexPointer()
        If EXE_Mode Then On Error Resume Next
        'goes through the itemnextindex to find the next available slot
        If mvarNextIndex = mvarMaxIndex Then
            mvarNextIndex = mvarNextIndex + 1
        Else
            Dim Index As Integer
            Dim AvailSpot As Integer
            AvailSpot = -1
            'find first location where an item can be inserted
            For Index = 1 To mvarMaxIndex
                If mvarItemNextIndex(Index) = -1 Then
                    AvailSpot = Index
                    Exit For
                End If
            Next
            If AvailSpot = -1 Then
                mvarNextIndex = mvarMaxIndex + 1
            Else
                mvarNextIndex = AvailSpot
            End If
        End If
    End Sub

    Private Sub Class_Initialize_Renamed()
        mvarNumKeys = 0
        mvarMaxIndex = 0 'maximum location allocated in the item arrays
        mvarNextIndex = 1 'we'll start the index at 1, leaving position 0 for the "end of chain" pointer
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
