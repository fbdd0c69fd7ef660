<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CancelForm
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
        Me.LBL_Message = New System.Windows.Forms.Label()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_Message
        '
        Me.LBL_Message.Location = New System.Drawing.Point(12, 12)
        Me.LBL_Message.Size = New System.Drawing.Size(296, 40)
        Me.LBL_Message.Name = "LBL_Message"
        Me.LBL_Message.Text = ""
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(118, 60)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 0
        '
        'CancelForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 96)
        Me.Controls.Add(Me.LBL_Message)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Name = "CancelForm"
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LBL_Message As System.Windows.Forms.Label
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
