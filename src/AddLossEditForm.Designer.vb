Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AddLossEditForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents GRD_Losses As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents PNL_Buttons As System.Windows.Forms.Panel
    Public WithEvents BTN_Delete As System.Windows.Forms.Button
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GRD_Losses = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.PNL_Buttons = New System.Windows.Forms.Panel
        Me.BTN_Delete = New System.Windows.Forms.Button
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.GRD_Losses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_Losses.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_Losses.Name = "GRD_Losses"
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.Height = 40
        Me.PNL_Buttons.Controls.Add(Me.BTN_Delete)
        Me.PNL_Buttons.Controls.Add(Me.BTN_OK)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Cancel)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.BTN_Delete.Text = "Delete"
        Me.BTN_Delete.Location = New System.Drawing.Point(8, 8)
        Me.BTN_Delete.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.Location = New System.Drawing.Point(96, 8)
        Me.BTN_OK.Size = New System.Drawing.Size(80, 25)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(184, 8)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.GRD_Losses)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "AddLossEditForm"
        Me.Text = "Fittings and Losses"
        Me.ResumeLayout(False)
    End Sub

End Class
