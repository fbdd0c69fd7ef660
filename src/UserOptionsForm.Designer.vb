<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserOptionsForm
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
        Me.TAB_Options = New System.Windows.Forms.TabControl()
        Me.TAB_General = New System.Windows.Forms.TabPage()
        Me.TAB_NFPA = New System.Windows.Forms.TabPage()
        Me.CHK_ShowStartUpWindow = New System.Windows.Forms.CheckBox()
        Me.CHK_HighlightRequired = New System.Windows.Forms.CheckBox()
        Me.LBL_DefaultFolder = New System.Windows.Forms.Label()
        Me.TXT_DefaultFolder = New System.Windows.Forms.TextBox()
        Me.BTN_Browse = New System.Windows.Forms.Button()
        Me.NFPA_Options = New CodeBase.OptionsInterfaceNFPA()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.TAB_Options.SuspendLayout()
        Me.TAB_General.SuspendLayout()
        Me.TAB_NFPA.SuspendLayout()
        Me.SuspendLayout()
        '
        'TAB_Options
        '
        Me.TAB_Options.Location = New System.Drawing.Point(8, 8)
        Me.TAB_Options.Size = New System.Drawing.Size(460, 300)
        Me.TAB_Options.Name = "TAB_Options"
        Me.TAB_Options.TabIndex = 0
        Me.TAB_Options.Controls.Add(Me.TAB_General)
        Me.TAB_Options.Controls.Add(Me.TAB_NFPA)
        '
        'TAB_General
        '
        Me.TAB_General.Name = "TAB_General"
        Me.TAB_General.Text = "General"
        Me.TAB_General.Controls.Add(Me.CHK_ShowStartUpWindow)
        Me.TAB_General.Controls.Add(Me.CHK_HighlightRequired)
        Me.TAB_General.Controls.Add(Me.LBL_DefaultFolder)
        Me.TAB_General.Controls.Add(Me.TXT_DefaultFolder)
        Me.TAB_General.Controls.Add(Me.BTN_Browse)
        '
        'TAB_NFPA
        '
        Me.TAB_NFPA.Name = "TAB_NFPA"
        Me.TAB_NFPA.Text = "NFPA"
        Me.TAB_NFPA.Controls.Add(Me.NFPA_Options)
        '
        'CHK_ShowStartUpWindow
        '
        Me.CHK_ShowStartUpWindow.Location = New System.Drawing.Point(10, 10)
        Me.CHK_ShowStartUpWindow.Size = New System.Drawing.Size(400, 20)
        Me.CHK_ShowStartUpWindow.Name = "CHK_ShowStartUpWindow"
        Me.CHK_ShowStartUpWindow.Text = "Show the startup window"
        Me.CHK_ShowStartUpWindow.TabIndex = 0
        '
        'CHK_HighlightRequired
        '
        Me.CHK_HighlightRequired.Location = New System.Drawing.Point(10, 34)
        Me.CHK_HighlightRequired.Size = New System.Drawing.Size(400, 20)
        Me.CHK_HighlightRequired.Name = "CHK_HighlightRequired"
        Me.CHK_HighlightRequired.Text = "Highlight required entries"
        Me.CHK_HighlightRequired.TabIndex = 1
        '
        'LBL_DefaultFolder
        '
        Me.LBL_DefaultFolder.Location = New System.Drawing.Point(10, 63)
        Me.LBL_DefaultFolder.Size = New System.Drawing.Size(100, 17)
        Me.LBL_DefaultFolder.Name = "LBL_DefaultFolder"
        Me.LBL_DefaultFolder.Text = "Default Folder"
        '
        'TXT_DefaultFolder
        '
        Me.TXT_DefaultFolder.Location = New System.Drawing.Point(112, 60)
        Me.TXT_DefaultFolder.Size = New System.Drawing.Size(260, 20)
        Me.TXT_DefaultFolder.Name = "TXT_DefaultFolder"
        Me.TXT_DefaultFolder.TabIndex = 2
        '
        'BTN_Browse
        '
        Me.BTN_Browse.Location = New System.Drawing.Point(378, 58)
        Me.BTN_Browse.Size = New System.Drawing.Size(64, 24)
        Me.BTN_Browse.Name = "BTN_Browse"
        Me.BTN_Browse.Text = "Browse..."
        Me.BTN_Browse.TabIndex = 3
        '
        'NFPA_Options
        '
        Me.NFPA_Options.Location = New System.Drawing.Point(4, 4)
        Me.NFPA_Options.Size = New System.Drawing.Size(440, 260)
        Me.NFPA_Options.Name = "NFPA_Options"
        Me.NFPA_Options.TabIndex = 0
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(292, 316)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 1
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(384, 316)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 2
        '
        'UserOptionsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 352)
        Me.Controls.Add(Me.TAB_Options)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "UserOptionsForm"
        Me.Text = "User Options"
        Me.TAB_Options.ResumeLayout(False)
        Me.TAB_Options.PerformLayout()
        Me.TAB_General.ResumeLayout(False)
        Me.TAB_General.PerformLayout()
        Me.TAB_NFPA.ResumeLayout(False)
        Me.TAB_NFPA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TAB_Options As System.Windows.Forms.TabControl
    Public WithEvents TAB_General As System.Windows.Forms.TabPage
    Public WithEvents TAB_NFPA As System.Windows.Forms.TabPage
    Public WithEvents CHK_ShowStartUpWindow As System.Windows.Forms.CheckBox
    Public WithEvents CHK_HighlightRequired As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_DefaultFolder As System.Windows.Forms.Label
    Public WithEvents TXT_DefaultFolder As System.Windows.Forms.TextBox
    Public WithEvents BTN_Browse As System.Windows.Forms.Button
    Public WithEvents NFPA_Options As CodeBase.OptionsInterfaceNFPA
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
