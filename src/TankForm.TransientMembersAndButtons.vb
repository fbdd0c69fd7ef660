' Option Compare Text makes every string comparison in this file case-insensitive, so checks such
' as "Custom", "(None)" and "Parent Junction Data" also match other letter cases. This part of the
' tank editor form exposes its designer controls through read-only properties, so that code shared
' across junction and transient forms can drive them through the two form interfaces. It also
' handles the form's buttons and combo boxes. Data moves through a working copy, FormJctObj, which
' is filled from a custom library entry or from another junction, shown by Load_TankData, gathered
' back by Transfer_Tank_Data, checked, and only then copied into JctObj(CurrentJctIndex). LoadFlag
' is True while controls are being filled, which makes the change handlers exit early.
Option Compare Text

#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports AFTEXCEPTIONS
Imports AFTCONSTANTS
Imports System.ComponentModel

#End Region

#Region "Tank Form"

Partial Friend Class TankForm
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

#Region "Exposed form objects"

    'THESE ARE USED TO ALLOW OTHER CLASSES TO SHARE FORM CODE BEFORE AND AFTER BOTH JUNCTIONS AND TRANSIENTS WERE ADDED TO RES MODELER
    Public ReadOnly Property cCMB_TransientModel As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
        Get
            ' Each getter here returns the form's own designer control, so shared code reads and
            ' changes the live control the user sees.
            cCMB_TransientModel = CMB_TransientModel
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransient_None As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            cOPT_ApplyTransient_None = OPT_ApplyTransient_None
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            cOPT_ApplyTransient_Ignore = OPT_ApplyTransient_Ignore
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransient_NoReflections As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            ' A new RadioButton that is never placed on the form is returned on every call.
            ' Anything set through this property is therefore not kept between calls and is never
            ' shown.
            cOPT_ApplyTransient_NoReflections = New System.Windows.Forms.RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_StartTransient_Time As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            cOPT_StartTransient_Time = OPT_StartTransient_Time
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_Single As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            cOPT_StartTransient_Single = OPT_StartTransient_Single
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            cOPT_StartTransient_DualCyclic = OPT_StartTransient_DualCyclic
        End Get
    End Property

    Public ReadOnly Property cOPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            cOPT_StartTransient_DualSequential = OPT_StartTransient_DualSequential
        End Get
    End Property

    Public ReadOnly Property cTAB_Event_FirstEvent As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            cTAB_Event_FirstEvent = TAB_Event_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cFRM_EventTab_First As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            cFRM_EventTab_First = FRM_EventTab_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventParameter_FirstEvent As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            cLBL_EventParameter_FirstEvent = LBL_EventParameter_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_Operator_FirstEvent As Label Implements iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            cLBL_Operator_FirstEvent = LBL_Operator_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventValue_FirstEvent As Label Implements iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            cLBL_EventValue_FirstEvent = LBL_EventValue_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            cLBL_EventFirstObject_FirstEvent = LBL_EventFirstObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            cLBL_EventSecondObject_FirstEvent = LBL_EventSecondObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventParameter_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            cCMB_EventParameter_FirstEvent = CMB_EventParameter_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventOperator_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            cCMB_EventOperator_FirstEvent = CMB_EventOperator_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cTXT_EventValue_FirstEvent As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            cTXT_EventValue_FirstEvent = TXT_EventValue_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            cCMB_EventValueUnits_FirstEvent = CMB_EventValueUnits_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            cCMB_EventFirstObject_FirstEvent = CMB_EventFirstObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            cCMB_EventFirstLocation_FirstEvent = CMB_EventFirstLocation_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            cCMB_EventSecondObject_FirstEvent = CMB_EventSecondObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            cCMB_EventSecondLocation_FirstEvent = CMB_EventSecondLocation_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cTAB_Event_SecondEvent As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            cTAB_Event_SecondEvent = TAB_Event_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cFRM_EventTab_Second As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            cFRM_EventTab_Second = FRM_EventTab_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventParameter_SecondEvent As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            cLBL_EventParameter_SecondEvent = LBL_EventParameter_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_Operator_SecondEvent As Label Implements iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            cLBL_Operator_SecondEvent = LBL_Operator_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventValue_SecondEvent As Label Implements iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            cLBL_EventValue_SecondEvent = LBL_EventValue_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            cLBL_EventFirstObject_SecondEvent = LBL_EventFirstObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            cLBL_EventSecondObject_SecondEvent = LBL_EventSecondObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventParameter_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            cCMB_EventParameter_SecondEvent = CMB_EventParameter_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventOperator_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            cCMB_EventOperator_SecondEvent = CMB_EventOperator_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cTXT_EventValue_SecondEvent As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            cTXT_EventValue_SecondEvent = TXT_EventValue_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            cCMB_EventValueUnits_SecondEvent = CMB_EventValueUnits_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            cCMB_EventFirstObject_SecondEvent = CMB_EventFirstObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            cCMB_EventFirstLocation_SecondEvent = CMB_EventFirstLocation_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            cCMB_EventSecondObject_SecondEvent = CMB_EventSecondObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            cCMB_EventSecondLocation_SecondEvent = CMB_EventSecondLocation_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            cOPT_AbsoluteTransient_Absolute = OPT_AbsoluteTransient_Absolute
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            cOPT_AbsoluteTransient_Relative = OPT_AbsoluteTransient_Relative
        End Get
    End Property

    Public ReadOnly Property cTAB_TransientData_FirstTransient As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            cTAB_TransientData_FirstTransient = TAB_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_FirstTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            cFRM_TransientTab_FirstTransient = FRM_TransientTab_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cGRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            cGRD_TransientData_FirstTransient = GRD_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            cBTN_EditTransGrid_FirstTransient = BTN_EditTransGrid_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_FirstTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            cBTN_ShowGraph_FirstTransient = BTN_ShowGraph_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            cCHK_RepeatTransient_FirstTransient = CHK_RepeatTransient_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cTAB_TransientData_SecondTransient As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            cTAB_TransientData_SecondTransient = TAB_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_SecondTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            cFRM_TransientTab_SecondTransient = FRM_TransientTab_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cGRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            cGRD_TransientData_SecondTransient = GRD_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            cBTN_EditTransGrid_SecondTransient = BTN_EditTransGrid_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_SecondTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            cBTN_ShowGraph_SecondTransient = BTN_ShowGraph_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            cCHK_RepeatTransient_SecondTransient = CHK_RepeatTransient_SecondTransient
        End Get
    End Property


    ''' <summary>
    ''' This property and every failure-transient property below it build a new control on each
    ''' call, none of which is added to the form. Shared code that uses them works on throwaway
    ''' objects, and reading them back gives default values.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            cOPT_AbsoluteTransientFailure_Absolute = New System.Windows.Forms.RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            cOPT_AbsoluteTransientFailure_Relative = New System.Windows.Forms.RadioButton
        End Get
    End Property


    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            cTAB_FailureTransientData_ClosingTransient = New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            cFRM_FailureTransientTab_ClosingTransient = New System.Windows.Forms.Panel
        End Get
    End Property

    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            cGRD_FailureTransientData_ClosingTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            cBTN_EditFailureTransGrid_ClosingTransient = New System.Windows.Forms.Button
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            cBTN_ShowFailureGraph_ClosingTransient = New System.Windows.Forms.Button
        End Get
    End Property

    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient As C1.Win.C1Command.C1DockingTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            cTAB_FailureTransientData_OpeningTransient = New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            cFRM_FailureTransientTab_OpeningTransient = New System.Windows.Forms.Panel
        End Get
    End Property

    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            cGRD_FailureTransientData_OpeningTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            cBTN_EditFailureTransGrid_OpeningTransient = New System.Windows.Forms.Button
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            cBTN_ShowFailureGraph_OpeningTransient = New System.Windows.Forms.Button
        End Get
    End Property

