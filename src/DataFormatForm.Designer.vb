<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DataFormatForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents BTN_Cancel As System.Windows.Forms.Button
	Public WithEvents LST_FileContents As AFTListBox
	Public WithEvents OPT_Separator_Tab As System.Windows.Forms.RadioButton
	Public WithEvents OPT_Separator_Space As System.Windows.Forms.RadioButton
	Public WithEvents OPT_Separator_Comma As System.Windows.Forms.RadioButton
	Public WithEvents FRM_Separator As System.Windows.Forms.GroupBox
	Public WithEvents CHK_IgnoreFirstLine As System.Windows.Forms.CheckBox
	Public WithEvents BTN_OK As System.Windows.Forms.Button
	Public WithEvents LBL_Contents As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.LST_FileContents = New CodeBase.AFTListBox()
        Me.FRM_Separator = New System.Windows.Forms.GroupBox()
        Me.OPT_Separator_Tab = New System.Windows.Forms.RadioButton()
        Me.OPT_Separator_Space = New System.Windows.Forms.RadioButton()
        Me.OPT_Separator_Comma = New System.Windows.Forms.RadioButton()
        Me.CHK_IgnoreFirstLine = New System.Windows.Forms.CheckBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.LBL_Contents = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FRM_Separator.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Location = New System.Drawing.Point(262, 57)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'LST_FileContents
        '
        Me.LST_FileContents.BackColor = System.Drawing.SystemColors.Window
        Me.LST_FileContents.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_FileContents.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_FileContents.Location = New System.Drawing.Point(13, 174)
        Me.LST_FileContents.Name = "LST_FileContents"
        Me.LST_FileContents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_FileContents.SelectedIndexLast = 0
        Me.LST_FileContents.Size = New System.Drawing.Size(339, 69)
        Me.LST_FileContents.TabIndex = 9
        '
        'FRM_Separator
        '
        Me.FRM_Separator.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Separator.Controls.Add(Me.OPT_Separator_Tab)
        Me.FRM_Separator.Controls.Add(Me.OPT_Separator_Space)
        Me.FRM_Separator.Controls.Add(Me.OPT_Separator_Comma)
        Me.FRM_Separator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Separator.Location = New System.Drawing.Point(13, 10)
        Me.FRM_Separator.Name = "FRM_Separator"
        Me.FRM_Separator.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Separator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Separator.Size = New System.Drawing.Size(98, 86)
        Me.FRM_Separator.TabIndex = 2
        Me.FRM_Separator.TabStop = False
        Me.FRM_Separator.Text = "Se&parator"
        '
        'OPT_Separator_Tab
        '
        Me.OPT_Separator_Tab.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Separator_Tab.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Separator_Tab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Separator_Tab.Location = New System.Drawing.Point(11, 61)
        Me.OPT_Separator_Tab.Name = "OPT_Separator_Tab"
        Me.OPT_Separator_Tab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Separator_Tab.Size = New System.Drawing.Size(81, 20)
        Me.OPT_Separator_Tab.TabIndex = 5
        Me.OPT_Separator_Tab.TabStop = True
        Me.OPT_Separator_Tab.Tag = "2"
        Me.OPT_Separator_Tab.Text = "&Tab"
        Me.OPT_Separator_Tab.UseVisualStyleBackColor = False
        '
        'OPT_Separator_Space
        '
        Me.OPT_Separator_Space.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Separator_Space.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Separator_Space.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Separator_Space.Location = New System.Drawing.Point(11, 41)
        Me.OPT_Separator_Space.Name = "OPT_Separator_Space"
        Me.OPT_Separator_Space.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Separator_Space.Size = New System.Drawing.Size(81, 20)
        Me.OPT_Separator_Space.TabIndex = 4
        Me.OPT_Separator_Space.TabStop = True
        Me.OPT_Separator_Space.Tag = "1"
        Me.OPT_Separator_Space.Text = "&Space"
        Me.OPT_Separator_Space.UseVisualStyleBackColor = False
        '
        'OPT_Separator_Comma
        '
        Me.OPT_Separator_Comma.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Separator_Comma.Checked = True
        Me.OPT_Separator_Comma.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Separator_Comma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Separator_Comma.Location = New System.Drawing.Point(11, 20)
        Me.OPT_Separator_Comma.Name = "OPT_Separator_Comma"
        Me.OPT_Separator_Comma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Separator_Comma.Size = New System.Drawing.Size(81, 20)
        Me.OPT_Separator_Comma.TabIndex = 3
        Me.OPT_Separator_Comma.TabStop = True
        Me.OPT_Separator_Comma.Tag = "0"
        Me.OPT_Separator_Comma.Text = "Co&mma"
        Me.OPT_Separator_Comma.UseVisualStyleBackColor = False
        '
        'CHK_IgnoreFirstLine
        '
        Me.CHK_IgnoreFirstLine.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_IgnoreFirstLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_IgnoreFirstLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_IgnoreFirstLine.Location = New System.Drawing.Point(13, 100)
        Me.CHK_IgnoreFirstLine.Name = "CHK_IgnoreFirstLine"
        Me.CHK_IgnoreFirstLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_IgnoreFirstLine.Size = New System.Drawing.Size(153, 21)
        Me.CHK_IgnoreFirstLine.TabIndex = 6
        Me.CHK_IgnoreFirstLine.Text = "&Ignore First Line (Header)"
        Me.CHK_IgnoreFirstLine.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Location = New System.Drawing.Point(262, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'LBL_Contents
        '
        Me.LBL_Contents.AllowDrop = True
        Me.LBL_Contents.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Contents.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Contents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Contents.Location = New System.Drawing.Point(10, 123)
        Me.LBL_Contents.Name = "LBL_Contents"
        Me.LBL_Contents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Contents.Size = New System.Drawing.Size(342, 35)
        Me.LBL_Contents.TabIndex = 7
        Me.LBL_Contents.Text = "Co&ntents:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(13, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(203, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "&File Contents:"
        '
        'DataFormatForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(364, 271)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.LST_FileContents)
        Me.Controls.Add(Me.FRM_Separator)
        Me.Controls.Add(Me.CHK_IgnoreFirstLine)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LBL_Contents)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataFormatForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Format"
        Me.FRM_Separator.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
