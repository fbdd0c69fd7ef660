' Reads, inherits and serializes a scenario's transient control settings, and handles its cost
' settings, database connection lines and archived cost and optimization rows.
' BuildTransientControlData fills a settings structure from keyed input lines.
' SetTransientControlSameAsParent copies groups of fields from the parent's copy.
' UpdateCurrentScenarioTransientControl turns the scenario's settings into parallel name and text
' arrays holding only what differs from the parent, or everything for the first scenario. The
' archive routines read and write rows set by set, so the set count must be known before reading.
' Option Compare Text makes the = and <> string comparisons here case-insensitive, so units "Sec"
' and "sec" count as equal when deciding what differs from the parent.
Option Compare Text

Partial Friend Class CScenario

	'Scenario Transient Control Settings (same as parent settings if no settings exist in scenario)
	
	'Scenario Transient Control Settings (if exists, else same as parent)
	
	'Scenario Cost Settings
	
	'Scenario Community DB Connects Data
	
	'Scenario Archive Data

	Private Sub BuildTransientControlData(ByRef ScenarioIndex As Integer, ByRef LocalTransientControlUDT As COMPDATA.TransientControlStyle, ByRef ErrLocation As String)
		' Fills LocalTransientControlUDT from keyed input lines for one scenario. Each key found
		' overwrites its field, and any key not found leaves the value the caller passed in, so
		' the caller decides the defaults. When EXE_Mode is set, errors jump to ErrHandler, which
		' extends ErrLocation instead of raising; otherwise errors propagate normally.
		If EXE_Mode Then On Error GoTo ErrHandler
		
		Dim Z As Integer
		Dim CurrentData As String
		Dim DataFound As Integer
		
		' ErrLocation is cleared first so that the text ErrHandler appends follows only what this
		' call and the calls below put there.
		ErrLocation = ""
		
		'Find commands in this scenario
		If ScenarioIndex = 0 Then
			' Index 0 uses this instance itself, and any other index is resolved through
			' ScenarioMgr, so the same routine can load settings on behalf of another scenario.
			Me.SendDataToReadMod(5)
		Else
			ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(5)
		End If
		
		GetInputLine("StartTime", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		' A positive DataFound means the key was present and CurrentData holds its text, which is
		' converted to Single; only then is the field overwritten.
		If DataFound > 0 Then LocalTransientControlUDT.StartTime = CSingle(CurrentData, True, False)
		GetInputLine("StopTime", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.StopTime = CSingle(CurrentData, True, False)
		GetInputLine("TimeStep", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.TimeStep = CSingle(CurrentData, True, False)
		GetInputLine("TimeUnits", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.TimeUnits = CurrentData
		GetInputLine("TimeStepUnits", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.TimeStepUnits = CurrentData
		' The seconds fields are derived only after both unit keys are read, since they depend on
		' them; a key that was absent still contributes its incoming value. Example: StartTime 2
		' with a TimeUnits for which Convert_To_seconds returns 60 gives StartTimeSeconds 120.
		' StartTime and StopTime both use TimeUnits, and only TimeStep uses TimeStepUnits.
		LocalTransientControlUDT.StartTimeSeconds = LocalTransientControlUDT.StartTime * Convert_To_seconds(LocalTransientControlUDT.TimeUnits)
		LocalTransientControlUDT.StopTimeSeconds = LocalTransientControlUDT.StopTime * Convert_To_seconds(LocalTransientControlUDT.TimeUnits)
		LocalTransientControlUDT.TimeStepSeconds = LocalTransientControlUDT.TimeStep * Convert_To_seconds(LocalTransientControlUDT.TimeStepUnits)
		GetInputLine("Frequency", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.Frequency = CInteger(CurrentData, False)
		' The input key is "TotalSteps" but the field is TotalTimeSteps;
		' UpdateCurrentScenarioTransientControl writes the same "TotalSteps" key, so the two must
		' change together.
		GetInputLine("TotalSteps", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.TotalTimeSteps = CInteger(CurrentData, False)
		GetInputLine("DifferenceMethod", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.DifferenceMethod = CInteger(CurrentData, False)
		GetInputLine("RelativeTolerance", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.RelativeTolerance = CSingle(CurrentData, True, False)
		GetInputLine("AbsoluteTolerance", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.AbsoluteTolerance = CSingle(CurrentData, True, False)
		GetInputLine("AbsoluteToleranceUnits", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.AbsoluteToleranceUnits = CurrentData
		GetInputLine("MaxIterations", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.MaxIterations = CInteger(CurrentData, False)
		GetInputLine("Relaxation", DataFound, CurrentData, ErrLocation)
		If DataFound = 0 And Z Then GoTo SkipData
		If DataFound > 0 Then LocalTransientControlUDT.Relaxation = CSingle(CurrentData, True, False)
		
		If Not Z Then ErrLocation = ""
SkipData: 
		Exit Sub
		
ErrHandler: 
		' Appends this method's name after whatever location text was already set, giving callers
		' a " -> " chain of where the failure passed.
		ErrLocation = ErrLocation & " -> " & "CScenario:BuildTransientControlData"
	End Sub
	
	Private Sub BuildPFAParameterData(ByRef ScenarioIndex As Integer, ByRef LocalPFAParametersUDT As COMPDATA.PFAParamsStruct, ByRef ErrLocation As String)
	End Sub
	
	''' <summary>
	''' Copies groups of fields from mvarParentTransientControlData into TransientControl. CopyLevel
	''' 0 copies every group; 1 is start time, 2 stop time, 3 time step, 4 frequency, and 5 the
	''' solver settings (difference method, tolerances, iterations, relaxation). Any other value
	''' copies nothing. Each time group also copies its unit and recomputes its seconds value, so
	''' CopyLevel 2 sets StopTime, TimeUnits and StopTimeSeconds.
	''' </summary>
	Public Sub SetTransientControlSameAsParent(ByRef CopyLevel As Integer)
		If EXE_Mode Then On Error GoTo ErrHandler
		
		If CopyLevel = 1 Or CopyLevel = 0 Then
			TransientControl.StartTime = mvarParentTransientControlData.StartTime
			TransientControl.TimeUnits = mvarParentTransientControlData.TimeUnits
			' The seconds value is recomputed from the just-copied unit rather than copied, so it
			' matches TimeUnits as it now stands.
			TransientControl.StartTimeSeconds = TransientControl.StartTime * Convert_To_seconds(TransientControl.TimeUnits)
		End If
		If CopyLevel = 2 Or CopyLevel = 0 Then
			TransientControl.StopTime = mvarParentTransientControlData.StopTime
			TransientControl.TimeUnits = mvarParentTransientControlData.TimeUnits
			TransientControl.StopTimeSeconds = TransientControl.StopTime * Convert_To_seconds(TransientControl.TimeUnits)
		End If
		If CopyLevel = 3 Or CopyLevel = 0 Then
			TransientControl.TimeStep = mvarParentTransientControlData.TimeStep
			TransientControl.TimeStepUnits = mvarParentTransientControlData.TimeStepUnits
			TransientControl.TimeStepSeconds = TransientControl.TimeStep * Convert_To_seconds(TransientControl.TimeStepUnits)
		End If
		If CopyLevel = 4 Or CopyLevel = 0 Then
			TransientControl.Frequency = mvarParentTransientControlData.Frequency
		End If
		If CopyLevel = 5 Or CopyLevel = 0 Then
			TransientControl.DifferenceMethod = mvarParentTransientControlData.DifferenceMethod
			TransientControl.RelativeTolerance = mvarParentTransientControlData.RelativeTolerance
			TransientControl.AbsoluteTolerance = mvarParentTransientControlData.AbsoluteTolerance
			TransientControl.AbsoluteToleranceUnits = mvarParentTransientControlData.AbsoluteToleranceUnits
			TransientControl.MaxIterations = mvarParentTransientControlData.MaxIterations
			TransientControl.Relaxation = mvarParentTransientControlData.Relaxation
		End If
		
		Exit Sub
' Under EXE_Mode an error ends the call silently, leaving any groups already copied in place.
ErrHandler: 
	End Sub
	
	Public Sub SetPFAParametersSameAsParent(ByRef CopyLevel As Integer)
	End Sub
	
	''' <summary>
	''' Rebuilds mvarTransientControlDataName and mvarTransientControlDataLine as 1-based parallel
	''' arrays of key and text for each setting, and sets mvarNumTransientControlLines to how many
	''' entries are valid. A setting is included when it differs from the parent's value. Every
	''' setting is included when this scenario is index 1 in ScenarioMgr or ForceFullBuild is True.
	''' </summary>
	Public Sub UpdateCurrentScenarioTransientControl(Optional ByRef ForceFullBuild As Boolean = False)
		If EXE_Mode Then On Error GoTo ErrHandler
		
		Dim NumLines As Integer
		Dim FullBuildFlag As Boolean
		
		NumLines = 0
		FullBuildFlag = False
		
		' Index 1 gets a full build, so its output lists every key rather than only differences.
		If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
			FullBuildFlag = True
		ElseIf ForceFullBuild = True Then 
			FullBuildFlag = True
		End If
		
		' Each block grows both arrays by one with ReDim Preserve, keeping earlier entries and
		' leaving slot 0 unused. Example: if only StopTime and Relaxation differ, the result is
		' Name(1)="StopTime", Name(2)="Relaxation" and a count of 2. The arrays are resized only
		' when a line is added, so a run with no differences leaves the old contents in place and
		' only the count drops to 0; readers must go by the count.
		If ScenarioTransientControlData.StartTime <> mvarParentTransientControlData.StartTime Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "StartTime"
			' Numbers pass through ToSTR and then CDecimalWrite before storing, while unit text is
			' stored as it stands.
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.StartTime))
		End If
		If ScenarioTransientControlData.StopTime <> mvarParentTransientControlData.StopTime Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "StopTime"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.StopTime))
		End If
		If ScenarioTransientControlData.TimeStep <> mvarParentTransientControlData.TimeStep Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "TimeStep"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.TimeStep))
		End If
		' Under Option Compare Text this comparison ignores case, so a unit that differs from the
		' parent's only in case is not written.
		If ScenarioTransientControlData.TimeUnits <> mvarParentTransientControlData.TimeUnits Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "TimeUnits"
			mvarTransientControlDataLine(NumLines) = ScenarioTransientControlData.TimeUnits
		End If
		If ScenarioTransientControlData.TimeStepUnits <> mvarParentTransientControlData.TimeStepUnits Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "TimeStepUnits"
			mvarTransientControlDataLine(NumLines) = ScenarioTransientControlData.TimeStepUnits
		End If
		If ScenarioTransientControlData.Frequency <> mvarParentTransientControlData.Frequency Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "Frequency"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.Frequency))
		End If
		If ScenarioTransientControlData.TotalTimeSteps <> mvarParentTransientControlData.TotalTimeSteps Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "TotalSteps"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.TotalTimeSteps))
		End If
		If ScenarioTransientControlData.DifferenceMethod <> mvarParentTransientControlData.DifferenceMethod Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "DifferenceMethod"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.DifferenceMethod))
		End If
		If ScenarioTransientControlData.RelativeTolerance <> mvarParentTransientControlData.RelativeTolerance Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "RelativeTolerance"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.RelativeTolerance))
		End If
		If ScenarioTransientControlData.AbsoluteTolerance <> mvarParentTransientControlData.AbsoluteTolerance Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "AbsoluteTolerance"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.AbsoluteTolerance))
		End If
		If ScenarioTransientControlData.AbsoluteToleranceUnits <> mvarParentTransientControlData.AbsoluteToleranceUnits Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "AbsoluteToleranceUnits"
			mvarTransientControlDataLine(NumLines) = ScenarioTransientControlData.AbsoluteToleranceUnits
		End If
		If ScenarioTransientControlData.MaxIterations <> mvarParentTransientControlData.MaxIterations Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "MaxIterations"
			' Unlike the other numeric fields, MaxIterations is stored with ToSTR alone, without
			' CDecimalWrite.
			mvarTransientControlDataLine(NumLines) = ToSTR(ScenarioTransientControlData.MaxIterations)
		End If
		If ScenarioTransientControlData.Relaxation <> mvarParentTransientControlData.Relaxation Or FullBuildFlag = True Then
			NumLines = NumLines + 1
			ReDim Preserve mvarTransientControlDataName(NumLines)
			ReDim Preserve mvarTransientControlDataLine(NumLines)
			mvarTransientControlDataName(NumLines) = "Relaxation"
			mvarTransientControlDataLine(NumLines) = CDecimalWrite(ToSTR(ScenarioTransientControlData.Relaxation))
		End If
		
		' The count is stored only after all blocks have run; an error that jumps to ErrHandler
		' skips this line.
		mvarNumTransientControlLines = NumLines
		
		Exit Sub
ErrHandler: 
	End Sub
	
	Public Sub UpdateCurrentScenarioPFAParameters(Optional ByRef ForceFullBuild As Boolean = False)
	End Sub
	
	Public Sub WriteScenarioTransientControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
	End Sub
	
	Public Sub WriteScenarioPFAParameters(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
	End Sub
	
	Public Sub ReadScenarioTransientControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef ErrLocation As String)
	End Sub
	
	Public Sub ReadScenarioPFAParameters(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef ErrLocation As String)
	End Sub
	
	''' <summary>
	''' Replaces OldName with NewName in each stored database connection line that contains OldName,
	''' matching without regard to case. With no lines the loop does nothing. Under EXE_Mode any
	''' error moves on to the next statement.
	''' </summary>
	Public Sub ChangeDBConnectsLines(ByRef OldName As String, ByRef NewName As String)
		If EXE_Mode Then On Error Resume Next
		
		Dim I As Integer
		
		For I = 1 To mvarNumDBConnectionLines
			If InStr(mvarDBConnectionLine(I), OldName, CompareMethod.Text) > 0 Then
				mvarDBConnectionLine(I) = ReplaceStringWithString(mvarDBConnectionLine(I), OldName, NewName, False)
			End If
		Next I
	End Sub
	
	''' <summary>
	''' Reads the junction count, then mvarNumArchiveSets times that many lines into
	''' mvarCostJctArchiveData. Returns 0 on success and -1 if the count is missing or any read
	''' fails. mvarNumArchiveSets must already be set before this is called.
	''' </summary>
	Public Function ReadScenarioArchiveCostJctData(ByRef FileNum As Integer) As Integer
		
		If EXE_Mode Then On Error GoTo ReadError
		
		Dim I As Integer
		Dim J As Integer
		Dim LineData As String
		Dim DataFound As Integer
		
		NewReadNumberOfItems(FileNum, "NumberOfArchiveCostJcts", mvarNumArchiveCostJcts, DataFound, False)
		' Here a DataFound of 0 means success, the opposite sense to the flag GetInputLine returns
		' above.
		If DataFound <> 0 Then
			ReadScenarioArchiveCostJctData = -1
			Exit Function
		End If
		
		' ReDim without Preserve discards any previous archive rows; index 0 in both dimensions is
		' unused.
		ReDim mvarCostJctArchiveData(mvarNumArchiveCostJcts, mvarNumArchiveSets)
		' Sets form the outer loop, so the file holds every junction of set 1, then every junction
		' of set 2; for example, 3 junctions and 2 sets read 6 lines. Each line is trimmed before
		' it is stored.
		For J = 1 To mvarNumArchiveSets
			For I = 1 To mvarNumArchiveCostJcts
				LineData = NewLineInput(FileNum)
				mvarCostJctArchiveData(I, J) = Trim(LineData)
			Next I
		Next J
		
		ReadScenarioArchiveCostJctData = 0
		
Exit Function
ReadError: 
		ReadScenarioArchiveCostJctData = -1
	End Function
	
	''' <summary>
	''' Writes the pipe count line, then each archived pipe row set by set, in the same set-major
	''' layout the junction reader uses. The set count itself is not written here, so whoever reads
	''' the file must already know it. Under EXE_Mode an error ends the write silently.
	''' </summary>
	Public Sub WriteScenarioArchiveCostPipeData(ByRef FileNum As Integer)
		
		If EXE_Mode Then On Error GoTo WriteError
		
		
		PrintLine(FileNum, "NumberOfArchiveCostPipes= " & ToSTR(mvarNumArchiveCostPipes))
		
		Dim I As Integer
		Dim J As Integer
		
		For J = 1 To mvarNumArchiveSets
			For I = 1 To mvarNumArchiveCostPipes
				PrintLine(FileNum, mvarCostPipeArchiveData(I, J))
			Next I
		Next J
		
		Exit Sub
WriteError: 
	End Sub
	
	''' <summary>
	''' Looks in one archive set for the first optimization-output pipe row whose first
	''' comma-separated column parses to TagToGet. If found, it returns that row in ArciveLine with
	''' ReturnErrFlag 0; otherwise it returns "None" with 1. Only objtypePipeOptOutput is handled,
	''' and for any other ArchiveType both outputs are left as passed in. SetNumber must be a valid
	''' second index into mvarOptPipeArchiveData.
	''' </summary>
	Public Sub GetArchiveLineForTag(ByRef ArchiveType As COMPDATA.objtypesEnum, ByRef SetNumber As Integer, ByRef TagToGet As Integer, ByRef ArciveLine As String, ByRef ReturnErrFlag As Integer)
		
		Dim I As Integer
		Dim Seperator As Integer = sepTypeEnum.CommaSeperator
		Dim ColNum As Integer
		Dim TagInfo As Integer
		Dim FoundTagFlag As Integer
		Dim GoodTagFlag As Integer
		
		If ArchiveType = COMPDATA.objtypesEnum.objtypePipeOptOutput Then
			GoodTagFlag = 0
			
			For I = 1 To mvarNumArchiveOptPipes
				' ColNum and FoundTagFlag are reset on each pass so that every row is parsed from
				' column 1 with a clear flag. A FoundTagFlag of 0 after the call means TagInfo
				' holds a parsed value.
				ColNum = 1
				FoundTagFlag = 0
				GetIntegerData(mvarOptPipeArchiveData(I, SetNumber), ColNum, Seperator, TagInfo, FoundTagFlag)
				If FoundTagFlag = 0 Then
					If TagInfo = TagToGet Then
						' GoodTagFlag stores the matching row number, with 0 meaning none, because
						' rows start at 1. Example: TagToGet 7 and a row 3 beginning "7," give
						' GoodTagFlag 3.
						GoodTagFlag = I
						Exit For
					End If
				End If
			Next I
			
			If GoodTagFlag > 0 Then
				ReturnErrFlag = 0
				ArciveLine = mvarOptPipeArchiveData(GoodTagFlag, SetNumber)
			Else
				ReturnErrFlag = 1
				ArciveLine = "None"
			End If
		End If
	End Sub
	
	''' <summary>
	''' Loads the scenario's cost settings section into mvarCostSettingsDataName and
	''' mvarCostSettingsDataLine and sets mvarNumCostSettingsLines. ErrLocation names the section
	''' while reading and is cleared on success; on error this method's name is appended to it.
	''' </summary>
	Public Sub ReadScenarioCostSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef ErrLocation As String)
		
		If EXE_Mode Then On Error GoTo ReadError
		
		Dim HeadString As String
		
		ErrLocation = "Scenario Cost Settings"
		
		' Scenario 1 first tries the plain heading and falls back to the numbered heading only if
		' that yields no lines. Other scenarios use only the numbered form, such as "[COST
		' SETTINGS -- SCENARIO #3 -- " followed by this scenario's Name and "]" for scenario 3.
		If ScenarioNum = 1 Then
			HeadString = "[COST SETTINGS]"
			NewLoadHeadingData(FileNum, HeadString, mvarNumCostSettingsLines, False, False)
			If mvarNumCostSettingsLines = 0 Then
				HeadString = "[COST SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
				NewLoadHeadingData(FileNum, HeadString, mvarNumCostSettingsLines, False, False)
			End If
		Else
			HeadString = "[COST SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
			NewLoadHeadingData(FileNum, HeadString, mvarNumCostSettingsLines, False, False)
		End If
		
		' With no lines, the arrays keep their earlier contents and only the count is 0. Otherwise
		' both arrays are sized to the count and ReturnLinesStored fills them.
		If mvarNumCostSettingsLines > 0 Then
			ReDim mvarCostSettingsDataName(mvarNumCostSettingsLines)
			ReDim mvarCostSettingsDataLine(mvarNumCostSettingsLines)
			ReturnLinesStored(mvarCostSettingsDataName, mvarCostSettingsDataLine)
		End If
		
		ErrLocation = ""
		
		Exit Sub
ReadError: 
		ErrLocation = ErrLocation & " -> " & "Cscenario:ReadScenarioCostSettings"
	End Sub
	
End Class
