' Shows a modal dialog for editing the global TransientControl settings: start and stop time, time
' step, output frequency, finite-difference method and its tolerances. On load it keeps the
' current TransientControl in TempTransientControl, fills the unit and frequency combos, then
' copies the stored values into the controls. Cancel assigns that kept value back, while OK
' validates through DataOnCloseOK and writes the controls back through Transfer_TransientControl.
' Callers open it through ShowNormal or ShowFromSolutionProgress, which set the usage mode that
' Load, OK and Transfer_TransientControl all read. Edits to the times and units recompute the
' total-steps label, and Transfer_TransientControl stores that label's value.
Option Compare Text

Friend Class TransientControlForm_Fathom
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Usage mode. Normal mode edits and checks every field; solution-progress mode locks the time
	''' and output frames and writes back only the difference-method fields.
	''' </summary>
	Private Enum formusageEnum
		formusageNormal
		formusageSolutionProgress
    End Enum
    ''' <summary>
    ''' Set True at the start of DataOnCloseOK and read at its end. The relaxation Leave handler
    ''' sets it False when its magnitude check cancels.
    ''' </summary>
    Private CloseFormFlag As Boolean
    ''' <summary>
    ''' Starts True on OK in normal mode and is cleared by any failed range check after the
    ''' transfer. The result is stored in FORMMDI(5).
    ''' </summary>
    Private CompleteDefinition As Boolean
    ''' <summary>
    ''' Public so the caller can tell a cancel from an OK after ShowDialog returns. It is reset to
    ''' False on every load.
    ''' </summary>
    Public Cancelled As Boolean
	Private TempTransientControl As COMPDATA.TransientControlStyle
    ''' <summary>
    ''' Left unset, this field is 0, which is formusageNormal.
    ''' </summary>
    Private mvarFormUsageType As formusageEnum
    ''' <summary>
    ''' Fills the central-difference defaults. The absolute tolerance is filled only when "feet", or
    ''' failing that "meters", can be selected in the unit combo; if neither can, that text box is
    ''' left as it was.
    ''' </summary>
    Private Sub BTN_Defaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Defaults.Click

        TXT_RelativeTolerance.Text = "0.00001"
        If CommonControls.Change_ComboBox_ListIndex(CMB_AbsoluteToleranceUnits, "feet", False, False, False) Then
            TXT_AbsoluteTolerance.Text = "0.0001"
        ElseIf CommonControls.Change_ComboBox_ListIndex(CMB_AbsoluteToleranceUnits, "meters", False, False, False) Then
            TXT_AbsoluteTolerance.Text = "0.0001"
        End If
        TXT_MaxIterations.Text = ToSTR(10000)
        TXT_Relaxation.Text = "1"

    End Sub

    Private Sub BTN_SameAsParent_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SameAsParent.Click

    End Sub
 
    Private Sub CMB_TimeStepUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TimeStepUnits.SelectedIndexChanged

        Call UpdateNumberOfTimeSteps()

    End Sub

    Private Sub CMB_TimeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged
        Call UpdateNumberOfTimeSteps()
    End Sub

    Private Sub PIC_ButtonImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PIC_ButtonImage.Click

        ' Forwards a click on the picture to the same-as-parent button's handler.
        BTN_SameAsParent_Click(BTN_SameAsParent, New System.EventArgs())
    End Sub
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Assigns back the value kept at load, so changes made to TransientControl while the
        ' dialog was open, such as through the same-as-parent menu, are replaced.
        COMPDATA.TransientControl = TempTransientControl
        Me.Close()
    End Sub


    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        Call Dialog.Get_Help(3501)
    End Sub

    ''' <summary>
    ''' Order matters: validate, then clear outputs, then transfer, then check completeness. If
    ''' validation fails, or clearing reports Dataonclose, the dialog stays open and nothing is
    ''' written.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        If EXE_Mode Then On Error Resume Next
        If Me.DataOnCloseOK = False Then Exit Sub
        Dim Dataonclose As Boolean
        If mvarFormUsageType = formusageEnum.formusageNormal Then
            CompleteDefinition = True
            ' Dataonclose is passed by reference. If it comes back True, the close is abandoned
            ' before any value is transferred.
            Call ClearOutputWindows(False, True, True, Dataonclose, False)
            If Dataonclose = True Then Exit Sub
        End If

        Call Transfer_TransientControl()

        If mvarFormUsageType = formusageEnum.formusageNormal Then
            ' An empty stop time is stored as StartTime - 1 by Transfer_TransientControl. It
            ' therefore fails this test: OK still closes, but FORMMDI(5) becomes False.
            If TransientControl.StopTime <= TransientControl.StartTime Then CompleteDefinition = False
            If TransientControl.TimeStep <= 0 Then CompleteDefinition = False
            ' The four solver limits are required only for method 1, the central option. The
            ' forward method gets fixed defaults in Transfer_TransientControl.
            If TransientControl.DifferenceMethod = 1 Then
                If TransientControl.RelativeTolerance <= 0 Then CompleteDefinition = False
                If TransientControl.AbsoluteTolerance <= 0 Then CompleteDefinition = False
                If TransientControl.MaxIterations <= 0 Then CompleteDefinition = False
                If TransientControl.Relaxation <= 0 Then CompleteDefinition = False
            End If
            FORMMDI(5) = CompleteDefinition
        End If

        ' Marks the model as unsaved in either usage mode.
        ModelSavedFlag = False
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each magnitude check may set cancel through its argument. Any cancel, or a CloseFormFlag
    ''' cleared during these checks, makes the result False and keeps the dialog open.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean

        If EXE_Mode Then On Error Resume Next
        DataOnCloseOK = True
        CloseFormFlag = True
        Dim cancel As Boolean = False
        ' The stop time is checked with the current start time as its bound, read from the text
        ' box rather than from TransientControl.
        Call CheckParameterMagnitude(TXT_StopTime, "Stop Time", CSingle(TXT_StartTime.Text, False, False), 0, 0, 2, cancel, False)
        Call CheckParameterMagnitude(TXT_TimeStepSize, "Time Step Size", 0, 1, 0, 2, cancel, False)
        Call CheckParameterMagnitudeAsValue((CMB_OutputFrequency).Text, "Output Time Step Saves", 2, 0, 0, 2, True, "", cancel)
        ' Option index 1 is the central button. Under the forward method the tolerance boxes are
        ' cleared and disabled, so they are not checked.
        If GetOption(FRM_FiniteDifference, -1) = 1 Then
            Call CheckParameterMagnitude(TXT_RelativeTolerance, "Relative Tolerance", 0, 1, 0, 2, cancel, False)
            Call CheckParameterMagnitude(TXT_AbsoluteTolerance, "Absolute Tolerance", 0, 1, 0, 2, cancel, False)
            Call CheckParameterMagnitude(TXT_MaxIterations, "Maximum Iterations", 0, 1, 0, 2, cancel, False)
            Call CheckParameterMagnitude(TXT_Relaxation, "Relaxation", 0, 1, 1, 0, cancel, False)
        End If
        If CloseFormFlag = False Then cancel = True
        If cancel = True Then DataOnCloseOK = False
        Exit Function

    End Function
 
    Private Sub TransientControlForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 leaves the modifier bits: Shift gives 1, Control gives 2 and
        ' Alt gives 4. So 2 means Control alone.
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If Shift = 2 And (KeyCode = System.Windows.Forms.Keys.K Or KeyCode = System.Windows.Forms.Keys.Add) Then
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            BTN_Help_Click(BTN_Help, New System.EventArgs())
        End If
    End Sub

    Private Sub TransientControlForm_Fathom_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If EXE_Mode Then On Error Resume Next

        Call SetFonts(Me)
        Cancelled = False
        ' The value is kept before any control can change TransientControl, so Cancel can assign
        ' it back.
        TempTransientControl = TransientControl
        Call SetFormStyles(Me, 0)
        ' The combos must be filled before LoadTransientControl selects units in them.
        Call LoadParameters()
        Call LoadTransientControl()
        If ComplexityLevel >= 100 Then
            PIC_ButtonImage.Visible = False
            BTN_SameAsParent.Visible = False
        Else
            ' Scenario 1 keeps the button visible but disabled and hides its picture.
            If ScenarioMgr.CurrentNumber = 1 Then
                PIC_ButtonImage.Visible = False
                BTN_SameAsParent.Enabled = False
            End If
        End If
        ' The viewer build shows the data read-only: OK is hidden and Cancel becomes Close.
        If ViewerVersion Then
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With
            BTN_Cancel.Text = "Close"
            LBL_ReadOnly.Visible = True
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


    End Sub

    ''' <summary>
    ''' Reverses Transfer_TransientControl's encoding. A stop time not above the start time shows
    ''' blank; for example, start 0 stored with stop -1 reloads as an empty stop box. A step that is
    ''' not positive also shows blank.
    ''' </summary>
    Private Sub LoadTransientControl()

        TXT_StartTime.Text = ToSTR(TransientControl.StartTime)
        If TransientControl.StopTime > TransientControl.StartTime Then
            TXT_StopTime.Text = ToSTR(TransientControl.StopTime)
        Else
            TXT_StopTime.Text = ""
        End If
        If TransientControl.TimeStep > 0.0# Then
            TXT_TimeStepSize.Text = ToSTR(TransientControl.TimeStep)
        Else
            TXT_TimeStepSize.Text = ""
        End If
        Call Change_ComboBox_ListIndex(CMB_TimeUnits, TransientControl.TimeUnits, False, False, False)
        Call Change_ComboBox_ListIndex(CMB_TimeStepUnits, TransientControl.TimeStepUnits, False, False, False)
        ' A frequency of 1 means every step. Any other value selects the intermediate option and
        ' puts the number in the combo.
        If TransientControl.Frequency = 1 Then
            OPT_OutFileFrequency_Every.Checked = True
        Else
            OPT_OutFileFrequency_Intermediate.Checked = True
            CMB_OutputFrequency.Text = ToSTR(TransientControl.Frequency)
        End If
        Call ClearOptions(FRM_FiniteDifference)
        ' Checking Central runs its CheckedChanged handler, which loads the defaults first. The
        ' stored values below then overwrite them, but only where they are positive. A method
        ' other than 0 or 1 leaves both buttons cleared.
        Select Case TransientControl.DifferenceMethod
            Case 0 : OPT_FiniteDifference_Forward.Checked = True
            Case 1 : OPT_FiniteDifference_Central.Checked = True
        End Select
        If TransientControl.DifferenceMethod = 1 Then
            If TransientControl.RelativeTolerance > 0.0# Then
                TXT_RelativeTolerance.Text = ToSTR(TransientControl.RelativeTolerance)
            End If
            ' The stored absolute tolerance is shown only if its unit could be selected; otherwise
            ' the default text from the Central handler remains.
            If CommonControls.Change_ComboBox_ListIndex(CMB_AbsoluteToleranceUnits, TransientControl.AbsoluteToleranceUnits, False, False, False) Then
                If TransientControl.AbsoluteTolerance > 0.0# Then
                    TXT_AbsoluteTolerance.Text = ToSTR(TransientControl.AbsoluteTolerance)
                End If
            End If
            If TransientControl.MaxIterations > 0 Then
                TXT_MaxIterations.Text = ToSTR(TransientControl.MaxIterations)
            End If
            If TransientControl.Relaxation > 0 Then
                TXT_Relaxation.Text = ToSTR(TransientControl.Relaxation)
            End If
        End If
        Call UpdateNumberOfTimeSteps()

    End Sub

    ''' <summary>
    ''' In solution-progress mode only the difference-method fields are written, so the locked time
    ''' and output values stay as they were.
    ''' </summary>
    Private Sub Transfer_TransientControl()

        If mvarFormUsageType = formusageEnum.formusageNormal Then
            If Len(TXT_StartTime.Text) > 0 Then
                TransientControl.StartTime = CSingle(TXT_StartTime.Text, False, False)
            Else
                TransientControl.StartTime = 0.0#
            End If
            If Len(TXT_StopTime.Text) > 0 Then
                TransientControl.StopTime = CSingle(TXT_StopTime.Text, False, False)
            Else
                ' An empty stop box is encoded as one unit before the start; start 5 gives stop 4.
                ' This is what the completeness check and LoadTransientControl recognise.
                TransientControl.StopTime = TransientControl.StartTime - 1.0#
            End If
            TransientControl.TimeStep = CSingle(TXT_TimeStepSize.Text, False, False)
            ' A negative step is clamped to 0, which the OK handler then treats as incomplete.
            If TransientControl.TimeStep < 0 Then TransientControl.TimeStep = 0

            TransientControl.TimeUnits = CMB_TimeUnits.Text
            TransientControl.TimeStepUnits = CMB_TimeStepUnits.Text
            ' The seconds values multiply each number by the factor Convert_To_seconds returns for
            ' its unit text. Start and stop use the time units; the step uses its own units.
            TransientControl.StartTimeSeconds = TransientControl.StartTime * Convert_To_seconds(TransientControl.TimeUnits)
            TransientControl.StopTimeSeconds = TransientControl.StopTime * Convert_To_seconds(TransientControl.TimeUnits)
            TransientControl.TimeStepSeconds = TransientControl.TimeStep * Convert_To_seconds(TransientControl.TimeStepUnits)
            ' Option index 0 is "every step", stored as 1. Otherwise the combo text is taken,
            ' typed or picked.
            Select Case CommonControls.GetOption(FRM_TimeOutput, -1)
                Case 0 : TransientControl.Frequency = 1
                Case Else : TransientControl.Frequency = CInteger(CMB_OutputFrequency.Text, False)
            End Select
            ' Read back from the label set by UpdateNumberOfTimeSteps. If any input was
            ' incomplete, the label keeps its previous text.
            TransientControl.TotalTimeSteps = CInteger(LBL_TotalTimeSteps.Text, False)
        End If
        TransientControl.DifferenceMethod = CommonControls.GetOption(FRM_FiniteDifference, -1)
        If TransientControl.DifferenceMethod = 1 Then
            TransientControl.RelativeTolerance = CSingle(TXT_RelativeTolerance.Text, False, False)
            TransientControl.AbsoluteTolerance = CSingle(TXT_AbsoluteTolerance.Text, False, False)
            TransientControl.AbsoluteToleranceUnits = CMB_AbsoluteToleranceUnits.Text
            TransientControl.MaxIterations = CInteger(TXT_MaxIterations.Text, False)
            TransientControl.Relaxation = CSingle(TXT_Relaxation.Text, False, False)
        Else
            ' Fixed values matching BTN_Defaults, with "feet" as the unit, are stored whenever the
            ' forward method is chosen.
            TransientControl.RelativeTolerance = 0.00001
            TransientControl.AbsoluteTolerance = 0.0001
            TransientControl.AbsoluteToleranceUnits = "feet"
            TransientControl.MaxIterations = 10000
            TransientControl.Relaxation = 1.0#
        End If

    End Sub

    Private Sub TXT_Relaxation_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TXT_Relaxation.Leave

        Dim Response As Integer
        Dim cancel As Boolean
        Dim Message As String

        With TXT_Relaxation
            ' Only values strictly between 0 and 0.01 prompt; for example, 0.005 prompts while 0
            ' goes straight to the magnitude check. Answering No puts 0.01 back and refocuses the
            ' box with its text selected.
            If CSingle(.Text, False, False) > 0.0# And CSingle(.Text, False, False) < 0.01 Then
                Message = "The Central Difference Relaxation of " & .Text & " is less than the recommended minimum value of 0.01."
                Message = Message & " Are you sure you want to use " & .Text & "?"
                Response = MsgBox(Message, vbQuestion + vbYesNo, AFTAppName)
                If Response = vbNo Then
                    .Text = "0.01"
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                    If .Enabled = True And .Visible = True Then .Focus()
                Else
                    Call CheckParameterMagnitude(TXT_Relaxation, "Relaxation", 0, 1, 1, 0, cancel, False)
                    ' A failed check here blocks OK only if DataOnCloseOK reads CloseFormFlag
                    ' after this change.
                    If cancel Then CloseFormFlag = False
                End If
            Else
                Call CheckParameterMagnitude(TXT_Relaxation, "Relaxation", 0, 1, 1, 0, cancel, False)
                If cancel Then CloseFormFlag = False
            End If
        End With

    End Sub

    Private Sub TXT_StartTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StartTime.TextChanged

        Call UpdateNumberOfTimeSteps()

    End Sub

    Private Sub TXT_StopTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StopTime.TextChanged

        Call UpdateNumberOfTimeSteps()

    End Sub

    Private Sub UpdateNumberOfTimeSteps()

        Dim Delta, Real_TimeStep As Single

        ' Computes only when both times are present and the step is positive. Otherwise the label
        ' is left unchanged.
        If Len(TXT_StartTime.Text) > 0 And Len(TXT_StopTime.Text) > 0 And CSingle(TXT_TimeStepSize.Text, False, False) > 0.0# Then
            ' Duration and step are both converted to seconds, so units may differ. For example, 0
            ' to 10 with a step of 0.5 in the same unit gives 20 steps, rounded by NearLong.
            Delta = (CSingle(TXT_StopTime.Text, False, False) - CSingle(TXT_StartTime.Text, False, False)) * Convert_To_seconds(CMB_TimeUnits.Text)
            Real_TimeStep = CSingle(TXT_TimeStepSize.Text, False, False) * Convert_To_seconds(CMB_TimeStepUnits.Text)
            LBL_TotalTimeSteps.Text = ToSTR(NearLong(Delta / Real_TimeStep, True))
        End If

    End Sub

    Private Sub LoadParameters()

        Call Load_Time_Units(CMB_TimeUnits)
        Call Load_Time_Units(CMB_TimeStepUnits)
        Call Load_Length_Units(CMB_AbsoluteToleranceUnits)

        ' Two FillComboNumbers calls build the frequency list. The combo's text is what gets
        ' validated and stored.
        Call FillComboNumbers(CMB_OutputFrequency, 2, 4, 1, "", True)
        Call FillComboNumbers(CMB_OutputFrequency, 5, 25, 5, "", False)

    End Sub

    Private Sub TXT_TimeStepSize_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_TimeStepSize.TextChanged
        Call UpdateNumberOfTimeSteps()
    End Sub
    Public Sub ShowNormal()
        mvarFormUsageType = formusageEnum.formusageNormal
        ' The mode is set before ShowDialog because the Load and OK handlers read it.
        Me.ShowDialog()
    End Sub
    Public Sub ShowFromSolutionProgress()
        mvarFormUsageType = formusageEnum.formusageSolutionProgress
        ' All changes here are made before ShowDialog, so they are in place before Load runs.
        ' Disabling the forward option means the user cannot switch to it.
        Call EnableControlsInContainer(Me, FRM_Time, False, False, True)
        Call EnableControlsInContainer(Me, FRM_TimeOutput, False, False, True)
        BTN_SameAsParent.Visible = False
        PIC_ButtonImage.Visible = False
        OPT_FiniteDifference_Forward.Enabled = False
        Me.ShowDialog()
    End Sub

    Private Sub OPT_OutFileFrequency_Every_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_OutFileFrequency_Every.CheckedChanged
        CMB_OutputFrequency.Enabled = False
    End Sub

    Private Sub OPT_OutFileFrequency_Intermediate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_OutFileFrequency_Intermediate.CheckedChanged
        CMB_OutputFrequency.Enabled = True
    End Sub
    ''' <summary>
    ''' Checking Central enables the tolerance frame and loads the defaults, replacing whatever the
    ''' boxes held.
    ''' </summary>
    Private Sub OPT_FiniteDifference_Central_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_FiniteDifference_Central.CheckedChanged
        Call EnableControlsInContainer(Me, FRM_Tolerance, True, False, True)
        Call BTN_Defaults_Click(BTN_Defaults, New System.EventArgs())
    End Sub

    Private Sub OPT_FiniteDifference_Forward_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_FiniteDifference_Forward.CheckedChanged
        ' Clearing the boxes is harmless: DataOnCloseOK skips them and Transfer_TransientControl
        ' stores fixed values under the forward method.
        Call EnableControlsInContainer(Me, FRM_Tolerance, False, True, True)
        TXT_AbsoluteTolerance.Text = ""
        TXT_RelativeTolerance.Text = ""
        TXT_MaxIterations.Text = ""
        TXT_Relaxation.Text = ""
    End Sub

    Private Sub mSameAs_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mSameAs.ItemClicked
        Cursor = Cursors.WaitCursor
        Dim value As Integer
        ' Each menu item maps to a code. "All data" is sent as 0. An unmatched item leaves value
        ' at 0, so no scenario call is made, but the controls are still reloaded.
        Select Case e.ClickedItem.Name
            Case mStartTime.Name : value = 1
            Case mStopTime.Name : value = 2
            Case mTimeStep.Name : value = 3
            Case mIntermediateOutput.Name : value = 4
            Case mFiniteTankCalc.Name : value = 5
            Case mAllData.Name : value = 7
        End Select
        Select Case value
            Case 1, 2, 3, 4, 5, 6
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(value)
            Case 7
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(0)
        End Select
        ' The controls are reloaded from TransientControl after the scenario call, then focus
        ' returns to OK when it is usable.
        LoadTransientControl()
        Cursor = Cursors.Default
        With BTN_OK
            If .Visible And .Enabled Then .Focus()
        End With
    End Sub
End Class
