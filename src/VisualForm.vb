Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Visual Report window: the model drawn with its results in DiagramVR, with the zoom slider
''' and the status bar. The report itself is drawn by the visual report routines.
''' </summary>
Friend Class VisualForm

    Public tb_ZoomGlobalTrackEnable As Boolean = True
    ' The transient time step the report shows (-1 for the steady or last results); LBL_TimeStep shows its time.
    Public CurrentStep As Integer = -1
    ' Print options of the visual report (nonzero is on).
    Public AllBW As Integer = 0
    Public PrintBackgroundPicture As Integer = -1
    Public PrintGrid As Integer = 0

    Private Sub VisualForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FORMMDI IsNot Nothing Then
            AddHandler BTN_AlertText.DrawItem, AddressOf FORMMDI.BTN_AlertText_DrawItem
            AddHandler BTN_AlertText.Click, AddressOf FORMMDI.BTN_AlertText_Click
        End If
    End Sub

    ''' <summary>The report's scale (1 is 100%).</summary>
    Public Property Zoom() As Single
        Get
            Return DiagramVR.DocScale
        End Get
        Set(ByVal value As Single)
            DiagramVR.DocScale = value
        End Set
    End Property

    ''' <summary>True when a report has been drawn.</summary>
    Public ReadOnly Property ContentExists() As Boolean
        Get
            Return DiagramVR.Document.Count > 0
        End Get
    End Property

    Private Sub tb_ZoomGlobalTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_ZoomGlobalTrack.ValueChanged
        tb_Zoom100.Text = tb_ZoomGlobalTrack.Value & "%"
        If Not tb_ZoomGlobalTrackEnable Then Exit Sub
        DiagramVR.DocScale = tb_ZoomGlobalTrack.Value / 100
    End Sub

End Class
