Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Model Data window: the general lists, the pipe tables and one table a junction type, that
''' INPUTMOD fills from the model. The junction tables are made here and put into the tab pages
''' that FillMDJctGrid builds.
''' </summary>
Friend Class InputForm

    ''' <summary>The Model Data table of one junction type.</summary>
    Public Class JunctionInputGrid
        Inherits AFTGrid
    End Class

    Private Const MaxJctTypeGrid As Integer = 29

    ' The junction tables by junction type (1 to 29).
    Public GRDLST_JunctionInput As New List(Of AFTGrid)

    Friend PrintFormat As PrintFormatProps
    ' The table or list that last had the focus, for Edit Copy.
    Public ActiveControlLast As Control
    ' The object a property window opened from here asks to show on return.
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public tb_ZoomGlobalTrackEnable As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Dim I As Integer
        For I = 0 To MaxJctTypeGrid
            Dim g As New JunctionInputGrid
            g.Name = "GRDLST_JunctionInput_" & I
            g.Dock = DockStyle.Fill
            GRDLST_JunctionInput.Add(g)
            AddHandler g.DoubleClick, AddressOf Grid_DoubleClick
        Next I
        PrintFormat = New PrintFormatProps(Me)
    End Sub

    Private Sub InputForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AFTPanelXpand.SetupPanels(pnlTabs)
        If FORMMDI IsNot Nothing Then
            AddHandler BTN_AlertText.DrawItem, AddressOf FORMMDI.BTN_AlertText_DrawItem
            AddHandler BTN_AlertText.Click, AddressOf FORMMDI.BTN_AlertText_Click
        End If
    End Sub

    ''' <summary>Keeps the table or list that last had the focus.</summary>
    Protected Overrides Sub UpdateDefaultButton()
        MyBase.UpdateDefaultButton()
        If TypeOf ActiveControl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic OrElse TypeOf ActiveControl Is ListBox Then
            ActiveControlLast = ActiveControl
        End If
    End Sub

    ''' <summary>Shows the object a property window asked to jump to, then forgets it.</summary>
    Public Sub RefreshForm()
        If JumpToPipeIndex > 0 Then
            If SelectRowOfIndex(GRD_PipeInput, JumpToPipeIndex) Then TAB_MDPipes.SelectedTab = TAB_Pipes
        End If
        If JumpToJctIndex > 0 Then
            For Each pg As TabPage In TAB_MDJunctions.TabPages
                If pg.Controls.Count > 0 AndAlso TypeOf pg.Controls(0) Is AFTGrid Then
                    If SelectRowOfIndex(CType(pg.Controls(0), AFTGrid), JumpToJctIndex) Then
                        TAB_MDJunctions.SelectedTab = pg
                        Exit For
                    End If
                End If
            Next
        End If
        JumpToPipeIndex = 0
        JumpToJctIndex = 0
    End Sub

    ''' <summary>Selects the row whose RowData is the object index; False when no row holds it.</summary>
    Private Function SelectRowOfIndex(ByVal g As AFTGrid, ByVal Index As Integer) As Boolean
        Dim r As Integer
        For r = g.FixedRows To g.Rows - 1
            If CommonNumbers.CInteger(CStr(g.get_RowData(r)), False) = Index Then
                g.Row = r
                g.TopRow = r
                Return True
            End If
        Next r
        Return False
    End Function

    ''' <summary>
    ''' A double-click on a pipe or junction row opens its property window (WORKMOD.OpenSpecWindow,
    ''' outside the Workspace); Model Data is then shown again with what its OK wrote.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GRD_PipeInput.DoubleClick
        Dim g As AFTGrid = sender
        If g.Row < g.FixedRows Then Exit Sub
        Dim Index As Integer = CommonNumbers.CInteger(CStr(g.get_RowData(g.Row)), False)
        If Index <= 0 Then Exit Sub
        If g Is GRD_PipeInput Then FORMWorkspace.WorkspacePipeIndex = Index Else FORMWorkspace.WorkspaceJctIndex = Index
        Call WORKMOD.OpenSpecWindow(0, 0)
        FORMMDI.ActiveContentChanged(Me)
    End Sub

    ''' <summary>Links the print sections to the Model Data tabs now shown.</summary>
    Public Sub SetupPrintFormatting()
        PrintFormat.Font = Me.Font
        PrintFormat.Setup(TAB_MDGeneral, TAB_MDPipes, TAB_MDJunctions, Nothing, True)
    End Sub

    Private Sub tb_ZoomGlobalTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_ZoomGlobalTrack.ValueChanged
        tb_Zoom100.Text = tb_ZoomGlobalTrack.Value & "%"
        If Not tb_ZoomGlobalTrackEnable Then Exit Sub
        Call OutputForm.SetFontsize(Me, (tb_ZoomGlobalTrack.Value / 100) * 8.25, 3)
        For Each g As AFTGrid In GRDLST_JunctionInput
            g.Font = GRD_PipeInput.Font
        Next
    End Sub

End Class
