Option Compare Text
Imports DevExpress.XtraBars
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Partial Friend Class MDI_Form
    Inherits Form

    ''' <summary>
    ''' New Boolean(8) gives nine flags, indices 0 through 8, all False at start.
    ''' </summary>
    Private mvarCheckList() As Boolean = New Boolean(8) {}
    Public IML_Equations As New List(Of Image)
    Public tabbackcolor As Color = Color.WhiteSmoke
    Public SplitterColor As Color = Color.WhiteSmoke
    Friend WithEvents SearchUC As New SearchUserControl
    Friend Property Loaded As Boolean = False
    Public ts_LIST As New List(Of ToolStripItem)
    Private LastCaption As String = ""
    Private BackgroundColor As Brush = Brushes.Transparent
    Private TextColor As Brush = Brushes.Black
    Private AlertText As String = ""

    Private tablist As New List(Of C1DockingTab)
    ''' <summary>
    ''' Keys stay sorted in ascending order, and adding an existing key throws.
    ''' </summary>
    Public Zoomvalues As New SortedList(Of Integer, Integer)

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not from the finalizer;
        ' components can be Nothing, so it is checked first.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
End Class
