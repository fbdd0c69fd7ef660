' Validates and applies the inputs of a fluid and system properties dialog, branching on the
' property source chosen by GetOption(_FRM_TabFolder_0). Calculate checks pressure, temperature,
' range, solids and concentration for that source and then hands off to a property routine. OK can
' rerun Calculate and warns about missing inputs, then runs ClearOutputWindows and
' TransferSystemData and refreshes the main window's menus. Cancel copies SystemData back from
' SaveSystemData. Remove deletes tree nodes and their entries in the paired
' TempCPFluidname/TempCPFluidnameAlias arrays, and each unit selector converts its shown values
' from the unit kept in its Tag.
Option Compare Text

Imports System.Math
Imports C1.Win.C1FlexGrid
Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form

    'BTN_Calculate.CLICK
    Private Sub BTN_Calculate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Calculate.Click

        ' Errors are resumed only when EXE_Mode is set; otherwise any failing step raises
        ' normally, so a failed call in this mode is skipped and the handler carries on.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

Dim Response As Integer
Dim mystr As String

        ' The tab value picks the property source: 1 custom, 2 or 3 Chempak or Bayer, 4 ASME steam
        ' tables, 5 Bayer liquor; any other value does nothing.
        Select Case GetOption(_FRM_TabFolder_0)
            Case 2, 3 'chempak or bayer
                ' Pressure is not required when IsLDBFluid is true, and one message covers both
                ' fields when both are blank.
                If Len(TXT_Pressure.Text) = 0 And Not IsLDBFluid() Then
                    If Len(TXT_Temperature.Text) = 0 Then
                        mystr = "First enter a pressure and temperature."
                    Else
                        mystr = "First enter a pressure."
                    End If

                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    With TXT_Pressure
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                    Exit Sub
                End If
                If Len(TXT_Temperature.Text) = 0 Then
                    mystr = "First enter a temperature."
                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    With TXT_Temperature
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                    Exit Sub
                End If

                ' Declining the out-of-range prompt calls ClearProperties and stops, so no
                ' calculation runs for the rejected input.
                If OutOfTemperatureRange() Then

                    mystr = "Temperature is outside range of " & LBL_TempRange.Text

                    mystr = mystr & ". Do you want to calculate properties anyway?"

                    Response = MsgBox(mystr, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, AFTAppName)
                    If Response = MsgBoxResult.No Then
                        ClearProperties()
                        Exit Sub

                    End If
                End If

                ' The solids and concentration checks apply only in advanced slurry mode, and
                ' either one failing stops before the calculation.
                If (FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry) Then

                    If Not IsSolidsInfoOK() Then Exit Sub

                    If Not IsConcentrationOK() Then Exit Sub

                End If

                CalculateChempakProps()

                ' This is set once CalculateChempakProps returns, with no test of its outcome
                ' here.
                SystemData.HeatXferAvailable = 2 'Chempak properties available for heat transfer calculations

            Case 1 'custom
                ' For custom fluids the text box may hold another independent variable, so
                ' FluidIndVarText supplies its name for the messages.
                If Len(TXT_Temperature.Text) = 0 Then
                    mystr = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    With TXT_Temperature
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                    Exit Sub
                End If
                If OutOfTemperatureRange() Then

                    mystr = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_TempRange.Text

                    mystr = mystr & ". Do you want to calculate properties anyway?"

                    Response = MsgBox(mystr, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, AFTAppName)
                    If Response = MsgBoxResult.No Then
                        ClearProperties()
                        Exit Sub
                    End If
                End If

                If (FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry) Then

                    If Not IsSolidsInfoOK() Then Exit Sub

                    If Not IsConcentrationOK() Then Exit Sub

                End If

                ' Unlike the Chempak and ASME branches, this branch leaves
                ' SystemData.HeatXferAvailable unchanged.
                TransferCustomPropertyData(CloseFormFlag)

            Case 4 'ASME

                ' ASME data always needs both a pressure and a temperature; there is no IsLDBFluid
                ' exemption here.
                If Len(TXT_Pressure.Text) = 0 Then
                    If Len(TXT_Temperature.Text) = 0 Then
                        mystr = "First enter a pressure and temperature."
                    Else
                        mystr = "First enter a pressure."
                    End If
                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    If TXT_Pressure.Visible = True And TXT_Pressure.Enabled = True Then TXT_Pressure.Focus()
                    Exit Sub
                End If

                If Len(TXT_Temperature.Text) = 0 Then

                    mystr = "First enter a temperature."
                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    If TXT_Temperature.Visible = True And TXT_Temperature.Enabled = True Then TXT_Temperature.Focus()
                    Exit Sub
                End If

                If OutOfTemperatureRange() Then

                    mystr = "Temperature is outside range of " & LBL_TempRange.Text

                    mystr = mystr & ". Do you want to calculate properties anyway?"

                    Response = MsgBox(mystr, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, AFTAppName)
                    If Response = MsgBoxResult.No Then
                        ClearProperties()
                        Exit Sub
                    End If
                End If

                If (FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry) Then

                    If Not IsSolidsInfoOK() Then Exit Sub

                    If Not IsConcentrationOK() Then Exit Sub

                End If

                SteamCalcPropsForForm()

                SystemData.HeatXferAvailable = 2 'Chempak (XLPAK) properties available for heat transfer calculations

            Case 5 'Bayer Liquor
                ' Bayer liquor checks only the independent variable and the concentration, with no
                ' range prompt and no solids check.
                If Len(TXT_Temperature.Text) = 0 Then
                    mystr = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
                    MsgBox(mystr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AFTAppName)
                    With TXT_Temperature
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                    Exit Sub
                End If

                If Not IsConcentrationOK() Then Exit Sub
                TransferBayerPropertyData(CloseFormFlag)
        End Select

    End Sub

    ''' <summary>
    ''' Reads temperature and pressure, converts them with ConvertTemperature and ConvertPressure
    ''' into the units SteamCalcProp takes, and asks it for density and viscosity, plus saturation
    ''' pressure when the phase option is 0. It writes each result back in its chosen display unit.
    ''' </summary>
    Private Sub SteamCalcPropsForForm()
        Dim a As Single
        Dim vap As Single
        Dim tempc As Double
        Dim pressAbs As Double
        Dim Phase As Integer
        Dim TempStr As String
        Dim pressGage As Single
        Dim TempValue As Single

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If EXE_Mode = True Then
            On Error Resume Next
        End If

        ' Reset first so that the check after the density call reflects only this calculation.
        SolverError = SolverErrorEnum.NO_ERRORS

        Phase = GetOption(FRM_ChempakPhase)

        TempStr = TXT_Temperature.Text
        TempValue = CSingle(TempStr)
        TempStr = TXT_Pressure.Text
        pressGage = CSingle(TempStr)

        tempc = ConvertTemperature(TempValue, CMB_TemperatureUnits.Text)
        pressAbs = ConvertPressure(pressGage, CMB_PressureUnits.Text)

        ' The first two enum arguments say what the two inputs are (pressure, then temperature),
        ' and the third names the property returned, here density.
        a = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, pressAbs, tempc, Phase, False)

        ' A density failure leaves every output field unchanged, and the cursor is restored so the
        ' wait cursor does not remain.
        If (SolverError = SolverErrorEnum.STMCALC_ERROR) Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Dim vis As Single
        vis = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, pressAbs, tempc, Phase, False)

        If Phase = 0 Then
            ' Here the inputs are the temperature and the saturated-liquid state, with 0.0 as the
            ' second value, and the returned property is a pressure.
            vap = SteamCalcProp(stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcPressure, tempc, 0.0, Phase, False)
        Else
            vap = 0
        End If

        If (SolverError = SolverErrorEnum.STMCALC_ERROR) Then
            'do nothing
        End If

        ' Results arrive in lbm/ft3 and lbm/(ft·s) and are scaled by the factor for the unit each
        ' combo shows.
        TXT_Density.Text = ToSTR(a * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
        TXT_Viscosity.Text = ToSTR(vis * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
        If Phase = 0 Then
            ' The three-argument ConvertPressure form converts from a source unit to a target
            ' unit, here the vapor pressure display unit.
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(vap, "", CMB_VaporPressureUnits.Text))
        Else
            ' For any phase other than 0 no vapor pressure is computed, so the field is blanked
            ' rather than left stale.
            TXT_VaporPressure.Text = ""
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SaveChempakFluid()

    End Sub
    
    ''' <summary>
    ''' For general usage the restore also reapplies the fluid solid info and, when the ambient
    ''' pressure table is in use, rebuilds its solver-unit arrays. Pipe and group usage only copy
    ''' the snapshot back, and any other usage type restores nothing.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Select Case mvarFormUsageType
            Case USAGETYPE_GENERAL
                SystemData.CopyMeFrom(SaveSystemData)
                SetFluidSolidInfoOnReadin()
                If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then
                    SystemData.AmbientPressureTable.SetupArraysInSolverUnits()
                End If
            Case USAGETYPE_PIPE, USAGETYPE_GROUP
                SystemData.CopyMeFrom(SaveSystemData)
        End Select

        ' Cancelled and DialogResult let the caller tell a cancel apart from OK.
        Cancelled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BTN_EditFluids_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditFluids.Click

    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        Get_Help(HelpContextID)
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        If EXE_Mode = True Then
            On Error Resume Next
        End If

        Dim ErrFlag As Boolean
        Dim ReturnCode As Integer
Dim mystr As String

        Dim WantToExitFlag As Boolean
Dim KeepClassDefined As Boolean


        ' Simple slurry mode has its own validation and recalculates slurry properties only when a
        ' temperature is given and either a solid amount is entered or no solids is chosen.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            If Not DataOnCloseOKSimple() Then Exit Sub

            If (Len(TXT_SimpleTemperature.Text) > 0) And (Len(TXT_SolidAmount.Text) > 0 Or OPT_SolidSource_NoSolids.Checked = True) Then
                'recalculate performance if density and pressure are supplied
                BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
            End If
        Else

            If Not DataOnCloseOK() Then Exit Sub

            Select Case GetOption(_FRM_TabFolder_0)
                Case 1, 5 'custom or Bayer fluid
                    ' Recalculation needs a temperature, and it runs when density is blank or the
                    ' no-solids option is unchecked. For example, with density "1000" and
                    ' no-solids checked it is skipped, and the entered density is kept.
                    If (Len(TXT_Temperature.Text) > 0) And (Len(TXT_Density.Text) = 0 Or OPT_SolidSource_NoSolids.Checked = False) Then
                        'recalculate performance if density and pressure are supplied
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs())
                    End If
                Case 2, 3 'chempak (XLPAk) or bayer fluid
                    ' Same rule as above, except that a pressure is also needed unless IsLDBFluid
                    ' is true.
                    If (Len(TXT_Temperature.Text) > 0) And (Len(TXT_Pressure.Text) > 0 Or IsLDBFluid()) And (Len(TXT_Density.Text) = 0 Or OPT_SolidSource_NoSolids.Checked = False) Then
                        'recalculate performance if density and pressure are supplied
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs())
                    End If

                    'we still have pressure or temperature entered for chempak

                    mystr = ""
                    ' Even after any recalculation, a blank pressure or temperature is reported.
                    ' DefaultButton2 makes No the default answer, and No focuses the blank field
                    ' and keeps the dialog open.
                    If Len(TXT_Pressure.Text) = 0 And Not IsLDBFluid() Then
                        mystr = "You have not entered a pressure for the Chempak fluid. If you exit this window the Chempak selections will be lost."
                        mystr = mystr & " Do you still want to exit?"
                    ElseIf Len(TXT_Temperature.Text) = 0 Then
                        mystr = "You have not entered a temperature for the Chempak fluid. If you exit this window the Chempak selections will be lost."
                        mystr = mystr & " Do you still want to exit?"
                    End If
                    If Len(mystr) > 0 Then

                        ReturnCode = MsgBox(mystr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AFTAppName)

                        If ReturnCode = MsgBoxResult.No Then
                            If Len(TXT_Pressure.Text) = 0 Then
                                With TXT_Pressure
                                    If .Enabled = True And .Visible = True Then .Focus()
                                End With
                            ElseIf Len(TXT_Temperature.Text) = 0 Then
                                With TXT_Temperature
                                    If .Enabled = True And .Visible = True Then .Focus()
                                End With
                            End If
                            Exit Sub
                        End If
                    End If

                Case 4 'ASME 

                    If Len(TXT_Temperature.Text) > 0 And Len(TXT_Pressure.Text) > 0 And (Len(TXT_Density.Text) = 0 Or OPT_SolidSource_NoSolids.Checked = False) Then
                        'recalculate performance if density and pressure are supplied
                        BTN_Calculate_Click(BTN_Calculate, New System.EventArgs())
                    End If

                    'we still have pressure or temperature entered for ASME
                    mystr = ""
                    ' The ASME branch repeats the Chempak check without the IsLDBFluid exemption.
                    If Len(TXT_Pressure.Text) = 0 Then
                        mystr = "You have not entered a pressure for the ASME steam table data. If you exit this window the input data will be lost."
                        mystr = mystr & " Do you still want to exit?"
                    ElseIf Len(TXT_Temperature.Text) = 0 Then
                        mystr = "You have not entered a temperature for the ASME steam table data. If you exit this window the input data will be lost."
                        mystr = mystr & " Do you still want to exit?"
                    End If
                    If Len(mystr) > 0 Then

                        ReturnCode = MsgBox(mystr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AFTAppName)

                        If ReturnCode = MsgBoxResult.No Then
                            If Len(TXT_Pressure.Text) = 0 Then
                                With TXT_Pressure
                                    If .Enabled = True And .Visible = True Then .Focus()
                                End With
                            ElseIf Len(TXT_Temperature.Text) = 0 Then
                                With TXT_Temperature
                                    If .Enabled = True And .Visible = True Then .Focus()
                                End With
                            End If
                            Exit Sub
                        End If
                    End If

            End Select

        End If

        ' Output clearing runs before the data transfer, and either step can end the handler with
        ' the dialog still open.
        WantToExitFlag = False

        ClearOutputWindows(WantToExitFlag, False, True, KeepClassDefined)

        If KeepClassDefined = True Then Exit Sub 'window cancelled

        ' TransferSystemData reports failure through ErrFlag, and in that case the dialog stays
        ' open.
        TransferSystemData(ErrFlag)
        If ErrFlag = True Then Exit Sub

        ' Input data is refilled only for general usage when at least one pipe exists.
        If (MaxPipeIndex > 0) And mvarFormUsageType = USAGETYPE_GENERAL Then
            FormInputFillData()
        End If

        If mvarFormUsageType = USAGETYPE_GENERAL Then
            ' Main window submenu states are refreshed from IsFluidAllDefined and CheckAllDefined,
            ' so menus track whether the model is now complete.
            FORMMDI(2) = FLUID.IsFluidAllDefined() 'fluid submenu
            If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then
                Call UpdateWorkspaceLabels()
            End If

            ErrFlag = False

            If CheckAllDefined(ErrFlag) = True Then
                FORMMDI(3) = True 'run system submenu
            Else
                FORMMDI(3) = False 'run system submenu
            End If

            ' The general list is refilled at once only if the model data window is the active
            ' primary window; otherwise WorkspaceChangeFlag defers the refresh.
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                Call FillGeneralList()
            Else
                WorkspaceChangeFlag = True
            End If

        End If

        ' In settling slurry mode both the steady and the transient output parameter sets are
        ' updated.
        If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            ChangeSlurryOutputParameters(SlurryOutputParams)
            ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        ' Accepting the dialog marks the model as modified before it closes.
        ModelSavedFlag = False

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Requires a selected node. Its child nodes are removed first, always taking index 0 until
    ''' none remain, and each one's alias entry is dropped; then the selected node and its alias are
    ''' removed.
    ''' </summary>
    Sub RemoveFluid()
        Dim mynode As System.Windows.Forms.TreeNode
        Dim i As Integer
        With TVW_ProjectFluids
            i = 0
            Do While .SelectedNode.Nodes.Count <> 0
                mynode = .SelectedNode.Nodes(0)
                RemoveAlias(mynode.Text)

                .Nodes.Remove(.SelectedNode.Nodes(0))
            Loop

            mynode = .SelectedNode
            RemoveAlias(mynode.Text)

            TXT_Alias.Text = ""
            .Nodes.Remove(.SelectedNode)

            ' With no nodes left, Remove and Edit Mixture are disabled.
            If .Nodes.Count = 0 Then
                'the last fluid must be removed because the fluid must be
                'removed from all pipes and there cannot be a fluid with an
                'unknown composition

                'therefore the Biphasic mixture can no longer be used
                BTN_Remove.Enabled = False
                'this kills the biphasic mixture option
                BTN_EditMixture.Enabled = False
            End If
        End With

        ' Only custom and Bayer tabs reset the current fluid name to "None"; other tabs keep it.
        Select Case GetOption(_FRM_TabFolder_0) 'custom or chempak  fluid
            Case 1, 5 'custom or Bayer fluid
                CurrentFluidObj.FluidName = "None"
        End Select

        LBL_TempRange.Visible = False

    End Sub

