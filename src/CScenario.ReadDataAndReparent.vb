' Option Compare Text makes the "DELETED" prefix tests below case-insensitive. The class reads one
' scenario's sections from an open file into its per-scenario arrays, and it can rebuild a
' scenario's junction and pipe lines relative to a new parent. Each Read function reads a labelled
' count through READMOD, sizes its arrays to that count, and then reads that many lines with
' NewLineInput. Along the way it rewrites lines whose origin application and version need
' converting. The archive readers rely on mvarNumArchiveSets being set before they run.
' ResetDataAsChildOf loads the scenario, has ScenarioMgr build the new parent's lists, matches
' each line to a parent item by tag, marks unmatched parent items as DELETED, and then renames the
' scenario and re-syncs its constants.
Option Compare Text

Imports RENVEVIA
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class CScenario

    'Scenario Info

    'Scenario Data

    'Sorted scenario data

    'Scenario DataBase Scenario Settings Information
    '(the following two variables will not be sorted, even if a scenario is sorted)

    'Scenario Junction Delta information

    'Scenario Output Control
    'OutputDataControl same as parent--(no scenario data)

    'Scenario VR Control
    '(the following two variables will not be sorted, even if a scenario is sorted)

    'Scenario Optimization Control
    ' OptCtrl same as parent--(no scenario data)

    'Scenario User Constants Information -- Variables will be stored in COMPDATA
    'UserConstantsObj
    'following array activated only while loading

    'Archive data

    'called from ReadScenarios()
    Public Function ReadScenarioArchiveMessage(ByRef FileNum As Integer) As Integer

        '--------------------------------------------------------------
        'Read and store the partial transient Data for The Parent
        'If not data, return app'propriate error code else return 0
        '--------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            ' In EXE mode a runtime error in any later statement is skipped and execution moves to
            ' the next statement, so the -1 result comes only from the errornum check and not from
            ' exceptions.
            On Error Resume Next
        End If
        Dim LineString As String
        Dim errornum As Integer
        Dim index As Integer
        Dim LoopCounter As Integer
        Dim cursor As Integer
        Dim datmsgtype As Integer

        ' 0 means success, including the case where there are no archive sets and nothing is read
        ' from the file.
        ReadScenarioArchiveMessage = 0

        cursor = 1
        datmsgtype = GlobalMod.sepTypeEnum.CommaType
        ' Only the archive set numbered mvarNumArchiveSets is filled here, so the caller must set
        ' that count and size mvarTransientMessageArchiveNumber before calling.
        If mvarNumArchiveSets > 0 Then
            ' Reads the count labelled "NumberOfMessages" into the slot for the latest archive
            ' set.
            READMOD.NEWReadNumberOfItemsLong(FileNum, "NumberOfMessages", mvarTransientMessageArchiveNumber(mvarNumArchiveSets), errornum)
            If errornum Then
                GoTo DataReadError
            End If

            If mvarTransientMessageArchiveNumber(mvarNumArchiveSets) > 0 Then
                ' ReDim without Preserve discards everything already held in both arrays,
                ' including messages of earlier sets, and sizes them to (sets, messages) for the
                ' latest set only.
                ReDim mvarTransientMessageArchive(mvarNumArchiveSets, mvarTransientMessageArchiveNumber(mvarNumArchiveSets))
                ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, mvarTransientMessageArchiveNumber(mvarNumArchiveSets))
            Else 'make redim array of size 2 to avoid getting out of range errors
                ' With a message count of 0 the inner read loop does not run, and the upper bound
                ' of 1 keeps later indexing of the set's row valid.
                ReDim mvarTransientMessageArchive(mvarNumArchiveSets, 1)
                ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, 1)
            End If
            ' This loop runs exactly once, because it goes from mvarNumArchiveSets to itself, and
            ' the body indexes by mvarNumArchiveSets directly.
            For LoopCounter = mvarNumArchiveSets To mvarNumArchiveSets
                For index = 1 To mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
                    LineString = NewLineInput(FileNum)
                    cursor = 1
                    ' GetLongData parses the leading comma-separated number into the junction tag
                    ' for this message, and the next line takes the message text from wherever
                    ' cursor is left.
                    READMOD.GetLongData(LineString, cursor, datmsgtype, mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, index), errornum)
                    ' Keeps the text from position cursor to the end; for a 20-character line with
                    ' cursor at 5, Right takes 20 - 5 + 1 = 16 characters, which are characters 5
                    ' through 20.
                    mvarTransientMessageArchive(mvarNumArchiveSets, index) = Right(LineString, Len(LineString) - cursor + 1)
                Next index
            Next LoopCounter
        End If

        Exit Function

