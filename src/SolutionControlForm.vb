Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Solution Control: the solver's flow and pressure tolerances, relaxation and iteration limit,
''' kept in COMPDATA.SolutionData.
''' </summary>
Friend Class SolutionControlForm

    Public CalledFromMenu As Boolean

    ''' <summary>
    ''' The position of each text is the value stored in FlowType or PressureType. BTN_OK's checks
    ''' rely on 0 being absolute only and 1 being relative only.
    ''' </summary>
    Private Shared ReadOnly ToleranceTypes() As String = {"Absolute Change", "Relative Change", "Absolute OR Relative Change", "Absolute AND Relative Change"}

    Private Sub SolutionControlForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        CMB_FlowType.Items.AddRange(ToleranceTypes)
        CMB_PressureType.Items.AddRange(ToleranceTypes)
        With COMPDATA.SolutionData
            ' A stored type outside 0 to 3 is shown as index 1, Relative Change. For example,
            ' FlowType 7 displays as Relative Change and is saved as 1 on OK.
            CMB_FlowType.SelectedIndex = If(.FlowType >= 0 And .FlowType <= 3, .FlowType, 1)
            TXT_RelFlow.Text = CommonStrings.ToSTR(.RelFlow)
            TXT_AbsFlow.Text = CommonStrings.ToSTR(.AbsFlow)
            TXT_FlowUnits.Text = .FlowUnits
            CMB_PressureType.SelectedIndex = If(.PressureType >= 0 And .PressureType <= 3, .PressureType, 1)
            TXT_RelPressure.Text = CommonStrings.ToSTR(.RelPressure)
            TXT_AbsPressure.Text = CommonStrings.ToSTR(.AbsPressure)
            TXT_PressureUnits.Text = .PressureUnits
            CHK_AutoRelax.Checked = (.RelaxationType = GlobalMod.RelaxationEnum.Automatic)
            TXT_FlowRelax.Text = CommonStrings.ToSTR(.FlowRelaxation)
            TXT_PressureRelax.Text = CommonStrings.ToSTR(.PressureRelaxation)
            TXT_MaxIterations.Text = CommonStrings.ToSTR(.MaxIterations)
        End With
        ' Called directly because setting Checked raises CheckedChanged only when the value
        ' changes. This sets the relaxation boxes' Enabled state even when the box stays
        ' unchecked.
        CHK_AutoRelax_CheckedChanged(CHK_AutoRelax, New System.EventArgs)
    End Sub

    Private Sub CHK_AutoRelax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AutoRelax.CheckedChanged
        TXT_FlowRelax.Enabled = Not CHK_AutoRelax.Checked
        TXT_PressureRelax.Enabled = Not CHK_AutoRelax.Checked
    End Sub

    ' True when the box holds a number above zero; otherwise tells the user and selects the box.
    Private Function PositiveEntry(ByVal Box As TextBox, ByVal What As String) As Boolean
        ' Zero and negative values both fail. On failure the box gets the focus so the user can
        ' correct it.
        If CommonNumbers.CSingle(Box.Text, False, False) > 0 Then Return True
        MsgBox(What & " must be greater than zero.", MsgBoxStyle.Exclamation, AFTAppName)
        Box.Focus()
        Return False
    End Function

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Set by ClearOutputWindows when the user declines to clear the output.
        Dim UserCancel As Boolean

        ' Only the tolerances the chosen type uses are checked (0 absolute, 1 relative, 2 and 3 both).
        If CMB_FlowType.SelectedIndex <> 0 AndAlso Not PositiveEntry(TXT_RelFlow, "The relative flow tolerance") Then Exit Sub
        ' For example, type 2 (Absolute OR Relative) checks both flow boxes, while type 0 checks
        ' only the absolute one.
        If CMB_FlowType.SelectedIndex <> 1 AndAlso Not PositiveEntry(TXT_AbsFlow, "The absolute flow tolerance") Then Exit Sub
        If CMB_PressureType.SelectedIndex <> 0 AndAlso Not PositiveEntry(TXT_RelPressure, "The relative pressure tolerance") Then Exit Sub
        If CMB_PressureType.SelectedIndex <> 1 AndAlso Not PositiveEntry(TXT_AbsPressure, "The absolute pressure tolerance") Then Exit Sub
        If Not CHK_AutoRelax.Checked Then
            ' With automatic relaxation on, these boxes are not checked and the stored relaxation
            ' values are left as they were.
            If Not PositiveEntry(TXT_FlowRelax, "The flow relaxation") Then Exit Sub
            If Not PositiveEntry(TXT_PressureRelax, "The pressure relaxation") Then Exit Sub
        End If
        If Not PositiveEntry(TXT_MaxIterations, "The maximum number of iterations") Then Exit Sub

        ' New settings make any output out of date.
        Call ClearOutputWindows(False, True, True, UserCancel, False)
        ' Declining leaves every setting unsaved and the form open.
        If UserCancel Then Exit Sub

        With COMPDATA.SolutionData
            .FlowType = CMB_FlowType.SelectedIndex
            .RelFlow = CommonNumbers.CSingle(TXT_RelFlow.Text, False, False)
            .AbsFlow = CommonNumbers.CSingle(TXT_AbsFlow.Text, False, False)
            .FlowUnits = Trim(TXT_FlowUnits.Text)
            .PressureType = CMB_PressureType.SelectedIndex
            .RelPressure = CommonNumbers.CSingle(TXT_RelPressure.Text, False, False)
            .AbsPressure = CommonNumbers.CSingle(TXT_AbsPressure.Text, False, False)
            .PressureUnits = Trim(TXT_PressureUnits.Text)
            If CHK_AutoRelax.Checked Then
                .RelaxationType = GlobalMod.RelaxationEnum.Automatic
            Else
                ' Any manual relaxation is stored as the member after Automatic in RelaxationEnum.
                .RelaxationType = GlobalMod.RelaxationEnum.Automatic + 1
                .FlowRelaxation = CommonNumbers.CSingle(TXT_FlowRelax.Text, False, False)
                .PressureRelaxation = CommonNumbers.CSingle(TXT_PressureRelax.Text, False, False)
            End If
            ' The count is read as a Single and rounded by CInt, which rounds halves to even:
            ' 100.6 gives 101 and 2.5 gives 2.
            .MaxIterations = CInt(CommonNumbers.CSingle(TXT_MaxIterations.Text, False, False))
        End With
        FORMMDI(0) = True
        ' Clearing this flag marks the model as changed.
        ModelSavedFlag = False
        ' The form closes with OK only after every value has been stored.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
