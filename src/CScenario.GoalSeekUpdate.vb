' Records, as name/value line pairs, the goal-seek control settings and junction data of a
' scenario, and writes its sizing-control and archived cost-junction sections to an open file. It
' can also renumber junction tags in the scenario's junction deltas, and replace junctions whose
' type the application does not accept. The goal-seek lines are kept in mvarGSCCtrlDataName and
' mvarGSCCtrlDataLine, indexed from 1, with mvarNumGSCCtrlLines holding the count. Junction
' entries go into parallel tag and data arrays, counted by NumScenarioJcts. Most methods suppress
' errors in EXE_Mode and continue with the next statement.
Option Compare Text
Option Explicit On

Imports Northwoods.Go
Imports RENVEVIADiagramControl

Partial Friend Class CScenario


	''' <summary>
	''' Rebuilds the goal-seek line list from index 1 on each call. Each ReDim Preserve grows the
	''' arrays by one, so every entry is overwritten in turn.
	''' </summary>
	Public Sub UpdateCurrentScenarioGSCCtrl(Optional ByRef ForceFullBuild As Boolean = False)

		If EXE_Mode Then On Error Resume Next

		Dim Index As Integer
		Dim DataNum As Integer = 0
		Dim NewValText As String
		Dim AppendToFinal As Boolean = False

		' The scenario at index 1, a forced build or a disconnected scenario writes every setting,
		' not just those that differ from the parent.
		If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
			AppendToFinal = True
		ElseIf ForceFullBuild Then
			AppendToFinal = True
		ElseIf DisconnectedFlag Then
			AppendToFinal = True
		End If

		' Setting AppendToFinal here makes a changed optimization level also emit the count line,
		' and with it the gradient values. For example, a different level with an equal count
		' still produces all three lines.
		If (ScenarioGSCCtrl.OptimizeLevel <> mvarParentGSCCtrl.OptimizeLevel) Or AppendToFinal Then
			DataNum = DataNum + 1
			ReDim Preserve mvarGSCCtrlDataName(DataNum)
			ReDim Preserve mvarGSCCtrlDataLine(DataNum)
			mvarGSCCtrlDataName(DataNum) = "OptimizationLevel"
			mvarGSCCtrlDataLine(DataNum) = ToSTR(ScenarioGSCCtrl.OptimizeLevel)
			AppendToFinal = True
		End If

		Dim ForcedUpdate As Boolean
		' When the count line is written, ForcedUpdate makes the full gradient value list follow
		' it.
		If (ScenarioGSCCtrl.NumDOTCtrlData <> mvarParentGSCCtrl.NumDOTCtrlData) Or AppendToFinal Then
			DataNum = DataNum + 1
			ReDim Preserve mvarGSCCtrlDataName(DataNum)
			ReDim Preserve mvarGSCCtrlDataLine(DataNum)
			mvarGSCCtrlDataName(DataNum) = "NumGradientInfo"
			mvarGSCCtrlDataLine(DataNum) = ToSTR(ScenarioGSCCtrl.NumDOTCtrlData)
			ForcedUpdate = True
		Else
			ForcedUpdate = False
		End If

		' This is reached only when the counts are equal, so each position can be compared safely
		' against the same index in the parent.
		If Not ForcedUpdate Then
			For Index = 1 To ScenarioGSCCtrl.NumDOTCtrlData
				If ScenarioGSCCtrl.DOTCtrlData(Index).ParamVal <> mvarParentGSCCtrl.DOTCtrlData(Index).ParamVal Then
					ForcedUpdate = True
					Exit For
				End If
			Next Index
		End If

		' The values are joined with ", " in index order into one line.
		If ForcedUpdate Then
			NewValText = ""
			For Index = 1 To ScenarioGSCCtrl.NumDOTCtrlData
				If Index > 1 Then NewValText = NewValText & ", "
				NewValText = NewValText & CDecimalWrite(ToSTR(ScenarioGSCCtrl.DOTCtrlData(Index).ParamVal))
			Next Index
			DataNum = DataNum + 1
			ReDim Preserve mvarGSCCtrlDataName(DataNum)
			ReDim Preserve mvarGSCCtrlDataLine(DataNum)
			mvarGSCCtrlDataName(DataNum) = "GradientInfo"
			mvarGSCCtrlDataLine(DataNum) = NewValText
		End If

		' The variables and goals lines are appended on every call, whether or not they differ
		' from the parent.
		NewValText = ScenarioGSCVariables.BuildDataString(2, True)
		DataNum = DataNum + 1
		ReDim Preserve mvarGSCCtrlDataName(DataNum)
		ReDim Preserve mvarGSCCtrlDataLine(DataNum)
		mvarGSCCtrlDataName(DataNum) = "VariablesApplied"
		mvarGSCCtrlDataLine(DataNum) = NewValText

		NewValText = ScenarioGSCGoals.BuildDataString(2, True)
		DataNum = DataNum + 1
		ReDim Preserve mvarGSCCtrlDataName(DataNum)
		ReDim Preserve mvarGSCCtrlDataLine(DataNum)
		mvarGSCCtrlDataName(DataNum) = "GoalsApplied"
		mvarGSCCtrlDataLine(DataNum) = NewValText

		' The writers use this count to know how many lines to output.
		mvarNumGSCCtrlLines = DataNum

	End Sub

	''' <summary>
	''' Builds one junction's data, merging it with the parent's data when the scenario is
	''' connected. It then overwrites this junction's existing scenario slot or appends a new one.
	''' </summary>
	Public Sub UpdateScenarioJct(ByRef JctIndex As Integer, ByRef ParentDone() As Boolean, ByRef ForceBuildingArray As Boolean)

		If EXE_Mode Then On Error Resume Next

		Dim ParentIndex As Integer
		Dim NewData As String
		Dim ParentData As String
		Dim ScenarioIndex As Integer
		Dim CheckJct As CJctCommon = JctObj(JctIndex)

		With CheckJct
			NewData = CStr(.BuildData(False))
			AddTagNameToList(1, .Number, .Name, .JctType)
			ParentIndex = ScenarioMgr.FindParentArrayIndex(1, .Number)
			If ParentIndex > 0 Then
				If Not DisconnectedFlag Then
					ScenarioMgr.GetParentJctInfo(ParentIndex, .Number, ParentData)
					NewData = ScenarioMgr.BuildJctScenarioData(2, ParentData, NewData, "")
				End If
				' The parent slot is marked done even when disconnected, so the caller can tell
				' which parent entries were matched.
				ParentDone(ParentIndex) = True
			End If
			' Skipping the lookup makes every junction append a new entry, which suits building
			' the arrays from empty.
			If ForceBuildingArray Then
				ScenarioIndex = 0
			Else
				ScenarioIndex = FindScenarioArrayIndex(1, .Number, 0)
			End If

			If ScenarioIndex > 0 Then
				mvarScenarioJctTags(ScenarioIndex) = .Number
				mvarScenarioJctData(ScenarioIndex) = NewData
			Else
				' An empty result adds no entry, but an existing slot above is overwritten even
				' with empty data.
				If Len(NewData) > 0 Then
					NumScenarioJcts = NumScenarioJcts + 1
					ReDim Preserve mvarScenarioJctTags(NumScenarioJcts)
					ReDim Preserve mvarScenarioJctData(NumScenarioJcts)
					ReDim Preserve mvarScenarioJctDone(NumScenarioJcts)
					mvarScenarioJctTags(NumScenarioJcts) = .Number
					mvarScenarioJctData(NumScenarioJcts) = NewData
				End If
			End If
		End With

		CheckJct = Nothing

	End Sub

	Public Sub WriteScenarioOptControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)

		If EXE_Mode Then On Error Resume Next

		Dim LineNum As Integer
		Dim SectionHeader As String
		
		' Nothing is written, not even the header, when there are no lines.
		If mvarNumOptCtrlLines = 0 Then Exit Sub

		' Scenario 1 gets the plain header; other scenarios get their number and name.
		If ScenarioNum = 1 Then
			SectionHeader = "[SIZING CONTROL]"
		Else
			SectionHeader = "[SIZING CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
		End If

		PrintLine(FileNum, "")
		PrintLine(FileNum, SectionHeader)
		For LineNum = 1 To mvarNumOptCtrlLines
			PrintLine(FileNum, mvarOptCtrlDataName(LineNum) & "= " & mvarOptCtrlDataLine(LineNum))
		Next LineNum

	End Sub

	Public Sub WriteScenarioArchiveCostJctData(ByRef FileNum As Integer)

		If EXE_Mode Then On Error Resume Next

		Dim LineNum As Integer
		Dim SetNum As Integer

		' Writes the count, then each set's lines in turn. For example, 3 junctions and 2 sets
		' give 1 + 6 lines.
		PrintLine(FileNum, "NumberOfArchiveCostJcts= " & ToSTR(mvarNumArchiveCostJcts))
		For SetNum = 1 To mvarNumArchiveSets
			For LineNum = 1 To mvarNumArchiveCostJcts
				PrintLine(FileNum, mvarCostJctArchiveData(LineNum, SetNum))
			Next LineNum
		Next SetNum

	End Sub

	Public Sub ChangeJctDeltaTags(ByRef OldTagValue As Integer, ByRef NewTagValue As Integer)

		If EXE_Mode Then On Error Resume Next

		Dim JctDeltaIndex As Integer

		For JctDeltaIndex = 1 To NumScenarioJctDeltas
			' The sign is kept: with an old tag of 5 and a new tag of 8, an UpJct of -5 becomes
			' -8.
			If System.Math.Abs(ScenarioJctDeltas(JctDeltaIndex).UpJct) = OldTagValue Then
				ScenarioJctDeltas(JctDeltaIndex).UpJct = NewTagValue * Math.Sign(ScenarioJctDeltas(JctDeltaIndex).UpJct)
			End If
			If System.Math.Abs(ScenarioJctDeltas(JctDeltaIndex).DownJct) = OldTagValue Then
				ScenarioJctDeltas(JctDeltaIndex).DownJct = NewTagValue * Math.Sign(ScenarioJctDeltas(JctDeltaIndex).DownJct)
			End If
		Next JctDeltaIndex

	End Sub

	''' <summary>
	''' Has no body, so calls do nothing.
	''' </summary>
	Public Sub AddSizingForMercuryImport()
	End Sub

	Public Sub ChangeToStudentJunctionsTypes()

		Dim TestJctIndex As Integer

		Dim CurJctIndex As Integer
		Dim NewJctIndex As Integer
		Dim NewJctNumber As Integer

		' A For loop evaluates its bound once, so the junctions appended during the loop are not
		' revisited.
		For CurJctIndex = 1 To MaxJctIndex
			If Not IsJctTypeValidForApp(JctObj(CurJctIndex).JctType) Then
				' Each replacement takes a free junction number and the next index. Its icon and
				' label are set up before it is morphed from the old junction.
				NewJctNumber = FindAvailJctNum(-1)
				MaxJctIndex = MaxJctIndex + 1
				NewJctIndex = MaxJctIndex
				CreateJctObject("", NewJctIndex, 1, False, TestJctIndex)
				JctObj(NewJctIndex).Number = NewJctNumber
				LoadAndSetupJctIcon(NewJctIndex, FORMWorkspace.DiagramWS, True, 0)
				SetupObjectLabel(JctObj(NewJctIndex).GoJunction)
				JctObj(NewJctIndex).GoJunction.AFTLabel.Text = JctObj(NewJctIndex).LabelText
				JctObj(NewJctIndex).GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
				JctObj(NewJctIndex).UpdateJctLabel(True)
				FORMWorkspace.MorphJunction(JctObj(CurJctIndex), JctObj(NewJctIndex))
				NewJctIndex = MaxJctIndex
			End If
		Next CurJctIndex

	End Sub

End Class