''' <summary>
''' Strips the trailing parenthetical from the full name, then searches the 1-based alias list for
''' it, case-insensitively because of Option Compare Text. An empty new alias or a name with no
''' match leaves the list unchanged.
''' </summary>
Private Sub SetAliasName(ByRef FullFluidName As String, ByRef NewAliasName As String)
Dim LocalFluid As String
Dim NameOK As Boolean
Dim i As Integer

    LocalFluid = RemoveEndParentheticalString(FullFluidName)

    NameOK = False
    For i = 1 To NumFluidAlias
        If TempCPFluidname(i) = LocalFluid Then
            NameOK = True
            Exit For
        End If
    Next i
    If NameOK = True And Len(NewAliasName) > 0 Then TempCPFluidnameAlias(i) = NewAliasName

End Sub

''' <summary>
''' Unlike SetAliasName, this compares the full name without stripping the parenthetical. A match is
''' removed by moving the last entry into its slot and shrinking the arrays, so order is not kept:
''' removing A from A, B, C leaves C, B.
''' </summary>
Private Sub RemoveAlias(ByRef FullFluidName As String)
Dim NameOK As Boolean
Dim i As Integer

    NameOK = False
    For i = 1 To NumFluidAlias
        If TempCPFluidname(i) = FullFluidName Then
            NameOK = True
            Exit For
        End If
    Next i
    If NameOK = False Then Exit Sub

    TempCPFluidname(i) = TempCPFluidname(NumFluidAlias)
    TempCPFluidnameAlias(i) = TempCPFluidnameAlias(NumFluidAlias)
    NumFluidAlias = NumFluidAlias - 1
    ' ReDim Preserve keeps entries 1 to NumFluidAlias, and both arrays are erased once the count
    ' reaches zero.
    If NumFluidAlias > 0 Then
        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
    Else
        Erase TempCPFluidname
        Erase TempCPFluidnameAlias
    End If

