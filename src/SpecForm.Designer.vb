Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class SpecForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents TBL_Data As System.Windows.Forms.TableLayoutPanel
    Public WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Public WithEvents LBL_Notes As System.Windows.Forms.Label
    Public WithEvents PNL_Buttons As System.Windows.Forms.Panel
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TBL_Data = New System.Windows.Forms.TableLayoutPanel
        Me.LBL_Notes = New System.Windows.Forms.Label
        Me.TXT_Notes = New System.Windows.Forms.TextBox
        Me.PNL_Buttons = New System.Windows.Forms.Panel
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.LBL_ReadOnly = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TBL_Data: caption, entry and units columns
        '
        Me.TBL_Data.ColumnCount = 3
        Me.TBL_Data.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TBL_Data.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_Data.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBL_Data.RowCount = 0
        Me.TBL_Data.AutoScroll = True
        Me.TBL_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_Data.Padding = New System.Windows.Forms.Padding(6)
        Me.TBL_Data.Name = "TBL_Data"
        '
        'LBL_Notes
        '
        Me.LBL_Notes.Text = "Notes"
        Me.LBL_Notes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LBL_Notes.Height = 18
        Me.LBL_Notes.Name = "LBL_Notes"
        '
        'TXT_Notes
        '
        Me.TXT_Notes.Multiline = True
        Me.TXT_Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Notes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_Notes.Height = 60
        Me.TXT_Notes.Name = "TXT_Notes"
        '
        'PNL_Buttons
        '
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.Height = 40
        Me.PNL_Buttons.Controls.Add(Me.LBL_ReadOnly)
        Me.PNL_Buttons.Controls.Add(Me.BTN_OK)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Cancel)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        '
        'BTN_OK
        '
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.Location = New System.Drawing.Point(8, 8)
        Me.BTN_OK.Size = New System.Drawing.Size(80, 25)
        Me.BTN_OK.Name = "BTN_OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.Location = New System.Drawing.Point(96, 8)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 25)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.Text = "Read Only"
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(190, 12)
        Me.LBL_ReadOnly.AutoSize = True
        Me.LBL_ReadOnly.Visible = False
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        '
        'SpecForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(480, 420)
        Me.Controls.Add(Me.TBL_Data)
        Me.Controls.Add(Me.LBL_Notes)
        Me.Controls.Add(Me.TXT_Notes)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "SpecForm"
        Me.ResumeLayout(False)
    End Sub

End Class
