Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Output window: the general lists, the summary grids and the pipe and junction result
''' tables that OUTPUT and SolveMod fill after a run. The grids are made here and are moved into
''' the tab pages that the display routines build.
''' </summary>
Friend Class OutputForm

    ''' <summary>Index of a summary grid in GRDLST_Summary; 9 holds the junction deltas and 10 is unused.</summary>
    Public Enum summarygridEnum
        summarygridPump = 1
        summarygridPumpTrans = 2
        summarygridValve = 3
        summarygridValveTrans = 4
        summarygridHex = 5
        summarygridHexTrans = 6
        summarygridTank = 7
        summarygridTankTrans = 8
        summarygridBalanceSum = 11
    End Enum

    Private Const MaxSummaryGrid As Integer = 11
    Private Const MaxJctTypeGrid As Integer = 29
    Private Const MaxConstraintGrid As Integer = 3

    ' Tags of the pipe and junction tabs, read back as numbers by SizeOutputGrids,
    ' SetPipeGridToTab and SetJctGridToTab.
    Public ReadOnly GridTagPipe As String = "0"
    Public ReadOnly GridTagPipeDatabaseSource As String = "-5"
    Public ReadOnly GridTagPipeHeatTransfer As String = "-6"
    Public ReadOnly GridTagPipeTransient As String = "-7"
    Public ReadOnly GridTagJct As String = "0"
    Public ReadOnly GridTagJctDatabaseSource As String = "-5"

    ' The control arrays: summary grids by summarygridEnum, junction grids by junction type
    ' (0 is the table of all junctions), constraint grids by Abs(tag + 300).
    Public GRDLST_Summary As New List(Of AFTGrid)
    Public GRDLST_JunctionOutput As New List(Of AFTGrid)
    Public GRDLST_JunctionConstraints As New List(Of AFTGrid)

    Friend PrintFormat As PrintFormatProps
    Public DesignAlertsExist As Boolean
    Public tb_ZoomGlobalTrackEnable As Boolean = True

    Private mWarningLevel As Integer
    Private mSliderChanging As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Dim I As Integer
        For I = 0 To MaxSummaryGrid
            GRDLST_Summary.Add(NewResultGrid("GRDLST_Summary_" & I))
        Next I
        For I = 0 To MaxJctTypeGrid
            GRDLST_JunctionOutput.Add(NewResultGrid("GRDLST_JunctionOutput_" & I))
        Next I
        For I = 0 To MaxConstraintGrid
            GRDLST_JunctionConstraints.Add(NewResultGrid("GRDLST_JunctionConstraints_" & I))
        Next I
        PrintFormat = New PrintFormatProps(Me)
    End Sub

    Private Function NewResultGrid(ByVal GridName As String) As AFTGrid
        Dim g As New AFTGrid
        g.Name = GridName
        g.Dock = DockStyle.Fill
        Return g
    End Function

    Private Sub OutputForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AFTPanelXpand.SetupPanels(pnlTabs)
        If FORMMDI IsNot Nothing Then
            AddHandler BTN_AlertText.DrawItem, AddressOf FORMMDI.BTN_AlertText_DrawItem
            AddHandler BTN_AlertText.Click, AddressOf FORMMDI.BTN_AlertText_Click
        End If
        ShowLabelDirections(OutputData.IsThereOutput = 0)
    End Sub

    ''' <summary>Tag of the junction output grid of one junction type, used to re-populate it.</summary>
    Default Public ReadOnly Property GridTagJctType(ByVal JctType As Integer) As String
        Get
            Return CStr(JctType)
        End Get
    End Property

    ''' <summary>Tag of a summary grid and of its tab page.</summary>
    Public ReadOnly Property GridTagSummary(ByVal Index As Integer) As String
        Get
            Return "Summary" & CStr(Index)
        End Get
    End Property

    ''' <summary>The highest warning found by the last run (warninglevelEnum values 0 to 4).</summary>
    Public Property WarningLevel() As Integer
        Get
            Return mWarningLevel
        End Get
        Set(ByVal value As Integer)
            mWarningLevel = value
        End Set
    End Property

    ''' <summary>The Warnings page of the general tabs, rebuilt with the output.</summary>
    Public ReadOnly Property TAB_Warnings() As C1.Win.C1Command.C1DockingTabPage
        Get
            For Each pg As TabPage In TAB_GeneralOutput.TabPages
                If pg.Name = "Warnings" Then Return CType(pg, C1.Win.C1Command.C1DockingTabPage)
            Next
            Return TAB_WarningsPage
        End Get
    End Property

    ''' <summary>Resets the warning level and takes the warning icon off the Warnings tab.</summary>
    Public Sub ClearWarningLevel()
        mWarningLevel = 0
        DesignAlertsExist = False
        TAB_Warnings.Image = Nothing
    End Sub

    ''' <summary>Removes the tabs of one output area before it is rebuilt: 1 general, 2 pipes, 3 junctions.</summary>
    Public Sub ClearFormOutputCtrls(ByVal Area As Integer)
        Select Case Area
            Case 1
                TAB_GeneralOutput.TabPages.Clear()
            Case 2
                TAB_PipeOutput.TabPages.Clear()
            Case 3
                TAB_JunctionOutput.TabPages.Clear()
        End Select
    End Sub

    ''' <summary>The transient time step shown in the output, from the time slider.</summary>
    Public ReadOnly Property CurrentStep() As Integer
        Get
            Return SLD_TimeStep.Value * Math.Max(1, COMPDATA.TransientControl.Frequency)
        End Get
    End Property

    ''' <summary>The time of a transient step as text, with the time units when asked.</summary>
    Public Function CurrentTimeText(ByVal TimeStep As Integer, ByVal ShowUnits As Boolean) As String
        Dim T As Single
        With COMPDATA.TransientControl
            T = .StartTime + TimeStep * .TimeStep
            If ShowUnits Then
                Return CommonStrings.ToSTR(T) & " " & Trim(.TimeStepUnits)
            End If
        End With
        Return CommonStrings.ToSTR(T)
    End Function

    ''' <summary>Sets the time slider to the saved steps of a transient run and to TimeStep.</summary>
    Public Sub SetupSlider(ByVal TimeStep As Integer)
        Dim Freq As Integer = Math.Max(1, COMPDATA.TransientControl.Frequency)
        mSliderChanging = True
        SLD_TimeStep.Minimum = 0
        SLD_TimeStep.Maximum = Math.Max(0, COMPDATA.TransientControl.TotalTimeSteps \ Freq)
        If TimeStep < 0 Then TimeStep = 0
        SLD_TimeStep.Value = Math.Min(SLD_TimeStep.Maximum, TimeStep \ Freq)
        SLD_TransientGrid.Minimum = SLD_TimeStep.Minimum
        SLD_TransientGrid.Maximum = SLD_TimeStep.Maximum
        SLD_TransientGrid.Value = SLD_TimeStep.Value
        mSliderChanging = False
        LBL_TimeStep.Text = CurrentTimeText(SLD_TimeStep.Value * Freq, True)
    End Sub

    Private Sub SLD_TimeStep_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SLD_TimeStep.ValueChanged
        If mSliderChanging Then Exit Sub
        Dim TimeStep As Integer = SLD_TimeStep.Value * Math.Max(1, COMPDATA.TransientControl.Frequency)
        LBL_TimeStep.Text = CurrentTimeText(TimeStep, True)
        Call SolveMod.ViewResults(False, False, False, TimeStep)
    End Sub

    Private Sub SLD_TransientGrid_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SLD_TransientGrid.ValueChanged
        If mSliderChanging Then Exit Sub
        SLD_TimeStep.Value = SLD_TransientGrid.Value
    End Sub

    Private Sub BTN_TimeStep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_TimeStep_ToBeginning.Click, BTN_TimeStep_BackOne.Click, BTN_TimeStep_ForwardOne.Click, BTN_TimeStep_ToEnd.Click, BTN_TransientGrid_ToBeginning.Click, BTN_TransientGrid_BackOne.Click, BTN_TransientGrid_ForwardOne.Click, BTN_TransientGrid_ToEnd.Click
        Dim s As TrackBar = SLD_TimeStep
        If sender Is BTN_TimeStep_ToBeginning Or sender Is BTN_TransientGrid_ToBeginning Then
            s.Value = s.Minimum
        ElseIf sender Is BTN_TimeStep_BackOne Or sender Is BTN_TransientGrid_BackOne Then
            If s.Value > s.Minimum Then s.Value = s.Value - 1
        ElseIf sender Is BTN_TimeStep_ForwardOne Or sender Is BTN_TransientGrid_ForwardOne Then
            If s.Value < s.Maximum Then s.Value = s.Value + 1
        Else
            s.Value = s.Maximum
        End If
    End Sub

    ''' <summary>Shows the note that there is no output yet in place of the tables.</summary>
    Public Sub ShowLabelDirections(ByVal Show As Boolean)
        LBL_Directions.Visible = Show
        pnlTabs.Visible = Not Show
    End Sub

    ''' <summary>Brings the tables in line with the current output before the window shows.</summary>
    Public Sub RefreshForm()
        ShowLabelDirections(OutputData.IsThereOutput = 0)
    End Sub

    ''' <summary>Links the print sections to the output tabs now shown.</summary>
    Public Sub SetupPrintFormatting()
        PrintFormat.Font = Me.Font
        PrintFormat.Setup(TAB_GeneralOutput, TAB_PipeOutput, TAB_JunctionOutput, Nothing, False)
    End Sub

    Public Sub tb_ZoomGlobalTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_ZoomGlobalTrack.ValueChanged
        tb_Zoom100.Text = tb_ZoomGlobalTrack.Value & "%"
        If Not tb_ZoomGlobalTrackEnable Then Exit Sub
        Call SetFontsize(Me, (tb_ZoomGlobalTrack.Value / 100) * 8.25, 3)
    End Sub

    ''' <summary>
    ''' Sets the font size of every table and list of a primary window (the callers pass
    ''' Area 3, the whole window).
    ''' </summary>
    Public Shared Sub SetFontsize(ByVal frm As Form, ByVal Size As Single, ByVal Area As Integer)
        If Size <= 0 Then Exit Sub
        Dim f As New Font(frm.Font.FontFamily, Size)
        Dim grids As New List(Of Control)
        CollectTables(frm, grids)
        If TypeOf frm Is OutputForm Then
            With CType(frm, OutputForm)
                grids.AddRange(.GRDLST_Summary.ToArray)
                grids.AddRange(.GRDLST_JunctionOutput.ToArray)
                grids.AddRange(.GRDLST_JunctionConstraints.ToArray)
            End With
        End If
        For Each c As Control In grids
            If Not c.Font.Equals(f) Then c.Font = f
        Next
    End Sub

    Private Shared Sub CollectTables(ByVal parent As Control, ByVal found As List(Of Control))
        For Each c As Control In parent.Controls
            If TypeOf c Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic OrElse TypeOf c Is ListBox Then
                If Not found.Contains(c) Then found.Add(c)
            Else
                CollectTables(c, found)
            End If
        Next
    End Sub

End Class
