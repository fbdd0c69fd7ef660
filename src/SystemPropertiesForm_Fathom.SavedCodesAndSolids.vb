Option Compare Text
Option Strict Off
Option Explicit On

' The rest of SystemPropertiesForm_Fathom: the codes its fluid, property and viscosity choices
' are saved with, the transition fittings option, and the routines that lay out the solids.
Partial Friend Class SystemPropertiesForm_Fathom

    ' Fluid types (CFluid.FluidType), the tags of the database options.
    Private Const UNSPECIFIEDTYPE As Integer = 0
    Private Const FLUIDINFODATABASEINDEX As Integer = 1
    Private Const PCDINDEX As Integer = 2
    Private Const PCDUSERMIXTURETYPE As Integer = 3
    Private Const APIINDEX As Integer = 4
    Private Const BAYERINDEX As Integer = 5

    ' SystemData.VariableProperties, the tags of the property variation options.
    Private Const ConstantProperty As Integer = 0
    Private Const VariableProperty As Integer = 1
    Private Const HeatTracedVariation As Integer = 2
    Private Const HeatTracedMultiFluidVariation As Integer = 3

    ' SystemData.ConstantDensity when density is held constant.
    Private Const ConstantDensity As Integer = -1

    ' SystemData.FractionUnitsType and InterpolationAccuracy, the tags of their options.
    Private Const MassType As Integer = 1
    Private Const MoleType As Integer = 2
    Private Const HighAccuracy As Integer = 1
    Private Const StandardAccuracy As Integer = 2

    ' Viscosity models (CViscosityModel.ViscosityModel), in the order of the model list.
    Private Const Newtonian As Integer = 0
    Private Const Duffy As Integer = 1
    Private Const BullUTS As Integer = 2
    Private Const PowerLaw As Integer = 3
    Private Const HerschBulk As Integer = 4
    Private Const GulliverTable As Integer = 5
    Private Const HerschelTable As Integer = 6

    ' The viscosity constants of a model are numbered from 1: K and n of the power law and
    ' Bingham models, dryness and correction factor of the pulp stock models.
    Private Const ViscosityN1Index As Integer = 1
    Private Const ViscosityN2Index As Integer = 2
    Private Const Drynessindex As Integer = 1
    Private Const CorrectionFactorindex As Integer = 2

    ' mvarFormUsageType: the model's fluid, a pipe's fluid, a group's fluid.
    Private Const USAGETYPE_GENERAL As Integer = 1
    Private Const USAGETYPE_PIPE As Integer = 2
    Private Const USAGETYPE_GROUP As Integer = 3

    Private Enum coreFluidData
        NodeType = USAGETYPE_GENERAL
        PipeType = USAGETYPE_PIPE
        GroupType = USAGETYPE_GROUP
    End Enum

    ' Where the window was opened from.
    Private Enum formparentEnum
        formparentSystem = USAGETYPE_GENERAL
        formparentPipe = USAGETYPE_PIPE
        formparentGroup = USAGETYPE_GROUP
        formparentProjFluids = 4
    End Enum

    Private ReadOnly Property FormUsageType() As formparentEnum
        Get
            Return mvarFormUsageType
        End Get
    End Property

    ' The model's slurry is the simple settling kind.
    Private ReadOnly Property V_AVGLOCAL_SIMPLESLURRYMODE() As Boolean
        Get
            Return COMPDATA.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple
        End Get
    End Property

    ' bh counts activations; bf is set once the form is disposed.
    Private bh As Integer
    Private bf As Boolean

    ' The fittings correction by the laminar-turbulent transition, between the ATKF option and
    ' the none option of the fittings frame.
    Friend WithEvents OPT_Fittings_Transition As New System.Windows.Forms.RadioButton With {
        .Name = "OPT_Fittings_Transition", .AutoSize = True, .Location = New System.Drawing.Point(15, 45),
        .Tag = "3", .Text = "Use Laminar-Turbulent &Transition Method", .UseVisualStyleBackColor = True}

    Private Sub AddFittingsTransitionOption(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Load
        If OPT_Fittings_Transition.Parent Is Nothing Then FRM_NSLFittings.Controls.Add(OPT_Fittings_Transition)
    End Sub

    ' The first tab (the fluid list) is left out when the window edits the project fluids.
    Private Function ShouldHideFirstTab() As Boolean
        Return FormUsageType = formparentEnum.formparentProjFluids
    End Function

    ' The pulp stocks of the Duffy and BHRA methods, their index as the value.
    Private Sub LoadDuffyStockText(ByVal List As AFTComboBox)
        Dim i As Integer
        List.BindStart()
        Do While Not IsNothing(COMPDATA.SystemData.ViscosityData.StockTextDuffy(i))
            List.AFTListAdd(COMPDATA.SystemData.ViscosityData.StockTextDuffy(i), i)
            i = i + 1
        Loop
        List.BindEnd()
    End Sub

    Private Sub LoadBHStockTextIntoCombo(ByVal List As AFTComboBox)
        Dim i As Integer
        List.BindStart()
        Do While Not IsNothing(COMPDATA.SystemData.ViscosityData.StockTextBH(i))
            List.AFTListAdd(COMPDATA.SystemData.ViscosityData.StockTextBH(i), i)
            i = i + 1
        Loop
        List.BindEnd()
    End Sub

    ' The solid property overrides are cleared (the database values stand again).
    Private Sub ClearOverrides()
        CHK_SolidDensityOverride.CheckState = CheckState.Unchecked
        CHK_SolidD50Override.CheckState = CheckState.Unchecked
        CHK_SolidD85Override.CheckState = CheckState.Unchecked
        CHK_SolidMOverride.CheckState = CheckState.Unchecked
        CHK_SolidTermVelParamOverride.CheckState = CheckState.Unchecked
        CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked
    End Sub

    Private Sub ClearSolidProperties()
        TXT_SolidDensity.Text = ""
        TXT_SolidD50.Text = ""
        TXT_SolidD85.Text = ""
        TXT_SolidM.Text = ""
        TXT_SolidTermVelParam.Text = ""
        TXT_SolidBulkModulus.Text = ""
        CMB_SolidName.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' The solid fields follow the solid source: typed in for user solids, read from the list for
    ''' database solids (a field opens when its override is checked), all closed without solids.
    ''' Solid M then follows its calculation option.
    ''' </summary>
    Private Sub ArrangeSolidControlStates()
        Dim UserSolids As Boolean = OPT_SolidSource_User.Checked
        Dim DBSolids As Boolean = OPT_SolidSource_Database.Checked

        CMB_SolidName.Enabled = DBSolids
        SetSolidEntry(TXT_SolidDensity, CMB_SolidDensityUnits, CHK_SolidDensityOverride, UserSolids, DBSolids)
        SetSolidEntry(TXT_SolidD50, CMB_SolidD50Units, CHK_SolidD50Override, UserSolids, DBSolids)
        SetSolidEntry(TXT_SolidD85, CMB_SolidD85Units, CHK_SolidD85Override, UserSolids, DBSolids)
        SetSolidEntry(TXT_SolidBulkModulus, CMB_SolidBulkModulusUnits, CHK_SolidBulkModulusOverride, UserSolids, DBSolids)
        SetSolidEntry(TXT_SolidTermVelParam, Nothing, CHK_SolidTermVelParamOverride, UserSolids, DBSolids)
        CHK_SolidMOverride.Enabled = DBSolids
        OPT_SolidMCalc_User.Enabled = UserSolids Or DBSolids
        OPT_SolidMCalc_Calculated.Enabled = UserSolids Or DBSolids

        If Not (UserSolids Or DBSolids) Then
            CommonControls.EnableTextBox(TXT_SolidM, False, True, False)
            BTN_SlurryCalcM.Enabled = False
        ElseIf OPT_SolidMCalc_User.Checked Then
            OPT_SolidMCalc_User_CheckedChanged(OPT_SolidMCalc_User, EventArgs.Empty)
        Else
            CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
        End If
    End Sub

    Private Sub SetSolidEntry(ByVal Entry As TextBox, ByVal Units As AFTComboBox, ByVal Override As CheckBox, ByVal UserSolids As Boolean, ByVal DBSolids As Boolean)
        Dim Editable As Boolean = UserSolids Or (DBSolids And Override.CheckState = CheckState.Checked)

        CommonControls.EnableTextBox(Entry, Editable, Not (UserSolids Or DBSolids), False)
        If Units IsNot Nothing Then Units.Enabled = Editable
        Override.Enabled = DBSolids
    End Sub

End Class
