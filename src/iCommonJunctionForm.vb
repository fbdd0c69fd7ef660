Option Compare Text

Partial Module JUNCTION

    ' What the shared junction code needs of a junction property window: its common controls
    ' and the junction it shows.
    Friend Interface iCommonJunctionForm
        ''' <summary>
        ''' Gives code outside a window typed access to the controls of a junction property window,
        ''' so one routine can fill or read any window that implements this interface rather than
        ''' each window's own fields. Most members are read-only getters that return the control
        ''' itself, so a caller changes the control's state but cannot replace the control. Four
        ''' values can also be set, and one method asks the window to prepare itself.
        ''' </summary>
        ReadOnly Property cBTN_Constants() As Button
        ReadOnly Property cCHK_DefaultIconSize() As CheckBox
        ReadOnly Property cCHK_DisplayName() As CheckBox
        ReadOnly Property cCHK_DisplayNumber() As CheckBox
        ReadOnly Property cCHK_ElevationSame() As CheckBox
        ReadOnly Property cCMB_BaseAreaType() As AFTComboBox
        ReadOnly Property cCMB_CustomList() As AFTComboBox
        ReadOnly Property cCMB_ElevationUnits() As AFTComboBox
        ReadOnly Property cCMB_IconSize() As AFTComboBox
        ReadOnly Property cCMB_InitialPressureUnits() As AFTComboBox
        ReadOnly Property cCMB_InitialTemperatureUnits() As AFTComboBox
        ReadOnly Property cCMB_Name() As AFTComboBox
        ReadOnly Property cCMB_UserBaseAreaUnits() As AFTComboBox
        ''' <summary>
        ''' Settable, like cFormUsage, cRawDataFileName and FormUsage: unlike the control getters,
        ''' these hold state that shared code can write back into the window.
        ''' </summary>
        Property cCurrentJctIndex() As Integer
        ''' <summary>
        ''' Read-only, so shared code cannot put a different junction object into the window through
        ''' this member.
        ''' </summary>
        ReadOnly Property cFormJCTObj() As CJctCommon
        Property cFormUsage() As GlobalMod.specwinUsageEnum
        ReadOnly Property cFRM_Icon() As GroupBox
        ReadOnly Property cIMG_Icon() As PictureBox
        ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label
        ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label
        ReadOnly Property cLBL_IconSize() As Label
        ReadOnly Property cLBL_InitialTemperature() As Label
        ReadOnly Property cLBL_Loss() As Label
        ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton
        ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton
        ReadOnly Property cOPT_ApplyTransientNone() As RadioButton
        ReadOnly Property cOPT_InitialPressureHead() As RadioButton
        ReadOnly Property cOPT_InitialPressurePressure() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton
        ReadOnly Property cOPT_SpecialCondition_None() As RadioButton
        Property cRawDataFileName() As String
        ReadOnly Property cTab_Specs() As C1.Win.C1Command.C1DockingTabPage
        ReadOnly Property cTXT_BaseArea() As TextBox
        ReadOnly Property cTXT_DesignFactorJct() As TextBox
        ReadOnly Property cTXT_Elevation() As TextBox
        ReadOnly Property cTXT_ElevationOut() As TextBox
        ReadOnly Property cTXT_InitialPressure() As TextBox
        ReadOnly Property cTXT_InitialTemperature() As TextBox
        ReadOnly Property cTXT_JctNumber() As TextBox
        ReadOnly Property cTXT_Loss() As TextBox
        ReadOnly Property cTXT_Notes() As TextBox
        ReadOnly Property cTXT_UserBaseArea() As TextBox
        ''' <summary>
        ''' Has the same type as cFormUsage, but it is a separate member, so an implementer must
        ''' supply both.
        ''' </summary>
        Property FormUsage() As GlobalMod.specwinUsageEnum
        Sub SetupFormBeforeLoad()
    End Interface

End Module
