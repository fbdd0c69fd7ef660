' The partial class exposes the tank editing window through the two shared junction-form
' interfaces, so common junction code can reach its controls and state without knowing the
' concrete form type. Most properties return controls or fields declared in other parts of the
' class, and the two read-write properties pass straight through to CurrentJctIndex and FormUsage.
' Where the tank window has no matching control, the property builds a new, unparented control on
' every read. Callers therefore get a usable object rather than Nothing, but nothing they write to
' it appears on the form or survives to the next read. The fields declared here are WithEvents, so
' Handles clauses elsewhere in the class can bind to their events.
Partial Class TankForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm, JUNCTION.iCommonJunctionTransientform

    Public WithEvents PIC_TransientButtonImage_FirstTransient As System.Windows.Forms.PictureBox
    Public WithEvents PIC_TransientButtonImage_SecondTransient As System.Windows.Forms.PictureBox
    Public WithEvents TXT_PipeDepth As System.Windows.Forms.TextBox
    Public WithEvents FRM_TankGeometry As System.Windows.Forms.GroupBox
    Public WithEvents PIC_AreaTableButtonImage As System.Windows.Forms.PictureBox
    Public WithEvents CMB_TankVolumeUnits As AFTComboBox
    Public WithEvents BTN_EditAreaGrid As System.Windows.Forms.Button
    Public WithEvents GRD_TankVolume As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents OPT_DepthType_Depth As System.Windows.Forms.RadioButton
    Public WithEvents OPT_DepthType_Elevation As System.Windows.Forms.RadioButton
    Public WithEvents CMB_DepthUnits As AFTComboBox
    Public WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Public WithEvents BTN_DAAll As System.Windows.Forms.Button
    Public WithEvents BTN_DANone As System.Windows.Forms.Button
    Public WithEvents BTN_DAManager As System.Windows.Forms.Button
    Public WithEvents LST_DesignAlerts As AFTCheckedListBox
    Public WithEvents LBL_ReferenceElev As System.Windows.Forms.Label
    Public WithEvents CHK_SamePipeElev As System.Windows.Forms.CheckBox
    Public WithEvents CMB_PipeDepthUnits As AFTComboBox

    Public WithEvents FRM_DepthType As System.Windows.Forms.GroupBox
    Public WithEvents OPT_TableTab_DepthType_Depth As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TableTab_DepthType_Elevation As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Bound to the form's own Enter event by the Handles clause, but the body is empty, so focus
    ''' entering the form has no effect here.
    ''' </summary>
    Private Sub TankForm_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

#Region " Implement Forms "

    ''' <summary>
    ''' Properties that return a form field hand shared code the same control object the window
    ''' displays, so text, selections or checked state set through the interface show up on screen.
    ''' </summary>
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property

    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes go directly to CurrentJctIndex with no range or validity check; any bounds
    ''' rule must be kept by the caller.
    ''' </summary>
    Public Property cCurrentJctIndex() As Integer Implements JUNCTION.iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal value As Integer)
            CurrentJctIndex = value
        End Set
    End Property

    ''' <summary>
    ''' A plain pass-through to FormUsage; setting it only stores the enum value and triggers no
    ''' refresh.
    ''' </summary>
    Public Property cFormUsage() As GlobalMod.specwinUsageEnum Implements JUNCTION.iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal value As GlobalMod.specwinUsageEnum)
            FormUsage = value
        End Set
    End Property

    ''' <summary>
    ''' Reads return an empty string whatever was assigned, because the setter discards its value
    ''' and there is no backing field.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements JUNCTION.iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property

    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property

    ''' <summary>
    ''' Each read builds a fresh checkbox. For example, setting cCHK_ElevationSame.Checked = True
    ''' and then reading cCHK_ElevationSame.Checked gives False, because the second read returns
    ''' another new box.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New System.Windows.Forms.CheckBox
        End Get
    End Property

    Public ReadOnly Property cCMB_ElevationUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_IconSize
        Get
            Return CMB_IconSize
        End Get
    End Property

    ''' <summary>
    ''' The initial pressure and temperature members below all follow the same pattern: a new
    ''' unparented control per read. Values set through them are not stored and not shown.
    ''' </summary>
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    ''' <summary>
    ''' Read-only, so interface callers can reach the form's junction object but cannot swap it for
    ''' another one.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj() As CJctCommon Implements JUNCTION.iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property

    Public ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements JUNCTION.iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property

    Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements JUNCTION.iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property

    Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property

    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return New Label
        End Get
    End Property

    ''' <summary>
    ''' Returns the TAB_Notes page, so shared code that asks for the specs tab gets the Notes tab
    ''' page of this window.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Notes
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's own design factor box, unlike the neighbouring initial-condition members
    ''' that build throwaway controls.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return TXT_DesignFactorJct
        End Get
    End Property

    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property

    ''' <summary>
    ''' A new textbox per read; no outlet elevation is kept or displayed by this window through this
    ''' member.
    ''' </summary>
    Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property

    ''' <summary>
    ''' These two options are separate new buttons. Checking one cannot clear the other, because
    ''' WinForms only auto-unchecks radio buttons that share a parent container, and these have
    ''' none.
    ''' </summary>
    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property

    ''' <summary>
    ''' The transient interface gets the window's real Ignore and None options, so reading or
    ''' setting their Checked state acts on the visible controls.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property

    ''' <summary>
    ''' Unlike the two options above, this one is a new unparented button, so code that checks it
    ''' leaves the Ignore and None options on the form unchanged.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransientInfinitePipe
        Get
            Return New RadioButton
        End Get
    End Property

    ''' <summary>
    ''' Each of the three special-condition options is a separate new button on every read. A caller
    ''' that checks Alt1 and then reads None gets a third fresh button, unchecked, with no link to
    ''' the first.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_SpecialCondition_None
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_SpecialCondition_Alt1
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_SpecialCondition_Alt2
        Get
            Return New RadioButton
        End Get
    End Property

    ''' <summary>
    ''' The base-area members return new combo boxes and textboxes with no items or text. Code that
    ''' selects a list index on them must allow for an empty list.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionTransientform.cTXT_UserBaseArea
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_UserBaseAreaUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionTransientform.cTXT_BaseArea
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property

    ''' <summary>
    ''' Upstream and downstream pipe labels are created fresh and never added to the form, so text
    ''' assigned to them is dropped.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_ConnectedPipe_Upstream
        Get
            Return New System.Windows.Forms.Label
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_ConnectedPipe_Downstream
        Get
            Return New System.Windows.Forms.Label
        End Get
    End Property

    ''' <summary>
    ''' The returned button is never placed on the window, so users cannot click it, and handlers
    ''' attached to it stay with that one throwaway instance.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_Constants
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property

    ''' <summary>
    ''' The loss textbox and its label below are also new per read, so a loss value written by
    ''' shared code is not displayed.
    ''' </summary>
    Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionTransientform.cTXT_Loss
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_Loss
        Get
            Return New System.Windows.Forms.Label
        End Get
    End Property

#End Region

End Class
