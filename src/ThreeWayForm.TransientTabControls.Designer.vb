Partial Friend Class ThreeWayForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm, JUNCTION.iCommonJunctionTransientform

    Public WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_FirstEvent As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents CMB_EventOperator_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As AFTComboBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventValueUnits_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventParameter_SecondEvent As AFTComboBox
    Public WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_SecondEvent As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_Event As C1.Win.C1Command.C1DockingTab
    Public WithEvents FRM_Event As System.Windows.Forms.GroupBox
    Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Public WithEvents PIC_TransientButtonImage_FirstTransient As System.Windows.Forms.PictureBox
    Public WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
    Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents BTN_EditTransGrid_FirstTransient As System.Windows.Forms.Button
    Public WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_FirstTransient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Public WithEvents PIC_TransientButtonImage_SecondTransient As System.Windows.Forms.PictureBox
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents BTN_EditTransGrid_SecondTransient As System.Windows.Forms.Button
    Public WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_SecondTransient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_TransientData As C1.Win.C1Command.C1DockingTab
    Public WithEvents FRM_TransientData As System.Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Public WithEvents TAB_Transient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Public WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Public WithEvents TXT_InitialPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_InitialPressureUnits As AFTComboBox
    Public WithEvents OPT_InitialPressure_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents OPT_InitialPressure_Head As System.Windows.Forms.RadioButton
    Public WithEvents CMB_InitialTemperatureUnits As AFTComboBox
    Public WithEvents TXT_InitialTemperature As System.Windows.Forms.TextBox
    Public WithEvents LBL_InitialTemperature As System.Windows.Forms.Label
    Public WithEvents FRM_InitialPressure As System.Windows.Forms.GroupBox
    Public WithEvents TXT_DesignFactorJct As System.Windows.Forms.TextBox
End Class
