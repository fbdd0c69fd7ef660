<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkspaceForm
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
    Public WithEvents SB_JunctionInfo As C1.Win.C1Ribbon.RibbonLabel
    Public WithEvents SB_PipeInfo As C1.Win.C1Ribbon.RibbonLabel
    Public WithEvents AlertTextSeparator As C1.Win.C1Ribbon.RibbonSeparator
    Public WithEvents BTN_AlertText As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents tb_Zoom100 As C1.Win.C1Ribbon.RibbonLabel
    Public WithEvents tb_ZoomGlobalTrack As System.Windows.Forms.TrackBar
    Public WithEvents tb_ZoomGlobalTrackHost As C1.Win.C1Ribbon.RibbonControlHost
    Public WithEvents AftPanel1 As RENVEVIAPanel
    Public WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Public WithEvents TAB_Toolbox As C1.Win.C1Command.C1DockingTabPage
    Public WithEvents PIC_ToolboxBckgrnd As System.Windows.Forms.Panel
    Public WithEvents TS_Toolbox As System.Windows.Forms.ToolStrip
    Public WithEvents ToolboxPipe As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolboxAnnotation As System.Windows.Forms.ToolStripButton
    Public WithEvents ToolboxSeparator As System.Windows.Forms.ToolStripSeparator
    Public WithEvents pnlDiagram As System.Windows.Forms.Panel
    Public WithEvents DiagramWS As RENVEVIADiagram
    Public WithEvents DiagramRenumber As Northwoods.Go.GoOverview
    Public WithEvents pnlUndefined As System.Windows.Forms.Panel
    Public WithEvents TimerRightMouseDown As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SBR = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBR_Text = New C1.Win.C1Ribbon.RibbonLabel()
        Me.SB_JunctionInfo = New C1.Win.C1Ribbon.RibbonLabel()
        Me.SB_PipeInfo = New C1.Win.C1Ribbon.RibbonLabel()
        Me.AlertTextSeparator = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.BTN_AlertText = New C1.Win.C1Ribbon.RibbonButton()
        Me.tb_Zoom100 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.tb_ZoomGlobalTrack = New System.Windows.Forms.TrackBar()
        Me.tb_ZoomGlobalTrackHost = New C1.Win.C1Ribbon.RibbonControlHost(Me.tb_ZoomGlobalTrack)
        Me.AftPanel1 = New RENVEVIAPanel()
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.TAB_Toolbox = New C1.Win.C1Command.C1DockingTabPage()
        Me.PIC_ToolboxBckgrnd = New System.Windows.Forms.Panel()
        Me.TS_Toolbox = New System.Windows.Forms.ToolStrip()
        Me.ToolboxPipe = New System.Windows.Forms.ToolStripButton()
        Me.ToolboxAnnotation = New System.Windows.Forms.ToolStripButton()
        Me.ToolboxSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.pnlDiagram = New System.Windows.Forms.Panel()
        Me.DiagramWS = New RENVEVIADiagram()
        Me.DiagramRenumber = New Northwoods.Go.GoOverview()
        Me.pnlUndefined = New System.Windows.Forms.Panel()
        Me.TimerRightMouseDown = New System.Windows.Forms.Timer(Me.components)
        Me.SBR.SuspendLayout()
        Me.AftPanel1.SuspendLayout()
        Me.pnlDiagram.SuspendLayout()
        Me.SuspendLayout()
        '
        'SBR
        '
        Me.SBR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SBR_Text, Me.SB_JunctionInfo, Me.SB_PipeInfo, Me.AlertTextSeparator, Me.BTN_AlertText, Me.tb_ZoomGlobalTrackHost, Me.tb_Zoom100})
        Me.SBR.Name = "SBR"
        Me.SBR.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'SBR_Text
        '
        Me.SBR_Text.Name = "SBR_Text"
        Me.SBR_Text.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SB_JunctionInfo
        '
        Me.SB_JunctionInfo.Name = "SB_JunctionInfo"
        Me.SB_JunctionInfo.Text = "0  "
        '
        'SB_PipeInfo
        '
        Me.SB_PipeInfo.Name = "SB_PipeInfo"
        Me.SB_PipeInfo.Text = "0  "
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
        Me.tb_ZoomGlobalTrack.Minimum = 2
        Me.tb_ZoomGlobalTrack.Maximum = 200
        Me.tb_ZoomGlobalTrack.SmallChange = 5
        Me.tb_ZoomGlobalTrack.LargeChange = 25
        Me.tb_ZoomGlobalTrack.Value = 100
        Me.tb_ZoomGlobalTrackHost.Name = "tb_ZoomGlobalTrackHost"
        Me.tb_ZoomGlobalTrackHost.ToolTip = "Zoom"
        '
        'AftPanel1
        '
        Me.AftPanel1.Controls.Add(Me.C1DockingTab1)
        Me.AftPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.AftPanel1.Name = "AftPanel1"
        Me.AftPanel1.Width = 150
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Controls.Add(Me.TAB_Toolbox)
        Me.C1DockingTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1DockingTab1.Name = "C1DockingTab1"
        '
        'TAB_Toolbox
        '
        Me.TAB_Toolbox.Controls.Add(Me.PIC_ToolboxBckgrnd)
        Me.TAB_Toolbox.Name = "TAB_Toolbox"
        Me.TAB_Toolbox.Text = "Toolbox"
        '
        'PIC_ToolboxBckgrnd
        '
        Me.PIC_ToolboxBckgrnd.Controls.Add(Me.TS_Toolbox)
        Me.PIC_ToolboxBckgrnd.AutoScroll = True
        Me.PIC_ToolboxBckgrnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_ToolboxBckgrnd.Name = "PIC_ToolboxBckgrnd"
        '
        'TS_Toolbox
        '
        Me.TS_Toolbox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolboxPipe, Me.ToolboxAnnotation, Me.ToolboxSeparator})
        Me.TS_Toolbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TS_Toolbox.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TS_Toolbox.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.TS_Toolbox.Name = "TS_Toolbox"
        '
        'ToolboxPipe
        '
        Me.ToolboxPipe.CheckOnClick = True
        Me.ToolboxPipe.Name = "ToolboxPipe"
        Me.ToolboxPipe.Text = "Pipe"
        Me.ToolboxPipe.ToolTipText = "Pipe Drawing Tool"
        '
        'ToolboxAnnotation
        '
        Me.ToolboxAnnotation.CheckOnClick = True
        Me.ToolboxAnnotation.Name = "ToolboxAnnotation"
        Me.ToolboxAnnotation.Text = "Annotation"
        Me.ToolboxAnnotation.ToolTipText = "Annotation Tool"
        '
        'ToolboxSeparator
        '
        Me.ToolboxSeparator.Name = "ToolboxSeparator"
        '
        'pnlDiagram
        '
        Me.pnlDiagram.Controls.Add(Me.DiagramWS)
        Me.pnlDiagram.Controls.Add(Me.DiagramRenumber)
        Me.pnlDiagram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDiagram.Name = "pnlDiagram"
        '
        'DiagramWS
        '
        Me.DiagramWS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramWS.Name = "DiagramWS"
        Me.DiagramWS.BackColor = System.Drawing.Color.White
        '
        'DiagramRenumber
        '
        Me.DiagramRenumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramRenumber.Name = "DiagramRenumber"
        Me.DiagramRenumber.Visible = False
        Me.DiagramRenumber.Enabled = False
        '
        'pnlUndefined
        '
        Me.pnlUndefined.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlUndefined.Name = "pnlUndefined"
        Me.pnlUndefined.Width = 250
        Me.pnlUndefined.Visible = False
        '
        'TimerRightMouseDown
        '
        Me.TimerRightMouseDown.Interval = 600
        '
        'WorkspaceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.pnlDiagram)
        Me.Controls.Add(Me.pnlUndefined)
        Me.Controls.Add(Me.AftPanel1)
        Me.Controls.Add(Me.SBR)
        Me.KeyPreview = True
        Me.Name = "WorkspaceForm"
        Me.Text = "Workspace"
        Me.SBR.ResumeLayout(False)
        Me.SBR.PerformLayout()
        Me.AftPanel1.ResumeLayout(False)
        Me.pnlDiagram.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
