' Copies the live model state into the current scenario's storage: form checklist and mode flags,
' workspace view, solution, transient, fluid, output, visual report, sizing, cost and database
' settings, and optionally every junction and pipe. Each settings group is first copied from its
' global object and then passed to its matching UpdateCurrentScenario routine, with a status
' message shown before each group. When objects are included, the junction and pipe counts restart
' at zero and records are appended in order. Current objects come first, followed by a DELETED
' entry for each ScenarioMgr parent record that no current object matched.
' AddLossMgr.UpdateUsedLosses runs last, once the pipe list is complete.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

#Region " SOLUTION CONTROL SUBROUTINES "

    ''' <summary>
    ''' DoObjcts is only read here; when it is False, only the settings groups are copied and the
    ''' junction and pipe arrays keep their previous contents.
    ''' </summary>
    Public Sub UpdateScenario(Optional ByRef DoObjcts As Boolean = True)

        '------------------------------------------------------------------------------------------------------------------------------------
        'This subroutine copies the system junction/pipes and other scenario data
        'from the GlobalMod object models to the current scenario object model
        '------------------------------------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        Dim stmp As String
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim startpos As Integer
        Dim endpos As Integer
        Dim LookupTag As Integer
        Dim ParentIndex As Integer
        Dim LookUp As String
        Dim formIndex As Integer
        Dim JctDone() As Boolean
        Dim PipeDone() As Boolean

        'Close any open transient output files.
        If TransOutFile IsNot Nothing Then TransOutFile.CloseFile(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Solution Control")


        ' Nine checklist entries, indices 0 through 8, are read through FORMMDI's default indexer
        ' and stored as Integer.
        For formIndex = 0 To 8
            ScenarioChecklist(formIndex) = CInt(FORMMDI(formIndex))
        Next formIndex

        ScenarioAnalysisType = CInt(FORMMDI.AnalysisType)
        ScenarioGscAccess = CInt(FORMMDI.gscAccess)
        ScenarioSizingDesignType = CInt(FORMMDI.APS_ANS_SizingMode)
        ScenarioSSLModel = CInt(FORMMDI.SlurryModulesAccess)
        ScenarioCostCalcMode = CInt(FORMMDI.costcalcMode)
        ' The diagram scroll position and zoom are saved so that the scenario can restore the same
        ' view later.
        ScenarioLastWorkspaceXValue = FORMWorkspace.DiagramWS.DocPosition.X
        ScenarioLastWorkspaceYValue = FORMWorkspace.DiagramWS.DocPosition.Y
        ScenarioLastZoom = CSng(FORMWorkspace.DiagramWS.DocScale)
        If FORMWorkspace.BackgroundPictureExists = True Then
            ScenarioBackgroundPicturePath = FORMWorkspace.BackgroundPicturePath
        Else
            ' An empty path records that the workspace has no background picture.
            ScenarioBackgroundPicturePath = ""
        End If
        mvarScenarioOutputFileName = OutputFileName
        mvarScenarioSolutionCtrl = SolutionData
        UpdateCurrentScenarioSettings(False)
        ScenarioTransientControlData = TransientControl
        UpdateCurrentScenarioTransientControl(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Fluid Data")
        ScenarioSysProps.CopyMeFrom(SystemData)
        UpdateCurrentScenarioSysProps(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Output Control")
        ScenarioOutputData.CopyMeFrom(OutputData)
        NumScenarioJctDeltas = NumJctDeltas
        If (NumScenarioJctDeltas > 0) Then
            ' With no deltas the array still gets upper bound 5, so it always exists; only indices
            ' 1 to NumJctDeltas are filled.
            ReDim ScenarioJctDeltas(NumScenarioJctDeltas)
        Else
            ReDim ScenarioJctDeltas(5)
        End If
        For formIndex = 1 To NumJctDeltas
            ScenarioJctDeltas(formIndex) = JctDeltas(formIndex)
        Next formIndex
        UpdateCurrentScenarioOutputData(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Visual Report Control")
        ScenarioVRData.CopyMeFrom(VisualOutput)
        UpdateCurrentScenarioVRControl(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Sizing Control")
        ScenarioOptCtrl.CopyMeFrom(OptimizationData)
        UpdateCurrentScenarioOptCtrl(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Cost Settings")
        ScenarioCostSettings.CopyMeFrom(CostSettings)
        UpdateCurrentScenarioCostSettings(False)

        FORMMDI.displayStatus("Updating Current Scenario -- Connected Databases")
        UpdateCurrentScenarioDBConnections(False)

        If DoObjcts = True Then

            'Do any clean up of deleted tag names
            JctTagRegister.CleanUpDeletedTags(False)
            PipeTagRegister.CleanUpDeletedTags(False)

            'Load the Jct data into the scenario
            FORMMDI.displayStatus("Updating Current Scenario -- Junctions")
            'Do any clean up of deleted tag names
            JctTagRegister.CleanUpDeletedTags(False)

            NumScenarioJcts = 0
            NumScenarioJctsTotal = 0
            ' One flag per parent junction, used from index 1 upward and filled during the
            ' UpdateScenarioJct calls. Any parent still False afterwards is written out below as
            ' deleted.
            ReDim JctDone(ScenarioMgr.NumParentJcts)
            For JctIndex = 1 To MaxJctIndex
                UpdateScenarioJct(JctIndex, JctDone, True)
            Next JctIndex
            'now handle deleted jcts
            For JctIndex = 1 To ScenarioMgr.NumParentJcts
                If Not JctDone(JctIndex) Then
                    Call ScenarioMgr.GetParentJctInfo(JctIndex, LookupTag, LookUp)
                    ' This rebuilds a parent record as "DELETED," plus its first two fields and
                    ' its fifth field. For example, LookUp "A,B,C,D,E,F" gives startpos 3 and then
                    ' 5, so stmp is "DELETED,A,B,". The next steps give 7 and then 9, so endpos is
                    ' 9. The sixth comma at 10 sets startpos to 9, and Mid takes the single
                    ' character "E", which yields "DELETED,A,B,E".
                    startpos = InStr(LookUp, ",") + 1
                    startpos = InStr(startpos, LookUp, ",") + 1
                    stmp = "DELETED," & Left$(LookUp, startpos - 1)
                    startpos = InStr(startpos, LookUp, ",") + 1
                    startpos = InStr(startpos, LookUp, ",") + 1
                    endpos = startpos
                    startpos = InStr(startpos, LookUp, ",") - 1
                    stmp = stmp & Mid$(LookUp, endpos, startpos - endpos + 1)
                    '**********************
                    'ADD TO DELETE LIST OF TAGS
                    '**********************
                    NumScenarioJcts = NumScenarioJcts + 1
                    ' Each array grows by one per record, so tags, data and done flags stay
                    ' aligned at the same index.
                    ReDim Preserve mvarScenarioJctTags(NumScenarioJcts)
                    ReDim Preserve mvarScenarioJctData(NumScenarioJcts)
                    ReDim Preserve mvarScenarioJctDone(NumScenarioJcts)
                    mvarScenarioJctTags(NumScenarioJcts) = LookupTag
                    mvarScenarioJctData(NumScenarioJcts) = stmp
                End If
            Next JctIndex
            Array.Clear(JctDone, 0, JctDone.Length)
            FORMMDI.displayStatus("Updating Current Scenario -- Pipes")
            'Do any clean up of deleted tag names
            PipeTagRegister.CleanUpDeletedTags(False)

            'Load the Pipe data into the scenario
            NumScenarioPipes = 0
            NumScenarioPipesTotal = 0
            ReDim PipeDone(ScenarioMgr.NumParentPipes)
            For PipeIndex = 1 To MaxPipeIndex
                ' The pipe end elevations are synced to their junctions before BuildData, so that
                ' the record holds the current values.
                PipeObj(PipeIndex).SetEndElevationsToJcts()
                stmp = PipeObj(PipeIndex).BuildData()
                ' The pipe tag is derived from the freshly built data string and registered
                ' together with the pipe's name.
                LookupTag = GetObjTag(Objtypes.Pipe, stmp)
                AddTagNameToList(Objtypes.Pipe, LookupTag, PipeObj(PipeIndex).Name, 0)
                ParentIndex = ScenarioMgr.FindParentArrayIndex(Objtypes.Pipe, LookupTag)
                ' A positive index means that this pipe also has a parent record. The record is
                ' merged with the parent through BuildPipeScenarioData, and the parent is flagged
                ' so that it is not reported as deleted.
                If (ParentIndex > 0) Then
                    'the current Pipe exists in both Base and Scenario. Base data is definitive 
                    Call ScenarioMgr.GetParentPipeInfo(ParentIndex, LookupTag, LookUp)
                    stmp = ScenarioMgr.BuildPipeScenarioData(Objtypes.Pipe, LookUp, stmp, "", False, appNumbers.appNumberCurrent, 0)
                    PipeDone(ParentIndex) = True
                End If
                ' Only pipes whose built or merged string is non-empty get a scenario entry.
                If (Len(stmp) > 0) Then
                    NumScenarioPipes = NumScenarioPipes + 1
                    ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeData(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes)
                    mvarScenarioPipeTags(NumScenarioPipes) = LookupTag
                    mvarScenarioPipeData(NumScenarioPipes) = stmp
                End If
            Next PipeIndex
            ' Unmatched parent pipes keep just their first two fields. For example, "A,B,C" gives
            ' endpos 2 after the first comma, then 3 (the second comma at 4, minus 1), which
            ' produces "DELETED,A,B".
            For PipeIndex = 1 To ScenarioMgr.NumParentPipes
                If Not PipeDone(PipeIndex) Then
                    Call ScenarioMgr.GetParentPipeInfo(PipeIndex, LookupTag, LookUp)
                    endpos = InStr(LookUp, ",") + 1
                    endpos = InStr(endpos, LookUp, ",") - 1
                    stmp = "DELETED," & Left$(LookUp, endpos)
                    NumScenarioPipes = NumScenarioPipes + 1
                    ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeData(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes)
                    mvarScenarioPipeTags(NumScenarioPipes) = LookupTag
                    mvarScenarioPipeData(NumScenarioPipes) = stmp
                End If
            Next PipeIndex
            Array.Clear(PipeDone, 0, PipeDone.Length)
            '************************
            'This is required if the scenario adds pipes and this is
            'a transient only system. The scenario does not completely create
            'the pipes so the pipe type may be general when it should be
            'transient only. I will deal with the type when the scenario
            'is applied back to COMPDATA.
            'We also have different options that are effected by adding a pipe
            ' must make sure these are set to the up-to-date values
            '************************
            Call AddLossMgr.UpdateUsedLosses()
        End If
        ' A single space clears the status message once every group has been updated.
        FORMMDI.displayStatus(" ")

    End Sub

#End Region

End Class
