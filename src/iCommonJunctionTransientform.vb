Option Compare Text

Partial Module JUNCTION

    ' The transient and event controls of a junction property window.
    Friend Interface iCommonJunctionTransientform
        Inherits iCommonJunctionForm
        ''' <summary>
        ''' Extends the junction window contract with the controls for two transients, two failure
        ''' transients (opening and closing) and two events, so shared transient code can work on
        ''' any such window. Because it inherits iCommonJunctionForm, an implementer must also
        ''' supply every member of that interface. Each transient is reached through a matching
        ''' panel, tab page, grid, edit button and graph button. Each event is reached through its
        ''' combo boxes, labels and value box. A name's suffix picks which member of the pair is
        ''' meant.
        ''' </summary>
        ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As Button
        ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As Button
        ReadOnly Property cBTN_EditTransGrid_FirstTransient() As Button
        ReadOnly Property cBTN_EditTransGrid_SecondTransient() As Button
        ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As Button
        ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As Button
        ReadOnly Property cBTN_ShowGraph_FirstTransient() As Button
        ReadOnly Property cBTN_ShowGraph_SecondTransient() As Button
        ReadOnly Property cCHK_RepeatTransient_FirstTransient() As CheckBox
        ReadOnly Property cCHK_RepeatTransient_SecondTransient() As CheckBox
        ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox
        ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTComboBox
        ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTComboBox
        ''' <summary>
        ''' Only one transient model combo is declared, with no First/Second suffix, so it serves
        ''' the whole window rather than one transient.
        ''' </summary>
        ReadOnly Property cCMB_TransientModel() As AFTComboBox
        ReadOnly Property cFRM_EventTab_First() As Panel
        ReadOnly Property cFRM_EventTab_Second() As Panel
        ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As Panel
        ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As Panel
        ReadOnly Property cFRM_TransientTab_FirstTransient() As Panel
        ReadOnly Property cFRM_TransientTab_SecondTransient() As Panel
        ''' <summary>
        ''' The four data grids follow the same First/Second and Opening/Closing pairing as the
        ''' panels above, so shared code can pick a grid by the same suffix it used for the panel.
        ''' </summary>
        ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ReadOnly Property cLBL_EventFirstObject_FirstEvent() As Label
        ReadOnly Property cLBL_EventFirstObject_SecondEvent() As Label
        ReadOnly Property cLBL_EventParameter_FirstEvent() As Label
        ReadOnly Property cLBL_EventParameter_SecondEvent() As Label
        ReadOnly Property cLBL_EventSecondObject_FirstEvent() As Label
        ReadOnly Property cLBL_EventSecondObject_SecondEvent() As Label
        ReadOnly Property cLBL_EventValue_FirstEvent() As Label
        ReadOnly Property cLBL_EventValue_SecondEvent() As Label
        ReadOnly Property cLBL_Operator_FirstEvent() As Label
        ReadOnly Property cLBL_Operator_SecondEvent() As Label
        ''' <summary>
        ''' The Absolute and Relative choice comes in two pairs, one for the normal transients and
        ''' one for the failure transients. Each pair is shared by both transients of its kind
        ''' rather than split by First/Second.
        ''' </summary>
        ReadOnly Property cOPT_AbsoluteTransient_Absolute() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransient_Relative() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As RadioButton
        ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As RadioButton
        ''' <summary>
        ''' These three radio buttons are separate members from cOPT_ApplyTransientIgnore,
        ''' cOPT_ApplyTransientInfinitePipe and cOPT_ApplyTransientNone of iCommonJunctionForm,
        ''' because the names differ by the underscore, so a window implementing this interface must
        ''' supply both sets.
        ''' </summary>
        ReadOnly Property cOPT_ApplyTransient_Ignore() As RadioButton
        ReadOnly Property cOPT_ApplyTransient_None() As RadioButton
        ReadOnly Property cOPT_ApplyTransient_NoReflections() As RadioButton
        ''' <summary>
        ''' The four start options carry no First/Second suffix, so one set serves the whole window.
        ''' </summary>
        ReadOnly Property cOPT_StartTransient_DualCyclic() As RadioButton
        ReadOnly Property cOPT_StartTransient_DualSequential() As RadioButton
        ReadOnly Property cOPT_StartTransient_Single() As RadioButton
        ReadOnly Property cOPT_StartTransient_Time() As RadioButton
        ''' <summary>
        ''' The event and transient tab pages mirror the panels declared above, suffix for suffix,
        ''' so each transient and each event has both a panel member and a tab page member.
        ''' </summary>
        ReadOnly Property cTAB_Event_FirstEvent() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTAB_Event_SecondEvent() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTAB_TransientData_FirstTransient() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTAB_TransientData_SecondTransient() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTXT_EventValue_FirstEvent() As TextBox
        ReadOnly Property cTXT_EventValue_SecondEvent() As TextBox
    End Interface

End Module
