Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The property window every junction kind shares: number, name, elevation and notes, with the
''' junction copied into FormJctObj on load and copied back on OK. Each kind's window adds its own
''' entries in LoadTypeData and writes them into FormJctObj in SaveTypeData.
''' </summary>
Friend Class JunctionForm
    Implements JUNCTION.iCommonJunctionForm

    Public FormJctObj As CJctCommon
    Public CurrentJctIndex As Integer
    Private mvarRawDataFileName As String = ""

    ' Adds the kind's own entries, reading FormJctObj.
    Protected Overridable Sub LoadTypeData()
    End Sub

    ' Writes the kind's entries into FormJctObj; False keeps the window open.
    Protected Overridable Function SaveTypeData() As Boolean
        SaveTypeData = True
    End Function

    ''' <summary>
    ''' Copies the junction into a temporary object of its kind and fills the window from it; the
    ''' stored junction is only written on OK.
    ''' </summary>
    Public Sub SetupFormBeforeLoad() Implements JUNCTION.iCommonJunctionForm.SetupFormBeforeLoad
        FormJctObj = New CJctCommon
        FormJctObj.InitializeJctType(JctObj(CurrentJctIndex).JctType)
        FormJctObj.ThisIsATempObj = True
        If CurrentJctIndex > 0 Then JctObj(CurrentJctIndex).SetConnectedPipes(True)
        FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
        FormJctObj.JctIndex = CurrentJctIndex
        FormJctObj.SpecificJunctionType.ParentJctIndex = 0 - CurrentJctIndex
        LoadJctData()
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview Or FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview Then
            SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        End If
    End Sub

    ' Fills the window from custom junction type CustomIndex instead.
    Public Sub ShowCustomJctEdit(ByRef CustomIndex As Integer)
        Dim ErrorCode As Integer
        Dim ErrString As String = ""
        With COMPDATA.CustomJctObj(CustomIndex)
            .SetUpCustomData(ErrorCode, ErrString)
            FormJctObj.SetInternalToCustomJct(COMPDATA.CustomJctObj(CustomIndex))
            FormJctObj.CustomName = .CustomName
            .UnloadCustomData()
        End With
        LoadJctData()
    End Sub

    Private Sub LoadJctData()
        ClearEntries()
        Me.Text = FormJctObj.SpecificJunctionType.JctTypeName & " Properties"
        TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
        SetupJctName(Me)
        AddEntry("Number", TXT_JctNumber)
        AddEntry("Name", CMB_Name)
        AddValue("Elevation", FormJctObj.Elevation, FormJctObj.ElevationUnits, UnitTypeEnum.UnitType_Length)
        LoadTypeData()
        TXT_Notes.Text = FormJctObj.Notes
    End Sub

    ' The name shows from its start: filled before the table laid the list out, its text box kept
    ' only the name's end in view (the caret goes to the end and back, which scrolls it).
    Private Sub JunctionForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        CMB_Name.SelectionStart = Len(CMB_Name.Text) : CMB_Name.SelectionStart = 0
    End Sub

    Protected Overrides Function SaveData() As Boolean
        FormJctObj.Name = Trim(CMB_Name.Text)
        FormJctObj.ElevationUnits = EntryUnits("Elevation")
        FormJctObj.Elevation = EntryValue("Elevation")
        FormJctObj.Notes = TXT_Notes.Text
        If Not SaveTypeData() Then Return False
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        SaveData = True
    End Function

#Region " iCommonJunctionForm "

    Public Property cCurrentJctIndex() As Integer Implements JUNCTION.iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal Value As Integer)
            CurrentJctIndex = Value
        End Set
    End Property

    Public Property cFormUsage() As GlobalMod.specwinUsageEnum Implements JUNCTION.iCommonJunctionForm.cFormUsage, JUNCTION.iCommonJunctionForm.FormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal Value As GlobalMod.specwinUsageEnum)
            FormUsage = Value
        End Set
    End Property

    Public Property cRawDataFileName() As String Implements JUNCTION.iCommonJunctionForm.cRawDataFileName
        Get
            Return mvarRawDataFileName
        End Get
        Set(ByVal Value As String)
            mvarRawDataFileName = Value
        End Set
    End Property

    Public ReadOnly Property cBTN_Constants() As Button Implements JUNCTION.iCommonJunctionForm.cBTN_Constants
        Get
            Return New Button
        End Get
    End Property

    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_CustomList
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_ElevationUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return EntryUnitsCombo("Elevation")
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_IconSize
        Get
            Return New AFTComboBox
        End Get
    End Property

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

    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cFormJCTObj() As CJctCommon Implements JUNCTION.iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property

    Public ReadOnly Property cFRM_Icon() As GroupBox Implements JUNCTION.iCommonJunctionForm.cFRM_Icon
        Get
            Return New GroupBox
        End Get
    End Property

    Public ReadOnly Property cIMG_Icon() As PictureBox Implements JUNCTION.iCommonJunctionForm.cIMG_Icon
        Get
            Return New PictureBox
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_IconSize() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_IconSize
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_InitialTemperature() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_Loss() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_Loss
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cTab_Specs() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionForm.cTab_Specs
        Get
            Return New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_BaseArea
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Elevation() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Elevation
        Get
            Return EntryEdit("Elevation")
        End Get
    End Property

    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property

    Public ReadOnly Property cTXT_Loss() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Loss
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Notes() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property

    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_UserBaseArea
        Get
            Return New TextBox
        End Get
    End Property
#End Region

End Class
