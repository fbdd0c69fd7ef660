<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
        Me.LBL_AppName = New System.Windows.Forms.Label()
        Me.LBL_Version = New System.Windows.Forms.Label()
        Me.LBL_Copyright = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_AppName
        '
        Me.LBL_AppName.Location = New System.Drawing.Point(12, 12)
        Me.LBL_AppName.Size = New System.Drawing.Size(296, 24)
        Me.LBL_AppName.Name = "LBL_AppName"
        Me.LBL_AppName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LBL_AppName.Text = ""
        '
        'LBL_Version
        '
        Me.LBL_Version.Location = New System.Drawing.Point(12, 42)
        Me.LBL_Version.Size = New System.Drawing.Size(296, 17)
        Me.LBL_Version.Name = "LBL_Version"
        Me.LBL_Version.Text = ""
        '
        'LBL_Copyright
        '
        Me.LBL_Copyright.Location = New System.Drawing.Point(12, 64)
        Me.LBL_Copyright.Size = New System.Drawing.Size(296, 30)
        Me.LBL_Copyright.Name = "LBL_Copyright"
        Me.LBL_Copyright.Text = ""
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(224, 100)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 0
        '
        'AboutForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 136)
        Me.Controls.Add(Me.LBL_AppName)
        Me.Controls.Add(Me.LBL_Version)
        Me.Controls.Add(Me.LBL_Copyright)
        Me.Controls.Add(Me.BTN_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_OK
        Me.Name = "AboutForm"
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LBL_AppName As System.Windows.Forms.Label
    Public WithEvents LBL_Version As System.Windows.Forms.Label
    Public WithEvents LBL_Copyright As System.Windows.Forms.Label
    Public WithEvents BTN_OK As System.Windows.Forms.Button
End Class
