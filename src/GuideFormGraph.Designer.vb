<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuideFormGraph
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LBL_Steps = New System.Windows.Forms.Label()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LBL_Steps
        '
        Me.LBL_Steps.Location = New System.Drawing.Point(8, 8)
        Me.LBL_Steps.Size = New System.Drawing.Size(304, 80)
        Me.LBL_Steps.Name = "LBL_Steps"
        Me.LBL_Steps.Text = ""
        '
        'BTN_Close
        '
        Me.BTN_Close.Location = New System.Drawing.Point(228, 92)
        Me.BTN_Close.Size = New System.Drawing.Size(84, 25)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Text = "&Close"
        Me.BTN_Close.TabIndex = 0
        '
        'ToolTip1
        '
        '
        'GuideFormGraph
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 124)
        Me.Controls.Add(Me.LBL_Steps)
        Me.Controls.Add(Me.BTN_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = False
        Me.Name = "GuideFormGraph"
        Me.Text = "Graph Guide"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LBL_Steps As System.Windows.Forms.Label
    Public WithEvents BTN_Close As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
