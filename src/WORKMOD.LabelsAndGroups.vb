' Keeps the workspace diagram and the global junction and pipe tables in step. It opens spec
' dialogs for pending workspace indexes, refreshes labels, and keeps 1-based selection arrays with
' their counts. It also reads grid, colour and snap preferences, nudges junctions that overlap,
' and builds output popup text. Junctions and pipes live in 1-based JctObj and PipeObj tables
' bounded by MaxJctIndex and MaxPipeIndex. Several routines share one index sign rule: a positive
' index names a junction and a negative one names the pipe at its absolute value.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports C1.Win.C1Command
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraCharts
Imports C1.Win.C1Chart
Imports CodeBase.CommonFiles

Partial Module WORKMOD

    ''' <summary>
    ''' Opens spec dialogs one after another until FORMWorkspace.WorkspaceJctIndex and
    ''' WorkspacePipeIndex are both zero. A pending junction is handled before a pending pipe. The
    ''' pipe dialog can hand control to a junction by setting its jump index, and that junction's
    ''' dialog then opens on the next pass. When every dialog is closed, junction images are
    ''' refreshed once.
    ''' </summary>
    Public Sub OpenSpecWindow(ByRef PipeLeftShow As Single, ByRef PipeTopShow As Single, Optional ByRef SpecWindowUsageFlag As specwinUsageEnum = specwinUsageEnum.specwinUsageNormal)

    Dim PipeFormVar As PipeForm
    Dim TempStr As String
    Dim Missing As Boolean

    ' The loop ends only when both indexes reach zero. The pipe branch clears its own index here,
    ' so the junction branch depends on ShowJctSpecForm clearing or changing WorkspaceJctIndex;
    ' otherwise the same junction would open again.
    Do While FORMWorkspace.WorkspaceJctIndex + FORMWorkspace.WorkspacePipeIndex > 0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If FORMWorkspace.WorkspaceJctIndex > 0 Then
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW Then
                If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
                    TempStr = "  Calling ShowJctSpecForm"
                    Call WriteDebugLineToFile(TempStr, 0, "", 1, 0, False)
                End If
                ' The first argument is 0 when the workspace is the primary window and 1
                ' otherwise; the other arguments are the same in both calls.
                Call ShowJctSpecForm(0, Missing, SpecWindowUsageFlag, 0)
                If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
                    TempStr = "  Back from ShowJctSpecForm"
                    Call WriteDebugLineToFile(TempStr, 0, "", 1, 0, False)
                End If
            Else
                Call ShowJctSpecForm(1, Missing, SpecWindowUsageFlag, 0)
                ' Whatever workspace indexes remain after the dialog are copied into FORMInput's
                ' jump targets, but only into targets that are still zero, so an existing jump
                ' request is kept.
                If FORMInput.JumpToJctIndex = 0 Then FORMInput.JumpToJctIndex = FORMWorkspace.WorkspaceJctIndex
                If FORMInput.JumpToPipeIndex = 0 Then FORMInput.JumpToPipeIndex = FORMWorkspace.WorkspacePipeIndex
            End If
        ElseIf FORMWorkspace.WorkspacePipeIndex > 0 Then
            'Open pipe.

            PipeFormVar = New PipeForm
            PipeFormVar.FormUsage = SpecWindowUsageFlag
            PipeFormVar.CurrentPipeIndex = FORMWorkspace.WorkspacePipeIndex
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW Then
                ' Following the sign rule, the pipe is passed as a negative index so the graphic
                ' is selected as a pipe; this happens only when the workspace is the primary
                ' window.
                Call SelectObjectGraphics(-FORMWorkspace.WorkspacePipeIndex, False)
            End If
            PipeFormVar.ShowDialog()
            FORMWorkspace.OpeningSpecWindow = False
            If Not PipeFormVar.Cancelled Then
                FORMWorkspace.WorkspacePipeIndex = 0
                WorkspaceChangeFlag = True
                ' Example: the dialog returns JumpToJctIndex 7, so WorkspaceJctIndex becomes 7 and
                ' the next pass opens junction 7's dialog.
                If PipeFormVar.JumpToJctIndex > 0 Then FORMWorkspace.WorkspaceJctIndex = PipeFormVar.JumpToJctIndex
            Else
                ' Cancelling clears both indexes, which ends the loop even if a junction was also
                ' pending.
                FORMWorkspace.WorkspacePipeIndex = 0
                FORMWorkspace.WorkspaceJctIndex = 0
            End If
            PipeFormVar.Dispose()

        End If
        If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then
            TempStr = "  Checking loop -- J" & ToSTR(FORMWorkspace.WorkspaceJctIndex) & " -- P" & ToSTR(FORMWorkspace.WorkspacePipeIndex)
            Call WriteDebugLineToFile(TempStr, 0, "", 1, 0, False)
        End If
    Loop

    Call UpdateJctImages()


	End Sub
	
	''' <summary>
	''' Only pipes get a label refresh here; annotations and junctions are left alone, and any
	''' exception is swallowed.
	''' </summary>
	Public Sub SetupObjectLabel(ByVal obj As AFTDiagramObject)
	
	    Try
            Select Case obj.AFTType
                Case AFTDiagramObjectType.Annotation
                   
                Case AFTDiagramObjectType.Junction

                Case AFTDiagramObjectType.Pipe
                    Call obj.AFTPipe.UpdateLabel(True)

            End Select
	    Catch Ex As Exception

	    End Try

	End Sub
	
	Public Sub UpdateWorkspaceLabelFonts()

		Dim Font_Renamed As System.Drawing.Font
		Dim fontname As String
		Dim fontsize As Single
		Dim bold As Integer
		Dim italic As Integer
		Font_Renamed = FORMWorkspace.DiagramWS.Font
		fontname = Font_Renamed.Name
		fontsize = Font_Renamed.Size
		' Under Option Strict Off the Boolean converts to an Integer, so True gives -1 and False
		' gives 0.
		bold = Font_Renamed.Bold
		italic = Font_Renamed.Italic		
				
		Font_Renamed = Nothing
		
	End Sub
	
    ''' <summary>
    ''' An ObjI of 0 refreshes every junction label and then every pipe label, and also invalidates
    ''' each object's views. A negative ObjI refreshes only that pipe, so -3 refreshes PipeObj(3),
    ''' and a positive ObjI refreshes only that junction. In every case the whole diagram is
    ''' invalidated at the end, and exceptions are swallowed.
    ''' </summary>
    Public Sub UpdateWorkspaceLabels(Optional ByRef ObjI As Integer = 0)
		
		Dim j As Integer
		Dim i As Integer
		Try
			If ObjI = 0 Then
				For i = 1 To MaxJctIndex
                    Call JctObj(i).UpdateJctLabel(True)
                    Call JctObj(i).GoJunction.InvalidateViews()
				Next i
				
				For j = 1 To MaxPipeIndex
					Call PipeObj(j).UpdateLabel(True)
                    Call PipeObj(j).GoPipe.InvalidateViews()
				Next j
			Else
				If ObjI < 0 Then
					Call PipeObj(System.Math.Abs(ObjI)).UpdateLabel(True)
				Else
					Call JctObj(ObjI).UpdateJctLabel(True)
				End If
			End If
            
            FORMWorkspace.DiagramWS.Invalidate()
		Catch Ex As Exception

		End Try
		
	End Sub
	
    ''' <summary>
    ''' Copies the trimmed label text from the junction or pipe onto the diagram label. A junction
    ''' whose label sits at its default location is also realigned using the workspace preference.
    ''' </summary>
    Public Sub UpdateObjectLabel(ByVal Obj As AFTDiagramObject)
		
		Dim ObjText As String
        Try
            Select Case Obj.AFTType 
                Case AFTDiagramObjectType.Annotation
                
                Case AFTDiagramObjectType.Junction
                    ObjText = Trim(Obj.AFTJunction.LabelText)
                    With Obj.AFTLabel
                        .Text = ObjText
                    End With
                    
                    If Obj.AFTJunction.WSLabelDefaultLocation Then
                        ' Positions 0 to 7 run clockwise, starting at top centre and ending at top
                        ' left. Any other value leaves the current alignment unchanged.
                        Select Case WorkspacePref.JctLabelLoc
                            Case 0
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.TopCenter)
                            Case 1
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.TopRight)
                            Case 2
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.Right)
                            Case 3
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.BottomRight)
                            Case 4
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.BottomCenter)
                            Case 5
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.BottomLeft)
                            Case 6
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.Left)
                            Case 7
                                Call Obj.AFTAlignLabel(AFTDiagramAlign.TopLeft)
                        End Select
                    End If
                Case AFTDiagramObjectType.Pipe
                    ObjText = Trim(Obj.AFTPipe.LabelText)
                    With Obj.AFTLabel
                        .Text = ObjText
                    End With
            End Select
		Catch Ex As Exception

		End Try

	End Sub

    ''' <summary>
    ''' A positive ObjIndex clears a junction's label slot; zero or a negative value clears the pipe
    ''' at the absolute value. The label count drops only when the object actually held a slot.
    ''' Example: JctObj(4).WSLabelIndex = 2 becomes 0 and MaxWSLabelIndex falls by one, while an
    ''' object with slot 0 leaves the count unchanged.
    ''' </summary>
    Public Sub SwitchAndDeleteLabel(ByRef ObjIndex As Integer)
	
	    Dim JctIndex As Integer
	    Dim OldIndex As Integer
	    If ObjIndex > 0 Then
            JctIndex = ObjIndex
		    OldIndex = JctObj(JctIndex).WSLabelIndex
            JctObj(JctIndex).WSLabelIndex = 0
        Else
            Dim PipeIndex As Integer = System.Math.Abs(ObjIndex)
            OldIndex = PipeObj(PipeIndex).WSLabelIndex
            PipeObj(PipeIndex).WSLabelIndex = 0
	    End If
	    If OldIndex > 0 Then MaxWSLabelIndex = MaxWSLabelIndex - 1

    End Sub

    ''' <summary>
    ''' Adding a pipe is refused once one more would exceed MaxAllowedPipes; refusal shows a message
    ''' box and returns False. Example: MaxPipeIndex 50 with a limit of 50 gives 51 &gt; 50, so the
    ''' answer is False. When DemoType is 1 the number is formatted with Str, which puts a leading
    ''' space before positive values.
    ''' </summary>
    Public Function OKToAddNewPipe() As Boolean

        Dim ErrorMsg As String
        OKToAddNewPipe = True
        ErrorMsg = ""
        If MaxPipeIndex + 1 > MaxAllowedPipes Then
            If DemoType = 1 Then
                ErrorMsg = "Cannot add new pipe. Maximum number of pipes allowed in Demo Option 1 is " & Str(MaxAllowedPipes) & "."
            Else
                ErrorMsg = "Cannot add new pipe. Maximum number of pipes allowed is " & ToSTR(MaxAllowedPipes) & "."
            End If
        End If
        If Len(ErrorMsg) > 0 Then
            OKToAddNewPipe = False
            MsgBox(ErrorMsg, MsgBoxStyle.Information, AFTAppName)
        End If

    End Function

    Public Function OKToAddNewJunction() As Boolean

        Dim ErrorMsg As String
        OKToAddNewJunction = True
        ErrorMsg = ""
        ' Both branches test the same limit. DemoType below 3 gets the count message, and DemoType
        ' 3 or higher gets the message saying no objects may be added.
        If MaxJctIndex + 1 > MaxAllowedJcts And DemoType < 3 Then
            ErrorMsg = "Cannot add new junction. Maximum number of junctions allowed is " & ToSTR(MaxAllowedJcts) & "."
        ElseIf MaxJctIndex + 1 > MaxAllowedJcts Then
            ErrorMsg = "Cannot add pipes or junctions in Demo Option 3. You may only open one of the eight provided Sample files."
        End If
        If Len(ErrorMsg) > 0 Then
            OKToAddNewJunction = False
            MsgBox(ErrorMsg, MsgBoxStyle.Information, AFTAppName)
        End If

    End Function

    ''' <summary>
    ''' Selection arrays are 1-based and slot 0 is never used. Each add grows the array by one with
    ''' ReDim Preserve and stores the index at the new count. Adding an index twice records it
    ''' twice.
    ''' </summary>
    Public Sub AddPipeToSelectedGroup(ByRef PipeIndex As Integer)

        PipeObj(PipeIndex).Selected = True
        NumberSelectedPipes += 1
        ReDim Preserve SelectPipeArray(NumberSelectedPipes)
        SelectPipeArray(NumberSelectedPipes) = PipeIndex
	
	End Sub
	
	Public Sub AddAnnotationToSelectedGroup(ByRef AnnotationIndex As Integer)
	
	End Sub
	
	Public Sub AddJctToSelectedGroup(ByRef JctIndex As Integer)
		
        JctObj(JctIndex).Selected = True
		NumberSelectedJunctions = NumberSelectedJunctions + 1
		ReDim Preserve SelectJctArray(NumberSelectedJunctions)
		SelectJctArray(NumberSelectedJunctions) = JctIndex
		
	End Sub
	
	''' <summary>
	''' Clears the pipe's Selected flag and removes one copy of its index from the selection array.
	''' The array is never shrunk; only the count drops.
	''' </summary>
	Public Sub RemovePipeFromSelectedGroup(ByRef PipeIndex As Integer)
	
		Dim i As Integer
        Dim I2 As Integer

        PipeObj(PipeIndex).Selected = False
	    ' When the count is 1 the array is emptied without checking which index it holds.
	    If NumberSelectedPipes = 1 Then
		    'This is case where object is only selected object. We can just clear out selected array.
		    
		    NumberSelectedPipes = 0
	    Else
		    'Find the item in the selected array
		    
		    i = 0
		    For i2 = 1 To NumberSelectedPipes
			    If SelectPipeArray(i2) = PipeIndex Then
				    i = i2
				    Exit For 
			    End If
		    Next i2
		    
		    If i > 0 Then
			    ' The last entry moves into the freed slot, so order is not kept. Example: entries
			    ' 5, 9, 2; removing 5 leaves 2, 9 with a count of 2. An index that is not found
			    ' leaves the array and count unchanged.
			    SelectPipeArray(i) = SelectPipeArray(NumberSelectedPipes)
			    NumberSelectedPipes = NumberSelectedPipes - 1
		    End If
	    End If
		
	End Sub
	
	''' <summary>
	''' Follows the same rules as pipe removal: the Selected flag is cleared, a single entry is
	''' emptied outright, and otherwise the last entry fills the found slot.
	''' </summary>
	Public Sub RemoveJctFromSelectedGroup(ByRef JctIndex As Integer)

		Dim i As Integer
        Dim I2 As Integer

        JctObj(JctIndex).Selected = False
	    If NumberSelectedJunctions = 1 Then
		    'This is case where object is only selected object. We can just clear out selected array.
		    
		    NumberSelectedJunctions = 0
	    Else
		    'Find the item in the selected array
		    
		    i = 0
		    For i2 = 1 To NumberSelectedJunctions
			    If SelectJctArray(i2) = JctIndex Then
				    i = i2
				    Exit For 
			    End If
		    Next i2
		    
		    If i > 0 Then
			    SelectJctArray(i) = SelectJctArray(NumberSelectedJunctions)
			    NumberSelectedJunctions = NumberSelectedJunctions - 1
		    End If
    	End If
  
    End Sub
	
	Public Sub RemoveAnnotationFromSelectedGroup(ByRef AnnotationIndex As Integer)

    End Sub


    ''' <summary>
    ''' Converts the preference index into a grid spacing based on 32. Index 0 gives 0, 1 gives 32 /
    ''' 4 = 8, 2 gives 32 and 3 gives 64. Any other index leaves Multiple at its default of 0.
    ''' </summary>
    Public Function GetGridSize() As Integer

        Dim Multiple As Integer
        Dim DefaultSize As Integer = 32
        Select Case WorkspacePref.GridSizeIndex
            Case 0

                Multiple = 0
            Case 1

                Multiple = DefaultSize / 4
            Case 2

                Multiple = DefaultSize
            Case 3

                Multiple = DefaultSize * 2
        End Select
        GetGridSize = Multiple

    End Function


    ''' <summary>
    ''' The base colour is used when there is no scenario manager or when the current number is 0 or
    ''' beyond NumScenarios. A disconnected current scenario gets the optimized colour. Otherwise
    ''' the colour follows the generation: 0 gives base, 1 gives child and 2 or more gives
    ''' grandchild.
    ''' </summary>
    Public Function GetWorkspaceColor() As Color

        If ScenarioMgr Is Nothing Then
            GetWorkspaceColor = WorkspacePref.WorkspaceBaseColor
        Else
            If ScenarioMgr.CurrentNumber > ScenarioMgr.NumScenarios Or ScenarioMgr.CurrentNumber = 0 Then
                GetWorkspaceColor = WorkspacePref.WorkspaceBaseColor
            ElseIf ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).DisconnectedFlag Then
                GetWorkspaceColor = WorkspacePref.WorkspaceOptimizedColor
            Else
                Select Case ScenarioMgr.Generation
                    Case 0
                        GetWorkspaceColor = WorkspacePref.WorkspaceBaseColor
                    Case 1
                        GetWorkspaceColor = WorkspacePref.WorkspaceChildColor
                    Case Else
                        GetWorkspaceColor = WorkspacePref.WorkspaceGrandChildColor
                End Select
            End If
        End If

    End Function
	
	''' <summary>
	''' Only -1, the Visual Basic value of True, turns on snapping after a drag; every other value
	''' turns it off. The raw integer is stored in the preference and converted to a Boolean for the
	''' toolbar check.
	''' </summary>
	Public Sub SetSnapToState(ByVal State As Integer)
		
        If State = -1 Then
            FORMWorkspace.DiagramWS.GridSnapDrag = GoViewSnapStyle.After
        Else
            FORMWorkspace.DiagramWS.GridSnapDrag = GoViewSnapStyle.None
        End If
            
        WorkspacePref.SnapToGrid = State
        FORMMenus.tb_Arrange_SnaptoGrid.Checked = State
				
	End Sub
	

	Public Sub SetOrthogonalState(ByRef State As Boolean, Optional ByRef SuppressQuestion As Boolean = False)
		
	End Sub
	
	Public Sub SetIsometricState(ByRef State As Boolean, Optional ByRef SuppressQuestion As Boolean = False)
		
    End Sub

    ''' <summary>
    ''' Does nothing while snap to grid is off. Each junction is snapped and then pushed off any
    ''' junction it now overlaps. Pipes are snapped after all junctions have settled.
    ''' </summary>
    Public Sub SnapAllPipeAndJunctions(Optional ByRef UpdateWorkspaceFlag As Boolean = True, Optional ByRef OverRideLock As Boolean = False)

        Dim i As Integer
        Dim j As Integer

        'Do not snap junctions if snap to grid is turned off
        If WorkspacePref.SnapToGrid = 0 Then Exit Sub

        For i = 1 To MaxJctIndex
            With JctObj(i)
                Call .GoJunction.AFTSnapToGrid(FORMWorkspace.DiagramWS)
                Call MoveJunctionOffAJunction(.GoJunction, FORMWorkspace.DiagramWS, False)
            End With
        Next i
        For j = 1 To MaxPipeIndex
            Call PipeObj(j).GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS)
        Next j

	End Sub
	
	''' <summary>
	''' Looks for interior vertices (2 to NumVerticies - 1) that sit exactly on any other vertex,
	''' including the endpoints. Returns True if one is found; with fewer than three vertices the
	''' loop never runs and the result is False. Example: (0,0), (5,5), (5,5), (9,0) matches at i =
	''' 3, which is removed when RemoveVertices is set.
	''' </summary>
	Public Function DuplicatePipeVertices(ByRef PipeIndex As Integer, Optional ByRef RemoveVertices As Boolean = False) As Boolean
	
		Dim i As Integer
		Dim j As Integer
		Dim StartIndex As Integer
		Dim EndIndex As Integer
		
		
        With PipeObj(PipeIndex)
            StartIndex = .NumVerticies - 1
            EndIndex = 2
            ' Walking downward means a removal only shifts vertices that have already been
            ' checked. The inner loop reads NumVerticies afresh for each i, so it sees the reduced
            ' count.
            For i = StartIndex To EndIndex Step -1
                For j = 1 To .NumVerticies
                    If j <> i AndAlso .Xwksp(i) = .Xwksp(j) And .Ywksp(i) = .Ywksp(j) Then
                        DuplicatePipeVertices = True
                        If RemoveVertices Then
                            .RemoveVertex(i)
                            Exit For
                        End If
                    End If
                Next j
            Next i
        End With
	
	End Function
    
    ''' <summary>
    ''' The minimum pipe length is a fixed clearance of 8, in the diagram's coordinate units.
    ''' </summary>
    Public Function MinPipeLength() As Single

        Dim EndPointClearance As Single
        EndPointClearance = 8
        MinPipeLength = EndPointClearance

    End Function
	
	Public Sub RefreshObjectStatus()
	
        ' The model status is recomputed only while the show-object-status toolbar button is
        ' pressed.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then Call SetModelDefinedStatus(0, True)
				
	End Sub
	
    Public Sub MoveJunctionOffAJunction(ByVal jct As AFTDiagramJunction, ByVal diagram As RENVEVIADiagram, Optional ByRef JunctionWasMoved As Boolean = False)

        'If the user wants to drop a junction on top of another junction, we will move the junction a grid unit to the right.

        Dim Move As Boolean
        Dim objs As GoCollection
        Dim objsenum As GoCollectionEnumerator
        Dim o As GoObject
        Dim j2 As AFTDiagramJunction
        Dim p As AFTDiagramPipe

        Move = False
        Do While Not Move
            ' Picks objects lying in the junction's image bounds, using an explicit pick style and
            ' a limit of 100 objects.
            objs = diagram.PickObjectsInRectangle(True, True, jct.Image.Bounds, CType(2, GoPickInRectangleStyle), Nothing, 100)
            If Not objs Is Nothing Then

                'Get enumerator and iterate through the collection returned

                objsenum = objs.GetEnumerator
                ' Every branch below leaves this inner loop, so each pass looks only at the first
                ' object picked.
                Do While objsenum.MoveNext
                    o = objsenum.Current
                    If TypeOf o Is AFTDiagramJunction Then

                        'Only interested in other junctions
                        If o Is jct Then

                            'Found same junction, we can be sure that we have moved this junctions out to an empty location
                            Move = True
                            Exit Do
                        End If

                        j2 = o
                        If j2.Image.Bounds.IntersectsWith(jct.Image.Bounds) Then
                            'This is a junction. Move this guy a grid distance to the right

                            'Moving diagram for proper orthogonal and isometric handling
                            If diagram.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
                                ' Each step moves the junction right by one grid step: the
                                ' isometric snap distance on isometric diagrams, otherwise one
                                ' grid cell width. Example: a cell width of 10 moves a junction at
                                ' x = 40 to x = 50, and the next pass checks again.
                                Call jct.DoMove(diagram, jct.Location, New PointF(jct.Location.X + CType(diagram.Grid, AFTViewGrid).AFTIsometricSnapRightDistance, jct.Location.Y))
                            Else
                                Call jct.DoMove(diagram, jct.Location, New PointF(jct.Location.X + diagram.GridCellSize.Width, jct.Location.Y))
                            End If
                            JunctionWasMoved = True
                            ' MoveCounter goes up only when the moved junction differs from the
                            ' last one moved. Repeated steps of the same junction therefore count
                            ' once.
                            If LastJunctionIndex <> jct.AFTJunction.JctIndex Then
                                MoveCounter += 1
                            End If
                            LastJunctionIndex = jct.AFTJunction.JctIndex

                            'Move the pipes as well
                            If jct.Port.LinksCount > 0 Then
                                ' Links leaving the junction get their first point moved to the
                                ' new image centre, and links entering it get their last point, so
                                ' attached pipes follow the junction.
                                For Each p In jct.DestinationLinks

                                    Call DirectCast(p.RealLink, GoStroke).SetPoint(0, jct.Image.Center)

                                Next p
                                For Each p In jct.SourceLinks

                                    Call DirectCast(p.RealLink, GoStroke).SetPoint(DirectCast(p.RealLink, GoStroke).PointsCount - 1, jct.Image.Center)

                                Next p
                            End If
                            'Give it another shot
                            Move = False

                            ' Move stays False, so the outer loop picks again at the new location
                            ' until no overlapping junction comes first.
                            Exit Do
                        Else
                            'Not inteserted with existing junction. That's it, jump out
                            Move = True
                            Exit Do
                        End If
                    Else
                        'Not a junction .. usually a pipe. Jump out
                        Move = True
                        Exit Do
                    End If
                Loop

            Else

                'Nothing returned, this is a free space. Get out of here.

                Move = True
            End If

        Loop

    End Sub

	Public Sub FindBackgroundPicExtremeLocations(ByRef PrimaryWindow As Integer, ByRef FarthestOnLeft As Single, ByRef FarthestOnRight As Single, ByRef FarthestOnTop As Single, ByRef FarthestOnBottom As Single)
	
		Dim bpX As Single
		Dim bpY As Single
		Dim bpWidth As Single
		Dim bpHeight As Single
		Dim SkipObject As Boolean
		
		bpWidth = -1
		SkipObject = False
		' The extremes are widened only when the printer form is set to print the background
		' picture and a picture exists for the given window value.
		If My.Forms.PrinterForm.PrintBackgroundPicture Then
			Select Case PrimaryWindow
				Case 5
					If VisualOutput.ShowBackgroundPicture <> 0 Then
						SkipObject = True
						bpX = 0
						bpY = 0
					End If
				
				Case 1
					
					If FORMWorkspace.BackgroundPictureExists Then
						SkipObject = True
						bpX = 0
						bpY = 0
					End If
				Case Else
					
			End Select
		End If
		
		' A picture anchored at 0,0 pulls the left and top extremes down to 0 when they are
		' larger. Example: a FarthestOnLeft of 15 becomes 0.
		If SkipObject Then
			If bpX < FarthestOnLeft Then
				FarthestOnLeft = bpX
			End If
			If bpY < FarthestOnTop Then
				FarthestOnTop = bpY
			End If
			If bpWidth > FarthestOnRight Then
				FarthestOnRight = bpWidth
			End If
			If bpHeight > FarthestOnBottom Then
				FarthestOnBottom = bpHeight
			End If
		End If
		
	End Sub


    ''' <summary>
    ''' Builds one "header = value units" string per shown output column from the pipe's row in the
    ''' pipe output grid. Returns each string split on "=". Only slots 1 to Ctr are returned, so the
    ''' status text in slot 0 never appears and the "No Output" cases return an empty list.
    ''' </summary>
    Public Function FillPipeOutputPopup(ByRef Pipe As CPipe, Optional ByRef OutputType As Integer = 0) As List(Of String())
        Dim i As Integer
        Dim Col As Integer
        Dim BaseLabel As String
        Dim OutputArray(500) As String
        Dim Ctr As Integer
        Dim OutputString As String()
        Dim split As New List(Of String())

        ' Errors are ignored only in EXE mode; otherwise they propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Ctr = 0
        If Not OutputData.IsThereOutput Then
            OutputArray(0) = "No Output"
        ElseIf Not Pipe.ShowInOutput Then
            OutputArray(0) = "Pipe Output Hidden"
        ElseIf Not IsCurrentScenarioOutputDisplayed() Then
            OutputArray(0) = "Current Scenario Not Displayed"
        Else
            ' Rows are filled only for OutputType 0 or 2; any other type returns an empty list.
            If OutputType = 0 Or OutputType = 2 Then
                OutputArray(0) = "(Output Data)"
                With Pipe
                    Dim Row As Integer = .OutputGridRow
                    For Col = 1 To FORMOutput.GRD_PipeOutput.Cols - 1
                        Dim ParamID As Integer = -1
                        ' The grid column is mapped through the display order to a parameter
                        ' entry. Entries with a negative ParamID are skipped, so Ctr can be
                        ' smaller than the column count.
                        Dim ColActual As Integer = GetDisplayIndexFromColumn(OutputData.NumPipeParamsUsed, OutputData.DisplayOrderPipe, Col)
                        ParamID = OutputData.DisplayOrderPipe(ColActual).ParamID
                        Dim CurrentUnits As String = OutputData.DisplayOrderPipe(ColActual).OutputDisplayUnits
                        If ParamID >= 0 Then
                            BaseLabel = Non_vbCrLf_String(PipeOutputParams(ParamID).HeaderNoUnits)
                            Dim Value As Object = FORMOutput.GRD_PipeOutput.TextMatrix(Row, Col)
                            If IsNumeric(Value) Then
                                BaseLabel += " = " & FormattedNumber(CType(Value, Double), CType(Value, Double), CType(Value, Double), OutputData.Digits)
                            Else
                                BaseLabel += " = " & Value.ToString
                            End If
                            If PipeOutputParams(ParamID).UsesUnits Then
                                BaseLabel += " " & CurrentUnits
                            End If
                            Ctr += 1
                            OutputArray(Ctr) = BaseLabel
                        End If
                    Next Col
                End With
            End If
        End If

        For i = 1 To Ctr
            ' Every "=" splits the string, so a header or value containing "=" yields more than
            ' two pieces. Example: "Velocity = 3.2 feet/sec" gives "Velocity " and " 3.2
            ' feet/sec".
            OutputString = OutputArray(i).Split(New Char() {"="c})
            split.Add(OutputString)
        Next

        Return split

    End Function

    ''' <summary>
    ''' Chooses a status line or the junction's output grid row in the same order of checks as the
    ''' pipe popup, then resets the popup's sizeToLines to 0.
    ''' </summary>
    Public Sub FillJctOutputPopup(ByRef JctIndex As Integer)
        Dim Row As Integer
        Dim OutputArray(500) As String
        Dim Ctr As Integer

        If EXE_Mode Then On Error Resume Next

        Ctr = 0
        If Not OutputData.IsThereOutput Then
            OutputArray(0) = "No Output"
        ElseIf Not JctObj(JctIndex).ShowInOutput Then
            OutputArray(0) = "Junction Output Hidden"
        Else
            OutputArray(0) = "(Output Data)"
            Row = JctObj(JctIndex).OutputGridRow
        End If

        With FormPopUpDisplay
            .sizeToLines = 0
        End With

    End Sub

End Module
