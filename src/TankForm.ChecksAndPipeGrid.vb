' Validates the tank junction's input when the window closes, refreshes its status list, handles
' keyboard and mouse actions on the form, prepares the form before it loads, and manages editing
' of the connected-pipe grid. DataOnCloseOK runs a chain of field checks that all feed one
' WrongDataFlag, so a single failure anywhere makes the close fail. BTN_Jump_Click acts on
' JumpToJctIndex or JumpToPipeIndex, which the F5 key and pipe-grid double-click set first. In the
' pipe grid, BeforeEdit decides which cells may be edited, ValidateEdit checks the typed value,
' AfterEdit copies the result into related fields, and SelChange sets up the make-pipes-same
' button. Option Compare Text makes every string comparison here case-insensitive, so the "Round"
' and "Custom" row tests also match "round" or "CUSTOM".
Option Compare Text
Option Strict Off
Option Explicit On

Imports AFTFittingsAndAccessoriesHandler
Imports AFTPipeSegmentHandler
Imports C1.Win.C1FlexGrid
Imports MIConstants
Imports TANK_Base
Imports AFTStatusFormHandler
Imports CurveFitDialog
Imports C1.Win.C1List


Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form

	Implements JUNCTION.iCommonJunctionForm
	Implements JUNCTION.iCommonJunctionTransientform

	''' <summary>
	''' Returns True (-1 in this Integer result) when every check passes and False (0) otherwise.
	''' Every check runs even after an earlier one fails, so the user may see several messages in
	''' one close attempt.
	''' </summary>
	Private Function DataOnCloseOK() As Integer


        'Fires when leaving specific data window fields

        If EXE_Mode Then On Error Resume Next
		DataOnCloseOK = True

		' Set before the checks and read again at the end, so clearing it during the checks fails
		' the close even when WrongDataFlag stays False.
		CloseFormFlag = True
		Dim WrongDataFlag As Boolean = False

		' A blank junction number is restored from the stored junction rather than reported as an
		' error. A non-blank number is passed to ChkJctNum along with the flag.
		If CurrentJctIndex > 0 Then
			If Len(TXT_JctNumber.Text) = 0 Then
				TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
			Else
                ChkJctNum(Me, WrongDataFlag)
            End If
		End If

        'Check for pressure dependent data
        If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Each pressure is checked only while its limit box is checked, so values in an
            ' unchecked limit field are ignored.
            CheckSpecWinPressure(TXT_MaxPressure, CMB_MaxPressureUnits, "max pressure", WrongDataFlag, True)
        End If
        If CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
            CheckSpecWinPressure(TXT_MinPressure, CMB_MinPressureUnits, "min pressure", WrongDataFlag, True)
        End If

        'Make sure max is higher than min
        If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked And Len(TXT_MaxPressure.Text) > 0 And CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked And Len(TXT_MinPressure.Text) > 0 And Not WrongDataFlag Then
            ' Both limits go through the same ConvertPressure call, so values entered in different
            ' units are compared on one scale. Equal values are also rejected. The guard above
            ' requires both fields to be filled and no earlier failure, so CSingle never parses a
            ' value that has already been rejected.
            If (ConvertPressure(CSingle(TXT_MaxPressure.Text, False, False), CMB_MaxPressureUnits.Text, "", -1) <= ConvertPressure(CSingle(TXT_MinPressure.Text, False, False), CMB_MinPressureUnits.Text, "", -1)) Then
				MsgBox("Maximum pressure must be greater than minimum.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
				WrongDataFlag = True
			End If
		End If

        'Check surface pressure
        CheckSpecWinPressure(TXT_SurfacePressure, CMB_SurfacePressureUnits, "surface pressure", WrongDataFlag, True)

        'Density
        CheckParameterMagnitude(TXT_LiquidDensity, "Density", 0, 1, 0, 2, WrongDataFlag, False)
        ' The numeric arguments are passed through as given to the same magnitude check used for
        ' density.
        CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0, 1, 0, 2, WrongDataFlag, False)

        'Make sure UpdateStatusList is called
        TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())

		Dim ErrorString As String
		Dim D As Integer


		Dim TestValue As Single

        'Check height/volume pairs for variable cross-section
        If GetOption(FRM_ReservoirModel, -1) > 0 And GetOption(FRM_TankArea, -1) = 1 Then
            With GRD_TankVolume
                ' Row 0 is the header and row 1 is the first data point, so each row from 2 on is
                ' compared with the row above it. Example: heights 0, 5, 5 fail at row 3 because 5
                ' <= 5. Exit For stops at the first failure, so only one ordering message appears.
                For D = 2 To .Rows - 1
                    If Len(.get_TextMatrix(D, 1)) > 0 And Len(.get_TextMatrix(D, 2)) > 0 Then

                        ' A row is compared only when both of its cells are filled, but the row
                        ' above is read whether or not it is filled.
                        TestValue = CSingle(.get_TextMatrix(D, 1), False, False)
                        If TestValue <= CSingle(.get_TextMatrix(D - 1, 1), False, False) Then
                            ErrorString = "Variable cross-section tank geometry height must increase for each data point. Row " & ToSTR(D) & " value of " & .get_TextMatrix(D, 1)
                            ErrorString = ErrorString & " is less than or equal to " & ToSTR(D - 1) & " value of " & .get_TextMatrix(D - 1, 1) & "."
                            MsgBox(ErrorString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                            WrongDataFlag = True
                            Exit For
                        End If

                        ' The volume test runs only if the height of the same row passed, and it
                        ' applies the same strictly-increasing rule to column 2.
                        TestValue = CSingle(.get_TextMatrix(D, 2), False, False)
                        If TestValue <= CSingle(.get_TextMatrix(D - 1, 2), False, False) Then
                            ErrorString = "Variable cross-section tank geometry volume must increase for each data point. Row " & ToSTR(D) & " value of " & .get_TextMatrix(D, 2)
                            ErrorString = ErrorString & " is less than or equal to " & ToSTR(D - 1) & " value of " & .get_TextMatrix(D - 1, 2) & "."
                            MsgBox(ErrorString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                            WrongDataFlag = True
                            Exit For
                        End If

                    End If
                Next D

                'Make sure first height and volume values are 0
                If CSingle(.get_TextMatrix(1, 1), False, False) > 0.000001 Then
                    ' The first point must be the tank bottom. The 0.000001 tolerance lets
                    ' rounding noise such as 0.0000005 pass, while 0.01 is rejected. The unit text
                    ' from the combo is added to the message.
                    ErrorString = "Variable cross-section tank geometry height for first data point is " & .get_TextMatrix(1, 1) & " " & CMB_TankHeightUnits.Text
                    ErrorString = ErrorString & " which is supposed to represent the bottom of the tank. Value should be changed to zero."
                    MsgBox(ErrorString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                    WrongDataFlag = True
                End If
                If CSingle(.get_TextMatrix(1, 2), False, False) > 0.000001 Then
                    ErrorString = "Variable cross-section tank geometry volume for first data point is " & .get_TextMatrix(1, 2) & " " & CMB_TankVolumeUnits.Text
                    ErrorString = ErrorString & " which is supposed to represent the bottom of the tank. Value should be changed to zero."
                    MsgBox(ErrorString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                    WrongDataFlag = True
                End If

            End With
        End If

        ' Despite its name, this is True when the finite closed model is selected, the maximum
        ' pressure box is empty, and the transient method is valve closure analysis.
        Dim MaxPressSpecd As Boolean = ((OPT_ReservoirModel_FiniteClosed.Checked And Len(TXT_MaxPressure.Text) = 0) And (CMB_TransientModel.AFTListSelectedValue() = eTransientSolutionMethod.msValveClosureAnalysis))
        Dim TranDataPresent As Boolean = GridHasData(GRD_TransientData_FirstTransient, 1, 1, 2, True)

        ' This only shows an information message and does not set WrongDataFlag, so the window can
        ' still close.
        If (MaxPressSpecd And TranDataPresent) Then
            ErrorString = "Transient relief pressure data is entered but no Limit Maximum Pressure was entered. Transient data will not be saved."
            MsgBox(ErrorString, MsgBoxStyle.OKOnly + MsgBoxStyle.Information, AFTAppName)
        End If


        If Not CloseFormFlag Then WrongDataFlag = True

        If WrongDataFlag Then
            DataOnCloseOK = False
        End If

    End Function

    ''' <summary>
    ''' Transfer_Tank_Data runs first so the status list reflects the edits currently on the form
    ''' rather than the last stored values.
    ''' </summary>
    Private Sub UpdateStatusList()

        'Updates text in specifications box

        If EXE_Mode Then On Error Resume Next

        Transfer_Tank_Data()

        FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub


    ''' <summary>
    ''' Double-clicking the form toggles field highlighting by feeding an F2 key event into
    ''' TankForm_KeyDown.
    ''' </summary>
    Private Sub TankForm_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        TankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
    End Sub


    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        CHK_DefaultIconSize.CheckStateChanged
        ' isShown is set in SetupFormBeforeLoad, so changes to the check state made before then do
        ' not touch the icon-size controls.
        If Not isShown Then Exit Sub
        ' The icon-size combo and its label are enabled as the inverse of the default-size box, as
        ' read through CBoolean.
        LBL_IconSize.Enabled = Not (CBoolean(ToSTR(CHK_DefaultIconSize.CheckState)))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled

        'Set to default if appropriate
        If CHK_DefaultIconSize.CheckState = CheckState.Unchecked Then
            Try
                CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
            Catch ex As System.Exception

            End Try
        End If

    End Sub

    Private Sub TankForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If Not isShown Then Exit Sub

        Dim FieldColor As System.Drawing.Color
        Dim LabelColor As System.Drawing.Color

        If EXE_Mode Then On Error Resume Next
        'Highlight All Applicable Fields
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            ' F2 flips the form's own highlight state. When that no longer matches the global
            ' ParameterData.Highlight, the MDI menu handler is called so the two stay in step.
            HighlightOn = Not HighlightOn
            If HighlightOn <> ParameterData.Highlight Then
                FORMMDI.MNU_OptionsHighlight(True)
            End If
            ' Only fields that the current options make relevant are coloured. For example, height
            ' and area are coloured only for a constant cross-section tank when the reservoir
            ' model is at least infinite-open.
            If HighlightOn = True Then
                FieldColor = GetHighlightColor()
                LabelColor = FieldColor

                If SystemData.VariableProperties >= 1 And SystemData.ConstantDensity = False Then TXT_LiquidDensity.BackColor = FieldColor
                If GetOption(FRM_Event, -1) >= 1 Then TXT_EventValue_FirstEvent.BackColor = FieldColor
                If GetOption(FRM_Event, -1) >= 2 Then TXT_EventValue_SecondEvent.BackColor = FieldColor
                If FormJctObj.NumberOfPipes = 0 Then LBL_NeededPipes.Visible = True
                If IsHeatTransferModeled() Then TXT_LiquidTemperature.BackColor = FieldColor
                If CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_LiquidElevation.BackColor = FieldColor
                If CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SurfacePressure.BackColor = FieldColor
                If (GetOption(FRM_ReservoirModel, -1) = eReservoirModel.rmPolytropicAir) Then TXT_Polytropic.BackColor = FieldColor
                If GetOption(FRM_ReservoirModel, -1) >= eReservoirModel.rmInfiniteOpen Then
                    TXT_TankBottom.BackColor = FieldColor
                    If GetOption(FRM_TankArea, -1) = eTankArea.taConstantCrossSection Then
                        TXT_TankHeight.BackColor = FieldColor
                        TXT_TankArea.BackColor = FieldColor
                    End If
                End If
                If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_MaxPressure.BackColor = FieldColor
                If CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_MinPressure.BackColor = FieldColor
                ' A read-only depth field keeps the control colour, so it never appears as an
                ' input to fill.
                If TXT_PipeDepth.ReadOnly Then
                    TXT_PipeDepth.BackColor = System.Drawing.SystemColors.Control
                Else
                    TXT_PipeDepth.BackColor = FieldColor
                End If
            Else
                ' Turning highlighting off resets fields to the window colour. Unchecked pressure
                ' limits and a read-only depth field get the control colour so they look inactive.
                FieldColor = System.Drawing.SystemColors.Window
                LabelColor = System.Drawing.SystemColors.Control
                TXT_LiquidDensity.BackColor = FieldColor
                If CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_LiquidElevation.BackColor = FieldColor
                If CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_SurfacePressure.BackColor = FieldColor
                If (GetOption(FRM_ReservoirModel, -1) = eReservoirModel.rmPolytropicAir) Then TXT_Polytropic.BackColor = FieldColor
                If GetOption(FRM_ReservoirModel, -1) >= eReservoirModel.rmInfiniteOpen Then
                    TXT_TankBottom.BackColor = FieldColor
                    If GetOption(FRM_TankArea, -1) = eTankArea.taConstantCrossSection Then
                        TXT_TankHeight.BackColor = FieldColor
                        TXT_TankArea.BackColor = FieldColor
                    End If
                End If
                TXT_LiquidTemperature.BackColor = FieldColor
                TXT_EventValue_FirstEvent.BackColor = FieldColor
                TXT_EventValue_SecondEvent.BackColor = FieldColor
                If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MaxPressure.BackColor = FieldColor
                Else
                    TXT_MaxPressure.BackColor = LabelColor
                End If
                If CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MinPressure.BackColor = FieldColor
                Else
                    TXT_MinPressure.BackColor = LabelColor
                End If
                If TXT_PipeDepth.ReadOnly Then
                    TXT_PipeDepth.BackColor = LabelColor
                Else
                    TXT_PipeDepth.BackColor = FieldColor
                End If
            End If
            LBL_NeededPipes.BackColor = LabelColor
        Else
            'Jump From Junction to Junction or to main data window
            If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
                Exit Sub
            ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
                'Check for Control or Shift key combination
                Select Case eventArgs.Modifiers
                    ' Each combination of Control and Shift maps to one FindNextJct call,
                    ' differing in the sign of the index and the Boolean flag. BTN_Jump_Click then
                    ' acts on the resulting JumpToJctIndex.
                    Case Keys.Control
                        JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                    Case Keys.Shift
                        JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                    Case Keys.Shift Or Keys.Control
                        JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                    Case Else
                        JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
                End Select
                BTN_Jump_Click(BTN_Jump, New System.EventArgs())
                KeyCode = 0
            ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
                BTN_Help_Click(BTN_Help, New System.EventArgs())
                KeyCode = 0

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the cancel, jump and ChemPak flags, then builds the form. isShown is set to True
    ''' before ArrangeForm and New_JctLoad, so handlers gated on isShown also run for events raised
    ''' while those two calls fill the controls.
    ''' </summary>
    Public Sub SetupFormBeforeLoad() Implements JUNCTION.iCommonJunctionForm.SetupFormBeforeLoad

        ChempakInitializedFlag = False

        Cancelled = False

        JumpToJctIndex = 0
        JumpToPipeIndex = 0

        If Not RENVEVIAComboBoxesInitialized Then
        End If
        If Not RENVEVIAListBoxesInitialized Then
            Me.ForeColor = System.Drawing.SystemColors.WindowText
        End If

        SetFormObj()

        GridCellChange = False
        SetTabIconImages()

        Me.TAB_Specs.ImageList = TabIcons

        isShown = True

        ArrangeForm()

        New_JctLoad()


        With GRD_PipeData
            ' The pipe grid always shows cell buttons and allows editing, but sorting, resizing
            ' and merging are switched off, so row order stays matched to each row's pipe number.
            .ShowButtons = ShowButtonsEnum.Always
            .AllowEditing = True
            .AllowSorting = AllowSortingEnum.None
            .AllowResizing = AllowResizingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowDragging = CType(-1, AllowDraggingEnum)
        End With

        'Adjust Column Width
        GRD_TankVolume.set_ColWidth(0, 45)
        ' The tank-volume grid has a label column followed by the height and volume columns that
        ' DataOnCloseOK validates. The taller header row leaves room for unit captions.
        GRD_TankVolume.set_ColWidth(1, 65)
        GRD_TankVolume.set_ColWidth(2, 80)
        GRD_TankVolume.set_RowHeight(0, 30)

    End Sub

	Private Sub GRD_PipeData_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles GRD_PipeData.DoubleClick

        ' A jump is made only when GridLeftShow is within the width of column 0 and the row
        ' carries a non-zero pipe number in its RowData.
        If CurrentJctIndex = 0 Then Exit Sub

        If GridLeftShow <= GRD_PipeData.get_ColWidth(0) Then


            Dim PipeNumber As Integer
            With GRD_PipeData
                PipeNumber = .get_RowData(.Row)
            End With
            If PipeNumber = 0 Then Exit Sub
            JumpToPipeIndex = PipeIndexFromTag(PipeNumber)

            BTN_Jump_Click(BTN_Jump, New System.EventArgs())

        End If

	End Sub

	''' <summary>
	''' Clears the remembered focus cell and rechecks pipe depths. An edit to column 2 refills that
	''' row from its new loss type. With a single pipe, the column 6 depth is mirrored into
	''' TXT_PipeDepth.
	''' </summary>
	Private Sub GRD_PipeData_AfterEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.AfterEdit

		'Find the height of the pipe junction on leaving pipe data grid
		

        RowOnFocus = 0
        ColOnFocus = 0


        CheckForPipeDepths()

        If eventArgs.Col = 2 Then
            FillGridValuesBasedOnType(eventArgs.Row, -1)
        End If

		If eventArgs.Col = 6 And JctObj(CurrentJctIndex).NumberOfPipes = 1 Then
			TXT_PipeDepth.Text = CStr(GRD_PipeData(1, 6))
		End If

		Dim PortIndex As Integer
		Dim PipeIndex As Integer


		Dim DiffElevFlag As Boolean
        ' Every pair of rows is compared, and any mismatch in column 6 unchecks the same-elevation
        ' box. Example: depths 1, 1, 2 mismatch at row 1 against row 3. The box is never rechecked
        ' here, even when all values match.
        If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
            DiffElevFlag = False
            For PortIndex = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                For PipeIndex = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    If GRD_PipeData(PortIndex, 6) <> GRD_PipeData(PipeIndex, 6) Then
                        DiffElevFlag = True
                        Exit For
                    End If
                Next PipeIndex
                If DiffElevFlag Then
                    CHK_SamePipeElev.Checked = False
                    Exit For
                End If
            Next PortIndex
        End If

    End Sub

    ''' <summary>
    ''' ComboList is cleared first so a combo from the last edited cell does not carry over.
    ''' Editable cells are column 2 (loss-type combo), column 3 on Round rows not marked N/A, column
    ''' 6, and columns 4 and up on Custom rows. The header row and all other cells are cancelled,
    ''' and the focus memory is cleared.
    ''' </summary>
    Private Sub GRD_PipeData_BeforeEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.BeforeEdit

		'Sets the appropriate choices for a combo box When a cell is clicked inside the Pipes data grid.
		Dim ComboElementSep As String = "|"

		With GRD_PipeData
			.ComboList = ""
			If eventArgs.Row = 0 Then
				ColOnFocus = 0
				RowOnFocus = 0
                eventArgs.Cancel = True
			ElseIf eventArgs.Col = 3 And .get_TextMatrix(eventArgs.Row, 2) = "Round" And .get_TextMatrix(eventArgs.Row, 3) <> "N/A" Then
			ElseIf eventArgs.Col = 6 Then
			ElseIf eventArgs.Col >= 4 And .get_TextMatrix(eventArgs.Row, 2) = "Custom" Then
			ElseIf eventArgs.Col = 2 Then 
                .ComboList = "Custom" & ComboElementSep & _
                             "Sharp" & ComboElementSep & _
                             "Round" & ComboElementSep & _
                             "Reentrant"
            Else
                ColOnFocus = 0
                RowOnFocus = 0
                eventArgs.Cancel = True
			End If
		End With

	End Sub

    Private Sub GRD_PipeData_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseDown
        Dim Index As Integer = eventArgs.Button
        'If button2 then pop up window
        If Index = System.Windows.Forms.MouseButtons.Right Then
            Try
                ' The pipe tooltip appears only for a right-click in the row-header column below
                ' the header row, on a saved junction. The pipe is picked from the cursor's Y
                ' position. Any error is swallowed so the mouse-down still completes.
                If eventArgs.X < GRD_PipeData.get_ColWidth(0) And eventArgs.Y > GRD_PipeData.get_RowHeight(0) And CurrentJctIndex > 0 Then
                    globalToolTipShow(objtypesEnum.objtypePipe, GridPipeNumber(GRD_PipeData, CSng(eventArgs.Y)), GRD_PipeData, PopUpConstants.popupSelectData, False)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub GRD_PipeData_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseUp

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer = eventArgs.Button
        If Index = System.Windows.Forms.MouseButtons.Right Then
            ' Releasing the right button hides the tooltip opened in MouseDown.
            globalToolTip.Hide()
        End If

    End Sub

	Private Sub GRD_PipeData_ValidateEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_PipeData.ValidateEdit

		Dim ErrString As String
		Dim F1 As Single

		With GRD_PipeData
			' An empty entry becomes "0" in every column. Columns 0 to 2 get no further checks.
			If Len(.EditText) = 0 Then
				.EditText = "0"
			ElseIf eventArgs.Col > 2 Then
				If Not IsNumeric(.EditText) Then
					' The message for non-numeric text depends on the column and, for column 3, on
					' whether the row's loss type is roundness.
					If eventArgs.Col = 6 Then
						ErrString = "Only real numbers are allowed for pipe depth."
						ErrString = ErrString & " Please enter a new pipe depth."
                    ElseIf eventArgs.Col = 3 And GetLossTypeForRow(.Row) = eLossType.ltRoundness Then
                        ErrString = "Only real numbers are allowed for roundness ratios."
                        ErrString = ErrString & " Please enter a new ratio."
                    Else
						ErrString = "Only real numbers are allowed for loss factors."
						ErrString = ErrString & " Please enter a new loss factor."
					End If
					MsgBox(ErrString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
					eventArgs.Cancel = True
					Exit Sub
				Else
					If eventArgs.Col <> 6 Then
						' Column 3 must lie in 0 to 0.5, so 0.6 is rejected. Other loss columns
						' only have to be non-negative. Column 6 (depth) has no range check, so
						' negative depths are accepted.
						If (eventArgs.Col = 3 And (CSingle(.EditText, False, False) < 0 Or CSingle(.EditText, False, False) > 0.5)) Then
							ErrString = "All roundness ratios must be between 0 and 0.5."
                            ErrString = ErrString & " Please select a new ratio."
                            MsgBox(ErrString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                            eventArgs.Cancel = True
                            Exit Sub
                        ElseIf (CSingle(.EditText, False, False) < 0) Then
                            ErrString = "Loss factors cannot be negative."
                            ErrString = ErrString & " Please enter a new loss factor."
                            MsgBox(ErrString, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, AFTAppName)
                            eventArgs.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If

                If eventArgs.Col = 3 Then
                    F1 = CSingle(.EditText, False, False)
                    ' A valid ratio immediately writes RoundLoss of it into column 4 with at most
                    ' four decimals. For example, a loss of 0.12345 is shown as "0.1235".
                    .set_TextMatrix(eventArgs.Row, 4, RoundLoss(F1).ToString("0.####"))
                End If
            End If
        End With

		eventArgs.Cancel = False

	End Sub

	Private Sub GRD_PipeData_SelChange(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles GRD_PipeData.SelChange

		'Save grid focus values

        If LoadFlag Then Exit Sub

        ' Selection changes are ignored during loading and while a popup is open. GridCellChange
        ' stays True only while this handler runs.
        If Popup = True Then Exit Sub
		GridCellChange = True

		'Make sure to highlight text in single cell even after clicking the grid
		With GRD_PipeData
            ' Refocusing the grid keeps the current cell's text highlighted after a click.
            If .Visible And .Enabled Then .Focus()
            Select Case .Col
                ' The make-pipes-same button applies to the column just selected. Columns 4 and 5
                ' enable it only on Custom rows, and column 6 labels it by depth or elevation
                ' according to the depth-type option.
                Case 4, 5
                    If .get_TextMatrix(.Row, 2) = "Custom" Then
                        BTN_MakePipesSame.Text = "Make All Pipes Same &K Factor"
                        BTN_MakePipesSame.Enabled = True
                    Else
                        BTN_MakePipesSame.Enabled = False
                    End If
                Case 6
                    If OPT_DepthType_Depth.Checked Then
                        BTN_MakePipesSame.Text = "Ma&ke All Pipes Same Depth"
                    Else
                        BTN_MakePipesSame.Text = "Ma&ke All Pipes Same Elevation"
                    End If
                    BTN_MakePipesSame.Enabled = True
                Case Else
                    BTN_MakePipesSame.Enabled = False
            End Select
        End With
        
        GridCellChange = False

    End Sub

End Class
