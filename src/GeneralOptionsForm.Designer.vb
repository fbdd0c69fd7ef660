<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralOptionsForm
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
        Me.LBL_GeneralOptions = New System.Windows.Forms.Label()
        Me.OPT_GeneralOptions_Option1 = New System.Windows.Forms.RadioButton()
        Me.OPT_GeneralOptions_Option2 = New System.Windows.Forms.RadioButton()
        Me.OPT_GeneralOptions_Option3 = New System.Windows.Forms.RadioButton()
        Me.CHK_Remember = New System.Windows.Forms.CheckBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_GeneralOptions
        '
        Me.LBL_GeneralOptions.Location = New System.Drawing.Point(12, 12)
        Me.LBL_GeneralOptions.Size = New System.Drawing.Size(416, 40)
        Me.LBL_GeneralOptions.Name = "LBL_GeneralOptions"
        Me.LBL_GeneralOptions.Text = ""
        '
        'OPT_GeneralOptions_Option1
        '
        Me.OPT_GeneralOptions_Option1.Location = New System.Drawing.Point(24, 60)
        Me.OPT_GeneralOptions_Option1.Size = New System.Drawing.Size(404, 20)
        Me.OPT_GeneralOptions_Option1.Name = "OPT_GeneralOptions_Option1"
        Me.OPT_GeneralOptions_Option1.Text = "Option 1"
        Me.OPT_GeneralOptions_Option1.TabIndex = 0
        '
        'OPT_GeneralOptions_Option2
        '
        Me.OPT_GeneralOptions_Option2.Location = New System.Drawing.Point(24, 84)
        Me.OPT_GeneralOptions_Option2.Size = New System.Drawing.Size(404, 20)
        Me.OPT_GeneralOptions_Option2.Name = "OPT_GeneralOptions_Option2"
        Me.OPT_GeneralOptions_Option2.Text = "Option 2"
        Me.OPT_GeneralOptions_Option2.TabIndex = 1
        '
        'OPT_GeneralOptions_Option3
        '
        Me.OPT_GeneralOptions_Option3.Location = New System.Drawing.Point(24, 108)
        Me.OPT_GeneralOptions_Option3.Size = New System.Drawing.Size(404, 20)
        Me.OPT_GeneralOptions_Option3.Name = "OPT_GeneralOptions_Option3"
        Me.OPT_GeneralOptions_Option3.Text = "Option 3"
        Me.OPT_GeneralOptions_Option3.TabIndex = 2
        '
        'CHK_Remember
        '
        Me.CHK_Remember.Location = New System.Drawing.Point(24, 136)
        Me.CHK_Remember.Size = New System.Drawing.Size(404, 20)
        Me.CHK_Remember.Name = "CHK_Remember"
        Me.CHK_Remember.Text = "Don't ask again"
        Me.CHK_Remember.TabIndex = 3
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(120, 164)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 4
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(210, 164)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 5
        '
        'BTN_Help
        '
        Me.BTN_Help.Location = New System.Drawing.Point(300, 164)
        Me.BTN_Help.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Text = "&Help"
        Me.BTN_Help.TabIndex = 6
        '
        'GeneralOptionsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 200)
        Me.Controls.Add(Me.LBL_GeneralOptions)
        Me.Controls.Add(Me.OPT_GeneralOptions_Option1)
        Me.Controls.Add(Me.OPT_GeneralOptions_Option2)
        Me.Controls.Add(Me.OPT_GeneralOptions_Option3)
        Me.Controls.Add(Me.CHK_Remember)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Help)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "GeneralOptionsForm"
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LBL_GeneralOptions As System.Windows.Forms.Label
    Public WithEvents OPT_GeneralOptions_Option1 As System.Windows.Forms.RadioButton
    Public WithEvents OPT_GeneralOptions_Option2 As System.Windows.Forms.RadioButton
    Public WithEvents OPT_GeneralOptions_Option3 As System.Windows.Forms.RadioButton
    Public WithEvents CHK_Remember As System.Windows.Forms.CheckBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
End Class
