' Declares the TankForm constructor, its disposal and the controls of its reservoir-model tab, as
' one part of the partial TankForm class. The constructor clears two initialization flags and
' builds the controls through InitializeComponent. It then calls BindStart and BindEnd on the
' eight CMB_Event combo boxes, taking the first event's four before the second event's. Dispose
' releases the components container only on an explicit dispose and then always hands off to the
' base form. The WithEvents fields hold the inputs for pressure limits, liquid surface state,
' reservoir model choice and tank geometry.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports FormManager
Imports VB = Microsoft.VisualBasic
Imports X = CodeBase.Extensions
Imports DevExpress.Utils
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports FileImportExport

Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form
	Implements JUNCTION.iCommonJunctionForm, JUNCTION.iCommonJunctionTransientform

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		' Both RENVEVIA flags are cleared before InitializeComponent runs, so any handler fired
		' while the controls are being created sees them as False.
		RENVEVIAComboBoxesInitialized = False
		RENVEVIAListBoxesInitialized = False
		InitializeComponent()
		' These calls must follow InitializeComponent, because the WithEvents fields start as
		' Nothing until assigned. Each combo gets BindStart followed at once by BindEnd.
		CMB_EventFirstObject_FirstEvent.BindStart()
		CMB_EventFirstObject_FirstEvent.BindEnd()
		CMB_EventFirstLocation_FirstEvent.BindStart()
		CMB_EventFirstLocation_FirstEvent.BindEnd()
		CMB_EventSecondObject_FirstEvent.BindStart()
		CMB_EventSecondObject_FirstEvent.BindEnd()
		CMB_EventSecondLocation_FirstEvent.BindStart()
		CMB_EventSecondLocation_FirstEvent.BindEnd()
		' The same four object and location combos are repeated here for the second event.
		CMB_EventFirstObject_SecondEvent.BindStart()
		CMB_EventFirstObject_SecondEvent.BindEnd()
		CMB_EventFirstLocation_SecondEvent.BindStart()
		CMB_EventFirstLocation_SecondEvent.BindEnd()
		CMB_EventSecondObject_SecondEvent.BindStart()
		CMB_EventSecondObject_SecondEvent.BindEnd()
		CMB_EventSecondLocation_SecondEvent.BindStart()
		CMB_EventSecondLocation_SecondEvent.BindEnd()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so managed members are released only
		' on that path.
		If Disposing Then
			If Not bi Then
				bi = True
			End If
			' The Nothing check keeps the dispose path from failing when no components container
			' was created.
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs on both paths, so the base form's own cleanup is never skipped.
		MyBase.Dispose(Disposing)
	End Sub

    ''' <summary>
    ''' WithEvents lets handlers in the other parts of this class attach to these controls through
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents CMB_SameAs As AFTComboBox
	Public WithEvents BTN_Jump As System.Windows.Forms.Button
	Public WithEvents CMB_Name As AFTComboBox
	Public WithEvents BTN_OK As System.Windows.Forms.Button
	Public WithEvents BTN_Cancel As System.Windows.Forms.Button
	Public WithEvents BTN_Help As System.Windows.Forms.Button
	Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As AFTComboBox
    ''' <summary>
    ''' The minimum and maximum pressure limits each pair a check box with a value text box and a
    ''' units combo.
    ''' </summary>
    Public WithEvents CMB_MinPressureUnits As AFTComboBox
	Public WithEvents TXT_MinPressure As System.Windows.Forms.TextBox
	Public WithEvents CHK_MinPressure As System.Windows.Forms.CheckBox
    Public WithEvents CMB_MaxPressureUnits As AFTComboBox
	Public WithEvents TXT_MaxPressure As System.Windows.Forms.TextBox
	Public WithEvents CHK_MaxPressure As System.Windows.Forms.CheckBox
	Public WithEvents TXT_Polytropic As System.Windows.Forms.TextBox
	Public WithEvents LBL_Polytropic As System.Windows.Forms.Label
	Public WithEvents FRM_Polytropic As System.Windows.Forms.GroupBox
	Public WithEvents TXT_SurfacePressure As System.Windows.Forms.TextBox
	Public WithEvents CMB_SurfacePressureUnits As AFTComboBox
    Public WithEvents CMB_LiquidElevationUnits As AFTComboBox
	Public WithEvents TXT_LiquidElevation As System.Windows.Forms.TextBox
	Public WithEvents TXT_LiquidTemperature As System.Windows.Forms.TextBox
    Public WithEvents CMB_LiquidTemperatureUnits As AFTComboBox
    Public WithEvents TXT_LiquidDensity As System.Windows.Forms.TextBox
    Public WithEvents CMB_LiquidDensityUnits As AFTComboBox
	Public WithEvents CHK_UpdateDensity As System.Windows.Forms.CheckBox
	Public WithEvents LBL_SurfacePressure As System.Windows.Forms.Label
	Public WithEvents LBL_LiquidElevation As System.Windows.Forms.Label
	Public WithEvents LBL_LiquidTemperature As System.Windows.Forms.Label
	Public WithEvents LBL_LiquidDensity As System.Windows.Forms.Label
	Public WithEvents FRM_ReservoirData As System.Windows.Forms.Panel
	''' <summary>
	''' The liquid surface can be given either as an absolute value or as a height from the tank
	''' bottom.
	''' </summary>
	Public WithEvents OPT_LiquidSurfaceType_Absolute As System.Windows.Forms.RadioButton
	Public WithEvents OPT_LiquidSurfaceType_HeightFromBottom As System.Windows.Forms.RadioButton
	''' <summary>
	''' The three reservoir model options are finite closed, finite open and infinite.
	''' </summary>
	Public WithEvents OPT_ReservoirModel_FiniteClosed As System.Windows.Forms.RadioButton
	Public WithEvents OPT_ReservoirModel_FiniteOpen As System.Windows.Forms.RadioButton
	Public WithEvents OPT_ReservoirModel_InfiniteReservoir As System.Windows.Forms.RadioButton
	Public WithEvents FRM_ReservoirModel As System.Windows.Forms.GroupBox
	''' <summary>
	''' These two check boxes mark the initial surface pressure and the initial liquid level as
	''' known.
	''' </summary>
	Public WithEvents CHK_KnownInitial_SurfacePressure As System.Windows.Forms.CheckBox
	Public WithEvents CHK_KnownInitial_LiquidSurfaceLeval As System.Windows.Forms.CheckBox
	Public WithEvents FRM_InitialState As System.Windows.Forms.GroupBox
	Public WithEvents TXT_TankBottom As System.Windows.Forms.TextBox
    Public WithEvents CMB_TankBottomUnits As AFTComboBox
	Public WithEvents TXT_TankHeight As System.Windows.Forms.TextBox
    Public WithEvents CMB_TankHeightUnits As AFTComboBox
	Public WithEvents TXT_TankArea As System.Windows.Forms.TextBox
    Public WithEvents CMB_TankAreaUnits As AFTComboBox
    ''' <summary>
    ''' Constant and variable are the two choices for the tank's cross-sectional area.
    ''' </summary>
    Public WithEvents OPT_TankArea_Variable As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TankArea_Constant As System.Windows.Forms.RadioButton
    Public WithEvents LBL_TankBottom As System.Windows.Forms.Label
    Public WithEvents LBL_CrossSection As System.Windows.Forms.Label
    Public WithEvents LBL_TankHeight As System.Windows.Forms.Label
    Public WithEvents CHK_BalanceReservoirEnergy As System.Windows.Forms.CheckBox
	''' <summary>
	''' This panel and the docking tab page below hold the reservoir controls declared above.
	''' </summary>
	Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents TAB_ReservoirModel As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents CHK_BalanceTankConcentration As System.Windows.Forms.CheckBox
    Public WithEvents CMB_TankPressureUnits As AFTComboBox
End Class
