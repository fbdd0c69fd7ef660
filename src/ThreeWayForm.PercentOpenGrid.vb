' Drives the three-way valve specification window: it lays out the form, builds and validates the
' percent-open loss grid, runs the grid edit menu, graphs transient tables and lets the pipe
' header labels jump to or describe a pipe. Most data work goes through FormJctObj, a temporary
' junction that SetFormObj creates. TransferOptimizationData, LoadDataFromCustomObj and
' UpdateTransGraph all use FormJctObj, so SetFormObj must run before them. LoadFlag is held True
' while the percent-open combo is filled and while custom data loads. RowOnFocus and ColOnFocus
' are shared by the grid's BeforeEdit and AfterEdit handlers to track the cell being edited.
Option Compare Text
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region

Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class ThreeWayForm
	Inherits System.Windows.Forms.Form
	Implements JUNCTION.iCommonJunctionForm
	Implements JUNCTION.iCommonJunctionTransientform
	
	''' <summary>
	''' Runs once to set layout, so control positions assume the designer's starting values. Any
	''' runtime error reaches CheckError, which halts at Stop when a debugger is attached and then
	''' resumes at the statement after the failing one.
	''' </summary>
	Private Sub ArrangeForm()
		
		On Error GoTo CheckError
		
		CommonControls.SetFormStyles(Me)
		LoadFlag = True
		
		CMB_PctOpen.BindStart()
		CommonControls.FillComboNumbers(CMB_PctOpen, 0, 100, 10)
		
		LoadFlag = False
		
		' The grid gets a row limit of 1 here. LoadPctOpenGridHeaders then sets Rows to
		' MaxDataPointsInTables plus one, so there is a data row for each table point below the
		' header row.
		CommonControls.SetGridMaxRows(GRD_PctOpen, 1)
		LoadPctOpenGridHeaders(COMPDATA.GeneralPref.MaxDataPointsInTables)
		CommonControls.EnableTextBox(TXT_Loss1, False, False, False)
		CommonControls.EnableTextBox(TXT_Loss2, False, False, False)
		
		TAB_Event.SelectedIndex = 0

        TAB_TransientData.SelectedIndex = 0
        TAB_Event_FirstEvent.Image = My.Resources.Resources.aft16_Flag_Blue
        TAB_Event_SecondEvent.Image = My.Resources.Resources.aft16_Flag_Green
        TAB_TransientData_FirstTransient.Image = My.Resources.Resources.aft16_Flag_Blue
        TAB_TransientData_SecondTransient.Image = My.Resources.Resources.aft16_Flag_Green

		If Not XTSEnabled Then
			TAB_Transient.TabVisible = False
		End If
		
		CommonControls.SetTabStopsInAFTListBox(LST_CostsInfo, New Integer() {50})
		
		BTN_Jump.Visible = False
		BTN_Help.Top = BTN_Jump.Top
		TAB_Sizing.TabVisible = False
		TAB_Notes.TabVisible = False
		TAB_DesignAlerts.TabVisible = False
		FRM_InitialPressure.Top = LBL_Undefined.Top
		' FRM_Icon ends up at 97 + 9 = 106 unless the ComplexityLevel block below moves it again.
		FRM_Icon.Top = 97
		FRM_Icon.Top = FRM_Icon.Top + 9
		FRM_Display.Top = FRM_InitialPressure.Top
		FRM_Design.Visible = False
		LBL_InitialTemperature.Visible = False
		TXT_InitialTemperature.Visible = False
		CMB_InitialTemperatureUnits.Visible = False
		' 1170 twips is 0.8125 inch, since there are 1440 twips per inch. At 96 DPI that is 78
		' pixels.
		FRM_InitialPressure.Height = VB6.TwipsToPixelsY(1170)
		FRM_Display.Height = VB6.TwipsToPixelsY(1170)
		LBL_CustomList.Visible = False
		CMB_CustomList.Visible = False
		LBL_SameAs.Top = VB6.TwipsToPixelsY(1005)
		CMB_SameAs.Top = VB6.TwipsToPixelsY(945)
		
		' At complexity level 100 or above, the pressure textbox and units combo move down 5 and
		' the pressure frame takes the display frame's height. The icon frame then sits 7 below
		' the bottom of the pressure frame.
		If ComplexityLevel >= 100 Then
			TAB_DesignAlerts.TabVisible = False
			TAB_Sizing.TabVisible = False
			LBL_InitialTemperature.Visible = False
			TXT_InitialTemperature.Visible = False
			CMB_InitialTemperatureUnits.Visible = False
			TXT_InitialPressure.Top = TXT_InitialPressure.Top + 5
			CMB_InitialPressureUnits.Top = CMB_InitialPressureUnits.Top + 5
			FRM_InitialPressure.Height = FRM_Display.Height
			FRM_Design.Visible = False
			FRM_Icon.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
		End If
		
		TAB_Specs.SelectedIndex = 0
		
		Exit Sub
		
CheckError: 
		Stop 
		Resume Next
	End Sub
	
	''' <summary>
	''' The setter hides the Status tab when the usage is global edit. Nothing here shows the tab
	''' again if the usage changes later.
	''' </summary>
	Public Property FormUsage() As GlobalMod.specwinUsageEnum Implements JUNCTION.iCommonJunctionForm.FormUsage
		Get
			FormUsage = mvarFormUsage
		End Get
		Set(ByVal Value As GlobalMod.specwinUsageEnum)
			mvarFormUsage = Value
			If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageGlobalEdit Then
				TAB_Status.TabVisible = False
			End If
		End Set
	End Property
	
	''' <summary>
	''' Fills column 1 with percentages from 0 to 100 in steps of IncrVal. It first asks before
	''' overwriting, but only when some column-1 cell already has text. If Cancel is chosen, nothing
	''' changes.
	''' </summary>
	Private Sub AutofillGrid(ByRef IncrVal As Integer)
		
		If EXE_Mode Then On Error Resume Next
		
        With GRD_PctOpen
            Dim MsgAns As Integer

            Dim GridFilled As Boolean = False
            For MCtr As Integer = 1 To .Rows - 1
                If Len(.TextMatrix(MCtr, 1)) Then
                    GridFilled = True
                    Exit For
                End If
            Next MCtr

            If GridFilled = True Then
                Dim MyStr As String
                MyStr = "Overwrite existing percentage data?"
                MsgAns = MsgBox(MyStr, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, AFTAppName)
                If MsgAns = MsgBoxResult.Cancel Then Exit Sub

            End If

            ' Each known step grows the grid to the number of rows it needs, e.g. a step of 25
            ' needs 5 data rows (0, 25, 50, 75, 100). The grid is rebuilt only if it has no more
            ' rows than that, so a larger grid keeps its size. Any other step skips resizing.
            Select Case IncrVal
                Case 1
                    If .Rows <= 101 Then
                        LoadPctOpenGridHeaders(101)
                    End If
                Case 2
                    If .Rows <= 51 Then
                        LoadPctOpenGridHeaders(51)
                    End If
                Case 5
                    If .Rows <= 21 Then
                        LoadPctOpenGridHeaders(21)
                    End If
                Case 10
                    If .Rows <= 11 Then
                        LoadPctOpenGridHeaders(11)
                    End If
                Case 20
                    If .Rows <= 6 Then
                        LoadPctOpenGridHeaders(6)
                    End If
                Case 25
                    If .Rows <= 5 Then
                        LoadPctOpenGridHeaders(5)
                    End If
            End Select

            ' Selects the column-1 data rows so the Clear that follows acts only on the
            ' open-percentage column.
            .Select(1, 1, .Rows - 1, 1)
            .Clear(2, 1)
            Dim OpencurrentVal As Integer = 0
            Dim RowNum As Integer = 1
            ' With a step of 20, rows 1 to 6 receive 0, 20, 40, 60, 80 and 100. RowNum stops at
            ' one past the last row written.
            While OpencurrentVal <= 100
                .TextMatrix(RowNum, 1) = ToSTR(OpencurrentVal)
                RowNum = RowNum + 1
                OpencurrentVal = OpencurrentVal + IncrVal
            End While

            ' Makes sure the table ends at 100 when the step does not divide 100. For example,
            ' with a step of 30 the last value 90 is replaced by 100.
            If .TextMatrix(RowNum - 1, 1) <> "100" Then .TextMatrix(RowNum - 1, 1) = "100"
            ' Row 1 is the 0% point, so its Cv/Kv and flow area for pipe #1 are set to zero. The
            ' cursor then moves to row 2, column 2.
            .TextMatrix(1, 2) = "0"
            .TextMatrix(1, 3) = "0"
            .TopRow = 1
            .Select(2, 2)

        End With
		
	End Sub
	
	''' <summary>
	''' Shows the edit menu just below the button, using the button's height as the vertical offset.
	''' </summary>
	Private Sub BTN_EditPctOpenGrid_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditPctOpenGrid.Click
		mEditGrid.Show(Sender, 0, CType(Sender, System.Windows.Forms.Button).Height)
	End Sub
	
	''' <summary>
	''' Chooses the target grid from the selected Specs tab, and on the Transient tab from whichever
	''' transient grid is visible. The menu is hidden before the chosen action runs, and the wait
	''' cursor covers the whole action.
	''' </summary>
	Private Sub mEditGrid_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked
		Me.Cursor = Cursors.WaitCursor
		Dim gridToEdit As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
		
		'If you add more grids to the drop down menu, add them in here with "elseif"
		
		If Me.TAB_Specs.SelectedTab Is Me.TAB_LossModel Then
			gridToEdit = Me.GRD_PctOpen
		ElseIf Me.TAB_Specs.SelectedTab Is Me.TAB_Transient Then
			If GRD_TransientData_FirstTransient.Visible = True Then
				gridToEdit = Me.GRD_TransientData_FirstTransient
			Else
				gridToEdit = Me.GRD_TransientData_SecondTransient
			End If
			
		End If
		
		mEditGrid.Hide()
		
		Select Case e.ClickedItem.Name
			Case mPaste.Name
				JUNCTION.SpecWindowPasteMultipliers(gridToEdit)
			' Clear removes the header text too, so the headers are rebuilt for the active tab and
			' the grid is resized afterwards.
			Case mClear.Name
				gridToEdit.Clear()
				If Me.TAB_Specs.SelectedTab Is Me.TAB_LossModel Then
					Me.LoadPctOpenGridHeaders(gridToEdit.Rows)
				ElseIf Me.TAB_Specs.SelectedTab Is Me.TAB_Transient Then
					LoadTransientGridHeaders()
				End If
				CommonControls.SizeGridGeneric(gridToEdit, 10)
			Case mImport.Name
				JUNCTION.SpecWindowImportMultipliers(gridToEdit)
			Case mCopy.Name
				JUNCTION.SpecWindowCopyMultipliers(gridToEdit)
			Case mAddTime.Name
				JUNCTION.SpecWindowAddTimeOffset(gridToEdit, Me)
		End Select
		
		Me.Cursor = Cursors.Default
		
		
	End Sub
	
	Private Sub BTN_SetJctCost_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SetJctCost.Click
		
	End Sub
	
	''' <summary>
	''' The same check runs on selection change and when focus leaves. A value typed into the combo
	''' without choosing from the list is therefore also checked.
	''' </summary>
	Private Sub CMB_PctOpen_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PctOpen.SelectedIndexChanged
		CheckPctOpenEffect()
	End Sub
	
	Private Sub CMB_PctOpen_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PctOpen.Leave
		CheckPctOpenEffect()
	End Sub
	
	''' <summary>
	''' Keeps the flow area headers matching the chosen units. The text is the same as the text
	''' LoadPctOpenGridHeaders writes.
	''' </summary>
	Private Sub CMB_FlowAreaUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_FlowAreaUnits.SelectedIndexChanged
		GRD_PctOpen.TextMatrix(0, 3) = "Flow Area #1" & vbCrLf & AddParen(CMB_FlowAreaUnits.Text)
		GRD_PctOpen.TextMatrix(0, 5) = "Flow Area #2" & vbCrLf & AddParen(CMB_FlowAreaUnits.Text)
	End Sub
	
	''' <summary>
	''' Ends the current edit, so the next BeforeEdit will record a new cell.
	''' </summary>
	Private Sub GRD_PctOpen_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PctOpen.AfterEdit
		RowOnFocus = 0
		ColOnFocus = 0
	End Sub
	
	''' <summary>
	''' Edits in column 0 (the row-number column) are refused. Otherwise the first cell edited is
	''' recorded, and later BeforeEdits keep that cell until AfterEdit clears both values to zero.
	''' </summary>
	Private Sub GRD_PctOpen_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PctOpen.BeforeEdit
		If eventArgs.Col < 1 Then
			ColOnFocus = 0
			RowOnFocus = 0
			eventArgs.Cancel = True
		Else
			If ColOnFocus = 0 And RowOnFocus = 0 Then
				ColOnFocus = eventArgs.Col
				RowOnFocus = eventArgs.Row
			End If
		End If
	End Sub
	
	Private Sub GRD_PctOpen_KeyDownEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_PctOpen.KeyDownEdit
		
	End Sub
	
	''' <summary>
	''' An empty cell is accepted without checks. Non-numeric text is refused with a message. The
	''' numeric text is copied into TXT_CheckOpenPct so CheckParameterMagnitude, which takes a
	''' textbox, can test it.
	''' </summary>
	Private Sub GRD_PctOpen_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_PctOpen.ValidateEdit
		Dim PipeCvKvZero As Boolean
		Dim MyStr As String
		
		With GRD_PctOpen
			If Len(.EditText) <> 0 Then
				If Not IsNumeric(.EditText) Then
					MyStr = "Only real numbers are allowed."
					MyStr = MyStr & " Please enter a new value."
					MsgBox(MyStr, MsgBoxStyle.Exclamation, AFTAppName)
					eventArgs.Cancel = True
					Exit Sub
				End If
				
				PipeCvKvZero = False
				TXT_CheckOpenPct.Text = .EditText
				' Column 1 is checked against the range 0 to 100. Columns 2 and 4 use the Cv
				' check, and columns 3 and 5 use the flow area check. The checker sets
				' PipeCvKvZero to refuse the value, and setting Cancel keeps the editor open.
				' Other columns get no range check.
				Select Case eventArgs.Col
					Case 1 ' Open Percentage
						CommonControls.CheckParameterMagnitude(TXT_CheckOpenPct, "Open Percentage", 0, 0, 100, 0, PipeCvKvZero)
					Case 2, 4 ' Cv, Kv
						CommonControls.CheckParameterMagnitude(TXT_CheckOpenPct, "Cv", 0, 0, 0, GlobalMod.magnitudeValueTypeEnum.magnitudeOneDecNonblank, PipeCvKvZero)
					Case 3, 5 ' Flow Area
						CommonControls.CheckParameterMagnitude(TXT_CheckOpenPct, "Flow Area", 0, 0, 0, GlobalMod.magnitudeValueTypeEnum.magnitudeOneDecNonblank, PipeCvKvZero)
				End Select
				If PipeCvKvZero Then
					eventArgs.Cancel = True
					Exit Sub
				End If
			End If
		End With
		eventArgs.Cancel = False
		
	End Sub
	
	''' <summary>
	''' Replaces any earlier form object with a new temporary junction set up as a three-way valve.
	''' All later transfers write into this object.
	''' </summary>
	Private Sub SetFormObj()
		FormJctObj = Nothing
		FormJctObj = New CJctCommon
		FormJctObj.ThisIsATempObj = True
		FormJctObj.InitializeJctType(JctEnum.jctThreeWayValve)
	End Sub
	
	''' <summary>
	''' Copies the sizing choices from the form onto the valve. Constraints are cleared first so the
	''' checked list items are not added twice, and they are copied only when automated sizing is in
	''' use.
	''' </summary>
	Private Sub TransferOptimizationData()
		
        If EXE_Mode Then On Error Resume Next
		
		Dim ThreeWayValveRef As CJctThreeWayValve
		
		ThreeWayValveRef = FormJctObj.JThreeWayValve
		
		If IsAutomatedSizingUsedAny() Then
			ThreeWayValveRef.ClearConstraints()
			For Each LstItem As AFTListItem In LST_Constraints.CheckedItems
				ThreeWayValveRef.AddConstraint(LstItem.Name)
			Next
		End If
		
		' The index of the chosen sizing option selects the optimize flag. Any other result leaves
		' OptimizeFlag as it was.
		Select Case CommonControls.GetOption(FRM_Sizing, -1)
			Case 0 ' convert to pert
				ThreeWayValveRef.OptimizeFlag = JunctionOptimizeEnum.optConvertPCTOpenToPert
			Case 1 'no change
				ThreeWayValveRef.OptimizeFlag = JunctionOptimizeEnum.optNone
			Case 2 'solve for both valves
				ThreeWayValveRef.OptimizeFlag = JunctionOptimizeEnum.optSolveForSums
		End Select
		
		' Only this local reference is released; the valve is still held by FormJctObj.
		ThreeWayValveRef = Nothing

	End Sub
	
	''' <summary>
	''' The read-only label takes the place of the hidden OK button.
	''' </summary>
	Private Sub SetupReadOnly()
		'on ThreeWayForm (read only) set label to "close" button because cancelbutton is really "OK"
		BTN_OK.Visible = False
		BTN_Cancel.Text = "Close"
		BTN_Jump.Enabled = False
		CMB_SameAs.Enabled = False
		LBL_SameAs.Enabled = False
		CMB_CustomList.Enabled = False
		LBL_CustomList.Enabled = False
		With LBL_ReadOnly
			.Left = BTN_OK.Left
			.Top = BTN_OK.Top
			.Visible = True
		End With
		
	End Sub
	
	''' <summary>
	''' Copies a custom junction into the form object between SetUpCustomData and UnloadCustomData.
	''' The form's current sizing, constraint and transient settings are then written over it.
	''' Load_ThreeWayValveData redraws the form afterwards, while LoadFlag is still True. In
	''' EXE_Mode an error jumps to the end and the steps after it are skipped.
	''' </summary>
	Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
		If EXE_Mode Then On Error GoTo LoadDataError
		LoadFlag = True
		With COMPDATA.CustomJctObj(CustomIndex)
			.SetUpCustomData(0, "")
			FormJctObj.SetInternalToCustomJct(COMPDATA.CustomJctObj(CustomIndex))
			FormJctObj.CustomName = COMPDATA.CustomJctObj(CustomIndex).CustomName
			
			TransferOptimizationData()
			TransferTransientData()
			.UnloadCustomData()
		End With
		Load_ThreeWayValveData()
		
		LoadFlag = False
		' -1 is the Visual Basic True value. Toggling twice leaves the highlight setting where it
		' was.
		If HighlightOn = -1 Then
			ToggleHighlightTwice()
		End If
		
		Exit Sub
		
