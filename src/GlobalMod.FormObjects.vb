Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' GlobalMod, the globals typed with the program's windows and helper objects that MDI_Form and
''' StartForm create: the primary windows, the controls window, the dialogs shown during a run,
''' the language, string and transient output objects.
''' </summary>
Partial Module GlobalMod

    '--- The five primary windows (PRIMARY.GetPrimaryForm maps 1 to 5 onto them)
    Public FORMWorkspace As WorkspaceForm
    Public FORMInput As InputForm
    Public FORMOutput As OutputForm
    Public FormGraphTabber As GraphTabber
    Public FORMVisual As VisualForm

    '--- Other windows
    Public FORMMDIControls As New MDIControls
    Public FORMGraphFormatting As GraphFormattingForm
    Public FORMIterate As IterateForm
    Public FormChecklist As CheckListForm
    Public FormOverview As WrkspaceOV
    Public FormGlobalMesssage As CancelForm

    '--- Objects
    Public LanguageObj As CLanguage
    Public StringObj As clsString
    Public TransOutFile As CTransientOutput

    ''' <summary>
    ''' A pump station of the pump-versus-system graph: its pump, its inlet and outlet junctions and
    ''' the heads at each flow point, 1 to NumFlowPoints, with the station piping loss curve.
    ''' </summary>
    Public Class PumpStationClass
        Public PumpJctIndex As Integer
        Public GroupIndex As Integer
        Public InletJctIndex As Integer
        Public OutletJctIndex As Integer
        Public NumFlowPoints As Integer
        Public FlowPoint() As Double
        Public PipingdH() As Double
        Public dEGL() As Double
        Public PumpdH() As Double
        Public SystemdH() As Double
        Public PumpStationPipingdP As CRawDataSet
    End Class

End Module
