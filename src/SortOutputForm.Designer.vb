<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SortOutputForm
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
        Me.LBL_Table = New System.Windows.Forms.Label()
        Me.CMB_Table = New System.Windows.Forms.ComboBox()
        Me.LBL_Column = New System.Windows.Forms.Label()
        Me.CMB_Column = New System.Windows.Forms.ComboBox()
        Me.OPT_Ascending = New System.Windows.Forms.RadioButton()
        Me.OPT_Descending = New System.Windows.Forms.RadioButton()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_Table
        '
        Me.LBL_Table.Location = New System.Drawing.Point(12, 15)
        Me.LBL_Table.Size = New System.Drawing.Size(80, 17)
        Me.LBL_Table.Name = "LBL_Table"
        Me.LBL_Table.Text = "Table"
        '
        'CMB_Table
        '
        Me.CMB_Table.Location = New System.Drawing.Point(96, 12)
        Me.CMB_Table.Size = New System.Drawing.Size(232, 21)
        Me.CMB_Table.Name = "CMB_Table"
        Me.CMB_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Table.TabIndex = 0
        '
        'LBL_Column
        '
        Me.LBL_Column.Location = New System.Drawing.Point(12, 42)
        Me.LBL_Column.Size = New System.Drawing.Size(80, 17)
        Me.LBL_Column.Name = "LBL_Column"
        Me.LBL_Column.Text = "Sort By"
        '
        'CMB_Column
        '
        Me.CMB_Column.Location = New System.Drawing.Point(96, 39)
        Me.CMB_Column.Size = New System.Drawing.Size(232, 21)
        Me.CMB_Column.Name = "CMB_Column"
        Me.CMB_Column.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Column.TabIndex = 1
        '
        'OPT_Ascending
        '
        Me.OPT_Ascending.Location = New System.Drawing.Point(96, 68)
        Me.OPT_Ascending.Size = New System.Drawing.Size(110, 20)
        Me.OPT_Ascending.Name = "OPT_Ascending"
        Me.OPT_Ascending.Text = "Ascending"
        Me.OPT_Ascending.TabIndex = 2
        '
        'OPT_Descending
        '
        Me.OPT_Descending.Location = New System.Drawing.Point(210, 68)
        Me.OPT_Descending.Size = New System.Drawing.Size(110, 20)
        Me.OPT_Descending.Name = "OPT_Descending"
        Me.OPT_Descending.Text = "Descending"
        Me.OPT_Descending.TabIndex = 3
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(152, 98)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 4
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(244, 98)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 5
        '
        'SortOutputForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 134)
        Me.Controls.Add(Me.LBL_Table)
        Me.Controls.Add(Me.CMB_Table)
        Me.Controls.Add(Me.LBL_Column)
        Me.Controls.Add(Me.CMB_Column)
        Me.Controls.Add(Me.OPT_Ascending)
        Me.Controls.Add(Me.OPT_Descending)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "SortOutputForm"
        Me.Text = "Sort Output"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_Table As System.Windows.Forms.Label
    Public WithEvents CMB_Table As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Column As System.Windows.Forms.Label
    Public WithEvents CMB_Column As System.Windows.Forms.ComboBox
    Public WithEvents OPT_Ascending As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Descending As System.Windows.Forms.RadioButton
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
