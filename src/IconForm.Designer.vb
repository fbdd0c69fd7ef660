Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class IconForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents PNL_Icons As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents PNL_Buttons As System.Windows.Forms.Panel
    Public WithEvents BTN_Rotate As System.Windows.Forms.Button
    Public WithEvents BTN_Color As System.Windows.Forms.Button
    Public WithEvents BTN_Default As System.Windows.Forms.Button
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public tbColor As System.Windows.Forms.ColorDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PNL_Icons = New System.Windows.Forms.FlowLayoutPanel
        Me.PNL_Buttons = New System.Windows.Forms.Panel
        Me.BTN_Rotate = New System.Windows.Forms.Button
        Me.BTN_Color = New System.Windows.Forms.Button
        Me.BTN_Default = New System.Windows.Forms.Button
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.tbColor = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        Me.PNL_Icons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_Icons.AutoScroll = True
        Me.PNL_Icons.Name = "PNL_Icons"
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.Height = 40
        Me.PNL_Buttons.Controls.Add(Me.BTN_Rotate)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Color)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Default)
        Me.PNL_Buttons.Controls.Add(Me.BTN_OK)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Cancel)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.BTN_Rotate.Text = "Rotate"
        Me.BTN_Rotate.Location = New System.Drawing.Point(8, 8)
        Me.BTN_Rotate.Size = New System.Drawing.Size(70, 25)
        Me.BTN_Rotate.Name = "BTN_Rotate"
        Me.BTN_Color.Text = "Color..."
        Me.BTN_Color.Location = New System.Drawing.Point(82, 8)
        Me.BTN_Color.Size = New System.Drawing.Size(70, 25)
        Me.BTN_Color.Name = "BTN_Color"
        Me.BTN_Default.Text = "Default"
        Me.BTN_Default.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.BTN_Default.Location = New System.Drawing.Point(156, 8)
        Me.BTN_Default.Size = New System.Drawing.Size(70, 25)
        Me.BTN_Default.Name = "BTN_Default"
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(230, 8)
        Me.BTN_OK.Size = New System.Drawing.Size(70, 25)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(304, 8)
        Me.BTN_Cancel.Size = New System.Drawing.Size(70, 25)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(384, 240)
        Me.Controls.Add(Me.PNL_Icons)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "IconForm"
        Me.Text = "Select Icon"
        Me.ResumeLayout(False)
    End Sub

End Class
