' Handles the tank form's grids and transient settings. It fills the loss coefficients in each
' pipe grid row from that row's loss type, rebuilds the tank volume grid frame, and validates cell
' edits. It sends the edit-grid popup menu to the grid of the active tab and copies the
' optimization and transient choices from the controls into FormJctObj.JTank. Unit combo changes
' reload the volume or transient grid headers, and several handlers re-run the liquid temperature
' Leave handler so that dependent values are worked out again. Option Compare Text makes every
' string comparison here case-insensitive, so "round" matches "Round". When EXE_Mode is set,
' several routines skip errors through On Error Resume Next.
Option Compare Text

Imports Northwoods.Go
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class TankForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform

    ''' <summary>
    ''' Writes the radius (column 3), inlet K (column 4) and outlet K (column 5) cells of one pipe
    ''' row. A NewTypeIndex of -1 means the type is read from the row's column 2 text. The combo
    ''' close-up handler instead passes the type picked in the editor, taken from EditText.
    ''' </summary>
    Private Sub FillGridValuesBasedOnType(ByRef LocalRow As Integer, Optional ByRef NewTypeIndex As Integer = -1)

        If EXE_Mode Then On Error Resume Next
        Dim LocalValue As Single
        With GRD_PipeData

            ' Row 0 is the header row, so zero or negative rows are ignored.
            If LocalRow > 0 Then
                Dim TypeIndex As Integer

                If NewTypeIndex = -1 Then
                    TypeIndex = GetLossTypeForRow(LocalRow)
                Else
                    TypeIndex = NewTypeIndex
                End If

                ' Type indexes are 0 Custom, 1 Sharp, 2 Round and 3 Reentrant. Custom restores the
                ' row's stored inlet K and the others write fixed defaults. Round's 0.5 is
                ' replaced below by a value derived from the radius.
                Select Case TypeIndex
                    Case 0 ' Custom
                        .set_TextMatrix(LocalRow, 4, CommonStrings.ToSTR(FormJctObj.JTank.K_In(LocalRow)))
                    Case 1 ' Sharp
                        .set_TextMatrix(LocalRow, 4, CommonNumbers.CDecimalRead("0.5"))
                    Case 2 ' Round
                        .set_TextMatrix(LocalRow, 4, CommonNumbers.CDecimalRead("0.5"))
                    Case 3 ' Reentrant
                        .set_TextMatrix(LocalRow, 4, CommonNumbers.CDecimalRead("0.78"))
                    Case Else
                End Select

                ' Only Custom keeps a stored outlet K; every other type gets 1.0.
                If TypeIndex = 0 Then ' Custom
                    .set_TextMatrix(LocalRow, 5, CommonStrings.ToSTR(FormJctObj.JTank.K_Out(LocalRow)))
                Else
                    .set_TextMatrix(LocalRow, 5, CommonNumbers.CDecimalRead("1.0"))
                End If

                ' Round copies the stored radius into column 3, reads it back as a Single and
                ' replaces the inlet K with RoundLoss of it, formatted to at most four decimals.
                ' For example, a result of 0.123456 shows as 0.1235 and 0.2 shows as 0.2. Other
                ' types have no radius, so the cell shows N/A.
                If TypeIndex = 2 Then ' Round
                    .set_TextMatrix(LocalRow, 3, CommonStrings.ToSTR(FormJctObj.JTank.R_D(LocalRow)))
                    LocalValue = CommonNumbers.CSingle(.get_TextMatrix(LocalRow, 3), False, False)
                    .set_TextMatrix(LocalRow, 4, RoundLoss(LocalValue).ToString("0.####"))
                Else
                    .set_TextMatrix(LocalRow, 3, "N/A")
                End If

                ' For Round, the current column moves to the radius cell and the grid takes focus
                ' so the user can type a radius next. Focus is only called when the grid is
                ' enabled and visible.
                If TypeIndex = 2 Then
                    .Col = 3
                End If

                If TypeIndex = 2 And .Enabled = True And .Visible = True Then
                    .Focus()
                End If


            End If
        End With
    End Sub

    ''' <summary>
    ''' Re-runs the temperature Leave logic so that the entered temperature is processed again with
    ''' the newly chosen units.
    ''' </summary>
    Private Sub CMB_LiquidTemperatureUnits_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_LiquidTemperatureUnits.Leave
        TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Rebuilds the volume grid frame: header texts, three equal columns sharing the grid width
    ''' less 20 pixels, and data point numbers in column 0. A 320-pixel grid gives columns of 100
    ''' each. Called after unit changes and after the grid contents are cleared, because clearing
    ''' also removes the header text.
    ''' </summary>
    Private Sub LoadVolumeGridHeaders()

        CommonControls.SetGridMaxRows(GRD_TankVolume, 1)

        Dim index As Integer

        With GRD_TankVolume
            .Cols = 3
            .set_TextMatrix(0, 0, "Data Point")
            .set_TextMatrix(0, 1, "Liquid Height")
            .set_TextMatrix(0, 2, "Accumulated Volume")

            .set_ColWidth(0, (.Width - 20) / 3)
            .set_ColWidth(1, (.Width - 20) / 3)
            .set_ColWidth(2, (.Width - 20) / 3)

            ' Column 0 numbers each data row below the header, so a grid with 5 rows gets labels 1
            ' to 4.
            For index = 1 To .Rows - 1
                .set_TextMatrix(index, 0, CommonStrings.ToSTR(index))
            Next

            .set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)

            ' Point numbers are centred, while heights and volumes are right-aligned like numbers.
            .set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
            .set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)
            .set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)
        End With


    End Sub

    Private Sub CMB_TankHeightUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_TankHeightUnits.SelectedIndexChanged
        LoadVolumeGridHeaders()
    End Sub

    ''' <summary>
    ''' Maps the loss type text in column 2 of a pipe row to the index used by
    ''' FillGridValuesBasedOnType. Text that matches none of the four names leaves the Integer
    ''' default of 0, which is the Custom index.
    ''' </summary>
    Private Function GetLossTypeForRow(ByRef LocalRow As Integer) As Integer

        Dim LossTypeString As String
        Dim LossTypeIndex As Integer

        LossTypeString = GRD_PipeData.get_TextMatrix(LocalRow, 2)
        If LossTypeString = "Sharp" Then
            LossTypeIndex = 1
        ElseIf LossTypeString = "Round" Then
            LossTypeIndex = 2
        ElseIf LossTypeString = "Reentrant" Then
            LossTypeIndex = 3
        ElseIf LossTypeString = "Custom" Then
            LossTypeIndex = 0
        End If

        Return LossTypeIndex

    End Function

    Private Sub CHK_MaxPressure_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CHK_MaxPressure.CheckStateChanged
        ' The isShown guard stops this handler from running while the form is still being set up
        ' and has not been shown.
        If isShown = False Then Exit Sub

        Dim Enabled As Boolean
        ' Converting CheckState to Boolean makes Unchecked False and makes both Checked and
        ' Indeterminate True.
        Enabled = CHK_MaxPressure.CheckState

        ' The text box and its units combo are enabled or disabled together. When turned on, the
        ' box gets focus if it is visible and enabled.
        CommonControls.EnableTextBox(TXT_MaxPressure, Enabled, False, True)
        CMB_MaxPressureUnits.Enabled = Enabled
        If Enabled Then
            With TXT_MaxPressure
                If .Visible = True And .Enabled = True Then
                    .Focus()
                End If
            End With
        End If

        ' ToggleHighlightTwice runs only when LoadFlag is False, so it does not run while a load
        ' is in progress.
        If LoadFlag = False Then
            ToggleHighlightTwice()
        End If

    End Sub

    Private Sub CHK_MinPressure_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CHK_MinPressure.CheckStateChanged
        ' Follows the same pattern as the maximum pressure check box, applied to the minimum
        ' pressure box and its units combo.
        If isShown = False Then Exit Sub

        Dim Enabled As Boolean
        Enabled = CHK_MinPressure.CheckState

        CommonControls.EnableTextBox(TXT_MinPressure, Enabled, False, True)
        CMB_MinPressureUnits.Enabled = Enabled

        If Enabled Then
            With TXT_MinPressure
                If .Visible = True And .Enabled = True Then
                    .Focus()
                End If
            End With
        End If

        If LoadFlag = False Then
            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub CHK_UpdateDensity_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CHK_UpdateDensity.CheckStateChanged
        If EXE_Mode Then On Error Resume Next

        ' Turning on density updating re-runs the temperature Leave handler so density follows the
        ' current temperature. Turning it off changes nothing here.
        If CHK_UpdateDensity.CheckState = CheckState.Checked Then
            TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Each of these units combos rebuilds the transient grid headers when its selection changes.
    ''' </summary>
    Private Sub CMB_LiquidElevationUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_LiquidElevationUnits.SelectedIndexChanged
        LoadTransientGridHeaders()
    End Sub

    Private Sub CMB_MaxPressureUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_MaxPressureUnits.SelectedIndexChanged
        LoadTransientGridHeaders()
    End Sub

    Private Sub CMB_SurfacePressureUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_SurfacePressureUnits.SelectedIndexChanged
        LoadTransientGridHeaders()
    End Sub

    Private Sub CMB_TankVolumeUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_TankVolumeUnits.SelectedIndexChanged
        LoadVolumeGridHeaders()
    End Sub

    ''' <summary>
    ''' A model value of 0 disables the four transient frames, and values 1 to 3 enable them and
    ''' rebuild the transient grid headers. Any other value changes nothing. The handler returns
    ''' early when nothing is selected or the value is negative.
    ''' </summary>
    Private Sub CMB_TransientModel_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_TransientModel.SelectedIndexChanged

        With CMB_TransientModel
            If .SelectedItem Is Nothing Then Return
            If .AFTListSelectedValue < 0 Then Return

            Select Case CMB_TransientModel.AFTListSelectedValue
                Case 0
                    CommonControls.EnableControlsInContainer(Me, FRM_ApplyTransient, False, False, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_Event, False, False, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_TransientData, False, False, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_TransientTab_FirstTransient, False, False, True)

                Case 1, 2, 3
                    CommonControls.EnableControlsInContainer(Me, FRM_ApplyTransient, True, True, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_Event, True, True, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_TransientData, True, True, True)
                    CommonControls.EnableControlsInContainer(Me, FRM_TransientTab_FirstTransient, True, True, True)
                    LoadTransientGridHeaders()

            End Select
        End With

    End Sub

    Private Sub GRD_PipeData_ComboCloseUp(eventSender As System.Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.ComboCloseUp
        Dim TypeIndex As Integer

        ' Only the loss type column (2) triggers a refill. EditText holds the choice just made in
        ' the dropdown, and text that matches no case leaves TypeIndex at 0, the Custom index.
        If eventArgs.Col = 2 Then
            Select Case GRD_PipeData.EditText
                Case "Sharp"
                    TypeIndex = 1
                Case "Round"
                    TypeIndex = 2
                Case "Reentrant"
                    TypeIndex = 3
                Case "Custom"
                    TypeIndex = 0
                Case Else
            End Select

            FillGridValuesBasedOnType(eventArgs.Row, TypeIndex)
        End If
    End Sub

    ''' <summary>
    ''' Clears the tracked focus cell after any edit of the volume grid.
    ''' </summary>
    Private Sub GRD_TankVolume_AfterEdit(eventSender As System.Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TankVolume.AfterEdit
        RowOnFocus = 0
        ColOnFocus = 0
    End Sub

    Private Sub GRD_TankVolume_ValidateEdit(eventSender As System.Object, eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TankVolume.ValidateEdit

        Dim ErrMsg As String

        With GRD_TankVolume
            ' Line feeds and carriage returns are removed first, so a pasted value with a trailing
            ' line break still passes the numeric test. An empty cell is accepted, while
            ' non-numeric text shows a message and cancels the edit.
            .EditText = CommonStrings.StripCharacter(.EditText, vbLf)
            .EditText = CommonStrings.StripCharacter(.EditText, vbCr)
            If Len(.EditText) = 0 Then

            ElseIf Not IsNumeric(.EditText) Then

                ErrMsg = "Only real numbers are allowed."
                ErrMsg = ErrMsg & " Please enter a new value."
                MsgBox(ErrMsg, MsgBoxStyle.Exclamation, AFTAppName)
                eventArgs.Cancel = True
                Exit Sub
            End If
            eventArgs.Cancel = False
        End With
    End Sub


    ''' <summary>
    ''' Shows the edit menu just below the button, with the add-time-offset item hidden. The sender
    ''' is cast to Button, so callers must pass the button itself.
    ''' </summary>
    Private Sub BTN_EditAreaGrid_Click(Sender As Object, eventArgs As System.EventArgs) Handles BTN_EditAreaGrid.Click
        mAddTime.Visible = False
        mEditGrid.Show(CType(Sender, Control), 0, CType(Sender, Button).Height)

    End Sub

    ''' <summary>
    ''' The target grid depends on the selected tab. The reservoir tab uses the volume grid. The
    ''' transient tab uses whichever transient grid is visible.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked

        Dim SpecialGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        ' The wait cursor is set before the grid is chosen and is reset only after the chosen
        ' action returns.
        Me.Cursor = Cursors.WaitCursor

        If TAB_Specs.SelectedTab Is TAB_ReservoirModel Then
            SpecialGrid = GRD_TankVolume
        Else
            If GRD_TransientData_FirstTransient.Visible Then
                SpecialGrid = GRD_TransientData_FirstTransient
            Else
                SpecialGrid = GRD_TransientData_SecondTransient
            End If
        End If

        mEditGrid.Hide()

        ' Menu items are matched by Name, so each case compares against the Name of the clicked
        ' item and not its displayed text.
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                JUNCTION.SpecWindowPasteMultipliers(SpecialGrid)
            Case mClear.Name
                ' Clearing the content also wipes the header row and point numbers, so the header
                ' loader for the active tab rebuilds them.
                SpecialGrid.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
                If TAB_Specs.SelectedTab Is TAB_ReservoirModel Then
                    LoadVolumeGridHeaders()
                ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
                    LoadTransientGridHeaders()
                End If
            Case mImport.Name
                JUNCTION.SpecWindowImportMultipliers(SpecialGrid, 0)
            Case mCopy.Name
                JUNCTION.SpecWindowCopyMultipliers(SpecialGrid, False, False)
            Case mAddTime.Name
                JUNCTION.SpecWindowAddTimeOffset(SpecialGrid, Me)
        End Select

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Forwards the click to the button handler with the button as sender. This anchors the menu
    ''' under the button and lets that handler's cast to Button succeed.
    ''' </summary>
    Private Sub PIC_AreaTableButtonImage_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles PIC_AreaTableButtonImage.Click
        BTN_EditAreaGrid_Click(BTN_EditAreaGrid, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' When density updating is checked, a change of density units re-runs the temperature Leave
    ''' logic so that density is updated again.
    ''' </summary>
    Private Sub CMB_LiquidDensityUnits_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_LiquidDensityUnits.SelectedIndexChanged

        If CHK_UpdateDensity.CheckState = CheckState.Checked Then
            TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())
        End If
    End Sub


    ''' <summary>
    ''' Copies the sizing option into OptimizeFlag: option 0 gives 0, option 1 gives 2 and option 2
    ''' gives 3. Any other returned value leaves the flag unchanged.
    ''' </summary>
    Private Sub TransferOptimizationData()
        If EXE_Mode Then On Error Resume Next
        With FormJctObj.JTank

            Select Case CommonControls.GetOption(FRM_Sizing, -1)
                Case 0
                    .OptimizeFlag = 0
                Case 1
                    .OptimizeFlag = 2
                Case 2
                    .OptimizeFlag = 3
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets the layout for the reservoir variant. The tank model tab is removed, the reservoir tab
    ''' is shown and selected, and the sizing, design alerts and notes tabs are hidden. The
    ''' transient tab is also hidden when XTSEnabled is off.
    ''' </summary>
    Public Sub ArrangeForm()

        CommonControls.SetFormStyles(Me, 0)


        TAB_ReservoirModel.Visible = True
        TAB_Specs.TabPages.Remove(TAB_TankModel)

        FRM_Elevation.Visible = False

        ' Blue flags mark the first event and transient tabs and green flags the second, so each
        ' event tab pairs with its transient data tab.
        TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
        TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green

        TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
        TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green
        If XTSEnabled = False Then
            TAB_Transient.TabVisible = False
        End If

        Dim index As Integer
        index = CommonControls.SetTabStopsInAFTListBox(LST_CostsInfo, {50})

        BTN_Jump.Visible = False
        BTN_Help.Top = BTN_Jump.Top

        TAB_Sizing.TabVisible = False
        TAB_DesignAlerts.TabVisible = False
        TAB_Notes.TabVisible = False
        FRM_Design.Visible = False
        ' 1440 twips is one inch, so once the design frame is hidden the icon frame moves to one
        ' inch from the top, converted to pixels.
        FRM_Icon.Top = TwipsToPixelsY(1440)

        LBL_CustomList.Visible = False
        CMB_CustomList.Visible = False

        LBL_SameAs.Top = TwipsToPixelsY(1005)
        CMB_SameAs.Top = TwipsToPixelsY(945)


        ' At complexity 100 or above, the icon frame sits 7 pixels below the display frame
        ' instead, overriding the position set above.
        If ComplexityLevel >= 100 Then
            TAB_DesignAlerts.TabVisible = False
            TAB_Sizing.TabVisible = False
            FRM_Design.Visible = False
            FRM_Icon.Top = FRM_Display.Top + FRM_Display.Height + 7
        End If

        TAB_Specs.SelectedTab = TAB_ReservoirModel

    End Sub

    ''' <summary>
    ''' Writes the transient tab into FormJctObj.JTank and does nothing when XTSEnabled is off. Both
    ''' transients are cleared before their grids are read, so each save replaces the stored data
    ''' rather than merging with it.
    ''' </summary>
    Private Sub TransferTransientData()

        If EXE_Mode Then On Error Resume Next

        If XTSEnabled = False Then Exit Sub

        Dim I As Integer
        Dim ElevationUnits As String

        With FormJctObj.JTank

            Dim ClearTransientData As Boolean
            Dim CheckSurfacePressure As Boolean

            ' CheckSurfacePressure holds when the finite closed reservoir option is chosen, the
            ' maximum pressure box is empty and transient model 3 is selected.
            CheckSurfacePressure = OPT_ReservoirModel_FiniteClosed.Checked And
                                   Len(TXT_MaxPressure.Text) = 0 And
                                   CMB_TransientModel.AFTListSelectedValue() = 3

            ' If that combination meets data in the first transient grid, all data for both
            ' transients is dropped, the model is reset to 0, and nothing else is transferred.
            ClearTransientData = CheckSurfacePressure And
                                 CommonControls.GridHasData(GRD_TransientData_FirstTransient, 1, 2, -1, False)

            If ClearTransientData = True Then
                .ClearAllTransientData(0, False)
                .ClearAllTransientData(1, False)
                .TransientModel = 0
                Exit Sub
            End If

            ' Without a selection, the transient model falls back to 0.
            If CMB_TransientModel.SelectedIndex >= 0 Then
                .TransientModel = CMB_TransientModel.AFTListSelectedValue()

            Else
                .TransientModel = 0
            End If

            ' Index 0 reads the first transient grid and repeat box, and index 1 reads the second.
            ' Each transient is cleared first, and the CheckState is stored directly, so Checked
            ' is stored as 1.
            For I = 0 To 1
                Select Case I
                    Case 0
                        .ClearAllTransientData(I, False)
                        .TransientData(I).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                        .RepeatTransient(I) = CHK_RepeatTransient_FirstTransient.CheckState
                    Case 1
                        .ClearAllTransientData(I, False)
                        .TransientData(I).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
                        .RepeatTransient(I) = CHK_RepeatTransient_SecondTransient.CheckState
                End Select
            Next

            ' The selected option index of each frame is stored as is.
            .TransientSpecialCondition = CommonControls.GetOption(FRM_ApplyTransient, 0)
            .PctDependentValues = CommonControls.GetOption(FRM_TransientData, 0)
            .AbsoluteTime = CommonControls.GetOption(FRM_Event, 0)

            ' With absolute values (PctDependentValues 0), the Y units of both transients come
            ' from a units combo chosen by the reservoir model option. Option 0 uses elevation
            ' units for transient model 1 and surface pressure units for model 2, option 1 uses
            ' surface pressure units, and option 2 uses maximum pressure units. Percent-dependent
            ' values get the unit Percent.
            If .PctDependentValues = 0 Then

                Select Case CommonControls.GetOption(FRM_ReservoirModel, -1)
                    Case 0

                        If CMB_TransientModel.AFTListSelectedValue() = 1 Then
                            ElevationUnits = CMB_LiquidElevationUnits.Text
                        ElseIf CMB_TransientModel.AFTListSelectedValue() = 2 Then
                            ElevationUnits = CMB_SurfacePressureUnits.Text
                        End If
                    Case 1
                        ElevationUnits = CMB_SurfacePressureUnits.Text
                    Case 2
                        ElevationUnits = CMB_MaxPressureUnits.Text
                End Select

                .TransientData(0).YUnits(1) = ElevationUnits
                .TransientData(1).YUnits(1) = ElevationUnits

            Else
                .TransientData(0).YUnits(1) = "Percent"
                .TransientData(1).YUnits(1) = "Percent"

            End If

            ' AbsoluteTime works as a count of events in use: 0 writes no event settings, 1 writes
            ' only the first event, and 2 or more writes both.
            For I = 0 To 1

                Select Case I
                    Case 0

                        If .AbsoluteTime >= 1 Then
                            .EventParameter(I) = CMB_EventParameter_FirstEvent.AFTListSelectedValue()
                            .EventOperator(I) = CMB_EventOperator_FirstEvent.AFTListSelectedValue()
                            ' An empty event value is stored as 0 with units None.
                            If Len(TXT_EventValue_FirstEvent.Text) > 0 Then
                                .EventValue(I) = CommonNumbers.CSingle(TXT_EventValue_FirstEvent.Text, False, False)
                                .EventValueUnits(I) = Trim(CMB_EventValueUnits_FirstEvent.Text)
                            Else
                                .EventValue(I) = 0
                                .EventValueUnits(I) = "None"
                            End If

                            ' Location and object values are only written when their combo has a
                            ' selection; otherwise the stored value is left as it was.
                            If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then
                                .EventFirstLocation(I) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then
                                .EventFirstObject(I) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then
                                .EventSecondLocation(I) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then
                                .EventSecondObject(I) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue()
                            End If


                        End If

                    Case 1
                        If .AbsoluteTime >= 2 Then
                            .EventParameter(I) = CMB_EventParameter_SecondEvent.AFTListSelectedValue()
                            .EventOperator(I) = CMB_EventOperator_SecondEvent.AFTListSelectedValue()
                            If Len(TXT_EventValue_SecondEvent.Text) > 0 Then
                                .EventValue(I) = CommonNumbers.CSingle(TXT_EventValue_SecondEvent.Text, False, False)
                                .EventValueUnits(I) = Trim(CMB_EventValueUnits_SecondEvent.Text)
                            Else
                                .EventValue(I) = 0
                                .EventValueUnits(I) = "None"
                            End If

                            If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then
                                .EventFirstLocation(I) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then
                                .EventFirstObject(I) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then
                                .EventSecondLocation(I) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue()
                            End If

                            If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then
                                .EventSecondObject(I) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue()
                            End If

                        End If

                End Select
            Next

            ' Outside global edit, a special condition is reset to 0 when neither transient has
            ' any data points.
            Select Case mvarFormUsage
                Case GlobalMod.specwinUsageEnum.specwinUsageGlobalEdit
                    'Do nothing...
                Case Else
                    If .TransientSpecialCondition > 0 Then
                        If .TransientData(0).NumDataPoints = 0 And .TransientData(1).NumDataPoints = 0 Then
                            .TransientSpecialCondition = 0
                        End If
                    End If
            End Select

            ' With no points in either transient, the model is reset to 0 in every usage, global
            ' edit included.
            If .TransientData(0).NumDataPoints = 0 And .TransientData(1).NumDataPoints = 0 Then
                .TransientModel = 0

            End If


        End With
    End Sub

    ''' <summary>
    ''' Column 0 holds the data point numbers and cannot be edited, and a blocked edit also clears
    ''' the tracked focus cell.
    ''' </summary>
    Private Sub GRD_TankVolume_BeforeEdit(eventSender As System.Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TankVolume.BeforeEdit
        If eventArgs.Col < 1 Then
            ColOnFocus = 0
            RowOnFocus = 0
            eventArgs.Cancel = True
        End If

    End Sub

    Private Sub BTN_SetJctCost_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BTN_SetJctCost.Click


    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so when VariableProperties is 0 every key is blocked, while
    ''' ConstantDensity -1 on its own blocks only Delete and Insert. SuppressKeyPress stops the
    ''' KeyPress event for a blocked key.
    ''' </summary>
    Private Sub TXT_LiquidDensity_KeyDown(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles TXT_LiquidDensity.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim ErrMsg As String

        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If COMPDATA.SystemData.VariableProperties = 0 Or COMPDATA.SystemData.ConstantDensity = -1 And (KeyCode = vbKeyDelete Or KeyCode = vbKeyInsert) Then

            ErrMsg = "Cannot change density because the current model is for a constant density."
            ErrMsg = ErrMsg & " Variable density can be selected in the System Properties window."
            MsgBox(ErrMsg, MsgBoxStyle.Information, AFTAppName)
            KeyCode = 0
            eventArgs.SuppressKeyPress = True
        End If

    End Sub

    ''' <summary>
    ''' Blocks typed characters while VariableProperties is 0 or ConstantDensity is -1. The
    ''' character becomes Chr(0) and the event is marked handled, so the box ignores it.
    ''' </summary>
    Private Sub TXT_LiquidDensity_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TXT_LiquidDensity.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim ErrMsg As String

        If COMPDATA.SystemData.VariableProperties = 0 Or COMPDATA.SystemData.ConstantDensity = -1 Then

            ErrMsg = "Cannot change density because the current model is for a constant density."
            ErrMsg = ErrMsg & " Variable density can be selected in the System Properties window."
            MsgBox(ErrMsg, MsgBoxStyle.Information, AFTAppName)
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub GRD_TankVolume_KeyDownEdit(eventSender As System.Object, eventArgs As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TankVolume.KeyDownEdit


    End Sub

    ''' <summary>
    ''' Column 0 of both transient grids is read-only, so edits start at column 1.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit

        If e.Col < 1 Then e.Cancel = True

    End Sub
    Private Sub GRD_TransientData_SecondTransient_BeforeEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.BeforeEdit

        If e.Col < 1 Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Empty text is accepted, and text that IsNumeric rejects cancels the edit with a message.
    ''' Unlike in the volume grid, line breaks are not stripped first.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_ValidateEdit(sender As System.Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit

        Dim ErrMsg As String

        With GRD_TransientData_FirstTransient

            If Len(.EditText) = 0 Then

            ElseIf Not IsNumeric(.EditText) Then

                ErrMsg = "Only real numbers are allowed."
                ErrMsg = ErrMsg & " Please enter a new value."
                MsgBox(ErrMsg, MsgBoxStyle.Exclamation, AFTAppName)
                e.Cancel = True
                Exit Sub
            End If

            e.Cancel = False

        End With

    End Sub

End Class
