' Drives the edit dialog for a three-way valve junction: it loads a junction's data into the
' controls, lets the user copy data from another junction or from the parent scenario, checks
' input when the dialog closes, and handles keys for highlighting, jumping and help. New_JctLoad
' copies the global junction (JctObj(CurrentJctIndex), or JctObj(0) when CurrentJctIndex is 0)
' into FormJctObj, and Load_ThreeWayValveData then fills the controls from FormJctObj. LoadFlag is
' shared state: it is raised while controls are being filled, so that change handlers such as
' CMB_SameAs and CMB_CustomList do nothing. When a real junction is edited, JctObj(0) serves as a
' scratch object for copy operations and is released afterwards.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class ThreeWayForm
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform
	
	Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
		' The icon-size label and combo can be edited only while the default size is not used. On
		' unchecking, the combo is preset to the workspace preference, and a failed lookup is
		' ignored so the current selection stays.
		LBL_IconSize.Enabled = Not CBoolean(ToSTR(CHK_DefaultIconSize.CheckState))
		CMB_IconSize.Enabled = LBL_IconSize.Enabled
		If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Try 
				CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(COMPDATA.WorkspacePref.JunctionIconSize)
			Catch ex As Exception
			End Try
		End If
	End Sub
	
	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		' Marks the dialog as cancelled, separately from DialogResult.
		Me.Cancelled = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ClearText.Click
		
		TXT_Notes.Text = ""
		' Refreshes the Notes tab indicator now that the notes are empty.
		CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
		
	End Sub
	
	Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave
		
		CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
		
	End Sub
	
	Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
		Call Get_Help(593)
	End Sub
	
	Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
		Dim findPM As New FindFrm
	End Sub
	
	''' <summary>
	''' Error trapping is relaxed only in EXE_Mode. If UnloadJctData returns False, the dialog stays
	''' open so the user can correct the input.
	''' </summary>
	Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		If UnloadJctData() = False Then Exit Sub
		
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Loads the custom junction type at the given index into the form. The ByRef argument is not
	''' changed.
	''' </summary>
	Public Sub ShowCustomJctEdit(ByRef CustomIndex As Integer)
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		LoadDataFromCustomObj(CustomIndex)
		
	End Sub
	
	Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		Dim CustomCompIndex As Integer
		
		' Ignores the "(None)" placeholder, an empty selection, a reselection of the custom type
		' already applied, and events raised while data is loading.
		If CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then Exit Sub
		If FormJctObj.CustomName = CMB_CustomList.Text Then Exit Sub
		If LoadFlag = True Then Exit Sub
		' LoadFlag is raised before the lookup so that SelectedIndexChanged events fired during
		' loading exit early. Here it is cleared only on the not-found path.
		LoadFlag = True
		
		CustomCompIndex = GetCustomCompIndex(CMB_CustomList.Text)
		' An index of zero or less means the name is not in the user database.
		If CustomCompIndex <= 0 Then
			Dim msgstr As String
			msgstr = "Could not find specified custom junction type in user database."
			MsgBox(msgstr, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, AFTAppName)
			LoadFlag = False
			Exit Sub
		End If
		
		LoadDataFromCustomObj(CustomCompIndex)
		
	End Sub
	
	Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		If LoadFlag Then Exit Sub
		
		Dim JctIndex, OtherJctTag As Integer
		Dim OtherJctStr As String
		
		'set variable to combo box list
		OtherJctStr = CMB_SameAs.Text
		'exit if no junction was selected
		If Len(OtherJctStr) = 0 Then Exit Sub
		
		' New_JctLoad inserts "Parent Junction Data" at position 0, with the parent array index as
		' its value. Both the text and the position must match, so a list entry is not taken for
		' the parent unless it sits at index 0. The parent copy passes tag 0 and CopyParentData
		' True.
		If OtherJctStr = "Parent Junction Data" And CMB_SameAs.AFTListGetIndex(CMB_SameAs.AFTListSelectedValue) = 0 Then
			JctIndex = CMB_SameAs.AFTListSelectedValue
			CopyOtherJct(JctIndex, 0, True)
			
		Else
			JctIndex = CMB_SameAs.AFTListSelectedValue
			OtherJctTag = JctObj(JctIndex).Number
			
			' Choosing the junction that is being edited does nothing.
			If JctIndex = CurrentJctIndex Then Exit Sub
			
			CopyOtherJct(JctIndex, OtherJctTag, False)
		End If
		
		' Clearing the selection lets the same entry be picked again later and raise the event
		' again.
		CMB_SameAs.SelectedIndex = -1
		
		' A highlight value of -1 means highlighting is on. The colours are reapplied to the
		' reloaded controls.
		If HighlightOn = -1 Then
			ToggleHighlightTwice()
		End If
		
	End Sub
	
	Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
		If EXE_Mode Then
			On Error Resume Next
		End If
		' Index 0 is the scratch or global slot, so there is no other junction to copy from.
		If OtherJctIndex = 0 Then Return
		' Copying parent data needs a real junction being edited. Global edit mode
		' (CurrentJctIndex 0) returns here.
		If CopyParentData And CurrentJctIndex = 0 Then Return
		
		
		Dim frmPM As PipeSameAsForm
		
		' For a real junction, JctObj(0) is recreated as a fresh three-way valve scratch object.
		' In global edit mode, JctObj(0) holds the global data and is created only if it is
		' missing.
		If CurrentJctIndex > 0 Or (JctObj(0) Is Nothing) Then
			JctObj(0) = Nothing
			JctObj(0) = New CJctCommon
			JctObj(0).InitializeJctType(EUSERDX.custtypeThreeWayValve)
		End If
		
		'input data on screen into jctobj(0)
		Transfer_ThreeWayValve_Data()
		
		'copy this junction data into gjct object
		JctObj(0).CopyMeFrom(FormJctObj, MOVE_THIS_SCREEN_TO_GLOBAL)
		
		
		'call the junction form for the selected junction
		frmPM = New PipeSameAsForm
		With frmPM
			.OtherObjTag = OtherJctTag
			.OtherObjIndex = OtherJctIndex
			
			'call the junction form for the selected junction
			If CopyParentData Then
				.OtherJctType = FormJctObj.JctType
				Call .ShowJctSameAsParent(Me)
			Else
				Call .ShowJctSameAs(Me)
			End If
			
			'if user cancelled dialog, reset gjct back to what it was before
			If .Cancelled Then
				If CurrentJctIndex > 0 Then
					JctObj(0) = Nothing
				End If
				
				frmPM = Nothing
				Return
				
			End If
		End With
		'close the form
		frmPM = Nothing
		
		' The accepted result in JctObj(0) is copied back into FormJctObj and the controls are
		' reloaded. LoadFlag is held during the reload so combo handlers ignore the changes this
		' causes.
		FormJctObj.CopyMeFrom(JctObj(0), MOVE_THIS_SCREEN_TO_GLOBAL)
		LoadFlag = True
		Load_ThreeWayValveData()
		LoadFlag = False
		' The scratch slot is released only for a real junction, because in global mode it is the
		' edited object.
		If CurrentJctIndex > 0 Then
			JctObj(0) = Nothing
		End If
		
		If HighlightOn = -1 Then
			ToggleHighlightTwice()
		End If
		
	End Sub
	
	''' <summary>
	''' Selects the junction's custom type in the combo if the name exists in the user database,
	''' otherwise clears the selection.
	''' </summary>
	Private Sub CustomValveSetup()
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		If GetCustomCompIndex(FormJctObj.CustomName) > 0 Then
			'verify that custom selection is on screen
			Call Change_ComboBox_ListIndex(CMB_CustomList, FormJctObj.CustomName, False, False, False)
		Else
			CMB_CustomList.SelectedIndex = -1
		End If
		
	End Sub
	
	''' <summary>
	''' Returns -1 when no errors are found, because True becomes -1 as an Integer, and 0 when any
	''' check sets dr or clears CloseFormFlag.
	''' </summary>
	Private Function DataOnCloseOK() As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		'   Call to check all data for completeness
		'In:  user data input on form
		'Out: T if no errors, F if errors are found
		
		Dim dr As Boolean
		
		DataOnCloseOK = True
		' CloseFormFlag starts True, and the checks below may clear it. It is folded into dr at
		' the end.
		CloseFormFlag = True
		dr = False
		
		'check junction number
		If CurrentJctIndex > 0 Then
			' A blank junction number is restored from the stored junction rather than validated.
			If Len(TXT_JctNumber.Text) = 0 Then
				TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
			Else
				Call ChkJctNum(Me, dr)
			End If
		End If
		
		
		'check specification window values
		CheckSpecWinTemperature(TXT_InitialTemperature, CMB_InitialTemperatureUnits, dr) 'check temperature units
		
		'check design factor
		CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0, ZERO_NOT_ALLOWED, 0, MAX_APPROVAL, dr, False)
		CheckSpecWinPressure(TXT_InitialPressure, CMB_InitialPressureUnits, "Initial Pressure", dr, OPT_InitialPressure_Pressure.Checked)
		
		If CloseFormFlag = False Then dr = True
		
		If dr Then DataOnCloseOK = 0
		
	End Function
	
	Private Sub ThreeWayForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
		ThreeWayForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
	End Sub
	
	Private Sub ThreeWayForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Shifts the modifier bits down. Shift (&H10000) gives 1, Control (&H20000) gives 2 and
		' Alt (&H40000) gives 4, so Ctrl+Shift gives 3.
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		Dim clrInputBackcolor, clrBackcolor As System.Drawing.Color
		
		If KeyCode = System.Windows.Forms.Keys.F2 Then
			
			' HighlightOn holds -1 or 0, and the bitwise Not swaps the two. If the result differs
			' from the global ParameterData.Highlight, MNU_OptionsHighlight(True) is called.
			HighlightOn = Not HighlightOn
			If HighlightOn <> ParameterData.Highlight Then
				FORMMDI.MNU_OptionsHighlight(True)
			End If
			
			If HighlightOn = -1 Then
				clrInputBackcolor = GetHighlightColor
				clrBackcolor = clrInputBackcolor
				
				' Event value boxes are highlighted only up to the count returned by
				' GetOption(FRM_Event, -1). Turning highlighting off resets both boxes.
				If GetOption(FRM_Event, -1) >= 1 Then
					TXT_EventValue_FirstEvent.BackColor = clrInputBackcolor
				End If
				If GetOption(FRM_Event, -1) >= 2 Then
					TXT_EventValue_SecondEvent.BackColor = clrInputBackcolor
				End If
			Else 
				clrInputBackcolor = System.Drawing.SystemColors.Window
				clrBackcolor = System.Drawing.SystemColors.Control
				TXT_EventValue_FirstEvent.BackColor = clrInputBackcolor
				TXT_EventValue_SecondEvent.BackColor = clrInputBackcolor
			End If
			TXT_Elevation.BackColor = clrInputBackcolor
			CMB_PctOpen.BackColor = clrInputBackcolor
			
		ElseIf eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then 
			
		ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> GlobalMod.specwinUsageEnum.specwinUsageNormalNoJump Then 
			' F5 jumps only when there is more than one junction and the usage allows jumping. The
			' modifiers choose whether FindNextJct gets a negated index and what flag it gets, and
			' BTN_Jump_Click then runs.
			Select Case eventArgs.Modifiers
				
				Case System.Windows.Forms.Keys.Control 
					JumpToJctIndex = FindNextJct(- CurrentJctIndex, False)
					
				Case System.Windows.Forms.Keys.Shift 
					JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
					
				Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift 
					JumpToJctIndex = FindNextJct(- CurrentJctIndex, True)
					
				Case Else
					JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
					
			End Select
			Call BTN_Jump_Click(BTN_Jump, New System.EventArgs())
			KeyCode = 0
		ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then 
			Call BTN_Help_Click(BTN_Help, New System.EventArgs())
			KeyCode = 0
		End If
		
	End Sub
	
	
	''' <summary>
	''' Runs before the dialog is shown. It resets Cancelled and the jump targets, sets up the form
	''' and tabs, loads the junction through New_JctLoad, and only then sizes the three grids.
	''' </summary>
	Public Sub SetupFormBeforeLoad() Implements iCommonJunctionForm.SetupFormBeforeLoad
		
		Cancelled = False
		JumpToJctIndex = 0
		JumpToPipeIndex = 0
		
		If Not AFTComboBoxesInitialized Then
		End If
		If Not AFTListBoxesInitialized Then
			Me.ForeColor = System.Drawing.SystemColors.WindowText
		End If
		
		Call SetFormObj()
		
		Call SetTabIconImages()
		TAB_Specs.ImageList = GlobalMod.TabIcons
		
		Call ArrangeForm()
		Call New_JctLoad()
		
		Call SizeGridGeneric(GRD_PctOpen, 10, 0, False, False)
		Call SizeGridGeneric(GRD_TransientData_FirstTransient, 10, 0, False, False)
		Call SizeGridGeneric(GRD_TransientData_SecondTransient, 10, 0, False, False)
		
	End Sub
	
	Private Sub Load_CustomValves()
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		LoadCustomData(CMB_CustomList, EUSERDX.custtypeThreeWayValve)
		
	End Sub
	
	Private Sub Load_Units()
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		Call Load_Temperature_Units(CMB_InitialTemperatureUnits)
		Call LoadUnitsInCombo(CMB_FlowAreaUnits, 1)
		
	End Sub
	
	Private Sub Load_ThreeWayValveData()
		If EXE_Mode Then
			On Error Resume Next
		End If
		Dim i As Integer
		Dim ThreeWayJct As CJctThreeWayValve
		
		Call SetupJctName(Me)
		' OriginalCustomData keeps a snapshot of the custom type data when a custom name is set,
		' and is empty otherwise.
		OriginalCustomData = ""
		
		'check custom selection ---------------------------
		If Not EmptyString(FormJctObj.CustomName) Then
			Call SetCustomCombo(Me)
			OriginalCustomData = FormJctObj.JThreeWayValve.BuildJctTypeData(True)
		End If
		
		' Get three way valve junction object
		ThreeWayJct = FormJctObj.JThreeWayValve
		
		' Pipe labels exist only for a real junction. Global edit mode has no connected pipes.
		If CurrentJctIndex > 0 Then Call SetConnectedPipeLabels()
		
		'Set loss coefficients -----------------------------------------------------
		TXT_Loss1.Text = ""
		TXT_Loss2.Text = ""
		CMB_PctOpen.Text = ""
		
		' A loss type other than Cv or Kv leaves both option buttons unchanged.
		Select Case ThreeWayJct.LossType
			Case EUSERDX.JctLossTypeCv
				OPT_Loss_CvConstant.Checked = True
			Case EUSERDX.JctLossTypeKv
				OPT_Loss_KvConstant.Checked = True
		End Select
		
		'Call for % Open Effects data
		With FormJctObj.JThreeWayValve.OpenPctInfo
			' Rows 1 to NumDataPoints hold the data. Column 1 is X and columns 2 to 5 are the four
			' Y series. A Y value that is not above the special output flag from
			' GetSpecialOutputFlags is shown blank.
			For i = 1 To .NumDataPoints
				'x data
				GRD_PctOpen.TextMatrix(i, 1) = ToSTR(.XValue(i))
				If .YValue(i, 1) > GetSpecialOutputFlags(0, True) Then
					GRD_PctOpen.TextMatrix(i, 2) = ToSTR(.YValue(i, 1))
				Else
					GRD_PctOpen.TextMatrix(i, 2) = ""
				End If
				If .YValue(i, 2) > GetSpecialOutputFlags(0, True) Then
					GRD_PctOpen.TextMatrix(i, 3) = ToSTR(.YValue(i, 2))
				Else
					GRD_PctOpen.TextMatrix(i, 3) = ""
				End If
				If .YValue(i, 3) > GetSpecialOutputFlags(0, True) Then
					GRD_PctOpen.TextMatrix(i, 4) = ToSTR(.YValue(i, 3))
				Else
					GRD_PctOpen.TextMatrix(i, 4) = ""
				End If
				If .YValue(i, 4) > GetSpecialOutputFlags(0, True) Then
					GRD_PctOpen.TextMatrix(i, 5) = ToSTR(.YValue(i, 4))
				Else
					GRD_PctOpen.TextMatrix(i, 5) = ""
				End If
			Next i
			
			' The flow-area units combo follows the units of the SECOND_DATA series.
			Call Change_ComboBox_ListIndex(CMB_FlowAreaUnits, .YUnits(SECOND_DATA), False, False, False)
		End With
		
		CMB_PctOpen.SelectedIndex = -1
		' A negative PctOpen selects combo entry 0. Otherwise the matching list entry is selected,
		' or, when none matches, the value is shown as free text.
		If ThreeWayJct.PctOpen >= 0 Then
			If Not Change_ComboBox_ListIndex(CMB_PctOpen, ThreeWayJct.PctOpen, False, False, False) Then
				CMB_PctOpen.SelectedIndex = -1
				CMB_PctOpen.Text = ToSTR(ThreeWayJct.PctOpen)
			End If
		Else
			CMB_PctOpen.SelectedIndex = 0
		End If
		
		' Negative loss coefficients leave their boxes blank.
		If ThreeWayJct.CvKv1 >= 0 Then
			TXT_Loss1.Text = FormatStandard(ThreeWayJct.CvKv1, True)
		End If
		If ThreeWayJct.CvKv2 >= 0 Then
			TXT_Loss2.Text = FormatStandard(ThreeWayJct.CvKv2, True)
		End If
		
		Call LoadCommonJctData(Me)
		
		Call CheckTransientOnTab()
		Call CheckOptionalDataOnTab()
		Call CheckDesignAlertsOnTab()
		
	End Sub
	
	Private Sub SetConnectedPipeLabels()
		If EXE_Mode Then
			On Error Resume Next
		End If
		Dim PipeJctIndex(3) As Integer
		Dim PipeConnSign(3) As Integer
		Dim PipeIndex(3) As Integer
		Dim i, j, K As Integer
		
		With FormJctObj
			' Connection numbers are signed, so absolute values give the pipe numbers.
			PipeJctIndex(1) = System.Math.Abs(.PipeNumber(1))
			PipeJctIndex(2) = System.Math.Abs(.PipeNumber(2))
			PipeJctIndex(3) = System.Math.Abs(.PipeNumber(3))
			
			PipeIndex(1) = PipeIndexFromTag(System.Math.Abs(PipeJctIndex(1)))
			PipeIndex(2) = PipeIndexFromTag(System.Math.Abs(PipeJctIndex(2)))
			PipeIndex(3) = PipeIndexFromTag(System.Math.Abs(PipeJctIndex(3)))
		End With
		
		' Sorts the three pipe numbers so that i < j < K when they are distinct. For example, 7, 3
		' and 5 fail the first test, and the second branch gives i = 3, then j = 5 and K = 7.
		If PipeJctIndex(1) < PipeJctIndex(2) And PipeJctIndex(1) < PipeJctIndex(3) Then
			i = PipeJctIndex(1)
			If PipeJctIndex(2) < PipeJctIndex(3) Then
				j = PipeJctIndex(2)
				K = PipeJctIndex(3)
			Else
				K = PipeJctIndex(2)
				j = PipeJctIndex(3)
			End If
		ElseIf PipeJctIndex(2) < PipeJctIndex(1) And PipeJctIndex(2) < PipeJctIndex(3) Then 
			i = PipeJctIndex(2)
			If PipeJctIndex(1) < PipeJctIndex(3) Then
				j = PipeJctIndex(1)
				K = PipeJctIndex(3)
			Else
				K = PipeJctIndex(1)
				j = PipeJctIndex(3)
			End If
		Else
			i = PipeJctIndex(3)
			If PipeJctIndex(1) < PipeJctIndex(2) Then
				j = PipeJctIndex(1)
				K = PipeJctIndex(2)
			Else
				K = PipeJctIndex(1)
				j = PipeJctIndex(2)
			End If
		End If
		
		With FormJctObj
			' Each sorted pipe keeps the sign of its connection, and the list items use that sign
			' as their value, for example -5.
			PipeConnSign(1) = System.Math.Sign(.PipeIndexSigned(.PipeConnectedAt(i)))
			PipeConnSign(2) = System.Math.Sign(.PipeIndexSigned(.PipeConnectedAt(j)))
			PipeConnSign(3) = System.Math.Sign(.PipeIndexSigned(.PipeConnectedAt(K)))
		End With
		
		' All three combos list the same pipes in the same ascending order. Each one selects the
		' pipe in connection slot 1, 2 or 3. The index is found in CMB_Pipes_Combined, which is
		' valid for the other combos because their lists are identical.
		With CMB_Pipes_Combined
			.BindStart()
			.AFTListAdd("P" & CStr(i), PipeConnSign(1) * i)
			.AFTListAdd("P" & CStr(j), PipeConnSign(2) * j)
			.AFTListAdd("P" & CStr(K), PipeConnSign(3) * K)
			.BindEnd()
			.SelectedIndex = Find_ComboBox_ListIndex(CMB_Pipes_Combined, "P" & CStr(PipeJctIndex(1)), False, False)
		End With
		With CMB_Pipes_Split1
			.BindStart()
			.AFTListAdd("P" & CStr(i), PipeConnSign(1) * i)
			.AFTListAdd("P" & CStr(j), PipeConnSign(2) * j)
			.AFTListAdd("P" & CStr(K), PipeConnSign(3) * K)
			.BindEnd()
			.SelectedIndex = Find_ComboBox_ListIndex(CMB_Pipes_Combined, "P" & CStr(PipeJctIndex(2)), False, False)
		End With
		With CMB_Pipes_Split2
			.BindStart()
			.AFTListAdd("P" & CStr(i), PipeConnSign(1) * i)
			.AFTListAdd("P" & CStr(j), PipeConnSign(2) * j)
			.AFTListAdd("P" & CStr(K), PipeConnSign(3) * K)
			.BindEnd()
			.SelectedIndex = Find_ComboBox_ListIndex(CMB_Pipes_Combined, "P" & CStr(PipeJctIndex(3)), False, False)
		End With
		
	End Sub
	
	Private Sub LST_Constraints_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Constraints.SelectedIndexChanged
		Call CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)
	End Sub
	
	Private Sub UpdateStatusList()
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		' Screen data is transferred first so the undefined-items list reflects unsaved edits.
		Call Transfer_ThreeWayValve_Data()
		FormJctObj.ShowSpecWindowStatus(LST_Undefined)
		
	End Sub
	
	Private Sub New_JctLoad()
		'allow dialog boxes to be cancelled
		BTN_Cancel.Enabled = True
		
		' LoadFlag suppresses the change handlers until loading ends at the bottom of this method.
		LoadFlag = True
		
		Dim i As Integer
		' CurrentJctIndex 0 means the global edit or custom-review mode. Custom review copies all
		' of JctObj(0), while global edit takes only its icon index and rotation.
		If CurrentJctIndex = 0 Then
			
			SetGlblEdt()
			
			If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview Then
				FormJctObj.CopyMeFrom(JctObj(0), MOVE_GLOBAL_TO_THIS_SCREEN)
			Else
				With FormJctObj
					.IconIndex = JctObj(0).IconIndex
					.IconRotation = JctObj(0).IconRotation
				End With
			End If
		Else
			' Connected pipes are refreshed on the stored junction before it is copied into
			' FormJctObj.
			i = JctObj(CurrentJctIndex).SetConnectedPipes(True)
			
			FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), MOVE_GLOBAL_TO_THIS_SCREEN)
			
			TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
			FormJctObj.JctIndex = CurrentJctIndex
			' ParentJctIndex records the negated index of the junction being edited.
			FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
		End If
		
		Call Load_Units()
		
		Call LoadJctsIntoCombo(CMB_SameAs, EUSERDX.custtypeThreeWayValve, False, FormJctObj.Number, False, False, True, False)
		
		Dim ParentObjectIndex As Integer
		' In global mode this looks up JctObj(0)'s number. A positive result adds the parent entry
		' that CMB_SameAs_SelectedIndexChanged checks for at position 0.
		ParentObjectIndex = ScenarioMgr.FindParentArrayIndex(OBJTYPE_JCT, JctObj(CurrentJctIndex).Number)
		If ParentObjectIndex > 0 Then
			CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ParentObjectIndex)
			CMB_SameAs.SelectedIndex = -1
		End If
		
		Call Load_ThreeWayValveData()
		
		' Review usages and read-only scenarios make the form read-only. Otherwise the NoJump
		' usage only disables Jump.
		If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview Or FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview Then
			Call SetupReadOnly()
		ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then 
			Call SetupReadOnly()
		ElseIf FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormalNoJump Then 
			BTN_Jump.Enabled = False
		End If
		
		' The simulated F2 press inverts the value just read from CheckHighlight and applies the
		' matching colours.
		HighlightOn = CheckHighlight()
		Call ThreeWayForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
		
		Call CheckPctOpenEffect()
		
		LoadFlag = False
		' A blank elevation is filled from the last elevation entered.
		If Len(TXT_Elevation.Text) = 0 Then
			Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
		End If
		'set cursor
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		Exit Sub
PError: 
		
		Stop 
		Resume Next
	End Sub
	
	''' <summary>
	''' A global edit covers no single junction, so the number field and Jump are disabled.
	''' </summary>
	Private Sub SetGlblEdt()
		
		TXT_JctNumber.Text = ""
		TXT_JctNumber.Enabled = False
		LBL_JctNumber.Enabled = False
		
		BTN_Jump.Enabled = False
		
	End Sub
	
	''' <summary>
	''' Two F2 presses return HighlightOn to its starting value while repainting the colours. This
	''' is skipped during loading.
	''' </summary>
	Private Sub ToggleHighlightTwice()
		
		If Not LoadFlag Then
			Call ThreeWayForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
			Call ThreeWayForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
		End If
		
	End Sub
End Class
