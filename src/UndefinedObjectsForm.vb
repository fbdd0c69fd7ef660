' Shows the pipes and junctions that are not yet fully defined, and lists the missing properties
' of whichever one the user picks. LoadListBoxes fills the two lists in number order. Each pipe
' row stores its negative object index and each junction row its positive index, so every handler
' tells the two kinds apart by sign; a value of 0 marks the "All ... Are Defined" placeholder.
' Selecting a row fills the property list and highlights the object in the workspace diagram,
' while Copy and Save write every listed object with its missing properties. Option Compare Text
' makes the string comparisons here case-insensitive.
Option Compare Text
#Region "Imports"
Imports System.Windows.Forms.Application

Imports CodeBase.GlobalMod
Imports CodeBase.CommonStrings
Imports CodeBase.CommonMath
Imports CodeBase.CommonSort
Imports CodeBase.CommonControls
Imports CodeBase.CommonGeneral
Imports CodeBase.COMPDATA
Imports CodeBase.WORKMOD
Imports Northwoods.Go
#End Region

Friend Class UndefinedObjectsForm
	Inherits System.Windows.Forms.Form
    Public AFTListBoxesInitialized As Boolean = False
    ''' <summary>
    ''' Set while lists are being filled or their selection is changed by code, so that
    ''' LST_Undefined_SelectedIndexChanged returns at once instead of reacting to those changes.
    ''' </summary>
    Private LoadFlag As Boolean
	Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click
		Me.Close()
		
	End Sub
	Private Sub BTN_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Copy.Click

		Dim PipeIndex As Integer
		Dim JctIndex As Integer
		Dim NumLines As Integer
		Dim LineString(1) As String
		Dim FirstLine As Boolean
		Dim IDX As Integer
		Dim I As Integer
		
		'---> Clear the SAVE String
		StringObj.Clear()
		
		' FirstLine puts a blank line between objects but none before the first.
		FirstLine = True
		
		With LST_UndefinedPipes
			For IDX = 0 To .AFTList.Count - 1
				' Pipe rows store negative indices, so Abs gives the object index; for example, a
				' row value of -3 gives PipeObj(3).
				PipeIndex = Math.Abs(.AFTListGetValueByIndex(IDX))
				' A value of 0 is the "All Pipes Are Defined" row, which is the only row in that
				' case, so the loop stops.
				If PipeIndex = 0 Then Exit For
				' Besides returning the lines, this call reloads LST_UndefinedProperties with this
				' pipe's properties.
				FillPipePropertyDefList(PipeIndex, NumLines, LineString)
				
				If FirstLine = False Then
					StringObj.Add(ControlChars.NewLine & ControlChars.NewLine)
				Else
					FirstLine = False
				End If
				StringObj.Add(PipeObj(PipeIndex).NumberAndName(True, 1, False))
				For I = 1 To NumLines
					StringObj.Add(ControlChars.NewLine & ControlChars.Tab & LineString(I))
				Next 
			Next 
		End With

        With LST_UndefinedJcts
            For IDX = 0 To .AFTList.Count - 1
                JctIndex = .AFTListGetValueByIndex(IDX)
                ' Junction rows hold positive indices; 0 means the placeholder row.
                If JctIndex <= 0 Then Exit For
                FillJctPropertyDefList(JctIndex, NumLines, LineString)

                If FirstLine = False Then
                    StringObj.Add(ControlChars.NewLine & ControlChars.NewLine)
                Else
                    FirstLine = False
                End If
                StringObj.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                For I = 1 To NumLines
                    StringObj.Add(ControlChars.NewLine & ControlChars.Tab & LineString(I))
                Next
            Next
        End With

		With My.Computer.Clipboard
			.Clear()
			' The clipboard is set only when StringObj exists; otherwise it is left cleared.
			If StringObj Is Nothing = False Then .SetText(StringObj.Data())
		End With 
		
		'---> Clear the SAVE String
		StringObj.Clear()
		
		' The Fill calls above left the property list showing the last object copied, so it is
		' emptied when no pipe row is selected.
		If LST_UndefinedPipes.SelectedIndex = -1 Then
			With LST_UndefinedProperties
				.BindStart()
				.BindEnd()
			End With 
		End If
		
	End Sub
	
	''' <summary>
	''' Collects the object indices selected in the given list and highlights them in the diagram.
	''' When exactly one object ends up selected, the view is centred on it.
	''' </summary>
	Private Sub FindObjects(ByVal lst As AFTListBox)

		' In EXE_Mode, errors in this routine are skipped instead of stopping it.
		If EXE_Mode = True Then On Error Resume Next

		Dim p As Integer
		Dim jct As Integer


		Dim pipes As New List(Of Integer)
		Dim jcts As New List(Of Integer)

		' Only the list that raised the event contributes, so the other index list passes to
		' SelectObjectGraphics empty.
		If lst Is LST_UndefinedPipes Then
			For Each selectedindex As Integer In Me.LST_UndefinedPipes.SelectedIndices
				' The stored row value is passed as is, so pipe entries are negative indices.
				p = Me.LST_UndefinedPipes.Items(selectedindex).value
				pipes.Add(p)
			Next
		End If

		If lst Is LST_UndefinedJcts Then
			For Each selectedindex As Integer In Me.LST_UndefinedJcts.SelectedIndices
				jct = Me.LST_UndefinedJcts.Items(selectedindex).value
				jcts.Add(jct)
			Next
		End If

		SelectObjectGraphics(pipes, jcts)

		' Centre on the object only when the diagram selection holds exactly one item; otherwise
		' request NoChange with an origin point.
		If FORMWorkspace.DiagramWS.Selection.Count = 1 Then
			Dim e As Northwoods.Go.GoCollectionEnumerator = FORMWorkspace.DiagramWS.Selection.GetEnumerator()
			e.MoveNext()
			FORMWorkspace.DiagramWS.RENVEVIASetCenter(RENVEVIADiagram.RENVEVIASetCenterEnum.Point, e.Current.Location)
		Else
			FORMWorkspace.DiagramWS.RENVEVIASetCenter(RENVEVIADiagram.RENVEVIASetCenterEnum.NoChange, New Point(0, 0))
		End If

	End Sub

	''' <summary>
	''' Writes the same report as Copy to a text file chosen by the user, starting with a header
	''' line that names the project.
	''' </summary>
	Private Sub BTN_Save_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Save.Click
		Dim FF As Integer
		Dim JctIndex As Integer
		Dim NumLines As Integer
		Dim LineString(1) As String
		Dim ErrorMsg As String
		Dim i As Integer
		Dim IDX As Integer

		Dim PipeIndex As Integer

		With FORMMDI.CMDialogSave
			.OverwritePrompt = True
			.CheckPathExists = True
			.ShowHelp = True
			.Title = "Save Undefined Objects As"
			.Filter = "Text (*.txt)|*.txt"
			.FilterIndex = 1
			.DefaultExt = ".txt"
			.FileName = "undefined objects.txt"

			'---> Show the Save As dialog box
			If .ShowDialog() = DialogResult.Cancel Then
				'----> Do Nothing
				Exit Sub
			End If
		End With

		' If Err holds an error number at this point, its message from CMDialogErrorCheck is shown
		' and no file is opened.
		If Err.Number Then
			ErrorMsg = "The following error occurred while saving to file:" & ControlChars.NewLine & ControlChars.NewLine
			ErrorMsg = ErrorMsg & Space(6) & CMDialogErrorCheck(Err.Number)

			MsgBox(ErrorMsg, MsgBoxStyle.Exclamation, AFTAppName)
			Exit Sub
		End If

		' FileOpen in Output mode creates the chosen file or replaces its contents.
		FF = FreeFile()
		FileOpen(FF, FORMMDI.CMDialogSave.FileName, OpenMode.Output)
		PrintLine(FF, "Undefined Objects for: " & ProjectPathName)


		'---> First save the Pipes
		With LST_UndefinedPipes
			For IDX = 0 To .AFTList.Count - 1
				PipeIndex = Math.Abs(.AFTListGetValueByIndex(IDX))
				If PipeIndex = 0 Then Exit For
				FillPipePropertyDefList(PipeIndex, NumLines, LineString)

				' Each object is preceded by a blank line, then its number and name, then one
				' tab-indented line per missing property.
				PrintLine(FF, "")
				PrintLine(FF, PipeObj(PipeIndex).NumberAndName(True, 1, False))
				For i = 1 To NumLines
					PrintLine(FF, ControlChars.Tab & LineString(i))
				Next
			Next
		End With
        With LST_UndefinedJcts
            For IDX = 0 To .AFTList.Count - 1
                JctIndex = .AFTListGetValueByIndex(IDX)
                If JctIndex <= 0 Then Exit For
                FillJctPropertyDefList(JctIndex, NumLines, LineString)

                PrintLine(FF, "")
                PrintLine(FF, JctObj(JctIndex).NumberAndName(True, 1, False))
                For i = 1 To NumLines
                    PrintLine(FF, ControlChars.Tab & LineString(i))
                Next
            Next
        End With

		' As in Copy, the Fill calls have reloaded the property list, so it is cleared unless
		' exactly one pipe row is selected.
		FileClose(FF)

		'---> Update the Display
		'> If no Speific Undefined Pipe is selected
		' then just clear the Undefined Properties
		' These will be refreshed when the speic PIPE is SELECTED
		If LST_UndefinedPipes.SelectedItems.Count <> 1 Then
			With LST_UndefinedProperties
				.BindStart()
				.BindEnd()
			End With
		End If

	End Sub

	''' <summary>
	''' Hides the workspace panel that hosts this form.
	''' </summary>
	Private Sub UndefinedObjectsForm_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
		FORMWorkspace.pnlUndefined.Visible = False
	End Sub

	Private Sub UndefinedObjectsForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then Me.Close()
	End Sub

    Private Sub UndefinedObjectsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetFonts(Me)

        ' Each panel is given a quarter of the form height.
        AftPanel1.Height = Me.Height / 4
        AftPanel2.Height = Me.Height / 4

        FORMWorkspace.pnlUndefined.Width = Me.Width

        '---> Now we can fill the list boxes
        LoadListBoxes()
    End Sub

	''' <summary>
	''' Builds both lists in ascending object number and shows only objects whose Defined flag is
	''' False. Any exception is shown in a message box.
	''' </summary>
	Private Sub LoadListBoxes()

		Try
			Dim J As Integer
			Dim i As Integer
			Dim Jct() As Integer
			Dim Ordr() As Integer
			Dim Strang1 As String
			Dim IDX As Integer
			Dim L As Integer


			LoadFlag = True

			' Ordr is filled at positions 1..MaxPipeIndex with pipe numbers, then given with its
			' count to Sort_Integer_Array. The loop below reads those same positions.
			If MaxPipeIndex > 0 Then
				ReDim Ordr(MaxPipeIndex)
				For IDX = 1 To MaxPipeIndex
					Ordr(IDX) = PipeObj(IDX).Number
				Next
			End If
			Sort_Integer_Array(Ordr, MaxPipeIndex)

			If MaxJctIndex > 0 Then
				ReDim Jct(MaxJctIndex)
				For IDX = 1 To MaxJctIndex
					Jct(IDX) = JctObj(IDX).Number
				Next
			End If

			Sort_Integer_Array(Jct, MaxJctIndex)

			With LST_UndefinedPipes
				.BindStart()
				For L = 1 To MaxPipeIndex
					' Maps a pipe number back to its object index. For example, if number 7
					' belongs to index 3 and that pipe is undefined, the row reads "7<Tab>name"
					' with value -3.
					i = PipeIndexFromTag(Ordr(L))
					If PipeObj(i).Defined = False Then
						.AFTListAdd((ToSTR(Ordr(L)) & ControlChars.Tab & PipeObj(i).Name), -i)
					End If
				Next L
				.BindEnd()
				' An empty list gets one placeholder row with value 0, which every handler treats
				' as "nothing to act on".
				If .Items.Count = 0 Then
					.BindStart()
					.AFTListAdd("All Pipes Are Defined", 0)
					.BindEnd()
				End If
				' Starting with no selection means the property list stays empty until the user
				' picks a row.
				.SelectedIndex = - 1
			End With

			With LST_UndefinedJcts
				.BindStart()
				For L = 1 To MaxJctIndex
					J = JctIndexFromTag(Jct(L))
					If JctObj(J).Defined = False Then
						Strang1 = ToSTR(Jct(L)) & ControlChars.Tab & JctObj(J).Name
						' The junction type is added in parentheses only when the name is not
						' already the type text, so a junction still named after its type shows it
						' once.
						If JctObj(J).Name <> JunctionTypeText(JctObj(J).JctType) Then
							Strang1 = Strang1 & ControlChars.Tab & AddParen(JunctionTypeText(JctObj(J).JctType), False)
						End If
						.AFTListAdd(Strang1, J)
					End If
				Next L
				.BindEnd()
				If .Items.Count = 0 Then
					.BindStart()
					.AFTListAdd("All Junctions Are Defined", 0)
					.BindEnd()
				End If
				.SelectedIndex = - 1
			End With

            LBL_UndefinedProperties.Text = "&Undefined Properties:"

            ' LoadFlag is reset only on the normal path. If an exception is caught, it stays True
            ' and the selection handler keeps returning early.
            LoadFlag = False

		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Opens the double-clicked object in the workspace and closes the form with Retry. A value of
	''' -4 sets WorkspacePipeIndex to 4 and WorkspaceJctIndex to 0, a value of 4 does the reverse,
	''' and the placeholder value 0 is ignored.
	''' </summary>
	Private Sub LST_Undefined_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_UndefinedJcts.DoubleClick, LST_UndefinedPipes.DoubleClick
		Dim idx As Integer = CType(sender, AFTListBox).AFTListSelectedValue()
		If idx = 0 Then Exit Sub
		If idx < 0 Then
			idx = Math.Abs(idx)
			With FORMWorkspace
				.WorkspaceJctIndex = 0
				.WorkspacePipeIndex = idx
			End With
		Else
			With FORMWorkspace
				.WorkspaceJctIndex = idx
				.WorkspacePipeIndex = 0
			End With
		End If
		FindObjects(CType(sender, AFTListBox))
		'---> Now Close the DialogBox and return
		Me.DialogResult = Windows.Forms.DialogResult.Retry
		Me.Close()
	End Sub

	Private Sub LST_Undefined_SelectedIndexChanged(ByVal o As Object, ByVal eventArgs As System.EventArgs) Handles LST_UndefinedPipes.SelectedIndexChanged, LST_UndefinedJcts.SelectedIndexChanged
		Dim CurrentIndex As Integer
		Dim Idx As Integer
		Dim NumLines As Integer
		Dim LineString(1) As String
		Dim Lst As AFTListBox = CType(o, AFTListBox)

		If Lst.SelectedIndex = -1 Then Exit Sub

		'---> Avoid looping through this routine
		'> when adding items to the Undefined List boxes
        If LoadFlag = True Then Exit Sub
		' Selection in one list clears the other, so only one object is shown at a time. LoadFlag
		' stops those cleared lists from re-entering this handler.
		If Lst Is LST_UndefinedJcts Then
			LoadFlag = True
            LST_UndefinedPipes.SelectedIndex = -1
            LST_UndefinedPipes.SelectedIndex = -1
			LoadFlag = False
		Else
			LoadFlag = True
            LST_UndefinedJcts.SelectedIndex = -1
            LST_UndefinedJcts.SelectedIndex = -1
			LoadFlag = False
		End If


		'---> Fill the Undefined Property List
		Idx = Lst.AFTListSelectedValue()
		' A value of 0 is the placeholder row, so the property list is emptied by binding nothing.
		If Idx = 0 Then
			With LST_UndefinedProperties
				.BindStart()
				.BindEnd()
			End With
			'---> Fill the Undefined Property List
		Else
			If Idx < 0 Then
				CurrentIndex = PipeObj(Math.Abs(Idx)).Number
				LBL_UndefinedProperties.Text = "&Undefined Properties for Pipe " & ToSTR(CurrentIndex) & ":"
				LBL_UndefinedProperties.Image = lblPipe.Image
				Call FillPipePropertyDefList(Math.Abs(Idx), NumLines, LineString)
			Else
                CurrentIndex = JctObj(Math.Abs(Idx)).Number
                LBL_UndefinedProperties.Text = "&Undefined Properties for " & " Junction " & ToSTR(CurrentIndex) & ":"
                ' Junction rows show the junction's own diagram image beside the label, while pipe
                ' rows use the lblPipe image.
                LBL_UndefinedProperties.Image = JctObj(Math.Abs(Idx)).GoJunction.Image.Image
                Call FillJctPropertyDefList(Math.Abs(Idx), NumLines, LineString)
			End If
			FindObjects(Lst)
		End If
	End Sub
	
	''' <summary>
	''' Gathers the junction's missing-property lines into LineString(1..NumLines), shows them in
	''' LST_UndefinedProperties and returns them to Copy and Save.
	''' </summary>
	Private Sub FillJctPropertyDefList(ByRef JctIndex As Integer, ByRef NumLines As Integer, ByRef LineString As String())
		
		Dim itm As Integer
		Dim ReturnValue As Boolean
		Dim ThisLine As Integer
		Dim PropertyString As String
		
		' Because LineString is ByRef, the caller's array is replaced with one indexed 0..100;
		' lines are stored from index 1, so at most 100 fit.
		ReDim LineString(100)
		
		If EXE_Mode = True Then On Error Resume Next
		With JctObj(JctIndex)
			ReturnValue = .IsJctDefined(False, True)
		End With 
		ThisLine = 0
		NumLines = 0
		' ThisLine starts at 0 and is passed on each call. While it comes back positive,
		' PropertyString holds another line to keep, and a value of 0 or less ends the loop.
		Do 
			With JctObj(JctIndex)
				.GetPropertyDefinedString(ThisLine, 0, True, PropertyString)
			End With 
			If ThisLine > 0 Then
				NumLines = NumLines + 1
				LineString(NumLines) = PropertyString
			End If 
		Loop While ThisLine > 0 
		
		'---> Load the list box
		With LST_UndefinedProperties
			.BindStart()
			For itm = 1 To NumLines
				' Every property row gets the value -1, so these rows are never read as object
				' indices.
				.AFTListAdd(Trim(LineString(itm)), -1)
			Next 
			.BindEnd()
			.SelectedIndex = - 1
		End With 
		
	End Sub
	
	''' <summary>
	''' Pipe version of FillJctPropertyDefList: the same line collection, 100-line array and
	''' list-box loading, driven by PipeObj.
	''' </summary>
	Private Sub FillPipePropertyDefList(ByRef PipeIndex As Integer, ByRef NumLines As Integer, ByRef LineString As String())
		
		Dim itm As Integer
		Dim ReturnValue As Boolean
		Dim ThisLine As Short
		Dim PropertyString As String
		
		ReDim LineString(100)
		
		If EXE_Mode = True Then On Error Resume Next
		With PipeObj(PipeIndex)
			ReturnValue = .IsPipeDefined(False)
		End With 
		ThisLine = 0
		NumLines = 0
		' Same loop rule as for junctions: a positive ThisLine after the call means another line
		' was returned.
		Do 
			With PipeObj(PipeIndex)
				.GetPropertyDefinedString(ThisLine, 0, True, PropertyString)
			End With 
			If ThisLine > 0 Then
				NumLines = NumLines + 1
				LineString(NumLines) = PropertyString
			End If 
		Loop While ThisLine > 0 
		
		'---> Load the list box
		With LST_UndefinedProperties
			.BindStart()
			For itm = 1 To NumLines
				.AFTListAdd(Trim(LineString(itm)), -1)
			Next 
			.BindEnd()
			' No property row is left selected after the reload.
			.SelectedIndex = - 1
		End With 
		
	End Sub
End Class
