' Drives the tank form's option-button, tab and grid behaviour for reservoir type, tank area,
' transient start mode, pipe depths and design alerts. Reservoir handlers toggle controls, run
' SetupTransientModel only when XTSEnabled, then ToggleHighlightTwice and
' UpdateReservoirFormLayout in that order. The transient start handlers share PreviousType (0
' time, 1 single, 2 dual cyclic, 3 dual sequential), so each one rebuilds only the event frames
' the previous mode had not built. Pipe depths live in column 6 of GRD_PipeData, and TXT_PipeDepth
' mirrors them only while CHK_SamePipeElev is checked. LoadFlag suppresses focus moves while the
' form loads.
Option Compare Text
Option Explicit On

Imports RENVEVIAComponentLibrary
Imports NSSV15
Imports JUNCTION

Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm, iCommonJunctionTransientform
	''' <summary>
	''' Moves a late-bound control to (X, Y) and applies the optional settings only when they differ
	''' from their defaults. A Width or Height of 0 leaves the size alone, and Visible is applied
	''' only when below 1, so this can hide a control but never show one. The "No Text" sentinel
	''' leaves Text unchanged, and under Option Compare Text any casing of it does too. Each
	''' property group has its own empty Catch, so a failure in one group does not stop the others.
	''' </summary>
	Private Sub SetControlAppearanceProperties(ByRef ControlObject As Object, _
																							ByVal X As Integer, _
																							ByVal Y As Integer, _
																					Optional ByVal Width As Integer = 0, _
																					Optional ByVal Height As Integer = 0, _
																					Optional ByVal Visible As Integer = 1, _
																					Optional ByVal Text As String = "No Text")
		
		If (IsNothing(ControlObject.Location)) Then Exit Sub
		
		ControlObject.Location = New System.Drawing.Point(X, Y)

		Try
			If (Visible < 1) Then
				' The integer is converted to Boolean by late binding, so 0 hides the control.
				ControlObject.Visible = Visible
			End If
		Catch ExcepX As Exception			
		End Try

		'These settings can coalsce the control on the tab order!!!!
		'Therefore, have put them into seperate TRY/CATCH blocks
		Try
			If (Width > 0) Then ControlObject.Width = Width
			If (Height > 0) Then ControlObject.Height = Height
		Catch ExcepX As Exception
		End Try

		Try
			If (Text <> "No Text") Then _
				ControlObject.Text = Text
		Catch ExcepX As Exception
		End Try

	End Sub
	''' <summary>
	''' None of the reservoir-model handlers tests its own Checked state, so each runs the same
	''' steps every time its event fires. For a finite closed tank, the known-initial checkboxes are
	''' re-enabled and the surface-basis frame is shown. The elevation label goes back to y=199
	''' because the infinite handler moved it down to 225.
	''' </summary>
	Private Sub OPT_ReservoirModel_FiniteClosed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ReservoirModel_FiniteClosed.CheckedChanged
		CHK_KnownInitial_LiquidSurfaceLeval.Enabled = True
		CHK_KnownInitial_SurfacePressure.Enabled = True
		FRM_LiquidSurfaceBasis.Visible = True
		SetControlAppearanceProperties(LBL_LiquidElevation, 4, 199)

		If OPT_TankArea_Variable.Checked Then
			' Tank geometry is shown only for variable area; it is not hidden here otherwise.
			FRM_TankGeometry.Visible = True
		End If

		' Only the closed model shows the polytropic frame; the open and infinite handlers never
		' hide it again.
		FRM_Polytropic.Visible = True
		SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88)

		If XTSEnabled Then
			Call SetupTransientModel()
		End If
		ToggleHighlightTwice()

		Call UpdateReservoirFormLayout()
	End Sub
	''' <summary>
	''' Identical to the closed handler except that FRM_Polytropic is left untouched.
	''' </summary>
	Private Sub OPT_ReservoirModel_FiniteOpen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ReservoirModel_FiniteOpen.CheckedChanged
		CHK_KnownInitial_LiquidSurfaceLeval.Enabled = True
		CHK_KnownInitial_SurfacePressure.Enabled = True
		FRM_LiquidSurfaceBasis.Visible = True
		SetControlAppearanceProperties(LBL_LiquidElevation, 4, 199)

		If OPT_TankArea_Variable.Checked Then
			FRM_TankGeometry.Visible = True
		End If

		SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88)

		If XTSEnabled Then
			Call SetupTransientModel()
		End If
		ToggleHighlightTwice()

		Call UpdateReservoirFormLayout()
	End Sub

	''' <summary>
	''' An infinite reservoir always forces an absolute liquid surface and checks both known-initial
	''' boxes, whichever branch runs.
	''' </summary>
	Private Sub OPT_ReservoirModel_InfiniteReservoir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ReservoirModel_InfiniteReservoir.CheckedChanged
		' When GetOption reports 1 for the basis frame, height-from-bottom is selected first; the
		' Absolute selection below then overrides it.
		If GetOption(FRM_LiquidSurfaceBasis, -1) = 1 Then
			OPT_LiquidSurfaceType_HeightFromBottom.Checked = True
		End If

		' Without XTS, the initial-state and reservoir-model frames are hidden outright.
		If Not XTSEnabled Then
			OPT_LiquidSurfaceType_Absolute.Checked = True
			CHK_KnownInitial_LiquidSurfaceLeval.CheckState = CheckState.Checked
			CHK_KnownInitial_SurfacePressure.CheckState = CheckState.Checked
			FRM_InitialState.Visible = False
			FRM_LiquidSurfaceBasis.Visible = False
			SetControlAppearanceProperties(LBL_LiquidElevation, 4, 225)
			FRM_TankGeometry.Visible = False
			FRM_VariableTankDiagram.Visible = False
			FRM_ReservoirModel.Visible = False
			SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88)
		Else
			' With XTS, the frames stay visible but both known-initial boxes are checked and
			' disabled, so they cannot be unchecked. The finite handlers turn them back on.
			OPT_LiquidSurfaceType_Absolute.Checked = True
			CHK_KnownInitial_LiquidSurfaceLeval.CheckState = CheckState.Checked
			CHK_KnownInitial_SurfacePressure.CheckState = CheckState.Checked
      CHK_KnownInitial_LiquidSurfaceLeval.Enabled = False
      CHK_KnownInitial_SurfacePressure.Enabled = False
			FRM_LiquidSurfaceBasis.Visible = False
			' The basis frame is hidden, so the label moves down to y=225 to take its place.
			SetControlAppearanceProperties(LBL_LiquidElevation, 4, 225)

			FRM_TankGeometry.Visible = False
			FRM_VariableTankDiagram.Visible = False

			SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 188, 88)

			' Focus moves only on user action, and only to a box that can take it, because Focus
			' is skipped while LoadFlag is set.
			If Not (LoadFlag) Then
				With TXT_LiquidElevation
					If .Visible And .Enabled Then .Focus()
				End With
			End If			
		End If

		If XTSEnabled Then
			Call SetupTransientModel()			
		End If
		ToggleHighlightTwice()

		Call UpdateReservoirFormLayout()
	End Sub
	''' <summary>
	''' Restores manual area and height entry. The height box is cleared only if it still holds the
	''' "See Table" placeholder written by the variable-area handler.
	''' </summary>
	Private Sub OPT_TankArea_Constant_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_TankArea_Constant.CheckedChanged
		Dim seeTableString As String = "See Table"
		EnableTextBox(TXT_TankHeight, True, False, False)
		If TXT_TankHeight.Text = seeTableString Then TXT_TankHeight.Text = ""

		FRM_TankGeometry.Visible = False
		EnableGrid(GRD_TankVolume, False, True)
		BTN_EditAreaGrid.Enabled = False
		PIC_AreaTableButtonImage.Visible = False
		EnableTextBox(TXT_TankArea, True, False, False)

		CMB_TankAreaUnits.Enabled = True
		If Not (LoadFlag) Then
			With TXT_TankArea
				If .Enabled And .Visible Then .Focus()
			End With
		End If

		LBL_CrossSection.Text = "Cross-Sectional Area"
		' Visibility follows the current state of OPT_TankArea_Variable rather than which handler
		' fired. This block is repeated in the variable handler so either event leaves the same
		' layout.
		If OPT_TankArea_Variable.Checked Then
			TXT_TankArea.Visible = False
			CMB_TankAreaUnits.Visible = False
			BTN_VariableTankArea.Visible = True
			FRM_VariableTankDiagram.Visible = True
		Else
			TXT_TankArea.Visible = True
			CMB_TankAreaUnits.Visible = True
			BTN_VariableTankArea.Visible = False
			FRM_VariableTankDiagram.Visible = False
		End If
		If HighlightOn Then ToggleHighlightTwice()
	End Sub
	''' <summary>
	''' Switches to table-driven geometry. The height box is locked with the "See Table" placeholder
	''' and the volume grid becomes the input.
	''' </summary>
	Private Sub OPT_TankArea_Variable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_TankArea_Variable.CheckedChanged
		Dim seeTableString As String = "See Table"

		EnableTextBox(TXT_TankHeight, False, True, True)
		TXT_TankHeight.Text = seeTableString

		FRM_TankGeometry.Visible = True
		EnableGrid(GRD_TankVolume, True, False)
		EnableTextBox(TXT_TankArea, False, True, True)

		CMB_TankAreaUnits.Enabled = False
		BTN_EditAreaGrid.Enabled = True
		PIC_AreaTableButtonImage.Visible = True

		' On user action, focus goes to the first data cell (1,1) of the volume grid.
		If Not (LoadFlag) Then
			With GRD_TankVolume
				If .Enabled And .Visible Then
					.Row = 1
					.Col = 1
					.Focus()
				End If
			End With
		End If

		If OPT_TankArea_Variable.Checked Then
			TXT_TankArea.Visible = False
			CMB_TankAreaUnits.Visible = False
			BTN_VariableTankArea.Visible = True
			FRM_VariableTankDiagram.Visible = True
		Else
			TXT_TankArea.Visible = True
			CMB_TankAreaUnits.Visible = True
			BTN_VariableTankArea.Visible = False
			FRM_VariableTankDiagram.Visible = False
		End If
		If HighlightOn Then ToggleHighlightTwice()
	End Sub

	''' <summary>
	''' Both absolute and relative options rebuild the transient grid headers, so the headers always
	''' match the current choice.
	''' </summary>
	Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
		LoadTransientGridHeaders()
	End Sub
	Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
		LoadTransientGridHeaders()
	End Sub
	''' <summary>
	''' Dual cyclic needs both event frames. Coming from time mode (0), the first frame is built;
	''' coming from 0 or single (1), the second frame is built. From mode 3, both already exist and
	''' the whole block is skipped. For example, single to cyclic rebuilds only the second event
	''' frame.
	''' </summary>
	Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged
		If PreviousType <> 2 Then
			If PreviousType = 0 Then
				HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			If PreviousType <= 1 Then
				HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
				LoadEventsinCombo(CMB_EventParameter_SecondEvent)
				FRM_EventTab_SecondEvent.Visible = True
				CMB_EventParameter_SecondEvent.Visible = True
				LBL_EventParameter_SecondEvent.Visible = True
			End If

			' The tab titles become numbered here because single mode renamed the first tabs to
			' "Event" and "Transient".
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event_SecondEvent.TabVisible = True
			TAB_TransientData_SecondTransient.TabVisible = True
			TAB_Event_FirstEvent.Text = "First Event"
			TAB_Event_SecondEvent.Text = "Second Event"
			TAB_TransientData_FirstTransient.Text = "First Transient"
			TAB_TransientData_SecondTransient.Text = "Second Transient"
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
			With TAB_Event
				.Visible = True
			End With
			TAB_Event.SelectedTab = TAB_Event_FirstEvent

		End If
		' Recorded even when the block above was skipped, so the next mode change knows both
		' frames exist.
		PreviousType = 2
		If HighlightOn Then ToggleHighlightTwice()
	End Sub
	''' <summary>
	''' Same frame-building rules as dual cyclic, with PreviousType set to 3.
	''' </summary>
	Private Sub OPT_StartTransient_DualSequential_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged
		If PreviousType <> 3 Then
			If PreviousType = 0 Then
				HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			If PreviousType <= 1 Then
				HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
				LoadEventsinCombo(CMB_EventParameter_SecondEvent)
				FRM_EventTab_SecondEvent.Visible = True
				CMB_EventParameter_SecondEvent.Visible = True
				LBL_EventParameter_SecondEvent.Visible = True
			End If

			'transient 
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
			TAB_Event_SecondEvent.TabVisible = True
			TAB_TransientData_SecondTransient.TabVisible = True
			TAB_TransientData_FirstTransient.Text = "First Transient"
			TAB_TransientData_SecondTransient.Text = "Second Transient"

			TAB_Event_FirstEvent.Text = "First Event"
			TAB_Event_SecondEvent.Text = "Second Event"
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
			With TAB_Event
				.Visible = True
			End With
		End If
		PreviousType = 3
		If HighlightOn Then ToggleHighlightTwice()
	End Sub
	''' <summary>
	''' Single mode builds the first event frame only when coming from time mode. It hides the
	''' second event and transient tabs and drops the numbering from the first tabs.
	''' </summary>
	Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged
		If PreviousType <> 1 Then
			If PreviousType = 0 Then
				HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
			TAB_Event_SecondEvent.TabVisible = False
			TAB_TransientData_SecondTransient.TabVisible = False
			TAB_TransientData_FirstTransient.Text = "Transient"
			TAB_Event_FirstEvent.Text = "Event"
			With TAB_Event
				.Visible = True
			End With
		End If
		PreviousType = 1
		If HighlightOn Then ToggleHighlightTwice()
	End Sub
	''' <summary>
	''' Time mode has no events, so the event tab is hidden. PreviousType is reset to 0 so the next
	''' event mode rebuilds its frames from scratch.
	''' </summary>
	Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged
		TAB_Event.Visible = False
		TAB_TransientData_SecondTransient.TabVisible = False
		TAB_TransientData_FirstTransient.Text = "Transient"
		PreviousType = 0
		If HighlightOn Then ToggleHighlightTwice()
	End Sub
	''' <summary>
	''' On load, every pair of stored pipe depths is compared to set CHK_SamePipeElev. For example,
	''' depths 5, 5, 7 differ at pair (1,3), so the box is unchecked; 5, 5, 5 checks it and copies 5
	''' into TXT_PipeDepth. With one pipe, the box is left as it is.
	''' </summary>
	Private Sub TankForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		SetFonts(Me)

		If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
			Dim isDissimilar As Boolean = False
			For i As Integer = 1 To JctObj(CurrentJctIndex).NumberOfPipes
				For j As Integer = 1 To JctObj(CurrentJctIndex).NumberOfPipes
					If FormJctObj.JTank.PipeDepthElev(i) <> FormJctObj.JTank.PipeDepthElev(j) Then
						'dissimilar values
						isDissimilar = True
						Exit For
					End If
				Next
				If isDissimilar Then
					' The inner Exit For leaves only the j loop, so the flag is tested again to
					' leave the i loop.
					Exit For
				End If
			Next
			If isDissimilar Then
				CHK_SamePipeElev.Checked = False
			Else
				CHK_SamePipeElev.Checked = True
				TXT_PipeDepth.Text = FormJctObj.JTank.PipeDepthElev(1)
			End If
		End If
	End Sub
	''' <summary>
	''' Same pairwise test as at load, but run on grid column 6, which holds the values being
	''' edited. It returns False when there are fewer than two pipes.
	''' </summary>
	Private Function DissimilarPipeDepthValues() As Boolean
		Dim IsDissimilar As Boolean = False
		If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
			For InnerIndex As Integer = 1 To JctObj(CurrentJctIndex).NumberOfPipes
				For OuterIndex As Integer = 1 To JctObj(CurrentJctIndex).NumberOfPipes
					If GRD_PipeData(InnerIndex, 6) <> GRD_PipeData(OuterIndex, 6) Then
						'dissimilar values
						IsDissimilar = True
						Exit For
					End If
				Next
				If IsDissimilar = True Then Exit For
			Next
		End If
		DissimilarPipeDepthValues = IsDissimilar
	End Function
	Private Sub TankForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		isShown = True
	End Sub

	Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		TAB_TankModel.TabVisible = False
	End Sub	

	''' <summary>
	''' A right-click opens the shared grid menu at the pointer and cancels the grid's own mouse
	''' handling. mAddTime is shown for the transient grids and hidden for the tank-volume grid.
	''' </summary>
	Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_FirstTransient.BeforeMouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			mAddTime.Visible = True
			mEditGrid.Show(DirectCast(sender, Control), e.X, e.Y)
			e.Cancel = True
		End If
	End Sub
	Private Sub GRD_TransientData_FirstTransient_SetupEditor(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.SetupEditor
		' The same menu is attached to the cell editor, so a right-click while editing gets it
		' too.
		GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
	End Sub
	Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_SecondTransient.BeforeMouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			mAddTime.Visible = True
			mEditGrid.Show(DirectCast(sender, Control), e.X, e.Y)
			e.Cancel = True
		End If
	End Sub
	Private Sub GRD_TransientData_SecondTransient_SetupEditor(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.SetupEditor
		GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid
	End Sub

	Private Sub GRD_TankVolume_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TankVolume.BeforeMouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			mAddTime.Visible = False
			mEditGrid.Show(DirectCast(sender, Control), e.X, e.Y)
			e.Cancel = True
		End If
	End Sub
	Private Sub GRD_TankVolume_SetupEditor(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TankVolume.SetupEditor
		GRD_TankVolume.Editor.ContextMenuStrip = mEditGrid
	End Sub
	''' <summary>
	''' Keeps the event tabs and transient data tabs paired: selecting the first or second tab in
	''' one selects the matching tab in the other. Any other selection falls back to the first.
	''' </summary>
	Private Sub TAB_Event_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_Event.Click
		If TAB_Event_FirstEvent.IsSelected Then
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
		ElseIf TAB_Event_SecondEvent.IsSelected Then
			TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
		Else
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
		End If
	End Sub
	Private Sub TAB_TransientData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_TransientData.Click
		If TAB_TransientData_FirstTransient.IsSelected Then
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
		ElseIf TAB_TransientData_SecondTransient.IsSelected Then
			TAB_Event.SelectedTab = TAB_Event_SecondEvent
		Else
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
		End If
	End Sub

	''' <summary>
	''' Both this button and BTN_VariableTankArea open the pipe depth and loss coefficient tab.
	''' </summary>
	Private Sub BTN_PipeDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_PipeDetails.Click
		With TAB_PipeDepthAndLossCoefficiencts
			.Select()
			.Show()
		End With
	End Sub
	Private Sub BTN_VariableTankArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_VariableTankArea.Click
		With TAB_PipeDepthAndLossCoefficiencts
			.Select()
			.Show()
		End With
	End Sub

	''' <summary>
	''' Numeric text is written to column 6 for a single pipe, or to every row while the same-depth
	''' box is checked. Non-numeric text leaves the grid unchanged, but CheckForPipeDepths runs in
	''' every case.
	''' </summary>
	Private Sub TXT_PipeDepth_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_PipeDepth.Validated
		If IsNumeric(TXT_PipeDepth.Text) Then
			If JctObj(CurrentJctIndex).NumberOfPipes = 1 Then
				GRD_PipeData(1, 6) = TXT_PipeDepth.Text
			ElseIf JctObj(CurrentJctIndex).NumberOfPipes > 1 And CHK_SamePipeElev.Checked = True Then
				For i As Integer = 1 To JctObj(CurrentJctIndex).NumberOfPipes
					GRD_PipeData(i, 6) = TXT_PipeDepth.Text
				Next
			End If
		End If
		CheckForPipeDepths()
	End Sub

	Private Sub LST_DesignAlerts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged
		CheckDesignAlertsOnTab()
	End Sub
	''' <summary>
	''' The three buttons pass -1, 0 and 1 to ListSelect, then recheck the alerts against the tab.
	''' </summary>
	Private Sub BTN_DAAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DAAll.Click
		ListSelect(-1, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub
	Private Sub BTN_DANone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DANone.Click
		ListSelect(0, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub
	Private Sub BTN_DAInvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DAInvert.Click
		ListSelect(1, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub
	''' <summary>
	''' Runs when the common-depth box changes or is triggered from BTN_MakePipesSame. Nothing runs
	''' while CurrentJctIndex is 0, and any exception is swallowed by the empty Catch.
	''' </summary>
	Private Sub CHK_SamePipeElev_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_SamePipeElev.CheckedChanged		
		If CurrentJctIndex = 0 Then Exit Sub
		Try
			If sender.name = BTN_MakePipesSame.Name Then
				'we checked this checkbox from the button but the box is already checked
				'therefore do not show a new message telling us that values will be overwritten
				CHK_SamePipeElev.Checked = True
			End If

			Dim i As Integer
			' The warning appears only when checking would overwrite differing values.
			If CHK_SamePipeElev.Checked And DissimilarPipeDepthValues() = True Then
				Dim strLabel As String
				If OPT_DepthType_Elevation.Checked Then
					strLabel = "elevation"
				Else
					strLabel = "depth"
				End If
				Dim temp As String
				temp = "WARNING!" & vbCrLf
				temp = temp & "Setting all pipe " & strLabel & "s to a common value will "
				temp = temp & "cause previously entered pipe " & strLabel & " information to be lost" & vbCrLf & vbCrLf
				' Rows with an empty depth are left out of the list. Row 1's value is what every
				' pipe will receive, so 5, 5, 7 ft reports "set to: 5 ft".
				For i = 1 To JctObj(CurrentJctIndex).NumberOfPipes

					If GRD_PipeData(i, 6) = "" Then Continue For
					temp = temp & vbTab & "Pipe " & i & " " & strLabel & " = " & GRD_PipeData(i, 6) & " " & CMB_PipeDepthUnits.Text & vbCrLf
				Next
				temp = temp & vbCrLf & "All pipe " & strLabel & "s will be set to: " & GRD_PipeData(1, 6) & " " & CMB_PipeDepthUnits.Text
				temp = temp & vbCrLf & "Would you like to continue?"
				Dim MB As Integer = MsgBox(temp, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, AFTAppName)
				' A MsgBox result of 2 means Cancel. Unchecking raises this handler again, whose
				' Else branch locks the box and restores "See Table" before this call exits.
				If MB = 2 Then
					CHK_SamePipeElev.Checked = False
					Exit Sub
				End If
			End If

			' need to iterate through all rows to make all the values the same so user doesn't have to
			'			go to the second page of pipes just to delete the values....
			If CHK_SamePipeElev.Checked Then
				' Row 1 is the source value, and every row is overwritten so no pipe keeps a stale
				' depth.
				TXT_PipeDepth.ReadOnly = False
				TXT_PipeDepth.Text = GRD_PipeData(1, 6)
				For i = 1 To JctObj(CurrentJctIndex).NumberOfPipes
					GRD_PipeData(i, 6) = GRD_PipeData(1, 6)
				Next
			Else
				' While unchecked, depths are edited per pipe in the grid, so the box is locked
				' with a placeholder.
				TXT_PipeDepth.ReadOnly = True
				TXT_PipeDepth.Text = "See Table"
			End If

			'finishing touches
			ToggleHighlightTwice()
			Call UpdateReservoirFormLayout()
		Catch
		End Try
	End Sub
End Class
