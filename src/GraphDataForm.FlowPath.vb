Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports System.Math
Imports System.Reflection
Imports System.Threading.Thread
Imports Northwoods.Go
Imports Northwoods.Go.Draw


Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	' In this part of the Class, we have the following subroutines:
	'
	'AutoRun (PROPERTY AutoRun)
	'PageVisibleChanged
	'SetupGradelineGrid
	'SetupProfileGrid
	'FindFlowPath
	
	
	
	
	
	''' <summary>
	''' Orders the selected pipes (tags in SelectedPipeTags(1..NumPipes)) into one path. It fills
	''' PipePathTagArrayOrdered(1..NumPipes) and JctPathTagArrayOrdered(1..NumPipes+1) and leaves
	''' ReturnMessage empty only on success. On any failure it sets ReturnMessage, and the output
	''' arrays may be untouched or partly filled, so callers must test the message first.
	''' </summary>
	Friend Overloads Sub FindFlowPath(ByRef SelectedPipeTags() As Integer, _
                                ByRef NumPipes As Integer, _
                                ByRef PipePathTagArrayOrdered() As Integer, _
                                ByRef JctPathTagArrayOrdered() As Integer, _
                                ByRef ReturnMessage As String, _
                                Optional ByRef AllTransientDataRequired As Boolean = False)
		
		Dim ConnJcts(), ConnPipes() As Integer
		Dim ConnJctsArraySize As Integer
		Dim i, j, k As Integer
		Dim PipeIndex As Integer
		Dim DwnstrmJct, UpstrmJct As Integer
		Dim NumConnPipes As Integer
		Dim ConnPipesTag() As Integer
		' PipeFlow is indexed by pipe index, not tag, so tags go through PipeIndexFromTag before
		' every lookup.
		Dim PipeFlow(MaxPipeIndex) As Double
		Dim dotFlow, dotUstrm, dotDstrm As Single
		Dim dotFlow2, dotUstrm2, dotDstrm2 As Single
		Dim PipeHasFlowDirPipeIndex() As Integer
		Dim PipeIndex2 As Integer
		
		
		
		' Success is signalled by this staying empty.
		ReturnMessage = ""
		If NumPipes = 0 Then
			ReturnMessage = "No pipes in path."
			Exit Sub
		End If
		
		' Index 0 is never used. Entries start at 1 and ConnJctsArraySize counts them.
		ConnJcts = New Integer() {0}
		ConnPipes = New Integer() {0}
		ConnJctsArraySize = 0
		
		' GO THROUGH EACH OF THE SELECTED PIPES AND DETERMINE WHICH JUNCTIONS ARE NOT
		' ATTACHED TO OTHER PIPES IN THE SELECTION.  THEN LATER, MAKE THE PIPE CONNECTED
		' TO THAT JUNCTION THE FIRST PIPE IN THE PATH
		For j = 1 To NumPipes
			
			'FIND WHAT JUNCTIIONS ARE CONNECTED TO THE UPSTREAM END OF THE PIPE
			PipeIndex = PipeIndexFromTag(SelectedPipeTags(j))
			UpstrmJct = PipeObj(PipeIndex).UpstreamJctLabel
			NumConnPipes = 0
			For i = 1 To NumPipes
				If i <> j Then
					PipeIndex2 = PipeIndexFromTag(SelectedPipeTags(i))
					If UpstrmJct = PipeObj(PipeIndex2).UpstreamJctLabel Then
						NumConnPipes = NumConnPipes + 1
						' A selected pipe that meets this junction at both its ends is counted
						' twice here.
						ReDim Preserve ConnPipesTag(NumConnPipes)
						ConnPipesTag(NumConnPipes) = SelectedPipeTags(i)
					End If
					If UpstrmJct = PipeObj(PipeIndex2).DownstreamJctLabel Then
						NumConnPipes = NumConnPipes + 1
						ReDim Preserve ConnPipesTag(NumConnPipes)
						ConnPipesTag(NumConnPipes) = SelectedPipeTags(i)
					End If
				End If
			Next i
			' IF 2 PIPES ARE CONNECTED AT THIS JUNCTION, THEN IT'S NOT THE END OF THE PATH
			If NumConnPipes > 1 Then
				' Three or more selected pipes share this junction (this one plus at least two
				' others), so the selection branches.
				ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
				ReturnMessage = ReturnMessage & ToSTR(SelectedPipeTags(j))
				For i = 1 To NumConnPipes
					ReturnMessage = ReturnMessage & ", " & ToSTR(ConnPipesTag(i))
				Next i
				ReturnMessage = ReturnMessage & " all have " & ToSTR(UpstrmJct) & " as a connecting junction."
				ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
				Exit Sub
			End If
			' IF ONLY ONE PIPE IS CONNECTED AT THE JUNCTION, NOTE THE PIPE
			' AND JUNCTION AS A SIGN WE'VE FOUND THE START OR END OF THE PATH
			If NumConnPipes = 0 Then
				' A junction touched by no other selected pipe is a path end. An open path yields
				' exactly 2 such ends and a closed loop yields 0. A single selected pipe gives 2
				' entries naming the same pipe.
				ConnJctsArraySize = ConnJctsArraySize + 1
				ReDim Preserve ConnJcts(ConnJctsArraySize)
				ReDim Preserve ConnPipes(ConnJctsArraySize)
				ConnJcts(ConnJctsArraySize) = UpstrmJct
				ConnPipes(ConnJctsArraySize) = SelectedPipeTags(j)
			End If
			
			'FIND WHAT JUNCTIIONS ARE CONNECTED TO THE DOWNSTREAM END OF THE PIPE
			DwnstrmJct = PipeObj(PipeIndex).DownstreamJctLabel
			NumConnPipes = 0
			For i = 1 To NumPipes
				If i <> j Then
					PipeIndex2 = PipeIndexFromTag(SelectedPipeTags(i))
					If DwnstrmJct = PipeObj(PipeIndex2).UpstreamJctLabel Then
						NumConnPipes = NumConnPipes + 1
						ReDim Preserve ConnPipesTag(NumConnPipes)
						ConnPipesTag(NumConnPipes) = SelectedPipeTags(i)
					End If
					If DwnstrmJct = PipeObj(PipeIndex2).DownstreamJctLabel Then
						NumConnPipes = NumConnPipes + 1
						ReDim Preserve ConnPipesTag(NumConnPipes)
						ConnPipesTag(NumConnPipes) = SelectedPipeTags(i)
					End If
				End If
			Next i
			' IF 2 PIPES ARE CONNECTED AT THIS JUNCTION, THEN IT'S NOT THE END OF THE PATH.
			' IN THIS CASE, RETURN THE PATH AS MISSING A CONNECTION.
			If NumConnPipes > 1 Then
				ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
				ReturnMessage = ReturnMessage & ToSTR(SelectedPipeTags(j))
				For i = 1 To NumConnPipes
					ReturnMessage = ReturnMessage & ", " & ToSTR(ConnPipesTag(i))
				Next i
				ReturnMessage = ReturnMessage & " all have " & ToSTR(DwnstrmJct) & " as a connecting junction."
				ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
				Exit Sub
			End If
			' IF ONLY ONE PIPE IS CONNECTED AT THE JUNCTION, NOTE THE PIPE AND
			' JUNCTION AS A SIGN WE'VE FOUND THE START OR END OF THE PATH
			If NumConnPipes = 0 Then
				ConnJctsArraySize = ConnJctsArraySize + 1
				ReDim Preserve ConnJcts(ConnJctsArraySize)
				ReDim Preserve ConnPipes(ConnJctsArraySize)
				ConnJcts(ConnJctsArraySize) = DwnstrmJct
				ConnPipes(ConnJctsArraySize) = SelectedPipeTags(j)
			End If
		Next j
		' IF MORE THAN ONE PIPE IS CONNECTED TO 2 OR MORE JUNCTIONS,
		' THEN WE CAN'T FIGURE THE LOGISTICS OUT ANYWAY
		If ConnJctsArraySize > 2 Then
			' ConnPipes can hold the same pipe twice when both of its ends are free.
			RemDupsInIntArray(ConnPipes, ConnJctsArraySize)
			ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
			For i = 1 To ConnJctsArraySize
				ReturnMessage = ReturnMessage & ToSTR(ConnPipes(i))
				If i < ConnJctsArraySize Then
					ReturnMessage = ReturnMessage & ", "
				End If
			Next i
			ReturnMessage = ReturnMessage & " all are connected to junctions that end a path."
			ReturnMessage = ReturnMessage & " To be continuous, only 2 pipes should be connected"
			ReturnMessage = ReturnMessage & " junctions that end paths."
		ElseIf ConnJctsArraySize = 1 Then
			ReturnMessage = "The selected pipes do not form a continuous path. Only pipe "
			ReturnMessage = ReturnMessage & ToSTR(ConnPipes(1)) & " connected to " & ToSTR(ConnJcts(1))
			ReturnMessage = ReturnMessage & " is an end point to the path."
			ReturnMessage = ReturnMessage & " To be continuous, 2 pipes should be connected"
			ReturnMessage = ReturnMessage & " to end point junctions."
		Else
			' IF NONE OF THE PIPES AT THE ENDS OF THE PATH GO TO JUNCTIONS
			' CONNECTED TO A TANK SOURCE, RESERVOIR OR A FLOW BOUNDARY, THEN
			' FALL BACK TO USING THE FIRST PIPE IN THE PATH.
			If ConnJctsArraySize = 0 Then
				
				' Closed loop. Both path ends become one junction, and the two loop pipes meeting
				' there become the first and last pipes.
				ConnJctsArraySize = 2
				ReDim Preserve ConnJcts(ConnJctsArraySize)
				ReDim Preserve ConnPipes(ConnJctsArraySize)
				' 0 marks "no start junction found yet" for the search below.
				ConnJcts(1) = 0
				Dim Pipe1 As CPipe
				For i = 1 To NumPipes
					PipeIndex = PipeIndexFromTag(SelectedPipeTags(i))
					Pipe1 = PipeObj(PipeIndex)
					' A reservoir or tank beats a flow junction only within the same pipe. The
					' loop stops at the first pipe that matches anything, so an earlier pipe with
					' a flow junction wins over a later pipe with a reservoir.
					If JctObj(Pipe1.JctIndexAtPipeEnd(1)).JctType = JUNC_AB_RESERVOIR Or JctObj(Pipe1.JctIndexAtPipeEnd(1)).JctType = JUNC_AB_TANK Then
						ConnJcts(1) = JctObj(Pipe1.JctIndexAtPipeEnd(1)).Number
					ElseIf JctObj(Pipe1.JctIndexAtPipeEnd(2)).JctType = JUNC_AB_RESERVOIR Or JctObj(Pipe1.JctIndexAtPipeEnd(2)).JctType = JUNC_AB_TANK Then 
						ConnJcts(1) = JctObj(Pipe1.JctIndexAtPipeEnd(2)).Number
					ElseIf JctObj(Pipe1.JctIndexAtPipeEnd(1)).JctType = JUNC_FLOW Then 
                        ConnJcts(1) = JctObj(Pipe1.JctIndexAtPipeEnd(1)).Number
                    ElseIf JctObj(Pipe1.JctIndexAtPipeEnd(2)).JctType = JUNC_FLOW Then
                        ConnJcts(1) = JctObj(Pipe1.JctIndexAtPipeEnd(2)).Number
                    End If
					If ConnJcts(1) > 0 Then
						Exit For
					End If
					Pipe1 = Nothing
				Next i
				' IF NO PIPES CONNECTED TO A RESERVOIR OR TANK WERE FOUND, THEN
				' JUST USE THE FIRST PIPE
				If ConnJcts(1) = 0 Then
					PipeIndex = PipeIndexFromTag(SelectedPipeTags(1))
					ConnJcts(1) = JctObj(PipeObj(PipeIndex).JctIndexAtPipeEnd(1)).Number
				End If
				' MAKE THE SECOND END POINT JUNCT THE SAME AS THE FIRST
				ConnJcts(2) = ConnJcts(1)
				' From here j holds a junction index. Every later use of j re-initialises it in a
				' For.
				j = JctIndexFromTag(ConnJcts(1))
				ConnPipes(1) = 0
				ConnPipes(2) = 0
				Dim Pipe2 As CPipe
				For i = 1 To NumPipes
					PipeIndex = PipeIndexFromTag(SelectedPipeTags(i))
					Pipe2 = PipeObj(PipeIndex)
					' Slot 1 gets the pipe with OutputFlowPipe >= 0 at end 1 or < 0 at end 2, and
					' slot 2 gets the opposite case. The search stops once both slots are filled.
					If Pipe2.JctIndexAtPipeEnd(1) = j Then
						If Pipe2.OutputFlowPipe >= 0 Then
							ConnPipes(1) = Pipe2.Number
						Else
							ConnPipes(2) = Pipe2.Number
						End If
					End If
					If Pipe2.JctIndexAtPipeEnd(2) = j Then
						If Pipe2.OutputFlowPipe >= 0 Then
							ConnPipes(2) = Pipe2.Number
						Else
							ConnPipes(1) = Pipe2.Number
						End If
					End If
					Pipe2 = Nothing
					If ConnPipes(1) > 0 And ConnPipes(2) > 0 Then
						Exit For
					End If
				Next i
				If ConnPipes(1) = 0 Or ConnPipes(2) = 0 Then
					WriteLog()
					ReturnMessage = "There was an error finding the flow path"
					Exit Sub
				End If
			End If
			' GET THE FLOWS IN THE PIPES ON EITHER END OF THE SELECTED PATH.
			Call GetPipeOutputVars(PipeFlow, 4, COMPDATA.ParameterData.PreferredUnits(5), 0, True, True, -1, False, 3)
			dotFlow = PipeFlow(PipeIndexFromTag(ConnPipes(1)))
			dotFlow2 = PipeFlow(PipeIndexFromTag(ConnPipes(2)))
			' These Singles hold pipe indexes, not flows. They index PipeObj through implicit
			' conversion under Option Strict Off.
			dotUstrm = PipeIndexFromTag(ConnPipes(1))
			dotUstrm2 = PipeIndexFromTag(ConnPipes(2))
			'TEST TO SEE WHICH DIRECTION THE FLOWS ARE GOING
			If PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1) And dotFlow > 0 And (PipeObj(dotUstrm2).UpstreamJctLabel = ConnJcts(2) And dotFlow2 > 0) Then
				ReturnMessage = "The selected pipes form a continuous path, but"
				ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
				ReturnMessage = ReturnMessage & ToSTR(ConnPipes(1)) & " and " & ToSTR(ConnPipes(2)) & ")."
				ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
				ReturnMessage = ReturnMessage & " graph cannot be created."
			ElseIf PipeObj(dotUstrm).DownstreamJctLabel = ConnJcts(1) And dotFlow > 0 And (PipeObj(dotUstrm2).DownstreamJctLabel = ConnJcts(2) And dotFlow2 > 0) Then 
				ReturnMessage = "The selected pipes form a continuous path, but"
				ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
				ReturnMessage = ReturnMessage & ToSTR(ConnPipes(1)) & " and " & ToSTR(ConnPipes(2)) & ")."
				ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
				ReturnMessage = ReturnMessage & " graph cannot be created."
			ElseIf PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1) And dotFlow < 0 And (PipeObj(dotUstrm2).DownstreamJctLabel = ConnJcts(2) And dotFlow2 > 0) Then 
				ReturnMessage = "The selected pipes form a continuous path, but"
				ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
				ReturnMessage = ReturnMessage & ToSTR(ConnPipes(1)) & " and " & ToSTR(ConnPipes(2)) & ")."
				ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
				ReturnMessage = ReturnMessage & " graph cannot be created."
			ElseIf (PipeObj(dotUstrm).DownstreamJctLabel = ConnJcts(1) And dotFlow < 0 And (PipeObj(dotUstrm2).UpstreamJctLabel = ConnJcts(2) And dotFlow2 > 0)) Or (PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1) And dotFlow > 0 And (PipeObj(dotUstrm2).DownstreamJctLabel = ConnJcts(2) And dotFlow2 < 0)) Then 
				ReturnMessage = "The selected pipes form a continuous path, but"
				ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
				ReturnMessage = ReturnMessage & ToSTR(ConnPipes(1)) & " and " & ToSTR(ConnPipes(2)) & ")."
				ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
				ReturnMessage = ReturnMessage & " graph cannot be created."
			Else
				'----------------------------------------------------------------------------------------
				'RESET THE TAG'S TO THE FIRST CONNECTED PIPE IN THE PATH AND THE LAST
				'MAKE THE NODE AT THE FIRST PIPE THE STARTING JUNCT
				' FIND THE FIRST, SECOND, THIRD, ETC. PIPE AND JUNCTION IN THE PATH
				' BASED ON THE PIPE FLOWS
				ReDim PipePathTagArrayOrdered(NumPipes)
				' NumPipes pipes have NumPipes+1 junctions. For a closed loop the first and last
				' entries are the same junction.
				ReDim JctPathTagArrayOrdered(NumPipes + 1)
				ReDim PipeHasFlowDirPipeIndex(NumPipes)
				' The empty branches only test whether either end pipe carries flow away from its
				' end junction into the path. Only when neither does are both flows zeroed to
				' force the default start below.
				If (PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1) And dotFlow >= 0) Then
				ElseIf (PipeObj(dotUstrm).DownstreamJctLabel = ConnJcts(1) And dotFlow < 0) Then 
				ElseIf (PipeObj(dotUstrm2).UpstreamJctLabel = ConnJcts(2) And dotFlow2 >= 0) Then 
				ElseIf (PipeObj(dotUstrm2).DownstreamJctLabel = ConnJcts(2) And dotFlow2 < 0) Then
				Else
					' IF THE FLOWS AT THE ENDS ARE WHAT LIKELY OCCURS TO GIVE US
					' A STAGNATION POINT IN THE PATH, THEN WE HAVE TO MAKE UP WHICH
					' END WE WILL CONSIDER THE FIRST PIPE AND JUNCTION IN THE PATH
					dotFlow = 0
					dotFlow2 = 0
				End If
				' Also reached when both end flows are exactly zero. The start becomes whichever
				' end pipe has its upstream label at the end junction, else end 1.
				If dotFlow = 0 And dotFlow2 = 0 Then
					If ((PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1))) Then
						PipePathTagArrayOrdered(1) = ConnPipes(1)
						JctPathTagArrayOrdered(1) = ConnJcts(1)
						PipePathTagArrayOrdered(NumPipes) = ConnPipes(2)
						JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(2)
						PipeHasFlowDirPipeIndex(1) = 1
						k = PipeObj(dotUstrm).DownstreamJctLabel
					ElseIf ((PipeObj(dotUstrm2).UpstreamJctLabel = ConnJcts(2))) Then 
						PipePathTagArrayOrdered(1) = ConnPipes(2)
						JctPathTagArrayOrdered(1) = ConnJcts(2)
						PipePathTagArrayOrdered(NumPipes) = ConnPipes(1)
						JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(1)
						PipeHasFlowDirPipeIndex(1) = 1
						k = PipeObj(dotUstrm2).DownstreamJctLabel
					Else
						PipePathTagArrayOrdered(1) = ConnPipes(1)
						JctPathTagArrayOrdered(1) = ConnJcts(1)
						PipePathTagArrayOrdered(NumPipes) = ConnPipes(2)
						JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(2)
						PipeHasFlowDirPipeIndex(1) = 1
						k = PipeObj(dotUstrm).DownstreamJctLabel
					End If
				ElseIf ((PipeObj(dotUstrm).UpstreamJctLabel = ConnJcts(1) And dotFlow >= 0)) Then 
					' NOW WE KNOW WHICH PIPE AND JUNCTION TO TIE TO LABEL #1
					' PIPE #1 AND JUNCTION #1 ARE UPSTREAM AND FLOW IS OUT OF PIPE #1
					PipePathTagArrayOrdered(1) = ConnPipes(1)
					JctPathTagArrayOrdered(1) = ConnJcts(1)
					' The walk below overwrites this slot. The preset value survives only if no
					' pipe matches at the last step.
					PipePathTagArrayOrdered(NumPipes) = ConnPipes(2)
					JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(2)
					' PipeHasFlowDirPipeIndex is +1 when the pipe is walked upstream-to-downstream
					' and -1 when walked in reverse. k is the junction label at the far end, where
					' the next pipe must attach.
					PipeHasFlowDirPipeIndex(1) = 1
					k = PipeObj(dotUstrm).DownstreamJctLabel
				ElseIf ((PipeObj(dotUstrm).DownstreamJctLabel = ConnJcts(1) And dotFlow <= 0)) Then 
					' NOW WE KNOW WHICH PIPE AND JUNCTION TO TIE TO LABEL #1
					' PIPE #1 AND JUNCTION #1 ARE DOWNSTREAM AND FLOW IS INTO PIPE #1
					PipePathTagArrayOrdered(1) = ConnPipes(1)
					JctPathTagArrayOrdered(1) = ConnJcts(1)
					PipePathTagArrayOrdered(NumPipes) = ConnPipes(2)
					JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(2)
					PipeHasFlowDirPipeIndex(1) = -1
					k = PipeObj(dotUstrm).UpstreamJctLabel
				ElseIf ((PipeObj(dotUstrm2).UpstreamJctLabel = ConnJcts(2) And dotFlow2 >= 0)) Then 
					' PIPE #2 AND JUNCTION #2 ARE UPSTREAM AND FLOW IS OUT OF PIPE #2
					PipePathTagArrayOrdered(1) = ConnPipes(2)
					JctPathTagArrayOrdered(1) = ConnJcts(2)
					PipePathTagArrayOrdered(NumPipes) = ConnPipes(1)
					JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(1)
					PipeHasFlowDirPipeIndex(1) = 1
					k = PipeObj(dotUstrm2).DownstreamJctLabel
				ElseIf ((PipeObj(dotUstrm2).DownstreamJctLabel = ConnJcts(2) And dotFlow2 <= 0)) Then 
					' NOW WE KNOW WHICH PIPE AND JUNCTION TO TIE TO LABEL #2
					' PIPE #2 AND JUNCTION #2 ARE DOWNSTREAM AND FLOW IS INTO PIPE #2
					PipePathTagArrayOrdered(1) = ConnPipes(2)
					JctPathTagArrayOrdered(1) = ConnJcts(2)
					PipePathTagArrayOrdered(NumPipes) = ConnPipes(1)
					JctPathTagArrayOrdered(NumPipes + 1) = ConnJcts(1)
					PipeHasFlowDirPipeIndex(1) = -1
					k = PipeObj(dotUstrm2).UpstreamJctLabel
				Else
					ReturnMessage = "Could not form a well defined continuous path for selected pipes."
					ReturnMessage = ReturnMessage & " Graph cannot be created."
					Exit Sub
				End If
				' Example: P1 A→B, P2 C→B, P3 C→D, with flow out of A. The walk gives P1 (+1,
				' k=B), then P2 matched on its downstream B (-1, k=C), then P3 matched on its
				' upstream C (+1, k=D). Junctions come out as A, B, C, with D preset in slot 4.
				For j = 2 To NumPipes
					For i = 1 To NumPipes
						' Only the immediately previous pipe is excluded, so the walk can step
						' back onto an earlier pipe. The duplicate check below rejects that.
						If PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).UpstreamJctLabel = k And PipePathTagArrayOrdered(j - 1) <> SelectedPipeTags(i) Then
							PipePathTagArrayOrdered(j) = SelectedPipeTags(i)
							JctPathTagArrayOrdered(j) = PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).UpstreamJctLabel
							PipeHasFlowDirPipeIndex(j) = 1
							k = PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).DownstreamJctLabel
							Exit For 'NOW I NEED TO FIND NEXT PIPE FORWARD
						ElseIf PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).DownstreamJctLabel = k And PipePathTagArrayOrdered(j - 1) <> SelectedPipeTags(i) Then 
							PipePathTagArrayOrdered(j) = SelectedPipeTags(i)
							JctPathTagArrayOrdered(j) = PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).DownstreamJctLabel
							PipeHasFlowDirPipeIndex(j) = -1
							k = PipeObj(PipeIndexFromTag(SelectedPipeTags(i))).UpstreamJctLabel
							Exit For 'NOW I NEED TO FIND NEXT PIPE FORWARD
						End If
					Next i
				Next j
				' MESSAGE OUT IF WE CAN'T FIND ONE OF THE PIPES OR JUNCTIONS
				For j = 1 To NumPipes
					' ReDim zero-fills the arrays, so a slot the walk never reached is still 0.
					If PipePathTagArrayOrdered(j) = 0 Then
						ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
						Exit Sub
					End If
				Next j
				For j = 1 To NumPipes + 1
					If JctPathTagArrayOrdered(j) = 0 Then
						ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
						Exit Sub
					End If
				Next j
				' Check for repeated instances of a pipe in the ordered path
				For j = 1 To NumPipes
					For i = 1 To NumPipes
						If i <> j Then
							If PipePathTagArrayOrdered(j) = PipePathTagArrayOrdered(i) Then
								ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
								Exit Sub
							End If
						End If
					Next i
				Next j
			End If
		End If
	End Sub
	Private Sub SetupProfileGrid()
		
		If OutputData.IsThereOutput = 0 Then
			Exit Sub
		End If
		
		
	End Sub
	Private Sub SetupGradelineGrid(Optional ByRef AllTransientDataRequired As Boolean = False)
		
	End Sub
	
	Public Property AutoRun() As Boolean
		Get
			AutoRun = _AutoRun
		End Get
		Set(ByVal Value As Boolean)
			_AutoRun = Value
		End Set
	End Property
	
	Public Sub PageVisibleChanged(ByVal o As Object, ByVal e As EventArgs)
		Dim page As XtraTabPage
		page = o
		
	End Sub

End Class
