Option Compare Text

Friend Class CCostGroup

    Public RefersToType As Integer
    Public RefersToName As String
    Public CostFileName As String 'Name of the file If this cost data goes to a file.
    Public CostDBDesc As String  'The name used as a reference to a particular cost item data
    Public JctType As Integer    'The type of junction in RendaRel-ThisGroupRefers Type
    'private vars
    Private mvarNumberOfGroupCostItems As Integer 'the number of cost items in this group.
    Private mvarGroupCostItem() As CCostItem 'A cost item in the group
    'GroupStart/Stops hrs are used to figure out the total operational time of the object,
    'Rather than a single time interval.   They are used by the OL.
    Public GroupStartHrs As Single  'First start time of whole group
    Public GroupEndHrs As Single  'Last end time of whole group

    ''' <summary>
    ''' Option Compare Text makes the name and source comparisons here case-insensitive. "%ALL%"
    ''' returns True once the name matches, even when the group holds no cost items.
    ''' </summary>
    Public Function DoesCostForObjectExist(ByRef LocalRefersToName As String, Optional ByRef DBSourceName As String = "%ALL%", Optional ByVal SkipReferToCheck As Boolean = False) As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim CostItemCount As Integer

        DoesCostForObjectExist = False
        ' SkipReferToCheck lets a caller test only the source description, whatever object the
        ' group refers to.
        If SkipReferToCheck = False Then
            If LocalRefersToName <> RefersToName Then Exit Function
        End If
        'Now start checking cost items
        If DBSourceName = "%ALL%" Then
            DoesCostForObjectExist = True
        Else
            For CostItemCount = 1 To mvarNumberOfGroupCostItems
                If mvarGroupCostItem(CostItemCount).CostDBDesc = DBSourceName Then
                    DoesCostForObjectExist = True
                    Exit For
                End If
            Next
        End If
    End Function

    'Returns a Cost ITem base on index
    Default Public ReadOnly Property CostItem(ByVal Index As Integer) As CCostItem
        Get
            If EXE_Mode Then On Error Resume Next
            CostItem = Nothing
            ' The list is 1-based; slot 0 is never filled, so Index 0 or anything past the count
            ' gives Nothing.
            If Index > 0 And Index <= mvarNumberOfGroupCostItems Then
                CostItem = mvarGroupCostItem(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumberOfCostItems() As Integer
        Get
            NumberOfCostItems = mvarNumberOfGroupCostItems
        End Get
    End Property

    Public Function GetCostItemIndexFromGroup(ByRef CostType As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim CostItemCount As Integer
        Dim CostIndex As Integer

        CostIndex = 0
        'First get index based on the cost type
        For CostItemCount = 1 To mvarNumberOfGroupCostItems
            ' The first item with a matching CostID wins if there are duplicates.
            If mvarGroupCostItem(CostItemCount).CostID = CostType Then CostIndex = CostItemCount : Exit For
        Next

        If CostIndex > 0 Then
            ' This is the item's own Index value, not its position in this group; use
            ' GetGroupCostItemIndex for the position.
            GetCostItemIndexFromGroup = mvarGroupCostItem(CostIndex).Index
        Else
            GetCostItemIndexFromGroup = 0
        End If
    End Function

    'This sub is called to determine the start and end times for multiple cost
    'items (ie time frames) in terms of hrs.  This was done for Extend Interface and Energy only.
    Public Sub SetCostDurationHrs()
        If EXE_Mode Then On Error Resume Next
        Dim CItem As CCostItem
        Dim StartTimeHrs As Single
        Dim EndTimeHrs As Single
        Dim CostItemCount As Integer
        Dim CandidateStartTime As Single
        Dim CandidateEndTime As Single

        ' 1E+20 and 0 are limits that any real time replaces. -9999 in an item means that time is
        ' not set, and that item is left out.
        CandidateStartTime = 1E+20
        CandidateEndTime = 0
        For CostItemCount = 1 To mvarNumberOfGroupCostItems
            CItem = mvarGroupCostItem(CostItemCount)
            'check start time
            If CItem.StartTime <> -9999 Then
                ' Times are scaled to hours before comparing, so items in different units can be
                ' mixed. With a factor of 24, StartTime 2 gives 48 hours.
                StartTimeHrs = CItem.StartTime * Convert_To_hrs(CItem.Dependent2Units)
                If StartTimeHrs < CandidateStartTime Then CandidateStartTime = StartTimeHrs
            End If
            'Now Check stop time
            If CItem.StopTime <> -9999 Then
                EndTimeHrs = CItem.StopTime * Convert_To_hrs(CItem.Dependent2Units)
                If EndTimeHrs > CandidateEndTime Then CandidateEndTime = EndTimeHrs
            End If
            CItem = Nothing
        Next
        'Now record the candidate start and end times
        If CandidateStartTime < 1E+20 Then
            GroupStartHrs = CandidateStartTime
        Else
            GroupStartHrs = -9999
        End If
        ' An end of 0 hours or less counts as unset and gives -9999.
        If CandidateEndTime > 0 Then
            GroupEndHrs = CandidateEndTime
        Else
            GroupEndHrs = -9999
        End If
    End Sub

    Private Sub Class_Initialize_Renamed()
        'Set the number of cost items allocated
        mvarNumberOfGroupCostItems = 0
        CostFileName = "None"
        CostDBDesc = "None"
        GroupStartHrs = -9999
        GroupEndHrs = -9999
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        If EXE_Mode Then On Error Resume Next
        Dim mCount As Integer
        'we must manually free up the GroupCostItems
        For mCount = mvarNumberOfGroupCostItems To 1 Step -1
            mvarGroupCostItem(mCount) = Nothing
        Next
        mvarGroupCostItem = Nothing
    End Sub

    Public Sub RemoveCostItem(ByRef CostType As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim CostItemCount As Integer
        Dim CostIndex As Integer

        'Get the cost item number based on the type;
        CostIndex = GetGroupCostItemIndex(CostType)
        If CostIndex = 0 Then Exit Sub
        'we have a valid cost Index, so lets remove the item
        For CostItemCount = CostIndex To mvarNumberOfGroupCostItems - 1
            mvarGroupCostItem(CostItemCount) = mvarGroupCostItem(CostItemCount + 1)
        Next

        'now clean up last one
        mvarGroupCostItem(mvarNumberOfGroupCostItems) = Nothing
        mvarNumberOfGroupCostItems = mvarNumberOfGroupCostItems - 1
        ' The array is only shrunk while items remain. The count, not the array size, bounds every
        ' loop.
        If mvarNumberOfGroupCostItems > 0 Then ReDim Preserve mvarGroupCostItem(mvarNumberOfGroupCostItems)
    End Sub
    Public Function AddCostItem(ByRef NewCostItem As CCostItem) As Integer
        If EXE_Mode Then On Error Resume Next
        AddCostItem = 0
        'increase the cost item list
        mvarNumberOfGroupCostItems = mvarNumberOfGroupCostItems + 1
        ' ReDim Preserve sizes the array to 0..count, so the new item goes in the top slot and
        ' index 0 stays unused.
        ReDim Preserve mvarGroupCostItem(mvarNumberOfGroupCostItems)

        mvarGroupCostItem(mvarNumberOfGroupCostItems) = NewCostItem
    End Function

    Public Sub PrintGroupCostItems(ByRef FileNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim mCostItemCount As Integer
        Dim PrintData As String

        PrintData = ToSTR(Me.RefersToType)
        PrintData = PrintData & "," & Me.RefersToName 'name

        'Now the GroupCostPrintData
        For mCostItemCount = 1 To mvarNumberOfGroupCostItems
            ' FileNum must already be open for output. Each line starts with type and name, and no
            ' comma is added before the item data.
            PrintLine(FileNum, PrintData & mvarGroupCostItem(mCostItemCount).BuildCostItemData())
        Next
    End Sub

    Public Function GetGroupCostItemIndex(ByRef CostType As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim CostItemCount As Integer
        'Check to see if cost item exists already
        For CostItemCount = 1 To mvarNumberOfGroupCostItems
            If mvarGroupCostItem(CostItemCount).CostID = CostType Then
                ' This is the position within this group (1 to count), and 0 means not found.
                GetGroupCostItemIndex = CostItemCount
                Exit Function
            End If
        Next
        GetGroupCostItemIndex = 0
    End Function


End Class
