' Loads a scenario's solver settings and display preferences from keyed input, and clears or
' copies its stored result archives. BuildSettings and BuildVRControl first have either this
' scenario (index 0) or the indexed scenario in COMPDATA.ScenarioMgr call SendDataToReadMod, and
' only then read named entries, so that send must come first. Settings go partly into this
' object's own fields (index 0 only) and partly into the caller's structure passed ByRef, and
' ErrLocation carries errors back: empty means success, non-empty ends the build.
' CopyArchiveDataFrom calls ClearAllArchives first to drop old arrays and the old transient output
' file before it reallocates and fills from the source scenario. Option Compare Text makes every
' string comparison here case-insensitive.
Option Compare Text

Partial Class CScenario

#Region "Private Variables"



    'types of analyses allowed in the scenario

#End Region

#Region "Private Subroutines"

#Region "Build Control Data Points to This Subroutine"

    ''' <summary>
    ''' Reads solver settings into LocalSettingsUDT and, for index 0, into this scenario's own
    ''' fields. Each entry follows one pattern: GetInputLine fills NumValues and InputString for the
    ''' key in lindex, a non-empty ErrLocation aborts, and NumValues of 0 means the key is absent,
    ''' so the target keeps its prior value. On return ErrLocation is empty or holds a label or
    ''' message for the failure.
    ''' </summary>
    Private Sub BuildSettings(ByRef ScenarioIndex As Integer, ByRef LocalSettingsUDT As COMPDATA.SolutionInfo, ByRef ErrLocation As String)

        ' The error trap is armed only in EXE_Mode; otherwise a runtime error propagates to the
        ' caller instead of becoming an ErrLocation message.
        If EXE_Mode Then On Error GoTo ErrHandler

        ' CheckFlags is set once and never reassigned here, so every 'And CheckFlags = FLAG_OFF'
        ' guard below reduces to testing ErrLocation alone, and the OutputFile block always takes
        ' its file-read branch.
        Dim CheckFlags As Integer = FLAG_OFF

        Dim InputString As String
        Dim NumValues As Integer
        Dim lindex As String
        Dim ErrCode As Integer


        'initialize error message
        ErrLocation = ""

        'retrieve the info from the CSolutionInfo object
        If ScenarioIndex = 0 Then
            ' Index 0 means this scenario sends its own SOL_DATA; otherwise the indexed scenario
            ' sends its data, and every lookup below reads whatever was sent.
            Call SendDataToReadMod(SOL_DATA)
        Else
            Call COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(SOL_DATA)
        End If

        'general analysis parameters
        If ScenarioIndex = 0 Then

            ' Checklist flags, analysis type and the other general parameters are read only for
            ' index 0 and stored on this object, not in LocalSettingsUDT.
            lindex = "ChecklistFlags"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                ErrLocation = "ChecklistFlags"
                ErrCode = -1    'minimum number of values
                lindex = OPTIONAL_VALUE 'starting index
                Call GetIntArray(InputString, lindex, ErrCode, ScenarioChecklist, NumValues, ErrLocation, False)
                If NumValues > 0 Then Exit Sub
            End If

            lindex = "AnalysisType"
            Call GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then

                ScenarioAnalysisType = CInteger(InputString, PresentError:=False)

                ' The stored analysis type is normalized per application: for Pipeline or Tower a
                ' transient code becomes steady state, for any other application the multi-phase
                ' Anstead code becomes steady state. Example: Pipeline reading
                ' OPCODE_TRANSIENT_ANALYSIS stores OPCODE_STEADY_STATE.
                If GetAppNumber("") = AppNum.Pipeline Or GetAppNumber("") = AppNum.Tower Then
                    If ScenarioAnalysisType = OPCODE_TRANSIENT_ANALYSIS Then ScenarioAnalysisType = OPCODE_STEADY_STATE
                Else
                    If ScenarioAnalysisType = OPCODE_MULTI_PHASE_ANSTEAD_METHOD Then ScenarioAnalysisType = OPCODE_STEADY_STATE
                End If

            Else
                ' With no AnalysisType entry the default also depends on the application: Pipeline
                ' and Tower start on the multi-phase Anstead method, all others on steady state.
                If GetAppNumber("") = AppNum.Pipeline Or GetAppNumber("") = AppNum.Tower Then
                    ScenarioAnalysisType = OPCODE_MULTI_PHASE_ANSTEAD_METHOD
                Else
                    ScenarioAnalysisType = OPCODE_STEADY_STATE
                End If
            End If

            ' These access and cost settings get fixed values on every index-0 build, whatever the
            ' input holds.
            ScenarioGscAccess = GSC_ENABLED

            lindex = "SLRModel"
            Call GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                ScenarioSSLModel = CInteger(InputString, PresentError:=False)
            End If

            ScenarioCostCalcMode = COST_CALC_ALLOWED
            ScenarioSizingDesignType = COST_CALC_ALLOWED
            ScenarioPFAAccess = FLAG_OFF

        End If

        If ScenarioIndex = 0 Then

            ' Workspace position, zoom and background picture are restored only for index 0; the
            ' X, Y and zoom values are parsed as Single.
            lindex = "LastWorkspaceXValue"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                ScenarioLastWorkspaceXValue = CSingle(InputString, PresentError:=False)
            End If

            lindex = "LastWorkspaceYValue"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                ScenarioLastWorkspaceYValue = CSingle(InputString, PresentError:=False)
            End If

            lindex = "Zoom"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                ScenarioLastZoom = CSingle(InputString, PresentError:=False)
            End If

            lindex = "BackgroundPicturePath"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
            If NumValues > 0 Then
                If ScenarioIndex = 0 Then
                    ' Surrounding whitespace is trimmed from the path before it is stored.
                    ScenarioBackgroundPicturePath = Trim(InputString)
                Else
                    mvarParentBackgroundPicturePath = Trim(InputString)
                End If
            End If

        End If

        ' From here on every setting is read for any ScenarioIndex and written into the caller's
        ' LocalSettingsUDT.
        lindex = "PresTolType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.PressureType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "PresAbsTolType"
        Call GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.AbsPressureType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "PresAbsTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ' ErrLocation is set to a readable label before SplitValueAndUnits, and the build
            ' stops unless that call leaves ErrLocation empty, so a bad value-and-units string is
            ' reported under this label.
            ErrLocation = "Absolute Pressure Tolerance"
            SplitValueAndUnits(InputString, LocalSettingsUDT.AbsPressure, LocalSettingsUDT.PressureUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
            ' When units are present they override the PresAbsTolType read just above:
            ' pressure-family units give PRES_TOL_ABS, any other units give PRES_TOL_FLOW. This
            ' entry must stay after PresAbsTolType, or the explicit type would win instead.
            If UnitsExist(LocalSettingsUDT.PressureUnits) Then
                If IsUnitsInFamily(PRESSURE_UNITS, LocalSettingsUDT.PressureUnits) Then           'check that pressure drop units are of type pressure
                    LocalSettingsUDT.AbsPressureType = PRES_TOL_ABS 'if so, change the pressure tolerance (add to VB6)
                Else
                    LocalSettingsUDT.AbsPressureType = PRES_TOL_FLOW
                End If

            End If
        End If

        lindex = "PresRelTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.RelPressure = CSingle(InputString, PresentError:=False)
        End If

        lindex = "Exhaustive"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.UseExhaustivePressureTolerance = CBoolean(InputString)
        End If

        lindex = "TempTolType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.TemperatureEnthalpyType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "TempAbsTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Absolute Temperature Tolerance"
            SplitValueAndUnits(InputString, LocalSettingsUDT.AbsTemperatureEnthalpy, LocalSettingsUDT.TemperatureEnthalpyUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
        End If

        lindex = "TempRelTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.RelTemperatureEnthalpy = CSingle(InputString, PresentError:=False)
        End If

        lindex = "ConsTolType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.ConcentrationType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "ConsAbsTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Absolute Concentration Tolerance"
            SplitValueAndUnits(InputString, LocalSettingsUDT.AbsConcentration, LocalSettingsUDT.ConcentrationUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
        End If

        lindex = "ConsRelTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.RelConcentration = CSingle(InputString, PresentError:=False)
        End If

        lindex = "FlowTolType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.FlowType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "FlowAbsTolType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.AbsFlowType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "FlowAbsTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Absolute Flow Tolerance"
            SplitValueAndUnits(InputString, LocalSettingsUDT.AbsFlow, LocalSettingsUDT.FlowUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
            ' Flow follows the same override rule as pressure: volume-flow units give PRES_TOL_ABS
            ' and any other unit family gives PRES_TOL_FLOW, replacing the FlowAbsTolType read
            ' above.
            If UnitsExist(LocalSettingsUDT.FlowUnits) Then
                If IsUnitsInFamily(VOLUME_FLOW_UNITS, LocalSettingsUDT.FlowUnits) Then           'check that flow units are of type volume flow
                    LocalSettingsUDT.AbsFlowType = PRES_TOL_ABS 'if so, change the pressure tolerance (add to VB6)
                Else
                    LocalSettingsUDT.AbsFlowType = PRES_TOL_FLOW
                End If

            End If
        End If

        lindex = "FlowRelTol"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.RelFlow = CSingle(InputString, PresentError:=False)
        End If

        lindex = "RelaxationType"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.RelaxationType = CInteger(InputString, PresentError:=False)
        End If

        lindex = "FlowRelaxation"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.FlowRelaxation = CSingle(InputString, PresentError:=False)
        End If

        lindex = "PresRelaxation"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.PressureRelaxation = CSingle(InputString, PresentError:=False)
        End If

        lindex = "ResistRelaxation"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.ResistanceRelaxation = CSingle(InputString, PresentError:=False)
        End If

        lindex = "TempLimitUpper"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Upper Temperature Limit"
            SplitValueAndUnits(InputString, LocalSettingsUDT.MaxTemperatureLimit, LocalSettingsUDT.MaxMinTemperatureLimitUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
        End If

        lindex = "TempLimitLower"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Lower Temperature Limit"
            ' Upper and lower temperature limits share MaxMinTemperatureLimitUnits, so when both
            ' are given the lower limit's units, read second, are the ones kept.
            SplitValueAndUnits(InputString, LocalSettingsUDT.MinTemperatureLimit, LocalSettingsUDT.MaxMinTemperatureLimitUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
        End If

        lindex = "PresLimitUpper"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Upper Pressure Limit"
            SplitValueAndUnits(InputString, LocalSettingsUDT.MaxPressureLimit, LocalSettingsUDT.MaxMinPressureLimitUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub

        End If

        lindex = "PresLimitLower"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            ErrLocation = "Lower Pressure Limit"
            ' As with temperature, both pressure limits write MaxMinPressureLimitUnits, and the
            ' lower limit's units, read last, overwrite the upper limit's.
            SplitValueAndUnits(InputString, LocalSettingsUDT.MinPressureLimit, LocalSettingsUDT.MaxMinPressureLimitUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then Exit Sub
        End If

        lindex = "FlowBalance"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.FlowBalance = CBoolean(InputString)
        End If

        lindex = "EnergyBalance"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.EnergyBalance = CBoolean(InputString)
        End If

        lindex = "ConcentrationBalance"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.ConcentrationBalance = CBoolean(InputString)
        End If

        lindex = "Maximum Iterations"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.MaxIterations = CInteger(InputString, PresentError:=False)
        End If

        lindex = "Keep Iteration History"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.KeepHistory = CInteger(InputString, PresentError:=False)
        End If

        lindex = "Matrix Method"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.MatrixMethod = CInteger(InputString, PresentError:=False)
        End If

        lindex = "GS Relax"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.GSRelax = CSingle(InputString, PresentError:=False)
        End If


        ' The AutoDetect and AutoRelax entries feed MaxIterBetweenFlowChangeLowering and
        ' UseAutoRelaxWhenFixed respectively, both as integers.
        lindex = "AutoDetect"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.MaxIterBetweenFlowChangeLowering = CInteger(InputString, PresentError:=False)
        End If

        lindex = "AutoRelax"
        GetInputLine(lindex, NumValues, InputString, ErrLocation)
        If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub
        If NumValues > 0 Then
            LocalSettingsUDT.UseAutoRelaxWhenFixed = CInteger(InputString, PresentError:=False)
        End If

        If ScenarioIndex = 0 Then

            ' The output filename is resolved only for index 0.
            lindex = "OutputFile"
            GetInputLine(lindex, NumValues, InputString, ErrLocation)
            If ErrLocation <> "" And CheckFlags = FLAG_OFF Then Exit Sub

            If CheckFlags = FLAG_OFF Then       'from a file read

                ' An already established output name takes priority over the OutputFile entry; it
                ' is kept only when OutputFileNameDifferentFromInput returns False and is blanked
                ' otherwise.
                If Not EmptyString(mvarScenarioOutputFileName) Then     'if an output filename has been established
                    'if the input file name and the output filename are not the same
                    '  then set the output filename to blank - we don't want to write anything
                    '  over the input file!

                    'check if the output file name is different from the input
                    If OutputFileNameDifferentFromInput(mvarScenarioOutputFileName) Then
                        'then we don't want this name!
                        mvarScenarioOutputFileName = ""
                    End If

                ElseIf Not EmptyString(InputString) And NumValues > 0 Then

                    ' Only when no name is established and the entry has a non-empty value is that
                    ' value adopted, and it then goes through the same test.
                    mvarScenarioOutputFileName = InputString

                    'then check that the input file name is the same as the
                    'new output file name - if so, then set the name to blank

                    'check if the output file name is different from the input
                    If OutputFileNameDifferentFromInput(mvarScenarioOutputFileName) Then
                        'then we don't want this name!
                        mvarScenarioOutputFileName = ""
                    End If

                Else
                    ' No established name and no usable entry leaves the output filename blank.
                    mvarScenarioOutputFileName = ""
                End If


            End If

        End If

        'ready to exit sub

        If ErrLocation <> FILE_FORMAT_ERROR Then ErrLocation = ""

        ' ErrLocation has been cleared just above unless it equals FILE_FORMAT_ERROR, so that
        ' value alone is passed back to the caller on this normal exit.
        Exit Sub

        'error handling
ErrHandler:
        ' In EXE_Mode any runtime error ends the build here, with ErrLocation replaced by
        ' errorDescription's text for Err.Number; settings read before the error remain in
        ' LocalSettingsUDT and on this object.
        ErrLocation = errorDescription(Err.Number)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Requests VR_DATA from this scenario or the indexed one, then hands BuildVRControlData a
    ''' comma-separated show string together with LocalVRDataUDT. The string is always built from
    ''' this object's mvarParentVRData, whatever ScenarioIndex is.
    ''' </summary>
    Private Sub BuildVRControl(ByRef ScenarioIndex As Integer, ByRef LocalVRDataUDT As GRAPHICS.VisualPrefInfo, ByRef ErrLocation As String)
        If EXE_Mode Then On Error GoTo ErrHandler

        Dim InputString As String

        'retrieve the info from the CSceanrio object
        If ScenarioIndex = 0 Then
            Call SendDataToReadMod(VR_DATA)
        Else
            Call COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(VR_DATA)
        End If

        'parent info
        InputString = BuildFullVRShowString(mvarParentVRData)
        ' Whatever BuildVRControlData leaves in ErrLocation is passed straight back to the caller.
        Call BuildVRControlData(ScenarioIndex, LocalVRDataUDT, InputString, ErrLocation)

        Exit Sub

        'error handling
