Partial Class TankForm
    Inherits System.Windows.Forms.Form


    Public WithEvents TXT_TankPressure As System.Windows.Forms.TextBox
    Public WithEvents TXT_TankTemperature As System.Windows.Forms.TextBox
    Public WithEvents CMB_TankTemperatureUnits As AFTComboBox
    Public WithEvents CMB_TankFluid As AFTComboBox
    Public WithEvents LBL_TankPressure As System.Windows.Forms.Label
    Public WithEvents LBL_TankTemperature As System.Windows.Forms.Label
    Public WithEvents LBL_TankFluid As System.Windows.Forms.Label
    Public WithEvents FRM_TankConditions As System.Windows.Forms.GroupBox
    Public WithEvents CHK_BalanceTankEnergy As System.Windows.Forms.CheckBox
    Public WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Public WithEvents TAB_TankModel As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents BTN_MakePipesSame As System.Windows.Forms.Button
    Public WithEvents BTN_DepthDefault As System.Windows.Forms.Button
    Public WithEvents GRD_PipeData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Public WithEvents TAB_PipeDepthAndLossCoefficiencts As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Public WithEvents BTN_EditTransGrid_FirstTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
    Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_FirstTransient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents BTN_EditTransGrid_SecondTransient As System.Windows.Forms.Button
    Public WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_SecondTransient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_TransientData As C1.Win.C1Command.C1DockingTab
    Public WithEvents FRM_TransientData As System.Windows.Forms.GroupBox
    Public WithEvents OPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Single As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton
    Public WithEvents CMB_EventOperator_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventSecondObject_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventFirstLocation_FirstEvent As AFTComboBox
    Public WithEvents TXT_EventValue_FirstEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventValueUnits_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventParameter_FirstEvent As AFTComboBox
    Public WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
End Class
