' Keeps, for one tag, the list of scenario paths it belongs to, and marks a per-scenario deletion
' by prefixing the path with "*!" rather than dropping it, counting such entries in
' mvarNumDeleted. AddScenario is where the 1-based list grows, with a duplicate check.
' RemoveScenario shrinks it by moving the last entry into the freed slot, so entry order is not
' stable. The child methods ask ScenarioMgr which scenarios descend from a path and then add,
' remove or hand over those entries. Option Compare Text makes every string comparison here
' case-insensitive, so paths differing only in case count as the same.
Option Compare Text

Friend Class CTagNode
    Public TagNumber As Integer
    Public ObjJctType As Integer
    Public NextTagIndex As Integer
    Public PreviousTagIndex As Integer
    Public WorkspaceSector As Integer
    Public WorksapceLabelSector As Integer
    Private mvarNumScenarios As Integer
    Private mvarNumDeleted As Integer
    ''' <summary>
    ''' Entries are 1-based and index 0 is unused. An entry may carry the "*!" deletion prefix.
    ''' </summary>
    Private mvarTagScenario() As String

    ''' <summary>
    ''' Only an exact, unmarked match counts, so a tag marked deleted in the original scenario is
    ''' not carried over. AddScenario ignores the new path if it is already listed.
    ''' </summary>
    Public Sub DuplicateScenarioTags(ByRef OriginalScenarioPath As String, ByRef NewScenarioPath As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer

        For ScenarioLoopIndex = 1 To mvarNumScenarios
            If mvarTagScenario(ScenarioLoopIndex) = OriginalScenarioPath Then
                AddScenario(NewScenarioPath)
                Exit For
            End If
        Next ScenarioLoopIndex

    End Sub



    ''' <summary>
    ''' An entry marked with "*!" never equals the current path, so a tag deleted in the current
    ''' scenario returns False.
    ''' </summary>
    Public Function IsTagInCurrentScenario() As Boolean
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim ScenarioPathName As String

        ScenarioPathName = ScenarioMgr.CurrentPathName

        For ScenarioLoopIndex = 1 To mvarNumScenarios
            If mvarTagScenario(ScenarioLoopIndex) = ScenarioPathName Then
                IsTagInCurrentScenario = True
                Exit Function
            End If
        Next ScenarioLoopIndex

        IsTagInCurrentScenario = False

    End Function

    Public Function IsTagUsedInAParentScenario(ByRef ScenarioPathName As String) As Boolean
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer

        IsTagUsedInAParentScenario = False

        For ScenarioLoopIndex = 1 To mvarNumScenarios
            ' The check asks whether the given path descends from a stored entry. Stored entries
            ' are passed as they are, including any "*!" prefix.
            If ScenarioMgr.IsScenarioADescendantOf(ScenarioPathName, mvarTagScenario(ScenarioLoopIndex)) Then
                IsTagUsedInAParentScenario = True
                Exit Function
            End If
        Next ScenarioLoopIndex

    End Function

    ''' <summary>
    ''' If the path is listed, its first unmarked entry gets the prefix. If not, a new "*!" entry is
    ''' added. For example, {A} becomes {"*!A"} with NumDeleted 1, and a second call adds nothing
    ''' because "*!A" already exists.
    ''' </summary>
    Public Sub SetAsDeleted(ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim NewScenario As String
        Dim Marked As Boolean

        Marked = False
        For ScenarioLoopIndex = 1 To mvarNumScenarios
            If mvarTagScenario(ScenarioLoopIndex) = ScenarioPathName Then
                If Left(mvarTagScenario(ScenarioLoopIndex), 2) <> "*!" Then
                    mvarTagScenario(ScenarioLoopIndex) = "*!" & mvarTagScenario(ScenarioLoopIndex)
                    mvarNumDeleted = mvarNumDeleted + 1
                    Marked = True
                    Exit For
                End If
            End If
        Next ScenarioLoopIndex

        If Not Marked Then
            NewScenario = "*!" & ScenarioPathName
            ' The old count is kept so that NumDeleted rises only if AddScenario actually grew the
            ' list, which it does not when the marked entry already exists.
            ScenarioLoopIndex = mvarNumScenarios
            AddScenario(NewScenario)
            If mvarNumScenarios > ScenarioLoopIndex Then mvarNumDeleted = mvarNumDeleted + 1
        End If

    End Sub

    Public Sub UnmarkTagDeletion(ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim TrckScenario As String

        ' Only the first marked entry for the path is restored, and the count drops by one.
        TrckScenario = "*!" & ScenarioPathName

        For ScenarioLoopIndex = 1 To mvarNumScenarios
            If mvarTagScenario(ScenarioLoopIndex) = TrckScenario Then
                mvarTagScenario(ScenarioLoopIndex) = ScenarioPathName
                mvarNumDeleted = mvarNumDeleted - 1
                Exit For
            End If
        Next ScenarioLoopIndex

    End Sub

    Public Sub RemoveScenario(ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim Deleted As Boolean
        Dim Scenario As String

        ' The prefix is stripped before comparing, so either a marked or an unmarked entry for the
        ' path is removed. Only one entry goes per call, and the last entry is moved into its
        ' slot.
        For ScenarioLoopIndex = mvarNumScenarios To 1 Step -1
            If Left(mvarTagScenario(ScenarioLoopIndex), 2) = "*!" Then
                Scenario = Right(mvarTagScenario(ScenarioLoopIndex), Len(mvarTagScenario(ScenarioLoopIndex)) - 2)
                Deleted = True
            Else
                Scenario = mvarTagScenario(ScenarioLoopIndex)
                Deleted = False
            End If
            If Scenario = ScenarioPathName Then
                mvarTagScenario(ScenarioLoopIndex) = mvarTagScenario(mvarNumScenarios)
                mvarNumScenarios = mvarNumScenarios - 1
                ReDim Preserve mvarTagScenario(mvarNumScenarios)
                ' The deleted count drops only for a marked entry and never goes below zero.
                If Deleted And mvarNumDeleted > 0 Then
                    mvarNumDeleted = mvarNumDeleted - 1
                End If
                Exit For
            End If
        Next ScenarioLoopIndex

    End Sub

    Public Sub AddScenario(ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer

        ' A path already present, in exactly the same form, is not added twice.
        For ScenarioLoopIndex = 1 To mvarNumScenarios
            If mvarTagScenario(ScenarioLoopIndex) = ScenarioPathName Then
                Exit Sub
            End If
        Next ScenarioLoopIndex

        mvarNumScenarios = mvarNumScenarios + 1
        ReDim Preserve mvarTagScenario(mvarNumScenarios)
        mvarTagScenario(mvarNumScenarios) = ScenarioPathName

    End Sub

    Public ReadOnly Property NumDeleted() As Integer
        Get
            NumDeleted = mvarNumDeleted
        End Get
    End Property

    Public ReadOnly Property NumScenarios() As Integer
        Get
            NumScenarios = mvarNumScenarios
        End Get
    End Property

    Default Public ReadOnly Property TagScenario(ByVal Index As Integer) As String
        Get
            ' An index outside 1 to NumScenarios returns Nothing. Otherwise the raw entry is
            ' returned, including any "*!" prefix.
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumScenarios Then
                TagScenario = mvarTagScenario(Index)
            End If

        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        TagNumber = 0
        ObjJctType = 0
        NextTagIndex = 0
        PreviousTagIndex = 0
        mvarNumScenarios = 0
        mvarNumDeleted = 0
        ' Slot 1 is allocated although the count starts at 0. AddScenario resizes the array
        ' anyway.
        ReDim mvarTagScenario(1)
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Public Sub ClearDeletedChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim TrackScenario As CScenario

        ' Iterates every scenario known to ScenarioMgr, not just this tag's own list. The index
        ' passed to RawDataManager is ScenarioMgr's scenario index.
        For ScenarioLoopIndex = 1 To ScenarioMgr.NumScenarios
            TrackScenario = ScenarioMgr.Scenario(ScenarioLoopIndex)
            If ScenarioMgr.IsScenarioADescendantOf(TrackScenario.FullPath, ScenarioPathName) Then
                TrackScenario.RemoveScenarioJctPipe(ObjType, TagNumber)
                RemoveScenario(TrackScenario.FullPath)
                RawDataManager.RemoveAllReferencesOfTag(TagNumber, ObjType, ScenarioLoopIndex)
            End If
            TrackScenario = Nothing
        Next ScenarioLoopIndex

    End Sub

    Public Sub ChangeChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String, ByRef NewTag As Integer, ByRef NewIndex As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer

        ' Runs downward because RemoveScenario moves the last entry into the removed slot. Going
        ' backwards, that moved entry has already been visited, so nothing is skipped.
        For ScenarioLoopIndex = mvarNumScenarios To 1 Step -1
            If ScenarioMgr.IsScenarioADescendantOf(mvarTagScenario(ScenarioLoopIndex), ScenarioPathName) Then
                ' Entries are copied to JctTagRegister for ObjType 1 or to PipeTagRegister for
                ' ObjType 2. For any other ObjType they are removed without being copied anywhere.
                If ObjType = 1 Then
                    JctTagRegister(NewIndex).AddScenario(mvarTagScenario(ScenarioLoopIndex))
                ElseIf ObjType = 2 Then
                    PipeTagRegister(NewIndex).AddScenario(mvarTagScenario(ScenarioLoopIndex))
                End If
                RemoveScenario((mvarTagScenario(ScenarioLoopIndex)))
            End If
        Next ScenarioLoopIndex

    End Sub

    Public Sub AddChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer
        Dim TrackScenario As CScenario

        ' Both branches add the same path, so ObjType 1 and 2 behave identically, and any other
        ' ObjType adds nothing.
        For ScenarioLoopIndex = 1 To ScenarioMgr.NumScenarios
            TrackScenario = ScenarioMgr.Scenario(ScenarioLoopIndex)
            If ScenarioMgr.IsScenarioADescendantOf(TrackScenario.FullPath, ScenarioPathName) Then
                If ObjType = 1 Then
                    AddScenario(TrackScenario.FullPath)
                ElseIf ObjType = 2 Then
                    AddScenario(TrackScenario.FullPath)
                End If
            End If
            TrackScenario = Nothing
        Next ScenarioLoopIndex

    End Sub

    Public Sub ChangeScenarioName(ByRef OldName As String, ByRef NewName As String)
        If EXE_Mode Then On Error Resume Next

        Dim ScenarioLoopIndex As Integer

        ' Only the first exact match is renamed. An entry marked with "*!" does not match OldName
        ' and keeps the old name.
        For ScenarioLoopIndex = 1 To mvarNumScenarios

            If mvarTagScenario(ScenarioLoopIndex) = OldName Then
                mvarTagScenario(ScenarioLoopIndex) = NewName
                Exit For
            End If

        Next ScenarioLoopIndex

    End Sub

End Class