ErrHandler:
        ErrLocation = errorDescription(Err.Number)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Flattens the display-preference flags into a 16-field comma-separated string: four leading 0
    ''' fields, then twelve flags in fixed order, each converted by ToSTR. Example: ShowTitle is
    ''' field 5 (index 4) and VRShowLinkedPipes is field 16 (index 15). Positions are the contract,
    ''' so inserting or reordering a flag shifts every later index for whatever parses the string.
    ''' </summary>
    Private Function BuildFullVRShowString(ByRef LocalUDT As GRAPHICS.VisualPrefInfo) As String
        If EXE_Mode Then On Error GoTo ErrHandler

        Dim Outstring As String

        'NOTE: The Outstring should look exactly like I am going to put there!
        'the position 0 is to be reserved for expansion!

        'now for the rest of the string
        Outstring = "0,0,0,0"
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowTitle)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowFilename)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowComment)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowUnits)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowOnFirstPipe)
        Outstring = Outstring & "," & ToSTR(LocalUDT.UseClosedSymbols)
        Outstring = Outstring & "," & ToSTR(LocalUDT.UseClosedStyle)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowBackgroundPicture)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowGrid)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowScenarioName)
        Outstring = Outstring & "," & ToSTR(LocalUDT.ShowTime)
        Outstring = Outstring & "," & ToSTR(LocalUDT.VRShowLinkedPipes)

        BuildFullVRShowString = Outstring

        'ready to exit function

        Exit Function

        'error handling
