<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisualForm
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
    Public WithEvents DiagramVR As RENVEVIADiagram
    Public WithEvents LBL_TimeStep As System.Windows.Forms.Label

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
        Me.DiagramVR = New RENVEVIADiagram()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.SBR.SuspendLayout()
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
        Me.tb_ZoomGlobalTrack.Minimum = 2
        Me.tb_ZoomGlobalTrack.Maximum = 200
        Me.tb_ZoomGlobalTrack.SmallChange = 5
        Me.tb_ZoomGlobalTrack.LargeChange = 25
        Me.tb_ZoomGlobalTrack.Value = 100
        Me.tb_ZoomGlobalTrackHost.Name = "tb_ZoomGlobalTrackHost"
        Me.tb_ZoomGlobalTrackHost.ToolTip = "Zoom"
        '
        'DiagramVR
        '
        Me.DiagramVR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramVR.Name = "DiagramVR"
        '
        'LBL_TimeStep
        '
        Me.LBL_TimeStep.AutoSize = False
        Me.LBL_TimeStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_TimeStep.Height = 20
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.LBL_TimeStep.Visible = False
        '
        'VisualForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.DiagramVR)
        Me.Controls.Add(Me.LBL_TimeStep)
        Me.Controls.Add(Me.SBR)
        Me.Name = "VisualForm"
        Me.Text = "Visual Report"
        Me.SBR.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
