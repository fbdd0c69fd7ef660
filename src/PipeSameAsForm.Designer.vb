Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PipeSameAsForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents LBL_Message As System.Windows.Forms.Label
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LBL_Message = New System.Windows.Forms.Label
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LBL_Message.Location = New System.Drawing.Point(12, 12)
        Me.LBL_Message.Size = New System.Drawing.Size(330, 48)
        Me.LBL_Message.Name = "LBL_Message"
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(176, 70)
        Me.BTN_OK.Size = New System.Drawing.Size(80, 25)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(262, 70)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(354, 106)
        Me.Controls.Add(Me.LBL_Message)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "PipeSameAsForm"
        Me.Text = "Same As"
        Me.ResumeLayout(False)
    End Sub

End Class
