' Declares the state behind a graph data dialog: layout panels, menu and toolbar controls, dirty
' flags, temporary titles and result arrays with their counts. With Option Compare Text, string
' comparisons in this file using =, <>, Like and Select Case ignore case, so "Series" and "series"
' compare equal. Each array here is paired with an Integer count, and the count is the field to
' read, because an undimensioned array is Nothing until it is given bounds. Every Boolean starts
' False, every number starts at zero, and every String, array and List starts as Nothing.
Option Compare Text
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer
Imports DevExpress.XtraCharts.Native

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RenveviaTableLayout1 As CodeBase.AFTTableLayout
    Friend WithEvents RenveviaTableLayout2 As CodeBase.AFTTableLayout
    Friend WithEvents RenveviaTableLayout4 As CodeBase.AFTTableLayout
    Friend WithEvents pnl_PFAPipeStationSelectCmds As System.Windows.Forms.Panel
    Friend WithEvents pnl_PFAPipeStationSelectedList As System.Windows.Forms.Panel
    Friend WithEvents mnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGenerateToCSVFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmGroups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnl_PVSPORAOR As System.Windows.Forms.Panel
    Friend WithEvents pnl_PVSCorrected As System.Windows.Forms.Panel

    ''' <summary>
    ''' Two distinct integer codes, 0 and 1. A stored arrangement can be compared against these
    ''' names instead of bare numbers.
    ''' </summary>
    Private Const SERIES As Integer = 0
    Private Const PARALLEL As Integer = 1
    Friend WithEvents tb As C1.Win.C1Command.C1ToolBar

#Region "Define ENUMs"
    Private mFormUsageType As formusageEnum
#End Region

    Private GraphTypeLastTime As Integer
    ''' <summary>
    ''' One dirty flag per graph element, so only elements whose flag is True need their change
    ''' carried over. All of them start False when the form is created.
    ''' </summary>
    Private DirtyColors As Boolean
    Private DirtyGraphTitle As Boolean
    Private DirtyLeftTitle As Boolean
    Private DirtyBottomTitle As Boolean
    Private DirtyLegend As Boolean
    Private DirtyYAxis As Boolean
    Private GraphSetColors As Boolean

    ''' <summary>
    ''' Holding areas for title text. They stay Nothing until assigned, so code that reads them
    ''' before any edit gets Nothing rather than an empty title.
    ''' </summary>
    Private TempGraphTitle As String
    Private TempLeftTitle As String
    Private TempRightTitle As String
    Private TempBottomTitle As String

    ''' <summary>
    ''' Count paired with the array below it. Loops should run to this count rather than to the
    ''' array's upper bound, since the array may be Nothing or larger than the count.
    ''' </summary>
    Private NumInternalPipeResults As Integer
    Private InternalPipeResults() As InternalPipeResultsInfo
    Private PumpData() As JctInfo
    Private NumPumpsWithFlow As Integer
    Private CVData() As JctInfo
    Private NumCVsThatControl As Integer
    Private SystemJctData() As JctInfo
    Private NumSystemJcts As Integer
    ''' <summary>
    ''' Each design alert has an exists flag paired with a description string, and there is one such
    ''' set for each of two Y axes. A description only has meaning while its matching flag is True.
    ''' </summary>
    Private MaxDesignAlertExistsY1 As Boolean
    Private MinDesignAlertExistsY1 As Boolean
    Private MaxDesignAlertDescriptionY1 As String
    Private MinDesignAlertDescriptionY1 As String
    Private MaxDesignAlertExistsY2 As Boolean
    Private MinDesignAlertExistsY2 As Boolean
    Private MaxDesignAlertDescriptionY2 As String
    Private MinDesignAlertDescriptionY2 As String
    Private AllStationsInOutput As Boolean
    Private SomeStationsInOutput As Boolean

    Private ParameterCurrent As GraphMultiParms
    Private OutletStationNumberChanged As Boolean

    Private SkippedData As Boolean

    Private CurveExplanationString As String

    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private LoadFlag As Boolean
    Private LastUsageWasAnimation As Boolean

    ''' <summary>
    ''' Count paired with the Boolean array below it, following the same rule as the other count and
    ''' array pairs.
    ''' </summary>
    Private NumBackUpTransientListSelectionStatus As Integer
    Private BackUpTransientListSelectionStatus() As Boolean

    Private mvarDirtySet As Boolean                 'passes the value of dirty
    Private DirtyActive As Boolean

    ''' <summary>
    ''' SelectedObjects is declared with the As Boolean() form yet behaves like the other arrays
    ''' here. It holds Nothing until bounds are assigned.
    ''' </summary>
    Private NumSelectedObjects As Integer
    Private SelectedObjects As Boolean()

    Private CompositePumpCurveData As CRawDataSet
    Private CompositePumpCurveDataMod As CRawDataSet

    'Slurry Variables
    Private SlurryVsm As Single
    ''' <summary>
    ''' The slurry values are all Single, so each starts at 0 until it is computed.
    ''' </summary>
    Private SlurryMdot As Single
    Private SlurryV As Single
    Private SlurryQ As Single
    Private SlurryID As Single
    Private SlurryRho As Single
    Private SlurryPumpsExistAllHaveCurves As Boolean
    Private SlurrySs As Single
    Private SlurryCvd As Single
    '------------------------------------
    'Pipe Density and Viscosity Arrays are of the networks internal units
    Private TempPipeDensity() As Single
    Private TempPipeViscosity() As Single

    Private PropertySavedFlag As Boolean
    ''' <summary>
    ''' The List is Nothing until it is constructed, so adding to it before then raises a
    ''' NullReferenceException.
    ''' </summary>
    Private PumpStationInfo As List(Of PumpStationClass)

    ''' <summary>
    ''' Backing field for an auto-run setting, False on creation.
    ''' </summary>
    Private _AutoRun As Boolean

    Friend TransientDataExists As Boolean

    Private _LoadingTab As Boolean

    Private suppressPvSMultiplePumpsCheck As Boolean

    Private PVSInit As Boolean

    Private AORPORProc As Graph.AORPORProcessor

    Private GraphParamsLoadError As String
    Private LoadingParams As Boolean

    'pops the tooltips
    Private tip As C1.Win.C1SuperTooltip.C1SuperTooltip
    ''' <summary>
    ''' Last tooltip text, initially Nothing, so the first comparison against new text never
    ''' matches.
    ''' </summary>
    Private lasttip As String

    'var for new tool tip
    Private tt As ToolTip
    Private currentToolTipText As String

    Private frmF As Form

End Class
