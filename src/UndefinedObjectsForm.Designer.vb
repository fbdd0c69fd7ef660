<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UndefinedObjectsForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Call the init procedure
		CommonControls.InitListControls(Me)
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
	Public WithEvents BTN_Close As System.Windows.Forms.Button
	Public WithEvents BTN_Save As System.Windows.Forms.Button
	Public WithEvents BTN_Copy As System.Windows.Forms.Button
	Public WithEvents LST_UndefinedProperties As AFTListBox
	Public WithEvents LST_UndefinedPipes As AFTListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Splitter1 = New System.Windows.Forms.Splitter()
		Me.Splitter2 = New System.Windows.Forms.Splitter()
		Me.BTN_Save = New System.Windows.Forms.Button()
		Me.AftPanel4 = New CodeBase.RENVEVIAPanel()
		Me.LST_UndefinedProperties = New CodeBase.AFTListBox()
		Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
		Me.LBL_UndefinedProperties = New System.Windows.Forms.ToolStripLabel()
		Me.lblPipe = New System.Windows.Forms.ToolStripLabel()
		Me.AftPanel2 = New CodeBase.RENVEVIAPanel()
		Me.LST_UndefinedJcts = New CodeBase.AFTListBox()
		Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
		Me.LBL_UndefinedJcts = New System.Windows.Forms.ToolStripLabel()
		Me.AftPanel3 = New CodeBase.RENVEVIAPanel()
		Me.BTN_Copy = New System.Windows.Forms.Button()
		Me.BTN_Close = New System.Windows.Forms.Button()
		Me.AftPanel1 = New CodeBase.RENVEVIAPanel()
		Me.LST_UndefinedPipes = New CodeBase.AFTListBox()
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.LBL_UndefinedPipes = New System.Windows.Forms.ToolStripLabel()
		Me.AftPanel4.SuspendLayout()
		Me.ToolStrip3.SuspendLayout()
		Me.AftPanel2.SuspendLayout()
		Me.ToolStrip2.SuspendLayout()
		Me.AftPanel3.SuspendLayout()
		Me.AftPanel1.SuspendLayout()
		Me.ToolStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Splitter1
		'
		Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter1.Location = New System.Drawing.Point(4, 97)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(308, 3)
		Me.Splitter1.TabIndex = 15
		Me.Splitter1.TabStop = False
		'
		'Splitter2
		'
		Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter2.Location = New System.Drawing.Point(4, 193)
		Me.Splitter2.Name = "Splitter2"
		Me.Splitter2.Size = New System.Drawing.Size(308, 3)
		Me.Splitter2.TabIndex = 17
		Me.Splitter2.TabStop = False
		'
		'BTN_Save
		'
		Me.BTN_Save.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Save.Location = New System.Drawing.Point(5, 8)
		Me.BTN_Save.Name = "BTN_Save"
		Me.BTN_Save.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Save.Size = New System.Drawing.Size(70, 21)
		Me.BTN_Save.TabIndex = 3
		Me.BTN_Save.Text = "&Save All..."
		Me.BTN_Save.UseVisualStyleBackColor = False
		'
		'AftPanel4
		'
		Me.AftPanel4.BorderColorDark = System.Drawing.Color.Empty
		Me.AftPanel4.BorderColorLight = System.Drawing.SystemColors.Window
		Me.AftPanel4.BorderColorShowDarkOnly = True
		Me.AftPanel4.Caption = ""
		Me.AftPanel4.Controls.Add(Me.LST_UndefinedProperties)
		Me.AftPanel4.Controls.Add(Me.ToolStrip3)
		Me.AftPanel4.Dock = System.Windows.Forms.DockStyle.Fill
		Me.AftPanel4.FrameStyle = CodeBase.RENVEVIAPanel.FrameStyleEnum.FixedSingle
		Me.AftPanel4.GradientAngle = 90
		Me.AftPanel4.GradientButtonHoverDark = System.Drawing.SystemColors.Control
		Me.AftPanel4.GradientButtonHoverLight = System.Drawing.SystemColors.Control
		Me.AftPanel4.GradientButtonNormalDark = System.Drawing.SystemColors.Control
		Me.AftPanel4.GradientButtonNormalLight = System.Drawing.SystemColors.Control
		Me.AftPanel4.Location = New System.Drawing.Point(4, 196)
		Me.AftPanel4.Name = "AftPanel4"
		Me.AftPanel4.Padding = New System.Windows.Forms.Padding(1)
		Me.AftPanel4.Size = New System.Drawing.Size(308, 129)
		Me.AftPanel4.TabIndex = 14
		Me.AftPanel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LST_UndefinedProperties
		'
		Me.LST_UndefinedProperties.BackColor = System.Drawing.SystemColors.Window
		Me.LST_UndefinedProperties.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LST_UndefinedProperties.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_UndefinedProperties.Location = New System.Drawing.Point(1, 44)
		Me.LST_UndefinedProperties.Name = "LST_UndefinedProperties"
		Me.LST_UndefinedProperties.SelectedIndexLast = 0
		Me.LST_UndefinedProperties.Size = New System.Drawing.Size(306, 84)
		Me.LST_UndefinedProperties.TabIndex = 10
		'
		'ToolStrip3
		'
		Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LBL_UndefinedProperties, Me.lblPipe})
		Me.ToolStrip3.Location = New System.Drawing.Point(1, 1)
		Me.ToolStrip3.Name = "ToolStrip3"
		Me.ToolStrip3.Padding = New System.Windows.Forms.Padding(4, 4, 1, 4)
		Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.ToolStrip3.Size = New System.Drawing.Size(306, 43)
		Me.ToolStrip3.TabIndex = 11
		Me.ToolStrip3.Text = "ToolStrip3"
		'
		'LBL_UndefinedProperties
		'
		Me.LBL_UndefinedProperties.Image = My.Resources.Resources.toolboxDrawpipe
		Me.LBL_UndefinedProperties.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.LBL_UndefinedProperties.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(201, Byte), Integer))
		Me.LBL_UndefinedProperties.Name = "LBL_UndefinedProperties"
		Me.LBL_UndefinedProperties.Size = New System.Drawing.Size(147, 32)
		Me.LBL_UndefinedProperties.Text = "Undefined Junctions"
		'
		'lblPipe
		'
		Me.lblPipe.Image = My.Resources.Resources.toolboxDrawpipe
		Me.lblPipe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.lblPipe.Name = "lblPipe"
		Me.lblPipe.Size = New System.Drawing.Size(32, 32)
		Me.lblPipe.Visible = False
		'
		'AftPanel2
		'
		Me.AftPanel2.BorderColorDark = System.Drawing.Color.Empty
		Me.AftPanel2.BorderColorLight = System.Drawing.SystemColors.Window
		Me.AftPanel2.BorderColorShowDarkOnly = True
		Me.AftPanel2.Caption = ""
		Me.AftPanel2.Controls.Add(Me.LST_UndefinedJcts)
		Me.AftPanel2.Controls.Add(Me.ToolStrip2)
		Me.AftPanel2.Dock = System.Windows.Forms.DockStyle.Top
		Me.AftPanel2.FrameStyle = CodeBase.RENVEVIAPanel.FrameStyleEnum.FixedSingle
		Me.AftPanel2.GradientAngle = 90
		Me.AftPanel2.GradientButtonHoverDark = System.Drawing.SystemColors.Control
		Me.AftPanel2.GradientButtonHoverLight = System.Drawing.SystemColors.Control
		Me.AftPanel2.GradientButtonNormalDark = System.Drawing.SystemColors.Control
		Me.AftPanel2.GradientButtonNormalLight = System.Drawing.SystemColors.Control
		Me.AftPanel2.Location = New System.Drawing.Point(4, 100)
		Me.AftPanel2.Name = "AftPanel2"
		Me.AftPanel2.Padding = New System.Windows.Forms.Padding(1)
		Me.AftPanel2.Size = New System.Drawing.Size(308, 93)
		Me.AftPanel2.TabIndex = 16
		Me.AftPanel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LST_UndefinedJcts
		'
		Me.LST_UndefinedJcts.BackColor = System.Drawing.SystemColors.Window
		Me.LST_UndefinedJcts.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LST_UndefinedJcts.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_UndefinedJcts.IntegralHeight = False
		Me.LST_UndefinedJcts.Location = New System.Drawing.Point(1, 28)
		Me.LST_UndefinedJcts.Name = "LST_UndefinedJcts"
		Me.LST_UndefinedJcts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_UndefinedJcts.SelectedIndexLast = 0
		Me.LST_UndefinedJcts.Size = New System.Drawing.Size(306, 64)
		Me.LST_UndefinedJcts.TabIndex = 6
		'
		'ToolStrip2
		'
		Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LBL_UndefinedJcts})
		Me.ToolStrip2.Location = New System.Drawing.Point(1, 1)
		Me.ToolStrip2.Name = "ToolStrip2"
		Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(4, 4, 1, 4)
		Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.ToolStrip2.Size = New System.Drawing.Size(306, 27)
		Me.ToolStrip2.TabIndex = 8
		Me.ToolStrip2.Text = "ToolStrip2"
		'
		'LBL_UndefinedJcts
		'
		Me.LBL_UndefinedJcts.Image = My.Resources.Resources.aft16_jctnotSelect
		Me.LBL_UndefinedJcts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.LBL_UndefinedJcts.Name = "LBL_UndefinedJcts"
		Me.LBL_UndefinedJcts.Size = New System.Drawing.Size(131, 16)
		Me.LBL_UndefinedJcts.Text = "Undefined Junctions"
		'
		'AftPanel3
		'
		Me.AftPanel3.BorderColorDark = System.Drawing.Color.Empty
		Me.AftPanel3.BorderColorLight = System.Drawing.SystemColors.Window
		Me.AftPanel3.BorderColorShowDarkOnly = True
		Me.AftPanel3.BorderShowBottom = False
		Me.AftPanel3.BorderShowLeft = False
		Me.AftPanel3.BorderShowRight = False
		Me.AftPanel3.BorderShowTop = False
		Me.AftPanel3.Caption = ""
		Me.AftPanel3.Controls.Add(Me.BTN_Copy)
		Me.AftPanel3.Controls.Add(Me.BTN_Close)
		Me.AftPanel3.Controls.Add(Me.BTN_Save)
		Me.AftPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.AftPanel3.FrameStyle = CodeBase.RENVEVIAPanel.FrameStyleEnum.FixedSingle
		Me.AftPanel3.GradientAngle = 90
		Me.AftPanel3.GradientButtonHoverDark = System.Drawing.SystemColors.Control
		Me.AftPanel3.GradientButtonHoverLight = System.Drawing.SystemColors.Control
		Me.AftPanel3.GradientButtonNormalDark = System.Drawing.SystemColors.Control
		Me.AftPanel3.GradientButtonNormalLight = System.Drawing.SystemColors.Control
		Me.AftPanel3.Location = New System.Drawing.Point(4, 325)
		Me.AftPanel3.Name = "AftPanel3"
		Me.AftPanel3.Padding = New System.Windows.Forms.Padding(1)
		Me.AftPanel3.Size = New System.Drawing.Size(308, 38)
		Me.AftPanel3.TabIndex = 13
		Me.AftPanel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'BTN_Copy
		'
		Me.BTN_Copy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Copy.Location = New System.Drawing.Point(81, 8)
		Me.BTN_Copy.Name = "BTN_Copy"
		Me.BTN_Copy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Copy.Size = New System.Drawing.Size(70, 21)
		Me.BTN_Copy.TabIndex = 2
		Me.BTN_Copy.Text = "Copy &All..."
		Me.BTN_Copy.UseVisualStyleBackColor = False
		'
		'BTN_Close
		'
		Me.BTN_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BTN_Close.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Close.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Close.Location = New System.Drawing.Point(232, 7)
		Me.BTN_Close.Name = "BTN_Close"
		Me.BTN_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Close.Size = New System.Drawing.Size(72, 21)
		Me.BTN_Close.TabIndex = 0
		Me.BTN_Close.Text = "&Close"
		Me.BTN_Close.UseVisualStyleBackColor = False
		'
		'AftPanel1
		'
		Me.AftPanel1.BorderColorDark = System.Drawing.Color.Empty
		Me.AftPanel1.BorderColorLight = System.Drawing.SystemColors.Window
		Me.AftPanel1.BorderColorShowDarkOnly = True
		Me.AftPanel1.Caption = ""
		Me.AftPanel1.Controls.Add(Me.LST_UndefinedPipes)
		Me.AftPanel1.Controls.Add(Me.ToolStrip1)
		Me.AftPanel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.AftPanel1.FrameStyle = CodeBase.RENVEVIAPanel.FrameStyleEnum.FixedSingle
		Me.AftPanel1.GradientAngle = 90
		Me.AftPanel1.GradientButtonHoverDark = System.Drawing.SystemColors.Control
		Me.AftPanel1.GradientButtonHoverLight = System.Drawing.SystemColors.Control
		Me.AftPanel1.GradientButtonNormalDark = System.Drawing.SystemColors.Control
		Me.AftPanel1.GradientButtonNormalLight = System.Drawing.SystemColors.Control
		Me.AftPanel1.Location = New System.Drawing.Point(4, 4)
		Me.AftPanel1.Name = "AftPanel1"
		Me.AftPanel1.Padding = New System.Windows.Forms.Padding(1)
		Me.AftPanel1.Size = New System.Drawing.Size(308, 93)
		Me.AftPanel1.TabIndex = 11
		Me.AftPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LST_UndefinedPipes
		'
		Me.LST_UndefinedPipes.BackColor = System.Drawing.SystemColors.Window
		Me.LST_UndefinedPipes.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LST_UndefinedPipes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_UndefinedPipes.IntegralHeight = False
		Me.LST_UndefinedPipes.Location = New System.Drawing.Point(1, 28)
		Me.LST_UndefinedPipes.Name = "LST_UndefinedPipes"
		Me.LST_UndefinedPipes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_UndefinedPipes.SelectedIndexLast = 0
		Me.LST_UndefinedPipes.Size = New System.Drawing.Size(306, 64)
		Me.LST_UndefinedPipes.TabIndex = 6
		'
		'ToolStrip1
		'
		Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LBL_UndefinedPipes})
		Me.ToolStrip1.Location = New System.Drawing.Point(1, 1)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(4, 4, 1, 4)
		Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.ToolStrip1.Size = New System.Drawing.Size(306, 27)
		Me.ToolStrip1.TabIndex = 7
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'LBL_UndefinedPipes
		'
		Me.LBL_UndefinedPipes.Image = My.Resources.Resources.aft16_PipeNotSelect
		Me.LBL_UndefinedPipes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.LBL_UndefinedPipes.Name = "LBL_UndefinedPipes"
		Me.LBL_UndefinedPipes.Size = New System.Drawing.Size(109, 16)
		Me.LBL_UndefinedPipes.Text = "Undefined Pipes"
		'
		'UndefinedObjectsForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(316, 367)
		Me.Controls.Add(Me.AftPanel4)
		Me.Controls.Add(Me.Splitter2)
		Me.Controls.Add(Me.AftPanel2)
		Me.Controls.Add(Me.AftPanel3)
		Me.Controls.Add(Me.Splitter1)
		Me.Controls.Add(Me.AftPanel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "UndefinedObjectsForm"
		Me.Padding = New System.Windows.Forms.Padding(4)
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.AftPanel4.ResumeLayout(False)
		Me.AftPanel4.PerformLayout()
		Me.ToolStrip3.ResumeLayout(False)
		Me.ToolStrip3.PerformLayout()
		Me.AftPanel2.ResumeLayout(False)
		Me.AftPanel2.PerformLayout()
		Me.ToolStrip2.ResumeLayout(False)
		Me.ToolStrip2.PerformLayout()
		Me.AftPanel3.ResumeLayout(False)
		Me.AftPanel1.ResumeLayout(False)
		Me.AftPanel1.PerformLayout()
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents AftPanel1 As RENVEVIAPanel
	Friend WithEvents AftPanel3 As RENVEVIAPanel
	Friend WithEvents AftPanel4 As RENVEVIAPanel
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
	Friend WithEvents AftPanel2 As RENVEVIAPanel
	Public WithEvents LST_UndefinedJcts As AFTListBox
	Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents LBL_UndefinedPipes As System.Windows.Forms.ToolStripLabel
	Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
	Friend WithEvents LBL_UndefinedJcts As System.Windows.Forms.ToolStripLabel
	Friend WithEvents LBL_UndefinedProperties As System.Windows.Forms.ToolStripLabel
	Friend WithEvents lblPipe As System.Windows.Forms.ToolStripLabel
#End Region
End Class
