' Copies settings from a parent scenario into the current one, with CopyLevel choosing the group
' of settings. A CopyLevel of 0 usually means every group, and each other value picks a single
' group. SetVRDataSameAsParent moves visual reporting options from mvarParentVRData into
' VisualOutput for one InOutFlag slot. For per-object flags and label positions, it re-parses each
' parent object's stored data string through a scratch object. SetSettingsSameAsParent copies
' solver controls from mvarParentSolutionCtrl into SolutionData. SetUpDBConnections compares the
' scenario's stored database list with the loaded list and, on any mismatch, writes an ordered
' name/value list and has DBConnectRead read it.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

#Region "SetVRDataSameAsParent"
    Public Sub SetVRDataSameAsParent(ByRef CopyLevel As Integer, ByRef InOutFlag As Integer)
        ' When EXE_Mode is set, a failing statement is skipped and copying carries on, so a
        ' partial copy can result; otherwise errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim myNum As Integer
        Dim SetIndex As Integer
        Dim NumNodes As Integer
        Dim ParentData As String
        Dim tempIndex As Integer
        Dim ReturnVal As Integer
        Dim tempAppNum As appNumbers
        Dim tempAppVer As Single
        Dim TempColorMaxIndex As Integer
        Dim TempCurrDataOK As Boolean

        'Pipe objects' Visual Reporting info
        If CopyLevel = 1 Or CopyLevel = 0 Then
            ' VRParamFilter is copied here and again in the junction group, so with CopyLevel 0
            ' the same value is assigned twice.
            VisualOutput.VRParamFilter(InOutFlag) = mvarParentVRData.VRParamFilter(InOutFlag)
            VisualOutput.NumPipeParams(InOutFlag) = mvarParentVRData.NumPipeParams(InOutFlag)
            ' Only the parent's NumPipeParams entries are copied, then every slot up to 167 is
            ' zeroed so no stale entries remain from a longer earlier list. For example, 5 parent
            ' parameters copy entries 1-5 and clear 6-167. A count of 167 or more skips the
            ' clearing loop.
            For i = 1 To VisualOutput.NumPipeParams(InOutFlag)
                VisualOutput.PipeParameters(InOutFlag, i) = mvarParentVRData.PipeParameters(InOutFlag, i)
            Next
            For i = VisualOutput.NumPipeParams(InOutFlag) + 1 To 167
                VisualOutput.PipeParameters(InOutFlag, i) = 0
            Next
        End If

        'Junction objects' Visual Reporting info
        If CopyLevel = 2 Or CopyLevel = 0 Then
            VisualOutput.VRParamFilter(InOutFlag) = mvarParentVRData.VRParamFilter(InOutFlag)
            VisualOutput.NumJctParams(InOutFlag) = mvarParentVRData.NumJctParams(InOutFlag)
            For i = 1 To VisualOutput.NumJctParams(InOutFlag)
                VisualOutput.JctParameters(InOutFlag, i) = mvarParentVRData.JctParameters(InOutFlag, i)
            Next
            ' Same clearing as for pipes, but the junction parameter list ends at 66.
            For i = VisualOutput.NumJctParams(InOutFlag) + 1 To 66
                VisualOutput.JctParameters(InOutFlag, i) = 0
            Next
        End If

        If CopyLevel = 3 Or CopyLevel = 0 Then

            ' These display and layout options are not indexed by InOutFlag, so copying them
            ' affects every slot at once.
            VisualOutput.ShowTitle = mvarParentVRData.ShowTitle
            VisualOutput.ShowFilename = mvarParentVRData.ShowFilename
            VisualOutput.ShowScenarioName = mvarParentVRData.ShowScenarioName
            VisualOutput.ShowComment = mvarParentVRData.ShowComment
            VisualOutput.ShowUnits = mvarParentVRData.ShowUnits
            VisualOutput.ShowOnFirstPipe = mvarParentVRData.ShowOnFirstPipe
            VisualOutput.ShowTime = mvarParentVRData.ShowTime
            VisualOutput.VRTitleX = mvarParentVRData.VRTitleX
            VisualOutput.VRTitleY = mvarParentVRData.VRTitleY
            VisualOutput.VRLegendX = mvarParentVRData.VRLegendX
            VisualOutput.VRLegendY = mvarParentVRData.VRLegendY

            VisualOutput.Font = mvarParentVRData.Font
            VisualOutput.TitleFont = mvarParentVRData.TitleFont
            VisualOutput.LegendFont = mvarParentVRData.LegendFont

            VisualOutput.UseClosedSymbols = mvarParentVRData.UseClosedSymbols
            VisualOutput.UseClosedStyle = mvarParentVRData.UseClosedStyle
            VisualOutput.VRShowLinkedPipes = mvarParentVRData.VRShowLinkedPipes

            VisualOutput.Digits = mvarParentVRData.Digits
            VisualOutput.ShowBackgroundPicture = mvarParentVRData.ShowBackgroundPicture
            VisualOutput.ShowGrid = mvarParentVRData.ShowGrid
            VisualOutput.AutoRefresh = mvarParentVRData.AutoRefresh
        End If

        If (CopyLevel = 4 Or CopyLevel = 0) Then

            'Pipe objects' Visual Reporting Labeled
            For myNum = 1 To MaxPipeIndex
                ' Pipes are matched to the parent by their Number, with 2 passed for pipes and 1
                ' for junctions below. A result of 0 or less means the parent has no such pipe,
                ' and that pipe keeps its own setting.
                SetIndex = ScenarioMgr.FindParentArrayIndex(2, PipeObj(myNum).Number)
                If SetIndex > 0 Then
                    ScenarioMgr.GetParentPipeInfo(SetIndex, tempIndex, ParentData)
                    ' Slot 0 of PipeObj is a scratch pipe. It is replaced with a fresh CPipe
                    ' before each parse so no field from the previous parent pipe carries over.
                    ' Only ShowOnVR is taken from it.
                    PipeObj(0) = Nothing
                    PipeObj(0) = New CPipe 'needed for any call that handles the CHChanOper recursively
                    Call PipeObj(0).ParseData(ParentData, appNumbers.appNumberCurrent, 0.0!)

                    PipeObj(myNum).ShowOnVR = PipeObj(0).ShowOnVR
                End If
            Next myNum
        End If

        'Junction objects' Visual Reporting Labeled
        If CopyLevel = 5 Or CopyLevel = 0 Then
            For myNum = 1 To MaxJctIndex
                SetIndex = ScenarioMgr.FindParentArrayIndex(1, JctObj(myNum).Number)
                If SetIndex > 0 Then
                    ScenarioMgr.GetParentJctInfo(SetIndex, tempIndex, ParentData)
                    ' Junctions share one AllJctTypeObj, which is first switched to this
                    ' junction's JctType so ParseData reads the parent string as that type. Only
                    ' ShowOnVR is taken from the result.
                    ReturnVal = AllJctTypeObj.SetInteralToJctType(JctObj(myNum).JctType, True)
                    Call AllJctTypeObj.ParseData(ParentData, True, appNumbers.appNumberCurrent, 0.0!, -1)
                    JctObj(myNum).ShowOnVR = AllJctTypeObj.ShowOnVR
                End If
            Next myNum
        End If

        If CopyLevel = 6 Or CopyLevel = 0 Then
            ' VRColorMapOptions is shared by all slots; the map count, parameter, units and abs
            ' flag are copied only for the InOutFlag slot.
            VisualOutput.VRColorMapOptions = mvarParentVRData.VRColorMapOptions

            VisualOutput.VRColorMaps(InOutFlag) = mvarParentVRData.VRColorMaps(InOutFlag)

            VisualOutput.VRColorMapParam(InOutFlag) = mvarParentVRData.VRColorMapParam(InOutFlag)

            VisualOutput.VRColorMapUnits(InOutFlag) = mvarParentVRData.VRColorMapUnits(InOutFlag)

            VisualOutput.VRColorMapAbs(InOutFlag) = mvarParentVRData.VRColorMapAbs(InOutFlag)

            ' The value, operator and color arrays are resized to the largest map count across
            ' slots 0-2, with a minimum of 1. This keeps ReDim Preserve from cutting entries in
            ' slots not being copied. For example, counts 3, 7 and 2 give a second dimension of 7.
            ' ReDim Preserve can only change that last dimension, so the first stays at 2.
            TempColorMaxIndex = CInt(Maximum(VisualOutput.VRColorMaps(0), VisualOutput.VRColorMaps(1)))
            TempColorMaxIndex = CInt(Maximum(TempColorMaxIndex, VisualOutput.VRColorMaps(2)))
            If TempColorMaxIndex < 1 Then TempColorMaxIndex = 1
            ReDim Preserve VisualOutput.VRColorMapValue(2, TempColorMaxIndex)
            ReDim Preserve VisualOutput.VRColorMapOper(2, TempColorMaxIndex)
            ReDim Preserve VisualOutput.VRColorMapColor(2, TempColorMaxIndex)

            ' Entries 1 to the copied count are overwritten. Entries above that count in this slot
            ' keep whatever values they already held.
            For i = 1 To VisualOutput.VRColorMaps(InOutFlag)
                VisualOutput.VRColorMapValue(InOutFlag, i) = mvarParentVRData.VRColorMapValue(InOutFlag, i)
                VisualOutput.VRColorMapOper(InOutFlag, i) = mvarParentVRData.VRColorMapOper(InOutFlag, i)
                VisualOutput.VRColorMapColor(InOutFlag, i) = mvarParentVRData.VRColorMapColor(InOutFlag, i)
            Next
        End If

        If (CopyLevel = 7 Or CopyLevel = 0) Then

            'Pipe objects' Visual Reporting Labeled
            For myNum = 1 To MaxPipeIndex
                ' Label positions use the same parent lookup and scratch parsing as CopyLevels 4
                ' and 5, but for both pipes and junctions in one group.
                SetIndex = ScenarioMgr.FindParentArrayIndex(2, PipeObj(myNum).Number)
                If SetIndex > 0 Then
                    ScenarioMgr.GetParentPipeInfo(SetIndex, tempIndex, ParentData)
                    PipeObj(0) = Nothing
                    PipeObj(0) = New CPipe 'needed for any call that handles the CHChanOper recursively
                    Call PipeObj(0).ParseData(ParentData, appNumbers.appNumberCurrent, 0.0!)

                    PipeObj(myNum).VRLabelX = PipeObj(0).VRLabelX
                    PipeObj(myNum).VRLabelY = PipeObj(0).VRLabelY
                End If
            Next myNum

            'Junction objects' Visual Reporting Labeled
            For myNum = 1 To MaxJctIndex
                SetIndex = ScenarioMgr.FindParentArrayIndex(1, JctObj(myNum).Number)
                If SetIndex > 0 Then
                    ScenarioMgr.GetParentJctInfo(SetIndex, tempIndex, ParentData)
                    ReturnVal = AllJctTypeObj.SetInteralToJctType(JctObj(myNum).JctType, True)
                    Call AllJctTypeObj.ParseData(ParentData, True, appNumbers.appNumberCurrent, 0.0!, -1)

                    JctObj(myNum).VRLabelX = AllJctTypeObj.VRLabelX
                    JctObj(myNum).VRLabelY = AllJctTypeObj.VRLabelY
                End If
            Next myNum

        End If

    End Sub

