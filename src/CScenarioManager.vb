Option Compare Text

' The scenario tree of the model (COMPDATA.ScenarioMgr): the scenarios (CScenario, numbered from
' 1, the first the base), which one is current, and the merged junction and pipe data of the
' current scenario's ancestors (the parent data each scenario keeps its changes against). A
' scenario's full path is its ancestors' names and its own, joined by ScenarioPathSeparator.
' The model file keeps the tree under [SCENARIO MANAGER] and each scenario's sections after it.
Friend Class CScenarioManager

    Private mvarScenarios As New List(Of CScenario)
    Private mvarCurrentNumber As Integer
    Private mvarParentJctTags As New List(Of Integer)
    Private mvarParentJctData As New List(Of String)
    Private mvarParentPipeTags As New List(Of Integer)
    Private mvarParentPipeData As New List(Of String)
    Private mvarMSOutputScenarioError As New Dictionary(Of Integer, Integer)

    ' The name ending a scenario made by disconnecting it from its parent.
    Private Const DISCONNECT_TAG As String = " (Disconnected)"

    ' A new model has its base scenario, and new tag registers go with it.
    Public Sub New()
        PipeTagRegister = New CTagRegister(2)
        JctTagRegister = New CTagRegister(1)
        Dim Base As New CScenario
        Base.Name = "Base Scenario"
        Base.Parent = ""
        Base.FullPath = Base.Name
        mvarScenarios.Add(Base)
        mvarCurrentNumber = 1
    End Sub