LoadDataError: 
		
	End Sub
	
	Private Sub BTN_Constraints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Constraints.Click
	End Sub
	
	Private Sub BTN_SizingSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SizingSummary.Click
		
	End Sub
	
	Private Sub CheckTransientOnTab()
		
	End Sub
	
	''' <summary>
	''' Takes the pipe number from the combined pipe combo text, where zero means no pipe is
	''' connected. JumpToPipeIndex must be set before BTN_Jump_Click is called, because the jump
	''' reads it.
	''' </summary>
	Private Sub LBL_CombinedPipeHeader_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_CombinedPipeHeader.DoubleClick
		Dim PipeNum As Integer
		PipeNum = CInteger(RightX(CMB_Pipes_Combined.Text, 1))
		If PipeNum = 0 Then
			'The pipe does not exist
		Else
			JumpToPipeIndex = PipeIndexFromTag(PipeNum)
			BTN_Jump_Click(BTN_Jump, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' A right press shows the pipe tooltip, and the MouseUp handler hides it, so the tip stays
	''' only while the button is held. In EXE_Mode errors exit quietly.
	''' </summary>
	Private Sub LBL_CombinedPipeHeader_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_CombinedPipeHeader.MouseDown
		Dim Entry As Integer
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		
        If EXE_Mode Then On Error GoTo CheckError
		
		Entry = CInteger(RightX(CMB_Pipes_Combined.Text, 1))
		If Entry > 0 And Button = System.Windows.Forms.MouseButtons.Right Then
			globalToolTipShow(COMPDATA.objtypesEnum.objtypePipe, Entry, LBL_CombinedPipeHeader)
		End If
		Exit Sub
		
CheckError: 
		Exit Sub
	End Sub
	
	Private Sub LBL_CombinedPipeHeader_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_CombinedPipeHeader.MouseUp
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		If Button = System.Windows.Forms.MouseButtons.Right Then
			globalToolTip.Hide()
		End If
	End Sub
	
	''' <summary>
	''' Same jump as the combined pipe label, using the first split pipe combo.
	''' </summary>
	Private Sub LBL_SplitPipe1Header_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_SplitPipe1Header.DoubleClick
		Dim PipeNum As Integer
		PipeNum = CInteger(RightX(CMB_Pipes_Split1.Text, 1))
		If PipeNum = 0 Then
			'The pipe does not exist
		Else
			JumpToPipeIndex = PipeIndexFromTag(PipeNum)
			BTN_Jump_Click(BTN_Jump, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' The same press-to-show tooltip as the combined pipe label, for the first split pipe.
	''' </summary>
	Private Sub LBL_SplitPipe1Header_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_SplitPipe1Header.MouseDown
		Dim Entry As Integer
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		
        If EXE_Mode Then On Error GoTo CheckError
		
		Entry = CInteger(RightX(CMB_Pipes_Split1.Text, 1))
        If Entry > 0 And Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTipShow(COMPDATA.objtypesEnum.objtypePipe, Entry, LBL_SplitPipe1Header)
        End If
		Exit Sub
		
CheckError: 
		Exit Sub
	End Sub
	
	Private Sub LBL_SplitPipe1Header_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_SplitPipe1Header.MouseUp
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		If Button = System.Windows.Forms.MouseButtons.Right Then
			globalToolTip.Hide()
		End If
	End Sub
	
	''' <summary>
	''' Same jump as the combined pipe label, using the second split pipe combo.
	''' </summary>
	Private Sub LBL_SplitPipe2Header_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_SplitPipe2Header.DoubleClick
		Dim PipeNum As Integer
		PipeNum = CInteger(RightX(CMB_Pipes_Split2.Text, 1))
		If PipeNum = 0 Then
			'The pipe does not exist
		Else
			JumpToPipeIndex = PipeIndexFromTag(PipeNum)
			BTN_Jump_Click(BTN_Jump, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' The same press-to-show tooltip as the combined pipe label, for the second split pipe.
	''' </summary>
	Private Sub LBL_SplitPipe2Header_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_SplitPipe2Header.MouseDown
		Dim Entry As Integer
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		
        If EXE_Mode Then On Error GoTo CheckError
		
		Entry = CInteger(RightX(CMB_Pipes_Split2.Text, 1))
		If Entry > 0 And Button = System.Windows.Forms.MouseButtons.Right Then
			globalToolTipShow(COMPDATA.objtypesEnum.objtypePipe, Entry, LBL_SplitPipe2Header)
		End If
		Exit Sub
		
CheckError: 
		Exit Sub
	End Sub
	
	Private Sub LBL_SplitPipe2Header_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LBL_SplitPipe2Header.MouseUp
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		If Button = System.Windows.Forms.MouseButtons.Right Then
			globalToolTip.Hide()
		End If
	End Sub
	
	Private Sub LoadTransientGridHeaders()
		
	End Sub
	
	''' <summary>
	''' NumRows counts data rows; one more row is added for the header, so 11 data rows gives 12
	''' rows. Column 0 numbers the rows from 1. The Cv/Kv headers for columns 2 and 4 come from
	''' UpdateGridHeaderCvKvText.
	''' </summary>
	Private Sub LoadPctOpenGridHeaders(ByRef NumRows As Integer)
		Dim RowNum As Integer
		
		With GRD_PctOpen
			.Rows = NumRows + 1
			.TextMatrix(0, 0) = ""
			.TextMatrix(0, 1) = "Open Pct."
			.TextMatrix(0, 3) = "Flow Area #1" & vbCrLf & AddParen(CMB_FlowAreaUnits.Text)
			.TextMatrix(0, 5) = "Flow Area #2" & vbCrLf & AddParen(CMB_FlowAreaUnits.Text)
			For RowNum = 1 To .Rows - 1
				.TextMatrix(RowNum, 0) = CStr(RowNum)
			Next RowNum
			UpdateGridHeaderCvKvText()
			.FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
			
			Dim ColNum As Integer
			For ColNum = 1 To .Cols - 1
                .FixedAlignment(ColNum) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(ColNum) = AlignmentSettings.flexAlignRightCenter
			Next ColNum
			
			' The row-number column is sized to fit. Flow area columns 3 and 5 are tinted
			' OptionalColor, and the label gets the same color so it acts as a legend.
			.AutoSize(0)
			.Cell(CellPropertySettings.flexcpBackColor, 1, 3, .Rows - 1, 3) = OptionalColor
			.Cell(CellPropertySettings.flexcpBackColor, 1, 5, .Rows - 1, 5) = OptionalColor
		End With
		LBL_OpenPctOptionalData.BackColor = OptionalColor
	End Sub
	
	''' <summary>
	''' Header text depends on the Cv constant option: checked gives Cv, otherwise Kv.
	''' </summary>
	Private Sub UpdateGridHeaderCvKvText()
		With GRD_PctOpen
			If OPT_Loss_CvConstant.Checked Then
				.TextMatrix(0, 2) = "Cv" & vbCrLf & "Pipe #1"
				.TextMatrix(0, 4) = "Cv" & vbCrLf & "Pipe #2"
			Else
				.TextMatrix(0, 2) = "Kv" & vbCrLf & "Pipe #1"
				.TextMatrix(0, 4) = "Kv" & vbCrLf & "Pipe #2"
			End If
		End With
	End Sub
	
	''' <summary>
	''' Index 0 uses the first transient grid and index 1 the second. Other values do nothing. The
	''' valve's data set is cleared and rebuilt only from rows where both columns are numeric,
	''' converted to Single, so blank or bad rows are skipped.
	''' </summary>
	Private Sub UpdateTransGraph(ByRef Index As Integer)
		Dim RowNum As Integer
		Dim RawData As CRawDataSet
		
		Select Case Index
			Case 0 'First Transient
				With Me.GRD_TransientData_FirstTransient
					Me.FormJctObj.JThreeWayValve.ClearAllTransientData(Index, False)
					For RowNum = 1 To .Rows - 1
						If IsNumeric(.TextMatrix(RowNum, 1)) Then
							If IsNumeric(.TextMatrix(RowNum, 2)) Then
								Me.FormJctObj.JThreeWayValve.AddTransientData(Index, CSng(.TextMatrix(RowNum, 1)), CSng(.TextMatrix(RowNum, 2)))
							End If
						End If
					Next RowNum
				End With
				
				' The graph appears only when at least one point was stored. Its axis units are
				' taken from the grid's header text.
				RawData = Me.FormJctObj.JThreeWayValve.TransientData(Index)
				If RawData.NumDataPoints > 0 Then
					RawData.XUnits = GRD_TransientData_FirstTransient.TextMatrix(0, 1)
					RawData.YUnits(1) = GRD_TransientData_FirstTransient.TextMatrix(0, 2)
					CommonControls.DisplayQuickGraphData(Me, Me.FormJctObj.JThreeWayValve.TransientData(Index), "", "", "Junction J" & CStr(Me.FormJctObj.Number) & " Transient Data")
				End If
				
			Case 1 'Second Transient
				With Me.GRD_TransientData_SecondTransient
					Me.FormJctObj.JThreeWayValve.ClearAllTransientData(Index, False)
					For RowNum = 1 To .Rows - 1
						If IsNumeric(.TextMatrix(RowNum, 1)) Then
							If IsNumeric(.TextMatrix(RowNum, 2)) Then
								Me.FormJctObj.JThreeWayValve.AddTransientData(Index, CSng(.TextMatrix(RowNum, 1)), CSng(.TextMatrix(RowNum, 2)))
							End If
						End If
					Next RowNum
				End With
				
				RawData = Me.FormJctObj.JThreeWayValve.TransientData(Index)
				If RawData.NumDataPoints > 0 Then
					RawData.XUnits = GRD_TransientData_SecondTransient.TextMatrix(0, 1)
					RawData.YUnits(1) = GRD_TransientData_SecondTransient.TextMatrix(0, 2)
					CommonControls.DisplayQuickGraphData(Me, Me.FormJctObj.JThreeWayValve.TransientData(Index), "", "", "Junction J" & CStr(Me.FormJctObj.Number) & " Transient Data")
				End If
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Clicking the picture forwards to the button handler, passing the button as sender, so the
	''' menu opens below the button.
	''' </summary>
	Private Sub PIC_EditPctOpenGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PIC_EditPctOpenGrid.Click
		BTN_EditPctOpenGrid_Click(BTN_EditPctOpenGrid, New System.EventArgs())
	End Sub
	
End Class