End Sub

    ''' <summary>
    ''' Tag holds the fluid's original name, so a reset shows that name and records it as the alias
    ''' as well.
    ''' </summary>
    Private Sub BTN_ResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ResetAlias.Click
With TXT_Alias
If .Enabled = True Then
    .Text = CStr(.Tag)
    SetAliasName(.Tag, .Text)
End If
End With
End Sub
    Private Sub BTN_Remove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Remove.Click
        ' a fluid was selected from the tree view and
        ' the data has not been saved

        Dim response As MsgBoxResult
        Dim mystr As String
        Dim NodeIndex As Integer
        ' Only the selection is checked here before the confirmation prompt is shown.
        If TVW_ProjectFluids.SelectedNode IsNot Nothing Then NodeIndex = TVW_ProjectFluids.SelectedNode.Index

        If Err.Number > 0 Or TVW_ProjectFluids.SelectedNode Is Nothing Then
            mystr = "No fluid is selected. Cannot remove."
            MsgBox(mystr, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, AFTAppName)
            Exit Sub
        End If

        If EXE_Mode = True Then
            On Error Resume Next
        End If

        Select Case mvarFormUsageType
            Case USAGETYPE_PIPE
                mystr = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from pipe?"
            Case USAGETYPE_GROUP
                mystr = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from group?"
            Case USAGETYPE_GENERAL
                mystr = "Delete " & TVW_ProjectFluids.SelectedNode.Text & " from model?"
        End Select

        ' The prompt wording depends on whether the fluid is being removed from a pipe, a group or
        ' the whole model.
        response = MsgBox(mystr, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, AFTAppName)

        If response = MsgBoxResult.Cancel Then Exit Sub

        RemoveFluid()

        ' Create Mixture is enabled only when the tree is empty on tab 3.
        If TVW_ProjectFluids.Nodes.Count = 0 And GetOption(_FRM_TabFolder_0) = 3 Then
            BTN_CreateMixture.Enabled = True
        Else
            BTN_CreateMixture.Enabled = False
        End If


        BTN_Remove.Enabled = False
        BTN_AddToDatabase.Enabled = False
        ' Add is enabled again only on tabs 1, 2 and 5; tabs 3 and 4 leave it as it was.
        Select Case GetOption(_FRM_TabFolder_0)
            Case 1, 2, 5
                BTN_Add.Enabled = True
        End Select
        EnableControlsInContainer(Me, FRM_Constant, False, False, True)


        DisablePropertyDataFields()

    End Sub
    ''' <summary>
    ''' The slurry data menu item is hidden in normal mode, and the menu opens just below the button
    ''' at an offset of the button's height.
    ''' </summary>
    Private Sub BTN_SameAsParent_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            mSlurryData.Visible = False
        Else
            mSlurryData.Visible = True
        End If
        cmData.Show(CType(Sender, System.Windows.Forms.Control), 0, (CType(Sender, System.Windows.Forms.Button).Height))
    End Sub
 
    ''' <summary>
    ''' Tag holds the previously selected unit. A value is converted by multiplying by the old
    ''' unit's to-lbm/ft3 factor and dividing by the new one's; for example, 2 with an old factor of
    ''' 3 and a new factor of 6 becomes 2*3/6 = 1.
    ''' </summary>
    Private Sub CMB_DensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DensityUnits.SelectedIndexChanged
Dim a As Single
Dim oldunits As String
With CMB_DensityUnits
    If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_Density.Text) > 0 And .SelectedIndex >= 0 Then
        ' When Tag is not a known unit, the value is left as it is and only the Tag is updated.
        If UnitsExist(CStr(.Tag)) = True Then
            oldunits = CStr(.Tag)
            a = CSingle(TXT_Density.Text)
            a = a * Convert_To_lbm_ft3(oldunits) / Convert_To_lbm_ft3(.Text)
            TXT_Density.Text = ToSTR(a)
        End If
    End If
    ' In advanced slurry mode the slurry density box is converted with the same factors.
    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
        If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_SlurryDensityAdv.Text) > 0 And .SelectedIndex >= 0 Then
            If UnitsExist(CStr(.Tag)) = True Then
                oldunits = CStr(.Tag)
                a = CSingle(TXT_SlurryDensityAdv.Text)
                a = a * Convert_To_lbm_ft3(oldunits) / Convert_To_lbm_ft3(.Text)
                TXT_SlurryDensityAdv.Text = ToSTR(a)
            End If
        End If
    End If

    ' Tag is updated even when nothing was converted, so the next change converts from the unit
    ' now shown.
    .Tag = .Text
End With
End Sub
    Private Sub CMB_PressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PressureUnits.SelectedIndexChanged
    ' Pressure conversion is left to the pressure box's Leave handler, which runs only when a
    ' value is present.
    If Len(TXT_Pressure.Text) > 0 Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())

End Sub
    Private Sub CMB_TemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TemperatureUnits.SelectedIndexChanged

    ' Calculated properties are cleared before the temperature box's Leave handler runs for the
    ' new unit.
    Call ClearProperties()
    Call TXT_Temperature_Leave(TXT_Temperature, New System.EventArgs())


End Sub
    Private Sub CMB_VaporPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VaporPressureUnits.SelectedIndexChanged
Dim tempunits As String
Dim a As Single
With CMB_VaporPressureUnits
    If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_VaporPressure.Text) > 0 _
          And .SelectedIndex >= 0 Then
        If UnitsExist(CStr(.Tag)) = True Then
            tempunits = CStr(.Tag)
            a = CSingle(TXT_VaporPressure.Text)
            ' Unlike density and viscosity, vapor pressure uses ConvertPressure from the Tag unit
            ' to the new unit, not a ratio of factors.
            a = ConvertPressure(a, tempunits, .Text)
            TXT_VaporPressure.Text = ToSTR(a)
        End If
    End If

    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
        If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_SlurryVaporPressureAdv.Text) > 0 And .SelectedIndex >= 0 Then
            If UnitsExist(CStr(.Tag)) = True Then
                tempunits = CStr(.Tag)
                a = CSingle(TXT_SlurryVaporPressureAdv.Text)
                a = ConvertPressure(a, tempunits, .Text)
                TXT_SlurryVaporPressureAdv.Text = ToSTR(a)
            End If
        End If
    End If

    .Tag = .Text
End With
End Sub

    ''' <summary>
    ''' Follows the density pattern using lbm/(ft·s) factors, covering the slurry viscosity box in
    ''' advanced slurry mode as well.
    ''' </summary>
    Private Sub CMB_ViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscosityUnits.SelectedIndexChanged
Dim a As Single
Dim oldunits As String
With CMB_ViscosityUnits 'viscosity units selector
    If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_Viscosity.Text) > 0 And .SelectedIndex >= 0 Then
        If UnitsExist(CStr(.Tag)) = True Then
            oldunits = CStr(.Tag)
            a = CSingle(TXT_Viscosity.Text)
            a = a * Convert_To_lbm_p_sec_ft(oldunits) / Convert_To_lbm_p_sec_ft(.Text)
            TXT_Viscosity.Text = ToSTR(a)
        End If
    End If

    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
        If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_SlurryViscosityAdv.Text) > 0 And .SelectedIndex >= 0 Then
            If UnitsExist(CStr(.Tag)) = True Then
                oldunits = CStr(.Tag)
                a = CSingle(TXT_SlurryViscosityAdv.Text)
                a = a * Convert_To_lbm_p_sec_ft(oldunits) / Convert_To_lbm_p_sec_ft(.Text)
                TXT_SlurryViscosityAdv.Text = ToSTR(a)
            End If
        End If
    End If
    .Tag = .Text
End With
End Sub


End Class
