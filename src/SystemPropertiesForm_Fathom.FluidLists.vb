' Manages the fluid and viscosity-model parts of the system properties form. LoadFluidsIntoList
' fills LVW_AvailableFluids for one fluid source and gives each item a key string in its Tag. The
' selection handlers enable BTN_Add according to the active option of _FRM_TabFolder_0.
' BTN_Add_Click copies the chosen item's Text and Tag into TVW_ProjectFluids, loads the fluid
' data, and then calls TVW_ProjectFluids_NodeClick directly so the alias and button states refresh
' as if the node had been clicked. CMB_ViscModel_SelectedIndexChanged separately reshapes the
' non-Newtonian panels from the model code. Option Compare Text makes every plain string "=" in
' the file case-insensitive, including the fluid-name checks in BTN_Add_Click.
Option Compare Text

Imports System.Math
Imports System.Drawing.Bitmap
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports C1.Win.C1FlexGrid
Imports AFT.CommonStrings
Imports AFT.CommonControls
Imports AFT.Process_Fluid_Routines
Imports AFT.CodeProject
Imports AFT.PipelineCode
Imports DevExpress.Utils
Imports System.Drawing

Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Rebuilds the viscosity-model panels from scratch on each change. Controls that only some
    ''' models use are first hidden or disabled, then each Case turns on just its own set. A model
    ''' code outside 0 to 7 is left with only the reset state.
    ''' </summary>
    Private Sub CMB_ViscModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscModel.SelectedIndexChanged
        '***************************************************************************
        Dim ViscModelType As Integer
        Dim LaunchNHClr As System.Drawing.Color

        Dim InputBackcolor As System.Drawing.Color

        ' In EXE_Mode a failing statement is skipped and the handler carries on; otherwise errors
        ' propagate to the caller.
        If (EXE_Mode) Then On Error Resume Next
        ' While DoNotChangeSelection is True the handler returns before touching any control.
        If (DoNotChangeSelection = True) Then Exit Sub

        ' Required inputs get the highlight colour when highlighting is on. Otherwise they get
        ' TXT_Dryness's current back colour, so with highlighting off the recoloured fields keep
        ' matching TXT_Dryness.
        InputBackcolor = TXT_Dryness.BackColor
        If (COMPDATA.ParameterData.Highlight) Then
            LaunchNHClr = JUNCTION.GetHighlightColor()
        Else
            LaunchNHClr = InputBackcolor
        End If

        With CMB_ViscModel
            ' With no selection, the first AFTList entry is selected, so ViscModelType is always
            ' read from an item's value rather than from Nothing.
            If (.SelectedItem is Nothing) Then .SelectedItem = .AFTList(0)
            ViscModelType = CMB_ViscModel.SelectedItem.value
        End With


        ' Reset block. Without it, labels, images and buttons shown for a previously chosen model
        ' would stay visible after switching models.
        FRM_PulpStock.BorderStyle = BorderStyle.None
        FRM_Nonnewtonian.BorderStyle = BorderStyle.None
        IMG_PowerLaw.Visible = False
        IMG_Bingham.Visible = False
        LBL_VaporPressure.Visible = False
        TXT_VaporPressure.Visible = False
        CMB_VaporPressureUnits.Visible = False
        LBL_Optional.Visible = False
        LBL_PlasticViscosity.Visible = False
        BTN_EnterScaledData.Visible = False
        OPT_NSLConstantCalculation_Rheological.Enabled = False
        BTN_NSLConstantCalculation.Enabled = False

        ' Usage type 1 with ComplexityLevel below 100 shows the fittings, K and NSL frames and
        ' docks FRM_Nonnewtonian against the right edge of the NSL frame. Usage type 1 at 100 or
        ' above leaves those frames as they were. Any other usage type hides the fittings and K
        ' frames.
        If (mvarFormUsageType = 1) Then
            If (ComplexityLevel < 100) Then
                FRM_NSLFittings.Visible = True
                FRM_KNonNewtonian.Visible = True
                FRM_NSLConstantCalculation.Visible = True
                FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width

                ' When GetOption reports -1 for the fittings frame, equivalent length is checked
                ' so the frame always has a choice.
                If (GetOption(FRM_NSLFittings, -1) = -1) Then OPT_Fittings_EqLen.Checked = True
            End If
        Else
            FRM_NSLFittings.Visible = False
            FRM_KNonNewtonian.Visible = False
        End If

        Select Case ViscModelType

            ' Codes 0, 5 and 7 all take the Newtonian layout. "Optional" is not shown next to
            ' vapour pressure when tab option 5 is active. The friction-ratio option is moved to
            ' equivalent length before being disabled, so a disabled option never stays checked.
            Case 0, 5, 7 'NEWTONIAN
                FRM_PulpStock.Visible = False
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                If (GetOption(_FRM_TabFolder_0, -1) <> 5) Then LBL_Optional.Visible = True
                OPT_NSLConstantCalculation_User.Checked = True
                If (OPT_Fittings_FrictionRatio.Checked) Then OPT_Fittings_EqLen.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = False

            ' Duffy pulp stock fills CMB_PulpModel from LoadDuffyStockText, shows the correction
            ' frame and resets it to automatic, then highlights and focuses the dryness field.
            Case 1 'PULP STOCK
                FRM_PulpStock.Visible = True
                FRM_Correction.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                If (mvarFormUsageType = 1) Then FRM_KNonNewtonian.Visible = True
                LoadDuffyStockText(CMB_PulpModel)
                OPT_CorrectionFactor_Automatic.Checked = True
                TXT_Dryness.BackColor = LaunchNHClr
                With TXT_Dryness
                    If (.Enabled And .Visible) Then .Focus()
                End With

                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True

            ' BH pulp stock differs from case 1 only in its model list and in hiding the
            ' correction frame, whose option is left untouched.
            Case 2 'BH PULP STOCK
                FRM_PulpStock.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Correction.Visible = False
                FRM_Nonnewtonian.Visible = False
                If (mvarFormUsageType = 1) Then FRM_KNonNewtonian.Visible = True
                LoadBHStockTextIntoCombo(CMB_PulpModel)
                TXT_Dryness.BackColor = LaunchNHClr
                With TXT_Dryness
                    If (.Enabled And .Visible) Then .Focus()
                End With

                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True

            ' Power law reuses the K and n fields. K takes viscosity units. The n combo is bound
            ' with nothing between BindStart and BindEnd and is hidden, so n is entered without a
            ' unit choice.
            Case 3 'POWER LAW
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_PowerLaw.Visible = True
                If (mvarFormUsageType = 1) Then FRM_KNonNewtonian.Visible = True
                BTN_EnterScaledData.Visible = False

                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"

                Load_Viscosity_Units(CMB_ViscModelUnits_K)
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()
                CMB_ViscModelUnits_n.Visible = False

                TXT_ViscModelValue_K.BackColor = LaunchNHClr
                TXT_ViscModelValue_n.BackColor = LaunchNHClr

                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True

                ' The result of GetOption on the NSL frame is turned into an explicit choice. For
                ' -1 and 0, User is checked; for 1, Rheological is checked after ClearOptions. Any
                ' other value leaves the options as they are.
                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case -1
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0 'nothing selected
                        'Clear all...
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1
                        'Clear all...
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select

                With TXT_ViscModelValue_K
                    If (.Enabled And .Visible) Then .Focus()
                End With

            ' Bingham reuses the same two fields: K becomes the coefficient of rigidity in
            ' viscosity units, and n becomes the yield stress in absolute-pressure units with its
            ' combo visible. The plastic viscosity label is also shown.
            Case 4 'BINGHAM
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_Bingham.Visible = True
                LBL_ViscModelValue_K.Visible = True
                If (mvarFormUsageType = 1) Then FRM_KNonNewtonian.Visible = True
                BTN_EnterScaledData.Visible = False

                LBL_ViscModelValue_K.Text = "Coeff&icient of Rigidity (Rc):"
                LBL_ViscModelValue_n.Text = "Yield Stress (Sy):"

                Load_Viscosity_Units(CMB_ViscModelUnits_K)
                Load_PressureAbsolute_Units(CMB_ViscModelUnits_n)
                CMB_ViscModelUnits_n.Visible = True

                TXT_ViscModelValue_K.BackColor = LaunchNHClr
                TXT_ViscModelValue_n.BackColor = LaunchNHClr
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                LBL_PlasticViscosity.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True

                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case -1
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0 'nothing selected
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1
                        'clear all...'
                        ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select

                With TXT_ViscModelValue_K
                    If (.Enabled And .Visible) Then .Focus()
                End With

            ' Scaled or %Diff data hides the model frames and puts BTN_EnterScaledData 10 units
            ' below the top of the hidden FRM_Nonnewtonian, in the space that frame would use.
            Case 6 'Data Entered As Scaled or %Diff Data'
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                FRM_PulpStock.Visible = False
                If (mvarFormUsageType = 1) Then FRM_KNonNewtonian.Visible = True
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True

                BTN_EnterScaledData.Visible = True
                BTN_EnterScaledData.Top = FRM_Nonnewtonian.Top + 10

        End Select

    End Sub

    ''' <summary>
    ''' The list is cleared and refilled for one DBType. Tags end up as key strings that
    ''' BTN_Add_Click copies into the project tree as node keys. A DBType not covered by a Case
    ''' leaves the list empty and skips the selection and focus steps, though columns are still
    ''' auto-sized.
    ''' </summary>
    Private Sub LoadFluidsIntoList(ByVal DBType As Integer, ByRef LocalListView As System.Windows.Forms.ListView, Optional ByRef LoadLDB As Boolean = True)
        '***************************************************************************
        ' LoadFluidsIntoList
        ' Purpose: Loads the Chempak, User or Default fluids into the
        '	Me.LVW_AvailableFluids list view.
        '***************************************************************************
        Dim LastI As Integer
        Dim lstData As System.Windows.Forms.ListViewItem
        Dim crdItem As CFluid
        Dim NumChempakFluidRead As Integer

        If (EXE_Mode) Then On Error Resume Next

        ' The wait cursor is restored at the end of the method, which error-resume mode still
        ' reaches after a failed step.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        LocalListView.Items.Clear()
        Select Case DBType
            ' A single fixed entry tagged "n1" stands for a user-specified fluid.
            Case 0 'user specified
                lstData = New System.Windows.Forms.ListViewItem
                lstData.Text = "User Specified"
                lstData.Tag = "n1"
                LocalListView.Items.Add(lstData)
            Case 1 'Customer Defined
                LocalListView.Columns.Clear()
                If (FormDisplayMode = formmodeEnum.formmodeNormal) Then
                    LocalListView.Columns.Add("Name", (LocalListView.Width - 30))
                Else
                    LocalListView.Columns.Add("Name", (LocalListView.Width - 30))
                End If
                ' Only custom fluids with FluidType 1 are listed. Each Tag ends as "n" plus the
                ' item count before the add, so tags run n0, n1 and so on in load order. Sort then
                ' reorders the items by name, but each Tag keeps its load-order number.
                For LastI = 1 To NumCustomFluids
                    crdItem = CustomFluidObj(LastI)

                    If (crdItem.FluidType = 1) Then
                        lstData = New System.Windows.Forms.ListViewItem
                        lstData.Text = crdItem.FluidName
                        lstData.Tag = crdItem.DBSourceNum
                        lstData.Tag = "n" & ToSTR(LocalListView.Items.Count)
                        LocalListView.Items.Add(lstData)
                    End If

                    crdItem = Nothing

                Next LastI
                LocalListView.Sort()
            Case 2, 3 'Chempak
                ' The list stays hidden while the Chempak rows and their four extra columns are
                ' added, and is shown again after the loop.
                LocalListView.Visible = False
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")
                If (ChempakStatus = 1) Then
                    ' Chempak data is read from disk only when no fluids are held yet; otherwise
                    ' the loaded set is reused.
                    If (NumChempakFluids = 0) Then LoadChempakFluidsFromDisk()
                    NumChempakFluidRead = 0
                    For LastI = 1 To NumChempakFluids
                        If (Len(ChempakFluid(LastI).Name) > 0) Then
                            ' Entries with an empty name are skipped. When LoadLDB is False,
                            ' entries 601 to 755 are also left out; with LoadLDB True every named
                            ' entry is listed.
                            If ((LoadLDB) Or (LastI <= 600) Or (LastI > 755)) Then
                                NumChempakFluidRead = NumChempakFluidRead + 1
                                lstData = New System.Windows.Forms.ListViewItem
                                With lstData
                                    .Text = ChempakFluid(LastI).Name
                                    ' Name and Tag share the same key, made of MixKey(0, 0)
                                    ' followed by the index. BTN_Add_Click uses that Tag as the
                                    ' tree node key and as the duplicate check.
                                    .Name = MixKey(0, 0) & ToSTR(LastI)
                                    .Tag = MixKey(0, 0) & ToSTR(LastI)
                                    .SubItems.Add(ChempakFluid(LastI).Synonym1)
                                    .SubItems.Add(ChempakFluid(LastI).Synonym2)
                                    .SubItems.Add(ChempakFluid(LastI).Formula)
                                    .SubItems.Add(ChempakFluid(LastI).FluidStructure)
                                    ' In demo types 1 and 3, allowed fluids get image 1 and a
                                    ' leading space in their text.
                                    If ((DemoType = 1) Or (DemoType = 3)) Then
                                        If (IsChempakDemoFluid(ChempakFluid(LastI).Name)) Then
                                            lstData.ImageIndex = 1
                                            .Text = " " & .Text
                                        End If
                                    End If
                                End With
                                LocalListView.Items.Add(lstData)
                            End If
                        End If
                    Next LastI
                Else
                    ' When ChempakStatus is not 1, a single untagged placeholder row is shown
                    ' instead of fluid rows.
                    lstData = New System.Windows.Forms.ListViewItem
                    lstData.Text = "No Chempak Fluids Available"
                    LocalListView.Items.Add(lstData)
                End If
                LocalListView.Visible = True
            Case 5
                ' Bayer liquor lists its placeholder first with Tag "n0", then every custom fluid
                ' of FluidType 5. The list is not sorted, so the placeholder stays at the top.
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                lstData = New System.Windows.Forms.ListViewItem
                lstData.Text = "(User Specified Bayer Liquor)"
                lstData.Tag = 0
                lstData.Tag = "n0"
                LocalListView.Items.Add(lstData)
                For LastI = 1 To NumCustomFluids
                    crdItem = CustomFluidObj(LastI)

                    If (crdItem.FluidType = 5) Then
                        lstData = New System.Windows.Forms.ListViewItem
                        lstData.Text = crdItem.FluidName
                        lstData.Tag = crdItem.DBSourceNum
                        ' Count is used as is because the placeholder already sits at index 0. With
                        ' one placeholder in the list, the first type-5 fluid gets "n1", the next
                        ' "n2", and so on. The placeholder alone keeps "n0".
                        lstData.Tag = "n" & ToSTR(LocalListView.Items.Count)
                        LocalListView.Items.Add(lstData)
                    End If

                    crdItem = Nothing

                Next LastI
        End Select

        ' The first row is selected so that BTN_Add has a target right away, then the list gets
        ' focus and the columns are sized to their content.
        If (LocalListView.Items.Count > 0) Then LocalListView.Items.Item(0).Selected = True
        With LocalListView
            If (.Enabled And .Visible) Then .Focus()
        End With
        LocalListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds the selected available fluid to the project according to the active tab. Tabs 1, 2 and
    ''' 5 each hold one project fluid, so an existing node must be removed first after the user
    ''' confirms. Afterwards, temperature units and property variation are reset and the temperature
    ''' limits are refreshed.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Add.Click
        '**************************************************************************
        Dim Ret As Integer
        Dim IP As Integer
        Dim FluidTab As Integer
        Dim ErrMsg As String
        Dim IndexChanged As Boolean
        Dim lstData As System.Windows.Forms.TreeNode

        If (EXE_Mode) Then On Error Resume Next

        ' The flag is cleared on every click, even when nothing is selected and the handler
        ' returns at once.
        ChempakInitializedFlag = False

        If (LVW_AvailableFluids.SelectedItems.Count = 0) Then Exit Sub

        FluidTab = GetOption(_FRM_TabFolder_0, -1)
        Select Case FluidTab
            Case 1
                If (TVW_ProjectFluids.Nodes.Count > 0) Then
                    ' Picking the fluid already in the project does nothing. Under Option Compare
                    ' Text the names match case-insensitively, so "water" equals "Water".
                    If (LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text) Then Exit Sub
                    ErrMsg = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & _
                        "' you must first remove the previous fluid '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "'. Would you like '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "' removed?"
                    Ret = MsgBox(ErrMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, AFTAppName)
                    If (Ret = MsgBoxResult.Cancel) Then Exit Sub
                    Call RemoveFluid()
                End If
                ' The node key is the item's Tag and the node text is the item's Text. The list
                ' item is then deselected.
                lstData = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                LVW_AvailableFluids.SelectedItems(0).Selected = False

                Call Me.AddNewAlias((lstData.Text))

            Case 2
                Err.Clear()

                ' Demo types 1 and 3 accept only Chempak demo fluids. Any other fluid shows the
                ' allowed list and stops the add.
                If (DemoType = 1) Or (DemoType = 3) Then
                    If (IsChempakDemoFluid(LVW_AvailableFluids.SelectedItems(0).Text) = False) Then
                        ErrMsg = "Demo Options 1 or 3 only accept the following Chempak fluids:" & vbNewLine & vbNewLine
                        ErrMsg = ErrMsg & DemoChempakFluidList()
                        MsgBox(ErrMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, AFTAppName)
                        Exit Sub
                    End If
                End If
                If (TVW_ProjectFluids.Nodes.Count > 0) Then
                    If (LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text) Then Exit Sub
                    ErrMsg = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & _
                        "' you must first remove the previous fluid '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "'. Would you like '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "' removed?"
                    Ret = MsgBox(ErrMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, AFTAppName)
                    If (Ret = MsgBoxResult.Cancel) Then Exit Sub
                    Call RemoveFluid()
                End If
                ' Even after the single-fluid check, a Tag already present as a node key is
                ' refused with a beep and a message, so a key never appears twice.
                If TVW_ProjectFluids.Nodes.ContainsKey(CStr(LVW_AvailableFluids.SelectedItems(0).Tag)) Then
                    Beep()
                    ErrMsg = "This fluid has already been added to the project."
                    MsgBox(ErrMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, AFTAppName)
                Else
                    lstData = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)

                    TVW_ProjectFluids.SelectedNode = lstData

                    lstData.EnsureVisible()

                    Call Me.AddNewAlias((lstData.Text))
                End If

            Case 5
                If (TVW_ProjectFluids.Nodes.Count > 0) Then
                    ' Tab 5 compares Tags instead of names, so the "n0" placeholder is matched by
                    ' its key even after its text has been changed.
                    If (LVW_AvailableFluids.SelectedItems(0).Tag = TVW_ProjectFluids.Nodes(0).Tag) Then Exit Sub
                    ErrMsg = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & _
                        "' you must first remove the previous fluid '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "'. Would you like '" & _
                        TVW_ProjectFluids.Nodes(0).Text & _
                        "' removed?"
                    Ret = MsgBox(ErrMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, AFTAppName)
                    If (Ret = MsgBoxResult.Cancel) Then Exit Sub
                    Call RemoveFluid()
                End If
                lstData = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(LVW_AvailableFluids.SelectedItems(0).Tag), LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                LVW_AvailableFluids.SelectedItems(0).Selected = False

            ' Other tabs add nothing here but still run the shared steps below.
            Case Else
        End Select
        Call ArrangeControlStates()

        ' Tabs 1 and 5 load the custom fluid named by the root node into CurrentFluidObj. A
        ' non-zero IP means the load failed. The one accepted failure is IP 2 on tab 5 for the
        ' "n0" placeholder: an editable type-5 fluid with DBSourceNum 0 is built instead and its
        ' name is written back to the node.
        If (FluidTab = 1) Or (FluidTab = 5) Then
            Call CUSTOM.SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), CurrentFluidObj, 0, IP)
            If (IP <> 0) Then
                If ((IP = 2) And (FluidTab = 5) And (TVW_ProjectFluids.Nodes(0).Tag = "n0")) Then
                    CurrentFluidObj.FluidName = "User Specified Bayer Liquor"
                    CurrentFluidObj.FluidType = 5
                    CurrentFluidObj.FluidReadOnly = False
                    CurrentFluidObj.DBSourceNum = 0
                    TVW_ProjectFluids.Nodes(0).Text = CurrentFluidObj.FluidName
                Else
                    ' On any other load failure, the project fluid's name becomes "None", property
                    ' variation goes back to constant, and the handler returns before NodeClick
                    ' and focus run.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    ErrMsg = "Could not find custom fluid '" & COMPDATA.SystemData.ProjectFluid(1).FluidName & "' in user database."
                    Call MsgBox(ErrMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, AFTAppName)
                    COMPDATA.SystemData.ProjectFluid(1).FluidName = "None"
                    OPT_PropertyVariation_Constant.Checked = True
                    Exit Sub
                End If
            End If
        End If
        Call SetupIndependentType()

        ' After each add, property variation goes back to constant and the temperature combo is
        ' set to preferred-unit slot 7.
        OPT_PropertyVariation_Constant.Checked = True

        IndexChanged = Change_ComboBox_ListIndex(CMB_TemperatureUnits, COMPDATA.ParameterData.PreferredUnits(7), False, False, False)

        If (FluidTab = 1) Then
            Call UpdateTemperatureRange() 'get a dialog box up so the user can enter proper temperatures'
        Else

            ' For other tabs, Chempak temperature limits are recalculated only when IsLDBFluid is
            ' True.
            If (IsLDBFluid()) Then Call CalcChempakTempLimits()

        End If

        ' NodeClick is run directly with synthetic left-click arguments for the new node, so the
        ' remove, mixture, alias and database buttons update without a real click.
        TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
        Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(lstData, MouseButtons.Left, 1, 0, 0))

        Select Case FluidTab
            Case 1, 5
                With TXT_Temperature
                    If (.Enabled And .Visible) Then .Focus()
                End With
            ' Chempak moves focus to pressure unless the fluid is an LDB fluid or the pressure box
            ' is unavailable; in those cases focus goes to temperature.
            Case 2
                If (TXT_Pressure.Enabled And TXT_Pressure.Visible And (Not IsLDBFluid())) Then
                    With TXT_Pressure
                        If (.Enabled And .Visible) Then .Focus()
                    End With
                Else
                    With TXT_Temperature
                        If (.Enabled And .Visible) Then .Focus()
                    End With
                End If
        End Select

        ' Bayer fluid details are loaded last, after the node state and focus are settled.
        If (FluidTab = 5) Then Call LoadBayerFluidInfo()

    End Sub

    ''' <summary>
    ''' Add is disabled on tab options 0 and 3, enabled on 1, and enabled on 2 only when
    ''' ChempakStatus is 1. Other options, 5 among them, keep the previous state. Whether a row is
    ''' actually selected is checked later by BTN_Add_Click.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ItemSelectionChanged
        '***************************************************************************
        'set the ADD key to enabled based on the selection chosen against the
        'appropriate type'
        '***************************************************************************
        Select Case GetOption(_FRM_TabFolder_0, -1)

            Case 0, 3
                BTN_Add.Enabled = False

            Case 1
                BTN_Add.Enabled = True

            Case 2
                If (ChempakStatus <> 1) Then
                    BTN_Add.Enabled = False
                Else
                    BTN_Add.Enabled = True
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Column clicks do nothing here; the list is sorted only where LoadFluidsIntoList calls Sort.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ColumnClick

    End Sub

    Private Sub LVW_AvailableFluids_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.DoubleClick


        ' A double-click goes through BTN_Add_Click only when Add is enabled, so the same tab
        ' rules apply as for the button.
        If (BTN_Add.Enabled = True) Then Call BTN_Add_Click(BTN_Add, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Mouse-down reruns the selection handler, so the Add state is re-evaluated even when the
    ''' click does not change the selection.
    ''' </summary>
    Private Sub LVW_AvailableFluids_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LVW_AvailableFluids.MouseDown
        '**************************************************************************
        Call LVW_AvailableFluids_ClickEvent(LVW_AvailableFluids, New System.EventArgs())
    End Sub

    Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab.SelectedIndexChanged

        ' Every tab change passes the tab control to DisableTabs.
        DisableTabs(SSTab)


    End Sub

    Private Sub TVW_ProjectFluids_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TVW_ProjectFluids.MouseDown
        '**************************************************************************
        With TVW_ProjectFluids
            ' With no selected node, the handler stops before NodeClick, which reads
            ' eventArgs.Node.
            If .SelectedNode Is Nothing Then
                Exit Sub
            End If
            Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(.SelectedNode, MouseButtons.Left, 1, 0, 0))
        End With
    End Sub

    ''' <summary>
    ''' Public so that BTN_Add_Click can call it after adding a node. Remove is enabled only for
    ''' root nodes, and never on tab options 0 or 4. Edit Mixture follows SysPropFluidType of the
    ''' node's Tag.
    ''' </summary>
    Public Sub TVW_ProjectFluids_NodeClick(ByVal eventSender As Object, ByVal eventArgs As TreeNodeMouseClickEventArgs) Handles TVW_ProjectFluids.NodeMouseClick
        '**************************************************************************
        '**************************************************************************

        If (EXE_Mode) Then On Error Resume Next

        If (GetOption(_FRM_TabFolder_0, -1) = 4) Then
            BTN_Remove.Enabled = False

        Else
            If (eventArgs.Node.Parent Is Nothing) And (GetOption(_FRM_TabFolder_0, -1) <> 0) Then
                BTN_Remove.Enabled = True
            Else
                BTN_Remove.Enabled = False
            End If
        End If

        If FLUID.SysPropFluidType(eventArgs.Node.Tag) = 1 Then
            BTN_EditMixture.Enabled = True
        Else
            BTN_EditMixture.Enabled = False
        End If

        ' Nodes whose text contains "(mixture)", in any letter case, get no alias. For other nodes
        ' the alias key is the text without its trailing parenthetical part, and the alias shown
        ' is looked up from that key.
        If InStr(eventArgs.Node.Text, "(mixture)", CompareMethod.Text) = 0 Then
            TXT_Alias.Enabled = True
            LBL_Alias.Enabled = True
            BTN_ResetAlias.Enabled = True
            TXT_Alias.Tag = RemoveEndParentheticalString(eventArgs.Node.Text)
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))
        Else
            TXT_Alias.Enabled = False
            LBL_Alias.Enabled = False
            BTN_ResetAlias.Enabled = False
            TXT_Alias.Tag = ""
            TXT_Alias.Text = ""
        End If


        ' Add to Database is available for any node on tab 1, but on tab 5 only for the "n0"
        ' user-specified Bayer liquor.
        Select Case GetOption(_FRM_TabFolder_0, -1)
            Case 1
                BTN_AddToDatabase.Enabled = True

            Case 5
                If (eventArgs.Node.Tag = "n0") Then
                    BTN_AddToDatabase.Enabled = True
                Else
                    BTN_AddToDatabase.Enabled = False
                End If

            Case Else
                BTN_AddToDatabase.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' This handler has no body, so clicking the button has no effect from here.
    ''' </summary>
    Private Sub BTN_CreateMixture_Click(sender As Object, e As EventArgs) Handles BTN_CreateMixture.Click

    End Sub

    ''' <summary>
    ''' This handler has no body. The button's enabled state is set only in
    ''' TVW_ProjectFluids_NodeClick.
    ''' </summary>
    Private Sub BTN_EditMixture_Click(sender As Object, e As EventArgs) Handles BTN_EditMixture.Click

    End Sub

End Class
