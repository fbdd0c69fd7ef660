' Moves scenario data between a CScenario and the program-wide state. LoadScenario pushes this
' scenario's stored settings into forms and global objects and rebuilds junction and pipe objects
' on the diagram by merging the parent's objects with this scenario's saved strings. CopyMeFrom
' runs LoadScenario on another scenario without objects, then copies its settings, object strings
' and tag/name lists into this one. GetDataToWriteToFile swaps the object arrays between their own
' and their "total" form; a reset call reads and erases the save arrays that a non-reset call
' fills. Option Compare Text makes every string comparison here case-insensitive, including the
' "DELETED" prefix test and the Parent path match.
Option Compare Text

Imports AFTLibraryWin
Imports Northwoods.Go

Partial Friend Class CScenario
    ''' <summary>
    ''' Errors are ignored when EXE_Mode is set. The order matters: the other scenario's settings
    ''' are loaded into the globals first, then this scenario's UDTs are built from them, and only
    ''' afterwards are this scenario's output name and background path put back, so those two fields
    ''' stay its own.
    ''' </summary>
    Public Sub CopyMeFrom(ByRef OtherScenario As CScenario, ByRef DoPipeJcts As Boolean)
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        Dim SavedScenarioPath As String = mvarScenarioOutputFileName
        Notes = OtherScenario.Notes
        ' False skips building junction and pipe objects; the returned error-step string is
        ' discarded.
        OtherScenario.LoadScenario(False)
        Me.BuildScenarioUDTs(False)
        OutputFileName = SavedScenarioPath
        ' The background path is reset to the parent's path rather than copied from the other
        ' scenario.
        ScenarioBackgroundPicturePath = mvarParentBackgroundPicturePath
        Me.UpdateScenario(False)
        ReadOnlyScenarioFlag = OtherScenario.ReadOnlyScenarioFlag
        ScenarioTypeFlag = OtherScenario.ScenarioTypeFlag
        '
        '
        '
        Dim i As Integer
        With OtherScenario
            '
            '
            '
            If DoPipeJcts = True Then
                '
                '  NOTE-- Comments below obsolete--Have to copy ALL pipes and junctions, not only those at this scenario
                '
                NumScenarioJcts = .NumScenarioJcts
                ' ReDim Preserve keeps existing entries when growing and truncates when shrinking;
                ' index 0 is unused because every loop runs from 1. The Done arrays are only
                ' resized here, and LoadScenario clears them before use.
                ReDim Preserve mvarScenarioJctTags(NumScenarioJcts) ' Parent Diagram level only
                ReDim Preserve mvarScenarioJctData(NumScenarioJcts) ' Parent Diagram level only
                ReDim Preserve mvarScenarioJctDone(NumScenarioJcts) ' Parent Diagram level only
                For i = 1 To NumScenarioJcts
                    ' Kind 1 is passed for junctions and kind 2 for pipes, matching the codes used
                    ' with AddTagNameToList and FindScenarioArrayIndex; the tag is taken from the
                    ' data string itself.
                    mvarScenarioJctTags(i) = GetObjTag(1, .ScenarioJctData(i, False))
                    mvarScenarioJctData(i) = .ScenarioJctData(i, False)
                Next i
                '
                '
                '
                NumScenarioPipes = .NumScenarioPipes
                ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes) ' Parent Diagram level only
                ReDim Preserve mvarScenarioPipeData(NumScenarioPipes) ' Parent Diagram level only
                ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes) ' Parent Diagram level only
                For i = 1 To NumScenarioPipes
                    mvarScenarioPipeTags(i) = GetObjTag(2, .ScenarioPipeData(i, False))
                    mvarScenarioPipeData(i) = .ScenarioPipeData(i, False)
                Next i
                '
            End If
            '
            '  The information above is the minimum needed so objects/scenarios can be read correctly
            '
            PipeTagRegister.DuplicateScenarioTags(OtherScenario.FullPath, Me.FullPath)
            ' The tag registers get copies of the other scenario's tags under this scenario's
            ' path, so both pipe and junction tags exist for the new path before the name lists
            ' are rebuilt.
            JctTagRegister.DuplicateScenarioTags(OtherScenario.FullPath, Me.FullPath)
            '
            '
            '
            Me.NumScenarioPipesTotal = 0 '  To ensure covers all cases
            Me.NumScenarioJctsTotal = 0 '  To ensure covers all cases
            ' Part 1 returns the tag as a string, which is converted back with CInt, and Part 2
            ' returns the untrimmed name; pipes pass 0 as the last argument because they have no
            ' type.
            For i = 1 To OtherScenario.NumScenarioPipesTotal
                Me.AddTagNameToList(2, CInt(OtherScenario.GetPipeTagAndName(i, 1)), OtherScenario.GetPipeTagAndName(i, 2), 0)
            Next i
            For i = 1 To OtherScenario.NumScenarioJctsTotal
                ' Junctions also pass their type, read as Part 3 and converted with CInt.
                Me.AddTagNameToList(1, CInt(OtherScenario.GetJctTagAndName(i, 1)), OtherScenario.GetJctTagAndName(i, 2), CInt(OtherScenario.GetJctTagAndName(i, 3)))
            Next i

        End With
        '
        '
        '
    End Sub
    '
    '
    '
    Public Sub GetDataToWriteToFile(ByRef ResetData As Boolean, Optional ByRef SetAllData As Boolean = False)
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        'SetAllData: true means pass data back to main program, false means do not change data in the main program
        'ResetData: true means reset to original junction arrays and pipe arrays
        '
        '-----------------------------------------------------------------------------------------------------------------------------------------
        Dim NumPipesTotal As Integer, NumJunctionsTotal As Integer, i As Integer
        '
        If ResetData = True Then

            ' With ResetData the primary arrays are restored from the save arrays filled by an
            ' earlier non-reset call. ReDim without Preserve clears them first. Erase then frees
            ' the save arrays, so each reset must follow its own save.
            ReDim mvarScenarioJctData(Me.mvarNumScenarioJctsSaved)
            For i = 1 To mvarNumScenarioJctsSaved
                mvarScenarioJctData(i) = mvarScenarioJctDataSave(i)
            Next i
            Me.NumScenarioJcts = mvarNumScenarioJctsSaved
            Erase mvarScenarioJctDataSave
            '
            ReDim mvarScenarioPipeData(Me.mvarNumScenarioPipesSaved)
            For i = 1 To mvarNumScenarioPipesSaved
                mvarScenarioPipeData(i) = mvarScenarioPipeDataSave(i)
            Next i
            Me.NumScenarioPipes = mvarNumScenarioPipesSaved
            Erase mvarScenarioPipeDataSave
        Else
            '
            '  Save Total data here.  Replace with History information so can run that correctly
            '
            mvarNumScenarioJctsSaved = NumScenarioJcts
            ' Before the primary arrays are replaced, they are copied to the save arrays. Example:
            ' 3 junctions are saved here; if the totals hold 5, the primary array becomes 5
            ' entries until a reset call brings back the 3.
            ReDim mvarScenarioJctDataSave(NumScenarioJcts) ' Parent Diagram level only
            For i = 1 To NumScenarioJcts
                mvarScenarioJctDataSave(i) = mvarScenarioJctData(i)
            Next i
            '
            mvarNumScenarioPipesSaved = NumScenarioPipes
            ReDim mvarScenarioPipeDataSave(NumScenarioPipes) ' Parent Diagram level only
            ' The saved pipe count and entries mirror the junction copy above.
            For i = 1 To NumScenarioPipes
                mvarScenarioPipeDataSave(i) = mvarScenarioPipeData(i)
            Next i
            '
            '
            '  Move history information to primary location (so can run that one only)
            '
            Me.SetFullDataStrings(NumJunctionsTotal, NumPipesTotal, False, appNumbers.appNumberCurrent, 0)

            ' SetFullDataStrings returns the two counts through its arguments and supplies the
            ' Total arrays read below; both counts start at 0, so if it leaves them unset the
            ' primary arrays end up empty.
            ReDim mvarScenarioJctData(NumJunctionsTotal)
            ' Tags and Done flags are rebuilt only when SetAllData is True; otherwise those arrays
            ' keep their earlier size and contents while the data array takes the new count.
            If SetAllData = True Then
                ReDim mvarScenarioJctTags(NumJunctionsTotal)
                ReDim mvarScenarioJctDone(NumJunctionsTotal)
            End If
            For i = 1 To NumJunctionsTotal
                mvarScenarioJctData(i) = mvarScenarioJctDataTotal(i)
                If SetAllData = True Then
                    ' Each tag is recomputed from its new data string with kind 1 for junctions.
                    mvarScenarioJctTags(i) = GetObjTag(1, mvarScenarioJctData(i))
                End If
            Next i
            ' The count is updated after the copy, so NumScenarioJcts always matches the array
            ' just built.
            Me.NumScenarioJcts = NumJunctionsTotal
            '
            ReDim mvarScenarioPipeData(NumPipesTotal)
            If SetAllData = True Then
                ReDim mvarScenarioPipeTags(NumPipesTotal)
                ReDim mvarScenarioPipeDone(NumPipesTotal)
            End If
            For i = 1 To NumPipesTotal
                mvarScenarioPipeData(i) = mvarScenarioPipeDataTotal(i)
                If SetAllData = True Then
                    ' Pipe tags use kind 2, as in CopyMeFrom.
                    mvarScenarioPipeTags(i) = GetObjTag(2, mvarScenarioPipeData(i))
                End If
            Next i
            Me.NumScenarioPipes = NumPipesTotal
        End If
        '
        '
        '
    End Sub
    '
    '
    '
    Public Function GetPipeTagAndName(ByRef PipeIndex As Integer, ByRef Part As Integer) As String
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '
        If PipeIndex < 1 Or PipeIndex > Me.NumScenarioPipesTotal Then

            ' An index outside 1 to NumScenarioPipesTotal returns Nothing rather than raising an
            ' error. A Part value other than 0, 1 or 2 also leaves the result as Nothing.
            GetPipeTagAndName = Nothing

        Else

            Select Case Part
                Case Is = 0
                    ' Part 0 gives a display form. Example: if ToSTR renders tag 12 as "12" and
                    ' the name is " Main ", the result is "12  (Main)", with two spaces and the
                    ' name trimmed; an empty name gives just "12".
                    GetPipeTagAndName = ToSTR(mvarScenarioPipeTagsTotal(PipeIndex))
                    If mvarScenarioPipeNameTotal(PipeIndex) <> "" Then
                        GetPipeTagAndName = GetPipeTagAndName & "  (" & Trim(mvarScenarioPipeNameTotal(PipeIndex)) & ")"
                    End If
                Case Is = 1
                    GetPipeTagAndName = ToSTR(mvarScenarioPipeTagsTotal(PipeIndex))
                Case Is = 2
                    ' Part 2 returns the stored name untrimmed, which is how CopyMeFrom passes it
                    ' on.
                    GetPipeTagAndName = mvarScenarioPipeNameTotal(PipeIndex)
            End Select

        End If

    End Function
    ''' <summary>
    ''' Works like GetPipeTagAndName over the junction Total arrays, bounded by
    ''' NumScenarioJctsTotal. It also supports Part 3, which returns the junction type as text for
    ''' CopyMeFrom to convert back with CInt.
    ''' </summary>
    Public Function GetJctTagAndName(ByRef JctIndex As Integer, ByRef Part As Integer) As String
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '
        If JctIndex < 1 Or JctIndex > Me.NumScenarioJctsTotal Then

            GetJctTagAndName = Nothing

        Else

            Select Case Part
                Case Is = 0
                    GetJctTagAndName = ToSTR(mvarScenarioJctTagsTotal(JctIndex))
                    If mvarScenarioJctNameTotal(JctIndex) <> "" Then
                        GetJctTagAndName = GetJctTagAndName & "  (" & Trim(mvarScenarioJctNameTotal(JctIndex)) & ")"
                    End If
                Case Is = 1
                    GetJctTagAndName = ToSTR(mvarScenarioJctTagsTotal(JctIndex))
                Case Is = 2
                    GetJctTagAndName = mvarScenarioJctNameTotal(JctIndex)
                Case Is = 3
                    GetJctTagAndName = ToSTR(mvarScenarioJctTypeTotal(JctIndex))
            End Select

        End If

    End Function

    Public Sub InitializeParentDBConnects()
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '
        '  Parent information will have any databases that have ever been in the Parent Scenario.
        '  Then, copy down to scenario only if still connected to the scenario directly.
        '
        Call Read_INI_Database()
        ' Only databases beyond the static ones count as parent connections. Example: 10 databases
        ' with 4 static give 6, and global indexes 5 to 10 map to array slots 1 to 6. A count of
        ' zero or less leaves mvarParentDBObjs untouched.
        mvarNumParentDBConnects = NumDatabases - NumStaticDatabases
        If mvarNumParentDBConnects > 0 Then
            Dim I As Integer
            Dim tempStr As String
            ReDim mvarParentDBObjs(mvarNumParentDBConnects)
            For I = NumStaticDatabases + 1 To NumDatabases
                ' Each entry is rebuilt from its description string into a new CDatabaseObject, so
                ' the parent list holds its own objects rather than the global DatabaseObj
                ' instances.
                tempStr = DatabaseObj(I).BuildDBString()
                mvarParentDBObjs(I - NumStaticDatabases) = New CDatabaseObject
                Call mvarParentDBObjs(I - NumStaticDatabases).ParseDBInfo(tempStr, "")
            Next I
        End If

    End Sub
    ''' <summary>
    ''' Output counts as available exactly when at least one archive set is recorded.
    ''' </summary>
    Public Function IsThereOutputDataAvailable() As Boolean
        '
        If mvarNumArchiveSets > 0 Then
            IsThereOutputDataAvailable = True
        Else
            IsThereOutputDataAvailable = False
        End If

    End Function
    ''' <summary>
    ''' Returns "" on success. If junction creation reports an error, it returns the tempMethodName
    ''' of the step that failed. No On Error Resume Next is set here; only the ErrorNumber check
    ''' branches to SaveError.
    ''' </summary>
    Public Function LoadScenario(Optional ByRef DoObjcts As Boolean = True) As String
        '-----------------------------------------------------------------------------------------------------------------------------------------
        'To set-up scenario for running, views, dialogs, etc.
        'Set DoObjcts to false if do not want to read in any junctions or pipes
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '
        Dim i As Integer, Myariter As Integer, saveData As String, ijunct As Integer
        Dim tempJct As Integer, tempPipe As Integer, ScenarioIndex As Integer
        Dim ScenarioJctName As String
        Dim tempMethodName As String
        Dim PipeMyariter As Integer
        Dim JctType As Integer
        Dim ErrorNumber As Integer
        '
        '
        '
        ScenarioIndex = ScenarioMgr.GetScenarioIndex(FullPath)
        '
        '
        '
        FORMMDI.SlurryModulesAccess = ScenarioSSLModel
        '
        '
        '
        FORMMDI.displayStatus("Loading Scenario -- Setting Up Parent Information")
        ' The parent information is set up first, because the junction and pipe loops below read
        ' the parent object lists through ScenarioMgr.
        Me.BuildScenarioUDTs(True)
        '
        FORMMDI.displayStatus("Loading Scenario -- Setting Up Database Connections")
        Me.SetUpDBConnections(False)
        '
        '
        '
        tempMethodName = "Setting Solution Control"
        FORMMDI.displayStatus("Loading Scenario -- Setting Solution Control")
        '
        FORMMDI.AnalysisType = ScenarioAnalysisType
        FORMMDI.costcalcMode = ScenarioCostCalcMode
        '
        For i = 0 To 8
            ' The nine checklist entries 0 to 8 are copied into FORMMDI's indexed property; entry
            ' 2 is later overwritten by IsFluidAllDefined once the fluid data is in place.
            FORMMDI(i) = ScenarioChecklist(i)
        Next i
        '
        '   copy over background picture path in order not to prompt user when loading background picture
        '
        If EmptyString(Me.ScenarioBackgroundPicturePath) = False Then
            FORMWorkspace.BackgroundPicturePath = Me.ScenarioBackgroundPicturePath
        Else
            FORMWorkspace.BackgroundPicturePath = ""
        End If
        SolutionData = mvarScenarioSolutionCtrl
        OutputFileName = mvarScenarioOutputFileName
        '
        '
        '
        tempMethodName = "Setting Transient Control Data"
        FORMMDI.displayStatus("Loading Scenario -- Setting Transient Control Data")
        TransientControl = ScenarioTransientControlData
        '
        '
        '
        tempMethodName = "Setting Transient Control Data"
        FORMMDI.displayStatus("Loading Scenario -- Setting Fluid Data")
        SystemData.CopyMeFrom(ScenarioSysProps)
        '
        If SystemData.ViscosityData.ViscosityModel = ViscosityModelEnum.Constant And SystemData.KCorrectForNonnewtonianMethod = KCorrectForNonnewtonianMethodEnum.KCorrectForNonnewtonianNone Then
            ' A constant-viscosity fluid loaded with no K-correction method is switched to method
            ' K1, and PutBit is called with 1 for positions 1 to 4 of the correction flags.
            SystemData.KCorrectForNonnewtonianMethod = KCorrectForNonnewtonianMethodEnum.KCorrectForNonnewtonianK1
            PutBit(1, 1, SystemData.KCorrectForNonnewtonian) '  correct k for viscosity with exponent 1.0
            PutBit(1, 2, SystemData.KCorrectForNonnewtonian) '  correct k for viscosity with exponent 1.0
            PutBit(1, 3, SystemData.KCorrectForNonnewtonian) '  correct k for viscosity with exponent 1.0
            PutBit(1, 4, SystemData.KCorrectForNonnewtonian) '  correct k for viscosity with exponent 1.0
        End If
        '
        FORMMDI(2) = IsFluidAllDefined()
        '
        '
        '
        tempMethodName = "Setting Output Control"
        FORMMDI.displayStatus("Loading Scenario -- Setting Output Control")
        OutputData.CopyMeFrom(ScenarioOutputData)
        ' Set after CopyMeFrom, so the flag is on whatever the stored output data held.
        OutputData.NeedToCheckChildOutput = True
        NumJctDeltas = NumScenarioJctDeltas
        ' With no deltas, a 5-entry array is still allocated so JctDeltas is never left
        ' unallocated; the copy loop then runs zero times.
        If NumJctDeltas > 0 Then
            ReDim JctDeltas(NumJctDeltas)
        Else
            ReDim JctDeltas(5)
        End If
        For i = 1 To NumJctDeltas
            JctDeltas(i) = ScenarioJctDeltas(i)
        Next i
        '
        '
        '
        tempMethodName = "Setting Output Control"
        FORMMDI.displayStatus("Loading Scenario -- Setting Visual Report Control")
        VisualOutput.CopyMeFrom(Me.ScenarioVRData)
        '
        '
        '
        If IsAutomatedSizingUsedAny() Then
            ' Only the status text depends on automated sizing; both branches go on to the same
            ' optimisation and cost copies.
            tempMethodName = "Setting Sizing Control"
            FORMMDI.displayStatus("Loading Scenario -- Setting Sizing Control")
        Else
            tempMethodName = "Setting Cost Settings"
            FORMMDI.displayStatus("Loading Scenario -- Setting Cost Settings")
        End If
        OptimizationData.CopyMeFrom(Me.ScenarioOptCtrl)
        '
        CostSettings.CopyMeFrom(Me.ScenarioCostSettings)
        ' Runs after both OptimizationData and CostSettings are copied, because it transfers cost
        ' information between them.
        XferOptCostInfo()
        '
        ResetEnergyCostInfo()
        SetOptControlStatus()
        '
        '
        '
        If DoObjcts = True Then
            '
            '  First, flag each saved Junction as not yet done
            '
            tempMethodName = "Setting Scenario Junctions"
            ' Every saved junction entry starts as not done; pass one marks those matched to a
            ' parent, and pass two builds the rest.
            FORMMDI.displayStatus("Loading Scenario -- Setting Scenario Junctions")
            For ijunct = 1 To NumScenarioJcts
                mvarScenarioJctDone(ijunct) = False
            Next
            '
            MaxJctIndex = 0
            '
            '  Must first re-create parent info.   Then need to figure out what is needed for scenario data
            '  Find saved scenario information, if any
            '
            For tempJct = 1 To ScenarioMgr.NumParentJcts
                ' The string returned in ScenarioJctName serves as the object's data when this
                ' scenario has no entry for that ID; otherwise it is merged with the saved entry.
                Call ScenarioMgr.GetParentJctInfo(tempJct, Myariter, ScenarioJctName) ' Returns parent myID and scenario name that junction exists (may be different scenarios)
                ' Kind 1 searches this scenario's junction entries by the parent's ID; a result
                ' above 0 is the array index.
                ijunct = Me.FindScenarioArrayIndex(1, Myariter, 0)
                If ijunct > 0 Then '  Found
                    saveData = mvarScenarioJctData(ijunct)
                    ' A saved entry starting with "DELETED" (any case) suppresses the parent
                    ' junction: no object is created, but the entry is still marked done, so pass
                    ' two skips it too.
                    If Left(saveData, 7) = "DELETED" Then
                        '   Don't do anything-- can't get rid of parent
                        saveData = ""
                    Else
                        saveData = ScenarioMgr.BuildJctScenarioData(1, ScenarioJctName, saveData, "")
                    End If
                    mvarScenarioJctDone(ijunct) = True

                Else '  Not found-- Use parent dat  a
                    saveData = ScenarioJctName
                End If
                ' MaxJctIndex counts only created objects, so object indexes stay dense from 1
                ' even when deleted parents are skipped.
                If Len(saveData) > 0 Then
                    MaxJctIndex = MaxJctIndex + 1
                    FORMMDI.displayStatus("Reading Junction Data --" & Str(MaxJctIndex))
                    tempMethodName = "Reading Junction Data --"
                    ' A nonzero ErrorNumber stops the load immediately, leaving the junctions
                    ' created so far in place.
                    CreateJctObject(saveData, MaxJctIndex, JctType, False, ErrorNumber)
                    If ErrorNumber Then GoTo SaveError
                    '
                    '  This instruction sets the new scenarioName
                    '
                    Call JctObj(MaxJctIndex).ParseData(saveData, False, appNumbers.appNumberCurrent, 0, -1)

                    Call LoadAndSetupJctIcon(MaxJctIndex, FORMWorkspace.DiagramWS, False, 0)
                    Call JctObj(MaxJctIndex).UpdateJctLabel(True)
                End If
            Next
            '
            '  Need to do any that are left, not copy from parent
            '
            For ijunct = 1 To NumScenarioJcts
                ' Pass two builds junctions that exist only in this scenario. Example: parent
                ' junctions A, B, C and saved entries A (changed), B ("DELETED"), D. Pass one
                ' creates A as 1 and C from parent data as 2 and skips B; pass two creates D as 3.
                If mvarScenarioJctDone(ijunct) = 0 Then
                    MaxJctIndex = MaxJctIndex + 1
                    FORMMDI.displayStatus("Reading Junction Data --" & Str(MaxJctIndex))
                    tempMethodName = "Reading Junction Data --"
                    saveData = mvarScenarioJctData(ijunct)
                    CreateJctObject(saveData, MaxJctIndex, JctType, False, ErrorNumber)
                    If ErrorNumber Then GoTo SaveError
                    '
                    '  This instruction sets the new scenarioName
                    '
                    Call JctObj(MaxJctIndex).ParseData(saveData, False, appNumbers.appNumberCurrent, 0, -1)

                    Call LoadAndSetupJctIcon(MaxJctIndex, FORMWorkspace.DiagramWS, False, 0)
                    Call JctObj(MaxJctIndex).UpdateJctLabel(True)
                End If
            Next
            '
            '
            '
            tempMethodName = "Setting Scenario Pipes"
            FORMMDI.displayStatus("Loading Scenario -- Setting Scenario Pipes")
            ' Clears the pipe Done flags the same way as the junction flags, by assigning 0
            ' (False).
            For tempPipe = 1 To NumScenarioPipes
                mvarScenarioPipeDone(tempPipe) = 0
            Next
            '
            MaxPipeIndex = 0
            '
            '  Must first re-create parent info.   Then need to figure out what is needed for scenario data
            '  Find saved scenario information, if any
            '
            For tempPipe = 1 To ScenarioMgr.NumParentPipes
                Call ScenarioMgr.GetParentPipeInfo(tempPipe, PipeMyariter, ScenarioJctName) ' Returns parent myID and scenario name that pipe exists (may be different scenarios)
                ' ijunct is reused here as the pipe entry index; kind 2 searches the pipe entries.
                ijunct = Me.FindScenarioArrayIndex(2, PipeMyariter, 0)
                If ijunct > 0 Then '  Found
                    saveData = mvarScenarioPipeData(ijunct)
                    If Left(saveData, 7) = "DELETED" Then
                        '   Don't do anything-- can't get rid of parent
                        saveData = ""
                    Else
                        saveData = ScenarioMgr.BuildPipeScenarioData(1, ScenarioJctName, saveData, "", False, appNumbers.appNumberCurrent, 0)
                    End If
                    mvarScenarioPipeDone(ijunct) = True

                Else '  Not found-- Use parent dat  a
                    saveData = ScenarioJctName
                End If
                If Len(saveData) > 0 Then
                    MaxPipeIndex = MaxPipeIndex + 1
                    FORMMDI.displayStatus("Reading Pipe Data --" & Str(MaxPipeIndex))
                    tempMethodName = "Reading Pipe Data --"
                    ' PipeObj grows by one slot for each created pipe, so its upper bound equals
                    ' MaxPipeIndex.
                    ReDim Preserve PipeObj(MaxPipeIndex)
                    PipeObj(MaxPipeIndex) = New CPipe
                    With PipeObj(MaxPipeIndex)
                        .PipeIndex = MaxPipeIndex
                        ' Set before ParseData, which the existing note says sets the new scenario
                        ' name.
                        .ScenarioName = ScenarioMgr.CurrentPathName ' Need to be able to differentiate between original scenario and subscenarios
                        '
                        '  This instruction sets the new scenarioName
                        '
                        Call .ParseData(saveData, appNumbers.appNumberCurrent, 0)
                        ' The GoPipe is added to the document and then moved through the links
                        ' layer with MoveBefore, before it is snapped and its properties are
                        ' applied.
                        FORMWorkspace.DiagramWS.Document.Add(.GoPipe)
                        .Selected = False
                        FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, .GoPipe)
                        Call .GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS)
                        ' Gives the diagram link a back-reference to its CPipe, so the two can be
                        ' reached from each other.
                        .GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                        Call SetupObjectLabel(.GoPipe)
                        Call .GoPipe.SetPipeProperties(FORMWorkspace.DiagramWS)

                    End With
                End If
            Next
            '
            '  Need to do any that are left, not copy from parent
            '
            For tempPipe = 1 To NumScenarioPipes
                ' Pipes left not done exist only in this scenario and are parsed directly from the
                ' saved string, with no merge step.
                If mvarScenarioPipeDone(tempPipe) = 0 Then
                    MaxPipeIndex = MaxPipeIndex + 1
                    FORMMDI.displayStatus("Reading Pipe Data --" & Str(MaxPipeIndex))
                    tempMethodName = "Reading Pipe Data --"
                    ReDim Preserve PipeObj(MaxPipeIndex)
                    PipeObj(MaxPipeIndex) = New CPipe
                    With PipeObj(MaxPipeIndex)
                        .PipeIndex = MaxPipeIndex
                        .ScenarioName = ScenarioMgr.CurrentPathName ' Need to be able to differentiate between original scenario and subscenarios
                        '
                        '  This instruction sets the new scenarioName
                        '
                        Call .ParseData(mvarScenarioPipeData(tempPipe), appNumbers.appNumberCurrent, 0)
                        FORMWorkspace.DiagramWS.Document.Add(.GoPipe)
                        .Selected = False
                        FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, .GoPipe)
                        Call .GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS)
                        .GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                        Call SetupObjectLabel(.GoPipe)
                        Call .GoPipe.SetPipeProperties(FORMWorkspace.DiagramWS)

                    End With
                End If
            Next
            '
        End If
        '
        '
        '
        Select Case SystemData.AltLossFactorMethod
            ' Method None clears both the 3K and the equivalent-length data; method 3K clears only
            ' the equivalent-length data; any other method clears neither.
            Case alternateLossMethodEnum.alternateLossMethodNone
                Clear_Darby3K_From_Scenario()
                Clear_EquivLength_From_Scenario()
            Case alternateLossMethodEnum.alternateLossMethod3K
                Clear_EquivLength_From_Scenario()
        End Select
        '
        '
        '
        Call CompareVRParamToOutput()

        '  Have loaded scenario, clear all saved selected list (user should see no selected and if select something, will remove from list, which doesn't happen with ClearAllSavedSelectedItems)
        '
        ClearAllSavedSelectedItems()

        '  With correct workspace location, drawing is slow
        '
        Call FORMWorkspace.SetLastWorkspaceViewParameters(ScenarioLastWorkspaceXValue, ScenarioLastWorkspaceYValue, ScenarioLastZoom)

        ' Success result; the return value is set before the workspace is finished, and Exit
        ' Function below skips SaveError.
        LoadScenario = ""
        '
        '
        '
        FORMWorkspace.DiagramWS.EndUpdate()
        FORMWorkspace.DiagramWS.Invalidate()
        ' The transaction is aborted and the undo history cleared, so the objects added while
        ' loading cannot be undone.
        FORMWorkspace.DiagramWS.Document.UndoManager.AbortTransaction()
        '
        '  Because of file reading of object to "add" (do not want to put on undo stack), do not want to clearThis needs to be moved to the main program when actually reading file
        '
        FORMWorkspace.DiagramWS.Document.UndoManager.Clear()
        '
        '
        '
        Call UpdateWorkspaceLabels(0)
        ' Without this, the success path would fall into SaveError and return the last step name.
        Exit Function

SaveError:
        ' For example, this returns "Reading Junction Data --" when CreateJctObject fails, so the
        ' caller can report which step stopped the load.
        LoadScenario = tempMethodName

    End Function
    Public Sub SetDBConnectsSameAsParent(ByRef CopyLevel As Integer)
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '
        If CopyLevel = 1 Or CopyLevel = 0 Then
            ' Only copy levels 0 and 1 take the parent's connections; any other value leaves this
            ' scenario's connections unchanged. The parent list comes from
            ' InitializeParentDBConnects, so that must have run first.
            Me.mvarNumScenarioDBConnects = mvarNumParentDBConnects
            ReDim Me.ScenarioDBObjs(Me.mvarNumScenarioDBConnects) ' One lower than actual value due to array starting at index 0
            Dim I As Integer
            Dim tempStr As String
            For I = 1 To Me.mvarNumScenarioDBConnects
                ' The same string round-trip as in InitializeParentDBConnects gives this scenario
                ' new objects instead of sharing the parent's.
                tempStr = mvarParentDBObjs(I).BuildDBString
                Me.ScenarioDBObjs(I) = New CDatabaseObject
                Call ScenarioDBObjs(I).ParseDBInfo(tempStr, "")
            Next I
            ' The connections are set up only after the whole list is rebuilt.
            Me.SetUpDBConnections(True)
        End If

    End Sub
    Public Sub LoadScenarioIntoList(ByRef LocalList As AFTListBox, ByRef FillStyle As Integer)
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        With LocalList
            If FillStyle = 0 Then
                ' FillStyle 0 lists the full path and any other value lists the short name; the
                ' item data is the scenario's index in ScenarioMgr.
                .AFTListAdd(FullPath, ScenarioMgr.GetScenarioIndex(FullPath))
            Else
                .AFTListAdd(Name, ScenarioMgr.GetScenarioIndex(FullPath))
            End If
        End With
        Dim i As Integer
        ' Recursing into each scenario whose Parent matches this path lists the tree depth-first.
        ' Example: Base with children A and B, where A has A1, gives Base, A, A1, B if ScenarioMgr
        ' holds A before B.
        For i = 1 To ScenarioMgr.NumScenarios
            If ScenarioMgr.Scenario(i).Parent = Me.FullPath Then
                Call ScenarioMgr.Scenario(i).LoadScenarioIntoList(LocalList, FillStyle)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Same as the AFTListBox overload, for a checked list box: this scenario first, then each
    ''' child subtree.
    ''' </summary>
    Public Sub LoadScenarioIntoList(ByRef LocalList As AFTCheckedListBox, ByRef FillStyle As Integer)
        '-----------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '-----------------------------------------------------------------------------------------------------------------------------------------
        With LocalList
            If FillStyle = 0 Then
                .AFTListAdd(FullPath, ScenarioMgr.GetScenarioIndex(FullPath))
            Else
                .AFTListAdd(Name, ScenarioMgr.GetScenarioIndex(FullPath))
            End If

        End With
        Dim i As Integer
        For i = 1 To ScenarioMgr.NumScenarios
            If ScenarioMgr.Scenario(i).Parent = Me.FullPath Then
                Call ScenarioMgr.Scenario(i).LoadScenarioIntoList(LocalList, FillStyle)
            End If
        Next i

    End Sub

End Class
