<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphTabber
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
    Public WithEvents DocumentManager1 As DevExpress.XtraBars.Docking2010.DocumentManager
    Public WithEvents TabbedView1 As DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView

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
        Me.DocumentManager1 = New DevExpress.XtraBars.Docking2010.DocumentManager(Me.components)
        Me.TabbedView1 = New DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView(Me.components)
        Me.SBR.SuspendLayout()
        Me.SuspendLayout()
        '
        'SBR
        '
        Me.SBR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SBR_Text, Me.AlertTextSeparator, Me.BTN_AlertText})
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
        'DocumentManager1
        '
        Me.DocumentManager1.ContainerControl = Me
        Me.DocumentManager1.View = Me.TabbedView1
        Me.DocumentManager1.ViewCollection.AddRange(New DevExpress.XtraBars.Docking2010.Views.BaseView() {Me.TabbedView1})
        '
        'TabbedView1
        '
        '
        'GraphTabber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.SBR)
        Me.Name = "GraphTabber"
        Me.Text = "Graph Results"
        Me.SBR.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
