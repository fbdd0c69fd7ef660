' Event handlers for the graph-specification form keep its tabs consistent: pump-versus-system
' curve options, system curve units, transient time windows and profile pipe selection. The pump
' checks map each chosen list item to a junction index through WORKMOD.JctIndexFromTag, then test
' that junction's JPump fields in JctObj. The curve-type handler refills the pump lists from
' PumpData, and the automatic flow-range handler reads PumpData back by list position, so both
' depend on the same ordering. Most handlers set DirtySet and finish with ValidateMe. Option
' Compare Text makes string comparisons such as the tree tag prefixes case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1List

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
	

	''' <summary>
	''' Reports whether the checked pumps can share one efficiency curve. With none checked the
	''' answer is False. With one checked it is True unless that pump fails the type/config test.
	''' With several, each pump is compared with the one before it at the pumps' average flow.
	''' </summary>
	Private Function CheckEfficiencyCurvesIdentical() As Boolean

		Dim AverageFlow As Double
		Dim I As Integer '"As Long" will mask a major compiler bug casuing a GPF
		Dim NumSelectedPumps As Integer
		Dim NumCheckedItems As Integer
		Dim RPTIndexes() As Integer
		Dim TotalFlow As Double
		Dim PipeNum As Integer

		NumSelectedPumps = chklst_PvSMultiplePumps.CheckedItems.Count
		NumCheckedItems = 0

		Select Case NumSelectedPumps
			Case 0
				CheckEfficiencyCurvesIdentical = False

			Case 1
				' ReDim with N gives slots 0..N; in this single-pump branch the counter is
				' increased after storing, so the pump lands in slot 0.
				ReDim RPTIndexes(NumSelectedPumps)
				With chklst_PvSMultiplePumps
					For I = 0 To .Items.Count - 1
						If .GetItemChecked(I) Then

							RPTIndexes(NumCheckedItems) = WORKMOD.JctIndexFromTag(CInt(.Items(I).Value))
							' Not binds only to the first comparison, so this rejects a pump whose
							' PumpType is nonzero or whose CurrentConfig is zero.
							If Not JctObj(RPTIndexes(NumCheckedItems)).JPump.PumpType = 0 Or JctObj(RPTIndexes(NumCheckedItems)).JPump.CurrentConfig = 0 Then
								CheckEfficiencyCurvesIdentical = False
								Exit Function
							End If
							NumCheckedItems = NumCheckedItems + 1
						End If
					Next
				End With

				CheckEfficiencyCurvesIdentical = True

			Case Else
				' Here the counter is increased before storing, so indexes fill slots 1..N and
				' slot 0 stays unused; the flow and comparison loops below count from 1 and rely
				' on this.
				ReDim RPTIndexes(NumSelectedPumps)
				NumCheckedItems = 0
				With chklst_PvSMultiplePumps
					For I = 0 To .Items.Count - 1
						If .GetItemChecked(I) Then

							NumCheckedItems = NumCheckedItems + 1

							RPTIndexes(NumCheckedItems) = WORKMOD.JctIndexFromTag(CInt(.Items(I).Value))
							If Not JctObj(RPTIndexes(NumCheckedItems)).JPump.PumpType = 0 Or JctObj(RPTIndexes(NumCheckedItems)).JPump.CurrentConfig = 0 Then
								CheckEfficiencyCurvesIdentical = False
								Exit Function
							End If
						End If
					Next
				End With

				TotalFlow = 0
				For I = 1 To NumSelectedPumps
					' Math.Abs drops the sign of the junction's first connected pipe index before
					' looking up its output flow; for example, two pumps on pipes flowing 100 and
					' 140 give TotalFlow 240 and AverageFlow 120.
					PipeNum = Math.Abs(JctObj(RPTIndexes(I)).PipeIndex(1))
					TotalFlow = TotalFlow + PipeObj(PipeNum).OutputFlowPipe
				Next
				AverageFlow = TotalFlow / NumSelectedPumps

				CheckEfficiencyCurvesIdentical = True
				' Compares neighbours only: with three pumps it checks 2 against 1 and 3 against
				' 2, and the first mismatch leaves the result False.
				For I = 2 To NumSelectedPumps
					If Not PUMPMod.PumpConfigurationEfficiencyDataAreSame(RPTIndexes(I), RPTIndexes(I - 1), AverageFlow, 12) Then
						CheckEfficiencyCurvesIdentical = False
						Exit For
					End If
				Next
		End Select
	End Function
	
	''' <summary>
	''' Reports whether every selected pump has usable curve data, using the single-pump list for
	''' curve type 0 and the checked list for types 1 and 2. Any other curve-type index falls
	''' through both cases and leaves the Boolean default of False.
	''' </summary>
	Private Function PumpCurvesExist() As Boolean
		
		Dim NumSelectedPumps As Integer
		Dim I As Integer
		Dim RPTNode, NumCheckedItems As Integer
		Dim RPTIndexes() As Integer
		
		Select Case cmb_PvSCurveType.SelectedIndex
			Case 0
				If lst_PvSSinglePumps.SelectedIndex < 0 Then
					PumpCurvesExist = False
					
					Exit Function
				End If
				
				
				' The single pump is stored in slot 1 of a two-slot array, matching the 1-based
				' layout used by the multi-pump branch.
				NumSelectedPumps = 1
				ReDim RPTIndexes(NumSelectedPumps)
				With lst_PvSSinglePumps
                    RPTIndexes((NumSelectedPumps)) = WORKMOD.JctIndexFromTag(CInt(.Items(.SelectedIndex).Value))
                End With
				
				' Same test as in CheckEfficiencyCurvesIdentical: a nonzero PumpType or a zero
				' CurrentConfig means no usable curve.
				If Not JctObj(RPTIndexes((NumSelectedPumps))).JPump.PumpType = 0 Or JctObj(RPTIndexes((NumSelectedPumps))).JPump.CurrentConfig = 0 Then
					PumpCurvesExist = False
				Else
					
					PumpCurvesExist = True
				End If
			Case 1, 2
				NumCheckedItems = chklst_PvSMultiplePumps.CheckedItems.Count
				Select Case NumCheckedItems
					Case 0
						PumpCurvesExist = False
					Case Else
						NumSelectedPumps = chklst_PvSMultiplePumps.CheckedItems.Count
						' Starts from True and switches to False, exiting at once, on the first
						' checked pump that fails the test.
						PumpCurvesExist = True
						ReDim RPTIndexes(NumSelectedPumps)
						NumSelectedPumps = 0
						With chklst_PvSMultiplePumps
							For I = 0 To .Items.Count - 1
								If .GetItemChecked(I) Then
									
									NumSelectedPumps = NumSelectedPumps + 1
									
                                    RPTIndexes((NumSelectedPumps)) = WORKMOD.JctIndexFromTag(CInt(.Items(I).Value))
                                    If Not JctObj(RPTIndexes((NumSelectedPumps))).JPump.PumpType = 0 Or JctObj(RPTIndexes((NumSelectedPumps))).JPump.CurrentConfig = 0 Then
										PumpCurvesExist = False
										Exit Function
									End If
								End If
							Next 
						End With
				End Select
		End Select
	End Function
	
	''' <summary>
	''' Tabs 2, 3 and 9 are always hidden; tab 7 follows XTSEnabled and tab 8 follows SSLEnabled.
	''' </summary>
	Private Sub ArrangeForm()
		
		tab_Specs.TabPages(2).PageVisible = False
		tab_Specs.TabPages(3).PageVisible = False
		tab_Specs.TabPages(9).PageVisible = False
		
		If XTSEnabled Then
			tab_Specs.TabPages(7).PageVisible = True
		Else
			tab_Specs.TabPages(7).PageVisible = False
		End If
		
		If SSLEnabled Then
			tab_Specs.TabPages(8).PageVisible = True
		Else
			tab_Specs.TabPages(8).PageVisible = False
		End If
		
	End Sub
	
''' <summary>
''' Double-clicking a node in the transient pipe tree runs the same code as pressing the add-pipe
''' button.
''' </summary>
Private Sub TVW_PipeSections_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TVW_TransientPipeSelect.NodeMouseDoubleClick
	
	BTN_AddPipe_Click(btn_TransientPipeSelectAddPipe, New System.EventArgs())
	
End Sub
''' <summary>
''' Selecting a tree node clears the pipe-section list selection. It then disables adding for tags
''' that start with "px", and for "po" tags of six characters or fewer; under Option Compare Text,
''' "PX" and "Po" match too.
''' </summary>
Private Sub TVW_PipeSections_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As TreeViewEventArgs) Handles TVW_TransientPipeSelect.AfterSelect
	
	
	lst_TransientPipeSections.SelectedIndex = -1
	
	If Strings.Left(eventArgs.Node.Tag, 2) = "px" Then
		btn_TransientPipeSelectAddPipe.Enabled = False
		
	ElseIf Strings.Left(eventArgs.Node.Tag, 2) = "po" And Len(eventArgs.Node.Tag) <= 6 Then 
		btn_TransientPipeSelectAddPipe.Enabled = False
		
	Else
		
		btn_TransientPipeSelectAddPipe.Enabled = True
		
	End If
	
