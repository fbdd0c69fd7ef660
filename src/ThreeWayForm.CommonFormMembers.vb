' Adapts the three-way junction form to two junction interfaces, so shared junction code and
' shared transient code can reach this form's controls through one fixed set of property names.
' Most properties return a control the form already holds. Whatever the shared code reads, loads
' or selects there is what the user sees, and it stays with the form between calls. Properties for
' which the form has no control of its own build a new control on every get and never add it to
' the form. Reads from those controls give the control's defaults, and anything written to them is
' gone once the caller drops the reference. Both interfaces send their apply-transient None and
' Ignore options to the same pair of radio buttons, so a change made through one interface is
' visible through the other.
Partial Friend Class ThreeWayForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform

#Region "Control Variables"
    ''' <summary>
    ''' Both loss options are declared WithEvents, so handler methods that use Handles clauses
    ''' attach to whatever instance the field holds. If a different control is assigned to one of
    ''' these fields, the handlers move to the new instance and stop firing for the old one.
    ''' </summary>
    Public WithEvents OPT_Loss_CvConstant As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Loss_KvConstant As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The design alerts panel, its label, the four buttons and the checked list box are WithEvents
    ''' fields in the same way. None of them is returned through either interface below, so shared
    ''' junction code cannot reach them by these property names.
    ''' </summary>
    Public WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Public WithEvents BTN_DAAll As System.Windows.Forms.Button
    Public WithEvents BTN_DANone As System.Windows.Forms.Button
    Public WithEvents BTN_DAManager As System.Windows.Forms.Button
    Public WithEvents LST_DesignAlerts As AFTCheckedListBox
#End Region

