' Declares the constructor, disposal and per-instance state of a chart user control. This state
' covers the playback buttons and time labels grouped in a flow panel, a graph set and
' transient-graph object, time-label formatting settings and axis auto-scale flags. It also holds
' private lists of rectangles, colours and saved annotations. Because New has no explicit base
' call, the base constructor runs first, then every field initializer here, and only then
' InitializeComponent.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports System.Drawing
Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is released only on an explicit Dispose call, not during
        ' finalization; the base Dispose below still runs in both cases.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

    Public WithEvents BTN_Play As System.Windows.Forms.Button
    Public WithEvents BTN_Pause As System.Windows.Forms.Button
    Public WithEvents BTN_Record As System.Windows.Forms.Button
    Public WithEvents BTN_DefaultSpeed As System.Windows.Forms.Button
    Public WithEvents BTN_NextStep As System.Windows.Forms.Button
    Public WithEvents BTN_PreviousStep As System.Windows.Forms.Button
    Public WithEvents LBL_Faster As System.Windows.Forms.Label
    Public WithEvents LBL_Slower As System.Windows.Forms.Label
    Public WithEvents LBL_TimeHeader As System.Windows.Forms.Label
    Public WithEvents LBL_Time As System.Windows.Forms.Label
    Public WithEvents LBL_TimeStepHeader As System.Windows.Forms.Label
    Public WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Public WithEvents FRM_Animation As System.Windows.Forms.FlowLayoutPanel

#Region "Variable Declarations"

    ''' <summary>
    ''' WithEvents lets methods of this class handle CGraphSet events through Handles clauses, and
    ''' the instance exists before InitializeComponent runs.
    ''' </summary>
    Friend WithEvents GraphGraphset As New CGraphSet

#End Region

#Region "Series Links Arrays"

    Friend Property ErrorMessages As New List(Of String)

    Private instructions As String = ""

    Friend Property GraphGrTransObj As New cGraphTransient

    ''' <summary>
    ''' Both lists hold references to GraphForm controls, so one control can reach sibling charts;
    ''' each control starts with its own empty lists.
    ''' </summary>
    Friend Property GraphsAll As New List(Of GraphForm)
    Friend Property GraphsToAnimate As New List(Of GraphForm)
    Friend Property TimeLabelDecimals As Integer = 1
    Friend Property TimeLabelUnits As String = "seconds"
    Friend Property TimeLabelFontSize As Integer = 14
    Friend Property TimeLabelLocX As Integer = 99999
    Friend Property TimeLabelLocY As Integer = 99999
    Friend Property TimeLabelShow As Boolean = True

    Friend Property AutoScaleX As Boolean = True
    Friend Property AutoScaleY As Boolean = True
    Friend Property AutoScaleY2 As Boolean = True
    Friend Property GraphFormatIndexes As New List(Of Integer)
    Friend Property PrintPReview As Boolean = False
    ''' <summary>
    ''' Typed Object, so callers must check the runtime type before using it.
    ''' </summary>
    Friend Property GenerationDetails As Object = ""
    Friend Property JunctionLabels As New List(Of JunctionLabelData)

#Region "Rectangle Section"
    Friend PipeAxisXIndex As New List(Of Integer)

#End Region

    Private AnnotationsSaved As New List(Of DevExpress.XtraCharts.TextAnnotation)
    Private tempgraphset As New CGraphSet
#End Region

#Region "SIMCenter Things"
    Private defaultFont As New System.Drawing.Font("Tahoma", 16)

    Private JCTrects As New List(Of Jrect)
    Private PFArects As New List(Of Jrect)

    Private nextRedColors As New List(Of System.Drawing.Color)
    Private nextBlueColors As New List(Of System.Drawing.Color)
    Private dummyY2 As New SecondaryAxisY

    ''' <summary>
    ''' The array has exactly two entries, so any index into it must be 0 or 1.
    ''' </summary>
    Private ScenarioColors() As System.Drawing.Color = {Color.MediumBlue, Color.Black}

    Private CurrentScenarioIndex As Integer = 0
    Private CurrentScenario As String = ""

#End Region

End Class