End Sub
	
	''' <summary>
	''' Reconfigures the pump-versus-system controls for the chosen curve type. Index 1 uses the
	''' multi-pump list with a generation method. Index 2 uses the multi-pump list without one.
	''' Index 0 uses the single-pump list. Each branch refills its list from PumpData
	''' 1..NumPumpsWithFlow between BindStart and BindEnd, then clears the selection.
	''' </summary>
	Private Sub cmb_PvSCurveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PvSCurveType.SelectedIndexChanged
		
		Dim I As Integer
		
		
		If cmb_PvSCurveType.SelectedIndex = 1 Then
			
			lbl_PvSGenerationMethod.Visible = True
			cmb_PvSGenerationMethod.Visible = True
			cmb_PvSGenerationMethod.Enabled = True
			lst_PvSSinglePumps.Visible = False
			btn_PvSSelectAllControlValves.Enabled = True
			btn_PvSSelectNonePumps.Enabled = True
			cmb_PvSGenerationMethod.SelectedIndex = 0
			
			' The individual-curves option stays available only when CheckPumpCurvesIdentical
			' agrees; otherwise it is disabled and unchecked together.
			If CheckPumpCurvesIdentical Then
				chk_PvSShowIndividualPumpCurvesEnabled(True)
			Else
				
				chk_PvSShowIndividualPumpCurvesEnabled(False)
				chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			
			' With more than two pumps checked the composite-curve option is left as it is;
			' otherwise it is disabled and unchecked. The count is taken before the list is
			' refilled below.
			If chklst_PvSMultiplePumps.CheckedItems.Count > 2 Then
			Else
				
				chk_PvSShowCompositePumpCurvesEnabled(False)
				chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			
			' A disabled efficiency option is also unchecked, so it never stays checked while the
			' user cannot change it.
			chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists)
			
			If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
				chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			
			
			With chklst_PvSMultiplePumps
				.Visible = True
				.BindStart()
				For I = 1 To NumPumpsWithFlow
					.AFTListAdd(PumpData(I).ListString, PumpData(I).Number)
				Next I
				.BindEnd()
				.SelectedItems.Clear()
				.SelectedIndex = -1
			End With
			btn_PvSSelectAllPumps.Enabled = True
			btn_PvSSelectNonePumps.Enabled = True
			DirtySet = True
			
		End If
		
		If cmb_PvSCurveType.SelectedIndex = 2 Then
			cmb_PvSGenerationMethod.Enabled = False
			lst_PvSSinglePumps.Visible = False
			btn_PvSSelectAllControlValves.Enabled = True
			btn_PvSSelectNonePumps.Enabled = True
			cmb_PvSGenerationMethod.SelectedIndex = 0
			chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
            chk_PvSShowIndividualPumpCurvesEnabled(False)
            chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
			chk_PvSShowCompositePumpCurvesEnabled(False)
			chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists)
			
			If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
				chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			
			With chklst_PvSMultiplePumps
				.Visible = True
				.BindStart()
				For I = 1 To NumPumpsWithFlow
					.AFTListAdd(PumpData(I).ListString, PumpData(I).Number)
				Next I
				.BindEnd()
				.SelectedItems.Clear()
				.SelectedIndex = -1
			End With
			btn_PvSSelectAllPumps.Enabled = True
			btn_PvSSelectNonePumps.Enabled = True
			DirtySet = True
			
		End If
		
		If cmb_PvSCurveType.SelectedIndex = 0 Then
			cmb_PvSGenerationMethod.Enabled = False
			chklst_PvSMultiplePumps.Visible = False
			btn_PvSSelectNonePumps.Enabled = False
			cmb_PvSGenerationMethod.SelectedIndex = 0
			chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
			chk_PvSShowIndividualPumpCurvesEnabled(False)
			chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists)
			If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
				chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
            chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Unchecked
			chk_PvSShowCompositePumpCurvesEnabled(False)
			With lst_PvSSinglePumps
				.Visible = True
				.BindStart()
				For I = 1 To NumPumpsWithFlow
					.AFTListAdd(PumpData(I).ListString, PumpData(I).Number)
				Next I
				.BindEnd()
				.SelectedItems.Clear()
				.SelectedIndex = -1
				' Single mode selects the first pump whenever one exists. PumpCurvesExist and the
				' automatic flow range both treat a negative SelectedIndex as having no pump.
				If .Items.Count > 0 Then
					.SelectedIndex = 0
				End If
			End With
			btn_PvSSelectAllPumps.Enabled = False
			btn_PvSSelectNonePumps.Enabled = False
			DirtySet = True
			
		End If
		
		
		' tl_PvS.Height drops by one on every curve-type change, so repeated changes add up.
		tl_PvS.Height = tl_PvS.Height - 1
		' Pump piping losses are switched off after any curve-type change.
		chk_PVSSowPumpPipingLosses.Checked = False
		
		ValidateMe()
		
	End Sub
	
	''' <summary>
	''' Index 0 loads volumetric flow units and index 1 loads mass flow units into the X-axis combo,
	''' and the start label copies the unit shown. If the automatic range is on, its handler runs
	''' again so the end flow is recomputed.
	''' </summary>
	Private Sub cmb_PVSFlowType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PVSFlowType.SelectedIndexChanged
		
        If cmb_PvSFlowType.SelectedIndex = 0 Then
            UNITS.Load_VolumetricFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.Text
            If opt_PvSFlowRangeAutomatic.Checked Then
                opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            End If
            DirtySet = True
        End If

		
        If cmb_PvSFlowType.SelectedIndex = 1 Then
            UNITS.Load_MassFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.Text
            If opt_PvSFlowRangeAutomatic.Checked Then
                opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            End If
            DirtySet = True
        End If
        ValidateMe()
		
	End Sub

    ''' <summary>
    ''' Index 1 loads pressure-differential units and index 0 loads length (head) units for the Y
    ''' axis.
    ''' </summary>
    Private Sub OPT_PressureTypePumpSystem_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PvSPressureType.SelectedIndexChanged
	
		If cmb_PvSPressureType.SelectedIndex = 1 Then
			
			UNITS.Load_PressureDifferential_Units(cmb_PvSYUnits)
			DirtySet = True
		End If
		
		If cmb_PvSPressureType.SelectedIndex = 0 Then
		
            UNITS.Load_Length_Units(cmb_PvSYUnits)
			DirtySet = True
		End If
		
		ValidateMe()
		
	End Sub
	
''' <summary>
''' In automatic mode the start flow is "0" and the end flow comes from the end-of-curve flows in
''' PumpData. Curve type 0 uses the selected pump, type 1 sums all checked pumps, and type 2 uses
''' only the first checked pump. Both text boxes end up disabled in either mode.
''' </summary>
Private Sub opt_PvSFlowRangeAutomatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_PvSFlowRangeAutomatic.CheckedChanged
	
	Dim I As Integer
    Dim TempSingle As Single
	Dim NumCheckedItems As Integer
	
	If opt_PvSFlowRangeAutomatic.Checked Then
		
        txt_PvSFlowStart.Text = "0"
		With txt_PvSFlowEnd
            Select Case cmb_PvSCurveType.SelectedIndex
                Case 0
                    ' With no pump selected the end box is blanked and the handler returns early,
                    ' so ValidateMe is not called on this path.
                    If lst_PvSSinglePumps.SelectedIndex < 0 Then
                        .Text = ""
                        txt_PvSFlowStart.Enabled = False
                        txt_PvSFlowEnd.Enabled = False

                        Exit Sub
                    Else
                        ' PumpData is 1-based, so list position 0 maps to PumpData(1); this relies
                        ' on the list being filled in PumpData order.
                        TempSingle = PumpData(lst_PvSSinglePumps.SelectedIndex + 1).FlowEndOfCurve

                    End If
                Case 1
                    TempSingle = 0
                    NumCheckedItems = 0
                    With chklst_PvSMultiplePumps
                        For I = 0 To .Items.Count - 1
                            ' The counter is increased for every item, checked or not, so it works
                            ' as a 1-based position into PumpData. For example, if items 0 and 2
                            ' are checked with end flows 50 and 70, the end flow is 120.
                            NumCheckedItems = NumCheckedItems + 1
                            If .GetItemChecked(I) Then

                                TempSingle = TempSingle + PumpData(NumCheckedItems).FlowEndOfCurve

                            End If
                        Next
                    End With
                Case 2
                    ' Has to be at least one pump to run if data are being validated
                    TempSingle = 0
                    NumCheckedItems = 0
                    With chklst_PvSMultiplePumps
                        For I = 0 To .Items.Count - 1
                            NumCheckedItems = NumCheckedItems + 1
                            If .GetItemChecked(I) Then

                                TempSingle = TempSingle + PumpData(NumCheckedItems).FlowEndOfCurve
                                ' Exit For stops at the first checked pump, so curve type 2 takes
                                ' one pump's end flow rather than a sum.
                                Exit For

                            End If
                        Next
                    End With

            End Select

            .Text = CommonNumbers.FormattedNumber(TempSingle, TempSingle, TempSingle, 3)

		End With
        txt_PvSFlowStart.Enabled = False
        txt_PvSFlowEnd.Enabled = False
		
	Else
		
        txt_PvSFlowStart.Enabled = False
		txt_PvSFlowEnd.Enabled = False
		
	End If
	ValidateMe()
