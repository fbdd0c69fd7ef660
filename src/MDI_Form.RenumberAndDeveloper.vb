' Menu and toolbar handlers of the main MDI window, which mostly read and toggle shared state held
' on global forms such as FORMMDI, FORMMenus, FORMWorkspace and FORMGraph. SetForRenumber switches
' the interface into and out of a renumbering mode: it locks the other windows and tabs and swaps
' the workspace diagram for a renumber view. SetAppEnabled applies the same toolbar and
' docked-window lock without that view swap. The copy handlers put either tab-delimited graph data
' or an image of the active primary window on the clipboard. Developer handlers flip menu check
' marks and set the shared OptDebug and EXE_Mode flags, and EXE_Mode decides whether procedures
' here skip runtime errors with On Error Resume Next.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.String
Imports System.Object
Imports System.Delegate
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports Northwoods.Go
Imports Northwoods.Go.Tree

Partial Friend Class MDI_Form
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Locks or unlocks the main toolstrips and whether each of the five primary docked documents
	''' may be activated, so the user cannot switch windows while the application is busy.
	''' </summary>
	Public Sub SetAppEnabled(ByVal allow As Boolean)
		
		FORMMDI.ts_Main.Enabled = allow
		FORMMDI.tsb_Common.Enabled = allow
		
		' Each DevExpress AllowActivate property takes a DefaultBoolean rather than a Boolean, so
		' the flag is mapped to True or False in two explicit branches.
		If allow = True Then
			With FORMMDI.DockLayer
				.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
			End With
		Else
			With FORMMDI.DockLayer
				.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
			End With
		End If
	End Sub
	
	''' <summary>
	''' Enters renumber mode when Allow is True and leaves it when False. Every other tab, form and
	''' toolbar is set to the opposite of Allow, so only the renumber tab stays usable during the
	''' mode.
	''' </summary>
	Public Sub SetForRenumber(ByVal Allow As Boolean)
		Dim ctl As Control
		
		FORMMDIControls.tbRenumber.PageVisible = Allow
		FORMMDIControls.tbScenario.PageVisible = Not Allow
		FORMMDIControls.tbGraphList.PageVisible = Not Allow
		FORMMDIControls.tbProperties.PageVisible = Not Allow
		FORMMDIControls.tbOverview.Enabled = Not Allow
		FORMMDIControls.tbChecklist.Enabled = Not Allow
		FORMInput.Enabled = Not Allow
		FORMOutput.Enabled = Not Allow
		FORMGraph.Enabled = Not Allow
		FormGraphTabber.Enabled = Not Allow
		FORMVisual.Enabled = Not Allow
		
		FORMMDI.C1CommandDockTop.Enabled = Not Allow '** this will enable/disable all the JUnk buttons
		' Disables each child control of the workspace form one by one rather than the form
		' itself, so the renumber diagram can be re-enabled on its own below.
		For	Each ctl In FORMWorkspace.Controls
			ctl.Enabled = Not Allow
		Next ctl
		FORMMDI.ts_Main.Enabled = Not Allow
		FORMMDI.tsb_Common.Enabled = Not Allow
		
		' The branch tests Allow = False first, so activation is allowed again when leaving
		' renumber mode and blocked when entering it.
		If Allow = False Then
			With FORMMDI.DockLayer
				.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
				.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
			End With
		Else
			With FORMMDI.DockLayer
				.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
				.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
			End With
		End If

		If Allow = True Then
			FORMWorkspace.DiagramRenumber.Visible = True
			FORMWorkspace.DiagramRenumber.Enabled = True
			' The renumber diagram observes the workspace diagram and copies its scale and
			' position, so the user sees the same area of the model at the same zoom after the
			' swap.
			FORMWorkspace.DiagramRenumber.Observed = FORMWorkspace.DiagramWS
			FORMWorkspace.DiagramRenumber.DocScale = FORMWorkspace.DiagramWS.DocScale
			FORMWorkspace.DiagramRenumber.DocPosition = FORMWorkspace.DiagramWS.DocPosition
			FORMWorkspace.DiagramRenumber.Dock = DockStyle.Fill
			FORMWorkspace.DiagramRenumber.BringToFront()
			FORMWorkspace.DiagramWS.Visible = False
			' Saves the workspace center and zoom on entry; the exit branch restores them from
			' these fields, so an exit call only restores a sensible view after a matching entry
			' call.
			lastloc = FORMWorkspace.DiagramWS.DocExtentCenter
			lastzoom = FORMWorkspace.DiagramWS.DocScale
			' Collapses the overview rectangle of the renumber view to zero size.
			FORMWorkspace.DiagramRenumber.OverviewRect.Size = New Size(0, 0)
		Else
			FORMWorkspace.DiagramRenumber.Visible = False
			FORMWorkspace.DiagramRenumber.Enabled = False
			FORMWorkspace.DiagramWS.Visible = True
			' Re-applies the zoom and center saved on entry, so the workspace returns to where it
			' was before renumbering.
			FORMWorkspace.DiagramWS.RescaleWithCenter(lastzoom, lastloc)
		End If
		
	End Sub
	
	Public Sub MNU_EditRenumberWizard()
		
	End Sub
	''' <summary>
	''' Warns that renumbering in a child scenario detaches objects from their parent and offers
	''' Cancel, Switch to Base Scenario or Continue. It returns 0 when the dialog does not end with
	''' OK or the first option is chosen, and -1 after switching to the base scenario.
	''' </summary>
	Private Function RenumberWarning() As Integer
        ' Runtime errors are skipped only when EXE_Mode is set; otherwise they surface normally.
        If EXE_Mode Then '** 11/13/07
            On Error Resume Next
        End If
		Dim Answer As DialogResult
		Dim dlgOptions As New GeneralOptionsForm
		Dim MSG As String

		With dlgOptions
            .Text = "Renumber Options"
            .ShowCancel = False
            .ShowRemember = False
            .HelpID = 540
            MSG = "It is strongly recommended that pipe or junction renumbering be done only in the Base Scenario. You are currently working in a child scenario."
            MSG = MSG & vbCrLf & vbCrLf & "If you renumber a pipe or junction object in this scenario, which also exists in a parent scenario, the object will become permanently disconnected from its parent. This means any changes to the parent will no longer affect the object in the child scenario."
            MSG = MSG & vbCrLf & vbCrLf & "One exception to this recommendation is if a pipe or junction is new in the current scenario and, therefore, has no parent."
            MSG = MSG & vbCrLf & vbCrLf & "What do you want to do?"
            .LBL_GeneralOptions.Text = MSG
            .NumOptions = 3
            .OPT_GeneralOptions_Option1.Text = "Cancel"
            .OPT_GeneralOptions_Option2.Text = "Switch to Base Scenario"
            .OPT_GeneralOptions_Option3.Text = "Continue Renumbering (not recommended)"
            ' Preselecting the first option makes Cancel the default answer if the user just
            ' confirms.
            .OPT_GeneralOptions_Option1.Checked = True
            .ArrangeForm(False)
            Cursor.Current = Cursors.Default
            Answer = .ShowDialog

            ' OptChosen counts options from zero, so 0 is the Cancel option and 1 is the switch to
            ' base scenario.
            If (Answer <> DialogResult.OK) Or .OptChosen = 0 Then
                RenumberWarning = 0
            ElseIf .OptChosen = 1 Then   'switch to base scenario
                Cursor.Current = Cursors.WaitCursor
                ' Updates the current scenario before the scenario tree is moved to the base, and
                ' only then tells the user that the base scenario is shown.
                COMPDATA.ScenarioMgr.UpdateCurrentScenario(True)
                FORMMDI.ScenarioMgrControl1.SetScenarioTreeToBase()
                MsgBox("The Base Scenario is now shown on the Workspace.", MsgBoxStyle.Information, AFTAppName)
                Cursor.Current = Cursors.Default
                RenumberWarning = -1        'return Cancel
            Else
                RenumberWarning = -1        'return Cancel
            End If
		End With
		' The options form is created fresh on each call and disposed here once its answer has
		' been read.
		dlgOptions.Dispose()
	End Function
	
	
	Friend Sub MNU_DevChempak()
		
	End Sub
	
	Public Sub MNU_DevChoke()
	
	End Sub
	
	''' <summary>
	''' Toolbar reset handler; viewer builds return at once.
	''' </summary>
	Private Sub ABR_Main_Reset(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim FileName As String
        Dim ErrMsg As String
		Dim i As Integer
        If EXE_Mode Then '** 11/13/07
            On Error Resume Next
        End If
		
		If ViewerVersion Then
			Exit Sub
		End If
		
		FileName = PathObj(12).FileNameAndPath
		' This test can see a failed path lookup only when On Error Resume Next is active, which
		' happens only in EXE_Mode.
		If Err().Number > 0 Then
			ErrMsg = "Could not reset. Default toolbar file '" & FileName & "' was not found."
		Else
            For i = 1 To 5

            Next i
		End If
	End Sub
	
	''' <summary>
	''' Writes the current layout of the primary windows through Write_INI_Layout and then confirms
	''' the save to the user.
	''' </summary>
	Friend Sub MNU_ArrangePrimarySavePositions()
        Write_INI_Layout()
        Dim msg As String = "Primary windows position were saved."
        MsgBox(msg, MsgBoxStyle.Information, AFTAppName)
	End Sub
	
	''' <summary>
	''' Only flips the menu check mark; the saved-on-exit behaviour depends on whatever code reads
	''' this check.
	''' </summary>
	Friend Sub MNU_ArrangePrimarySaveOnExit()
		FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked = Not FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked
	End Sub
	
	''' <summary>
	''' Builds a tab-separated text dump of the graph data and places it on the clipboard as plain
	''' text, for pasting into a spreadsheet.
	''' </summary>
	Friend Sub MNU_EditCopyGraphData()
        Dim Contents As String

        With FORMGraph
            Contents = CopyGraphDataToStr(.GRA_Data, Nothing, vbTab)
        End With
        My.Computer.Clipboard.SetText(Contents)
	End Sub
	
	Public Sub MNU_AnalysisOptimization()
		
		Dim dlgOptimizationControl As New OptimizationControlForm

		dlgOptimizationControl.ShowCST(Me, True)
	End Sub
	Public Sub MNU_ArrangeSort()
	
		' When MultiScenDisplay is 1, output from several scenarios is shown together and the sort
		' dialog is refused.
		If OutputData.MultiScenDisplay = 1 Then
            MsgBox("Multiple-Scenario output cannot be sorted.", MsgBoxStyle.Exclamation, AFTAppName)
        Else
            Dim dlgSortOutput As New SortOutputForm

            dlgSortOutput.ShowDialog(Me)

        End If

	End Sub
	
	''' <summary>
	''' After the database manager closes, the workspace undo flag is set to EditNone whenever the
	''' workspace is the active primary window.
	''' </summary>
	Friend Sub MNU_DatabaseManager()
        VERSION.DBManager()
        If (PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW) Then
            FORMWorkspace.UndoFlag = editEnum.EditNone
        End If

	End Sub
	
	''' <summary>
	''' Walks the selected junctions through SelectJctArray, which is read from index 1 to
	''' NumberSelectedJunctions. A junction whose JctType is not 7 only produces a message, and any
	''' other is destroyed and created again at the same index Source.
	''' </summary>
	Friend Sub MNU_Dev_TeeBranch()
		Dim Source As Integer
		Dim i As Integer
        Dim b, index As Integer
		Dim MSG As String
		
		Cursor.Current = Cursors.WaitCursor
		For i = 1 To NumberSelectedJunctions
			Source = SelectJctArray(i)
			
			If JctObj(Source).JctType <> 7 Then
				MSG = "Tee junction not selected as Junction J" & CommonStrings.ToSTR(JctObj(Source).Number)
				' The default cursor is shown while the message box is up and the wait cursor is
				' set again afterwards, so the loop keeps showing busy between messages.
				Cursor.Current = Cursors.Default
				MsgBox(MSG, MsgBoxStyle.Information, AFTAppName)
				Cursor.Current = Cursors.WaitCursor
			Else
				DestroyJctObject(Source, True, index, True)
                CreateJctObject("", Source, 1, True, index)
			End If
			b = JctObj(Source).ImageIndex
		Next i
		Cursor.Current = Cursors.Default
		
	End Sub
	
	Friend Sub MNU_DevHideMenu()
        FORMMenus.ts_Developer.Visible = False
    End Sub

	Friend Sub MNU_DevOpenDOTFile()
		If IsAutomatedSizingUsedAny() Then
        End If
        

	End Sub
	
	''' <summary>
	''' Toggles the debug-all check and sets OptDebug to 1, or to 2 if debug-all ends up checked
	''' while link basis is also checked. For example, turning debug-all on with link basis already
	''' checked gives 2, and turning debug-all off gives 1.
	''' </summary>
	Friend Sub MNU_DevOptDebug()
		FORMMenus.TB_DEVELOPER_OPT_DEBUGALL.Checked = Not FORMMenus.TB_DEVELOPER_OPT_DEBUGALL.Checked
		OptDebug = 1
		If FORMMenus.TB_DEVELOPER_OPT_DEBUGALL.Checked And FORMMenus.TB_DEVELOPER_OPT_DEBUGLINKBASIS.Checked Then
			OptDebug = 2
		End If
	End Sub
	
	Friend Sub MNU_DevRestartBackup()
	End Sub
	
	Friend Sub MNU_DevRestartClear()
	End Sub
	
	Friend Sub MNU_DevRestartRun()
	End Sub
	
	Friend Sub MNU_DevRestartSet()
	End Sub
	
	''' <summary>
	''' Toggles the link-basis check but always sets OptDebug to 2, whatever the new check state is.
	''' </summary>
	Friend Sub MNU_DevOptDebugLinkBasis()
		FORMMenus.TB_DEVELOPER_OPT_DEBUGLINKBASIS.Checked = Not FORMMenus.TB_DEVELOPER_OPT_DEBUGLINKBASIS.Checked
		OptDebug = 2
	End Sub
	
	''' <summary>
	''' Copies an image of the active primary window to the clipboard and then confirms the copy.
	''' Any other active window falls through the Select Case and still gets the confirmation.
	''' </summary>
	Public Sub MNU_EditCopyGraphics()
		Dim GraphExtent As WORKMOD.AFTBounds
        Dim CopyRect As RectangleF

        Cursor.Current = Cursors.WaitCursor

		Select Case PrimaryWindowActive
			Case PrimaryWindowEnum.WORKSPACE_WINDOW
				With FORMWorkspace
                    .DiagramWS.RENVEVIABoundsCompute(True)
                    GraphExtent = .DiagramWS.RENVEVIABoundsSelectedAll
                    CopyRect = New RectangleF(GraphExtent.Left, GraphExtent.Top, GraphExtent.Right - GraphExtent.Left, GraphExtent.bottom - GraphExtent.Top)

                    'Include junction labels in copy
                    .DiagramWS.RENVEVIASaveSelection() 'save the selection
                    ' The selection is cleared while the bitmap is built and is added back from
                    ' the saved last-selection collection afterwards.
                    .DiagramWS.Selection.Clear()  'temporarily clear the selection
                    ' The labels are gathered into a separate list first, because the loop below
                    ' enumerates the same collection they are later added to.
                    Dim JunctionLabels As New List(Of AFTDiagramLabel) '...temporarily build a list of junction labels matching the last selected junctions
                    For Each o As GoObject In .DiagramWS.RENVEVIALastSelection
                        ' Only junction images are matched; each image's parent node is cast to a
                        ' junction so that its label is copied with it.
                        If TypeOf o Is AFTDiagramImage Then JunctionLabels.Add(DirectCast(CType(o, AFTDiagramImage).ParentNode, AFTDiagramJunction).AFTLabel)
                    Next
                    For Each lbl As AFTDiagramLabel In JunctionLabels 'add the corresponding junction labels to the last selection
                        .DiagramWS.RENVEVIALastSelection.Add(lbl)
                    Next
                    My.Computer.Clipboard.SetImage(.DiagramWS.GetBitmapFromCollection(.DiagramWS.RENVEVIALastSelection))
                    .DiagramWS.Selection.AddRange(.DiagramWS.RENVEVIALastSelection) 'retore the selection
                    .DiagramWS.RENVEVIARemoveSelectionHandles()
                    ' End of Include Junction Labels in Copy
                End With

            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                With FORMVisual
                    .DiagramVR.RENVEVIABoundsCompute(True)
                    My.Computer.Clipboard.SetImage(.DiagramVR.GetBitmapFromCollection(.DiagramVR.Document, .DiagramVR.RENVEVIABoundsAll, 1.0F, True))
                End With

			Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                With FORMGraph
                    ' ### 3/31/2016 D049002 Check the multiple-graph display mode and copy the appropriate type of image to the clipboard. ###
                    If .docGraphTiler.GraphGroup Is Nothing Then
                        'The Bitmap type in the Microsoft.VisualBasic.Compatibility.DataBinding namespace conflicts with the
                        'Bitmap type in the System.Drawing namespace, so using the global namespace prefix "Global." fixes the conflict.
                        Dim GraphImage As Global.System.Drawing.Bitmap = .GraphGetImage(Imaging.ImageFormat.Bmp)
                        My.Computer.Clipboard.SetImage(GraphImage)
                    Else 'Multi-graph display mode.
                        'Initialize variables.
                        Dim PositionRectangle As Rectangle = .docGraphTiler.ClientRectangle
                        Dim BoundsPoint As PointF = .docGraphTiler.PointToScreen(New Point(0, 0))
                        'Adjust values pertaining to the toolbar if it's displayed.
                        If .docGraphTiler.barAnimate.Visible = True Then
                            ' For example, a 600 pixel high tiler with its animation bar showing
                            ' is captured as 576 pixels, starting 24 pixels below its top edge.
                            BoundsPoint.Y += 24
                            PositionRectangle.Height -= 24
                        End If
                        'This will cause the contents of pnlMultiGraph to redraw with the appropriate size differences for printing.
                        .PrintPReview = True
                        .pnlMultiGraph.Invalidate()
                        Application.DoEvents()
                        'Take the screen capture.
                        Dim ScreenBitmap As New Global.System.Drawing.Bitmap(PositionRectangle.Width, PositionRectangle.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
                        Dim ScreenGraphics As Global.System.Drawing.Graphics = Global.System.Drawing.Graphics.FromImage(ScreenBitmap)
                        ' CopyFromScreen reads whatever is on screen at those coordinates, so the
                        ' graphs must be visible and unobscured at this moment.
                        ScreenGraphics.CopyFromScreen(CInt(BoundsPoint.X), CInt(BoundsPoint.Y), 0, 0, PositionRectangle.Size, Global.System.Drawing.CopyPixelOperation.SourceCopy)
                        ScreenGraphics.Dispose()
                        Application.DoEvents()
                        'Reset the form.
                        .PrintPReview = False
                        .pnlMultiGraph.Invalidate()
                        'Display a message box; determine what type of image to copy to the clipboard.
                        Dim dlgOptions As New GeneralOptionsForm
                        With dlgOptions
                            .Text = "Graph Copy Image Options"
                            .LBL_GeneralOptions.Text = "How would you like to copy multiple graph images?"
                            .NumOptions = 2
                            .OPT_GeneralOptions_Option1.Text = "Copy the currently selected graph image"
                            .OPT_GeneralOptions_Option2.Text = "Copy all graphs in group as displayed as a single image."
                            .OPT_GeneralOptions_Option1.Checked = True
                            .ArrangeForm(False)
                            ' With OK, option 0 copies only the selected graph and disposes the
                            ' unused screen capture, while option 1 hands the screen capture
                            ' itself to the clipboard. Any other result disposes the capture and
                            ' returns without the confirmation message.
                            If dlgOptions.ShowDialog() = DialogResult.OK Then
                                Select Case dlgOptions.OptChosen
                                    Case 0 'Copy the currently selected graph image
                                        Dim GraphImage As Global.System.Drawing.Bitmap = FORMGraph.GraphGetImage(Imaging.ImageFormat.Bmp)
                                        My.Computer.Clipboard.SetImage(GraphImage)
                                        ScreenBitmap.Dispose()
                                    Case 1 'Copy all graphs in group as displayed as a single image
                                        My.Computer.Clipboard.SetImage(ScreenBitmap)
                                End Select
                            Else
                                ScreenBitmap.Dispose()
                                Exit Sub
                            End If
                        End With
                    End If
                End With
		End Select
        MsgBox("Image Copied to Clipboard", MsgBoxStyle.OkOnly, AFTAppName)
        Cursor.Current = Cursors.Default
    End Sub

    Friend Sub MNU_EditCreateAnnotation()

	End Sub

    Friend Sub MNU_EditDuplicateSpecial()

	End Sub

	Friend Sub MNU_EditGroupCreate()
		
	End Sub
	
    Friend Sub MNU_EditGroupManager()
		
	End Sub

    Friend Sub MNU_EditGroupSelect()

    End Sub
	
	Friend Sub MNU_EditSelectLinkedPipes()
		
	End Sub

	Friend Sub MNU_EditSpecialConditions()
		' Runs only when at least one pipe or junction is selected; a True result from
		' UserCancelCheck stops before the special conditions are applied.
		If NumberSelectedPipes + NumberSelectedJunctions > 0 Then
			If UserCancelCheck(False) Then Exit Sub
            SetSelectedSpecial()

		End If
	End Sub
	
	''' <summary>
	''' Offers to keep the current results as new initial guesses. The results are cleared through
	''' SetModelStatus whether the user chooses OK or Cancel.
	''' </summary>
	Public Sub MNU_EditTransfer()
        Dim Msg As String
        Dim Answer As Integer

        Msg = "Save the current results as the new initial guesses?"
        ' MsgBoxStyle.OkOnly has the value zero, so combining it adds nothing and the box shows OK
        ' and Cancel buttons with a question icon.
        Answer = MsgBox(Msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.OkOnly, AFTAppName)
        If Answer = MsgBoxResult.Ok Then
            ' Add new initial guesses
            SaveResultsAsInitialGuess(False)
        End If

        ' Clear results
        SetModelStatus(False, False, True)
    End Sub

    Public Sub MNU_FileExportPicture()
        PrintReport(ExportEnum.jpg)
    End Sub

    Public Sub MNU_FileLoadBackgroundPicture()

    End Sub

    Friend Sub MNU_FileSaveGraphAs()

        ' get pathname from dialog and save
        SaveGraphDialog()

    End Sub

    Friend Sub MNU_FileSaveOutputToFile()

    End Sub

    Friend Sub MNU_FileSaveOutputToFileAs()

    End Sub

    Public Sub MNU_FileSuperfile()

        SaveSuperfile()

    End Sub


    ''' <summary>
    ''' Toggling EXE_Mode changes whether procedures here, such as RenumberWarning and
    ''' ABR_Main_Reset, switch on On Error Resume Next; the menu check is set from the flag so the
    ''' two stay in step.
    ''' </summary>
    Public Sub MNU_Dev_EXEMode()
        EXE_Mode = Not EXE_Mode
        FORMMenus.TB_DEVELOPER_EXEMODE.Checked = EXE_Mode
    End Sub

    ''' <summary>
    ''' Only flips the solver error trapping menu check; what it controls depends on code that reads
    ''' the check.
    ''' </summary>
    Public Sub MNU_DevErrorTrapping()
        FORMMenus.TB_DEVELOPER_SOLVERERRORTRAPPING.Checked = Not FORMMenus.TB_DEVELOPER_SOLVERERRORTRAPPING.Checked
    End Sub

End Class