#End Region


#Region "Form Property - FormUsage"

    ''' <summary>
    ''' Records how the form is being used. The other handlers read this value to decide whether to
    ''' prompt, validate and pass data on to other junctions, which only happens in Normal usage.
    ''' </summary>
    Public Property FormUsage() As GlobalMod.specwinUsageEnum Implements iCommonJunctionForm.FormUsage
        Get
            FormUsage = mvarFormUsage
        End Get
        Set(ByVal Value As GlobalMod.specwinUsageEnum)
            mvarFormUsage = Value
            ' Only GlobalEdit changes the UI here, by hiding the status tab. Setting any other
            ' value afterwards does not make the tab visible again.
            If mvarFormUsage = GlobalMod.specwinUsageEnum.specwinUsageGlobalEdit Then
                TAB_Status.TabVisible = False
            End If
        End Set
    End Property
#End Region


    Private Sub CheckTransientOnTab()

    End Sub

    ''' <summary>
    ''' Replaces the working copy with a fresh CJctCommon initialised with type code 2, the same
    ''' code CopyOtherJct uses for tank objects. It is flagged as temporary so it stays apart from
    ''' the model's junction list.
    ''' </summary>
    Private Sub SetFormObj()

        FormJctObj = Nothing
        FormJctObj = New CJctCommon
        FormJctObj.InitializeJctType(2)
        FormJctObj.ThisIsATempObj = True

    End Sub

    ''' <summary>
    ''' Puts the form in view-only mode. The OK button is hidden, so the only way out is the Cancel
    ''' handler, which now reads "Close" and returns DialogResult.Cancel. Jumping, Same-As copying
    ''' and custom-list loading are disabled because each of them would change FormJctObj.
    ''' </summary>
    Private Sub SetupReadOnly()

        Dim LRO As Label

        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False

        LRO = LBL_ReadOnly

        With LRO
            ' The read-only label takes over the position of the hidden OK button.
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With

        LRO = Nothing


    End Sub

    ''' <summary>
    ''' Loads a library custom junction into the working copy and refreshes the controls. The order
    ''' matters. The custom object is expanded first, then copied into FormJctObj, then snapshotted,
    ''' then moved through the optimisation and transient transfers, and only then unloaded.
    ''' Load_TankData runs last so the controls show the final state. The ErrorCode and ErrString
    ''' filled by SetUpCustomData are not inspected here.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)

        ' The Resume Next handler is only switched on in EXE_Mode. Once set, it covers the rest of
        ' the procedure, so an error in any later step skips that step and carries on.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ErrorCode As Integer = Nothing
        Dim ErrString As String = ""
        LoadFlag = True

        With COMPDATA.CustomJctObj(CustomIndex)

            .SetUpCustomData(ErrorCode, ErrString)
            FormJctObj.SetInternalToCustomJct(COMPDATA.CustomJctObj(CustomIndex))

            ' This snapshot is taken straight after the copy and before the transfers and
            ' Load_TankData. It therefore holds the custom data as it was copied in.
            OriginalCustomData = FormJctObj.JTank.BuildJctTypeData(True)

            FormJctObj.CustomName = COMPDATA.CustomJctObj(CustomIndex).CustomName

            TransferOptimizationData()
            TransferTransientData()

            'Unload the Custom object (so that the data does not interfere with
            'the form's object
            COMPDATA.CustomJctObj(CustomIndex).UnloadCustomData()

            ' LoadFlag is still True here, so handlers fired while the controls are filled, such
            ' as GRD_TankVolume_SelChange and CMB_SameAs_SelectedIndexChanged, return at once.
            Load_TankData()

        End With

        LoadFlag = False

        ' Highlighting is re-applied only after LoadFlag has been cleared, so it reflects the
        ' values that were just loaded.
        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Cancel.Click
        ' Cancelled is set before closing so the caller can tell this exit from OK. Nothing is
        ' copied to JctObj, so any edits in FormJctObj are dropped.
        Cancelled = True

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BTN_ClearText_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_ClearText.Click
        TXT_Notes.Text = ""
        ' The parentheses around TXT_Notes.Text make VB pass a temporary value, so the callee
        ' cannot write back to the text box even if its parameter is ByRef.
        Call CheckNotesOnTab(TAB_Notes, (TXT_Notes.Text))
    End Sub

    Private Sub TXT_Notes_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXT_Notes.Leave
        Call CheckNotesOnTab(TAB_Notes, (TXT_Notes.Text))
    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Help.Click

        Get_Help(541)

    End Sub

    Private Sub BTN_Jump_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Jump.Click

        Dim New_FindFrm As New FindFrm

    End Sub

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_ChangeIcon.Click
        ' The icon picture box is passed together with the working copy, not
        ' JctObj(CurrentJctIndex). Any change reaches the model only through the CopyMeFrom call
        ' in UnloadJctData.
        ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub


    ''' <summary>
    ''' Copies the selected pipe cell to the same column of other rows. Columns below 4 are ignored.
    ''' For columns other than 6, the selected row must read "Custom" in column 2, and only rows
    ''' that also read "Custom" are updated. For example, with the selection at row 3, column 5 and
    ''' rows 1 and 3 marked "Custom", row 1 column 5 receives row 3's text. For column 6, the loop
    ''' calls the same-elevation handler on its first pass and stops.
    ''' </summary>
    Private Sub BTN_MakePipesSame_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_MakePipesSame.Click

        Dim CurrentVal As String = Nothing
        Dim I As Integer = Nothing

        With GRD_PipeData

            'If not pipe param area, get out
            If .Col < 4 Then Exit Sub

            'If not either the TankType combo OR Pipe Material Number column,
            'get out
            If Not (.TextMatrix(.Row, 2) = "Custom") And Not (.Col = 6) Then Exit Sub

            ' The value is read once before the loop, so every target row gets the same text even
            ' after the selected row itself is written.
            CurrentVal = .TextMatrix(.Row, .Col)

            ' The loop starts at row 1, so row 0 is never overwritten.
            For I = 1 To .Rows - 1

                ' When .Col is 6 the first condition is always false, so the very first iteration
                ' falls into the ElseIf branch and leaves the loop.
                If (.TextMatrix(I, 2) = "Custom") And
                   (.Col <> 6) Then
                    .TextMatrix(I, .Col) = CurrentVal
                ElseIf (.Col = 6) Then

                    'Since this is the 2nd part of a linked material data type,
                    'Update the first column
                    Call CHK_SamePipeElev_CheckedChanged(eventSender,
                                                           eventArgs)

                    'All pipe material numbers are done - no need to make
                    'adjustments any further
                    Exit For
                End If

            Next I

        End With

    End Sub

    Private Sub BTN_DepthDefault_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_DepthDefault.Click
        ' The depth or elevation choice becomes the one new tanks start with, stored as
        ' Transfer_Tank_Data stores UsePipeElevation.
        If OPT_TableTab_DepthType_Depth.Checked Then
            ' A value of -1 is the numeric form of True in VB, so -1 means elevation and 0 means
            ' depth.
            COMPDATA.ParameterData.TankDefaultUseElevation = 0
        Else
            COMPDATA.ParameterData.TankDefaultUseElevation = -1
        End If
    End Sub

    ''' <summary>
    ''' Keeps keyboard focus on the volume grid after a mouse selection, so typing goes into the
    ''' selected cell. It does nothing while data is loading or a popup is open.
    ''' </summary>
    Private Sub GRD_TankVolume_SelChange(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles GRD_TankVolume.SelChange
        If LoadFlag Then Exit Sub
        If Popup = True Then Exit Sub
        ' GridCellChange is True only while Focus runs, so any code triggered by that focus change
        ' can tell it came from a selection change and not from the user tabbing in.
        GridCellChange = True
        'Make sure to highlight text in single cell even after clicking the grid
        With GRD_TankVolume
            If .Visible And .Enabled Then .Focus()
        End With
        GridCellChange = False
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_OK.Click

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' A False result leaves the form open, so the user can correct the data that failed a
        ' check.
        If UnloadJctData() = False Then Exit Sub

        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Commits the form to the model in a fixed order. First the close checks run, then the
    ''' user-cancel prompt (Normal usage only), then the controls are transferred into FormJctObj.
    ''' Next come the steady/transient and liquid-level checks (Normal only), the graphics-change
    ''' checks, the copy into JctObj(CurrentJctIndex), and finally the onward transfer to other
    ''' junctions. Any failure returns False before the copy, so the model's junction stays
    ''' unchanged. GlobalEdit usage skips the prompt, both validations and the onward transfer.
    ''' </summary>
    Private Function UnloadJctData() As Boolean

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ErrString As String = Nothing
        Dim CancelButtonPressed As Boolean

        Dim OldDataVaries As Boolean
        Dim NewDataVaries As Boolean

        ' A result of 0 from DataOnCloseOK stops the commit before anything is transferred out of
        ' the controls.
        If DataOnCloseOK() = 0 Then
            UnloadJctData = False
            Exit Function
        End If

        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormal Then
            CancelButtonPressed = False
            If UserCancelCheck(CancelButtonPressed) Then
                UnloadJctData = False
                Exit Function
            End If
        End If

        ' The validations below read FormJctObj, so the control values must be transferred into it
        ' first. If a check then fails, FormJctObj already holds the edits, but JctObj is still
        ' untouched.
        Call Transfer_Tank_Data()

        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormal Then
            ' Each check fills ErrString with its message. The message is shown and the commit is
            ' abandoned on the first failure.
            If Not FormJctObj.JTank.SteadyTransientConsistent(FormJctObj, ErrString) Then

                MsgBox(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                UnloadJctData = False

                Exit Function

            End If

            If Not FormJctObj.JTank.InitialLiquidLevelOK(ErrString) Then

                MsgBox(ErrString, MsgBoxStyle.Exclamation, AFTAppName)
                UnloadJctData = False

                Exit Function

            End If
        End If

        'Check if special transient type (user click enabled) changed for trend change purposes
        NewDataVaries = FormJctObj.JTank(0).YDataVaries(1)
        ' Old and new values are compared before CopyMeFrom, because after the copy both objects
        ' would agree and the change would be missed.
        OldDataVaries = JctObj(CurrentJctIndex).JTank(0).YDataVaries(1)
        If NewDataVaries <> OldDataVaries Then 'mode changed, redo trend data
            GraphicsChange = True 'set flag
        End If

        ' A change in image size only forces a redraw when the junction is currently selected.
        If FormJctObj.ImageSize <> JctObj(CurrentJctIndex).ImageSize _
           And JctObj(CurrentJctIndex).Selected = True Then GraphicsChange = True

        ' This is the only point where the edited data reaches the model, and it happens only
        ' after every enabled check has passed. Mode code 2 differs from the codes 1 and 5 used in
        ' CopyOtherJct.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)

        'Transfer pipe elevations to other junctions, if applicable
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormal Then

            ' The onward transfer runs after the copy, so it works from the junction's committed
            ' data.
            Call DoFinalJctSpecXfer(CurrentJctIndex)

        End If

        UnloadJctData = True

    End Function

    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_CustomList.SelectedIndexChanged

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim I As Integer = Nothing

        With CMB_CustomList
            ' The "(None)" entry and an empty selection load nothing, and the form keeps its
            ' current data.
            If .Text = "(None)" Or .SelectedIndex < 0 Then
                Exit Sub
            End If
        End With

        ' The guard blocks re-entry while a load is running. LoadFlag is set here, and
        ' LoadDataFromCustomObj clears it when it finishes; the not-found path below clears it
        ' itself.
        If LoadFlag Then Exit Sub
        LoadFlag = True

        I = GetCustomCompIndex(CMB_CustomList.Text)

        ' Any index of 0 or below counts as not found, so this handler never loads the custom
        ' entry at index 0.
        If I <= 0 Then
            MsgBox("Could not find specified custom junction type in user database.", MsgBoxStyle.Information, AFTAppName)
            LoadFlag = False
            Exit Sub
        End If

        LoadDataFromCustomObj(I)

    End Sub

    ''' <summary>
    ''' Public entry point used to open the form on a library custom junction. LoadDataFromCustomObj
    ''' sets and clears LoadFlag itself, so the caller does not need to.
    ''' </summary>
    Public Sub ShowCustomJctEdit(ByRef CustomIndex As Integer)

        If EXE_Mode Then
            On Error Resume Next
        End If

        LoadDataFromCustomObj(CustomIndex)

    End Sub
    ''' <summary>
    ''' Keeps the tank depth units and pipe depth units on the same index. Assigning the other
    ''' combo's index can raise that combo's handler, which writes the same index back. The header
    ''' is refreshed each time either handler runs.
    ''' </summary>
    Private Sub CMB_DepthUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_DepthUnits.SelectedIndexChanged

        'Make pipe depth units the same
        Try
            ' The Items.Count guard skips the sync while the other list is still empty. The Try
            ' block swallows the exception raised when the index is outside the other list.
            If CMB_PipeDepthUnits.Items.Count > 0 Then CMB_PipeDepthUnits.SelectedIndex = CMB_DepthUnits.SelectedIndex
        Catch ex As Exception
        End Try

        SetGridDepthHeader()

    End Sub
    Private Sub CMB_PipeDepthUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_PipeDepthUnits.SelectedIndexChanged

        'Make tank depth units the same
        Try
            If CMB_DepthUnits.Items.Count > 0 Then CMB_DepthUnits.SelectedIndex = CMB_PipeDepthUnits.SelectedIndex
        Catch ex As Exception
        End Try

        SetGridDepthHeader()

    End Sub

    ''' <summary>
    ''' Copies data from a junction chosen in the Same-As list. The "Parent Junction Data" entry at
    ''' list index 0 copies parent data with tag 0. Any other entry copies from that junction by
    ''' number, unless it is the junction being edited.
    ''' </summary>
    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SameAs.SelectedIndexChanged

        If EXE_Mode Then
            On Error Resume Next
        End If

        If LoadFlag Then Exit Sub

        Dim OtherJctIndex As Integer = Nothing
        Dim OtherJctTag As Integer = Nothing

        With CMB_SameAs

            ' Empty text means no choice was made, so nothing is copied.
            If Len(.Text) = 0 Then
                Exit Sub
            Else

                'Copy parent junction data or none junction data?
                If (.Text = "Parent Junction Data") And (CMB_SameAs.AFTListGetIndex(CMB_SameAs.SelectedItem.value) = 0) Then

                    OtherJctIndex = CMB_SameAs.AFTListSelectedValue
                    CopyOtherJct(OtherJctIndex, 0, True)

                Else

                    OtherJctIndex = CMB_SameAs.AFTListSelectedValue
                    OtherJctTag = JctObj(OtherJctIndex).Number
                    ' Picking the junction being edited leaves at once, without clearing the
                    ' selection or refreshing the highlight.
                    If OtherJctIndex = CurrentJctIndex Then Exit Sub
                    CopyOtherJct(OtherJctIndex, OtherJctTag, False)

                End If

                ' The selection is cleared after a copy so the combo shows no choice and the same
                ' entry can be picked again.
                .SelectedIndex = -1

            End If
        End With

        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub

    ''' <summary>
    ''' Uses JctObj(0) as a scratch slot. The current edits are put into it so PipeSameAsForm can
    ''' work against them, and after the user confirms, the result is copied back into FormJctObj.
    ''' Index 0 is the scratch slot itself, so copying from it is refused. When the form is editing
    ''' slot 0 itself (CurrentJctIndex 0), the slot is reused, not rebuilt, and it is not cleared at
    ''' the end.
    ''' </summary>
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)

        If EXE_Mode Then
            On Error Resume Next
        End If

        If OtherJctIndex = 0 Then

            Exit Sub

        End If

        ' Parent data is not copied when the form is editing the scratch slot itself.
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

        ' When the form is editing a real junction, or the slot is empty, a fresh tank object is
        ' built so data left from an earlier use cannot leak in.
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New CJctCommon

            'For tank JctObj, decide which pipe geometry exists
            JctObj(0).InitializeJctType(2)
        End If

        ' Control values are transferred first so the scratch copy holds the user's latest,
        ' uncommitted edits.
        Transfer_Tank_Data()

        JctObj(0).CopyMeFrom(FormJctObj, 1)

        Dim PSF As PipeSameAsForm
        PSF = New PipeSameAsForm

        With PSF

            ' In the parent-data path, OtherJctTag arrives as 0.
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex

            'Show the Junction Form and wait until a selection
            'has been made
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

            ' If the dialog is cancelled, FormJctObj keeps the transferred edits, and the scratch
            ' slot is released when the form is editing a real junction.
            If .Cancelled Then

                If CurrentJctIndex > 0 Then JctObj(0) = Nothing

                PSF = Nothing
                Exit Sub

            End If

        End With

        PSF = Nothing

        'Copy JctObj back to FormJctObj, but don't change index, number, ImageSize,
        'position, or selection status
        FormJctObj.CopyMeFrom(JctObj(0), 5)

        'Now, load the tank data to fill/map the FormJctObj to the grids
        LoadFlag = True
        ' LoadFlag stays True while the controls are refilled, so change handlers fired by
        ' Load_TankData do nothing.
        Load_TankData()
        LoadFlag = False

        ' The scratch slot is released only when it is not the junction being edited.
        If CurrentJctIndex > 0 Then JctObj(0) = Nothing

        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub


End Class
#End Region
