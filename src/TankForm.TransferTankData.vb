Option Compare Text

Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform


#Region "Tank Form Specifications:  Resizing, highlight, and other."

	''' <summary>
	''' Maps an entrance rounding ratio r/D to a loss coefficient K using a piecewise table. The
	''' breakpoints (r/D, K) are (0, 0.5), (0.02, 0.28), (0.04, 0.24), (0.06, 0.15), (0.1, 0.09)
	''' and (0.15, 0.04). Each branch passes its bracketing pair, so r/D = 0.03 is looked up
	''' between K 0.28 and 0.24.
	''' </summary>
	Private Function RoundLoss(ByVal R_D As Single) As Single

		'We assume that a fully rounded entrance is used (r/D = 0.5) in the input field


		Dim SS As String
		' The warning does not stop the calculation: a ratio above 0.5 still falls through to
		' the final branch and returns 0.04.
		If R_D > 0.5 Then
			SS = "r/D ratios above 0.5 are not physically possible."
			SS = SS & " Please select an r/D ratio between 0 and 0.5."
			MsgBox(Prompt:=SS, Buttons:=MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Title:=AFTAppName)
		End If

		' An exact zero is a sharp edge and returns K = 0.5, the same value as the lower end
		' of the first segment.
		If R_D = 0 Then
			RoundLoss = 0.5
		ElseIf R_D <= 0.02 Then
			RoundLoss = Interpolate_Y(R_D, 0, 0.02, 0.5, 0.28)
		ElseIf R_D <= 0.04 Then
			RoundLoss = Interpolate_Y(R_D, 0.02, 0.04, 0.28, 0.24)
		ElseIf R_D <= 0.06 Then
			RoundLoss = Interpolate_Y(R_D, 0.04, 0.06, 0.24, 0.15)
		ElseIf R_D <= 0.1 Then
			RoundLoss = Interpolate_Y(R_D, 0.06, 0.1, 0.15, 0.09)
		ElseIf R_D <= 0.15 Then
			RoundLoss = Interpolate_Y(R_D, 0.1, 0.15, 0.09, 0.04)
		Else
			' Every ratio above 0.15 returns the fully rounded value of 0.04.
			RoundLoss = 0.04
		End If

	End Function

	Private Sub SetGlblEdt()
		TXT_JctNumber.Text = ""
		TXT_JctNumber.Enabled = False
		LBL_JctNumber.Enabled = False
		BTN_Jump.Enabled = False
	End Sub

	Private Sub SizeGrid(ByVal NRows As Integer)
		Dim I As Integer
		With GRD_PipeData
			For I = 0 To .Cols - 1
				.FixedAlignment(I) = 5
				If I >= .FixedCols Then
					.ColAlignment(I) = 5
				End If
				' Columns 0 and 1 (pipe and direction) are display-only.
				If I < 2 Then
					.ColumnCollection(I).AllowEditing = False
				End If
			Next

			'Hide empty lines
			If Len(.TextMatrix(1, 0)) = 0 Or .TextMatrix(1, 0) = "0" Then
				.RowHidden(1) = True
			Else
				.RowHidden(1) = False
			End If

			.TextMatrix(0, 0) = "Pipe"
			.TextMatrix(0, 1) = "Dir."
			.TextMatrix(0, 2) = "Type."
			.TextMatrix(0, 3) = "r/D"
			.TextMatrix(0, 4) = "K - Flow" & vbNewLine & "into pipe"
			.TextMatrix(0, 5) = "K - Flow" & vbNewLine & "out of pipe"
			SetGridDepthHeader()
			.AutoSizeCols(0, 0, GRD_PipeData.Rows - 1, GRD_PipeData.Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
			.AutoSizeRows(0, 0, GRD_PipeData.Rows - 1, GRD_PipeData.Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
			' This is set after the auto-size calls so their width does not replace it.
			.ColWidth(2) = 80

			' The vertical scroll bar only appears beyond four rows.
			If NRows > 4 Then
				.ScrollBars = ScrollBars.Vertical
			Else
				.ScrollBars = ScrollBars.None
			End If
		End With
	End Sub

	Private Sub ToggleHighlightTwice()
		' Sending F2 twice leaves the highlight in its original state while refreshing it.
		' This is skipped while the form is loading.
		If LoadFlag = False Then
			TankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
			TankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
		End If
	End Sub

	Private Sub Transfer_Tank_Data()
		'*******************************************************
		'Transfer Input Data From Text Boxes To The Program Variables
		'*******************************************************
		Dim TotalSTR, ScenarioSTR As String
		Dim I As Integer
		Dim DataSource As datasourceEnum

		' In EXE mode a failed conversion skips that assignment and moves on, leaving the
		' previous model value in place.
		If EXE_Mode Then On Error Resume Next

		'Transfer Global Edits


		XferCommonJctData(Me)

		With FormJctObj.JTank

			'Deal with surface elevation (elevation of the tank h = 0)
			If Len(TXT_LiquidElevation.Text) > 0 Then
				.LiquidElevation = CSingle(TXT_LiquidElevation.Text, False, False)
				.LiquidElevationUnits = CMB_LiquidElevationUnits.Text
			Else
				.LiquidElevation = 0
				.LiquidElevationUnits = "None"
			End If

			'Deal with surface pressure
			If Len(TXT_SurfacePressure.Text) > 0 Then
				.SurfacePressure = CSingle(TXT_SurfacePressure.Text, False, False)
				.SurfacePressureUnits = CMB_SurfacePressureUnits.Text
			Else
				.SurfacePressure = 0
				.SurfacePressureUnits = "None"
			End If


			'Deal with the liquid temperature
			If Len(TXT_LiquidTemperature.Text) > 0 Then
				.Temperature = CSingle(TXT_LiquidTemperature.Text, False, False)
				.TemperatureUnits = CMB_LiquidTemperatureUnits.Text
			Else
				.Temperature = 0
				.TemperatureUnits = "None"
			End If

			'Now copy the fluid density
			If Len(TXT_LiquidDensity.Text) > 0 And _
			SystemData.VariableProperties >= 1 And SystemData.ConstantDensity = 0 Then
				.Density = CSingle(TXT_LiquidDensity.Text, False, False)
				.DensityUnits = CMB_LiquidDensityUnits.Text
			Else
				.Density = 0
				.DensityUnits = "None"
			End If


			'Deal with depth and pipe elevations
			.DepthUnits = CMB_DepthUnits.Text
			If OPT_DepthType_Depth.Checked Then .UsePipeElevation = 0 Else .UsePipeElevation = -1

			'Deal with boundary condition data
			If CHK_BalanceReservoirEnergy.CheckState = CheckState.Checked Then .BalanceEnergy = -1 Else .BalanceEnergy = 0

			If XTSEnabled = True Then

				'Deal with the type of tank base
				.TankType = GetOption(FRM_ReservoirModel, -1)

				'Deal with known boundary conditions
				.LiquidSurfaceType = GetOption(FRM_LiquidSurfaceBasis, -1)
				.UseTankVolumeData = GetOption(FRM_TankArea, -1)

				'Deal with known and calculated parameters
				If (CHK_KnownInitial_LiquidSurfaceLeval.CheckState = CheckState.Checked) And (CHK_KnownInitial_SurfacePressure.CheckState = CheckState.Checked) Then
					.KnownParametersInitially = 0
				ElseIf (CHK_KnownInitial_LiquidSurfaceLeval.CheckState = CheckState.Checked) Then
					.KnownParametersInitially = 2
				ElseIf (CHK_KnownInitial_SurfacePressure.CheckState = CheckState.Checked) Then
					.KnownParametersInitially = 1
				Else
					WriteLog()
				End If

				'Deal with the elevation of the bottom of the tank (the zero of height)
				If Len(TXT_TankBottom.Text) > 0 Then
					.TankElevationBottom = CSingle(TXT_TankBottom.Text, False, False)
					.TankElevationBottomUnits = CMB_TankBottomUnits.Text
				Else
					.TankElevationBottom = 0
					.TankElevationBottomUnits = "None"
				End If

				'Deal with the tank height
				If Len(TXT_TankHeight.Text) > 0 Then
					.TankHeightUnits = CMB_TankHeightUnits.Text
					.TankHeight = CSingle(TXT_TankHeight.Text, False, False)
				Else
					.TankHeight = 0
					.TankHeightUnits = "None"
				End If

				'Deal with the area
				If .UseTankVolumeData = 0 Then
					If Len(TXT_TankArea.Text) > 0 Then
						.TankAreaUnits = CMB_TankAreaUnits.Text
						.TankArea = CSingle(TXT_TankArea.Text, False, False)
					Else
						.TankArea = 0
						.TankAreaUnits = "None"
					End If
				Else
					' In volume-table mode the grid is read first, so NumDataPoints reflects
					' the new table.
					.TankVolumeData.TransferDataFromGrid(GRD_TankVolume, 1, 1, 1, 0)
					If .TankVolumeData.NumDataPoints > 0 Then
						.TankAreaUnits = CMB_TankVolumeUnits.Text
						.TankVolumeData.YUnits(1) = .TankAreaUnits
						.TankHeightUnits = CMB_TankHeightUnits.Text
						.TankVolumeData.XUnits = .TankHeightUnits
						'Set the height to the value at the maximum data point, user may override below
						.TankHeight = .TankVolumeData.GetMaxXValue
						.TankHeightUnits = CMB_TankHeightUnits.Text
					Else
						.TankAreaUnits = "None"
						.TankHeightUnits = "None"
					End If
				End If

				'Reset the maximum and minimum pressures for those cases where we do not want these values
				.PressureMaxUnits = "None"
				.PressureMinUnits = "None"

				'Deal with tank pressures for those cases with polytropic expansion
				If .TankType = 2 Then
					'Transfer Polytropic Constant
					If CSingle(TXT_Polytropic.Text, False, False) > 0 Then
						.PolytropicConstant = CSingle(TXT_Polytropic.Text, False, False)
					Else
						.PolytropicConstant = 0
					End If

					'Deal with the maximum pressure
					If (CHK_MaxPressure.CheckState = CheckState.Checked) And Len(TXT_MaxPressure.Text) > 0 Then
						.PressureMax = CSingle(TXT_MaxPressure.Text, False, False)
						.PressureMaxUnits = CMB_MaxPressureUnits.Text
					End If

					'Deal with the minimum pressure
					If CHK_MinPressure.CheckState = CheckState.Checked And Len(TXT_MinPressure.Text) > 0 Then
						.PressureMin = CSingle(TXT_MinPressure.Text, False, False)
						.PressureMinUnits = CMB_MinPressureUnits.Text
					End If

				Else

					'Isentropic expansion requires a polytropic constant, i.e., the specific heat ratio
					'Other processes don't require the polytropic constant (although an isothermal process could be considered
					'to have a constant of 1 and an isenthalpic process have a constant of 0) 
					.PolytropicConstant = 1

				End If


			End If
		End With

		' Note: pipe data

		GRD_PipeData.Col = 0    'Check to see if there is pipe data
		' When row 1, column 0 is empty or "0", the junction has no connected pipes and the
		' whole pipe transfer is skipped.
		GRD_PipeData.Row = 1
		If Len(GRD_PipeData.Text) = 0 Or GRD_PipeData.Text = "0" Then
		Else

			With FormJctObj.JTank
				For I = 1 To GRD_PipeData.Rows - 1

					'Junctions assume reservoir loss coefficients because the flow is meant to stop at this point
					.LossType(I) = GetLossTypeForRow(I)

				Next

				'Transfer the input loss coefficients
				For I = 1 To GRD_PipeData.Rows - 1
					.K_In(I) = CSingle(GRD_PipeData.TextMatrix(I, 4), False, False)
				Next

				For I = 1 To GRD_PipeData.Rows - 1
					.K_Out(I) = CSingle(GRD_PipeData.TextMatrix(I, 5), False, False)
				Next

				'Transfer the input r/D ratio and the pipe elevations
				For I = 1 To GRD_PipeData.Rows - 1
					.R_D(I) = CSingle(GRD_PipeData.TextMatrix(I, 3), False, False)
				Next

				'Transfer pipe elevation data to .PipeDepthElev
				For I = 1 To GRD_PipeData.Rows - 1
					.PipeDepthElev(I) = CSingle(GRD_PipeData.TextMatrix(I, 6), False, False)
				Next
			End With

		End If


		'At this point, we should have only custom data
		'If we have custom library data, then remove the hidden
		'Data and write everything to CustomData
		'in the junction object

		If Not EmptyString(FormJctObj.CustomName) Then

			TotalSTR = FormJctObj.JTank.BuildJctTypeData(True)

			ScenarioSTR = FormJctObj.JTank.BuildJctTypeScenarioData(3, 2, TotalSTR, 0, 2, OriginalCustomData, 0, 0, DataSource, "", -1, 0, 0, 0)

			' The non-custom fields are stripped only when this is not the custom junction
			' editor itself.
			If FormUsage <> specwinUsageEnum.specwinUsageCustomJctEdit Then

				'Remove everything except custom data
				ScenarioSTR = FormJctObj.JTank.RemoveNonCustomData(ScenarioSTR)

			End If

			' If any field survives in the scenario string, the junction no longer matches its
			' library entry and is detached from it.
			If Not AreAllFieldsNull(ScenarioSTR, 1) Then
				FormJctObj.CustomName = "None"
			End If

		End If

	End Sub

	Private Sub CheckDesignAlertsOnTab()
		'*******************************************************
		'This code checks if an ALERT has been set
		'without fixing it.   If so, it marks the
		'"Design Alert" tab with a symbol
		'
		'*******************************************************
		With TAB_DesignAlerts
			.Text = Trim(TAB_DesignAlerts.Text)
			If LST_DesignAlerts.CheckedItems.Count > 0 Then
				.ImageIndex = 3
			Else
				.ImageIndex = -1
			End If
		End With
	End Sub

	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedIndexChanged


		DisableTabs(TAB_Specs)

		' While the window is still opening, the tab checks are skipped so they do not run
		' against a partly loaded form.
		If FORMWorkspace.OpeningSpecWindow = True Then
			System.Windows.Forms.Application.DoEvents()
			Exit Sub
		End If

		' The status list is refreshed only when the last tab is selected.
		If TAB_Specs.SelectedIndex = TAB_Specs.TabPages.Count - 1 Then UpdateStatusList()
		CheckTransientOnTab()
		CheckOptionalDataOnTab()
		CheckDesignAlertsOnTab()
		CheckNotesOnTab(cTab_Specs, cTXT_Notes.Text)

	End Sub

	Private Sub CheckOptionalDataOnTab()
		'*******************************************************
		'This code checks if whether the "Design Factor"
		'field has been filled in on the "Optional Specs" tab
		'If so, it marks the tab with a warning symbol
		'
		'This lets the user know where the change is made
		'*******************************************************
		With TAB_Optional
			.Text = Trim(TAB_Optional.Text)

			'Check Design Factor
			If TXT_DesignFactorJct.Text = "1" Then
				.ImageIndex = -1
			Else
				.ImageIndex = 4
			End If

		End With

	End Sub

	Private Sub TXT_Density_KeyDown(ByRef KeyCode As Integer, ByRef Shift As Integer)

		' "And" binds tighter than "Or". With VariableProperties = 0 every key is blocked.
		' With ConstantDensity = -1 only Delete (46) and Insert (45) are blocked.
		If SystemData.VariableProperties = 0 Or SystemData.ConstantDensity = -1 And (KeyCode = 46 Or KeyCode = 45) Then
			Dim SS As String
			SS = "Cannot change density because the current model is for a constant density."
			SS = SS & " Variable density can be selected in the System Properties window."
			MsgBox(Prompt:=SS, Buttons:=MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Title:=AFTAppName)
			KeyCode = 0
		End If

	End Sub

	Private Sub TXT_Density_KeyPress(ByRef KeyAscii As Integer)

		If SystemData.VariableProperties = 0 Or SystemData.ConstantDensity = -1 Then
			Dim SS As String
			SS = "Cannot change density because the current model is for a constant density."
			SS = SS & " Variable density can be selected in the System Properties window."
			MsgBox(Prompt:=SS, Buttons:=MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Title:=AFTAppName)
			' Setting the character to 0 discards the typed key.
			KeyAscii = 0
		End If

	End Sub

	Private Sub TXT_LiquidTemperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_LiquidTemperature.Leave

		Dim TLast As Boolean
		Dim SysDens, Temperature As Single
		Dim RedirectFlag As Boolean

		' CloseFormFlag is saved and forced True so that the range check can clear it. A
		' redirect means the temperature failed the check and the density is left alone.
		TLast = CloseFormFlag
		CloseFormFlag = True

		'Do a range check on the specified temperature
		RedirectFlag = False
		CheckSpecWinTemperature(TXT_LiquidTemperature, CMB_LiquidTemperatureUnits, RedirectFlag)
		If RedirectFlag Then CloseFormFlag = False

		'If everything checks out, then proceed to update the density if UpdateDensity is clicked
		If CloseFormFlag = True And CHK_UpdateDensity.CheckState = CheckState.Checked Then
			'Assign the system density to SysDens, then make all density updates within this procedure
			If Len(TXT_LiquidTemperature.Text) = 0 Then

				TXT_LiquidDensity.Text = ""

			Else

				With SystemData.ProjectFluid(1)
					' The temperature is converted into the fluid's own units before the
					' density lookup.
					Temperature = ConvertTemperature(Val(TXT_LiquidTemperature.Text), CMB_LiquidTemperatureUnits.Text, .TemperatureUnits)

					Select Case .FluidType
						' Only fluid types 1 and 5 are looked up. For any other type SysDens
						' stays 0, and the box then shows "0.0000e+00".
						Case 1, 5
							SysDens = .GetDensityValue(Temperature, True)
							' The density is converted to lbm/ft3 first and then into the
							' units chosen on this form.
							SysDens = SysDens * Convert_To_lbm_ft3(.DensityUnits) * Convert_From_lbm_ft3(CMB_LiquidDensityUnits.Text)
						Case Else
							'Do nothing
					End Select

				End With

				' Values below 0.001 or at least 10000 use scientific format. For example,
				' 0.0005 shows as "5.0000e-04" and 62.4 shows as "62.4".
				If SysDens < 0.001 Or SysDens >= 10000 Then
					TXT_LiquidDensity.Text = SysDens.ToString("0.0000e+00")
				Else
					TXT_LiquidDensity.Text = SysDens.ToString("###0.0####")
				End If

			End If

		End If

		' The flag is put back to its entry value unless the range check cleared it.
		If CloseFormFlag = True Then CloseFormFlag = TLast

	End Sub

	Private Sub UpdateTransGraph(ByRef Index As Integer)

		Dim I As Integer

		Select Case Index
			Case 0
				With GRD_TransientData_FirstTransient
					' The stored curve is rebuilt from scratch. Rows where either cell is not
					' numeric are skipped, and header row 0 supplies the X and Y units.
					FormJctObj.JTank.ClearAllTransientData(Index, False)
					For I = 1 To .Rows - 1
						If IsNumeric(.TextMatrix(I, 1)) AndAlso IsNumeric(.TextMatrix(I, 2)) Then
							FormJctObj.JTank.AddTransientData(Index, CSingle(.TextMatrix(I, 1), False, False), CSingle(.TextMatrix(I, 2), False, False))
						End If
					Next I
				End With

				With FormJctObj.JTank(Index)
					' No graph is shown when the grid holds no numeric rows.
					If .NumDataPoints > 0 Then
						.XUnits = GRD_TransientData_FirstTransient.TextMatrix(0, 1)
						.YUnits(1) = GRD_TransientData_FirstTransient.TextMatrix(0, 2)
						DisplayQuickGraphData(Me, FormJctObj.JTank(Index), "", "", String.Concat("Junction J", ToSTR(FormJctObj.Number), " Transient Data"), 0, "", "", "", 1, -1, 100000, -1, -1)
					End If
				End With

			Case 1

				With GRD_TransientData_SecondTransient
					FormJctObj.JTank.ClearAllTransientData(Index, False)
					For I = 1 To .Rows - 1
						If IsNumeric(.TextMatrix(I, 1)) AndAlso IsNumeric(.TextMatrix(I, 2)) Then
							FormJctObj.JTank.AddTransientData(Index, CSingle(.TextMatrix(I, 1), False, False), CSingle(.TextMatrix(I, 2), False, False))
						End If
					Next I
				End With

				With FormJctObj.JTank(Index)
					If .NumDataPoints > 0 Then
						.XUnits = GRD_TransientData_SecondTransient.TextMatrix(0, 1)
						.YUnits(1) = GRD_TransientData_SecondTransient.TextMatrix(0, 2)
						DisplayQuickGraphData(Me, FormJctObj.JTank(Index), "", "", String.Concat("Junction J", ToSTR(FormJctObj.Number), " Transient Data"), 0, "", "", "", 1, -1, 100000, -1, -1)
					End If
				End With

		End Select

	End Sub

	Private Sub LoadTransientGridHeaders()

	End Sub

	Private Sub UpdateChempak()

	End Sub

	Private Sub CheckForPipeDepths()
		Dim I As Integer
		Dim Col As Integer
		Dim ShouldBeVisible As Boolean

		With GRD_PipeData
			' The zero-depth message appears only when pipes exist and every pipe's column 6
			' value is zero.
			If FormJctObj.NumberOfPipes = 0 Then
				ShouldBeVisible = False
			Else
				ShouldBeVisible = True
				Col = 6
				For I = 1 To .Rows - 1
					If CSingle(.TextMatrix(I, Col), False, False) <> 0 Then
						ShouldBeVisible = False
						Exit For
					End If
				Next
			End If
		End With

		LBL_ZeroDepthMessage.Visible = ShouldBeVisible

	End Sub

	Private Sub SetGridDepthHeader()

		If OPT_DepthType_Depth.Checked = False Then
			' The header carries the current depth units, so it must be rebuilt whenever the
			' depth type or units change.
			GRD_PipeData.TextMatrix(0, 6) = "Pipe Elev." & vbNewLine & "(" & CMB_DepthUnits.Text & ")"
		Else
			GRD_PipeData.TextMatrix(0, 6) = "Pipe Depth" & vbNewLine & "(" & CMB_DepthUnits.Text & ")"
		End If

		GRD_PipeData.AutoSizeCol(6)

	End Sub

	Private Sub SetupTransientModel()

		Dim PreviousSelection As String
		Dim PreviousOption As Integer

		'--------------------------------------------------------------
		'Record most recent selection first
		'--------------------------------------------------------------
		With CMB_TransientModel
			If Not .SelectedItem Is Nothing Then
				PreviousOption = .AFTListSelectedValue
				If .AFTListSelectedValue >= 0 Then
					PreviousSelection = .SelectedItem.Name
				End If
			End If
		End With


		' Case 0 fills the list only when XTSEnabled is set. Cases 1 and 2 always rebuild it
		' and select "None".
		Select Case GetOption(FRM_ReservoirModel, -1)

			Case 0
				'Note:  set the tank type to specify input variables
				'These input variables specify whether the user
				'will be initially specifying Zsurf, PSurf or both
				'initially.   Or, if a pressure or surface elevation
				'is always known...
				If XTSEnabled Then
					'Set the value of options to invalid (select none)
					With CMB_TransientModel
						If Not .SelectedItem Is Nothing Then
							PreviousOption = .AFTListSelectedValue
						End If
						.BindStart()
						.AFTListAdd("None", 0)
						.AFTListAdd("Liquid Surface Elevation", 1)
						.AFTListAdd("Surface Pressure", 2)
						.BindEnd()
						If PreviousOption >= 0 Then
							.SelectedItem = .AFTList(.AFTListGetIndex(PreviousOption))
						Else
							.SelectedItem = .AFTList(0)
						End If
					End With
				End If
				'Note:  this ends the Dynamic case

			Case 1

				With CMB_TransientModel
					.BindStart()
					.AFTListAdd("None", 0)
					' A surface-pressure transient is offered only when the surface pressure
					' is known initially.
					If CHK_KnownInitial_SurfacePressure.CheckState = CheckState.Checked Then .AFTListAdd("Surface Pressure", 2)
					.BindEnd()
					.SelectedItem = .AFTList(0)
				End With

			Case 2

				With CMB_TransientModel
					.BindStart()
					.AFTListAdd("None", 0)
					.AFTListAdd("Relief Pressure", 3)
					.BindEnd()
					.SelectedItem = .AFTList(0)
				End With

		End Select

		' As a last step, the selection that was recorded by name at the start is restored
		' when it still exists in the new list.
		If Change_ComboBox_ListIndex(CMB_TransientModel, PreviousSelection, False, False, False) = False Then
		Else
			Exit Sub
		End If

	End Sub

#End Region

End Class
