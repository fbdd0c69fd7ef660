Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ApplyUnitsForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents LBL_Message As System.Windows.Forms.Label
    Public WithEvents LST_Units As AFTCheckedListBox
    Public WithEvents PNL_Buttons As System.Windows.Forms.Panel
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LBL_Message = New System.Windows.Forms.Label
        Me.LST_Units = New AFTCheckedListBox
        Me.PNL_Buttons = New System.Windows.Forms.Panel
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LBL_Message.Text = "The output shows the checked kinds of values in these preferred units:"
        Me.LBL_Message.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_Message.Height = 36
        Me.LBL_Message.Padding = New System.Windows.Forms.Padding(6)
        Me.LBL_Message.Name = "LBL_Message"
        Me.LST_Units.CheckOnClick = True
        Me.LST_Units.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Units.Name = "LST_Units"
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.Height = 40
        Me.PNL_Buttons.Controls.Add(Me.BTN_OK)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Cancel)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(8, 8)
        Me.BTN_OK.Size = New System.Drawing.Size(80, 25)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(96, 8)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(360, 380)
        Me.Controls.Add(Me.LST_Units)
        Me.Controls.Add(Me.LBL_Message)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "ApplyUnitsForm"
        Me.Text = "Apply Preferred Units"
        Me.ResumeLayout(False)
    End Sub

End Class
