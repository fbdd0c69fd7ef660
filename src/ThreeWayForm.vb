' A Windows Forms designer partial class whose form implements two junction-form interfaces and
' declares its controls, menu items and editing-state fields. The constructor builds the controls
' with InitializeComponent, then calls BindStart and BindEnd on each of eight combo boxes in turn.
' Dispose releases the designer's component container before handing off to the base form. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Report
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid.Classic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ThreeWayForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevationUnits As CodeBase.AFTComboBox
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As ToolStripMenuItem
    Friend WithEvents mClear As ToolStripMenuItem
    Friend WithEvents mImport As ToolStripMenuItem
    Friend WithEvents mCopy As ToolStripMenuItem
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FRM_LossModel As System.Windows.Forms.GroupBox
    Friend WithEvents TAB_DesignAlerts As C1.Win.C1Command.C1DockingTabPage

    Private mvarFormUsage As GlobalMod.specwinUsageEnum
    'declare form usage
    Public AFTComboBoxesInitialized As Boolean = False
    Public AFTListBoxesInitialized As Boolean = False

    Dim CloseFormFlag As Boolean
    Dim HighlightOn As Integer
    Dim LoadFlag As Boolean

    Public FormJctObj As CJctCommon
    Dim OriginalCustomData As String
    Public Cancelled As Boolean
    ''' <summary>
    ''' In this VB declaration form, all three names share the trailing As Integer, so each one is
    ''' an Integer.
    ''' </summary>
    Public JumpToJctIndex, JumpToPipeIndex, CurrentJctIndex As Integer
    Dim PreviousType As Integer
    ''' <summary>
    ''' Both RowOnFocus and ColOnFocus are Integer, as are the pair on the next line.
    ''' </summary>
    Dim RowOnFocus, ColOnFocus As Integer
    Dim RowOnFocusConst, ColOnFocusConst As Integer
    Dim NumSaveDAIDs As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is sized.
    ''' </summary>
    Dim SaveDAIDs() As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' These calls come after InitializeComponent so the combo boxes already exist; each box
        ' gets BindStart immediately followed by BindEnd.
        CMB_EventFirstObject_FirstEvent.BindStart()
        CMB_EventFirstObject_FirstEvent.BindEnd()

        CMB_EventFirstLocation_FirstEvent.BindStart()
        CMB_EventFirstLocation_FirstEvent.BindEnd()

        CMB_EventSecondObject_FirstEvent.BindStart()
        CMB_EventSecondObject_FirstEvent.BindEnd()

        CMB_EventSecondLocation_FirstEvent.BindStart()
        CMB_EventSecondLocation_FirstEvent.BindEnd()

        CMB_EventFirstObject_SecondEvent.BindStart()
        CMB_EventFirstObject_SecondEvent.BindEnd()

        CMB_EventFirstLocation_SecondEvent.BindStart()
        CMB_EventFirstLocation_SecondEvent.BindEnd()

        CMB_EventSecondObject_SecondEvent.BindStart()
        CMB_EventSecondObject_SecondEvent.BindEnd()

        CMB_EventSecondLocation_SecondEvent.BindStart()
        CMB_EventSecondLocation_SecondEvent.BindEnd()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' A Static local in an instance method keeps its value across calls on the same form
        ' instance.
        Static AlreadyDisposed As Boolean
        If Disposing Then
            If Not AlreadyDisposed Then
                AlreadyDisposed = True
            End If
            ' The components container is disposed only when Disposing is True; with False, only
            ' the base class cleanup runs.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs whether Disposing is True or False.
        MyBase.Dispose(Disposing)
    End Sub

End Class