#Region "The tree"
    Public ReadOnly Property ScenarioPathSeparator() As String
        Get
            Return GetSepTypeCharacter(5)
        End Get
    End Property

    Public ReadOnly Property NumScenarios() As Integer
        Get
            Return mvarScenarios.Count
        End Get
    End Property

    Public ReadOnly Property Scenario(ByVal Index As Integer) As CScenario
        Get
            If Index > 0 And Index <= mvarScenarios.Count Then Return mvarScenarios(Index - 1)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property CurrentNumber() As Integer
        Get
            Return mvarCurrentNumber
        End Get
    End Property

    Public ReadOnly Property ActiveScenario() As CScenario
        Get
            Return Scenario(mvarCurrentNumber)
        End Get
    End Property

    Public ReadOnly Property CurrentPathName() As String
        Get
            If ActiveScenario Is Nothing Then Return ""
            Return ActiveScenario.FullPath
        End Get
    End Property

    ' 0 for the base scenario, 1 for its children and so on.
    Public ReadOnly Property Generation() As Integer
        Get
            If ActiveScenario Is Nothing OrElse Len(ActiveScenario.Parent) = 0 Then Return 0
            Return Split(ActiveScenario.Parent, ScenarioPathSeparator).Length
        End Get
    End Property

    Public Function GetScenarioIndex(ByVal PathName As String) As Integer
        For i As Integer = 0 To mvarScenarios.Count - 1
            If mvarScenarios(i).FullPath = PathName Then Return i + 1
        Next i
        Return 0
    End Function

    ' True when PathName is AncestorPath itself or lies below it.
    Public Function IsScenarioADescendantOf(ByVal PathName As String, ByVal AncestorPath As String) As Boolean
        If Len(AncestorPath) = 0 Or Len(PathName) = 0 Then Return False
        If PathName = AncestorPath Then Return True
        Return PathName.StartsWith(AncestorPath & ScenarioPathSeparator, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function FindDisconnectTagInName(ByVal Name As String) As Integer
        Return InStr(Name, DISCONNECT_TAG, CompareMethod.Text)
    End Function

    ' Renames scenario Index and moves its descendants' paths and the tags' scenario lists with
    ' it; returns 0, or -1 when a sibling already has the name.
    Public Function RenameScenario(ByVal Index As Integer, ByVal NewName As String, Optional ByVal CalledFromScenarioManagerForm As Boolean = False, Optional ByVal UpdateTags As Boolean = True, Optional ByVal UpdateDisplay As Boolean = True) As Integer
        Dim Target As CScenario = Scenario(Index)
        If Target Is Nothing Then Return -1
        Dim NewPath As String = IIf(Len(Target.Parent) = 0, NewName, Target.Parent & ScenarioPathSeparator & NewName)
        Dim Other As Integer = GetScenarioIndex(NewPath)
        If Other > 0 And Other <> Index Then Return -1
        Dim OldPath As String = Target.FullPath
        For Each s As CScenario In mvarScenarios
            If IsScenarioADescendantOf(s.FullPath, OldPath) Then
                Dim Path As String = NewPath & Mid(s.FullPath, Len(OldPath) + 1)
                If UpdateTags Then
                    For t As Integer = 1 To JctTagRegister.NumTagsUsed
                        JctTagRegister(t).ChangeScenarioName(s.FullPath, Path)
                    Next t
                    For t As Integer = 1 To PipeTagRegister.NumTagsUsed
                        PipeTagRegister(t).ChangeScenarioName(s.FullPath, Path)
                    Next t
                End If
                If s Is Target Then
                    s.Name = NewName
                Else
                    s.Parent = NewPath & Mid(s.Parent, Len(OldPath) + 1)
                End If
                s.FullPath = Path
            End If
        Next s
        Return 0
    End Function

    ' A new scenario below scenario ParentIndex, with the parent's settings and none of its own
    ' junction or pipe changes (CScenario.CopyMeFrom); returns its index, or 0 when the parent
    ' already has a child of that name.
    Public Function CreateChildScenario(ByVal ParentIndex As Integer, ByVal Name As String) As Integer
        Dim ParentScenario As CScenario = Scenario(ParentIndex)
        If ParentScenario Is Nothing Or Len(Name) = 0 Then Return 0
        If GetScenarioIndex(ParentScenario.FullPath & ScenarioPathSeparator & Name) > 0 Then Return 0
        UpdateCurrentScenario(True)
        Dim Child As New CScenario
        Child.Name = Name
        Child.Parent = ParentScenario.FullPath
        Child.FullPath = Child.Parent & ScenarioPathSeparator & Name
        Child.CopyMeFrom(ParentScenario, False)
        mvarScenarios.Add(Child)
        ' CopyMeFrom left the parent's settings in the model: the current scenario's come back.
        ActiveScenario.LoadScenario(False)
        Return mvarScenarios.Count
    End Function

    ' A sibling of scenario Index under Name, with its junction and pipe changes, and with copies
    ' of its descendants when WithChildren; returns the copy's index, or 0.
    Public Function CloneScenario(ByVal Index As Integer, ByVal Name As String, ByVal WithChildren As Boolean) As Integer
        Dim Original As CScenario = Scenario(Index)
        If Original Is Nothing OrElse Len(Original.Parent) = 0 Or Len(Name) = 0 Then Return 0
        Dim NewPath As String = Original.Parent & ScenarioPathSeparator & Name
        If GetScenarioIndex(NewPath) > 0 Then Return 0
        UpdateCurrentScenario(True)
        Dim Copies As New List(Of CScenario)
        For Each s As CScenario In mvarScenarios
            If s Is Original Or (WithChildren And IsScenarioADescendantOf(s.FullPath, Original.FullPath)) Then Copies.Add(s)
        Next s
        Dim First As Integer = mvarScenarios.Count + 1
        For Each s As CScenario In Copies
            Dim Copy As New CScenario
            Copy.FullPath = NewPath & Mid(s.FullPath, Len(Original.FullPath) + 1)
            Copy.Name = IIf(s Is Original, Name, s.Name)
            Copy.Parent = IIf(s Is Original, Original.Parent, NewPath & Mid(s.Parent, Len(Original.FullPath) + 1))
            Copy.CopyMeFrom(s, True)
            mvarScenarios.Add(Copy)
        Next s
        ActiveScenario.LoadScenario(False)
        Return First
    End Function

    ' Removes scenario Index, which is not the base, with its descendants (or only its
    ' descendants when ChildrenOnly) and their tags; the base becomes current when the current
    ' scenario goes.
    Public Sub DeleteScenario(ByVal Index As Integer, Optional ByVal ChildrenOnly As Boolean = False)
        Dim Target As CScenario = Scenario(Index)
        If Target Is Nothing OrElse (Index = 1 And Not ChildrenOnly) Then Exit Sub
        Dim Current As CScenario = ActiveScenario
        For i As Integer = mvarScenarios.Count To 2 Step -1
            Dim s As CScenario = mvarScenarios(i - 1)
            If IsScenarioADescendantOf(s.FullPath, Target.FullPath) And Not (ChildrenOnly And s Is Target) Then
                For t As Integer = 1 To JctTagRegister.NumTagsUsed
                    JctTagRegister(t).RemoveScenario(s.FullPath)
                Next t
                For t As Integer = 1 To PipeTagRegister.NumTagsUsed
                    PipeTagRegister(t).RemoveScenario(s.FullPath)
                Next t
                mvarScenarios.RemoveAt(i - 1)
            End If
        Next i
        mvarCurrentNumber = mvarScenarios.IndexOf(Current) + 1
        If mvarCurrentNumber = 0 Then
            mvarCurrentNumber = 1
            SetScenario(Scenario(1).FullPath)
        End If
    End Sub
#End Region

#Region "Loading and saving the current scenario"
    ' Makes the scenario at PathName current: the merged data of its ancestors is built and the
    ' scenario loaded into the model. Returns an error text, empty on success.
    Public Function SetScenario(ByVal PathName As String) As String
        Dim Index As Integer = GetScenarioIndex(PathName)
        If Index = 0 Then Return "Scenario " & PathName & " not found."
        mvarCurrentNumber = Index
        BuildParentData(Index, True)
        ' The junctions and pipes on the workspace go before the scenario's own are drawn.
        For n As Integer = 1 To MaxPipeIndex
            If PipeObj(n).GoPipe IsNot Nothing AndAlso PipeObj(n).GoPipe.Document IsNot Nothing Then PipeObj(n).GoPipe.Document.Remove(PipeObj(n).GoPipe)
        Next n
        For n As Integer = 1 To MaxJctIndex
            Dim GoJct As AFTDiagramJunction = JctObj(n).GoJunction
            If GoJct IsNot Nothing AndAlso GoJct.Document IsNot Nothing Then
                GoJct.Document.Remove(GoJct.AFTLabel)
                GoJct.Document.Remove(GoJct)
            End If
        Next n
        SetScenario = Scenario(Index).LoadScenario(True)
        ' The pipes drawn are joined to their junctions' ports, as wherever else pipes are added.
        AutoConnectAll(True)
    End Function

    ' The model's data is stored into the current scenario.
    Public Sub UpdateCurrentScenario(Optional ByVal DoObjcts As Boolean = True)
        If Not ActiveScenario Is Nothing Then ActiveScenario.UpdateScenario(DoObjcts)
    End Sub

    ' The junction and pipe data of scenario Index's ancestors, merged from the base down: each
    ' generation's records change (BuildJctScenarioData 1), add or delete ("DELETED,...")
    ' objects. IncludeParentsOnly leaves the scenario's own records out.
    Public Sub BuildParentData(ByVal Index As Integer, Optional ByVal IncludeParentsOnly As Boolean = True)
        mvarParentJctTags.Clear()
        mvarParentJctData.Clear()
        mvarParentPipeTags.Clear()
        mvarParentPipeData.Clear()
        Dim Target As CScenario = Scenario(Index)
        If Target Is Nothing Then Exit Sub
        Dim Chain As New List(Of CScenario)
        Dim PathName As String = IIf(IncludeParentsOnly, Target.Parent, Target.FullPath)
        Do While Len(PathName) > 0
            Dim i As Integer = GetScenarioIndex(PathName)
            If i = 0 Then Exit Do
            Chain.Insert(0, Scenario(i))
            PathName = Scenario(i).Parent
        Loop
        For Each s As CScenario In Chain
            For j As Integer = 1 To s.NumScenarioJcts
                MergeRecord(1, s.ScenarioJctData(j, False), mvarParentJctTags, mvarParentJctData)
            Next j
            For j As Integer = 1 To s.NumScenarioPipes
                MergeRecord(2, s.ScenarioPipeData(j, False), mvarParentPipeTags, mvarParentPipeData)
            Next j
        Next s
    End Sub

    Private Sub MergeRecord(ByVal ObjType As Integer, ByVal Record As String, ByVal Tags As List(Of Integer), ByVal Data As List(Of String))
        If Len(Record) = 0 Then Exit Sub
        Dim Tag As Integer = GetObjTag(ObjType, Record)
        Dim i As Integer = Tags.IndexOf(Tag)
        If Left(Record, 7) = "DELETED" Then
            If i >= 0 Then
                Tags.RemoveAt(i)
                Data.RemoveAt(i)
            End If
        ElseIf i >= 0 Then
            Data(i) = MergeDataLines(1, Data(i), Record, 0)
        Else
            Tags.Add(Tag)
            Data.Add(Record)
        End If
    End Sub

    Public ReadOnly Property NumParentJcts() As Integer
        Get
            Return mvarParentJctTags.Count
        End Get
    End Property

    Public ReadOnly Property NumParentPipes() As Integer
        Get
            Return mvarParentPipeTags.Count
        End Get
    End Property

    Public Sub GetParentJctInfo(ByVal Index As Integer, ByRef Tag As Integer, ByRef DataLine As String)
        If Index < 1 Or Index > mvarParentJctTags.Count Then Exit Sub
        Tag = mvarParentJctTags(Index - 1)
        DataLine = mvarParentJctData(Index - 1)
    End Sub

    Public Sub GetParentPipeInfo(ByVal Index As Integer, ByRef Tag As Integer, ByRef DataLine As String)
        If Index < 1 Or Index > mvarParentPipeTags.Count Then Exit Sub
        Tag = mvarParentPipeTags(Index - 1)
        DataLine = mvarParentPipeData(Index - 1)
    End Sub

    ' Position of object Tag (1 junction, 2 pipe) in the parent data; 0 when the parents have no
    ' such object.
    Public Function FindParentArrayIndex(ByVal ObjType As Integer, ByVal Tag As Integer) As Integer
        If ObjType = 1 Then Return mvarParentJctTags.IndexOf(Tag) + 1
        Return mvarParentPipeTags.IndexOf(Tag) + 1
    End Function
#End Region

#Region "Scenario data lines"
    ' ActionType 1 fills a scenario's record from the parent line (empty fields take the parent's
    ' value); 2 and 3 give the scenario's differences from the parent, empty when there is none.
    ' Lines of different length (a list grew or shrank) are kept whole. A difference keeps the
    ' fields that name its object (GetObjTag): a junction's type and number, a pipe's number.
    Public Function BuildJctScenarioData(ByVal ActionType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal ScenarioName As String) As String
        Return MergeDataLines(ActionType, ParentData, ScenarioData, 2)
    End Function

    Public Function BuildPipeScenarioData(ByVal ActionType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal ScenarioName As String, Optional ByVal ConvertingData As Boolean = False, Optional ByVal OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByVal OrigFileVer As Single = 0) As String
        Return MergeDataLines(ActionType, ParentData, ScenarioData, 1)
    End Function

    Private Function MergeDataLines(ByVal ActionType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal KeyFields As Integer) As String
        Dim Sep As Integer = sepTypeEnum.SepTypeComma
        Dim SepChar As String = GetSepTypeCharacter(Sep)
        If Len(ParentData) = 0 Then Return ScenarioData
        If Split(ParentData, SepChar).Length <> Split(ScenarioData, SepChar).Length Then
            If ActionType = 2 Or ActionType = 3 Then
                If ScenarioData = ParentData Then Return ""
            End If
            Return ScenarioData
        End If
        Dim SRet As String = ""
        Dim ScenarioPos As Integer = 1, ParentPos As Integer = 1
        Dim ScenarioStr As String = "", ParentStr As String = ""
        Dim ScenarioErr As Integer, ParentErr As Integer
        Dim Used As datasourceEnum
        Dim Source As datasourceEnum = datasourceEnum.datasourceScenario
        Dim Field As Integer = 0, KeyLength As Integer = 1
        Do While ScenarioPos <= Len(ScenarioData) Or ParentPos <= Len(ParentData)
            Dim OldPos As Integer = ScenarioPos + ParentPos
            Call GetStringData(ScenarioData, ScenarioPos, Sep, ScenarioStr, ScenarioErr, True)
            Call GetStringData(ParentData, ParentPos, Sep, ParentStr, ParentErr, True)
            If ScenarioPos + ParentPos <= OldPos Then Exit Do
            If ActionType = 1 And Len(Trim(ScenarioStr)) = 0 Then ScenarioErr = -1
            Field = Field + 1
            If Field <= KeyFields And (ActionType = 2 Or ActionType = 3) Then
                SRet = SRet & "," & ScenarioStr
                KeyLength = Len(SRet)
            Else
                Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, Used, Source, ScenarioErr, ParentErr, 0)
            End If
        Loop
        ' CompareDataString leads every field with a comma.
        If Left(SRet, 1) = "," Then SRet = Mid(SRet, 2)
        If (ActionType = 2 Or ActionType = 3) And AreAllFieldsNull(SRet, KeyLength) Then Return ""
        Return SRet
    End Function

    ' One raw data set (CRawDataSet.BuildDataSetData: points, groups, units, values) of the
    ' scenario and parent strings, from IPos and ParentPos on; the scenario's when it has one.
    Public Function BuildRawDataScenarioData(ByVal ActionType As Integer, ByRef IPos As Integer, ByVal ScenarioString As String, ByRef ParentPos As Integer, ByVal ParentString As String, ByVal SepType As Integer, ByRef DataSource As datasourceEnum, ByVal JctTypeDataSource As datasourceEnum, ByVal ScenarioName As String) As String
        Dim ScenarioSet As String = ReadDataSetText(ScenarioString, IPos, SepType)
        Dim ParentSet As String = ReadDataSetText(ParentString, ParentPos, SepType)
        If Len(ScenarioSet) = 0 Or ((ActionType = 2 Or ActionType = 3) And ScenarioSet = ParentSet) Then
            DataSource = datasourceEnum.datasourceParent
            If ActionType = 1 Or ActionType = 4 Then Return "," & ParentSet
            Return "," & ScenarioSet
        End If
        DataSource = datasourceEnum.datasourceScenario
        Return "," & ScenarioSet
    End Function

    Private Function ReadDataSetText(ByVal Data As String, ByRef Pos As Integer, ByVal SepType As Integer) As String
        Dim Field As String = "", ErrFlag As Integer
        Dim Fields As New List(Of String)
        Call GetStringData(Data, Pos, SepType, Field, ErrFlag, True)
        If ErrFlag <> 0 Or Len(Field) = 0 Then Return ""
        Fields.Add(Field)
        Dim NumPoints As Integer = CInteger(Field, False)
        Call GetStringData(Data, Pos, SepType, Field, ErrFlag, True)
        Fields.Add(Field)
        Dim NumGroups As Integer = CInteger(Field, False)
        For i As Integer = 1 To 1 + NumGroups + NumPoints * (1 + NumGroups)
            Call GetStringData(Data, Pos, SepType, Field, ErrFlag, True)
            Fields.Add(Field)
        Next i
        Return String.Join(",", Fields)
    End Function

    ' A junction line of an older file: its type data is read and written again by a junction of
    ' its type, in this version's form.
    Public Sub ConvertJctDataLine(ByVal JctName As String, ByRef JctDataLine As String, ByRef JctDataConverted As Boolean)
        JctDataConverted = False
        If Len(JctDataLine) = 0 Or Left(JctDataLine, 7) = "DELETED" Then Exit Sub
        Dim TempJct As New CJctCommon
        TempJct.ThisIsATempObj = True
        Call TempJct.ParseData(JctDataLine, False, appNumbers.appNumberCurrent, 0, -1)
        Dim NewLine As String = CStr(TempJct.BuildData(False))
        If NewLine <> JctDataLine Then
            JctDataLine = NewLine
            JctDataConverted = True
        End If
    End Sub
#End Region

#Region "Tags"
    ' A tag change in the scenario at PathName goes to its descendants too.
    Public Sub ChangeChildrenTags(ByVal ObjType As Integer, ByVal PathName As String, ByVal OldTag As Integer, ByVal NewTag As Integer, ByVal ObjName As String, ByVal JctType As Integer)
        For Each s As CScenario In mvarScenarios
            If s.FullPath <> PathName And IsScenarioADescendantOf(s.FullPath, PathName) Then
                s.ChangeScenarioJctPipe(ObjType, OldTag, NewTag, ObjName, JctType)
            End If
        Next s
    End Sub

    ' An object deleted in the scenario at PathName leaves its descendants too.
    Public Sub RemoveChildrenTags(ByVal ObjType As Integer, ByVal PathName As String, ByVal Tag As Integer)
        For Each s As CScenario In mvarScenarios
            If s.FullPath <> PathName And IsScenarioADescendantOf(s.FullPath, PathName) Then
                s.RemoveScenarioJctPipe(ObjType, Tag)
            End If
        Next s
    End Sub

    Public Sub ChangeJctDeltaTags(ByVal OldTagValue As Integer, ByVal NewTagValue As Integer)
        For Each s As CScenario In mvarScenarios
            s.ChangeJctDeltaTags(OldTagValue, NewTagValue)
        Next s
    End Sub
#End Region

#Region "Output"
    Public Sub ArchiveOutput(ByVal CreateNewSet As Boolean)
        If Not ActiveScenario Is Nothing Then ActiveScenario.ArchiveData(CreateNewSet)
    End Sub

    ' Puts archived output set SetNumber of the current scenario back into the junctions and
    ' pipes (Quiet: without the status line).
    Public Sub UnarchiveOutput(ByVal SetNumber As Integer, Optional ByVal Quiet As Boolean = False)
        Dim s As CScenario = ActiveScenario
        If s Is Nothing OrElse SetNumber < 1 OrElse SetNumber > s.NumArchiveSets Then Exit Sub
        If Not Quiet Then FORMMDI.displayStatus("Reading Output")
        For n As Integer = 1 To Math.Min(MaxJctIndex, s.NumArchiveJcts)
            JctObj(n).UnarchiveOutput(s.JctArchiveData(n, SetNumber))
        Next n
        For n As Integer = 1 To Math.Min(MaxPipeIndex, s.NumArchivePipes)
            PipeObj(n).UnarchiveOutput(s.PipeArchiveData(n, SetNumber))
        Next n
    End Sub

    Public Sub ClearCurrentArchive(Optional ByVal DeleteFiles As Boolean = False)
        If Not ActiveScenario Is Nothing Then ActiveScenario.ClearAllArchives()
    End Sub

    Public Function DoesCurrentHaveDataAvailable() As Boolean
        If ActiveScenario Is Nothing Then Return False
        Return ActiveScenario.IsThereOutputDataAvailable()
    End Function

    ' Deletes the transient output files of scenarios whose output was never saved.
    Public Sub DeleteAllUnSavedOutFiles()
        For Each s As CScenario In mvarScenarios
            If Not s.ScenarioDataSavedFlag Then
                Dim FileName As String = s.TransientOutputFileNameFullPath
                If Len(FileName) > 0 AndAlso System.IO.File.Exists(FileName) Then
                    Try
                        System.IO.File.Delete(FileName)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next s
    End Sub

    ' Two scenarios never share an output file: the later one gets none.
    Public Sub ClearDuplicateOutFiles()
        Dim Seen As New List(Of String)
        For Each s As CScenario In mvarScenarios
            Dim FileName As String = s.TransientOutputFileName
            If Len(FileName) > 0 Then
                If Seen.Contains(FileName.ToUpperInvariant) Then
                    s.TransientOutputFileName = ""
                Else
                    Seen.Add(FileName.ToUpperInvariant)
                End If
            End If
        Next s
    End Sub

    ' The error of each scenario in a multi-scenario run.
    Public Property MSOutputScenarioError(ByVal Index As Integer) As Integer
        Get
            Dim Value As Integer = 0
            mvarMSOutputScenarioError.TryGetValue(Index, Value)
            Return Value
        End Get
        Set(ByVal Value As Integer)
            mvarMSOutputScenarioError(Index) = Value
        End Set
    End Property
#End Region

#Region "Model file"
    ' Reads the tree from the [SCENARIO MANAGER] lines READMOD has loaded: "Number Of
    ' Scenarios", then "Scenario n Name", "Scenario n Parent" and "Scenario n Notes".
    Public Sub ScenarioManagerRead(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single, ByVal LastAppNum As Integer, ByRef ErrStr As String)
        Dim Found As Integer, Value As String = ""
        ErrStr = ""
        READMOD.GetInputLine("Number Of Scenarios", Found, Value, ErrStr)
        If Found = 0 Then
            ErrStr = "Number of scenarios missing"
            Exit Sub
        End If
        Dim Count As Integer = CInteger(Value, False)
        mvarScenarios.Clear()
        For i As Integer = 1 To Count
            Dim s As New CScenario
            READMOD.GetInputLine("Scenario " & ToSTR(i) & " Name", Found, Value, ErrStr)
            s.Name = Trim(Value)
            Value = ""
            READMOD.GetInputLine("Scenario " & ToSTR(i) & " Parent", Found, Value, ErrStr)
            s.Parent = Trim(Value)
            Value = ""
            READMOD.GetInputLine("Scenario " & ToSTR(i) & " Notes", Found, Value, ErrStr)
            s.Notes = Value
            s.FullPath = IIf(Len(s.Parent) = 0, s.Name, s.Parent & ScenarioPathSeparator & s.Name)
            mvarScenarios.Add(s)
        Next i
        ErrStr = ""
        mvarCurrentNumber = IIf(Count > 0, 1, 0)
    End Sub

    ' Each scenario's sections, in the order SaveScenarioManager writes them. Returns 0, or -1
    ' on a read error.
    Public Function ReadAllScenarios(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single) As Integer
        Dim ErrLocation As String = ""
        Dim Result As Integer
        For n As Integer = 1 To NumScenarios
            With Scenario(n)
                .ReadScenarioFluids_Fathom(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioSettings(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioOutput(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioVRControl(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioDBConnections(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioTransientControl(FileNum, n, ErrLocation)
                .ReadScenarioPFAParameters(FileNum, n, ErrLocation)
                .ReadScenarioCostSettings(FileNum, n, ErrLocation)
                .ReadScenarioOptControl(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
                .ReadScenarioGSCControl(FileNum, n, ErrLocation)

                NEWFindHeading(FileNum, ScenarioHeading(n, "JUNCTIONS"), Result, False, False)
                If Result = 0 AndAlso .ReadScenarioJctData(FileNum, OrigFileAppNum, OrigFileVer) <> 0 Then Return -1
                NEWFindHeading(FileNum, ScenarioHeading(n, "PIPES"), Result, False, False)
                If Result = 0 AndAlso .ReadScenarioPipeData(FileNum, OrigFileAppNum, OrigFileVer) <> 0 Then Return -1

                Dim NumLines As Integer
                NEWLoadHeadingData(FileNum, ScenarioHeading(n, "ARCHIVE"), NumLines, False, False)
                If NumLines > 0 Then .ReadScenarioArchiveInfo(ErrLocation)
                NEWFindHeading(FileNum, ScenarioHeading(n, "ARCHIVE MESSAGES"), Result, False, False)
                If Result = 0 Then .ReadScenarioArchiveMessage(FileNum)
                NEWFindHeading(FileNum, ScenarioHeading(n, "ARCHIVE JUNCTIONS"), Result, False, False)
                If Result = 0 Then .ReadScenarioArchiveJctData(FileNum)
                NEWFindHeading(FileNum, ScenarioHeading(n, "ARCHIVE PIPES"), Result, False, False)
                If Result = 0 Then .ReadScenarioArchivePipeData(FileNum)
                .ScenarioDataSavedFlag = True
            End With
        Next n
        Return 0
    End Function

    Private Function ScenarioHeading(ByVal n As Integer, ByVal Part As String) As String
        Return "[SCENARIO #" & ToSTR(n) & " " & Part & "]"
    End Function

    Public Sub SaveScenarioManager(ByVal FileNum As Integer)
        WriteManagerLines(FileNum, mvarScenarios)
        For n As Integer = 1 To NumScenarios
            WriteScenario(FileNum, n, Scenario(n))
        Next n
    End Sub

    ' Writes scenario StartIndex (as the base of the file) with its descendants when
    ' IncludeChildren.
    Public Sub WriteScenariosStartingAt(ByVal FileNum As Integer, ByVal StartIndex As Integer, ByVal IncludeChildren As Boolean)
        Dim Start As CScenario = Scenario(StartIndex)
        If Start Is Nothing Then Exit Sub
        UpdateCurrentScenario(True)
        Dim List As New List(Of CScenario)
        List.Add(Start)
        If IncludeChildren Then
            For Each s As CScenario In mvarScenarios
                If Not s Is Start And IsScenarioADescendantOf(s.FullPath, Start.FullPath) Then List.Add(s)
            Next s
        End If
        Dim OldParent As String = Start.Parent
        For Each s As CScenario In List
            If Len(OldParent) > 0 Then s.Parent = Mid(s.Parent, Len(OldParent) + 2)
        Next s
        Start.GetDataToWriteToFile(False, True)
        Try
            WriteManagerLines(FileNum, List)
            For n As Integer = 1 To List.Count
                WriteScenario(FileNum, n, List(n - 1))
            Next n
        Finally
            Start.GetDataToWriteToFile(True, False)
            For Each s As CScenario In List
                If Len(OldParent) > 0 Then s.Parent = IIf(Len(s.Parent) = 0, OldParent, OldParent & ScenarioPathSeparator & s.Parent)
            Next s
        End Try
    End Sub

    Private Sub WriteManagerLines(ByVal FileNum As Integer, ByVal List As List(Of CScenario))
        PrintLine(FileNum, "Number Of Scenarios= " & ToSTR(List.Count))
        For n As Integer = 1 To List.Count
            PrintLine(FileNum, "Scenario " & ToSTR(n) & " Name= " & List(n - 1).Name)
            PrintLine(FileNum, "Scenario " & ToSTR(n) & " Parent= " & List(n - 1).Parent)
            PrintLine(FileNum, "Scenario " & ToSTR(n) & " Notes= " & Replace(Replace(List(n - 1).Notes & "", vbCr, " "), vbLf, " "))
        Next n
    End Sub

    Private Sub WriteScenario(ByVal FileNum As Integer, ByVal n As Integer, ByVal s As CScenario)
        s.WriteScenarioFluids(FileNum, n)
        s.WriteScenarioSettings(FileNum, n)
        s.WriteScenarioOutput(FileNum, n)
        s.WriteScenarioVRControl(FileNum, n)
        s.WriteScenarioDBConnects(FileNum, n)
        s.WriteScenarioTransientControl(FileNum, n)
        s.WriteScenarioPFAParameters(FileNum, n)
        s.WriteScenarioCostSettings(FileNum, n)
        s.WriteScenarioOptControl(FileNum, n)
        s.WriteScenarioGSCControl(FileNum, n)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "JUNCTIONS"))
        s.WriteScenarioJctData(FileNum)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "PIPES"))
        s.WriteScenarioPipeData(FileNum)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "ARCHIVE"))
        s.WriteScenarioArchiveInfo(FileNum)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "ARCHIVE MESSAGES"))
        s.WriteScenarioArchiveMessage(FileNum)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "ARCHIVE JUNCTIONS"))
        s.WriteScenarioArchiveJctData(FileNum)
        PrintLine(FileNum, "")
        PrintLine(FileNum, ScenarioHeading(n, "ARCHIVE PIPES"))
        s.WriteScenarioArchivePipeData(FileNum)
        s.ScenarioDataSavedFlag = True
    End Sub
#End Region

End Class
