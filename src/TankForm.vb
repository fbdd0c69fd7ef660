' Declares the designer-generated part of a tank junction form: the controls it holds, the two
' junction form interfaces it implements, and the state fields it keeps for each open form.
Option Compare Text
Option Explicit On
Option Strict On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class TankForm
	Inherits System.Windows.Forms.Form
	Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets Handles clauses in the class bind to these controls' events, and assigning a
	''' different control to one of these fields moves those handlers to the new object.
	''' </summary>
	Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
	Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
	Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents IMG_ReservoirDiagram As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_PipeLocationBasis As System.Windows.Forms.Panel
    Friend WithEvents FRM_LiquidSurfaceBasis As System.Windows.Forms.Panel
    Friend WithEvents BTN_PipeDetails As System.Windows.Forms.Button
	Friend WithEvents FRM_TankArea As System.Windows.Forms.Panel
	Friend WithEvents BTN_VariableTankArea As System.Windows.Forms.Button
	Friend WithEvents LBL_TankVolumeUnits As System.Windows.Forms.Label
	Friend WithEvents FRM_PipeDepth As System.Windows.Forms.Panel
	Friend WithEvents FRM_LiquidElevation As System.Windows.Forms.Panel
	Friend WithEvents FRM_TankHeight As System.Windows.Forms.Panel
	Friend WithEvents TAB_DesignAlerts As C1.Win.C1Command.C1DockingTabPage
	Friend WithEvents LBL_PipeDepthUnits As System.Windows.Forms.Label
	Friend WithEvents FRM_VariableTankDiagram As System.Windows.Forms.Panel
	Friend WithEvents LBL_TankVolume As System.Windows.Forms.Label
	Friend WithEvents LBL_TankLevel As System.Windows.Forms.Label
	Friend WithEvents IMG_VariableTankAreaDiagram As System.Windows.Forms.PictureBox
	Friend WithEvents LBL_TankDiagramBottom As System.Windows.Forms.Label

#Region " Class Variable Declarations "
    Private ReservoirTypeFiniteClosed As Integer
    ''' <summary>
    ''' Boolean fields start as False, so these read as not yet initialized until code in the class
    ''' sets them.
    ''' </summary>
    Public RENVEVIAComboBoxesInitialized As Boolean

    Public RENVEVIAListBoxesInitialized As Boolean
    Private mvarFormUsage As GlobalMod.specwinUsageEnum
    ''' <summary>
    ''' Dim at class level declares Private fields, so these flags and focus positions are visible
    ''' only inside this class; the Integers start at 0.
    ''' </summary>
    Dim isShown As Boolean
    Dim LoadFlag As Boolean
    Dim CloseFormFlag As Boolean
    Dim RowOnFocus As Integer
    Dim ColOnFocus As Integer
    Dim HighlightOn As Integer
    Dim Popup As Integer

    Public FormJctObj As CJctCommon
    Dim OriginalCustomData As String
    Dim GridLeftShow As Single
    Dim GridClickY As Single
    Dim GridCellChange As Boolean
    Dim PreviousType As Integer
    Dim FillGrid As Boolean
    ''' <summary>
    ''' Public fields, so code outside the form can read or set them directly; under Option Strict
    ''' On, any value assigned to the Integer ones must already be an Integer or widen to one.
    ''' </summary>
    Public Cancelled As Boolean
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer
    Dim ChempakInitializedFlag As Boolean

    Private NumSaveDAIDs As Integer
    ''' <summary>
    ''' Declared without bounds, SaveDAIDs is Nothing until it is sized with ReDim or assigned, so
    ''' reading its elements or Length before then throws.
    ''' </summary>
    Private SaveDAIDs() As Integer
#End Region

End Class