DataReadError:
        ReadScenarioArchiveMessage = -1
        Exit Function
    End Function

    Public Function ReadScenarioPipeData(ByRef FileNum As Integer, Optional ByRef OrigFileAppNum As GlobalMod.appNumbers = GlobalMod.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0.0!) As Integer

        '-----------------------------------------------------------------
        'Read and store the Partial Junction Data for The Parent
        'If not data, return app'propriate error code else return 0
        '-----------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim Index As Integer
        Dim errornum As Integer
        Dim tempstr As String

        ReadScenarioPipeData = 0

        ' The count labelled "NumberOfPipes" sets NumScenarioPipes, which both the array sizes and
        ' the read loop depend on.
        READMOD.NEWReadNumberOfItems(FileNum, "NumberOfPipes", NumScenarioPipes, errornum, False)
        If errornum Then
            GoTo DataReadError
        End If

        ' Arrays are filled from index 1, so element 0 stays empty; the Done flags start False,
        ' and a count of 0 leaves only element 0 and skips the loop.
        ReDim mvarScenarioPipeTags(NumScenarioPipes)
        ReDim mvarScenarioPipeData(NumScenarioPipes)
        ReDim mvarScenarioPipeDone(NumScenarioPipes)

        For Index = 1 To NumScenarioPipes
            tempstr = NewLineInput(FileNum)
            ' Only appNumberArrow files at exactly version 2.0 are converted; the Single equality
            ' means any other version, and every other origin, keeps the line unchanged.
            Select Case OrigFileAppNum
                Case GlobalMod.appNumbers.appNumberFathom, GlobalMod.appNumbers.appNumberMercury
                Case GlobalMod.appNumbers.appNumberArrow
                    If OrigFileVer = 2.0! Then
                        tempstr = COMPDATA.ConvertA2PipeDataLine(tempstr)
                    End If
                Case Else
            End Select
            ' The stored line is trimmed, but the tag is taken from the untrimmed line using
            ' object code 2, the same code ResetDataAsChildOf uses for pipes.
            mvarScenarioPipeData(Index) = Trim(tempstr)
            mvarScenarioPipeTags(Index) = COMPDATA.GetObjTag(2, tempstr)
        Next Index

        Exit Function