End Sub

	''' <summary>
	''' Leaving user mode does nothing here; entering it enables both flow boxes and shows their
	''' hint. Focus is tried before the boxes are enabled, so it only takes effect if the start box
	''' was already visible and enabled.
	''' </summary>
	Private Sub OPT_FlowRangePumpSystem_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_PvSFlowRangeUser.CheckedChanged
		
		If Not opt_PvSFlowRangeUser.Checked Then
			Exit Sub
		End If
		
		With txt_PvSFlowStart
			If .Visible = True And .Enabled = True Then
				
				.Focus()
				
			End If
		End With
		txt_PvSFlowStart.Enabled = True
		txt_PvSFlowEnd.Enabled = True
		tl_PvSFlowRateUser.Visible = True
		lbl_PvSFlowRateUser.Visible = True
		
		ValidateMe()
		
	End Sub
	
	''' <summary>
	''' Index 1 switches the system X axis to mass flow and index 0 to volumetric flow. Junction
	''' flow data are updated before the junction list is reloaded, so the list shows values in the
	''' new basis.
	''' </summary>
	Private Sub OPT_FlowTypeSystem_Mass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_SystemFlowType.SelectedIndexChanged
		
        If cmb_SystemFlowType.SelectedIndex = 1 Then

            UNITS.Load_MassFlowRate_Units(cmb_SystemXUnits)
            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.SelectedItem.name
            UpdateSystemJctFlowData()
            Load_SystemJctsIntoList()

            DirtySet = True
        End If

        If cmb_SystemFlowType.SelectedIndex = 0 Then

            UNITS.Load_VolumetricFlowRate_Units(cmb_SystemXUnits)

            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.Text

            UpdateSystemJctFlowData()
            Load_SystemJctsIntoList()
            DirtySet = True
        End If

        ValidateMe()
	End Sub
	
	''' <summary>
	''' Index 0 loads length (head) units and index 1 loads pressure-differential units for the
	''' system Y axis.
	''' </summary>
	Private Sub OPT_PressureTypeSystem_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_SystemPressureType.SelectedIndexChanged
		
		If cmb_SystemPressureType.SelectedIndex = 0 Then
            UNITS.Load_Length_Units(cmb_SystemYUnits)
            DirtySet = True
        End If
        If cmb_SystemPressureType.SelectedIndex = 1 Then
			
            UNITS.Load_PressureDifferential_Units(cmb_SystemYUnits)
            DirtySet = True
        End If

        ValidateMe()
		
	End Sub
	
    ''' <summary>
    ''' Choosing all times disables and hides the pipe start/stop inputs; the unchecked event for
    ''' that option is ignored.
    ''' </summary>
    Private Sub OPT_StartStopTimePipe_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_TransientPipeStartStoptimeAllTimes.CheckedChanged
        If opt_TransientPipeStartStoptimeAllTimes.Checked = False Then
            Exit Sub
        End If
		txt_TransientPipeStartTime.Enabled = False
		txt_TransientPipeStoptime.Enabled = False
		tl_TransientPipeTimes.Visible = False
		lbl_TransientPipeTimes.Visible = False
		ValidateMe()
	End Sub
	
