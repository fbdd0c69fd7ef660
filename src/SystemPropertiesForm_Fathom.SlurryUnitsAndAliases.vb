' Handles the slurry and solids controls of the system properties form, keeps a list of fluid-name
' aliases, and adds the current fluid to the custom fluid database. Each units combo keeps the
' units currently shown in its text boxes in its Tag. When the selection changes, each filled
' linked box is converted from the Tag units to the new Text units, and then Tag is set to the new
' units. Several handlers return early while LoadFlag is set, so filling the controls from code
' leaves their state alone. Option Compare Text makes every = comparison on strings here
' case-insensitive, including fluid-name matches.
Option Compare Text

#If Not FATHOMTRANSIENT Then
#If Not FATHOMSTEADYSTATE Then

Imports RENVEVIA_Fathom.GUI_DB
Imports RENVEVIA_Fathom.UNITS

Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Acts only when the FRM_SolidProps option is 2. Unchecking locks the terminal velocity text
    ''' box, clears and disables both parameter options, and reloads the solids VoVs property so a
    ''' computed value replaces the override. Checking enables the box and both options.
    ''' </summary>
    Private Sub CHK_SolidTermVelParamOverride_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidTermVelParamOverride.CheckStateChanged
        ' LoadFlag is set while the form fills controls from code, so this handler does nothing
        ' then.
        If LoadFlag Then
            Exit Sub
        End If

        If GetOption(FRM_SolidProps) = 2 Then
            If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
                OPT_TermVelParam_K.Checked = False
                OPT_TermVelParam_K.Enabled = False
                OPT_TermVelParam_Xi.Checked = False
                OPT_TermVelParam_Xi.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)
            Else
                OPT_TermVelParam_K.Enabled = True
                OPT_TermVelParam_Xi.Enabled = True
                EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
            End If
        End If
        ' Runs whenever LoadFlag is clear, even when the solids option is not 2.
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Unchecking empties the text box before locking it, so no override value stays behind.
    ''' Checking only unlocks the box.
    ''' </summary>
    Private Sub CHK_ViscosityOverrideAdv_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_ViscosityOverrideAdv.CheckStateChanged
        If LoadFlag Then
            Exit Sub
        End If

        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            ChangeTextBoxEditing(False, TXT_SlurryViscosityAdv)
        Else
            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
        End If
        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Conversion needs four things: the tab folder option is above zero, the box is not empty, an
    ''' item is selected, and Tag names known units. On the first selection Tag has no valid units
    ''' yet, so nothing is converted and only Tag is recorded.
    ''' </summary>
    Private Sub CMB_BulkModulusUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_BulkModulusUnits.SelectedIndexChanged

        With CMB_BulkModulusUnits

            Dim Bulk As Single
            Dim UserBulkUnits As String

            'Convert to Bulk, if present.
            If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_BulkModulus.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                UserBulkUnits = .Tag
                Bulk = CSingle(TXT_BulkModulus.Text, False, False)
                ' ConvertPressure takes the value with the old units (Tag) and the new units
                ' (Text) and returns the value in the new units.
                Bulk = ConvertPressure(Bulk, UserBulkUnits, .Text)
                TXT_BulkModulus.Text = ToSTR(Bulk)
            End If

            ' In advanced slurry mode the advanced bulk modulus box is converted too, using the
            ' same old units, because Tag has not been updated yet.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                'Convert to Bulk, if present.
                If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_SlurryBulkModulusAdv.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    UserBulkUnits = .Tag
                    Bulk = CSingle(TXT_SlurryBulkModulusAdv.Text, False, False)
                    Bulk = ConvertPressure(Bulk, UserBulkUnits, .Text)
                    TXT_SlurryBulkModulusAdv.Text = ToSTR(Bulk)
                End If
            End If

            ' This must run after both conversions, because they read the old units from Tag. It
            ' also runs when nothing was converted, so the next change starts from these units.
            .Tag = .Text

        End With
    End Sub


    Private Sub CMB_SlurryConcType_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryConcType.SelectedIndexChanged
        ' In EXE mode any error in this handler is ignored and the next statement runs.
        If GlobalMod.EXE_Mode Then On Error Resume Next
        If LoadFlag Then
            Exit Sub
        End If

        If CMB_SlurryConcType.SelectedIndex >= 0 Then
            ' The selected item's Value is turned into an Integer to match conctypeEnum. Grams per
            ' liter gets a single-unit list. Volume and mass fraction get percent units. Solids
            ' ratio gets an emptied, disabled units combo.
            Select Case CInt(CStr(CMB_SlurryConcType.SelectedItem.Value))
                Case CFluid.conctypeEnum.conctypeGramsPerLiter
                    EnableComboBox(CMB_SolidConcentrationUnits, True, False)
                    CMB_SolidConcentrationUnits.BindStart()
                    CMB_SolidConcentrationUnits.AFTListAdd("gram/liter", CFluid.conctypeEnum.conctypeGramsPerLiter)
                    CMB_SolidConcentrationUnits.BindEnd()
                    CMB_SolidConcentrationUnits.AFTListSetSelectedItem("gram/liter")
                Case CFluid.conctypeEnum.conctypeVolFraction, CFluid.conctypeEnum.conctypeMassFraction
                    EnableComboBox(CMB_SolidConcentrationUnits, True, False)
                    Load_Percent_Units(CMB_SolidConcentrationUnits, False)
                Case CFluid.conctypeEnum.conctypeSolidsRatio
                    CMB_SolidConcentrationUnits.BindStart()
                    CMB_SolidConcentrationUnits.BindEnd()
                    EnableComboBox(CMB_SolidConcentrationUnits, False, True)
            End Select

        End If

        ' ClearProperties is called for every concentration-type change, including when no item is
        ' selected.
        ClearProperties()

    End Sub

    Private Sub CMB_SlurryDensityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryDensityUnits.SelectedIndexChanged

        With CMB_SlurryDensityUnits

            Dim Density As Single
            Dim UserDensityUnits As String

            ' Only simple slurry mode converts values. In any other mode only Tag is updated.
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                'Convert Pure Fluid Density if present
                If Len(TXT_PureFluidDensity.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    UserDensityUnits = .Tag
                    Density = CSingle(TXT_PureFluidDensity.Text, False, False)
                    ' Both units are turned into a factor to lbm/ft3, and the value is scaled by
                    ' old factor divided by new factor. Choosing the same units gives a ratio of 1
                    ' and leaves the value unchanged.
                    Density = Density * UNITS.Convert_To_lbm_ft3(UserDensityUnits) / UNITS.Convert_To_lbm_ft3(.Text)
                    TXT_PureFluidDensity.Text = ToSTR(Density)
                    'Convert SLurry Density if present
                    If Len(TXT_SlurryDensity.Text) > 0 Then
                        Density = CSingle(TXT_SlurryDensity.Text, False, False)
                        Density = Density * UNITS.Convert_To_lbm_ft3(UserDensityUnits) / UNITS.Convert_To_lbm_ft3(.Text)
                        TXT_SlurryDensity.Text = ToSTR(Density)
                    End If
                End If
            End If

            .Tag = .Text

        End With


    End Sub

    Private Sub CMB_SlurryViscosityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryViscosityUnits.SelectedIndexChanged
        With CMB_SlurryViscosityUnits

            Dim Viscosity As Single
            Dim UserViscosityUnits As String

            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                'Convert Pure Fluid Viscosity if present
                If Len(TXT_PureFluidViscosity.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    UserViscosityUnits = .Tag
                    Viscosity = CSingle(TXT_PureFluidViscosity.Text, False, False)
                    ' Uses the same factor-ratio scaling as the density handler, with factors to
                    ' lbm/(sec·ft).
                    Viscosity = Viscosity * UNITS.Convert_To_lbm_p_sec_ft(UserViscosityUnits) / UNITS.Convert_To_lbm_p_sec_ft(.Text)
                    TXT_PureFluidViscosity.Text = ToSTR(Viscosity)
                    'Convert Slurry Viscosity if present
                    If Len(TXT_SlurryViscosity.Text) > 0 Then
                        Viscosity = CSingle(TXT_SlurryViscosity.Text, False, False)
                        Viscosity = Viscosity * UNITS.Convert_To_lbm_p_sec_ft(UserViscosityUnits) / UNITS.Convert_To_lbm_p_sec_ft(.Text)
                        TXT_SlurryViscosity.Text = ToSTR(Viscosity)
                    End If
                End If
            End If

            .Tag = .Text

        End With

    End Sub

    Private Sub CMB_SlurryVPUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryVPUnits.SelectedIndexChanged
        With CMB_SlurryVPUnits

            Dim VP As Single
            Dim UserVPUnits As String
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                'Convert Pure Fluid Vapor Pressure if present
                If Len(TXT_PureFluidVP.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                    UserVPUnits = .Tag
                    VP = CSingle(TXT_PureFluidVP.Text, False, False)
                    ' Vapor pressure uses ConvertPressure with both unit names rather than a ratio
                    ' of factors.
                    VP = UNITS.ConvertPressure(VP, UserVPUnits, .Text)
                    TXT_PureFluidVP.Text = ToSTR(VP)

                    'Convert Slurry Vapor Pressure if present
                    If Len(TXT_SlurryVP.Text) > 0 Then
                        VP = CSingle(TXT_SlurryVP.Text, False, False)
                        VP = UNITS.ConvertPressure(VP, UserVPUnits, .Text)
                        TXT_SlurryVP.Text = ToSTR(VP)
                    End If
                End If
            End If

            .Tag = .Text

        End With
    End Sub

    Private Sub CMB_SolidName_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SolidName.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Calls the form's own KeyDown handler directly with F2 twice in a row, with no real keypress,
    ''' so whatever that key toggles is applied and then applied again.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))
        SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))
    End Sub


    ''' <summary>
    ''' Any change of concentration units calls ClearProperties, as a change of concentration type
    ''' does.
    ''' </summary>
    Private Sub CMB_SolidConcentrationUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SolidConcentrationUnits.SelectedIndexChanged
        ClearProperties()
    End Sub

    Private Sub CMB_SpecificHeatUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SpecificHeatUnits.SelectedIndexChanged
        With CMB_SpecificHeatUnits

            Dim SHeat As Single
            Dim UserSHeatUnits As String

            'Convert to SHeat, if present.
            If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_SpecificHeat.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                UserSHeatUnits = .Tag
                SHeat = CSingle(TXT_SpecificHeat.Text, False, False)
                SHeat = SHeat * UNITS.Convert_To_Btu_p_lbm_R(UserSHeatUnits) / UNITS.Convert_To_Btu_p_lbm_R(.Text)
                TXT_SpecificHeat.Text = ToSTR(SHeat)
            End If
            .Tag = .Text

        End With
    End Sub

    Private Sub CMB_ThermalConductivityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_ThermalConductivityUnits.SelectedIndexChanged
        With CMB_ThermalConductivityUnits

            Dim ThC As Single
            Dim UserThCUnits As String

            'Convert to ThC, if present.
            If GetOption(_FRM_TabFolder_0) > 0 And Len(TXT_ThermalConductivity.Text) > 0 And .SelectedIndex >= 0 And UnitsExist(.Tag) Then
                UserThCUnits = .Tag
                ThC = CSingle(TXT_ThermalConductivity.Text, False, False)
                ThC = ThC * UNITS.Convert_To_Btu_p_hr_ft_R(UserThCUnits) / UNITS.Convert_To_Btu_p_hr_ft_R(.Text)
                TXT_ThermalConductivity.Text = ToSTR(ThC)
            End If
            .Tag = .Text

        End With
    End Sub

    Private Sub PIC_ButtonImage_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PIC_ButtonImage.Click
        ' Clicking the picture runs the Same As Parent button handler.
        BTN_SameAsParent_Click(BTN_SameAsParent, New EventArgs())
    End Sub

    ''' <summary>
    ''' Grows the two parallel arrays by one slot. Both are used from index 1 to NumFluidAlias, and
    ''' slot 0 is left unread by the loops here. A new entry starts with an alias equal to its name.
    ''' Names are not checked for duplicates, so GetAliasName returns the first match.
    ''' </summary>
    Public Sub AddNewAlias(ByRef FluidName As String)

        ' Increments the number of aliases by one
        NumFluidAlias = NumFluidAlias + 1

        ' Preserves and alters the size of the fluid and fluid alias lists
        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)

        ' Sets the fluid name, and the fluid name alias equal to the fluid
        '   name passed in to this subroutine
        TempCPFluidname(NumFluidAlias) = FluidName
        ' The alias is copied from the stored name, not from the parameter. Both hold the same
        ' text at this point.
        TempCPFluidnameAlias(NumFluidAlias) = TempCPFluidname(NumFluidAlias)

    End Sub

    Public Function FluidAlreadyInProject(ByRef FluidName As String) As Boolean
        Dim PFIndex As Integer


        'Initialize the variables
        FluidAlreadyInProject = False
        ' When the FRM_Constant option is 3 or less, the project fluid data is searched. Otherwise
        ' the top-level nodes of the project fluid tree are searched.
        If GetOption(FRM_Constant) <= 3 Then
            'Loop through the fluid list.  If the fluid name passed in matches
            '  one of the fluid names in the list, return true.
            For PFIndex = 1 To SystemData.NumberOfProjectFluids
                With SystemData.ProjectFluid(PFIndex)
                    ' Only project fluids with at least one mixture component can match a name.
                    If .CPNumFluidsInMixture > 0 AndAlso .FluidName = FluidName Then
                        FluidAlreadyInProject = True
                        Exit For
                    End If
                End With
            Next PFIndex
        Else
            Dim NodeName As String
            For Each nodeitem As TreeNode In TVW_ProjectFluids.Nodes
                If nodeitem.Parent Is Nothing Then
                    ' For nodes whose Tag gives fluid type 1, a trailing parenthetical part of the
                    ' node text is removed before comparing. Other node texts are compared as they
                    ' are.
                    If SysPropFluidType(nodeitem.Tag) = 1 Then
                        NodeName = RemoveEndParentheticalString((nodeitem.Text))
                    Else
                        NodeName = nodeitem.Text
                    End If
                    If NodeName = FluidName Then
                        FluidAlreadyInProject = True
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    Private Function FluidAvailable(ByRef FluidName As String) As Boolean
        Const FN_NONE As String = "None"
        Dim Node As System.Windows.Forms.TreeNode
        Dim TempString As String

        ' An empty name or "None" always counts as available. Any other name is available only
        ' when it matches the text of a top-level tree node.
        If Len(FluidName) = 0 Or FluidName = FN_NONE Then
            FluidAvailable = True
        Else
            FluidAvailable = False

            'Make sure that the list of fluid to be checked isn't empty
            If Not EmptyString(FluidName) And TVW_ProjectFluids.Nodes.Count > 0 Then

                'go through entire fluid list and see if fluid exists
                For Each Node In TVW_ProjectFluids.Nodes
                    If GetOption(_FRM_TabFolder_0) = 2 Then
                        TempString = Node.Text
                    Else
                        TempString = Node.Text
                    End If

                    If FluidName = TempString And Node.Parent Is Nothing Then
                        FluidAvailable = True
                        Exit For
                    End If
                Next Node
            End If
        End If


    End Function

    ''' <summary>
    ''' Searches the name array in order. After Exit For, IVar still holds the matching index, which
    ''' selects the alias from the parallel array. If there is no match, the full name is returned
    ''' unchanged.
    ''' </summary>
    Private Function GetAliasName(ByRef FullFluidName As String) As String
        Dim Found As Boolean, IVar As Integer

        Found = False
        For IVar = 1 To NumFluidAlias
            If TempCPFluidname(IVar) = FullFluidName Then
                Found = True
                Exit For
            End If
        Next

        If Found Then
            GetAliasName = TempCPFluidnameAlias(IVar)
        Else
            GetAliasName = FullFluidName
        End If
    End Function

    ''' <summary>
    ''' Tries "New Mixture 1", "New Mixture 2" and so on, and returns the first name not already in
    ''' the project. If 1 and 2 exist, it returns "New Mixture 3".
    ''' </summary>
    Private Function GetNewMixtureDefaultName() As String
        Dim MixtureNumber As Integer
        Dim NewMixtureStr As String
        NewMixtureStr = "New Mixture "
        MixtureNumber = 1
        Do While FluidAlreadyInProject(NewMixtureStr & ToSTR(MixtureNumber))
            MixtureNumber = MixtureNumber + 1
        Loop

        GetNewMixtureDefaultName = NewMixtureStr & ToSTR(MixtureNumber)


    End Function

    Private Sub LoadChempakIntoTree()

    End Sub

    Private Sub BTN_AddToDatabase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_AddToDatabase.Click
        Dim Msg As Integer
        Dim DPromptResults As DialogResult
        Dim NewFluidName As String
        Dim NewFluidObj As CFluid
        Dim FormName As New NameForm
        Dim NewNode As TreeNode
        Dim CheckForBlankFluid As Boolean
        Dim LV As ListViewItem

        ' An empty project tree changes both the naming prompt and what happens after the fluid is
        ' added.
        If TVW_ProjectFluids.Nodes.Count = 0 Then
            CheckForBlankFluid = True
        Else
            CheckForBlankFluid = False
        End If
        ' Type 5 fluids must be given a new name. If the tree is empty, the current name is
        ' offered as the default. Otherwise the selected node's Tag must be "n0", or the add is
        ' refused.
        If CurrentFluidObj.FluidType = 5 Then
            NewFluidName = ""
            If CheckForBlankFluid Then
                NewFluidName = CurrentFluidObj.FluidName
            Else
                If TVW_ProjectFluids.SelectedNode.Tag <> "n0" Then
                    MsgBox("You cannot add a fluid that is already added to the database. Please remove the fluid first by clicking Fluid Database Edit from the Database menu.", MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)
                    Exit Sub
                End If
            End If
            ' Prompts again until the user cancels or enters a name that is allowed. The reserved
            ' name and names already in the custom database are blanked, which forces another
            ' prompt.
            Do
                With FormName
                    .Text = "Fluid Name"
                    .TXT_Name.Text = NewFluidName
                    DPromptResults = .ShowDialog
                    NewFluidName = .TXT_Name.Text
                    If NewFluidName = "User Specified Bayer Liquor" Then
                        MsgBox("That name is invlid for a database fluid. Please enter a new name.", MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)
                        NewFluidName = ""
                    ElseIf GetCustomFluidIndex(NewFluidName) > 0 Then
                        MsgBox("That name is already used as a database fluid. Please enter a new name.", MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)
                        NewFluidName = ""
                    End If
                End With
            Loop Until DPromptResults <> Windows.Forms.DialogResult.OK Or Len(NewFluidName) > 0

            If DPromptResults <> Windows.Forms.DialogResult.OK Then Exit Sub
            If Not CheckForBlankFluid Then
                ' Runs before CurrentFluidObj is renamed, so it still sees the original name.
                SaveBayerUserSpecifiedFluid()
            End If
            CurrentFluidObj.FluidName = NewFluidName
            CurrentFluidObj.FluidNameAlias = NewFluidName
        Else
            NewFluidName = CurrentFluidObj.FluidName
            ' Other fluid types are prompted for a name only when the first tree node has the
            ' current fluid's name and that name already exists in the custom database. The
            ' default offered is the name with "_1" added.
            If TVW_ProjectFluids.Nodes.Count > 0 Then
                If TVW_ProjectFluids.Nodes.Item(0).Text = NewFluidName Then
                    If GetCustomFluidIndex(NewFluidName) > 0 Then
                        Do
                            With FormName
                                .Text = "Fluid Name"
                                .TXT_Name.Text = NewFluidName & "_1"
                                DPromptResults = .ShowDialog
                                NewFluidName = .TXT_Name.Text
                                If GetCustomFluidIndex(NewFluidName) > 0 Then
                                    MsgBox("That name is already used as a database fluid. Please enter a new name.", MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)
                                    NewFluidName = ""
                                End If
                            End With
                        Loop Until DPromptResults <> Windows.Forms.DialogResult.OK Or Len(NewFluidName) > 0

                        If DPromptResults <> Windows.Forms.DialogResult.OK Then Exit Sub
                    End If
                End If
            End If
        End If
        Msg = MsgBox("Do you want to add '" & NewFluidName & "' to the fluid database?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, GlobalMod.AFTAppName)
        If Msg = MsgBoxResult.Yes Then
            ' Every path from here resets the cursor before leaving, including the early exit
            ' below.
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            'all good to add fluid
            NewFluidObj = Nothing
            NewFluidObj = New CFluid
            With NewFluidObj
                ' Copies the current fluid into a new object, gives it the chosen name and marks
                ' it editable. A blank current name or "None" aborts the add even after the user
                ' said yes.
                If CurrentFluidObj.FluidName <> "None" And Len(Trim(CurrentFluidObj.FluidName)) > 0 Then
                    'Load as Fluid object
                    .CopyMeFromFluidData(CurrentFluidObj, False, False)
                    'add custom fluid tag
                    .FluidName = NewFluidName
                    'Bayer Update
                    .FluidReadOnly = False
                    ' The stored fluid type comes from the tab folder option, not from the current
                    ' fluid.
                    .FluidType = GetOption(_FRM_TabFolder_0)

                Else
                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    MsgBox("Could not find fluid in database.", MsgBoxStyle.Exclamation, GlobalMod.AFTAppName)
                    Exit Sub
                End If
            End With
            'add to lib
            AddCustomFluid(NewFluidObj)
            'update fluids
            LoadFluidsIntoList(NewFluidObj.FluidType, LVW_AvailableFluids, True)
            ' For a type 5 fluid added from a non-empty tree, the current fluid is removed. The
            ' tree is then rebuilt with only the new database entry, selected as if the user had
            ' clicked it.
            If (CurrentFluidObj.FluidType = 5) And Not CheckForBlankFluid Then
                RemoveFluid()
                ' ListView.FindItemWithText returns the first item whose text begins with the
                ' given text, so a longer name that shares this prefix and appears first would be
                ' chosen.
                LV = LVW_AvailableFluids.FindItemWithText(NewFluidName)
                LV.Selected = False
                TVW_ProjectFluids.Nodes.Clear()
                NewNode = AddNodeToTreeView(TVW_ProjectFluids, "", LV.Tag, LV.Text)
                TVW_ProjectFluids.SelectedNode = NewNode
                ' A left click is simulated so the tree's node-click handler loads the newly
                ' selected fluid.
                TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(NewNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
                LV = Nothing
                NewNode = Nothing
            End If
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End If

    End Sub

End Class
#End If
#End If
