<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents SBR As C1.Win.C1Ribbon.C1StatusBar
    Public WithEvents SBR_Text As C1.Win.C1Ribbon.RibbonLabel
    Public WithEvents AlertTextSeparator As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents BTN_AlertText As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents tb_Zoom100 As C1.Win.C1Ribbon.RibbonLabel
    Public WithEvents tb_ZoomGlobalTrack As System.Windows.Forms.TrackBar
    Public WithEvents tb_ZoomGlobalTrackHost As C1.Win.C1Ribbon.RibbonControlHost
    Public WithEvents pnlTabs As System.Windows.Forms.Panel
    Public WithEvents P1 As AFTPanelXpand
    Public WithEvents P2 As AFTPanelXpand
    Public WithEvents P3 As AFTPanelXpand
    Public WithEvents s1 As System.Windows.Forms.Splitter
    Public WithEvents s2 As System.Windows.Forms.Splitter
    Public WithEvents TAB_GeneralOutput As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_PipeOutput As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_JunctionOutput As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_General As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_WarningsPage As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents LST_GeneralOutput As System.Windows.Forms.ListBox
    Public WithEvents LST_GeneralWarnings As System.Windows.Forms.ListBox
    Public WithEvents LST_SonicChoking As System.Windows.Forms.ListBox
    Public WithEvents LST_PFA As System.Windows.Forms.ListBox
    Public WithEvents LST_EventMessagesByJct As System.Windows.Forms.ListBox
    Public WithEvents LST_EventMessagesByTime As System.Windows.Forms.ListBox
    Public WithEvents GRD_CostReport As AFTGrid
    Public WithEvents GRD_GSCVariables As AFTGrid
    Public WithEvents GRD_GSCGoals As AFTGrid
    Public WithEvents GRD_PipeOutput As AFTGrid
    Public WithEvents GRD_PipeInternal As AFTGrid
    Public WithEvents GRD_PipeComposition As AFTGrid
    Public WithEvents GRD_PipeConstraints As AFTGrid
    Public WithEvents GRD_PipeOptOutput As AFTGrid
    Public WithEvents GRD_PipeDBSource As AFTGrid
    Public WithEvents GRD_PipeHeatTransfer As AFTGrid
    Public WithEvents GRD_TransientPipeOutput As AFTGrid
    Public WithEvents GRD_TransientPipeMaxMin As AFTGrid
    Public WithEvents GRD_ForceSummary As AFTGrid
    Public WithEvents GRD_PipeSlurry As AFTGrid
    Public WithEvents GRD_PipeSlurryTransient As AFTGrid
    Public WithEvents GRD_JunctionLoss As AFTGrid
    Public WithEvents GRD_JctComposition As AFTGrid
    Public WithEvents GRD_JunctionDBSource As AFTGrid
    Public WithEvents GRD_JunctionTransient As AFTGrid
    Public WithEvents pnlPipeTimeSlider As System.Windows.Forms.Panel
    Public WithEvents SLD_TransientGrid As System.Windows.Forms.TrackBar
    Public WithEvents BTN_TransientGrid_ToBeginning As System.Windows.Forms.Button
    Public WithEvents BTN_TransientGrid_BackOne As System.Windows.Forms.Button
    Public WithEvents BTN_TransientGrid_ForwardOne As System.Windows.Forms.Button
    Public WithEvents BTN_TransientGrid_ToEnd As System.Windows.Forms.Button
    Public WithEvents PIC_TimeStep As System.Windows.Forms.Panel
    Public WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Public WithEvents SLD_TimeStep As System.Windows.Forms.TrackBar
    Public WithEvents BTN_TimeStep_ToBeginning As System.Windows.Forms.Button
    Public WithEvents BTN_TimeStep_BackOne As System.Windows.Forms.Button
    Public WithEvents BTN_TimeStep_ForwardOne As System.Windows.Forms.Button
    Public WithEvents BTN_TimeStep_ToEnd As System.Windows.Forms.Button
    Public WithEvents LBL_Directions As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SBR = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBR_Text = New C1.Win.C1Ribbon.RibbonLabel()
        Me.AlertTextSeparator = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.BTN_AlertText = New C1.Win.C1Ribbon.RibbonButton()
        Me.tb_Zoom100 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.tb_ZoomGlobalTrack = New System.Windows.Forms.TrackBar()
        Me.tb_ZoomGlobalTrackHost = New C1.Win.C1Ribbon.RibbonControlHost(Me.tb_ZoomGlobalTrack)
        Me.pnlTabs = New System.Windows.Forms.Panel()
        Me.P1 = New AFTPanelXpand()
        Me.P2 = New AFTPanelXpand()
        Me.P3 = New AFTPanelXpand()
        Me.s1 = New System.Windows.Forms.Splitter()
        Me.s2 = New System.Windows.Forms.Splitter()
        Me.TAB_GeneralOutput = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_PipeOutput = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_JunctionOutput = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_General = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_WarningsPage = New C1.Win.C1Command.C1DockingTabPage()
        Me.LST_GeneralOutput = New System.Windows.Forms.ListBox()
        Me.LST_GeneralWarnings = New System.Windows.Forms.ListBox()
        Me.LST_SonicChoking = New System.Windows.Forms.ListBox()
        Me.LST_PFA = New System.Windows.Forms.ListBox()
        Me.LST_EventMessagesByJct = New System.Windows.Forms.ListBox()
        Me.LST_EventMessagesByTime = New System.Windows.Forms.ListBox()
        Me.GRD_CostReport = New AFTGrid()
        Me.GRD_GSCVariables = New AFTGrid()
        Me.GRD_GSCGoals = New AFTGrid()
        Me.GRD_PipeOutput = New AFTGrid()
        Me.GRD_PipeInternal = New AFTGrid()
        Me.GRD_PipeComposition = New AFTGrid()
        Me.GRD_PipeConstraints = New AFTGrid()
        Me.GRD_PipeOptOutput = New AFTGrid()
        Me.GRD_PipeDBSource = New AFTGrid()
        Me.GRD_PipeHeatTransfer = New AFTGrid()
        Me.GRD_TransientPipeOutput = New AFTGrid()
        Me.GRD_TransientPipeMaxMin = New AFTGrid()
        Me.GRD_ForceSummary = New AFTGrid()
        Me.GRD_PipeSlurry = New AFTGrid()
        Me.GRD_PipeSlurryTransient = New AFTGrid()
        Me.GRD_JunctionLoss = New AFTGrid()
        Me.GRD_JctComposition = New AFTGrid()
        Me.GRD_JunctionDBSource = New AFTGrid()
        Me.GRD_JunctionTransient = New AFTGrid()
        Me.pnlPipeTimeSlider = New System.Windows.Forms.Panel()
        Me.SLD_TransientGrid = New System.Windows.Forms.TrackBar()
        Me.BTN_TransientGrid_ToBeginning = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_BackOne = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_ForwardOne = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_ToEnd = New System.Windows.Forms.Button()
        Me.PIC_TimeStep = New System.Windows.Forms.Panel()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.SLD_TimeStep = New System.Windows.Forms.TrackBar()
        Me.BTN_TimeStep_ToBeginning = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_BackOne = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_ForwardOne = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_ToEnd = New System.Windows.Forms.Button()
        Me.LBL_Directions = New System.Windows.Forms.Label()
        Me.SBR.SuspendLayout()
        Me.pnlTabs.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.P3.SuspendLayout()
        Me.pnlPipeTimeSlider.SuspendLayout()
        Me.PIC_TimeStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'SBR
        '
        Me.SBR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SBR_Text, Me.AlertTextSeparator, Me.BTN_AlertText, Me.tb_ZoomGlobalTrackHost, Me.tb_Zoom100})
        Me.SBR.Name = "SBR"
        Me.SBR.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'SBR_Text
        '
        Me.SBR_Text.Name = "SBR_Text"
        Me.SBR_Text.Text = ""
        '
        'AlertTextSeparator
        '
        Me.AlertTextSeparator.Name = "AlertTextSeparator"
        Me.AlertTextSeparator.Visible = False
        '
        'BTN_AlertText
        '
        Me.BTN_AlertText.Name = "BTN_AlertText"
        Me.BTN_AlertText.Visible = False
        '
        'tb_ZoomGlobalTrack
        '
        Me.tb_ZoomGlobalTrack.Name = "tb_ZoomGlobalTrack"
        Me.tb_ZoomGlobalTrack.AutoSize = False
        Me.tb_ZoomGlobalTrack.Size = New System.Drawing.Size(120, 20)
        Me.tb_ZoomGlobalTrack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tb_ZoomGlobalTrack.Minimum = 50
        Me.tb_ZoomGlobalTrack.Maximum = 300
        Me.tb_ZoomGlobalTrack.SmallChange = 10
        Me.tb_ZoomGlobalTrack.LargeChange = 25
        Me.tb_ZoomGlobalTrack.Value = 100
        Me.tb_ZoomGlobalTrackHost.Name = "tb_ZoomGlobalTrackHost"
        Me.tb_ZoomGlobalTrackHost.ToolTip = "Zoom"
        '
        'tb_Zoom100
        '
        Me.tb_Zoom100.Name = "tb_Zoom100"
        Me.tb_Zoom100.Text = "100%"
        '
        'pnlTabs
        '
        Me.pnlTabs.Controls.Add(Me.P3)
        Me.pnlTabs.Controls.Add(Me.s2)
        Me.pnlTabs.Controls.Add(Me.P2)
        Me.pnlTabs.Controls.Add(Me.s1)
        Me.pnlTabs.Controls.Add(Me.P1)
        Me.pnlTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTabs.Name = "pnlTabs"
        '
        'P1
        '
        Me.P1.Controls.Add(Me.TAB_GeneralOutput)
        Me.P1.Caption = "General"
        Me.P1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P1.Name = "P1"
        Me.P1.Height = 180
        '
        's1
        '
        Me.s1.Dock = System.Windows.Forms.DockStyle.Top
        Me.s1.Name = "s1"
        Me.s1.Height = 4
        '
        'P2
        '
        Me.P2.Controls.Add(Me.TAB_PipeOutput)
        Me.P2.Controls.Add(Me.pnlPipeTimeSlider)
        Me.P2.Caption = "Pipes"
        Me.P2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P2.Name = "P2"
        Me.P2.Height = 200
        '
        's2
        '
        Me.s2.Dock = System.Windows.Forms.DockStyle.Top
        Me.s2.Name = "s2"
        Me.s2.Height = 4
        '
        'P3
        '
        Me.P3.Controls.Add(Me.TAB_JunctionOutput)
        Me.P3.Caption = "Junctions"
        Me.P3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P3.Name = "P3"
        '
        'TAB_GeneralOutput
        '
        Me.TAB_GeneralOutput.Controls.Add(Me.TAB_General)
        Me.TAB_GeneralOutput.Controls.Add(Me.TAB_WarningsPage)
        Me.TAB_GeneralOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_GeneralOutput.Name = "TAB_GeneralOutput"
        '
        'TAB_General
        '
        Me.TAB_General.Controls.Add(Me.LST_GeneralOutput)
        Me.TAB_General.Name = "General"
        Me.TAB_General.Tag = "General"
        Me.TAB_General.Text = "General"
        '
        'TAB_WarningsPage
        '
        Me.TAB_WarningsPage.Controls.Add(Me.LST_GeneralWarnings)
        Me.TAB_WarningsPage.Name = "Warnings"
        Me.TAB_WarningsPage.Tag = "Warnings"
        Me.TAB_WarningsPage.Text = "Warnings"
        '
        'LST_GeneralOutput
        '
        Me.LST_GeneralOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralOutput.IntegralHeight = False
        Me.LST_GeneralOutput.HorizontalScrollbar = True
        Me.LST_GeneralOutput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LST_GeneralOutput.Name = "LST_GeneralOutput"
        '
        'LST_GeneralWarnings
        '
        Me.LST_GeneralWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralWarnings.IntegralHeight = False
        Me.LST_GeneralWarnings.HorizontalScrollbar = True
        Me.LST_GeneralWarnings.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LST_GeneralWarnings.Name = "LST_GeneralWarnings"
        '
        'LST_SonicChoking, LST_PFA, LST_EventMessagesByJct, LST_EventMessagesByTime
        '
        Me.LST_SonicChoking.Name = "LST_SonicChoking"
        Me.LST_SonicChoking.IntegralHeight = False
        Me.LST_SonicChoking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_PFA.Name = "LST_PFA"
        Me.LST_PFA.IntegralHeight = False
        Me.LST_EventMessagesByJct.Name = "LST_EventMessagesByJct"
        Me.LST_EventMessagesByJct.IntegralHeight = False
        Me.LST_EventMessagesByJct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_EventMessagesByTime.Name = "LST_EventMessagesByTime"
        Me.LST_EventMessagesByTime.IntegralHeight = False
        Me.LST_EventMessagesByTime.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TAB_PipeOutput
        '
        Me.TAB_PipeOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_PipeOutput.Name = "TAB_PipeOutput"
        '
        'TAB_JunctionOutput
        '
        Me.TAB_JunctionOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_JunctionOutput.Name = "TAB_JunctionOutput"
        '
        'the result grids: each is put into its tab page by the routines that fill it
        '
        Me.GRD_CostReport.Name = "GRD_CostReport"
        Me.GRD_GSCVariables.Name = "GRD_GSCVariables"
        Me.GRD_GSCGoals.Name = "GRD_GSCGoals"
        Me.GRD_PipeOutput.Name = "GRD_PipeOutput"
        Me.GRD_PipeInternal.Name = "GRD_PipeInternal"
        Me.GRD_PipeComposition.Name = "GRD_PipeComposition"
        Me.GRD_PipeConstraints.Name = "GRD_PipeConstraints"
        Me.GRD_PipeOptOutput.Name = "GRD_PipeOptOutput"
        Me.GRD_PipeDBSource.Name = "GRD_PipeDBSource"
        Me.GRD_PipeHeatTransfer.Name = "GRD_PipeHeatTransfer"
        Me.GRD_TransientPipeOutput.Name = "GRD_TransientPipeOutput"
        Me.GRD_TransientPipeMaxMin.Name = "GRD_TransientPipeMaxMin"
        Me.GRD_ForceSummary.Name = "GRD_ForceSummary"
        Me.GRD_PipeSlurry.Name = "GRD_PipeSlurry"
        Me.GRD_PipeSlurryTransient.Name = "GRD_PipeSlurryTransient"
        Me.GRD_JunctionLoss.Name = "GRD_JunctionLoss"
        Me.GRD_JctComposition.Name = "GRD_JctComposition"
        Me.GRD_JunctionDBSource.Name = "GRD_JunctionDBSource"
        Me.GRD_JunctionTransient.Name = "GRD_JunctionTransient"
        '
        'pnlPipeTimeSlider
        '
        Me.pnlPipeTimeSlider.Controls.Add(Me.SLD_TransientGrid)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ToEnd)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ForwardOne)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_BackOne)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ToBeginning)
        Me.pnlPipeTimeSlider.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPipeTimeSlider.Height = 26
        Me.pnlPipeTimeSlider.Name = "pnlPipeTimeSlider"
        Me.pnlPipeTimeSlider.Visible = False
        Me.SLD_TransientGrid.Name = "SLD_TransientGrid"
        Me.SLD_TransientGrid.AutoSize = False
        Me.SLD_TransientGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SLD_TransientGrid.TickStyle = System.Windows.Forms.TickStyle.None
        Me.BTN_TransientGrid_ToBeginning.Name = "BTN_TransientGrid_ToBeginning"
        Me.BTN_TransientGrid_ToBeginning.Text = "|<"
        Me.BTN_TransientGrid_ToBeginning.Width = 30
        Me.BTN_TransientGrid_ToBeginning.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_TransientGrid_BackOne.Name = "BTN_TransientGrid_BackOne"
        Me.BTN_TransientGrid_BackOne.Text = "<"
        Me.BTN_TransientGrid_BackOne.Width = 30
        Me.BTN_TransientGrid_BackOne.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_TransientGrid_ForwardOne.Name = "BTN_TransientGrid_ForwardOne"
        Me.BTN_TransientGrid_ForwardOne.Text = ">"
        Me.BTN_TransientGrid_ForwardOne.Width = 30
        Me.BTN_TransientGrid_ForwardOne.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_TransientGrid_ToEnd.Name = "BTN_TransientGrid_ToEnd"
        Me.BTN_TransientGrid_ToEnd.Text = ">|"
        Me.BTN_TransientGrid_ToEnd.Width = 30
        Me.BTN_TransientGrid_ToEnd.Dock = System.Windows.Forms.DockStyle.Right
        '
        'PIC_TimeStep
        '
        Me.PIC_TimeStep.Controls.Add(Me.SLD_TimeStep)
        Me.PIC_TimeStep.Controls.Add(Me.BTN_TimeStep_ToEnd)
        Me.PIC_TimeStep.Controls.Add(Me.BTN_TimeStep_ForwardOne)
        Me.PIC_TimeStep.Controls.Add(Me.BTN_TimeStep_BackOne)
        Me.PIC_TimeStep.Controls.Add(Me.BTN_TimeStep_ToBeginning)
        Me.PIC_TimeStep.Controls.Add(Me.LBL_TimeStep)
        Me.PIC_TimeStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.PIC_TimeStep.Height = 24
        Me.PIC_TimeStep.Name = "PIC_TimeStep"
        Me.PIC_TimeStep.Visible = False
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.LBL_TimeStep.AutoSize = False
        Me.LBL_TimeStep.Width = 160
        Me.LBL_TimeStep.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_TimeStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SLD_TimeStep.Name = "SLD_TimeStep"
        Me.SLD_TimeStep.AutoSize = False
        Me.SLD_TimeStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SLD_TimeStep.TickStyle = System.Windows.Forms.TickStyle.None
        Me.BTN_TimeStep_ToBeginning.Name = "BTN_TimeStep_ToBeginning"
        Me.BTN_TimeStep_ToBeginning.Text = "|<"
        Me.BTN_TimeStep_ToBeginning.Width = 30
        Me.BTN_TimeStep_ToBeginning.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_TimeStep_BackOne.Name = "BTN_TimeStep_BackOne"
        Me.BTN_TimeStep_BackOne.Text = "<"
        Me.BTN_TimeStep_BackOne.Width = 30
        Me.BTN_TimeStep_BackOne.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_TimeStep_ForwardOne.Name = "BTN_TimeStep_ForwardOne"
        Me.BTN_TimeStep_ForwardOne.Text = ">"
        Me.BTN_TimeStep_ForwardOne.Width = 30
        Me.BTN_TimeStep_ForwardOne.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_TimeStep_ToEnd.Name = "BTN_TimeStep_ToEnd"
        Me.BTN_TimeStep_ToEnd.Text = ">|"
        Me.BTN_TimeStep_ToEnd.Width = 30
        Me.BTN_TimeStep_ToEnd.Dock = System.Windows.Forms.DockStyle.Right
        '
        'LBL_Directions
        '
        Me.LBL_Directions.Name = "LBL_Directions"
        Me.LBL_Directions.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_Directions.Height = 24
        Me.LBL_Directions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBL_Directions.Text = "No output exists. Run the model (Analysis menu, Run Model) to see output here."
        '
        'OutputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.pnlTabs)
        Me.Controls.Add(Me.PIC_TimeStep)
        Me.Controls.Add(Me.LBL_Directions)
        Me.Controls.Add(Me.SBR)
        Me.Name = "OutputForm"
        Me.Text = "Output"
        Me.SBR.ResumeLayout(False)
        Me.SBR.PerformLayout()
        Me.pnlPipeTimeSlider.ResumeLayout(False)
        Me.PIC_TimeStep.ResumeLayout(False)
        Me.P1.ResumeLayout(False)
        Me.P2.ResumeLayout(False)
        Me.P3.ResumeLayout(False)
        Me.pnlTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