''' <summary>
''' Choosing user-specified times enables the pipe time inputs and resets the start to 0. The stop
''' box is prefilled only when the X units are recognised.
''' </summary>
Private Sub OPT_StartStopTimePipe_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_TransientPipeStartStoptimeUserSpecified.CheckedChanged
	
	If opt_TransientPipeStartStoptimeUserSpecified.Checked = False Then
		Exit Sub
	End If
	
	txt_TransientPipeStartTime.Enabled = True
	txt_TransientPipeStoptime.Enabled = True
	lbl_TransientPipeTimes.Visible = True
	tl_TransientPipeTimes.Visible = True
	
	txt_TransientPipeStartTime.Text = CStr(0)
	
	If UnitsExist(cmb_TransientPipeXUnits.Text) Then
		
        ' The stop value is TransientControl.StopTime converted from TransientControl.TimeUnits
        ' into the units shown in the pipe X-units combo.
        txt_TransientPipeStoptime.Text = ToSTR(TransientControl.StopTime * UNITS.GetConversionFactor(24, TransientControl.TimeUnits, cmb_TransientPipeXUnits.Text))
		
	End If
	
	ValidateMe()

End Sub
	
	''' <summary>
	''' Junction counterpart of the pipe all-times handler: it disables and hides the junction time
	''' inputs when the option becomes checked.
	''' </summary>
	Private Sub OPT_StartStopTimeJct_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_TransientJunctionsTimeAllTimes.CheckedChanged
        If opt_TransientJunctionsTimeAllTimes.Checked = False Then
			Exit Sub
		End If
		
		txt_TransientJunctionsStartTime.Enabled = False
		txt_TransientJunctionsStoptime.Enabled = False
		lbl_TransientJunctionTimes.Visible = False
		tl_TransientJunctionTimes.Visible = False
		ValidateMe()
	End Sub
	
