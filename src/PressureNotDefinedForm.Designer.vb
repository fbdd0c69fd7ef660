Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PressureNotDefinedForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents LBL_Message As System.Windows.Forms.Label
    Public WithEvents GRD_PressuresNotDefined As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents BTN_OK As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LBL_Message = New System.Windows.Forms.Label
        Me.GRD_PressuresNotDefined = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LBL_Message.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_Message.Height = 60
        Me.LBL_Message.Padding = New System.Windows.Forms.Padding(6)
        Me.LBL_Message.Name = "LBL_Message"
        Me.GRD_PressuresNotDefined.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_PressuresNotDefined.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
        Me.GRD_PressuresNotDefined.Name = "GRD_PressuresNotDefined"
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_OK.Height = 30
        Me.BTN_OK.Name = "BTN_OK"
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(420, 320)
        Me.Controls.Add(Me.GRD_PressuresNotDefined)
        Me.Controls.Add(Me.LBL_Message)
        Me.Controls.Add(Me.BTN_OK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "PressureNotDefinedForm"
        Me.Text = "Pressure Not Defined"
        Me.ResumeLayout(False)
    End Sub

End Class