#Region " LEGACY"
    ' This section is condensed have all the legacy code together.
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_CustomList
        Get
            ' Returns the form's own custom list combo rather than a copy. Items the shared code
            ' loads into it, and any selection it makes, stay on the form and are seen by the
            ' user.
            Return Me.CMB_CustomList
        End Get
    End Property
    ''' <summary>
    ''' The name combo is the form's own instance, so a name the shared code selects or types
    ''' through this property is the one shown on the form.
    ''' </summary>
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_Name
        Get
            Return Me.CMB_Name
        End Get
    End Property
    ''' <summary>
    ''' Passes straight through to CurrentJctIndex, so the shared code and the form read and write a
    ''' single index. The setter does no range check, so any integer, including a negative one, is
    ''' stored exactly as given.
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
    ''' A pass-through to FormUsage, like the index above. A usage set here through the interface is
    ''' the value the rest of the form reads afterwards.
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
    ''' The getter ignores any earlier set and returns an empty string. The setter discards its
    ''' argument, so a caller that stores a file name and reads it back gets the empty string
    ''' instead of its own value.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements JUNCTION.iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal value As String)
            'Do nothing for this junction
        End Set
    End Property
    ''' <summary>
    ''' Returns the form's own junction number box, so text the shared code writes into it is what
    ''' the user sees and edits.
    ''' </summary>
    Public ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return Me.TXT_JctNumber
        End Get
    End Property

    ''' <summary>
    ''' The icon size, display name and display number checkboxes map one-to-one onto the form's
    ''' controls. A Checked state set through the interface shows on screen and persists with the
    ''' form.
    ''' </summary>
    Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return Me.CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return Me.CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return Me.CHK_DisplayNumber
        End Get
    End Property
    ''' <summary>
    ''' Unlike its neighbours, this getter builds a new CheckBox on each call and never places it on
    ''' the form. Checked always reads false on the returned box, and two gets return two different
    ''' objects, so a state set through one get is not seen by the next.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New CheckBox
        End Get
    End Property
    ''' <summary>
    ''' The elevation units, icon size and initial pressure and temperature units combos below are
    ''' all the form's own instances. Unit lists loaded through them remain on the form.
    ''' </summary>
    Public ReadOnly Property cCMB_ElevationUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return Me.CMB_ElevationUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_IconSize
        Get
            Return Me.CMB_IconSize
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return Me.CMB_InitialPressureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return Me.CMB_InitialTemperatureUnits
        End Get
    End Property
    ''' <summary>
    ''' Returns whatever FormJctObj holds at the moment of the get. Shared code therefore works on
    ''' the form's current junction object and not on a value captured earlier.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj() As CJctCommon Implements JUNCTION.iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property
    ''' <summary>
    ''' The icon frame, icon picture box and icon size label are the form's own controls. Shared
    ''' code can change their image, text or visibility and the change shows on the form.
    ''' </summary>
    Public ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements JUNCTION.iCommonJunctionForm.cFRM_Icon
        Get
            Return Me.FRM_Icon
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements JUNCTION.iCommonJunctionForm.cIMG_Icon
        Get
            Return Me.IMG_Icon
        End Get
    End Property
    Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_IconSize
        Get
            Return Me.LBL_IconSize
        End Get
    End Property
    ''' <summary>
    ''' Returns the form's own initial temperature label, so the shared code can relabel or hide it
    ''' on screen.
    ''' </summary>
    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return Me.LBL_InitialTemperature
        End Get
    End Property
    ''' <summary>
    ''' The interface's specs tab is answered with this form's notes tab page. Any shared code that
    ''' shows, hides or selects the specs tab acts on TAB_Notes here.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionForm.cTab_Specs
        Get
            Return Me.TAB_Notes
        End Get
    End Property
    ''' <summary>
    ''' The design factor, elevation, initial pressure, initial temperature and notes boxes are the
    ''' form's own text boxes. Text the shared code writes into them is displayed, and text it reads
    ''' is what the user entered.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return Me.TXT_DesignFactorJct
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Elevation
        Get
            Return Me.TXT_Elevation
        End Get
    End Property
    ''' <summary>
    ''' Builds a new TextBox on each get and never adds it to the form. Text written to it is not
    ''' shown, and a later get returns a different box that does not hold that text.
    ''' </summary>
    Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return Me.TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return Me.TXT_InitialTemperature
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Notes
        Get
            Return Me.TXT_Notes
        End Get
    End Property
    ''' <summary>
    ''' The head and pressure options are the form's own radio buttons. Setting Checked through the
    ''' interface changes the selection the user sees, and reading it reports the user's choice.
    ''' </summary>
    Public ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return Me.OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return Me.OPT_InitialPressure_Pressure
        End Get
    End Property
    ''' <summary>
    ''' Returns the same control as cOPT_ApplyTransient_Ignore on the transient interface. Both
    ''' interfaces therefore read and write a single radio button.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return Me.OPT_ApplyTransient_Ignore
        End Get
    End Property
    ''' <summary>
    ''' Shares OPT_ApplyTransient_None with cOPT_ApplyTransient_None on the transient interface, in
    ''' the same way as the Ignore option above.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return Me.OPT_ApplyTransient_None
        End Get
    End Property
    ''' <summary>
    ''' Each get returns a new RadioButton that belongs to no container on the form. Checked reads
    ''' false, and a true written to it is not seen by the next get, because that get returns
    ''' another instance.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New System.Windows.Forms.RadioButton 'Placeholder variable
        End Get
    End Property
    ''' <summary>
    ''' All three special-condition options are built fresh on every get. Shared code that inspects
    ''' them finds each one unchecked, and a choice it makes through one of them does not carry over
    ''' to a later get.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return New System.Windows.Forms.RadioButton 'Placeholder variable
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return New System.Windows.Forms.RadioButton 'Placeholder variable
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return New System.Windows.Forms.RadioButton 'Placeholder variable
        End Get
    End Property

    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_BaseAreaType
        Get
            ' This is a new RENVEVIAComboBox per call. Any items added or selection made through it
            ' are discarded once the reference is dropped.
            Return New AFTComboBox 'Placeholder variable
        End Get
    End Property

    ''' <summary>
    ''' The user base area text box, its units combo and the base area text box below also build a
    ''' new control on each get. A value entered through one get is absent from the next, and
    ''' nothing of it appears on the form.
    ''' </summary>
    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_UserBaseArea
        Get
            Return New System.Windows.Forms.TextBox 'Placeholder variable
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            Return New AFTComboBox 'Placeholder variable
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_BaseArea
        Get
            Return New System.Windows.Forms.TextBox 'Placeholder variable
        End Get
    End Property

    ''' <summary>
    ''' The upstream and downstream connected pipe labels are new Labels on each get. Text the
    ''' shared code sets on them never appears on this form.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return New System.Windows.Forms.Label 'Placeholder variable
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return New System.Windows.Forms.Label 'Placeholder variable
        End Get
    End Property
    ''' <summary>
    ''' A new Button is built on every get and is not on the form. A handler the shared code
    ''' attaches to it is not tied to any button the user can click here.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionForm.cBTN_Constants
        Get
            Return New System.Windows.Forms.Button 'Placeholder variable
        End Get
    End Property
    ''' <summary>
    ''' The interface's single loss text box and label map to this form's controls that carry the
    ''' suffix 1, TXT_Loss1 and LBL_Loss1. Shared code that fills or relabels the loss field
    ''' therefore acts on that pair.
    ''' </summary>
    Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Loss
        Get
            Return Me.TXT_Loss1
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionForm.cLBL_Loss
        Get
            Return Me.LBL_Loss1
        End Get
    End Property
    Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_TransientModel
        Get
            ' The transient interface's model combo is a new, detached RENVEVIAComboBox on every
            ' call. A selection made through it is not kept between calls.
            Return New AFTComboBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the same control as cOPT_ApplyTransientNone on the common interface, so a selection
    ''' made through either interface is seen by the other.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_None() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            Return Me.OPT_ApplyTransient_None
        End Get
    End Property

    ''' <summary>
    ''' Shares OPT_ApplyTransient_Ignore with cOPT_ApplyTransientIgnore on the common interface.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_Ignore() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            Return Me.OPT_ApplyTransient_Ignore
        End Get
    End Property

    ''' <summary>
    ''' The no-reflections option is a new, detached RadioButton on each get. Shared code that reads
    ''' it always finds it unchecked.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property

    ''' <summary>
    ''' The time, single, dual cyclic and dual sequential start options are the form's own radio
    ''' buttons. The selection the shared code reads or sets is the one shown on the form.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_Time() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            Return Me.OPT_StartTransient_Time
        End Get
    End Property

    Public ReadOnly Property cOPT_StartTransient_Single() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            Return Me.OPT_StartTransient_Single
        End Get
    End Property

    Public ReadOnly Property cOPT_StartTransient_DualCyclic() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            Return Me.OPT_StartTransient_DualCyclic
        End Get
    End Property

    Public ReadOnly Property cOPT_StartTransient_DualSequential() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            Return Me.OPT_StartTransient_DualSequential
        End Get
    End Property

    ''' <summary>
    ''' The first event tab page and its panel are the form's own. Shared code can show, hide or
    ''' select them, and the change is visible.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_FirstEvent() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            Return Me.TAB_Event_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cFRM_EventTab_First() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            Return Me.FRM_EventTab_FirstEvent
        End Get
    End Property
    ''' <summary>
    ''' The first event labels for parameter, operator, value and both objects are the form's
    ''' controls, so the shared code can relabel them on screen.
    ''' </summary>
    Public ReadOnly Property cLBL_EventParameter_FirstEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            Return Me.LBL_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_FirstEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            Return Me.LBL_Operator_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_FirstEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            Return Me.LBL_EventValue_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            Return Me.LBL_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            Return Me.LBL_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            ' The parameter, operator, units, object and location combos are the form's own
            ' RENVEVIAComboBox instances. Items the shared code loads into them stay on the form.
            Return Me.CMB_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            Return Me.CMB_EventOperator_FirstEvent
        End Get
    End Property
    ''' <summary>
    ''' Returns the form's first event value box. Text typed by the user is what the shared code
    ''' reads back here.
    ''' </summary>
    Public ReadOnly Property cTXT_EventValue_FirstEvent() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            Return Me.TXT_EventValue_FirstEvent
        End Get
    End Property
    ''' <summary>
    ''' The value units, object and location combos for the first event are the form's own. Lists
    ''' loaded into them and selections made on them persist with the form.
    ''' </summary>
    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            Return Me.CMB_EventValueUnits_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            Return Me.CMB_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            Return Me.CMB_EventFirstLocation_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            Return Me.CMB_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            Return Me.CMB_EventSecondLocation_FirstEvent
        End Get
    End Property
    ''' <summary>
    ''' The second event members mirror the first event members one for one, each returning the
    ''' control with the matching SecondEvent suffix. Logic written against the first event set can
    ''' be applied unchanged to the second.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_SecondEvent() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            Return Me.TAB_Event_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cFRM_EventTab_Second() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            Return Me.FRM_EventTab_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' The second event labels are the form's own, just as the first event labels are.
    ''' </summary>
    Public ReadOnly Property cLBL_EventParameter_SecondEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            Return Me.LBL_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_SecondEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            Return Me.LBL_Operator_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_SecondEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            Return Me.LBL_EventValue_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            Return Me.LBL_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent() As System.Windows.Forms.Label Implements JUNCTION.iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            Return Me.LBL_EventSecondObject_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' The second event parameter, operator, units, object and location combos and the value box
    ''' are the form's own instances. Their contents stay on the form between calls.
    ''' </summary>
    Public ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            Return Me.CMB_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            Return Me.CMB_EventOperator_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cTXT_EventValue_SecondEvent() As System.Windows.Forms.TextBox Implements JUNCTION.iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            Return Me.TXT_EventValue_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            Return Me.CMB_EventValueUnits_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            Return Me.CMB_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            Return Me.CMB_EventFirstLocation_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            Return Me.CMB_EventSecondObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox Implements JUNCTION.iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            Return Me.CMB_EventSecondLocation_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' The absolute and relative options are the form's own radio buttons. The choice read through
    ''' the interface is the one the user made on screen.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            Return Me.OPT_AbsoluteTransient_Absolute
        End Get
    End Property
    Public ReadOnly Property cOPT_AbsoluteTransient_Relative() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            Return Me.OPT_AbsoluteTransient_Relative
        End Get
    End Property
    ''' <summary>
    ''' The first transient tab, panel, data grid, edit and graph buttons, and repeat checkbox are
    ''' all the form's controls. Rows the shared code loads into the grid stay on the form and are
    ''' what the user sees.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_FirstTransient() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            Return Me.TAB_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cFRM_TransientTab_FirstTransient() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            Return Me.FRM_TransientTab_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements JUNCTION.iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            Return Me.GRD_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            Return Me.BTN_EditTransGrid_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowGraph_FirstTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            Return Me.BTN_ShowGraph_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            Return Me.CHK_RepeatTransient_FirstTransient
        End Get
    End Property

    ''' <summary>
    ''' The second transient members mirror the first, each returning the control with the
    ''' SecondTransient suffix. Grid data and the repeat setting persist on the form in the same
    ''' way.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_SecondTransient() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            Return Me.TAB_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_SecondTransient() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            Return Me.FRM_TransientTab_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements JUNCTION.iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            Return Me.GRD_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            Return Me.BTN_EditTransGrid_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_SecondTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            Return Me.BTN_ShowGraph_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient() As System.Windows.Forms.CheckBox Implements JUNCTION.iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            Return Me.CHK_RepeatTransient_SecondTransient
        End Get
    End Property

    ''' <summary>
    ''' The failure absolute and relative options each return a new RadioButton on every get. Both
    ''' read unchecked, and a selection made through them is not kept.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As System.Windows.Forms.RadioButton Implements JUNCTION.iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property

    ''' <summary>
    ''' The closing failure tab page is built new on every get and is never added to the form's tab
    ''' set, so showing or selecting it has no effect on screen.
    ''' </summary>
    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            Return New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    ''' <summary>
    ''' A new Panel on every get, outside the form; controls added to it are not displayed.
    ''' </summary>
    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            Return New System.Windows.Forms.Panel
        End Get
    End Property

    ''' <summary>
    ''' The closing failure grid is a new grid on each get. Rows written into it are lost when the
    ''' reference is dropped, and a later get returns a different grid without those rows.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements JUNCTION.iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property

    ''' <summary>
    ''' The closing failure edit and graph buttons are new Buttons on each get. Handlers attached to
    ''' them are not tied to anything the user can click on this form.
    ''' </summary>
    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property

    ''' <summary>
    ''' The opening failure tab page, like the closing one, is built fresh on every get and does not
    ''' belong to the form.
    ''' </summary>
    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            Return New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    ''' <summary>
    ''' A new, detached Panel on each get, the same as on the closing side.
    ''' </summary>
    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As System.Windows.Forms.Panel Implements JUNCTION.iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            Return New System.Windows.Forms.Panel
        End Get
    End Property

    ''' <summary>
    ''' The opening failure grid is a new grid on every get. Data written into it does not reach a
    ''' later get or the screen.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements JUNCTION.iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property

    ''' <summary>
    ''' A new edit Button on each get, detached from the form like the closing failure buttons.
    ''' </summary>
    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property

    ''' <summary>
    ''' The opening failure graph button is built fresh on every get, so two gets never return the
    ''' same instance.
    ''' </summary>
    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As System.Windows.Forms.Button Implements JUNCTION.iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
#End Region

End Class