''' <summary>
''' Junction counterpart of the pipe user-specified handler: start resets to 0, and the stop value
''' is converted from the transient stop time when the units are recognised.
''' </summary>
Private Sub OPT_StartStopTimeJct_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_TransientJunctionsTimeUserSpecified.CheckedChanged
	
	If opt_TransientJunctionsTimeUserSpecified.Checked = False Then
		
		Exit Sub
	End If
	
	txt_TransientJunctionsStartTime.Enabled = True
	txt_TransientJunctionsStoptime.Enabled = True
	lbl_TransientJunctionTimes.Visible = True
	tl_TransientJunctionTimes.Visible = True
	
	txt_TransientJunctionsStartTime.Text = CStr(0)
	
	If UnitsExist(cmb_TransientJunctionsXUnits.Text) Then
		
        txt_TransientJunctionsStoptime.Text = ToSTR(TransientControl.StopTime * UNITS.GetConversionFactor(24, TransientControl.TimeUnits, cmb_TransientJunctionsXUnits.Text))
		
	End If
	
	ValidateMe()
	
End Sub
	''' <summary>
	''' Index 0 shows the pipe check list and its selection buttons and hides the grid; index 1 only
	''' marks the form dirty.
	''' </summary>
	Private Sub cmb_ProfilePathType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_ProfilePathType.SelectedIndexChanged

		If cmb_ProfilePathType.SelectedIndex = 1 Then


			DirtySet = True

		End If

		If cmb_ProfilePathType.SelectedIndex = 0 Then


			GRD_ProfilePipes.Visible = False
			chklst_ProfilePipes.Visible = True
			btn_ProfilePipesSelectList_Workspace.Visible = True
			btn_ProfilePipesSelectList_Special.Visible = True
			chk_ProfileDesignAlerts.Enabled = True
			lbl_ProfilePipes.Text = "Pipes:"
			DirtySet = True
		End If

		ValidateMe()
	End Sub
	
	Private Sub opt_ProfileAnimateCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_ProfileAnimateSolver.CheckedChanged, Opt_ProfileAnimateOutput.CheckedChanged, opt_ProfileAnimateNone.CheckedChanged

	End Sub
	
	Private Sub cmb_ProfieMaxMin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_ProfileMaxMin.SelectedIndexChanged



	End Sub
	
	Private Sub OPT_ParameterProfile_SteadyState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		
		
	End Sub
	
