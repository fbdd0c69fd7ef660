<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputForm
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
    Public WithEvents s1 As System.Windows.Forms.Splitter
    Public WithEvents P2 As AFTPanelXpand
    Public WithEvents s2 As System.Windows.Forms.Splitter
    Public WithEvents P3 As AFTPanelXpand
    Public WithEvents TAB_MDGeneral As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_MDPipes As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_MDJunctions As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_General As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_Notes As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_GoalSeekControl As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_Pipes As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_FittingsAndLosses As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents TAB_PipeDetail As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents Pipe_Design_Alerts As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents LST_GeneralInput As System.Windows.Forms.ListBox
    Public WithEvents LST_GeneralNotes As System.Windows.Forms.ListBox
    Public WithEvents LST_GeneralGSC As System.Windows.Forms.ListBox
    Public WithEvents LST_PipeDetail As System.Windows.Forms.ListBox
    Public WithEvents LST_PipeDesignAlerts As System.Windows.Forms.ListBox
    Public WithEvents LST_JunctionTransientInput As System.Windows.Forms.ListBox
    Public WithEvents LST_JctRawData As System.Windows.Forms.ListBox
    Public WithEvents GRD_PipeInput As AFTGrid
    Public WithEvents GRD_PipeLossInput As AFTGrid
    Public WithEvents GRD_PipeElevation As AFTGrid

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
        Me.s1 = New System.Windows.Forms.Splitter()
        Me.P2 = New AFTPanelXpand()
        Me.s2 = New System.Windows.Forms.Splitter()
        Me.P3 = New AFTPanelXpand()
        Me.TAB_MDGeneral = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_MDPipes = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_MDJunctions = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_General = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_Notes = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_GoalSeekControl = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_Pipes = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_FittingsAndLosses = New C1.Win.C1Command.C1DockingTabPage()
        Me.TAB_PipeDetail = New C1.Win.C1Command.C1DockingTabPage()
        Me.Pipe_Design_Alerts = New C1.Win.C1Command.C1DockingTabPage()
        Me.LST_GeneralInput = New System.Windows.Forms.ListBox()
        Me.LST_GeneralNotes = New System.Windows.Forms.ListBox()
        Me.LST_GeneralGSC = New System.Windows.Forms.ListBox()
        Me.LST_PipeDetail = New System.Windows.Forms.ListBox()
        Me.LST_PipeDesignAlerts = New System.Windows.Forms.ListBox()
        Me.LST_JunctionTransientInput = New System.Windows.Forms.ListBox()
        Me.LST_JctRawData = New System.Windows.Forms.ListBox()
        Me.GRD_PipeInput = New AFTGrid()
        Me.GRD_PipeLossInput = New AFTGrid()
        Me.GRD_PipeElevation = New AFTGrid()
        Me.SBR.SuspendLayout()
        Me.pnlTabs.SuspendLayout()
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
        'tb_Zoom100
        '
        Me.tb_Zoom100.Name = "tb_Zoom100"
        Me.tb_Zoom100.Text = "100%"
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
        Me.P1.Controls.Add(Me.TAB_MDGeneral)
        Me.P1.Caption = "General"
        Me.P1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P1.Name = "P1"
        Me.P1.Height = 160
        '
        's1
        '
        Me.s1.Dock = System.Windows.Forms.DockStyle.Top
        Me.s1.Name = "s1"
        Me.s1.Height = 4
        '
        'P2
        '
        Me.P2.Controls.Add(Me.TAB_MDPipes)
        Me.P2.Caption = "Pipes"
        Me.P2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P2.Name = "P2"
        Me.P2.Height = 220
        '
        's2
        '
        Me.s2.Dock = System.Windows.Forms.DockStyle.Top
        Me.s2.Name = "s2"
        Me.s2.Height = 4
        '
        'P3
        '
        Me.P3.Controls.Add(Me.TAB_MDJunctions)
        Me.P3.Caption = "Junctions"
        Me.P3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P3.Name = "P3"
        '
        'TAB_MDGeneral
        '
        Me.TAB_MDGeneral.Controls.Add(Me.TAB_General)
        Me.TAB_MDGeneral.Controls.Add(Me.TAB_Notes)
        Me.TAB_MDGeneral.Controls.Add(Me.TAB_GoalSeekControl)
        Me.TAB_MDGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_MDGeneral.Name = "TAB_MDGeneral"
        '
        'TAB_MDPipes
        '
        Me.TAB_MDPipes.Controls.Add(Me.TAB_Pipes)
        Me.TAB_MDPipes.Controls.Add(Me.TAB_FittingsAndLosses)
        Me.TAB_MDPipes.Controls.Add(Me.TAB_PipeDetail)
        Me.TAB_MDPipes.Controls.Add(Me.Pipe_Design_Alerts)
        Me.TAB_MDPipes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_MDPipes.Name = "TAB_MDPipes"
        '
        'TAB_MDJunctions
        '
        Me.TAB_MDJunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_MDJunctions.Name = "TAB_MDJunctions"
        '
        'TAB_General
        '
        Me.TAB_General.Controls.Add(Me.LST_GeneralInput)
        Me.TAB_General.Name = "TAB_General"
        Me.TAB_General.Text = "General"
        Me.TAB_General.Padding = New System.Windows.Forms.Padding(8)
        '
        'TAB_Notes
        '
        Me.TAB_Notes.Controls.Add(Me.LST_GeneralNotes)
        Me.TAB_Notes.Name = "TAB_Notes"
        Me.TAB_Notes.Text = "Notes"
        Me.TAB_Notes.Padding = New System.Windows.Forms.Padding(8)
        '
        'TAB_GoalSeekControl
        '
        Me.TAB_GoalSeekControl.Controls.Add(Me.LST_GeneralGSC)
        Me.TAB_GoalSeekControl.Name = "TAB_GoalSeekControl"
        Me.TAB_GoalSeekControl.Text = "Goal Seek and Control"
        Me.TAB_GoalSeekControl.Padding = New System.Windows.Forms.Padding(8)
        '
        'TAB_Pipes
        '
        Me.TAB_Pipes.Controls.Add(Me.GRD_PipeInput)
        Me.TAB_Pipes.Name = "TAB_Pipes"
        Me.TAB_Pipes.Text = "Pipes"
        Me.TAB_Pipes.Padding = New System.Windows.Forms.Padding(8)
        '
        'TAB_FittingsAndLosses
        '
        Me.TAB_FittingsAndLosses.Controls.Add(Me.GRD_PipeLossInput)
        Me.TAB_FittingsAndLosses.Name = "TAB_FittingsAndLosses"
        Me.TAB_FittingsAndLosses.Text = "Pipe Fittings && Losses"
        Me.TAB_FittingsAndLosses.Padding = New System.Windows.Forms.Padding(8)
        '
        'TAB_PipeDetail
        '
        Me.TAB_PipeDetail.Controls.Add(Me.LST_PipeDetail)
        Me.TAB_PipeDetail.Name = "TAB_PipeDetail"
        Me.TAB_PipeDetail.Text = "Pipe Detail Summary"
        Me.TAB_PipeDetail.Padding = New System.Windows.Forms.Padding(8)
        '
        'Pipe_Design_Alerts
        '
        Me.Pipe_Design_Alerts.Controls.Add(Me.LST_PipeDesignAlerts)
        Me.Pipe_Design_Alerts.Name = "Pipe_Design_Alerts"
        Me.Pipe_Design_Alerts.Text = "Pipe Design Alerts"
        Me.Pipe_Design_Alerts.Padding = New System.Windows.Forms.Padding(8)
        '
        'LST_GeneralInput
        '
        Me.LST_GeneralInput.Name = "LST_GeneralInput"
        Me.LST_GeneralInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralInput.IntegralHeight = False
        Me.LST_GeneralInput.HorizontalScrollbar = True
        Me.LST_GeneralInput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_GeneralNotes
        '
        Me.LST_GeneralNotes.Name = "LST_GeneralNotes"
        Me.LST_GeneralNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralNotes.IntegralHeight = False
        Me.LST_GeneralNotes.HorizontalScrollbar = True
        Me.LST_GeneralNotes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_GeneralGSC
        '
        Me.LST_GeneralGSC.Name = "LST_GeneralGSC"
        Me.LST_GeneralGSC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralGSC.IntegralHeight = False
        Me.LST_GeneralGSC.HorizontalScrollbar = True
        Me.LST_GeneralGSC.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_PipeDetail
        '
        Me.LST_PipeDetail.Name = "LST_PipeDetail"
        Me.LST_PipeDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_PipeDetail.IntegralHeight = False
        Me.LST_PipeDetail.HorizontalScrollbar = True
        Me.LST_PipeDetail.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_PipeDesignAlerts
        '
        Me.LST_PipeDesignAlerts.Name = "LST_PipeDesignAlerts"
        Me.LST_PipeDesignAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_PipeDesignAlerts.IntegralHeight = False
        Me.LST_PipeDesignAlerts.HorizontalScrollbar = True
        Me.LST_PipeDesignAlerts.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_JunctionTransientInput
        '
        Me.LST_JunctionTransientInput.Name = "LST_JunctionTransientInput"
        Me.LST_JunctionTransientInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_JunctionTransientInput.IntegralHeight = False
        Me.LST_JunctionTransientInput.HorizontalScrollbar = True
        Me.LST_JunctionTransientInput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LST_JctRawData
        '
        Me.LST_JctRawData.Name = "LST_JctRawData"
        Me.LST_JctRawData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_JctRawData.IntegralHeight = False
        Me.LST_JctRawData.HorizontalScrollbar = True
        Me.LST_JctRawData.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'GRD_PipeInput
        '
        Me.GRD_PipeInput.Name = "GRD_PipeInput"
        Me.GRD_PipeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GRD_PipeLossInput
        '
        Me.GRD_PipeLossInput.Name = "GRD_PipeLossInput"
        Me.GRD_PipeLossInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GRD_PipeElevation
        '
        Me.GRD_PipeElevation.Name = "GRD_PipeElevation"
        Me.GRD_PipeElevation.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'InputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.pnlTabs)
        Me.Controls.Add(Me.SBR)
        Me.Name = "InputForm"
        Me.Text = "Model Data"
        Me.SBR.ResumeLayout(False)
        Me.SBR.PerformLayout()
        Me.pnlTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
