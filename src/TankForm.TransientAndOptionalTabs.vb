Partial Friend Class TankForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Each field is WithEvents, so any handler with a Handles clause on it follows the control the
    ''' field holds. Putting a new control in the field moves those handlers to it, and setting it
    ''' to Nothing detaches them. The fields are Public, so code outside the form can do either.
    ''' </summary>
    Public WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    ''' <summary>
    ''' FRM_EventTab_FirstEvent reaches the shared junction code as cFRM_EventTab_First, without the
    ''' Event suffix, so a search by that property name will not find this field.
    ''' </summary>
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    ''' <summary>
    ''' cTAB_Event_FirstEvent returns this field itself, so the shared code works on this very page
    ''' and anything it changes shows on the dialog.
    ''' </summary>
    Public WithEvents TAB_Event_FirstEvent As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' Renaming a field here means updating every Handles clause that names it, or the project no
    ''' longer compiles.
    ''' </summary>
    Public WithEvents CMB_EventParameter_SecondEvent As AFTComboBox
    ''' <summary>
    ''' Each second-event control in this group is handed out unchanged by a matching c-prefixed
    ''' property of iCommonJunctionTransientform; putting a different control in one of these fields
    ''' changes what the shared transient code reads and sets.
    ''' </summary>
    Public WithEvents CMB_EventValueUnits_SecondEvent As AFTComboBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventOperator_SecondEvent As AFTComboBox
    Public WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    ''' <summary>
    ''' Like its first-event partner, this panel is exposed as cFRM_EventTab_Second, again dropping
    ''' the Event suffix.
    ''' </summary>
    Public WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_SecondEvent As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_Event As C1.Win.C1Command.C1DockingTab
    Public WithEvents FRM_Event As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Only two apply-transient buttons are held as fields here, Ignore and None, and both are
    ''' passed out by reference through their c-prefixed properties.
    ''' </summary>
    Public WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ApplyTransient_None As System.Windows.Forms.RadioButton
    Public WithEvents FRM_ApplyTransient As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' CMB_TransientModel is what cCMB_TransientModel returns, so the shared transient code fills
    ''' and reads this same list.
    ''' </summary>
    Public WithEvents CMB_TransientModel As AFTComboBox
    Public WithEvents LBL_TransientType As System.Windows.Forms.Label
    ''' <summary>
    ''' Names that begin with an underscore, like _FRM_TabFolder_3, are used as they stand in any
    ''' Handles clause or code that names them.
    ''' </summary>
    Public WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Public WithEvents TAB_Transient As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Public WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Public WithEvents TXT_DesignFactorJct As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Label12 keeps its designer-assigned name; a Handles clause or other code that refers to it
    ''' must use that name as it stands.
    ''' </summary>
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents FRM_Design As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' BTN_ChangeIcon passes IMG_Icon and FormJctObj, the form's working junction copy, to
    ''' ChangeJctIcon.
    ''' </summary>
    Public WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Public WithEvents CMB_IconSize As AFTComboBox
    Public WithEvents CHK_DefaultIconSize As System.Windows.Forms.CheckBox
    Public WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Public WithEvents LBL_IconSize As System.Windows.Forms.Label
    Public WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_4 As System.Windows.Forms.Panel
    Public WithEvents TAB_Optional As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents OPT_IncludeCost_All As System.Windows.Forms.RadioButton
    Public WithEvents OPT_IncludeCost_CostReportOnly As System.Windows.Forms.RadioButton
    Public WithEvents OPT_IncludeCost_DoNotInclude As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Sizing As System.Windows.Forms.GroupBox
    Public WithEvents BTN_SetJctCost As System.Windows.Forms.Button
    Public WithEvents LST_CostsInfo As AFTListBox
    Public WithEvents LBL_CostDBDesc As System.Windows.Forms.Label
    Public WithEvents _FRM_TabFolder_5 As System.Windows.Forms.Panel
    Public WithEvents TAB_Sizing As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' CheckNotesOnTab is run on TXT_Notes against TAB_Notes when the box loses focus and again
    ''' after BTN_ClearText empties it.
    ''' </summary>
    Public WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Public WithEvents BTN_ClearText As System.Windows.Forms.Button
    Public WithEvents _FRM_TabFolder_6 As System.Windows.Forms.Panel
    Public WithEvents TAB_Notes As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents LST_Undefined As AFTListBox
    Public WithEvents LBL_Undefined As System.Windows.Forms.Label
    Public WithEvents _FRM_TabFolder_7 As System.Windows.Forms.Panel
    ''' <summary>
    ''' TAB_Status is the page the FormUsage setter hides when the form is put into global edit.
    ''' </summary>
    Public WithEvents TAB_Status As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_Specs As C1.Win.C1Command.C1DockingTab
    Public WithEvents CMB_ElevationUnits As AFTComboBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents LBL_ZeroDepthMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' SetupReadOnly makes LBL_ReadOnly visible and moves its left and top to BTN_OK's, so the
    ''' label's designer position is replaced in read-only mode.
    ''' </summary>
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    ''' <summary>
    ''' In read-only mode LBL_SameAs is disabled together with CMB_SameAs, so no same-as copy can be
    ''' started.
    ''' </summary>
    Public WithEvents LBL_SameAs As System.Windows.Forms.Label
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    ''' <summary>
    ''' LBL_CustomList is disabled with CMB_CustomList in read-only mode, which stops a custom type
    ''' from being loaded over the shown data.
    ''' </summary>
    Public WithEvents LBL_CustomList As System.Windows.Forms.Label
    Public WithEvents LBL_NeededPipes As System.Windows.Forms.Label

#End Region 'Windows Form Designer generated code
End Class