''' <summary>
''' Checks every pipe in the active selector: the list for path type 0 or the grid's column 0 for
''' type 1. The grid is set through one range assignment over rows 1..Rows-1, leaving header row 0
''' alone. The selection is saved before the change and compared after, but only while DirtySet is
''' False. So DirtySet turns True only when the selection really changed, and it is never reset
''' here.
''' </summary>
Private Sub BTN_SelectListProfile_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfilePipesSelectList_All.Click

	Select Case cmb_ProfilePathType.SelectedIndex
		Case 0
			If DirtySet = False Then
				CommonControls.StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
			End If
			SelectList(0, chklst_ProfilePipes, False)
			If DirtySet = False Then
				DirtySet = CommonControls.CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
			End If
		Case 1
			If DirtySet = False Then
				CommonControls.StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
			End If
			With GRD_ProfilePipes

				.Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
			End With
			If DirtySet = False Then
				DirtySet = CommonControls.CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
			End If
	End Select

End Sub
	
''' <summary>
''' Inverts the pipe selection: SelectList mode 2 for the list, and a row-by-row toggle of column 0
''' for the grid. The same save-and-compare step guards DirtySet.
''' </summary>
Private Sub BTN_SelectListProfile_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfilePipesSelectList_Invert.Click

	Dim I As Integer

	Select Case cmb_ProfilePathType.SelectedIndex
		Case 0
			If DirtySet = False Then
				CommonControls.StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
			End If
			SelectList(2, chklst_ProfilePipes, False)
			If DirtySet = False Then
				DirtySet = CommonControls.CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
			End If
		Case 1
			If DirtySet = False Then
				CommonControls.StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
			End If
			With GRD_ProfilePipes
				For I = 1 To .Rows - 1

					If .Cell(CellPropertySettings.flexcpChecked, I, 0, I, 0) = CellCheckedSettings.flexChecked Then
						.Cell(CellPropertySettings.flexcpChecked, I, 0, I, 0) = CellCheckedSettings.flexUnchecked
					Else
						.Cell(CellPropertySettings.flexcpChecked, I, 0, I, 0) = CellCheckedSettings.flexChecked
					End If
				Next
			End With
			If DirtySet = False Then
				DirtySet = CommonControls.CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
			End If
	End Select

End Sub
	
	''' <summary>
	''' Clears the pipe selection through SelectList mode 1 or a ranged uncheck of grid rows
	''' 1..Rows-1. DirtySet is guarded by the same save-and-compare step.
	''' </summary>
	Private Sub BTN_SelectListProfile_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfilePipesSelectList_None.Click

		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				If DirtySet = False Then
					CommonControls.StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
				SelectList(1, chklst_ProfilePipes, False)
				If DirtySet = False Then
					DirtySet = CommonControls.CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
			Case 1
				If DirtySet = False Then
					CommonControls.StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
				End If
				With GRD_ProfilePipes

					.Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
				End With
				If DirtySet = False Then
					DirtySet = CommonControls.CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
				End If
		End Select

	End Sub

End Class