#End Region

#Region "SetSysPropsSameAsParent_Fathom"
    Public Sub SetSysPropsSameAsParent_Fathom(ByRef CopyLevel As Integer)
    End Sub

#End Region

    Public Sub SetFullDataStrings(ByRef tempNumJcts As Integer, ByRef tempNumPipes As Integer, Optional ByRef ConvertingData As Boolean = False, _
    Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0.0!)

    End Sub

    Public Sub RebuildFullDataStrings(ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single)

    End Sub

#Region "SetSettingsSameAsParent"
    ''' <summary>
    ''' Copies solver controls by group. CopyLevel 0 covers groups 1, 2, 3, 4 and 6 only; there is
    ''' no group 5, and group 7 needs an explicit 7.
    ''' </summary>
    Public Sub SetSettingsSameAsParent(ByRef CopyLevel As Integer)
        If EXE_Mode Then On Error Resume Next

        If CopyLevel = 1 Or CopyLevel = 0 Then
            ' Group 1 holds the pressure, temperature/enthalpy and flow types, values and units.
            SolutionData.PressureType = mvarParentSolutionCtrl.PressureType
            SolutionData.AbsPressureType = mvarParentSolutionCtrl.AbsPressureType
            SolutionData.AbsPressure = mvarParentSolutionCtrl.AbsPressure
            SolutionData.PressureUnits = mvarParentSolutionCtrl.PressureUnits
            SolutionData.RelPressure = mvarParentSolutionCtrl.RelPressure
            SolutionData.UseExhaustivePressureTolerance = mvarParentSolutionCtrl.UseExhaustivePressureTolerance

            SolutionData.TemperatureEnthalpyType = mvarParentSolutionCtrl.TemperatureEnthalpyType
            SolutionData.AbsTemperatureEnthalpy = mvarParentSolutionCtrl.AbsTemperatureEnthalpy
            SolutionData.TemperatureEnthalpyUnits = mvarParentSolutionCtrl.TemperatureEnthalpyUnits
            SolutionData.RelTemperatureEnthalpy = mvarParentSolutionCtrl.RelTemperatureEnthalpy

            SolutionData.FlowType = mvarParentSolutionCtrl.FlowType
            SolutionData.AbsFlowType = mvarParentSolutionCtrl.AbsFlowType
            SolutionData.AbsFlow = mvarParentSolutionCtrl.AbsFlow
            SolutionData.FlowUnits = mvarParentSolutionCtrl.FlowUnits
            SolutionData.RelFlow = mvarParentSolutionCtrl.RelFlow

        End If
        If CopyLevel = 2 Or CopyLevel = 0 Then
            ' Group 2 holds the relaxation type and the flow and pressure relaxation factors.
            SolutionData.RelaxationType = mvarParentSolutionCtrl.RelaxationType
            SolutionData.FlowRelaxation = mvarParentSolutionCtrl.FlowRelaxation
            SolutionData.PressureRelaxation = mvarParentSolutionCtrl.PressureRelaxation

        End If
        If CopyLevel = 3 Or CopyLevel = 0 Then
            SolutionData.MaxIterations = mvarParentSolutionCtrl.MaxIterations

        End If
        If CopyLevel = 4 Or CopyLevel = 0 Then
            ' Group 4 copies the temperature limits together with their units, so the two values
            ' are read in the parent's units.
            SolutionData.MaxTemperatureLimit = mvarParentSolutionCtrl.MaxTemperatureLimit
            SolutionData.MinTemperatureLimit = mvarParentSolutionCtrl.MinTemperatureLimit
            SolutionData.MaxMinTemperatureLimitUnits = mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits

        End If
        If CopyLevel = 6 Or CopyLevel = 0 Then
            SolutionData.FlowBalance = mvarParentSolutionCtrl.FlowBalance
            SolutionData.EnergyBalance = mvarParentSolutionCtrl.EnergyBalance
            SolutionData.KeepHistory = mvarParentSolutionCtrl.KeepHistory
            SolutionData.MatrixMethod = mvarParentSolutionCtrl.MatrixMethod
            SolutionData.GSRelax = mvarParentSolutionCtrl.GSRelax
            SolutionData.MaxIterBetweenFlowChangeLowering = mvarParentSolutionCtrl.MaxIterBetweenFlowChangeLowering
            SolutionData.VsmMultiplier = mvarParentSolutionCtrl.VsmMultiplier
            SolutionData.NumPipeThermSections = mvarParentSolutionCtrl.NumPipeThermSections
            SolutionData.NumHEXThermSections = mvarParentSolutionCtrl.NumHEXThermSections
        End If

        ' Group 7 is reached only with CopyLevel 7, never through 0. It also copies FlowBalance
        ' and EnergyBalance, which group 6 copies as well.
        If CopyLevel = 7 Then
            SolutionData.CheckRelaxResistance = mvarParentSolutionCtrl.CheckRelaxResistance
            SolutionData.ResistanceTol = mvarParentSolutionCtrl.ResistanceTol
            SolutionData.FlowBalance = mvarParentSolutionCtrl.FlowBalance
            SolutionData.EnergyBalance = mvarParentSolutionCtrl.EnergyBalance
            SolutionData.DisableEnthalpyMatchLogic = mvarParentSolutionCtrl.DisableEnthalpyMatchLogic
            SolutionData.UseImprovedStagStaticMethod = mvarParentSolutionCtrl.UseImprovedStagStaticMethod

            SolutionData.PressureMinAllowed = mvarParentSolutionCtrl.PressureMinAllowed

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds database connections from the scenario's stored list (ScenarioDBObjs) only when
    ''' that list differs from the loaded DatabaseObj list. Passing SettingToParent forces the
    ''' rebuild and skips RebuildIndexes.
    ''' </summary>
    Private Sub SetUpDBConnections(Optional ByRef SettingToParent As Boolean = False)

        If EXE_Mode Then On Error Resume Next

        Dim DBStrings() As String
        Dim DBstr() As String
        Dim TempErrString As String
        Dim i As Integer, j As Integer
        Dim ReturnFlag As Boolean
        Dim ConnectMismatch As Boolean = False
        Dim DBIndex As Integer
        Dim NumScenarioDB As Integer
        Dim MSGStr As String
        Dim MeansLicenseHasBeenTold As Boolean
        Dim MatchingScenarioDBIndex As Integer
        Dim tempstr As String, tempstr2 As String
        Dim TempScenData As String
        Dim TempStrInd, TempStrBuild As Integer
        Dim RetDummy As Integer, FlagDummy As Integer
        Dim RetNum As Integer

        ' With no stored connections the loaded list is kept and nothing is rebuilt. A differing
        ' count of non-static databases, or SettingToParent, marks a mismatch without comparing
        ' entries.
        If mvarNumScenarioDBConnects = 0 Then
            ' Use the current list of databases (COMPDATA.DatabaseObj)
        ElseIf ((NumDatabases - NumStaticDatabases) <> mvarNumScenarioDBConnects) Then
            ConnectMismatch = True
        ElseIf SettingToParent Then
            ConnectMismatch = True
        Else
            ' With the scenario's database list, check the current list of databases for matches
            ' Scenario DBs after Static DBs.
            For i = NumStaticDatabases + 1 To NumDatabases
                With DatabaseObj(i)
                    MatchingScenarioDBIndex = 0
                    For j = 1 To mvarNumScenarioDBConnects 'just ever need to find one match
                        If .Description = ScenarioDBObjs(j).Description Then
                            MatchingScenarioDBIndex = j
                            Exit For
                        End If
                    Next
                    If MatchingScenarioDBIndex = 0 Then
                        ConnectMismatch = True
                        Exit For
                    End If

                    tempstr2 = ScenarioDBObjs(MatchingScenarioDBIndex).BuildDBString
                    tempstr = .BuildDBString
                    TempScenData = ScenarioDBObjs(MatchingScenarioDBIndex).BuildScenarioData(2, 1, tempstr2, 1, tempstr, 0, "")


                    If Not AreAllFieldsNull(TempScenData, 1) Then ConnectMismatch = True

                End With

                If ConnectMismatch Then Exit For
            Next
        End If

        ' Matching lists leave the current connections untouched.
        If Not ConnectMismatch Then Exit Sub

        ' Index 1 holds the "Number of Databases" header and entries start at index 2, so each
        ' label number is its index minus 1. Index 0 is not used.
        ReDim DBstr(mvarNumScenarioDBConnects + 1)
        ReDim DBStrings(mvarNumScenarioDBConnects + 1)

        DBstr(1) = "Number of Databases"
        DBStrings(1) = ToSTR(mvarNumScenarioDBConnects)

        ' Entries are written in category order: category 1 first, then categories 2, 3 and 4 in
        ' one pass keeping their stored order, then category 5. For example, stored categories [2,
        ' 1, 5] yield Database1 = the category 1 entry, Database2 = category 2, and Database3 =
        ' category 5.
        NumScenarioDB = 1
        For i = 1 To mvarNumScenarioDBConnects
            If ScenarioDBObjs(i).DBCategory = 1 Then
                NumScenarioDB = NumScenarioDB + 1
                DBstr(NumScenarioDB) = "Database" & ToSTR(NumScenarioDB - 1)
                DBStrings(NumScenarioDB) = ScenarioDBObjs(i).BuildDBString
            End If
        Next

        ReturnFlag = False
        For j = 1 To mvarNumScenarioDBConnects
            If ScenarioDBObjs(j).DBCategory = 2 Then
                'Then put in the rest of the scenario DB.
                NumScenarioDB = NumScenarioDB + 1
                DBstr(NumScenarioDB) = "Database" & ToSTR(NumScenarioDB - 1)
                DBStrings(NumScenarioDB) = ScenarioDBObjs(j).BuildDBString
            ElseIf ScenarioDBObjs(j).DBCategory = 3 And MeansCostDataAvailable Then 'Add means Cost if it is available Else continue to tell user here
                NumScenarioDB = NumScenarioDB + 1
                DBstr(NumScenarioDB) = "Database" & ToSTR(NumScenarioDB - 1)
                DBStrings(NumScenarioDB) = ScenarioDBObjs(j).BuildDBString
            ElseIf ScenarioDBObjs(j).DBCategory = 3 And Not ReturnFlag Then 'store means errors to dispay once
                MSGStr = "You cannot connect to a Means Cost Database beacuse you do not have a valid license for it."
                ShowMessage(MSGStr, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)
                ReturnFlag = True
            ElseIf ScenarioDBObjs(j).DBCategory = 4 Then 'Then put in the rest of the scenario DB.
                NumScenarioDB = NumScenarioDB + 1
                DBstr(NumScenarioDB) = "Database" & ToSTR(NumScenarioDB - 1)
                DBStrings(NumScenarioDB) = ScenarioDBObjs(j).BuildDBString
            End If

        Next j

        For i = 1 To mvarNumScenarioDBConnects
            If ScenarioDBObjs(i).DBCategory = 5 Then
                'Then put in the rest of the scenario DB.
                NumScenarioDB = NumScenarioDB + 1
                DBstr(NumScenarioDB) = "Database" & ToSTR(NumScenarioDB - 1)
                DBStrings(NumScenarioDB) = ScenarioDBObjs(i).BuildDBString
            End If
        Next

        ' The header count is rewritten to the number of entries actually written only when a
        ' category 3 entry was dropped. Otherwise it keeps mvarNumScenarioDBConnects.
        If ReturnFlag Then DBStrings(1) = ToSTR(NumScenarioDB - 1)

        ' The lines are stored with PutLinesStored before DBConnectRead runs. Any non-empty text
        ' in TempErrString after the read is then displayed.
        RetNum = NumScenarioDB
        PutLinesStored(RetNum, DBstr, DBStrings)

        TempErrString = "Reading Database Connections"
        FlagDummy = 0

        DBConnectRead(FlagDummy, TempErrString)

        If Len(TempErrString) > 0 Then
            DispErrMsg(TempErrString)
        End If

        ' Indexes are rebuilt only for the scenario's own connections, not when setting to the
        ' parent.
        If Not SettingToParent Then
            RebuildIndexes()
        End If

    End Sub

    Public Sub UpdateCurrentScenarioDBConnections(Optional ByRef ForceFullBuild As Boolean = False)

    End Sub

End Class
