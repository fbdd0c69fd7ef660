<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckListForm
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
        Me.CheckListUC_OnForm = New CodeBase.CheckListUC()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckListUC_OnForm
        '
        Me.CheckListUC_OnForm.Location = New System.Drawing.Point(0, 0)
        Me.CheckListUC_OnForm.Size = New System.Drawing.Size(300, 230)
        Me.CheckListUC_OnForm.Name = "CheckListUC_OnForm"
        Me.CheckListUC_OnForm.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.CheckListUC_OnForm.TabIndex = 0
        '
        'BTN_Close
        '
        Me.BTN_Close.Location = New System.Drawing.Point(208, 234)
        Me.BTN_Close.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_Close.Text = "&Close"
        Me.BTN_Close.TabIndex = 1
        '
        'CheckListForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 268)
        Me.Controls.Add(Me.CheckListUC_OnForm)
        Me.Controls.Add(Me.BTN_Close)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.BTN_Close
        Me.Name = "CheckListForm"
        Me.Text = "Checklist"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CheckListUC_OnForm As CodeBase.CheckListUC
    Public WithEvents BTN_Close As System.Windows.Forms.Button
End Class
