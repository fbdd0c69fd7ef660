Option Compare Text

' All raw data sets of the model (curves and tables the objects refer to by key, their
' RawDataFileName), and which object of which scenario refers to which set. The model file
' keeps them under [RAW DATA SETS] ("key,set data" a line) and [RAW DATA REFERENCES]
' ("key,tag,scenario,object type" a line).
Friend Class CRawDataManager

    Private Class RawDataReference
        Public Key As String
        Public Tag As Integer
        Public ScenarioNumber As Integer
        Public ObjType As Integer
    End Class

    ''' <summary>
    ''' A set's number is its list position plus one, as CreateRawDataSet returns it; references
    ''' hold the set's key, not its number.
    ''' </summary>
    Private mvarSets As New List(Of CRawDataSet)
    Private mvarRefs As New List(Of RawDataReference)

    ' Sets are numbered from 1.
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CRawDataSet
        Get
            ' A number of 0, a negative one or one past the count gives Nothing.
            If Index > 0 And Index <= mvarSets.Count Then Return mvarSets(Index - 1)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property RawDataSet(ByVal Index As Integer) As CRawDataSet
        Get
            Return Item(Index)
        End Get
    End Property

    Public ReadOnly Property RawDataSetCollection(ByVal Index As Integer) As CRawDataSet
        Get
            Return Item(Index)
        End Get
    End Property

    Public Function GetDataSetIndex(ByVal Key As String) As Integer
        ' An empty key matches no set, even a set whose RefKey is empty.
        If Len(Key) = 0 Then Return 0
        For i As Integer = 0 To mvarSets.Count - 1
            ' Option Compare Text makes this comparison ignore case.
            If mvarSets(i).RefKey = Key Then Return i + 1
        Next i
        Return 0
    End Function

    ' A key no set has yet.
    Public Function GetNextRawDataRef() As String
        ' The search starts at the set count plus one and counts up: with three sets, RawData4 is
        ' tried first, then RawData5 if RawData4 is taken.
        Dim n As Integer = mvarSets.Count + 1
        Do While GetDataSetIndex("RawData" & ToSTR(n)) > 0
            n = n + 1
        Loop
        Return "RawData" & ToSTR(n)
    End Function

    Public Function CreateRawDataSet(ByVal Key As String) As Integer
        Dim NewSet As New CRawDataSet
        NewSet.RefKey = Key
        ' The key is not checked against existing sets; with two sets of one key, GetDataSetIndex
        ' finds the earlier one.
        mvarSets.Add(NewSet)
        Return mvarSets.Count
    End Function

    ' Object Tag of scenario ScenarioNumber refers to set Key; returns the set's number, 0 when
    ' there is no such set.
    Public Function AddRawDataReference(ByVal Key As String, ByVal Tag As Integer, ByVal ScenarioNumber As Integer, ByVal ObjType As Integer) As Integer
        Dim Index As Integer = GetDataSetIndex(Key)
        ' A reference is recorded only for a key that some set has.
        If Index = 0 Then Return 0
        For Each r As RawDataReference In mvarRefs
            ' The same key, tag, scenario and object type is stored once; a repeat still returns
            ' the set's number.
            If r.Key = Key And r.Tag = Tag And r.ScenarioNumber = ScenarioNumber And r.ObjType = ObjType Then Return Index
        Next r
        mvarRefs.Add(New RawDataReference With {.Key = Key, .Tag = Tag, .ScenarioNumber = ScenarioNumber, .ObjType = ObjType})
        Return Index
    End Function

    Public Sub RemoveRawDataReference(ByVal Key As String, ByVal Tag As Integer, ByVal ScenarioNumber As Integer)
        ' Removes the matching references of every object type.
        mvarRefs.RemoveAll(Function(r) r.Key = Key And r.Tag = Tag And r.ScenarioNumber = ScenarioNumber)
    End Sub

    Public Sub RemoveAllReferencesOfTag(ByVal Tag As Integer, ByVal ObjType As Integer, ByVal ScenarioNumber As Integer)
        mvarRefs.RemoveAll(Function(r) r.Tag = Tag And r.ObjType = ObjType And r.ScenarioNumber = ScenarioNumber)
    End Sub

    Public Sub ClearAllReferences(ByVal ScenarioNumber As Integer)
        mvarRefs.RemoveAll(Function(r) r.ScenarioNumber = ScenarioNumber)
    End Sub

    ' The scenario of each object that refers to set Key.
    Friend Function ReferenceScenarios(ByVal Key As String) As List(Of Integer)
        Dim List As New List(Of Integer)
        For Each r As RawDataReference In mvarRefs
            If r.Key = Key Then List.Add(r.ScenarioNumber)
        Next r
        Return List
    End Function

    Public Function IsObjectReferenced(ByVal Key As String, ByVal Tag As Integer) As Boolean
        Return mvarRefs.Exists(Function(r) r.Key = Key And r.Tag = Tag)
    End Function

    ' Junction Tag of the current scenario and its descendants moves from set OldKey to NewKey.
    Public Sub ChangeRawDataRefsOnDataSetChange(ByVal Tag As Integer, ByVal ConfigIndex As Integer, ByVal NewKey As String, ByVal OldKey As String)
        For Each r As RawDataReference In mvarRefs
            If r.Key = OldKey And r.Tag = Tag And r.ObjType = 1 Then
                ' A reference moves when it is in the current scenario or in a scenario whose path
                ' descends from the current path; references in other scenarios keep OldKey.
                If r.ScenarioNumber = ScenarioMgr.CurrentNumber OrElse ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(r.ScenarioNumber).FullPath, ScenarioMgr.CurrentPathName) Then r.Key = NewKey
            End If
        Next r
    End Sub

    Public Sub WriteAllRawDataSets(ByVal FileNum As Integer)
        PrintLine(FileNum, "")
        PrintLine(FileNum, "[RAW DATA SETS]")
        PrintLine(FileNum, "Number= " & ToSTR(mvarSets.Count))
        For Each s As CRawDataSet In mvarSets
            ' The key goes through RemoveFluidComma before the comma that ends it, and
            ' ReadAllRawDataSets passes it back through AddFluidComma.
            PrintLine(FileNum, RemoveFluidComma(s.RefKey, "", True) & "," & s.BuildDataSetData(True))
        Next s
    End Sub

    Public Sub ReadAllRawDataSets(ByVal FileNum As Integer)
        Dim Result As Integer, Count As Integer, ErrFlag As Integer
        ' Sets are cleared before the heading search, so a file without the heading leaves no
        ' sets.
        mvarSets.Clear()
        NEWFindHeading(FileNum, "[RAW DATA SETS]", Result, False, False)
        If Result <> 0 Then Exit Sub
        ' The Number line gives how many following lines to read, one set each.
        NEWReadNumberOfItems(FileNum, "Number", Count, Result, False)
        If Result <> 0 Then Exit Sub
        For i As Integer = 1 To Count
            Dim Line As String = Trim(NewLineInput(FileNum))
            Dim IPos As Integer = 1
            Dim Key As String = ""
            Call GetStringData(Line, IPos, sepTypeEnum.SepTypeComma, Key, ErrFlag, True)
            ' CreateRawDataSet appends, so Index - 1 is the new set's list position;
            ' ParseDataSetData reads the rest of the line from IPos, after the key and its comma.
            Dim Index As Integer = CreateRawDataSet(AddFluidComma(Key, True))
            mvarSets(Index - 1).ParseDataSetData(Line, IPos, True)
        Next i
    End Sub

    ' Only the current scenario's references when CurrentOnly (a part of the model is saved).
    Public Sub WriteAllRawDataReferences(ByVal FileNum As Integer, ByVal CurrentOnly As Boolean)
        ' Lines are collected first because the Number line must come before them and counts only
        ' the references that pass the CurrentOnly filter.
        Dim Lines As New List(Of String)
        For Each r As RawDataReference In mvarRefs
            If Not CurrentOnly Or r.ScenarioNumber = ScenarioMgr.CurrentNumber Then
                Lines.Add(RemoveFluidComma(r.Key, "", True) & "," & ToSTR(r.Tag) & "," & ToSTR(r.ScenarioNumber) & "," & ToSTR(r.ObjType))
            End If
        Next r
        PrintLine(FileNum, "")
        PrintLine(FileNum, "[RAW DATA REFERENCES]")
        PrintLine(FileNum, "Number= " & ToSTR(Lines.Count))
        For Each l As String In Lines
            PrintLine(FileNum, l)
        Next l
    End Sub

    Public Sub ReadRawDataReferences(ByVal FileNum As Integer)
        Dim Result As Integer, Count As Integer, ErrFlag As Integer
        ' References are cleared before the heading search, so a file without the heading leaves
        ' none.
        mvarRefs.Clear()
        NEWFindHeading(FileNum, "[RAW DATA REFERENCES]", Result, False, False)
        If Result <> 0 Then Exit Sub
        NEWReadNumberOfItems(FileNum, "Number", Count, Result, False)
        If Result <> 0 Then Exit Sub
        For i As Integer = 1 To Count
            Dim Line As String = Trim(NewLineInput(FileNum))
            Dim IPos As Integer = 1
            Dim r As New RawDataReference
            Call GetStringData(Line, IPos, sepTypeEnum.SepTypeComma, r.Key, ErrFlag, True)
            r.Key = AddFluidComma(r.Key, True)
            Call GetIntegerData(Line, IPos, sepTypeEnum.SepTypeComma, r.Tag, ErrFlag)
            Call GetIntegerData(Line, IPos, sepTypeEnum.SepTypeComma, r.ScenarioNumber, ErrFlag)
            Call GetIntegerData(Line, IPos, sepTypeEnum.SepTypeComma, r.ObjType, ErrFlag)
            ' The line is kept only when ErrFlag is 0 after the last field is read.
            If ErrFlag = 0 Then mvarRefs.Add(r)
        Next i
    End Sub

End Class
