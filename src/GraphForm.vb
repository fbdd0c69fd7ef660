' Option Compare Text makes string comparisons and Like tests in this file ignore case and follow
' the culture's text order. The class holds the declared state of a UserControl built around a
' DevExpress chart: C1 context menus, commands, links and a toolbar, timers, track bars and
' labels, and fields for page setup, animation, selection, annotations and dragging. Fields
' declared WithEvents let methods with Handles clauses attach to their events, so renaming one of
' these fields also breaks those bindings.
Option Compare Text

Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraCharts
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' In the C1Command library a C1Command carries an action, and a C1CommandLink places a command
    ''' inside a menu or toolbar, so the numbered links here are placements and not separate
    ''' actions.
    ''' </summary>
    Friend WithEvents cmData As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink20 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink21 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_CopyPoint As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink22 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_CopySeries As C1.Win.C1Command.C1Command
    Friend WithEvents tbtest As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink24 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_FmtAxisY2 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink19 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_ShowHeader As C1.Win.C1Command.C1Command
    Friend WithEvents chkAutoScale As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_gr_GraphGuide As C1.Win.C1Command.C1Command
    Friend WithEvents tsb_GraphGuide As C1.Win.C1Command.C1ToolBar
    Friend WithEvents tb_gr_GraphGuideLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Tim_GraphGuide As System.Windows.Forms.Timer
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents lblAnimation As System.Windows.Forms.Label
    Friend WithEvents cmTimeLabel As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink23 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_TimeShow As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_timeUnits As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink30 As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' A C1CommandControl shows a Windows Forms control, such as a panel holding a track bar and a
    ''' label, as an item inside a C1 menu.
    ''' </summary>
    Friend WithEvents tb_gr_timeFontSize As C1.Win.C1Command.C1CommandControl
    Friend WithEvents pnlFontTime As System.Windows.Forms.Panel
    Friend WithEvents tblTime As CodeBase.AFTTrackBar
    Friend WithEvents lblFontTime As System.Windows.Forms.Label
    Friend WithEvents TimRefresh As System.Windows.Forms.Timer
    Friend WithEvents C1CommandLink28 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_FindMaximum As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink26 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_FindMinimum As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink25 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_CreateAnnotationforPoint As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink29 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink31 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_TimeDecimalPlaces As C1.Win.C1Command.C1CommandControl
    Friend WithEvents tb_gr_TimeDecimals As C1.Win.C1Command.C1CommandControl
    Friend WithEvents pnlTimeDecimals As System.Windows.Forms.Panel
    Friend WithEvents tbTimeDecimals As CodeBase.AFTTrackBar
    Friend WithEvents lblTimeDecimals As System.Windows.Forms.Label
    Friend WithEvents tb_gr_TimeResetLink32 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_TimeReset As C1.Win.C1Command.C1Command
    Friend WithEvents pnlTime As System.Windows.Forms.Panel
    Friend WithEvents C1CommandLink27 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_AddToPFATable As C1.Win.C1Command.C1Command
    Friend WithEvents cmPFA As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_gr_RemoveFromPFATableLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_RemoveFromPFATable As C1.Win.C1Command.C1Command
    Friend WithEvents tt_graph As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents C1CommandLink32 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents chkLogarithmic As System.Windows.Forms.CheckBox
    Friend WithEvents lblLogarithmic As System.Windows.Forms.Label
    Friend WithEvents C1CommandLink33 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_GenerationDetails As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink34 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_LegendDirection As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_ExportExcelLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_ExportExcel As C1.Win.C1Command.C1Command

    ''' <summary>
    ''' The page-setup values are plain public fields, so any caller can set them directly and
    ''' nothing checks their range when they are assigned.
    ''' </summary>
    Public MarginLeft As Int32
    Public MarginRight As Int32
    Public MarginTop As Int32
    Public MarginBottom As Int32
    Public Orientation As Int32 'Landscape or portrait
    Public PaperSize As Int32
    Public PaperBin As Int32
    Public DeviceName As String

    ''' <summary>
    ''' The step counters are Int32 and hold only whole steps. CurrentTime is a Single, which keeps
    ''' about seven significant digits: 1234.567 is stored as written, but 123456.78 is rounded.
    ''' </summary>
    Public CurrentStep As Int32
    Public CurrentTime As Single
    Public LastStep As Int32
    ''' <summary>
    ''' CancelAnimation is the only Public flag of these three, so code outside the class can ask
    ''' for a stop. The finished and paused flags can change only from inside the class.
    ''' </summary>
    Private FinishedAnimation As Boolean
    Public CancelAnimation As Boolean
    Private PauseAnimation As Boolean
    Private mvarAnimationMode As GlobalMod.AnimationModeEnum
    Private SkipSteps As Int32
    Private TimeFactor As Single
    Public PlotType As Int32
    Public AnimationType As GlobalMod.paramValEnum
    Private DelaySpeed As Single
    Private mvarTimerAnimation As Boolean
    Private AnchorX As Single
    Private AnchorY As Single
    Friend AnimtaionTimeUnits As String
    Public RunningSolverForSystemCurve As Boolean
    Public EqualXDataPoints As Boolean
    Private mGraphExists As Boolean

    ''' <summary>
    ''' These hold the state for recording animation frames: a running count, a text prefix and an
    ''' on/off flag. All three start at 0, Nothing and False.
    ''' </summary>
    Private AnimationBitmapCount As Int32
    Private AnimationBitmapPrefix As String
    Private RecordAnimation As Boolean

#Region "Properties"

#End Region

#Region "New Animation"

    ''' <summary>
    ''' RaiseEvent calls the handlers one after another on the raising thread, in the order they
    ''' subscribed. When no handler is subscribed, raising the event does nothing.
    ''' </summary>
    Public Event AnimationStepped As AnimationSteppedEventHandler

#End Region

#Region "Time Label"

#End Region

#Region "AutoScale"

#End Region

#Region "Formatting"

#End Region

#Region "PrintPReview"

#End Region

#Region "Details"

#End Region

#Region "Annotations"

    Private Jseries As Series

#End Region

#Region "Datatips"

    ''' <summary>
    ''' Because the field is typed Object, it can hold any chart element, so code that reads it must
    ''' test the actual type before casting.
    ''' </summary>
    Private currentGraphObject As Object

#End Region

#Region "Save"

#End Region

#Region "Selecting Points in Pipe"

    ''' <summary>
    ''' Both lists are created at declaration. They are therefore empty, but never Nothing, as soon
    ''' as the control is constructed.
    ''' </summary>
    Private _SeriesPipesAndSections As New List(Of PipeAndSection)

    Private _PFARecords As New List(Of SeriesAndPointIndex)

#End Region

#Region "Mouse Move to Drag Positions"

    ''' <summary>
    ''' These are structures, so they start at the origin or as an empty rectangle until code
    ''' assigns them. There is no separate "unset" value.
    ''' </summary>
    Private MouseDownLoc As Point
    Private lastSelectionCorner As Point
    Private firstSelectionCorner As Point
    Private selectionRectangle As RectangleF
    Private startpoint As PointF
    ''' <summary>
    ''' Each drag flag starts False. Each one marks which chart element, whether legend, title or
    ''' one of three axes, a mouse drag is moving.
    ''' </summary>
    Private StartLegendDrag As Boolean
    Private StartTitleDrag As Boolean
    Private StartAxisXDrag As Boolean
    Private StartAxisYDrag As Boolean
    Private StartAxisY2Drag As Boolean

#End Region

#Region "TextBox"

    Private MaxSelectedSeriesIndex As Integer

    Private doTextchange As Boolean

#End Region

    Private _Generated As Boolean

#Region "Animation"

    ''' <summary>
    ''' This field stays Nothing until it is assigned, so any use of it must come after that
    ''' assignment.
    ''' </summary>
    Private recorder As AFTScreenRecorder

#End Region

#Region "Add Dummy Y2"

#End Region

#Region "New Annotation"

    ''' <summary>
    ''' Like the other reference fields here, this starts as Nothing until an annotation is assigned
    ''' to it.
    ''' </summary>
    Private CurrentPointAnnotation As TextAnnotation

#End Region

#Region "Dragging"

    ''' <summary>
    ''' Like the drag flags above, these start False on each new instance of the control.
    ''' </summary>
    Private RangeChanged As Boolean

    Private drag As Boolean

    'Mouse positions.
    Private mousex As Integer
    Private mousey As Integer

    'position change
    Private PositionChanged As Boolean

#End Region

#Region "Selection Colors"

#End Region

End Class