DataReadError:
        ReadScenarioPipeData = -1
        Exit Function
    End Function

    Public Function ReadScenarioJctData(ByRef FileNum As Integer, Optional ByRef OrigFileAppNum As GlobalMod.appNumbers = GlobalMod.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0.0!) As Integer

        '------------------------------------------------------------
        'Read and store the Junction Data for The Parent
        'If not data, return app'propriate error code else return 0
        '------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim NegDel As Integer
        Dim index As Integer
        Dim errornum As Integer
        Dim position As Integer
        Dim tempstr As String

        ReadScenarioJctData = 0

        ' The count labelled "NumberOfJunctions" sets NumScenarioJcts and the bounds of the three
        ' junction arrays.
        READMOD.NEWReadNumberOfItems(FileNum, "NumberOfJunctions", NumScenarioJcts, errornum, False)
        If errornum Then
            GoTo DataReadError
        End If

        ReDim mvarScenarioJctTags(NumScenarioJcts)
        ReDim mvarScenarioJctData(NumScenarioJcts)
        ReDim mvarScenarioJctDone(NumScenarioJcts)

        For index = 1 To NumScenarioJcts
            tempstr = NewLineInput(FileNum)
            ' NegDel is reset for every line, so a DELETED prefix on one line never shifts the
            ' insertion point of the next.
            NegDel = 0
            Select Case OrigFileAppNum
                Case GlobalMod.appNumbers.appNumberFathom, GlobalMod.appNumbers.appNumberMercury
                    ' For appNumberFathom and appNumberMercury files up to version 5.0, the origin
                    ' number and a 0 are inserted after the second comma, or after the third when
                    ' a DELETED prefix adds a leading field.
                    If OrigFileVer <= 5.0# Then
                        If Left(tempstr, 7) = "DELETED" Then NegDel = 1
                        position = CommonStrings.GetPosOfNthCharacter(tempstr, ",", 2 + NegDel)
                        ' Example: for "5,Pump,rest" the second comma is at position 7, so the
                        ' line becomes "5,Pump," followed by the origin number, then ",0,", then
                        ' RightX(tempstr, 7).
                        tempstr = Left(tempstr, position) & CommonStrings.ToSTR(OrigFileAppNum) & ",0," & CommonStrings.RightX(tempstr, position)
                    End If
                Case GlobalMod.appNumbers.appNumberArrow
                    If OrigFileVer = 2.0# Then
                        tempstr = COMPDATA.ConvertA2JctDataLine(tempstr)
                    End If
                Case GlobalMod.appNumbers.appNumberImpulse
                    If OrigFileVer = 2.0# Then
                        If Left(tempstr, 7) = "DELETED" Then NegDel = 1
                        position = CommonStrings.GetPosOfNthCharacter(tempstr, ",", 2 + NegDel)
                        ' Same insertion point as the older-version case above, but the inserted
                        ' fields are the literal "9,0," for appNumberImpulse files at exactly
                        ' version 2.0.
                        tempstr = Left(tempstr, position) & "9,0," & CommonStrings.RightX(tempstr, position)
                    End If
            End Select
            mvarScenarioJctData(index) = Trim(tempstr)
            ' Junction tags use object code 1, matching the lookups in ResetDataAsChildOf.
            mvarScenarioJctTags(index) = COMPDATA.GetObjTag(1, tempstr)
        Next index

        Exit Function
DataReadError:
        ReadScenarioJctData = -1
        Exit Function
    End Function

    Public Function ReadScenarioArchiveJctData(ByRef FileNum As Integer) As Integer

        '----------------------------------------------------------------------
        'Read and store the Archive Junction Data for The Parent
        'If not data, return app'propriate error code else return 0
        '----------------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim LoopCounter As Integer
        Dim index As Integer
        Dim errornum As Integer
        Dim tempstr As String

        ReadScenarioArchiveJctData = 0

        ' mvarNumArchiveSets is not read here; it must already hold the set count or the loops
        ' below read nothing.
        READMOD.NEWReadNumberOfItems(FileNum, "NumberOfArchiveJcts", mvarNumArchiveJcts, errornum, False)
        If errornum Then
            GoTo DataReadError
        End If

        ' The array is indexed (junction, set), and the file holds one block of junction lines per
        ' set; with 3 junctions and 2 sets, six lines are read and the fourth goes to (1, 2).
        ReDim mvarJctArchiveData(mvarNumArchiveJcts, mvarNumArchiveSets)

        For LoopCounter = 1 To mvarNumArchiveSets
            For index = 1 To mvarNumArchiveJcts
                tempstr = NewLineInput(FileNum)
                mvarJctArchiveData(index, LoopCounter) = Trim(tempstr)
            Next index
        Next LoopCounter

        Exit Function

DataReadError:
        ReadScenarioArchiveJctData = -1
        Exit Function

    End Function

    Public Function ReadScenarioArchivePipeData(ByRef FileNum As Integer) As Integer

        '------------------------------------------------------------------
        'Read and store the Partial Archive Pipe Data for The Parent
        'If not data, return app'propriate error code else return 0
        '------------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim LoopCounter As Integer
        Dim index As Integer
        Dim errornum As Integer
        Dim tempstr As String

        ReadScenarioArchivePipeData = 0

        ' Same layout as the junction archive: the pipe count is read here, while the set count
        ' comes from mvarNumArchiveSets.
        READMOD.NEWReadNumberOfItems(FileNum, "NumberOfArchivePipes", mvarNumArchivePipes, errornum, False)
        If errornum Then
            GoTo DataReadError
        End If

        ' The array is indexed (pipe, set); each set's pipes are read in full before the next set
        ' starts.
        ReDim mvarPipeArchiveData(mvarNumArchivePipes, mvarNumArchiveSets)

        For LoopCounter = 1 To mvarNumArchiveSets
            For index = 1 To mvarNumArchivePipes
                tempstr = NewLineInput(FileNum)
                mvarPipeArchiveData(index, LoopCounter) = Trim(tempstr)
            Next index
        Next LoopCounter

        Exit Function
