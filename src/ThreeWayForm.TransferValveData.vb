' Moves a three-way valve junction's settings from the form's controls into the working object
' FormJctObj and, when the form closes, into JctObj(CurrentJctIndex); it also handles the form's
' tab, grid, list and button events. UnloadJctData drives the close: it runs the data checks,
' calls Transfer_ThreeWayValve_Data (common data, pipe order, loss type, the percent-open table
' and the current opening), checks steady/transient consistency, then copies FormJctObj into the
' junction array. The grid, graph and percent-open handlers rebuild FormJctObj's OpenPctInfo from
' GRD_PctOpen through TransferPercentLossDataToObject before they read it. GraphicsChange is set
' whenever the special condition, the transient Y-data variation or the icon size differs. Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class ThreeWayForm
	Inherits System.Windows.Forms.Form
	Implements JUNCTION.iCommonJunctionForm
	Implements JUNCTION.iCommonJunctionTransientform
	
	''' <summary>
	''' Copies the form's inputs into FormJctObj and its three-way valve object in a fixed order.
	''' The percent-open table must be rebuilt before PctOpen is interpolated, and CvKv1/CvKv2 must
	''' be set before the special condition is derived from them.
	''' </summary>
	Private Sub Transfer_ThreeWayValve_Data()
		' Transfer the data from the form to the junction three way valve object.
		

        Dim ConnectedPipes(3) As Integer
        Dim datasource As datasourceEnum
        Dim OriginalSpecialCondition As Integer
        Dim Results As String
        Dim Signature As String
        Dim ValveObj As CJctThreeWayValve
        

        ' Errors are skipped only in EXE_Mode; in any other mode a failing step raises normally.
        If (EXE_Mode) Then On Error Resume Next

        ' Common junction fields go across first, and connected pipes are set next, before the
        ' pipe combos are read.
        JUNCTION.XferCommonJctData(Me)
        ValveObj = FormJctObj.JThreeWayValve
        FormJctObj.SetConnectedPipes(True)

        ' A positive CurrentJctIndex takes the pipe order from the combos. Otherwise each pipe
        ' combo goes through a BindStart/BindEnd pair with nothing added between the two calls,
        ' and is then disabled.
        If (CurrentJctIndex > 0) Then

            ' Element 0 is never used. Slot 1 is the combined pipe and slots 2 and 3 are the split
            ' pipes, passed to SetPipeOrder in that order.
            ConnectedPipes(1) = CMB_Pipes_Combined.AFTListSelectedValue
            ConnectedPipes(2) = CMB_Pipes_Split1.AFTListSelectedValue

            ConnectedPipes(3) = CMB_Pipes_Split2.AFTListSelectedValue

            ValveObj.SetPipeOrder(FormJctObj, ConnectedPipes(1), ConnectedPipes(2), ConnectedPipes(3))
        Else
            'set pipe order incase other objects transfer data first
            CMB_Pipes_Combined.BindStart()
            CMB_Pipes_Combined.BindEnd()
            CMB_Pipes_Combined.Enabled = False
            CMB_Pipes_Split1.BindStart()
            CMB_Pipes_Split1.BindEnd()
            CMB_Pipes_Split1.Enabled = False
            CMB_Pipes_Split2.BindStart()
            CMB_Pipes_Split2.BindEnd()
            CMB_Pipes_Split2.Enabled = False
        End If

        ' If neither loss option is checked, LossType keeps whatever value it already had.
        If (OPT_Loss_CvConstant.Checked) Then
            ValveObj.LossType = eThreeWayValveLossType.ThreeWayValveLossTypeConstant
        ElseIf (OPT_Loss_KvConstant.Checked) Then
            ValveObj.LossType = eThreeWayValveLossType.ThreeWayValveLossTypeKvConstant
        End If

        'set valve loss data
        TransferPercentLossDataToObject()
        ' Only an opening of 0 to 100 inclusive is accepted. "And" does not short-circuit, so
        ' CSingle still runs on empty text. Example: "45" stores PctOpen 45, with CvKv1
        ' interpolated from column 1 of OpenPctInfo and CvKv2 from column 3.
        If (Len(CMB_PctOpen.Text) > 0 And CommonNumbers.CSingle(CMB_PctOpen.Text, False, False) >= 0.0# And CommonNumbers.CSingle(CMB_PctOpen.Text, False, False) <= 100.0#) Then
            ValveObj.PctOpen = CommonNumbers.CSingle(CMB_PctOpen.Text, False, False)
            ValveObj.CvKv1 = ValveObj.OpenPctInfo.GetInterpolatedValue(ValveObj.PctOpen, 1, True, False, 0)
            ValveObj.CvKv2 = ValveObj.OpenPctInfo.GetInterpolatedValue(ValveObj.PctOpen, 3, True, False, 0)
        Else
            ' Empty or out-of-range text such as "120" stores -1 in all three fields. Since -1 is
            ' not 0, the special condition below then stays None.
            ValveObj.PctOpen = CSng(-1)
            ValveObj.CvKv1 = CSng(-1)
            ValveObj.CvKv2 = CSng(-1)
        End If

        'set special condition
        OriginalSpecialCondition = FormJctObj.SpecialCondition
        ' The condition is reset and derived again from the two Cv/Kv values. Example: CvKv1 = 0
        ' and CvKv2 = 5 gives OneWay, both 0 gives Closed, and both positive leaves None.
        FormJctObj.SpecialCondition = eSpecialConditions.SpecialConditionNone
        If (ValveObj.CvKv1 = 0.0# And ValveObj.CvKv2 = 0.0#) Then
            FormJctObj.SpecialCondition = eSpecialConditions.SpecialConditionClosed
        ElseIf (ValveObj.CvKv1 = 0.0#) Then
            FormJctObj.SpecialCondition = eSpecialConditions.SpecialConditionOneWay
        ElseIf (ValveObj.CvKv2 = 0.0#) Then
            FormJctObj.SpecialCondition = eSpecialConditions.SpecialConditionOneWayReverse
        End If
        ' A change of special condition marks GraphicsChange for the caller.
        If (FormJctObj.SpecialCondition <> OriginalSpecialCondition) Then GraphicsChange = True

        'delete object var
        ValveObj = Nothing
        'set original custom data
        If (CommonStrings.EmptyString(FormJctObj.CustomName) = False) Then

            'save original custom data
            Signature = (FormJctObj.JThreeWayValve.BuildJctTypeData(True))
            ' Builds the scenario data string from the type signature and OriginalCustomData; the
            ' result is then tested field by field.
            Results = FormJctObj.JThreeWayValve.BuildJctTypeScenarioData(3, 2, Signature, 0, 2, OriginalCustomData, 0, 0, datasource, "", -1, 0, 0, 0)

            ' Outside custom-junction editing, the non-custom fields are removed before the null
            ' test.
            If (FormUsage <> specwinUsageEnum.specwinUsageCustomJctEdit) Then
                Results = FormJctObj.JThreeWayValve.RemoveNonCustomData(Results)
            End If

            'if none of the fields are marked for the default function then remove the custom name
            If (CommonStrings.AreAllFieldsNull(Results, 1) = False) Then FormJctObj.CustomName = "None"

        End If

    End Sub
	
	
    ''' <summary>
    ''' Returns True only when every check passes and the data has been copied into
    ''' JctObj(CurrentJctIndex). False keeps the form open with nothing written back.
    ''' </summary>
    Private Function UnloadJctData() As Boolean

        Dim Results As String
        Dim bGraphicsRefreshReq() As Boolean

        ReDim bGraphicsRefreshReq(COMPDATA.ScenarioMgr.NumParentJcts)
        If (EXE_Mode) Then On Error Resume Next

        ' A zero from DataOnCloseOK stops the close before anything is transferred.
        If (DataOnCloseOK() = 0) Then
            UnloadJctData = False
            Exit Function
        End If

        ' The user-cancel prompt runs only in normal usage. Other usages go straight to the
        ' transfer.
        If (FormUsage = specwinUsageEnum.specwinUsageNormal) Then
            If (UserCancelCheck(False)) Then
                UnloadJctData = False
                Exit Function
            End If
        End If

        ' The transfer must come before the consistency check, which reads the freshly filled
        ' FormJctObj.
        Transfer_ThreeWayValve_Data()

        If (FormUsage = specwinUsageEnum.specwinUsageNormal) Then
            ' SteadyTransientConsistent fills Results with the message shown when the check fails.
            If (FormJctObj.JThreeWayValve.SteadyTransientConsistent(FormJctObj, Results) = False) Then
                MsgBox(Results, MsgBoxStyle.Exclamation, AFTAppName)
                UnloadJctData = False
                Exit Function
            End If
        End If

        'If TRANS and OPENAREA data varies with iniitial condit then set GraphicsChange to TRUE so the message
        'will be displayed.
        If (FormJctObj.JThreeWayValve.TransientData(0).YDataVaries(1) <> JctObj(CurrentJctIndex).JThreeWayValve.TransientData(0).YDataVaries(1)) Then GraphicsChange = True

        ' The transient YDataVaries comparison above must run before this copy, because the copy
        ' overwrites the stored junction it compares against.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 0)
        'If the custom junction icon was changed then set the graphics change variable to true.
        If (FormJctObj.ImageSize <> JctObj(CurrentJctIndex).ImageSize) And (JctObj(CurrentJctIndex).Selected = True) Then GraphicsChange = True


        ' DoFinalJctSpecXfer runs only in normal usage, once the stored junction has been updated.
        If (FormUsage = specwinUsageEnum.specwinUsageNormal) Then

            'determine if the save data check box should be available
            Call DoFinalJctSpecXfer(CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' When ElevationSpecified is true, this junction's elevation and its units are
            ' recorded in ParameterData.
            If (ParameterData.ElevationSpecified = eBooleanVariable.BooleanTrue) Then
                ParameterData.LastElevation = .Elevation
                ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With

        UnloadJctData = True

    End Function
	
	
	''' <summary>
	''' Copies both transient tables, repeat flags, Y units and event settings into the valve
	''' object. It does nothing unless XTSEnabled is set.
	''' </summary>
	Private Sub TransferTransientData()
		
		Dim ValveObj As CJctThreeWayValve
		
		
		'if graph mode is not enabled then exit sub
		If (Not XTSEnabled) Then Exit Sub
		
		ValveObj = FormJctObj.JThreeWayValve
		
		Dim index As Integer
		' Each pass compares index with TDATUM0 and TDATUM1 and fills the matching transient from
		' its own grid and repeat check box.
		For index = 0 To 1
			
			Select Case index
				Case TDATUM0
					' The old data is cleared first so that points left out of the grid don't
					' survive the transfer.
					ValveObj.ClearAllTransientData(index, False)
                    ValveObj.TransientData(index).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                    ' CBool of a CheckState is False only for Unchecked. Both Checked and
                    ' Indeterminate give True.
                    ValveObj.RepeatTransient(index) = CBool(CHK_RepeatTransient_FirstTransient.CheckState)
				Case TDATUM1
					ValveObj.ClearAllTransientData(index, False)
                    ValveObj.TransientData(index).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
                    ValveObj.RepeatTransient(index) = CBool(CHK_RepeatTransient_SecondTransient.CheckState)
            End Select

        Next index

        'determine the Y units of the transient data based on the pct dependent value
        ValveObj.PctDependentValues = CommonControls.GetOption(FRM_TransientData, 0)
        ' AbsoluteTime acts as a count of active events: 1 or more enables the first event and 2
        ' or more the second.
        ValveObj.AbsoluteTime = CommonControls.GetOption(FRM_Event, 0)
        ' With PctDependentValues 0 the Y units of both transients become "None"; any other value
        ' makes them "Percent".
        If (ValveObj.PctDependentValues = 0) Then
            ValveObj.TransientData(0).YUnits(1) = "None"
            ValveObj.TransientData(1).YUnits(1) = "None"
        Else
            ValveObj.TransientData(0).YUnits(1) = "Percent"
            ValveObj.TransientData(1).YUnits(1) = "Percent"
        End If

        'transfer event parameters
        For index = 0 To 1

            Select Case index

                Case TDATUM0

                    ' With AbsoluteTime below 1 the first event's stored fields stay as they were.
                    If (ValveObj.AbsoluteTime >= 1) Then

                        ValveObj.EventParameter(index) = CMB_EventParameter_FirstEvent.AFTListSelectedValue

                        ValveObj.EventOperator(index) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
                        ' An empty value box stores 0 with units "None" instead of parsing the
                        ' text.
                        If Len(TXT_EventValue_FirstEvent.Text) > 0 Then
                            ValveObj.EventValue(index) = CommonNumbers.CSingle(TXT_EventValue_FirstEvent.Text, False, False)
                            ValveObj.EventValueUnits(index) = Trim(CMB_EventValueUnits_FirstEvent.Text)
                        Else
                            ValveObj.EventValue(index) = 0.0#
                            ValveObj.EventValueUnits(index) = "None"
                        End If

                        ' A location or object is written only when its combo has a selection;
                        ' otherwise the earlier value is kept.
                        If (CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventFirstLocation(index) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                        If (CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventFirstObject(index) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue

                        If (CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventSecondLocation(index) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                        If (CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventSecondObject(index) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue

                    End If

                Case TDATUM1

                    ' Inside this case only the TDATUM1 branch can apply, so the second event
                    ' needs AbsoluteTime of 2 or more. Example: AbsoluteTime 1 leaves the second
                    ' event untouched.
                    If ((index = TDATUM0 And ValveObj.AbsoluteTime >= 1) _
                        Or (index = TDATUM1 And ValveObj.AbsoluteTime >= 2)) Then

                        ValveObj.EventParameter(index) = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                        ValveObj.EventOperator(index) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
                        If Len(TXT_EventValue_SecondEvent.Text) > 0 Then
                            ValveObj.EventValue(index) = CommonNumbers.CSingle(TXT_EventValue_SecondEvent.Text, False, False)
                            ValveObj.EventValueUnits(index) = Trim(CMB_EventValueUnits_SecondEvent.Text)
                        Else
                            ValveObj.EventValue(index) = 0.0#
                            ValveObj.EventValueUnits(index) = "None"
                        End If

                        If (CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventFirstLocation(index) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                        If (CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventFirstObject(index) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue

                        If (CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventSecondLocation(index) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                        If (CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0) Then _
                            ValveObj.EventSecondObject(index) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
                    End If

            End Select

        Next index


        ' Global edits skip this step. In every other usage, a transient special condition is
        ' cleared when neither transient has any data points.
        Select Case mvarFormUsage
            Case specwinUsageEnum.specwinUsageGlobalEdit
            Case Else

                If (ValveObj.TransientSpecialCondition > 0) Then
                    If (ValveObj.TransientData(TDATUM0).NumDataPoints = 0 And ValveObj.TransientData(TDATUM1).NumDataPoints = 0) Then
                        ValveObj.TransientSpecialCondition = eTransientSpecialConditions.TransientNoSpecialCondition
                    End If
                End If
        End Select

        'delete object var
        ValveObj = Nothing

    End Sub

	
	''' <summary>
	''' Shows image 3 on the design-alerts tab while any alert is checked, and no image (-1)
	''' otherwise.
	''' </summary>
	Private Sub CheckDesignAlertsOnTab()
		
		With TAB_DesignAlerts
			
			'set tab text
			.Text = Trim(TAB_DesignAlerts.Text)
			
			'set data tab image
			If (LST_DesignAlerts.CheckedItems.Count > 0) Then
				.ImageIndex = 3
			Else
				.ImageIndex = -1
			End If
			
		End With
		
	End Sub
	
	
	
	Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click
		

        JUNCTION.ChangeJctIcon(IMG_Icon, FormJctObj)

    End Sub
	
	
	''' <summary>
	''' DisableTabs runs on every tab change. The remaining refresh runs only once LoadFlag is True
	''' and no spec window is being opened; in that case, pending messages are processed and the
	''' handler returns.
	''' </summary>
	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedIndexChanged
		
		DisableTabs(Me.TAB_Specs)
		
		If (LoadFlag = False) Then Exit Sub
		
		If (FORMWorkspace.OpeningSpecWindow = True) Then
			System.Windows.Forms.Application.DoEvents()
			Exit Sub
		End If
		
        LoadTransientGridHeaders()

        ' The status list is refreshed only when the last tab is selected.
        If (TAB_Specs.SelectedIndex = TAB_Specs.TabPages.Count - 1) Then
            UpdateStatusList()
        End If

        CheckTransientOnTab()

        CheckOptionalDataOnTab()

        CheckDesignAlertsOnTab()

    End Sub
	
	
	''' <summary>
	''' Image 4 marks the optional tab whenever the design factor text is not exactly "1", so "1.0"
	''' is marked too.
	''' </summary>
	Private Sub CheckOptionalDataOnTab()
		
		With TAB_Optional
			
			'set tab text
			.Text = Trim(TAB_Optional.Text)
			
			'set data tab image
			If (TXT_DesignFactorJct.Text <> "1") Then
				.ImageIndex = 4
			Else
				.ImageIndex = -1
			End If
			
		End With
		
	End Sub
	
	
	''' <summary>
	''' Any selection in this list is cleared at once, provided the list holds items.
	''' </summary>
	Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged
		
		With LST_Undefined
			
			If (.AFTList.Count > 0) Then
				.SelectedIndex = -1
			End If
			
		End With
		
	End Sub
	
	''' <summary>
	''' Returns the Cv in column 2 of the first GRD_PctOpen row whose column 1 reads "100" once
	''' decimal zeros are removed (so "100.0" matches) and whose Cv is positive. Returns -1 when no
	''' row qualifies. Row 0 is not scanned.
	''' </summary>
	Private Function GetMaxCvFromTable() As Single


        Dim indexRow As Integer
        Dim indexVal As Integer
        Dim Cv As Single
        Dim TestCv As Single

        Cv = -1.0#
        indexVal = 1
        With GRD_PctOpen

            For indexRow = 1 To .Rows - 1
                If (CommonStrings.RemoveDecimalZeroes(CStr(.get_TextMatrix(indexRow, indexVal)), True) = "100") Then
                    TestCv = CommonNumbers.CSingle(.get_TextMatrix(indexRow, indexVal + 1), False, False)
                    If (TestCv > 0.0#) Then
                        Cv = TestCv
                        Exit For
                    End If
                End If

            Next

        End With

        GetMaxCvFromTable = Cv

    End Function
	
	''' <summary>
	''' Rebuilds OpenPctInfo from GRD_PctOpen. Column 1 is percent open, and columns 2, 3, 4 and 5
	''' go to AddOpenPct as cv1, Cv3, cv2 and Cv4, in column order.
	''' </summary>
	Private Sub TransferPercentLossDataToObject()
		
        Dim cv1 As Single
        Dim cv2 As Single
        Dim Cv3 As Single
        Dim Cv4 As Single
        Dim indexRow As Integer
        Dim PctOpen As Single
        Dim CanConvertPerCv3 As Boolean
        Dim CanConvertPerCv4 As Boolean
        Dim CanConverCv1 As Boolean
        Dim CanConverCv2 As Boolean

        With GRD_PctOpen

            'clear all old data
            FormJctObj.JThreeWayValve.ClearAllOpenPctData(False)

            'set units
            FormJctObj.JThreeWayValve.OpenPctInfo.YUnits(eIndexVariables.POCV1index) = CMB_FlowAreaUnits.Text
            ' Both Y columns take their units from the same flow-area units combo.
            FormJctObj.JThreeWayValve.OpenPctInfo.YUnits(eIndexVariables.POCV2index) = CMB_FlowAreaUnits.Text


            'transfer table data to object
            For indexRow = 1 To .Rows - 1
                ' Rows whose percent-open cell is not numeric, including blank rows, are skipped.
                If IsNumeric(.get_TextMatrix(indexRow, 1)) Then

                    'if Pct open is a number then we may add new data
                    CanConverCv1 = IsNumeric(.get_TextMatrix(indexRow, 2))
                    CanConverCv2 = IsNumeric(.get_TextMatrix(indexRow, 4))
                    CanConvertPerCv3 = IsNumeric(.get_TextMatrix(indexRow, 3))
                    CanConvertPerCv4 = IsNumeric(.get_TextMatrix(indexRow, 5))
                    ' Each of the four values starts from the SpecialPctOpenCV1flag output flag
                    ' and is replaced only when its own cell is numeric.
                    cv1 = CommonNumbers.CSingle(CommonStrings.ToSTR(COMMON.GetSpecialOutputFlags(eSpecialOuputVariables.SpecialPctOpenCV1flag, False)), False, False)
                    cv2 = CommonNumbers.CSingle(CommonStrings.ToSTR(COMMON.GetSpecialOutputFlags(eSpecialOuputVariables.SpecialPctOpenCV1flag, False)), False, False)
                    Cv3 = CommonNumbers.CSingle(CommonStrings.ToSTR(COMMON.GetSpecialOutputFlags(eSpecialOuputVariables.SpecialPctOpenCV1flag, False)), False, False)
                    Cv4 = CommonNumbers.CSingle(CommonStrings.ToSTR(COMMON.GetSpecialOutputFlags(eSpecialOuputVariables.SpecialPctOpenCV1flag, False)), False, False)
                    PctOpen = CommonNumbers.CSingle(.get_TextMatrix(indexRow, 1), False, False)

                    If (CanConverCv1) Then
                        cv1 = CommonNumbers.CSingle(.get_TextMatrix(indexRow, 2), False, False)
                    End If

                    If (CanConverCv2) Then
                        cv2 = CommonNumbers.CSingle(.get_TextMatrix(indexRow, 4), False, False)
                    End If

                    If (CanConvertPerCv3) Then
                        Cv3 = CommonNumbers.CSingle(.get_TextMatrix(indexRow, 3), False, False)
                    End If

                    If (CanConvertPerCv4) Then
                        Cv4 = CommonNumbers.CSingle(.get_TextMatrix(indexRow, 5), False, False)
                    End If

                    'add percent open data to the pct open object
                    FormJctObj.JThreeWayValve.AddOpenPct(PctOpen, cv1, Cv3, cv2, Cv4)
                End If
            Next indexRow


        End With

    End Sub

    ''' <summary>
    ''' Clamps the opening to 0..100 (for example "130" becomes "100") and refreshes the two loss
    ''' boxes from the table. It does nothing while LoadFlag is True.
    ''' </summary>
    Private Sub CheckPctOpenEffect()

        If (LoadFlag = True) Then Exit Sub

        If (CommonNumbers.CSingle(CMB_PctOpen.Text, False, False) < 0.0#) Then
            CMB_PctOpen.Text = "0"
        ElseIf (CommonNumbers.CSingle(CMB_PctOpen.Text, False, False) > 100.0#) Then
            CMB_PctOpen.Text = "100"
        End If

        ' An empty first table cell means no profile exists: the user is warned, and the opening
        ' and both loss boxes are cleared.
        If (CommonStrings.EmptyString(GRD_PctOpen.get_TextMatrix(1, 1)) = True) Then
            If (LoadFlag = False) Then

                ' The cursor is reset so the warning appears with the normal pointer.
                Cursor.Current = System.Windows.Forms.Cursors.Default

                Dim Results As String
                Results = "You must enter Cv vs. Percent Open profiles in table below."

                MsgBox(Results, MsgBoxStyle.Exclamation, AFTAppName)

            End If
            CMB_PctOpen.Text = ""

            TXT_Loss1.Text = ""
            TXT_Loss2.Text = ""

            Exit Sub

        End If

        Dim FlowAreaPerJctOpenPctInfo As CRawDataSet

        FlowAreaPerJctOpenPctInfo = FormJctObj.JThreeWayValve.OpenPctInfo

        ' The table is transferred again so that the interpolation below reads the grid's current
        ' contents.
        TransferPercentLossDataToObject()

        'TXT_Loss1 contains the data for valve port 1 (pipe 2 out and Pump 1 in)
        'TXT_Loss2 contains the data for valve port 2 (pipe 3 in and pump 2 out)


        If (CommonStrings.EmptyString(CMB_PctOpen.Text) = False) Then
            ' Columns 1 and 3 are the same ones Transfer_ThreeWayValve_Data uses, so these boxes
            ' match the CvKv1/CvKv2 values it stores.
            TXT_Loss1.Text = CommonStrings.FormatStandard(FlowAreaPerJctOpenPctInfo.GetInterpolatedValue(CommonNumbers.CSingle(CMB_PctOpen.Text, False, False), 1, True, False, 0), True)
            TXT_Loss2.Text = CommonStrings.FormatStandard(FlowAreaPerJctOpenPctInfo.GetInterpolatedValue(CommonNumbers.CSingle(CMB_PctOpen.Text, False, False), 3, True, False, 0), True)
        Else
            TXT_Loss1.Text = ""
            TXT_Loss2.Text = ""
        End If

        FlowAreaPerJctOpenPctInfo = Nothing
    End Sub

    ''' <summary>
    ''' Edits in column 0 are refused; every column from 1 up can be edited.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit
        

        If (e.Col < 1) Then _
            e.Cancel = True

    End Sub
	
	
	Private Sub GRD_TransientData_SecondTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.BeforeEdit
		

        If (e.Col < 1) Then _
            e.Cancel = True
    End Sub
	
	
	''' <summary>
	''' An empty edit is accepted, and any non-numeric text is rejected with a message so the cell
	''' stays in edit.
	''' </summary>
	Private Sub GRD_TransientData_FirstTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit
		
		Dim Results As String
		
		With GRD_TransientData_FirstTransient
			
			If (Len(.EditText) = 0) Then
			ElseIf (IsNumeric(.EditText) = False) Then
				Results = "Only real numbers are allowed."
				Results = Results & " Please enter a new value."
				MsgBox(Results, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AFTAppName)
				e.Cancel = True
				Exit Sub
			End If
			
			e.Cancel = False
			
		End With
		
	End Sub
	
	
	Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_SecondTransient.ValidateEdit
		
		Dim Results As String
		
		With GRD_TransientData_SecondTransient
			
			If (Len(.EditText) = 0) Then
			ElseIf (IsNumeric(.EditText) = False) Then
				Results = "Only real numbers are allowed."
				Results = Results & " Please enter a new value."
				MsgBox(Results, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AFTAppName)
				e.Cancel = True
				Exit Sub
			End If
			
			e.Cancel = False
			
		End With
		
	End Sub
	
	
	''' <summary>
	''' Loads the first event's fields for the chosen parameter into event slot 0, and only when a
	''' parameter is selected.
	''' </summary>
	Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged
		
		With CMB_EventParameter_FirstEvent
			
			If (.SelectedIndex >= 0) Then _
				Call LoadFieldsforEvent(.AFTListSelectedValue, FRM_EventTab_FirstEvent, Me, 0)
			
		End With
		
	End Sub
	
	
	''' <summary>
	''' Loads the second event's fields for the chosen parameter into event slot 1, and only when a
	''' parameter is selected.
	''' </summary>
	Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
		
		With CMB_EventParameter_SecondEvent
			
			If (.SelectedIndex >= 0) Then _
				Call LoadFieldsforEvent(.AFTListSelectedValue, FRM_EventTab_SecondEvent, Me, 1)
			
		End With
		
	End Sub
	
	
	''' <summary>
	''' Only the selected event's frame stays enabled; the other one is disabled.
	''' </summary>
	Private Sub TAB_Event_FirstEvent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Event_FirstEvent.Click
		
		FRM_EventTab_FirstEvent.Enabled = True
		FRM_EventTab_SecondEvent.Enabled = False
		
	End Sub
	
	
	Private Sub TAB_Event_SecondEvent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Event_SecondEvent.Click
		
		FRM_EventTab_FirstEvent.Enabled = False
		FRM_EventTab_SecondEvent.Enabled = True
		
	End Sub
	
	
	''' <summary>
	''' Opens the grid edit menu just below the button, offset by the button's height.
	''' </summary>
	Private Sub BTN_EditTransGrid_FirstTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditTransGrid_FirstTransient.Click
		
		mEditGrid.Show(CType(eventSender, System.Windows.Forms.Control), 0, CType(eventSender, System.Windows.Forms.Button).Height)
		
	End Sub
	
	
	Private Sub BTN_EditTransGrid_SecondTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click
		
		mEditGrid.Show(CType(eventSender, System.Windows.Forms.Control), 0, CType(eventSender, System.Windows.Forms.Button).Height)
		
	End Sub
	
	
	''' <summary>
	''' Only the selected transient's frame stays enabled; the other one is disabled.
	''' </summary>
	Private Sub TAB_TransientData_FirstTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
		
		FRM_TransientTab_FirstTransient.Enabled = True
		FRM_TransientTab_SecondTransient.Enabled = False
		
	End Sub
	
	
	Private Sub TAB_TransientData_SecondTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_TransientData_SecondTransient.Click
		
		FRM_TransientTab_FirstTransient.Enabled = False
		FRM_TransientTab_SecondTransient.Enabled = True
		
	End Sub
	
	
	''' <summary>
	''' Passes the button itself as the sender, because the button handler casts the sender to a
	''' Button to find its height.
	''' </summary>
	Private Sub PIC_TransientButtonImage_FirstTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PIC_TransientButtonImage_FirstTransient.Click
		
        Call BTN_EditTransGrid_FirstTransient_Click(BTN_EditTransGrid_FirstTransient, New System.EventArgs())
		
	End Sub
	
	
	Private Sub PIC_TransientButtonImage_SecondTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PIC_TransientButtonImage_SecondTransient.Click
		
        Call BTN_EditTransGrid_SecondTransient_Click(BTN_EditTransGrid_SecondTransient, New System.EventArgs())
		
	End Sub
	
	
	Private Sub BTN_ShowGraph_FirstTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
		
		UpdateTransGraph((eWhichJunction.JctTransientOne))
		
	End Sub
	
	
	Private Sub BTN_ShowGraph_SecondTransient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
		
		UpdateTransGraph((eWhichJunction.JctTransientTwo))
		
	End Sub
	
	
	''' <summary>
	''' The table is rebuilt first so the graph shows the grid's current Cv rows.
	''' </summary>
	Private Sub BTN_ShowCVOpenPctGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowCVOpenPctGraph.Click
		
		TransferPercentLossDataToObject()

        DisplayQuickGraphData(Me, FormJctObj.JThreeWayValve.OpenPctInfo, "Open Percent", "CV", "Junction J" & CommonStrings.ToSTR(FormJctObj.Number), -3, "", "CV #1", "CV #2", 1, -1, 100000, -1, -1)
		
	End Sub

    ''' <summary>
    ''' After the selection changes, the sizing tab is refreshed with the sizing option minus one,
    ''' the option itself and the count of selected constraints.
    ''' </summary>
    Private Sub BTN_SelectConstraint_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_All.Click

        ListSelect(-1, LST_Constraints, True)

        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(FRM_Sizing, -1) - 1, CommonControls.GetOption(FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)

    End Sub

    ''' <summary>
    ''' Inverts the constraint selection, then refreshes the sizing tab in the same way as
    ''' select-all.
    ''' </summary>
    Private Sub BTN_SelectConstraint_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_Invert.Click

        ListSelect(1, LST_Constraints, True)

        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(FRM_Sizing, -1) - 1, CommonControls.GetOption(FRM_Sizing, -1), LST_Constraints.SelectedItems.Count)

    End Sub

End Class
