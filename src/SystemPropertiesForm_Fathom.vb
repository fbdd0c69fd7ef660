' Holds the state of a partial Windows Forms form: a list-view sorter, fluid and pipe objects,
' saved system data, raw data sets and public NSL curve constants. Option Compare Text makes this
' file's string comparisons case-insensitive, and Option Strict Off allows late binding and
' implicit narrowing conversions.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports AFTFittingsBaseClasses

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region

    ''' <summary>
    ''' Stays Nothing until assigned, so member calls on it before then raise a
    ''' NullReferenceException.
    ''' </summary>
    Private lvwColumnSorter As CommonSort.ListViewColumnSorter

    'Local variables
    Private SaveSystemData As COMPDATA.SystemProperties
    ''' <summary>
    ''' These Boolean flags start False when the form object is created.
    ''' </summary>
    Private CloseFormFlag As Boolean
    Private CurrentFluidObj As CFluid
    Private LocalPipeObj As CPipe
    Private FluidFlag As Integer
    Private Loaded As Boolean
    Private LoadFlag As Boolean
    Private DoNotChangeSelection As Boolean

    ''' <summary>
    ''' Both arrays are Nothing until ReDim sizes them.
    ''' </summary>
    Private TempCPFluidname() As String
    Private TempCPFluidnameAlias() As String

    Private NumFluidAlias As Integer
    Private DemoChempakFluids() As String

    Private LastDatabaseChoice As Integer
    Private ChempakInitializedFlag As Boolean

    Private mvarFormUsageType As Integer

    Private FormDisplayMode As formmodeEnum

    Private TempMaxTemperature As Single
    Private TempMinTemperature As Single
    Private PipeFluidObjectIndex As Integer
    ''' <summary>
    ''' Public and starting False, so code outside the form can read or set it directly.
    ''' </summary>
    Public Cancelled As Boolean

    Private HeatTransferPropertiesChanged As Boolean

    Private TempD50D85Units As String

    Public LocalSlurryMRawDataUsed As Integer

    Private mvarLocalSlurryMRawData As CRawDataSet
    Private mvarLocalRheologicalData As CRawDataSet

    'Store the Local constants for the NSL constant caluculations
    Public LocalNSLConstant0 As Single
    Public LocalNSLConstant1 As Single
    Public LocalNSLSlope As Single
    Public LocalNSLCurveType As GlobalMod.viscModelConsts

    Private HelpContextID As Integer

    Private mvarLocalPAmbientTable As CRawDataSet
End Class