DataReadError:
        ReadScenarioArchivePipeData = -1
        Exit Function

    End Function

    ''' <summary>
    ''' ErrLocation is returned to the caller; it is cleared to "" on success and left as "Scenario
    ''' Settings" when checklist parsing fails.
    ''' </summary>
    Public Sub ReadScenarioSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As GlobalMod.appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

        '-----------------------------------------------
        'Load the filename heading info for the Scenario
        '-----------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim CommTxt As Integer
        Dim index As Integer
        Dim SectionHeader As String
        Dim CheckListArray() As Integer

        ErrLocation = "Scenario Settings"

        '-----------------------------------------------
        'Load the filename heading info for the Scenario
        '-----------------------------------------------
        If ScenarioNum = 1 Then
            ' Scenario 1 first tries the plain "[SETTINGS]" header and falls back to the numbered
            ' form; other scenarios use only the numbered form, for example "[SETTINGS -- SCENARIO
            ' #3 -- Base]" for scenario 3 named Base.
            SectionHeader = "[SETTINGS]"
            ' NEWLoadHeadingData returns the section's line count in mvarNumSettingsLines, and a
            ' count of 0 triggers the numbered-header attempt.
            READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumSettingsLines, False, False)
            If mvarNumSettingsLines = 0 Then
                '         Generate data as formatted for current application version
                SectionHeader = "[SETTINGS -- SCENARIO #" & CommonStrings.ToSTR(ScenarioNum) & " -- " & Name & "]"
                READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumSettingsLines, False, False)
            End If
        Else
            'Generate data as formatted for current application version
            SectionHeader = "[SETTINGS -- SCENARIO #" & CommonStrings.ToSTR(ScenarioNum) & " -- " & Name & "]"
            READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumSettingsLines, False, False)
        End If

        '--------------------------------------
        'Compute and store section data
        '--------------------------------------
        If mvarNumSettingsLines > 0 Then
            ' The name and value arrays are resized only when lines were found; otherwise they
            ' keep whatever bounds they had before.
            ReDim mvarSettingsDataName(mvarNumSettingsLines)
            ReDim mvarSettingsDataLine(mvarNumSettingsLines)
            ' ReturnLinesStored splits the lines loaded by the preceding NEWLoadHeadingData call
            ' into the name and value arrays, so it must follow that call directly.
            ReturnLinesStored(mvarSettingsDataName, mvarSettingsDataLine)
        End If

        'legacy conversions
        If (OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom And OrigFileVer <= 7.0!) Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberImpulse And OrigFileVer <= 4.0!) Then
            'If AnalysisType for project is Std Dsgn convert from 0 to next
            For CommTxt = 1 To mvarNumSettingsLines
                ' Names are compared in upper case, and only an ANALYSISTYPE value of exactly "0"
                ' is remapped: to "2" for appNumberFathom up to 7.0 and to "3" for
                ' appNumberImpulse up to 4.0.
                If ToUpperAFT(mvarSettingsDataName(CommTxt)) = "ANALYSISTYPE" Then
                    If mvarSettingsDataLine(CommTxt) = "0" Then
                        If OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom Then
                            mvarSettingsDataLine(CommTxt) = CommonStrings.ToSTR(2)
                        ElseIf OrigFileAppNum = GlobalMod.appNumbers.appNumberImpulse Then
                            mvarSettingsDataLine(CommTxt) = CommonStrings.ToSTR(3)
                        End If
                    End If
                End If
            Next CommTxt
        End If

        'renumber checklist flags
        If OrigFileAppNum = GlobalMod.appNumbers.appNumberImpulse And OrigFileVer <= 4.0! Then
            ' CHECKLISTFLAGS lines from appNumberImpulse files up to version 4.0 are reparsed and
            ' rewritten in a nine-value layout.
            For CommTxt = 1 To mvarNumSettingsLines
                If ToUpperAFT(mvarSettingsDataName(CommTxt)) = "CHECKLISTFLAGS" Then
                    'read checklist data
                    ReDim CheckListArray(8)
                    ' GetIntArray fills elements 0 to 6 of CheckListArray, and a nonzero index
                    ' ends the sub through DataReadError with ErrLocation still set.
                    READMOD.GetIntArray(mvarSettingsDataLine(CommTxt), 0, 6, CheckListArray, index, ErrLocation, False)
                    If index > 0 Then GoTo DataReadError
                    'rebuild data stream
                    mvarSettingsDataLine(CommTxt) = CommonStrings.ToSTR(CheckListArray(0))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(CheckListArray(1))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(CheckListArray(2))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(CheckListArray(3))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(ScenarioChecklist(4))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(CheckListArray(5))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(ScenarioChecklist(6))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(ScenarioChecklist(7))
                    mvarSettingsDataLine(CommTxt) = mvarSettingsDataLine(CommTxt) & ", " & CommonStrings.ToSTR(CheckListArray(4))
                End If
            Next CommTxt
        End If

        ErrLocation = ""
        Exit Sub

