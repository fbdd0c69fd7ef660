' Handlers for the graph form's selection buttons and the combos and radio buttons beside them,
' covering the profile, gradeline, solutions-components and XTS tabs. Most selection buttons share
' one pattern: while DirtySet is False they snapshot the current checks into
' NumSelectedObjects/SelectedObjects, apply a SelectList range or edit grid checks directly, then
' compare against the snapshot so DirtySet turns True only on a real change. Single-path mode
' works on a checked list box through SelectList, and multiple-path mode works on column 0 of a
' grid. Once DirtySet is True it is never cleared here, so later clicks skip both the snapshot and
' the compare.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Imports Northwoods.Go
Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Applies the special range to the profile pipe list in single-path mode; in multiple-path
	''' mode the grid is snapshotted and compared with no change made in between.
	''' </summary>
	Private Sub BTN_SelectListProfile_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfilePipesSelectList_Special.Click
        Select Case cmb_ProfilePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                ' The snapshot must be taken before SelectList runs, because the compare below
                ' measures the change against it; when the form is already dirty there is nothing
                ' to learn, so the work is skipped.
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeSpecial, chklst_ProfilePipes, False)
                ' DirtySet becomes True only if the checked items differ from the snapshot taken
                ' above; an unchanged selection leaves the form clean.
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                ' The grid snapshot reads column 0, the check column that the gradeline handlers
                ' also edit; the same arguments must be passed to the compare below for the two to
                ' match.
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select
    End Sub

	
	''' <summary>
	''' Same flow as the special button, but with the workspace range; multiple-path mode again only
	''' snapshots and compares the grid.
	''' </summary>
	Private Sub BTN_SelectListProfile_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfilePipesSelectList_Workspace.Click
        Select Case cmb_ProfilePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeWorkspace, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select
    End Sub
	
	''' <summary>
	''' Despite its name, this runs when the gradeline path-type combo changes, not when a radio
	''' button is checked. Switching to multiple paths only marks the form dirty. Switching to a
	''' single path swaps the grid out for the checked list and its two range buttons. ValidateMe
	''' runs for every index, including any other than these two.
	''' </summary>
	Private Sub OPT_GradelinePath_MultiplePaths_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_GradelinePathType.SelectedIndexChanged
		If cmb_GradelinePathType.SelectedIndex = ProfilePathTypeIndex.MultiplePath Then
			DirtySet = True
		End If
		
		If cmb_GradelinePathType.SelectedIndex = ProfilePathTypeIndex.SinglePath Then
			' The grid is cast to Control so that the standard Visible property is the one set.
			CType(GRD_GradelinePipes, System.Windows.Forms.Control).Visible = False
			chklst_GradelinePipes.Visible = True
			btn_GradelineSelectList_Workspace.Visible = True
			btn_GradelineSelectList_Special.Visible = True
			
			' Design alerts are enabled only for the two transient analysis types; any other type
			' forces the box unchecked and leaves its Enabled state as it was.
			If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then 
				chk_GradelineDesignAlerts.Enabled = True
			Else 
				chk_GradelineDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If 

			DirtySet = True
		End If
		
		ValidateMe()
	End Sub
	
	''' <summary>
	''' These three handlers have empty bodies, so changing the animation, max/min or steady-state
	''' options neither marks the form dirty nor revalidates it.
	''' </summary>
	Private Sub OPT_ParameterGradelineCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_GradelineAnimateNone.CheckedChanged, OPT_GradelineAnimateOutput.CheckedChanged, OPT_GradelineAnimateSolver.CheckedChanged
	End Sub
	
	Private Sub OPT_ParameterGradeline_Max_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_ProfileMaxMin.SelectedIndexChanged
	End Sub
	Private Sub OPT_ParameterGradeline_SteadyState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_GradelineSteadyState.CheckedChanged
	End Sub
	
	''' <summary>
	''' Checks every gradeline pipe: through SelectList for a single path, or by writing the grid's
	''' check column directly for multiple paths.
	''' </summary>
	Private Sub BTN_SelectListGradeline_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GradelineSelectList_All.Click
        Select Case cmb_GradelinePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeAll, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    ' A single range assignment checks column 0 from row 1 through the last row,
                    ' leaving row 0 untouched; with Rows = 5, rows 1 to 4 are checked.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
                End With
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
    End Sub

	''' <summary>
	''' Inverts the gradeline pipe checks; the multiple-path branch walks the grid row by row
	''' because each row's new state depends on its current one.
	''' </summary>
	Private Sub BTN_SelectListGradeline_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GradelineSelectList_Invert.Click
        Dim row As Integer
        Select Case cmb_GradelinePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeInvert, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    ' Starts at row 1 to skip row 0, as the range writes do; when Rows is 1 the
                    ' loop body never runs.
                    For row = 1 To .Rows - 1
                        ' Only flexChecked counts as checked, so any other state becomes checked;
                        ' rows that are checked, unchecked, checked become unchecked, checked,
                        ' unchecked.
                        If .Cell(CellPropertySettings.flexcpChecked, row, 0, row, 0) = CellCheckedSettings.flexChecked Then
                            .Cell(CellPropertySettings.flexcpChecked, row, 0, row, 0) = CellCheckedSettings.flexUnchecked
                        Else
                            .Cell(CellPropertySettings.flexcpChecked, row, 0, row, 0) = CellCheckedSettings.flexChecked
                        End If
                    Next row
                End With
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
    End Sub

	''' <summary>
	''' Clears every gradeline pipe check, mirroring the All button with flexUnchecked in place of
	''' flexChecked.
	''' </summary>
	Private Sub BTN_SelectListGradeline_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GradelineSelectList_None.Click
        Select Case cmb_GradelinePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeNone, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    ' Unchecks column 0 across rows 1 to Rows - 1 in one assignment.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
                End With
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
    End Sub

	''' <summary>
	''' Special range for the gradeline list; in multiple-path mode the grid is snapshotted and
	''' compared with no edit in between, as on the profile tab.
	''' </summary>
	Private Sub BTN_SelectListGradeline_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GradelineSelectList_Special.Click
        Select Case cmb_GradelinePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeSpecial, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select
    End Sub
	
	''' <summary>
	''' Workspace range for the gradeline list, with the same multiple-path behaviour as the special
	''' button.
	''' </summary>
	Private Sub BTN_SelectListGradeline_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GradelineSelectList_Workspace.Click
        Select Case cmb_GradelinePathType.SelectedIndex
            Case ProfilePathTypeIndex.SinglePath
                If Not DirtySet Then CommonControls.StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(SelectListRangeEnum.rangeWorkspace, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case ProfilePathTypeIndex.MultiplePath
                If Not DirtySet Then CommonControls.StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CommonControls.CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
    End Sub

	''' <summary>
	''' Rebuilds the solutions component list and the X and Y unit combos whenever the filter
	''' changes: index 1 loads junctions and index 0 loads pipes. Any other index only revalidates.
	''' Both loading branches mark the form dirty without a snapshot compare.
	''' </summary>
	Private Sub cmb_SolutionsComponentsFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_SolutionsComponentsFilter.SelectedIndexChanged
        Dim Row As Integer
		
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 

			' load junction numbers into listbox
			Row = 0
			' All three lists are emptied first, so the loaders below start from nothing and the X
			' combo ends up holding a single entry.
			chklst_SolutionsComponents.AFTList.Clear()
			cmb_SolutionsXUnits.AFTList.Clear()
			cmb_SolutionsYUnits.AFTList.Clear()

            JUNCTION.LoadJctsIntoList(chklst_SolutionsComponents, 0, False, 0, True, False, True, True)

            ' The X axis gets one localized "Junction Number" entry with item value 3, which is
            ' then selected at index 0 before Load_ListBoxes runs.
            cmb_SolutionsXUnits.AFTListAdd(GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number", "", "", "", ""), 3)
            cmb_SolutionsXUnits.SelectedIndex = 0
            Load_ListBoxes()
            DirtySet = True
        End If

        If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then 

            Row = 0
            chklst_SolutionsComponents.AFTList.Clear()
            cmb_SolutionsXUnits.AFTList.Clear()
            cmb_SolutionsYUnits.AFTList.Clear()

            'load pipe numbers into listbox
            PIPEMod.LoadPipesIntoList(chklst_SolutionsComponents, True, True, False)

            ' The pipe branch mirrors the junction branch and adds a localized "Pipe Number" entry
            ' with the same item value 3.
            cmb_SolutionsXUnits.AFTListAdd(GlobalMod.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number", "", "", "", ""), 3)
            cmb_SolutionsXUnits.SelectedIndex = 0
            Load_ListBoxes()
            DirtySet = True
        End If
		
		' Validation runs after either rebuild, and also when neither branch was taken.
		ValidateMe()
	End Sub
	
	''' <summary>
	''' Filter index 1 means the list holds junctions, so SelectList is told to treat it as
	''' junctions; every other index passes False.
	''' </summary>
	Private Sub BTN_SelectListSelected_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SolutionsComponentsSelectListSelected_All.Click
        Dim isJunction As Boolean
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 
			isJunction = True
		Else 
			isJunction = False
		End If
		SelectList(SelectListRangeEnum.rangeAll, chklst_SolutionsComponents, isJunction)
        ' Unlike the profile and gradeline buttons, this tab takes no snapshot, so any click marks
        ' the form dirty even when no check changes.
        DirtySet = True
    End Sub
	
	''' <summary>
	''' Inverts the solutions component checks, using the same junction flag derived from the filter
	''' index.
	''' </summary>
	Private Sub BTN_SelectListSelected_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SolutionsComponentsSelectListSelected_Invert.Click
		Dim isJunction As Boolean
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 
			isJunction = True
		Else 
			isJunction = False
		End If
        SelectList(SelectListRangeEnum.rangeInvert, chklst_SolutionsComponents, isJunction)
        DirtySet = True
    End Sub
	
	''' <summary>
	''' Clears all solutions component checks; the form is marked dirty unconditionally.
	''' </summary>
	Private Sub BTN_SelectListSelected_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SolutionsComponentsSelectListSelected_None.Click
		Dim isJunction As Boolean
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 
			isJunction = True
		Else 
			isJunction = False
		End If
        SelectList(SelectListRangeEnum.rangeNone, chklst_SolutionsComponents, isJunction)
        DirtySet = True
    End Sub
	
	''' <summary>
	''' Applies the special range to the solutions component list.
	''' </summary>
	Private Sub BTN_SelectListSelected_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SolutionsComponentsSelectListSelected_Special.Click
		Dim isJunction As Boolean
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 
			isJunction = True
		Else 
			isJunction = False
		End If
        SelectList(SelectListRangeEnum.rangeSpecial, chklst_SolutionsComponents, isJunction)
        DirtySet = True
    End Sub
	
	''' <summary>
	''' Applies the workspace range to the solutions component list.
	''' </summary>
	Private Sub BTN_SelectListSelected_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SolutionsComponentsSelectListSelected_Workspace.Click
		Dim isJunction As Boolean
		If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then 
			isJunction = True
		Else 
			isJunction = False
		End If
        SelectList(SelectListRangeEnum.rangeWorkspace, chklst_SolutionsComponents, isJunction)
        DirtySet = True
    End Sub
	
	''' <summary>
	''' CheckedChanged fires on both the radio being unchecked and the one being checked, so the
	''' early exit lets only the newly checked option act. Choosing all times hides and disables the
	''' time list and its label.
	''' </summary>
	Private Sub OPT_StartStopTimeXTSObject_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_XTSTimeRange_AllTimes.CheckedChanged
		If opt_XTSTimeRange_AllTimes.Checked = False Then
			Exit Sub
		End If
		tl_XTSTimes.Enabled = False
		tl_XTSTimes.Visible = False
		lbl_XTSTimes.Visible = False
		ValidateMe()
	End Sub
	
	''' <summary>
	''' Shows the time list and label. An empty start or stop box is filled with the transient
	''' control's time converted into the units named in cmb_XTSXUnits, while existing user entries
	''' are kept.
	''' </summary>
	Private Sub OPT_StartStopTimeXTSObject_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_XTSTimeRange_UserSpecified.CheckedChanged
		If opt_XTSTimeRange_UserSpecified.Checked = False Then
			Exit Sub
		End If
		tl_XTSTimes.Enabled = True
		tl_XTSTimes.Visible = True
		lbl_XTSTimes.Visible = True
		If Len(txt_XTSTimeRangeStart.Text) = 0 Then 
			' The stored start time is multiplied by the conversion factor from the transient
			' control's time units to the selected X units; with a factor of 0.5, a stored 10
			' would be written as 5.
			txt_XTSTimeRangeStart.Text = CommonStrings.ToSTR(COMPDATA.TransientControl.StartTimeSeconds * UNITS.GetConversionFactor(24, COMPDATA.TransientControl.TimeUnits, cmb_XTSXUnits.Text))
		End If
		If Len(txt_XTSTimeRangeStop.Text) = 0 Then 
			txt_XTSTimeRangeStop.Text = CommonStrings.ToSTR(COMPDATA.TransientControl.StopTimeSeconds * UNITS.GetConversionFactor(24, COMPDATA.TransientControl.TimeUnits, cmb_XTSXUnits.Text))
		End If
		ValidateMe()
	End Sub
	
	''' <summary>
	''' Checks every XTS object. The list type comes from the selected XTS type, so a type must be
	''' selected, because SelectedIndex is used directly as an item index.
	''' </summary>
	Private Sub BTN_SelectListTransientXTS_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSObjects_All.Click
		If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
		End If
		' Only the pipe transient type passes False to SelectList; every other object type passes
		' True.
		Select Case cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
			Case COMPDATA.objtypesEnum.objtypePipeTransient
                SelectList(SelectListRangeEnum.rangeAll, chklst_XTSObjects, False)
			Case Else 
                SelectList(SelectListRangeEnum.rangeAll, chklst_XTSObjects, True)
		End Select
        If DirtySet = False Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        ' Clearing the list's highlighted index after the change leaves the checks in place and
        ' removes only the current-row selection.
        chklst_XTSObjects.SelectedIndex = -1
    End Sub
	
	''' <summary>
	''' Inverts the XTS object checks using the same snapshot, type switch and compare.
	''' </summary>
	Private Sub BTN_SelectListTransientXTS_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSObjects_Invert.Click
		If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
		End If
		Select Case cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
			Case COMPDATA.objtypesEnum.objtypePipeTransient
                SelectList(SelectListRangeEnum.rangeInvert, chklst_XTSObjects, False)
            Case Else
                SelectList(SelectListRangeEnum.rangeInvert, chklst_XTSObjects, True)
        End Select
        If DirtySet = False Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

	
	''' <summary>
	''' Unchecks all XTS objects; the form becomes dirty only if something had been checked.
	''' </summary>
	Private Sub BTN_SelectListTransientXTS_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSObjects_None.Click
		If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
		End If
		Select Case cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
			Case COMPDATA.objtypesEnum.objtypePipeTransient
                SelectList(SelectListRangeEnum.rangeNone, chklst_XTSObjects, False)
			Case Else 
                SelectList(SelectListRangeEnum.rangeNone, chklst_XTSObjects, True)
		End Select
        If DirtySet = False Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub
	
	''' <summary>
	''' Applies the special range to the XTS object list.
	''' </summary>
	Private Sub BTN_SelectListTransientXTS_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSObjects_Special.Click
		If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
		End If
		Select Case cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
			Case COMPDATA.objtypesEnum.objtypePipeTransient
                SelectList(SelectListRangeEnum.rangeSpecial, chklst_XTSObjects, False)
			Case Else 
                SelectList(SelectListRangeEnum.rangeSpecial, chklst_XTSObjects, True)
		End Select
        If DirtySet = False Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub
	
	''' <summary>
	''' Applies the workspace range to the XTS object list.
	''' </summary>
	Private Sub BTN_SelectListTransientXTS_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSObjects_Workspace.Click
		If DirtySet = False Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
		End If
		Select Case cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
			Case COMPDATA.objtypesEnum.objtypePipeTransient
                SelectList(SelectListRangeEnum.rangeWorkspace, chklst_XTSObjects, False)
			Case Else 
                SelectList(SelectListRangeEnum.rangeWorkspace, chklst_XTSObjects, True)
		End Select
        If DirtySet = False Then DirtySet = CommonControls.CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub
	
	''' <summary>
	''' Reloads both Y parameter combos for the selected XTS object type. Filter index 0 lists every
	''' parameter, and any other index asks for output-only parameters.
	''' </summary>
	Private Sub cmb_XTSParameterFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_XTSParameterFilter.SelectedIndexChanged
        Dim ds_onlyoutput As Boolean
		Dim ObjectType As COMPDATA.objtypesEnum
		ObjectType = cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value
		' A negative type value exits before anything is loaded, so the form is neither
		' revalidated nor marked dirty.
		If ObjectType < 0 Then Exit Sub
		
		If cmb_XTSParameterFilter.SelectedIndex = 0 Then
			ds_onlyoutput = False
		Else 
			ds_onlyoutput = True
		End If
		
		Call OUTPUT.LoadOutputParametersIntoList(cmb_XTSParameterY, ObjectType, ds_onlyoutput, False)
		Call OUTPUT.LoadOutputParametersIntoList(cmb_XTSParameterY2, ObjectType, ds_onlyoutput, False)
		' The second Y axis is optional: a "(none)" entry with value -1 is put at the top and
		' selected by that value, so every filter change resets Y2 to none.
		cmb_XTSParameterY2.AFTList.Insert(0, New AFTListItem("(none)", -1))
		cmb_XTSParameterY2.AFTListSetSelectedItem(-1)
		
		' LoadXTSParameters runs on the first Y combo only after both combos have been reloaded.
		Call LoadXTSParameters(cmb_XTSParameterY)
		ValidateMe()
		' The form is marked dirty after validation, whether or not the parameter lists actually
		' differ.
		DirtySet = True
	End Sub
End Class