ErrHandler:
        ' On error the result is the single token "?" rather than a partial string.
        BuildFullVRShowString = "?"
        Exit Function

    End Function


#End Region

    ''' <summary>
    ''' Has no statements, so it always returns the Integer default of 0.
    ''' </summary>
    Private Function CheckCustomJctDBData() As Integer

        'not needed here


    End Function

#End Region

#Region "Public Subroutines"

    ''' <summary>
    ''' Drops all archived result sets: the set count goes to zero, each archive array reference is
    ''' released, the transient output file object is closed without deleting, and then the file on
    ''' disk, if present, is removed. Only the set count is reset; the per-item counts stay until a
    ''' reallocation such as CopyArchiveDataFrom assigns them.
    ''' </summary>
    Public Sub ClearAllArchives()

        ' In EXE_Mode a failing statement is skipped and the next one runs, so one failed release
        ' or file operation does not stop the rest of the cleanup.
        If EXE_Mode Then On Error Resume Next


        'reassign variables to default values
        mvarNumArchiveSets = 0

        'if all sets deleted then deallocate all arrays for the scenario
        mvarJctArchiveData = Nothing
        mvarPipeArchiveData = Nothing
        mvarGeneralDataArchive = Nothing
        mvarSpecialValveChange = Nothing
        mvarGenOptDataArchive = Nothing
        mvarTransientMessageArchiveNumber = Nothing
        mvarTransientMessageArchive = Nothing
        mvarTransientMessageArchiveJctTag = Nothing
        mvarArtificialTransientArchive = Nothing
        mvarTransientJctExtrapolation = Nothing
        mvarOptPipeArchiveData = Nothing
        mvarOptJctArchiveData = Nothing
        mvarCostJctArchiveData = Nothing
        mvarCostPipeArchiveData = Nothing
        mvarGSCVariableArchiveData = Nothing
        mvarGSCGoalArchiveData = Nothing

        'delete and close the transient output file
        If Not (TransOutFile Is Nothing) Then TransOutFile.CloseFile(Delete:=False)

        ' The file is deleted after the close above, and TransientOutputFileName is cleared only
        ' when a file was actually found.
        If FileExists(mvarTransientOutputFileNameFullPath) Then
            Kill(mvarTransientOutputFileNameFullPath)
            TransientOutputFileName = ""
        End If

    End Sub

    ''' <summary>
    ''' Replaces this scenario's archives with those of the scenario at ScenarioIndex in
    ''' COMPDATA.ScenarioMgr. After clearing, it copies the counts, reallocates each array from
    ''' them, copies element by element, and finally gives this scenario its own transient output
    ''' file, copying the source file's contents when it exists.
    ''' </summary>
    Public Sub CopyArchiveDataFrom(ByRef ScenarioIndex As Integer)

        'purpose: copy scenario data from any scenario to the current scenario
        '         used to copy scenarios

        Dim jctNum As Integer
        Dim pipeNum As Integer
        Dim setNum As Integer

        ' In EXE_Mode a failed statement is skipped, so a failed element read leaves the matching
        ' target slot at its default and copying continues.
        If EXE_Mode Then On Error Resume Next


        'clear our archives
        Call ClearAllArchives()

        With COMPDATA.ScenarioMgr.Scenario(ScenarioIndex)

            mvarNumArchiveSets = .NumArchiveSets

            mvarNumArchiveJcts = .NumArchiveJcts
            mvarNumArchivePipes = .NumArchivePipes
            mvarNumArchiveGSCVariables = .NumArchiveGSCVariables
            mvarNumArchiveGSCGoals = .NumArchiveGSCGoals

            'reallocate our arrays
            ReDim mvarJctArchiveData(0 To mvarNumArchiveJcts, 0 To mvarNumArchiveSets)
            ' Arrays are allocated from index 0 but filled from index 1, so slot 0 of each
            ' dimension stays at its default. Example: 3 junctions and 2 sets give a 4 by 3
            ' junction array whose filled cells are (1..3, 1..2).
            ReDim mvarPipeArchiveData(0 To mvarNumArchivePipes, 0 To mvarNumArchiveSets)
            ReDim mvarGeneralDataArchive(0 To mvarNumArchiveSets)
            ReDim mvarSpecialValveChange(0 To mvarNumArchiveSets)
            ReDim mvarGenOptDataArchive(0 To mvarNumArchiveSets)


            ' The transient message arrays and junction extrapolation are reallocated to these
            ' sizes but not filled from the source in the loop below, so they start at default
            ' values.
            ReDim mvarTransientMessageArchiveNumber(0 To mvarNumArchiveSets)
            ReDim mvarTransientMessageArchive(0 To mvarNumArchiveSets, 0 To 1)
            ReDim mvarTransientMessageArchiveJctTag(0 To mvarNumArchiveSets, 0 To 1)
            ReDim mvarTransientJctExtrapolation(0 To mvarNumArchiveSets)

            ' Sizing counts and arrays are taken from the source only when
            ' IsAutomatedSizingUsedAny is true; that call is unqualified inside the With, so it
            ' tests this scenario, not the source. When false the arrays stay Nothing and the same
            ' test below skips the copy.
            If IsAutomatedSizingUsedAny() Then

                mvarNumArchiveOptJcts = .NumArchiveOptJcts

                ReDim mvarOptJctArchiveData(0 To mvarNumArchiveOptJcts, 0 To mvarNumArchiveSets)

                mvarNumArchiveOptPipes = .NumArchiveOptPipes
                ReDim mvarOptPipeArchiveData(0 To mvarNumArchiveOptPipes, 0 To mvarNumArchiveSets)

            End If

            mvarNumArchiveCostJcts = .NumArchiveCostJcts

            ' Cost arrays are always allocated and copied, even when their counts are zero, in
            ' which case each set holds only slot 0.
            ReDim mvarCostJctArchiveData(0 To mvarNumArchiveCostJcts, 0 To mvarNumArchiveSets)

            mvarNumArchiveCostPipes = .NumArchiveCostPipes
            ReDim mvarCostPipeArchiveData(0 To mvarNumArchiveCostPipes, 0 To mvarNumArchiveSets)


            If mvarNumArchiveGSCVariables > 0 Then
                ReDim mvarGSCVariableArchiveData(0 To mvarNumArchiveGSCVariables, 0 To mvarNumArchiveSets)
            Else
                ReDim mvarGSCVariableArchiveData(0 To 1, 0 To mvarNumArchiveSets)   'have to ReDim the arrays else have unassigned array error when deleting Sets 

            End If

            If mvarNumArchiveGSCGoals > 0 Then
                ReDim mvarGSCGoalArchiveData(0 To mvarNumArchiveGSCGoals, 0 To mvarNumArchiveSets)
            Else
                ReDim mvarGSCGoalArchiveData(0 To 1, 0 To mvarNumArchiveSets)   'have to ReDim the arrays else have unassigned array error when deleting Sets 

            End If

            'process all sets in the current scenario
            For setNum = 1 To mvarNumArchiveSets

                'process all junctions
                For jctNum = 1 To mvarNumArchiveJcts
                    ' JctArchiveData(jctNum, setNum) is the source scenario's junction archive entry.
                    mvarJctArchiveData(jctNum, setNum) = .JctArchiveData(jctNum, setNum)

                Next

                'process all  pipes
                For pipeNum = 1 To mvarNumArchivePipes
                    mvarPipeArchiveData(pipeNum, setNum) = .PipeArchiveData(pipeNum, setNum)
                Next

                'process all  gsc variables
                For pipeNum = 1 To mvarNumArchiveGSCVariables
                    ' pipeNum is reused as the index for GSC variables and goals; these loops do
                    ' nothing when a count is zero, leaving the 0 to 1 placeholder rows at
                    ' defaults.
                    mvarGSCVariableArchiveData(pipeNum, setNum) = .GSCVariableArchiveData(pipeNum, setNum)
                Next

                'process all  gsc goals
                For pipeNum = 1 To mvarNumArchiveGSCGoals
                    mvarGSCGoalArchiveData(pipeNum, setNum) = .GSCGoalArchiveData(pipeNum, setNum)
                Next

                ' Per-set general data and valve changes are copied once per set; with zero sets
                ' the outer loop never runs and every array holds only its 0 slots.
                mvarGeneralDataArchive(setNum) = .GeneralDataArchive(setNum)

                mvarSpecialValveChange(setNum) = .SpecialValveChange(setNum)

                If IsAutomatedSizingUsedAny() Then
                    mvarGenOptDataArchive(setNum) = .GenOptDataArchive(setNum)
                End If

                If IsAutomatedSizingUsedAny() Then
                    For jctNum = 1 To mvarNumArchiveOptJcts
                        mvarOptJctArchiveData(jctNum, setNum) = .OptJctArchiveData(jctNum, setNum)
                    Next

                    For pipeNum = 1 To mvarNumArchiveOptPipes
                        mvarOptPipeArchiveData(pipeNum, setNum) = .OptPipeArchiveData(pipeNum, setNum)
                    Next
                End If

                'process all  cost junctions
                For jctNum = 1 To mvarNumArchiveCostJcts
                    mvarCostJctArchiveData(jctNum, setNum) = .CostJctArchiveData(jctNum, setNum)
                Next

                'process all  cost pipes
                For pipeNum = 1 To mvarNumArchiveCostPipes
                    mvarCostPipeArchiveData(pipeNum, setNum) = .CostPipeArchiveData(pipeNum, setNum)
                Next

            Next

        End With

        ' The name is cleared and then replaced by one from GetAvailableTransientOutputFilename,
        ' so this scenario does not share the source's transient output file; the copy below
        ' writes to TransientOutputFileNameFullPath.
        TransientOutputFileName = ""
        TransientOutputFileName = GetAvailableTransientOutputFilename()

        ' The source's transient output is duplicated only when its file exists; otherwise this
        ' scenario keeps just the fresh name.
        If FileExists(COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileNameFullPath) Then
            FileCopy(COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileNameFullPath, TransientOutputFileNameFullPath)
        End If


    End Sub


#End Region

End Class