' Reached only from a checklist parse failure; it leaves ErrLocation set and the settings arrays
' partly converted.
DataReadError:
        Exit Sub

    End Sub

    Public Sub ReadScenarioVRControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As GlobalMod.appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

        '-----------------------------------------------
        'Load the filename heading info for the Scenario
        '-----------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim count As Integer
        Dim SectionHeader As String
        Dim xval As Single
        Dim yval As Single

        ErrLocation = "Scenario Visual Report Control"

        '-----------------------------------------------
        'Load the filename heading info for the Scenario
        '-----------------------------------------------
        If ScenarioNum = 1 Then
            ' Scenario 1 first tries the header that GetDBSectionHeader(10, False) returns; the
            ' numbered fallback appends " -- SCENARIO #n -- Name]" to the GetDBSectionHeader(10,
            ' True) form.
            SectionHeader = COMPDATA.DatabaseObj(1).GetDBSectionHeader(10, False)
            READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumVRLines, False, False)
            If mvarNumVRLines = 0 Then
                'Generate data as formatted for current application version
                SectionHeader = COMPDATA.DatabaseObj(1).GetDBSectionHeader(10, True) & " -- SCENARIO #" & CommonStrings.ToSTR(ScenarioNum) & " -- " & Name & "]"
                READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumVRLines, False, False)
            End If
        Else
            'Generate data as formatted for current application version
            SectionHeader = COMPDATA.DatabaseObj(1).GetDBSectionHeader(10, True) & " -- SCENARIO #" & CommonStrings.ToSTR(ScenarioNum) & " -- " & Name & "]"
            READMOD.NEWLoadHeadingData(FileNum, SectionHeader, mvarNumVRLines, False, False)
        End If

        '--------------------------------------
        'Compute and store section data
        '--------------------------------------
        If mvarNumVRLines > 0 Then
            ' Same pattern as the settings section: the arrays are sized from the count and filled
            ' by ReturnLinesStored from the lines just loaded.
            ReDim mvarVRDataName(mvarNumVRLines)
            ReDim mvarVRDataLine(mvarNumVRLines)
            ReturnLinesStored(mvarVRDataName, mvarVRDataLine)
        End If

        'convert legacy files converted to line style data input
        If ((OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom And OrigFileVer <= 7.0!) Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow And OrigFileVer <= 4.0!) Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberImpulse And OrigFileVer <= 4.0!) Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberMercury And OrigFileVer <= 7.0!) Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberTitan And OrigFileVer <= 4.0!)) Then
            ' For the listed origin and version ranges, VRTITLELOCATION and VRLEGENDLOCATION are
            ' converted from twips to pixels.
            For count = 1 To mvarNumVRLines
                If ToUpperAFT(mvarVRDataName(count)) = "VRTITLELOCATION" Then
                    ReadXYValues(mvarVRDataLine(count), xval, yval, ErrLocation)
                    ' Coordinates are converted only when both values are positive; otherwise they
                    ' are written back unconverted in the same "x,y" form.
                    If xval > 0.0! And yval > 0.0! Then
                        xval = Support.TwipsToPixelsX(xval)
                        yval = Support.TwipsToPixelsY(yval)
                    End If
                    ' The value is rewritten as "x,y" using Single.ToString, whether or not it was
                    ' converted.
                    mvarVRDataLine(count) = xval.ToString & "," & yval.ToString
                End If
                If ToUpperAFT(mvarVRDataName(count)) = "VRLEGENDLOCATION" Then
                    ReadXYValues(mvarVRDataLine(count), xval, yval, ErrLocation)
                    If xval > 0.0! And yval > 0.0! Then
                        xval = Support.TwipsToPixelsX(xval)
                        yval = Support.TwipsToPixelsY(yval)
                    End If
                    mvarVRDataLine(count) = xval.ToString & "," & yval.ToString
                End If
            Next count
        End If

        ErrLocation = ""
        Exit Sub
    End Sub

    ''' <summary>
    ''' ConvertingData skips both loading and the final renaming and constant sync, so the caller
    ''' must already have filled the total arrays and the manager's parent data.
    ''' </summary>
    Public Sub ResetDataAsChildOf(ByRef NewParentIndex As Integer, ByRef CalledFromScenarioManagerForm As Boolean, ByRef ConvertingData As Boolean)

        '--------------------------------------------------------------------------
        'Build a scenario to be a child of the NewParentIndexed scenario
        '--------------------------------------------------------------------------
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim count As Integer
        Dim ReturnMessage As String
        Dim newscenarioindex As Integer
        Dim TestNameChange As Integer
        Dim ParentTag As Integer
        Dim ScenarioData As String
        Dim ScenarioFlagged() As Boolean
        Dim ParentJctLine As String
        Dim StartTxt As Integer
        Dim EndTxt As Integer
        Dim NumJcts As Integer
        Dim NumPipes As Integer

        'load in all data
        If Not ConvertingData Then
            ' LoadScenario loads this scenario's full data before the total strings are built from
            ' it.
            ReturnMessage = LoadScenario(False)
        End If

        'Build a properly ordered scenario total data array for parent junctions and pipes
        If Not ConvertingData Then
            ' SetFullDataStrings fills mvarScenarioJctDataTotal and mvarScenarioPipeDataTotal with
            ' their counts, and BuildParentData then prepares ScenarioMgr's parent junction and
            ' pipe lists for NewParentIndex.
            SetFullDataStrings(NumJcts, NumPipes, False, GlobalMod.appNumbers.appNumberCurrent, 0.0!)
            Call COMPDATA.ScenarioMgr.BuildParentData(NewParentIndex, True)
        Else
            ' When converting, the totals already held by the class are used as they stand.
            NumJcts = NumScenarioJctsTotal
            NumPipes = NumScenarioPipesTotal
        End If

        'Build this scenario as the child of the selected parent
        'rebuild junctions
        NumScenarioJcts = 0
        ' ScenarioFlagged is indexed by parent array position, from 1 to NumParentJcts, and marks
        ' each parent junction that some line of this scenario matched.
        ReDim ScenarioFlagged(COMPDATA.ScenarioMgr.NumParentJcts)
        For count = 1 To NumJcts
            ' DoEvents lets a cancel dialog register its result; on cancel the sub exits with the
            ' arrays holding only the lines rebuilt so far.
            System.Windows.Forms.Application.DoEvents()
            If FormCancelGlobal IsNot Nothing Then
                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
            ScenarioData = mvarScenarioJctDataTotal(count)
            ParentTag = COMPDATA.GetObjTag(1, ScenarioData)
            ' A positive index means the new parent has this tag, and the line is rebuilt relative
            ' to the parent's line; a line with no matching parent is kept unchanged.
            newscenarioindex = COMPDATA.ScenarioMgr.FindParentArrayIndex(1, ParentTag)
            If newscenarioindex > 0 Then
                Call COMPDATA.ScenarioMgr.GetParentJctInfo(newscenarioindex, ParentTag, ParentJctLine)
                ScenarioData = COMPDATA.ScenarioMgr.BuildJctScenarioData(2, ParentJctLine, ScenarioData, "")
                ScenarioFlagged(newscenarioindex) = True
            End If
            ' A line only counts once it has text; an empty result from BuildJctScenarioData drops
            ' that junction from the scenario.
            If Len(ScenarioData) > 0 Then
                NumScenarioJcts = NumScenarioJcts + 1
                ' ReDim Preserve grows the arrays one element at a time, and each new Done flag
                ' starts False.
                ReDim Preserve mvarScenarioJctTags(NumScenarioJcts)
                ReDim Preserve mvarScenarioJctData(NumScenarioJcts)
                ReDim Preserve mvarScenarioJctDone(NumScenarioJcts)
                'note that we're assumming that all added junction are going to be changed
                'when building input files
                mvarScenarioJctTags(NumScenarioJcts) = ParentTag
                mvarScenarioJctData(NumScenarioJcts) = ScenarioData
            End If
        Next count

        'Check for parent junctions not in the scenario data and assume they are deleted
        For count = 1 To COMPDATA.ScenarioMgr.NumParentJcts
            ' Each parent junction that no scenario line matched is given a DELETED line, so it is
            ' absent in this child.
            If Not ScenarioFlagged(count) Then
                COMPDATA.ScenarioMgr.GetParentJctInfo(count, ParentTag, ParentJctLine)
                ' The DELETED line keeps fields 1, 2 and 5 of the parent line; for
                ' "7,Pump,x,y,Z,rest" the steps give "DELETED,7,Pump," and then Mid extracts "Z",
                ' producing "DELETED,7,Pump,Z".
                StartTxt = InStr(ParentJctLine, ",", CompareMethod.Text) + 1
                StartTxt = InStr(StartTxt, ParentJctLine, ",", CompareMethod.Text) + 1
                ScenarioData = "DELETED," & Left(ParentJctLine, StartTxt - 1)
                StartTxt = InStr(StartTxt, ParentJctLine, ",", CompareMethod.Text) + 1
                StartTxt = InStr(StartTxt, ParentJctLine, ",", CompareMethod.Text) + 1
                EndTxt = StartTxt
                StartTxt = InStr(StartTxt, ParentJctLine, ",", CompareMethod.Text) - 1
                ScenarioData = ScenarioData & Mid(ParentJctLine, EndTxt, StartTxt - EndTxt + 1)
                NumScenarioJcts = NumScenarioJcts + 1
                ReDim Preserve mvarScenarioJctTags(NumScenarioJcts)
                ReDim Preserve mvarScenarioJctData(NumScenarioJcts)
                ReDim Preserve mvarScenarioJctDone(NumScenarioJcts)
                'note that we're assumming that all added junction are going to be changed
                'when building input files
                mvarScenarioJctTags(NumScenarioJcts) = ParentTag
                mvarScenarioJctData(NumScenarioJcts) = ScenarioData
            End If
        Next count

        'rebuild pipes
        Array.Clear(ScenarioFlagged, 0, ScenarioFlagged.Length)
        ' The flags are cleared and re-sized for the pipe pass, indexed 1 to NumParentPipes.
        NumScenarioPipes = 0
        ReDim ScenarioFlagged(COMPDATA.ScenarioMgr.NumParentPipes)
        For count = 1 To NumPipes
            System.Windows.Forms.Application.DoEvents()
            If FormCancelGlobal IsNot Nothing Then
                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
            ScenarioData = mvarScenarioPipeDataTotal(count)
            ParentTag = COMPDATA.GetObjTag(2, ScenarioData)
            ' Pipes follow the junction pass using object code 2 and BuildPipeScenarioData with
            ' the current application number.
            newscenarioindex = COMPDATA.ScenarioMgr.FindParentArrayIndex(2, ParentTag)
            If newscenarioindex > 0 Then
                COMPDATA.ScenarioMgr.GetParentPipeInfo(newscenarioindex, ParentTag, ParentJctLine)
                ScenarioData = COMPDATA.ScenarioMgr.BuildPipeScenarioData(2, ParentJctLine, ScenarioData, "", False, GlobalMod.appNumbers.appNumberCurrent, 0.0!)
                ScenarioFlagged(newscenarioindex) = True
            End If
            If Len(ScenarioData) > 0 Then
                NumScenarioPipes = NumScenarioPipes + 1
                ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes)
                ReDim Preserve mvarScenarioPipeData(NumScenarioPipes)
                ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes)
                'note that we're assumming that all added pipe are going to be changed
                'when building input files
                mvarScenarioPipeTags(NumScenarioPipes) = ParentTag
                mvarScenarioPipeData(NumScenarioPipes) = ScenarioData
            End If
        Next count

        'Check for parent pipes not in the scenario data and assume they are deleted
        For count = 1 To COMPDATA.ScenarioMgr.NumParentPipes
            If Not ScenarioFlagged(count) Then
                COMPDATA.ScenarioMgr.GetParentPipeInfo(count, ParentTag, ParentJctLine)
                ' A deleted pipe keeps only its first two fields, without a trailing comma; for
                ' "12,P12,rest" the result is "DELETED,12,P12".
                StartTxt = InStr(ParentJctLine, ",", CompareMethod.Text) + 1
                StartTxt = InStr(StartTxt, ParentJctLine, ",", CompareMethod.Text) - 1
                ScenarioData = "DELETED," & Left(ParentJctLine, StartTxt)
                NumScenarioPipes = NumScenarioPipes + 1
                ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes)
                ReDim Preserve mvarScenarioPipeData(NumScenarioPipes)
                ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes)
                'note that we're assumming that all added pipe are going to be changed
                'when building input files
                mvarScenarioPipeTags(NumScenarioPipes) = ParentTag
                mvarScenarioPipeData(NumScenarioPipes) = ScenarioData
            End If
        Next count
        Array.Clear(ScenarioFlagged, 0, ScenarioFlagged.Length)

        '------------------------------------------------------
        'synchronize all data constants with parent scenario
        '------------------------------------------------------
        'get correct project directory as name change above retrieved wrong scenario
        If Not ConvertingData Then
            ' This scenario's index is found by FullPath before Parent is changed, and
            ' RenameScenario then re-registers the scenario under the same Name.
            newscenarioindex = COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath)
            'set new full path to parent index and new name
            Parent = COMPDATA.ScenarioMgr.Scenario(NewParentIndex).FullPath
            ScenarioData = Name
            TestNameChange = COMPDATA.ScenarioMgr.RenameScenario(newscenarioindex, ScenarioData, CalledFromScenarioManagerForm, True, True)

            'Add in data constants by calling current scenario subs -- No SaveFlag
            'necessary
            BuildScenarioUDTs(False)
            ' NumJctDeltas is filled by BuildScenarioUDTs above, so the copy must follow that
            ' call.
            NumScenarioJctDeltas = NumJctDeltas
            If NumScenarioJctDeltas > 0 Then
                ' With no deltas the array is still given bounds of 5, so ScenarioJctDeltas is
                ' never left without bounds.
                ReDim ScenarioJctDeltas(NumScenarioJctDeltas)
            Else
                ReDim ScenarioJctDeltas(5)
            End If
            ' Deltas are copied element by element from index 1. The Update calls that follow run
            ' only when not converting data, each with False.
            For count = 1 To NumJctDeltas
                ScenarioJctDeltas(count) = JctDeltas(count)
            Next count
            'System properties
            UpdateCurrentScenarioSysProps(False)
            'Settings Data
            UpdateCurrentScenarioSettings(False)
            'Output Data
            UpdateCurrentScenarioOutputData(False)
            'Transient Control Data
            UpdateCurrentScenarioTransientControl(False)
            'Visual Report Control Data
            UpdateCurrentScenarioVRControl(False)
            'Data View Control Data
            UpdateCurrentScenarioOptCtrl(False)
            'Cost Data
            UpdateCurrentScenarioCostSettings(False)
            'Data Base Connection Info
            UpdateCurrentScenarioDBConnections(False)
            'GSC Control Data
            UpdateCurrentScenarioGSCCtrl(False)
        End If

    End Sub
End Class
