' Pastes junctions, pipes and raw data sets from clipboard text into the workspace diagram, and
' also handles quitting the project, reversing pipe flow and keeping selection and menu state in
' step. ProcessClipStr appends pasted objects to the JctObj and PipeObj arrays after MaxJctIndex
' and MaxPipeIndex, shifts them by one offset, adds them to the diagram's selection and then
' rebuilds the selection arrays from it. The selection routines keep the diagram's Go selection,
' the selection arrays and counts, and the workspace lock state consistent. SetMenuAndToolbar
' derives the lock state and special-condition menu from a single object. Option Compare Text
' makes header tests such as "NumberOfJunctions" case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On


Imports Northwoods.Go
Imports System.Windows.Forms

Partial Module WORKMOD
	
	'Avoid recursive calls during copy and paste
	
	'Returns a transform distance unique to the entire selection set of objects.
	Public Function GetDelta() As System.Drawing.PointF
		
		' Finds an offset, starting at one grid width in each direction, such that no selected
		' diagram image's center, shifted by it, lands on any picked object. Only the grid width
		' is used, for both axes.
		Dim GridWidth As Single
        GridWidth = FORMWorkspace.DiagramWS.GridCellSize.Width
		Dim ZeroDelta As Boolean
		
		Dim DeltaX As Single
		Dim DeltaY As Single
		Dim GoObj As GoObject
		
		DeltaX = GridWidth
		DeltaY = GridWidth
		' Each pass tests every selected AFTDiagramImage. The first hit in a pass grows DeltaY by
		' one grid width and later hits in the same pass grow DeltaX, and passes repeat until one
		' pass finds no hits. With a grid of 10, one hit in the first pass and a clear second pass
		' returns (10, 20).
		Do 
			ZeroDelta = False
            For Each GoObj In FORMWorkspace.DiagramWS.Selection
                If TypeOf GoObj Is AFTDiagramImage Then
                    If FORMWorkspace.DiagramWS.PickObjects(True, True, New System.Drawing.PointF(GoObj.Center.X + DeltaX, GoObj.Center.Y + DeltaY), False, Nothing, 100).Count > 0 Then
                        If ZeroDelta Then
                            DeltaX = DeltaX + GridWidth
                            ZeroDelta = True
                        Else
                            DeltaY = DeltaY + GridWidth
                            ZeroDelta = True
                        End If
                    End If
                End If
            Next 
		Loop While ZeroDelta
		
        Return New System.Drawing.PointF(DeltaX, DeltaY)
		
	End Function
	
	''' <summary>
	''' Parses clipboard text laid out as CRLF-separated lines: a "NumberOfJunctions" header and
	''' that many junction lines, a "NumberOfPipes" header and its pipe lines, then an optional
	''' "NumberOfRawDataSets" block. ClipString is consumed ByRef as each line is read, and the
	''' pasted objects end up as the diagram selection.
	''' </summary>
	Private Sub ProcessClipStr(ByRef ClipString As String, ByRef ErrorFlag As Integer, ByVal Diagram As RENVEVIADiagram, ByVal offset As WORKMOD.ProcessClipStrOffsetEnum)
		
		Dim NewJct As Integer
		Dim NewPipe As Integer
		Dim Loc As Integer
		Dim MleStrng As String
		Dim MaxJct As Integer
		Dim MaxPipe As Integer
		Dim DeltaX As Single
		Dim DeltaY As Single
		Dim jctIndex As Integer
		Dim NumJcts As Integer
		Dim NumPipes As Integer
		
		Dim NumRawData As Integer
		Dim SepType As Integer
		Dim i As Integer
		Dim RawDataName() As String
		Dim RawDataCMName() As String
		Dim RawDataPIName() As String
		Dim RawDataProcessed() As Boolean
		Dim DummyIndex As Integer
		Dim PixVal As Integer
		Dim OffsetPoint As System.Drawing.PointF
		Dim OffsetPointArray() As System.Drawing.PointF
		
		Dim PrePastePictureBounds As System.Drawing.RectangleF 'Used to store current bounds of diagram image before paste operation
		
		ErrorFlag = 0
		
		Diagram.Selection.Clear()
		
		'get previous max indexes
		MaxJct = MaxJctIndex
		' MaxJct keeps the last junction index that existed before the paste, so the raw-data step
		' visits only junctions this paste created.
		MaxPipe = MaxPipeIndex
		
		' Read before anything is added, so it reflects the diagram's extent without the pasted
		' objects.
		PrePastePictureBounds = Diagram.RENVEVIABoundsAll
		Dim tBounds As AFTBounds
		tBounds = Diagram.RENVEVIABoundsSelectedAll
        ' The top-left of tBounds is the origin that every offset mode subtracts from its target
        ' point. The free rectangle is requested from the bottom-right corner of these bounds.
        Dim PastePoint As New System.Drawing.PointF(tBounds.Right, tBounds.bottom)
        Dim availBounds As System.Drawing.RectangleF
		availBounds = Diagram.RENVEVIAGetAvailableRectangle(tBounds, PastePoint)
		
		'determine distance from upper left corner of selected objects to where we want to place them
		DeltaX = availBounds.X - tBounds.Left
		DeltaY = availBounds.Y - tBounds.Top
		
        ' AvailableSpace rounds each delta up to the next multiple of the grid width unless it is
        ' already one. For example, DeltaX 25 with grid 10 gives 25 \ 10 = 2, then (2 + 1) * 10 =
        ' 30. An exception, such as integer division by a zero grid width, leaves the remaining
        ' deltas as computed from availBounds.
        If offset = ProcessClipStrOffsetEnum.AvailableSpace Then
            Try
                If (DeltaX Mod Diagram.GridCellSize.Width) = 0.0# Then
                Else
                    DeltaX = (((DeltaX \ Diagram.GridCellSize.Width) + 1) * Diagram.GridCellSize.Width)
                End If
                If (DeltaY Mod Diagram.GridCellSize.Width) = 0.0# Then
                Else
                    DeltaY = (((DeltaY \ Diagram.GridCellSize.Width) + 1) * Diagram.GridCellSize.Width)
                End If
            Catch excep As Exception
                'Do Nothing.
            End Try
        ElseIf offset = ProcessClipStrOffsetEnum.MousePosition Then
            Dim point As System.Drawing.PointF
            ' The snapped last mouse position becomes where the selection's upper-left corner
            ' lands.
            point = Diagram.SnapPoint(Diagram.LastInput.DocPoint, Nothing)
            DeltaX = point.X - tBounds.Left
            DeltaY = point.Y - tBounds.Top
        ElseIf offset = ProcessClipStrOffsetEnum.PrePasteLocation Then
            ' Places the selection's upper-left corner at the stored pre-paste object's Left/Top
            ' plus its own DeltaX/DeltaY.
            DeltaX = WorkspacePrePasteObject.Left - tBounds.Left + WorkspacePrePasteObject.DeltaX
            DeltaY = WorkspacePrePasteObject.Top - tBounds.Top + WorkspacePrePasteObject.DeltaY
        ElseIf offset = ProcessClipStrOffsetEnum.GridSize Then
            ' Shifts by one grid cell right and down, using the cell's width and height
            ' separately. Any offset value not handled above pastes with no shift.
            DeltaX = FORMWorkspace.DiagramWS.GridCellSize.Width
            DeltaY = FORMWorkspace.DiagramWS.GridCellSize.Height
        Else
            DeltaX = 0.0#
            DeltaY = 0.0#
        End If
		
		MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
		
		'If have pasted junctions then ...
		If Left(MleStrng, 17) = "NumberOfJunctions" Then
			' Drops the 17-character header name plus one separator character, leaving only the
			' count text.
			MleStrng = Right(MleStrng, Len(MleStrng) - 18)
			
			NumJcts = CInteger(MleStrng, False)
			'Check if paste operation will exceed the maximum jct limit.
			If NumJcts + MaxJctIndex > MaxAllowedJcts Then
                ' If the count would push MaxJctIndex past MaxAllowedJcts, nothing is created; the
                ' user is told and the method returns with the diagram selection already cleared.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				MleStrng = "This process cannot be performed because it will result in more than the maximum junctions on the Workspace (Max = " & ToSTR(MaxAllowedJcts) & ")."
                MsgBox(MleStrng, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, AFTAppName)
				Return
			End If
			' DoingProcessClipStr is True only while the junctions are being created and is reset
			' right after the loop.
			DoingProcessClipStr = True
            If NumJcts > 0 Then
                For NewJct = MaxJctIndex + 1 To MaxJctIndex + NumJcts
                    MaxJctIndex = MaxJctIndex + 1
		
                    ' Drops the current first line together with its two-character CRLF, so the
                    ' next line becomes first. For example, "AB"+CRLF+"CD" has the CR at 3, and
                    ' Len 6 − 3 − 1 = 2 keeps "CD".
                    ClipString = Right(ClipString, Len(ClipString) - InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
                    MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
                    ' MaxJctIndex is raised before creation so each junction takes the next free
                    ' slot. The same junction line both creates the object and fills its data.
                    CreateJctObject(MleStrng, MaxJctIndex, jctIndex, False, PixVal)
                    JctObj(MaxJctIndex).Number = JctObj(MaxJctIndex).Number
                    JctObj(MaxJctIndex).ParseData(MleStrng, False, appNumbers.appNumberCurrent, 0.0F, -1)
                    ' Restores the parsed junction number in the tag register for the current
                    ' scenario.
                    JctTagRegister.UnDeleteTag(JctObj(MaxJctIndex).Number, ScenarioMgr.CurrentPathName)
			
                    'this string should move the jct out of the way of the original jct
                    JctObj(MaxJctIndex).CenterX = JctObj(MaxJctIndex).CenterX + DeltaX
                    JctObj(MaxJctIndex).CenterY = JctObj(MaxJctIndex).CenterY + DeltaY
                    ' The label position moves by the same delta as the center, so it keeps its
                    ' place relative to the junction.
                    JctObj(MaxJctIndex).VRLabelX = JctObj(MaxJctIndex).VRLabelX + DeltaX
                    JctObj(MaxJctIndex).VRLabelY = JctObj(MaxJctIndex).VRLabelY + DeltaY
			
                    ' The icon is set up only after the center has been shifted, so it sits at the
                    ' final position before being added to the selection.
                    LoadAndSetupJctIcon(MaxJctIndex, Diagram, False, 0)
			
			
                    JctObj(MaxJctIndex).UpdateJctLabel(True)
                    Diagram.Selection.Add(JctObj(MaxJctIndex).GoJunction.Image)
                Next NewJct
            End If
			DoingProcessClipStr = False
	
			' After the loop the last junction line is still first; dropping it makes the pipe
			' header the next line.
			ClipString = Right(ClipString, Len(ClipString) - InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
		End If
		
		
		' If no junction header was present, this same first line is tested as the pipe header
		' instead.
		MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
		'If have pasted junctions and/or pipes then ...
		If Left(MleStrng, 13) = "NumberOfPipes" Then
			MleStrng = Right(MleStrng, Len(MleStrng) - 14)
			NumPipes = CInteger(MleStrng, False)
			'Check if paste operation will exceed the maximum pipe limit.
			If NumPipes + MaxPipeIndex > MaxAllowedPipes Then
				' Unlike the junction check, this return comes after any pasted junctions were
				' already created and selected, and those junctions remain.
				MleStrng = "This process cannot be performed because it will result in more than the maximum pipes on the Workspace (Max = " & ToSTR(MaxAllowedPipes) & ")."
                MsgBox(MleStrng, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, AFTAppName)
				Return
			End If
			If NumPipes > 0 Then
				For NewPipe = MaxPipeIndex + 1 To MaxPipeIndex + NumPipes
					MaxPipeIndex = MaxPipeIndex + 1
					ClipString = Right(ClipString, Len(ClipString) - InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
					MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
					' PipeObj grows by one element per pipe, with Preserve keeping the existing
					' pipes. The new CPipe gets its index and the current scenario before
					' ParseData fills it.
					ReDim Preserve PipeObj(MaxPipeIndex)
					PipeObj(MaxPipeIndex) = New CPipe
                    PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
					PipeObj(MaxPipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
					PipeObj(MaxPipeIndex).ParseData(MleStrng, appNumbers.appNumberCurrent, 0.0F)
					PipeObj(MaxPipeIndex).Number = PipeObj(MaxPipeIndex).Number
					PipeTagRegister.UnDeleteTag(PipeObj(MaxPipeIndex).Number, ScenarioMgr.CurrentPathName)
					' Links the diagram object back to its owning pipe.
					PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
					
					'setup pipe's spatial location
					
					ReDim OffsetPointArray(CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).PointsCount - 1)
					Dim i_PipePt As Integer
					' Copies every point of the pipe's stroke shifted by the delta, then replaces
					' all points in one SetPoints call. The array is sized to PointsCount, so
					' indexes 0 to PointsCount − 1 fit.
					For i_PipePt = 0 To CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).PointsCount - 1
                        OffsetPointArray(i_PipePt) = CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).GetPoint(i_PipePt)
                        OffsetPointArray(i_PipePt).X = OffsetPointArray(i_PipePt).X + DeltaX
                        OffsetPointArray(i_PipePt).Y = OffsetPointArray(i_PipePt).Y + DeltaY
					Next 

					CType(PipeObj(MaxPipeIndex).GoPipe.RealLink, GoStroke).SetPoints(OffsetPointArray)
					
                    ' Snaps the shifted pipe to the workspace grid before it is added to the
                    ' document and selected.
                    PipeObj(MaxPipeIndex).GoPipe.RENVEVIASnapToGrid(FORMWorkspace.DiagramWS)
                    Diagram.Document.Add(PipeObj(MaxPipeIndex).GoPipe)
                    Diagram.Document.LinksLayer.MoveBefore(Nothing, PipeObj(MaxPipeIndex).GoPipe)

                    ' The label is updated first, and then its position is shifted by the same
                    ' delta as the path.
                    PipeObj(MaxPipeIndex).UpdateLabel(True)
                    'this string should move the pipe label out of the way of the original pipe center label
                    PipeObj(MaxPipeIndex).VRLabelX = PipeObj(MaxPipeIndex).VRLabelX + DeltaX
                    PipeObj(MaxPipeIndex).VRLabelY = PipeObj(MaxPipeIndex).VRLabelY + DeltaY
                    Diagram.Selection.Add(PipeObj(MaxPipeIndex).GoPipe)
                Next NewPipe
            End If
		End If
		
        ' Drops one more line: the last pipe line when pipes were read, otherwise the line tested
        ' at the pipe step. An empty remainder means there is no raw data block.
        ClipString = Right(ClipString, Len(ClipString) - InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
		If Len(ClipString) = 0 Then
			Return
		End If
		
        MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
		
		If Left(MleStrng, 19) = "NumberOfRawDataSets" Then
			' Drops the 19-character header name and one separator.
			MleStrng = Right(MleStrng, Len(MleStrng) - 20)
			NumRawData = CInteger(MleStrng, False)
			If NumRawData > 0 Then
				' The arrays are sized NumRawData + 1 and used from index 1. Each whole line is
				' kept in RawDataName, and GetStringData, starting at character 1, extracts a
				' field into RawDataCMName.
				ReDim RawDataName(NumRawData)
				ReDim RawDataCMName(NumRawData)
				ReDim RawDataPIName(NumRawData)
				ReDim RawDataProcessed(NumRawData)
				For i = 1 To NumRawData
                    ClipString = Right(ClipString, Len(ClipString) - InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
                    MleStrng = Left(ClipString, InStr(ClipString, vbCrLf, CompareMethod.Text) - 1)
                    RawDataName(i) = MleStrng
                    Loc = 1
                    GetStringData(RawDataName(i), Loc, SepType, RawDataCMName(i), PixVal, True)
                    RawDataProcessed(i) = False
                Next i
				
				'If just pasted in junctions and/or pipes then update the RawDataFileNames
				For NewJct = MaxJct + 1 To MaxJctIndex
					' Only junctions created by this paste, indexes MaxJct + 1 through
					' MaxJctIndex, have their raw data file names remapped; pasted pipes are not
					' visited.
					With JctObj(NewJct)
						' Junctions of JctType 17 hold one file name per pump configuration in
						' JPump, and all others hold a single RawDataFileName. Empty names are
						' skipped.
						If .JctType = 17 Then
							With .JPump
								For i = 1 To .NumConfigs
									If Not EmptyString(.PumpConfig(i).RawDataFileName) Then
                                        ChangeRawDataOnMerge(objtypesEnum.objtypeJct, NewJct, .PumpConfig(i).RawDataFileName, NumRawData, RawDataName, RawDataCMName, RawDataPIName, RawDataProcessed, DummyIndex)
										' ChangeRawDataOnMerge reports a match through DummyIndex.
										' A positive value selects the new name from
										' RawDataPIName; otherwise the name becomes "None".
										If DummyIndex > 0 Then
											.PumpConfig(i).RawDataFileName = RawDataPIName(DummyIndex)
										Else
											.PumpConfig(i).RawDataFileName = "None"
										End If
									End If
								Next i
							End With
						Else
							If Not EmptyString(.RawDataFileName) Then
                                ChangeRawDataOnMerge(objtypesEnum.objtypeJct, NewJct, .RawDataFileName, NumRawData, RawDataName, RawDataCMName, RawDataPIName, RawDataProcessed, DummyIndex)
								If DummyIndex > 0 Then
									.RawDataFileName = RawDataPIName(DummyIndex)
								Else
                                    .RawDataFileName = "None"
								End If
							End If
						End If
					End With
				Next NewJct
			End If
		End If
		
		' Rebuilds the selection arrays from the diagram selection, which holds only the pasted
		' objects. The earlier returns skip this step.
		FORMWorkspace.SelectionArraysUpdate(Diagram, 0)
		
		OffsetPoint = New System.Drawing.PointF(0.0#, 0.0#)
		' In AvailableSpace mode the diagram is rescaled to fit once the objects are in place.
		If offset = ProcessClipStrOffsetEnum.AvailableSpace Then
			OffsetPoint.X = PrePastePictureBounds.Right + 32.0# + ((Diagram.RENVEVIABoundsSelectedAll.Right - Diagram.RENVEVIABoundsSelectedAll.Left) / 2.0#)
			OffsetPoint.Y = (Diagram.RENVEVIABoundsSelectedAll.bottom - Diagram.RENVEVIABoundsSelectedAll.Top) / 2.0#
			Diagram.RescaleToFit()
		End If
		
	End Sub
	
    ''' <summary>
    ''' Closes the current project: it asks about unsaved changes, may cancel through Cancel_Op,
    ''' then saves INI settings, closes the graph windows, clears app objects and deletes the lock
    ''' file. Cancel_Op is written only on the prompt branches; otherwise it keeps the caller's
    ''' value.
    ''' </summary>
    Sub Quit(ByRef Cancel_Op As Boolean, Optional ByRef CheckIsAtStartup As Boolean = False)
		
		' In EXE_Mode, errors are ignored for the rest of the routine, so shutdown continues past
		' failing steps.
		If EXE_Mode Then On Error Resume Next
		
		Dim choice As Integer
		Dim Message As String
        Dim config As String

        ' The Viewer cannot save, so unsaved changes only produce a warning and closing continues.
        If (Not ModelSavedFlag) And ViewerVersion Then
            Cursor.Current = Cursors.Default
            Message = "The model file has been changed but it cannot be saved using the Viewer."
            ShowMessage(Message, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)
        ElseIf (Not ModelSavedFlag) Then
            If OutputData.IsThereOutput Then
                Message = "Save changes to '" & ProjectName & "'?"
                Message = Message & vbCrLf & vbCrLf & "If the model is not saved the output will be erased."
            Else
                Message = "Save changes to '" & ProjectName & "'?"
            End If
            ' Cancel stops the quit, and Yes runs the save dialog, whose own cancel also stops it.
            ' No discards the changes, after a confirmation when output exists, by marking the
            ' active scenario unsaved and deleting unsaved output files.
            choice = MsgBox(Message, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AFTAppName)
			If choice = MsgBoxResult.Cancel Then
				Cancel_Op = True
				Exit Sub
			ElseIf choice = MsgBoxResult.Yes Then 
				Cancel_Op = False
				Dialog.SaveProjectDialog(Cancel_Op)
				If Cancel_Op Then Exit Sub
			Else
                If OutputData.IsThereOutput Then
                    If UserCancelCheck(False) Then
                        Cancel_Op = True
                        Exit Sub
                    End If
                End If
                ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                ScenarioMgr.DeleteAllUnSavedOutFiles()
            End If
        End If
		
        Cursor.Current = Cursors.WaitCursor
		
        ' INI data is written except during a startup check or in the Viewer.
        If Not CheckIsAtStartup And Not ViewerVersion Then
            Update_INI_Data()
        End If
		

        If Not ViewerVersion Then
		End If
		
        If FORMMDI IsNot Nothing Then
            FORMMDI.GraphList.Close()
            FORMGraphData.Close()
            FORMGraphFormatting.Close()
        End If
		
		ClearAppObjects()
		
		config = Dialog.ProjectPathNameLocked(ProjectPathName)
		
        ' The lock file's attributes are reset to Normal first so that read-only or similar
        ' attributes do not block Kill.
        If System.IO.File.Exists(config) Then
            System.IO.File.SetAttributes(config, IO.FileAttributes.Normal)
            Kill(config)
        End If
		
	End Sub
	
	''' <summary>
	''' Always returns False, because the flag is initialized to False and never changed.
	''' </summary>
	Public Function IsSettlingSlurryMode() As Boolean
		
		
		Dim SettlingSlurryFlag As Boolean
		
		SettlingSlurryFlag = False
		
		IsSettlingSlurryMode = SettlingSlurryFlag
	End Function
	
	''' <summary>
	''' Reverses every selected pipe first, then updates the connected junctions, so a junction
	''' shared by two selected pipes recomputes only after both have been reversed.
	''' </summary>
	Sub ReverseFlow()
		
		If EXE_Mode Then On Error Resume Next
		
		If NumberSelectedPipes = 0 Then Exit Sub
		
		Dim i As Integer
		Dim PipeIndex As Integer
		Dim JctIndex1 As Integer
		Dim JctIndex2 As Integer
		
		
		For i = 1 To NumberSelectedPipes
			PipeIndex = SelectPipeArray(i)
			PipeObj(PipeIndex).ReverseFlow()
		Next i
		
		For i = 1 To NumberSelectedPipes
			PipeIndex = SelectPipeArray(i)
			' Junction indexes are taken as absolute values, and 0 means that end has no junction,
			' so only connected ends are updated.
			JctIndex1 = Math.Abs(PipeObj(PipeIndex).UpstreamJctIndex)
			JctIndex2 = Math.Abs(PipeObj(PipeIndex).DownstreamJctIndex)
			If JctIndex1 > 0 Then
                JctObj(JctIndex1).UpdatePipeAreaForLoss(diaChangeEnum.diaInput)
			End If
			If JctIndex2 > 0 Then
                JctObj(JctIndex2).UpdatePipeAreaForLoss(diaChangeEnum.diaInput)
			End If
		Next i
		
		' Resets the undo flag, refreshes connection status when show-object-status is pressed,
		' and marks the model as changed.
		FORMWorkspace.UndoFlag = editEnum.EditNone
		If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            AutoConnectAll(True)
		End If
		ModelChangeEffect(-1, False, False)
		SetModelStatus(False, False, True)
		' When a single pipe is the only selection, its handles are redrawn to match the new
		' direction.
		If NumberSelectedPipes = 1 And NumberSelectedJunctions = 0 And NumberSelectedAnnotations = 0 Then
            ShowPipeHandles(SelectPipeArray(1))
		End If
		
	End Sub
	
	''' <summary>
	''' Selects one object by signed index: a positive index is a junction, and a negative index is
	''' a pipe whose index is its absolute value. Both the selection arrays and the diagram
	''' selection end up holding just that object.
	''' </summary>
	Sub SelectObjectGraphics(ByVal Index As Integer, Optional ByRef SetTemporaryOnly As Boolean = False)
		
		If EXE_Mode Then On Error Resume Next
		
		
		Dim OldState As Integer
		
		' A locked state is remembered and reapplied at the end, because SetMenuAndToolbar is
		' called with ResetFlag -1 and unlocks the workspace for an unlocked object.
		OldState = 0
        If GetLockState() = WorkspaceLockState.Locked Then
            OldState = -1
        End If
		
        If Not SetTemporaryOnly Then NoItemsSelected(SetTemporaryOnly)
		If Index > 0 Then
			ReDim SelectJctArray(1)
			SelectJctArray(1) = Index
			NumberSelectedJunctions = 1
			JctObj(Index).Selected = True
            SetMenuAndToolbar(objtypesEnum.objtypeJct, Index, -1)

            FORMWorkspace.DiagramWS.Selection.Clear()
            FORMWorkspace.DiagramWS.Selection.Add(JctObj(Index).GoJunction.Image)
		ElseIf Index < 0 Then 
            SetMenuAndToolbar(objtypesEnum.objtypePipe, Math.Abs(Index), -1)
			Index = Math.Abs(Index)
			ReDim SelectPipeArray(1)
			SelectPipeArray(1) = Index
			NumberSelectedPipes = 1
			PipeObj(Index).Selected = True
			ShowPipeHandles(Index)

            FORMWorkspace.DiagramWS.Selection.Clear()
            FORMWorkspace.DiagramWS.Selection.Add(PipeObj(Index).GoPipe)
		End If
        If OldState = -1 Then
            SetLockState(WorkspaceLockState.Locked)
        End If
	End Sub
	
    ''' <summary>
    ''' Replaces the diagram selection with the given junctions and pipes, taking pipe indexes as
    ''' absolute values and keeping a locked state. Exceptions, such as from a bad index, are
    ''' swallowed, and SetSelectedArrays still runs on whatever was added.
    ''' </summary>
    Sub SelectObjectGraphics(ByVal Pipes As List(Of Integer), ByVal Jcts As List(Of Integer))


        Dim I, J, OldState As Integer
        Try

            OldState = 0
            If GetLockState() = WorkspaceLockState.Locked Then
                OldState = -1
            End If

            With FORMWorkspace.DiagramWS
                .Selection.Clear()
                For I = 0 To Jcts.Count - 1
                    J = Jcts(I)
                    .Selection.Add(JctObj(J).GoJunction.Image)
                Next I
                For I = 0 To Pipes.Count - 1
                    J = Math.Abs(Pipes(I))
                    .Selection.Add(PipeObj(J).GoPipe)
                Next I
            End With
            If OldState = -1 Then
                SetLockState(WorkspaceLockState.Locked)
            End If
        Catch excep As System.Exception
            'DoNothing
        End Try
        SetSelectedArrays()
	End Sub
	
	''' <summary>
	''' Releases the annotation and pipe drawing tools and returns the workspace to no drawing mode.
	''' </summary>
	Sub SetDrawToolsToUp()
        With FORMWorkspace
            .ToolboxAnnotation.Checked = False
            .ToolboxPipe.Checked = False
            .WorkspaceMode = workspaceModeEnum.workspaceModeNone
        End With
	End Sub
	
	''' <summary>
	''' Index 0 clears both the lock state and the special-condition menu. For a junction or a pipe
	''' (pipe index by absolute value), a locked object or a positive SpecialCondition turns its
	''' state on, but turning it off happens only when ResetFlag is nonzero. Calls with ResetFlag 0
	''' across several objects therefore leave a state on if any one object had it.
	''' </summary>
	Sub SetMenuAndToolbar(ByRef ObjectType As objtypesEnum, ByRef ObjectIndex As Integer, ByRef ResetFlag As Integer)
		
		Dim PipeIndex As Integer
		
		
		If ObjectIndex = 0 Then
            SetLockState(WorkspaceLockState.Unlocked)
			SetSpclCondMenu(False)
		ElseIf ObjectType = objtypesEnum.objtypeJct Then 
			If JctObj(ObjectIndex).Locked Then
                SetLockState(WorkspaceLockState.Locked)
			Else
				If ResetFlag Then
                    SetLockState(WorkspaceLockState.Unlocked)
				End If
			End If
			If JctObj(ObjectIndex).SpecialCondition > 0 Then
				SetSpclCondMenu(True)
			Else
				If ResetFlag Then
					SetSpclCondMenu(False)
				End If
			End If
		ElseIf ObjectType = objtypesEnum.objtypePipe Then 
			PipeIndex = Math.Abs(ObjectIndex)
			If PipeObj(PipeIndex).Locked Then
                SetLockState(WorkspaceLockState.Locked)
			Else
				If ResetFlag Then
                    SetLockState(WorkspaceLockState.Unlocked)
				End If
			End If
			If PipeObj(PipeIndex).SpecialCondition > 0 Then
				SetSpclCondMenu(True)
			Else
				If ResetFlag Then
					SetSpclCondMenu(False)
				End If
			End If
		End If
		
	End Sub
End Module
