<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class TransientControlForm_Fathom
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
	Public WithEvents CMB_OutputFrequency As AFTComboBox
	Public WithEvents OPT_OutFileFrequency_Every As System.Windows.Forms.RadioButton
	Public WithEvents OPT_OutFileFrequency_Intermediate As System.Windows.Forms.RadioButton
	Public WithEvents LBL_OutFileFrequency As System.Windows.Forms.Label
	Public WithEvents FRM_TimeOutput As System.Windows.Forms.Panel
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents CMB_TimeUnits As AFTComboBox
    Public WithEvents TXT_StopTime As System.Windows.Forms.TextBox
    Public WithEvents TXT_StartTime As System.Windows.Forms.TextBox
    Public WithEvents TXT_TimeStepSize As System.Windows.Forms.TextBox
    Public WithEvents CMB_TimeStepUnits As AFTComboBox
	Public WithEvents LBL_TotalTimeStepsHeader As System.Windows.Forms.Label
	Public WithEvents LBL_TotalTimeSteps As System.Windows.Forms.Label
	Public WithEvents LBL_TimeStepSizeHeader As System.Windows.Forms.Label
	Public WithEvents LBL_EndTime As System.Windows.Forms.Label
	Public WithEvents LBL_StartTime As System.Windows.Forms.Label
    Public WithEvents FRM_Time As System.Windows.Forms.Panel
	Public WithEvents OPT_FiniteDifference_Central As System.Windows.Forms.RadioButton
	Public WithEvents OPT_FiniteDifference_Forward As System.Windows.Forms.RadioButton
	Public WithEvents TXT_MaxIterations As System.Windows.Forms.TextBox
	Public WithEvents BTN_Defaults As System.Windows.Forms.Button
	Public WithEvents CMB_AbsoluteToleranceUnits As AFTComboBox
	Public WithEvents TXT_AbsoluteTolerance As System.Windows.Forms.TextBox
	Public WithEvents TXT_RelativeTolerance As System.Windows.Forms.TextBox
    Public WithEvents TXT_Relaxation As System.Windows.Forms.TextBox
    Public WithEvents LBL_MaxIterations As System.Windows.Forms.Label
    Public WithEvents LBL_AbsoluteTolerance As System.Windows.Forms.Label
    Public WithEvents LBL_RelativeTolerance As System.Windows.Forms.Label
	Public WithEvents LBL_Relaxation As System.Windows.Forms.Label
	Public WithEvents FRM_Tolerance As System.Windows.Forms.GroupBox
	Public WithEvents FRM_FiniteDifference As System.Windows.Forms.GroupBox
    Public WithEvents PIC_ButtonImage As System.Windows.Forms.PictureBox
    Public WithEvents BTN_SameAsParent As System.Windows.Forms.Button
	Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
	'IMPORTANT: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransientControlForm_Fathom))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_TimeOutput = New System.Windows.Forms.Panel()
        Me.CMB_OutputFrequency = New CodeBase.AFTComboBox()
        Me.OPT_OutFileFrequency_Every = New System.Windows.Forms.RadioButton()
        Me.OPT_OutFileFrequency_Intermediate = New System.Windows.Forms.RadioButton()
        Me.LBL_OutFileFrequency = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.FRM_Time = New System.Windows.Forms.Panel()
        Me.CMB_TimeUnits = New CodeBase.AFTComboBox()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.TXT_StartTime = New System.Windows.Forms.TextBox()
        Me.TXT_TimeStepSize = New System.Windows.Forms.TextBox()
        Me.CMB_TimeStepUnits = New CodeBase.AFTComboBox()
        Me.LBL_TotalTimeStepsHeader = New System.Windows.Forms.Label()
        Me.LBL_TotalTimeSteps = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_EndTime = New System.Windows.Forms.Label()
        Me.LBL_StartTime = New System.Windows.Forms.Label()
        Me.FRM_FiniteDifference = New System.Windows.Forms.GroupBox()
        Me.OPT_FiniteDifference_Central = New System.Windows.Forms.RadioButton()
        Me.OPT_FiniteDifference_Forward = New System.Windows.Forms.RadioButton()
        Me.FRM_Tolerance = New System.Windows.Forms.GroupBox()
        Me.TXT_MaxIterations = New System.Windows.Forms.TextBox()
        Me.BTN_Defaults = New System.Windows.Forms.Button()
        Me.CMB_AbsoluteToleranceUnits = New CodeBase.AFTComboBox()
        Me.TXT_AbsoluteTolerance = New System.Windows.Forms.TextBox()
        Me.TXT_RelativeTolerance = New System.Windows.Forms.TextBox()
        Me.TXT_Relaxation = New System.Windows.Forms.TextBox()
        Me.LBL_MaxIterations = New System.Windows.Forms.Label()
        Me.LBL_AbsoluteTolerance = New System.Windows.Forms.Label()
        Me.LBL_RelativeTolerance = New System.Windows.Forms.Label()
        Me.LBL_Relaxation = New System.Windows.Forms.Label()
        Me.PIC_ButtonImage = New System.Windows.Forms.PictureBox()
        Me.BTN_SameAsParent = New System.Windows.Forms.Button()
        Me.LBL_ReadOnly = New System.Windows.Forms.Label()
        Me.mSameAs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mStartTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mStopTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mTimeStep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mIntermediateOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mFiniteTankCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mAllData = New System.Windows.Forms.ToolStripMenuItem()
        Me.FRM_TimeOutput.SuspendLayout()
        Me.FRM_Time.SuspendLayout()
        Me.FRM_FiniteDifference.SuspendLayout()
        Me.FRM_Tolerance.SuspendLayout()
        CType(Me.PIC_ButtonImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mSameAs.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_TimeOutput
        '
        Me.FRM_TimeOutput.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TimeOutput.Controls.Add(Me.CMB_OutputFrequency)
        Me.FRM_TimeOutput.Controls.Add(Me.OPT_OutFileFrequency_Every)
        Me.FRM_TimeOutput.Controls.Add(Me.OPT_OutFileFrequency_Intermediate)
        Me.FRM_TimeOutput.Controls.Add(Me.LBL_OutFileFrequency)
        Me.FRM_TimeOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_TimeOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TimeOutput.Location = New System.Drawing.Point(8, 115)
        Me.FRM_TimeOutput.Name = "FRM_TimeOutput"
        Me.FRM_TimeOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TimeOutput.Size = New System.Drawing.Size(349, 45)
        Me.FRM_TimeOutput.TabIndex = 14
        '
        'CMB_OutputFrequency
        '
        Me.CMB_OutputFrequency.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_OutputFrequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_OutputFrequency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_OutputFrequency.Location = New System.Drawing.Point(220, 19)
        Me.CMB_OutputFrequency.Name = "CMB_OutputFrequency"
        Me.CMB_OutputFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_OutputFrequency.Size = New System.Drawing.Size(52, 21)
        Me.CMB_OutputFrequency.TabIndex = 17
        Me.CMB_OutputFrequency.Text = "Combo1"
        '
        'OPT_OutFileFrequency_Every
        '
        Me.OPT_OutFileFrequency_Every.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Every.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Every.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Every.Location = New System.Drawing.Point(7, 1)
        Me.OPT_OutFileFrequency_Every.Name = "OPT_OutFileFrequency_Every"
        Me.OPT_OutFileFrequency_Every.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Every.Size = New System.Drawing.Size(212, 19)
        Me.OPT_OutFileFrequency_Every.TabIndex = 15
        Me.OPT_OutFileFrequency_Every.TabStop = True
        Me.OPT_OutFileFrequency_Every.Tag = "0"
        Me.OPT_OutFileFrequency_Every.Text = "Sa&ve Output to File Every Time Step"
        Me.OPT_OutFileFrequency_Every.UseVisualStyleBackColor = False
        '
        'OPT_OutFileFrequency_Intermediate
        '
        Me.OPT_OutFileFrequency_Intermediate.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Intermediate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Intermediate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Intermediate.Location = New System.Drawing.Point(7, 19)
        Me.OPT_OutFileFrequency_Intermediate.Name = "OPT_OutFileFrequency_Intermediate"
        Me.OPT_OutFileFrequency_Intermediate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Intermediate.Size = New System.Drawing.Size(214, 19)
        Me.OPT_OutFileFrequency_Intermediate.TabIndex = 16
        Me.OPT_OutFileFrequency_Intermediate.TabStop = True
        Me.OPT_OutFileFrequency_Intermediate.Tag = "1"
        Me.OPT_OutFileFrequency_Intermediate.Text = "Save Intermediate Output To File Ever&y"
        Me.OPT_OutFileFrequency_Intermediate.UseVisualStyleBackColor = False
        '
        'LBL_OutFileFrequency
        '
        Me.LBL_OutFileFrequency.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_OutFileFrequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutFileFrequency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutFileFrequency.Location = New System.Drawing.Point(278, 22)
        Me.LBL_OutFileFrequency.Name = "LBL_OutFileFrequency"
        Me.LBL_OutFileFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutFileFrequency.Size = New System.Drawing.Size(62, 19)
        Me.LBL_OutFileFrequency.TabIndex = 18
        Me.LBL_OutFileFrequency.Text = "Time Steps"
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Location = New System.Drawing.Point(335, 17)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(86, 21)
        Me.BTN_OK.TabIndex = 34
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Location = New System.Drawing.Point(335, 44)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(86, 21)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Location = New System.Drawing.Point(335, 80)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help.Size = New System.Drawing.Size(86, 21)
        Me.BTN_Help.TabIndex = 2
        Me.BTN_Help.Text = "&Help"
        Me.BTN_Help.UseVisualStyleBackColor = False
        '
        'FRM_Time
        '
        Me.FRM_Time.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Time.Controls.Add(Me.CMB_TimeUnits)
        Me.FRM_Time.Controls.Add(Me.TXT_StopTime)
        Me.FRM_Time.Controls.Add(Me.TXT_StartTime)
        Me.FRM_Time.Controls.Add(Me.TXT_TimeStepSize)
        Me.FRM_Time.Controls.Add(Me.CMB_TimeStepUnits)
        Me.FRM_Time.Controls.Add(Me.LBL_TotalTimeStepsHeader)
        Me.FRM_Time.Controls.Add(Me.LBL_TotalTimeSteps)
        Me.FRM_Time.Controls.Add(Me.LBL_TimeStepSizeHeader)
        Me.FRM_Time.Controls.Add(Me.LBL_EndTime)
        Me.FRM_Time.Controls.Add(Me.LBL_StartTime)
        Me.FRM_Time.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_Time.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Time.Location = New System.Drawing.Point(8, 3)
        Me.FRM_Time.Name = "FRM_Time"
        Me.FRM_Time.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Time.Size = New System.Drawing.Size(250, 113)
        Me.FRM_Time.TabIndex = 3
        '
        'CMB_TimeUnits
        '
        Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(144, 16)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_TimeUnits.TabIndex = 6
        '
        'TXT_StopTime
        '
        Me.TXT_StopTime.AcceptsReturn = True
        Me.TXT_StopTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StopTime.Location = New System.Drawing.Point(76, 38)
        Me.TXT_StopTime.MaxLength = 0
        Me.TXT_StopTime.Name = "TXT_StopTime"
        Me.TXT_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StopTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StopTime.TabIndex = 8
        '
        'TXT_StartTime
        '
        Me.TXT_StartTime.AcceptsReturn = True
        Me.TXT_StartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StartTime.Location = New System.Drawing.Point(76, 16)
        Me.TXT_StartTime.MaxLength = 0
        Me.TXT_StartTime.Name = "TXT_StartTime"
        Me.TXT_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StartTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StartTime.TabIndex = 5
        '
        'TXT_TimeStepSize
        '
        Me.TXT_TimeStepSize.AcceptsReturn = True
        Me.TXT_TimeStepSize.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TimeStepSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_TimeStepSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_TimeStepSize.Location = New System.Drawing.Point(76, 64)
        Me.TXT_TimeStepSize.MaxLength = 0
        Me.TXT_TimeStepSize.Name = "TXT_TimeStepSize"
        Me.TXT_TimeStepSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_TimeStepSize.Size = New System.Drawing.Size(62, 20)
        Me.TXT_TimeStepSize.TabIndex = 10
        '
        'CMB_TimeStepUnits
        '
        Me.CMB_TimeStepUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeStepUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeStepUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeStepUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeStepUnits.Location = New System.Drawing.Point(144, 64)
        Me.CMB_TimeStepUnits.Name = "CMB_TimeStepUnits"
        Me.CMB_TimeStepUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeStepUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_TimeStepUnits.TabIndex = 11
        '
        'LBL_TotalTimeStepsHeader
        '
        Me.LBL_TotalTimeStepsHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeStepsHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeStepsHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeStepsHeader.Location = New System.Drawing.Point(6, 91)
        Me.LBL_TotalTimeStepsHeader.Name = "LBL_TotalTimeStepsHeader"
        Me.LBL_TotalTimeStepsHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TotalTimeStepsHeader.Size = New System.Drawing.Size(95, 15)
        Me.LBL_TotalTimeStepsHeader.TabIndex = 12
        Me.LBL_TotalTimeStepsHeader.Text = "Total Time Steps:"
        '
        'LBL_TotalTimeSteps
        '
        Me.LBL_TotalTimeSteps.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeSteps.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeSteps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeSteps.Location = New System.Drawing.Point(106, 91)
        Me.LBL_TotalTimeSteps.Name = "LBL_TotalTimeSteps"
        Me.LBL_TotalTimeSteps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TotalTimeSteps.Size = New System.Drawing.Size(115, 15)
        Me.LBL_TotalTimeSteps.TabIndex = 13
        Me.LBL_TotalTimeSteps.Text = "Not Determined Yet"
        '
        'LBL_TimeStepSizeHeader
        '
        Me.LBL_TimeStepSizeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TimeStepSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepSizeHeader.Location = New System.Drawing.Point(6, 68)
        Me.LBL_TimeStepSizeHeader.Name = "LBL_TimeStepSizeHeader"
        Me.LBL_TimeStepSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStepSizeHeader.Size = New System.Drawing.Size(70, 13)
        Me.LBL_TimeStepSizeHeader.TabIndex = 9
        Me.LBL_TimeStepSizeHeader.Text = "Time Ste&p:"
        '
        'LBL_EndTime
        '
        Me.LBL_EndTime.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EndTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EndTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EndTime.Location = New System.Drawing.Point(6, 41)
        Me.LBL_EndTime.Name = "LBL_EndTime"
        Me.LBL_EndTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EndTime.Size = New System.Drawing.Size(70, 13)
        Me.LBL_EndTime.TabIndex = 7
        Me.LBL_EndTime.Text = "S&top Time:"
        '
        'LBL_StartTime
        '
        Me.LBL_StartTime.BackColor = System.Drawing.Color.Transparent
        Me.LBL_StartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StartTime.Location = New System.Drawing.Point(6, 19)
        Me.LBL_StartTime.Name = "LBL_StartTime"
        Me.LBL_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StartTime.Size = New System.Drawing.Size(70, 13)
        Me.LBL_StartTime.TabIndex = 4
        Me.LBL_StartTime.Text = "&Start Time:"
        '
        'FRM_FiniteDifference
        '
        Me.FRM_FiniteDifference.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FiniteDifference.Controls.Add(Me.OPT_FiniteDifference_Central)
        Me.FRM_FiniteDifference.Controls.Add(Me.OPT_FiniteDifference_Forward)
        Me.FRM_FiniteDifference.Controls.Add(Me.FRM_Tolerance)
        Me.FRM_FiniteDifference.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FiniteDifference.Location = New System.Drawing.Point(12, 164)
        Me.FRM_FiniteDifference.Name = "FRM_FiniteDifference"
        Me.FRM_FiniteDifference.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FiniteDifference.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FiniteDifference.Size = New System.Drawing.Size(409, 163)
        Me.FRM_FiniteDifference.TabIndex = 19
        Me.FRM_FiniteDifference.TabStop = False
        Me.FRM_FiniteDifference.Text = "Finite Tank Liquid Level Adjustments"
        '
        'OPT_FiniteDifference_Central
        '
        Me.OPT_FiniteDifference_Central.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_FiniteDifference_Central.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_FiniteDifference_Central.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_FiniteDifference_Central.Location = New System.Drawing.Point(14, 39)
        Me.OPT_FiniteDifference_Central.Name = "OPT_FiniteDifference_Central"
        Me.OPT_FiniteDifference_Central.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_FiniteDifference_Central.Size = New System.Drawing.Size(156, 19)
        Me.OPT_FiniteDifference_Central.TabIndex = 22
        Me.OPT_FiniteDifference_Central.TabStop = True
        Me.OPT_FiniteDifference_Central.Tag = "1"
        Me.OPT_FiniteDifference_Central.Text = "&Central Difference (Iterative)"
        Me.OPT_FiniteDifference_Central.UseVisualStyleBackColor = False
        '
        'OPT_FiniteDifference_Forward
        '
        Me.OPT_FiniteDifference_Forward.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_FiniteDifference_Forward.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_FiniteDifference_Forward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_FiniteDifference_Forward.Location = New System.Drawing.Point(14, 19)
        Me.OPT_FiniteDifference_Forward.Name = "OPT_FiniteDifference_Forward"
        Me.OPT_FiniteDifference_Forward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_FiniteDifference_Forward.Size = New System.Drawing.Size(127, 19)
        Me.OPT_FiniteDifference_Forward.TabIndex = 20
        Me.OPT_FiniteDifference_Forward.TabStop = True
        Me.OPT_FiniteDifference_Forward.Tag = "0"
        Me.OPT_FiniteDifference_Forward.Text = "&Forward Difference"
        Me.OPT_FiniteDifference_Forward.UseVisualStyleBackColor = False
        '
        'FRM_Tolerance
        '
        Me.FRM_Tolerance.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Tolerance.Controls.Add(Me.TXT_MaxIterations)
        Me.FRM_Tolerance.Controls.Add(Me.BTN_Defaults)
        Me.FRM_Tolerance.Controls.Add(Me.CMB_AbsoluteToleranceUnits)
        Me.FRM_Tolerance.Controls.Add(Me.TXT_AbsoluteTolerance)
        Me.FRM_Tolerance.Controls.Add(Me.TXT_RelativeTolerance)
        Me.FRM_Tolerance.Controls.Add(Me.TXT_Relaxation)
        Me.FRM_Tolerance.Controls.Add(Me.LBL_MaxIterations)
        Me.FRM_Tolerance.Controls.Add(Me.LBL_AbsoluteTolerance)
        Me.FRM_Tolerance.Controls.Add(Me.LBL_RelativeTolerance)
        Me.FRM_Tolerance.Controls.Add(Me.LBL_Relaxation)
        Me.FRM_Tolerance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Tolerance.Location = New System.Drawing.Point(8, 41)
        Me.FRM_Tolerance.Name = "FRM_Tolerance"
        Me.FRM_Tolerance.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Tolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Tolerance.Size = New System.Drawing.Size(393, 115)
        Me.FRM_Tolerance.TabIndex = 21
        Me.FRM_Tolerance.TabStop = False
        '
        'TXT_MaxIterations
        '
        Me.TXT_MaxIterations.AcceptsReturn = True
        Me.TXT_MaxIterations.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxIterations.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxIterations.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxIterations.Location = New System.Drawing.Point(118, 88)
        Me.TXT_MaxIterations.MaxLength = 0
        Me.TXT_MaxIterations.Name = "TXT_MaxIterations"
        Me.TXT_MaxIterations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxIterations.Size = New System.Drawing.Size(62, 20)
        Me.TXT_MaxIterations.TabIndex = 31
        '
        'BTN_Defaults
        '
        Me.BTN_Defaults.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Defaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Defaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Defaults.Location = New System.Drawing.Point(320, 91)
        Me.BTN_Defaults.Name = "BTN_Defaults"
        Me.BTN_Defaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Defaults.Size = New System.Drawing.Size(66, 21)
        Me.BTN_Defaults.TabIndex = 32
        Me.BTN_Defaults.Text = "&Defaults"
        Me.BTN_Defaults.UseVisualStyleBackColor = False
        '
        'CMB_AbsoluteToleranceUnits
        '
        Me.CMB_AbsoluteToleranceUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AbsoluteToleranceUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AbsoluteToleranceUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AbsoluteToleranceUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AbsoluteToleranceUnits.Location = New System.Drawing.Point(185, 42)
        Me.CMB_AbsoluteToleranceUnits.Name = "CMB_AbsoluteToleranceUnits"
        Me.CMB_AbsoluteToleranceUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AbsoluteToleranceUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_AbsoluteToleranceUnits.TabIndex = 27
        '
        'TXT_AbsoluteTolerance
        '
        Me.TXT_AbsoluteTolerance.AcceptsReturn = True
        Me.TXT_AbsoluteTolerance.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AbsoluteTolerance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_AbsoluteTolerance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_AbsoluteTolerance.Location = New System.Drawing.Point(118, 42)
        Me.TXT_AbsoluteTolerance.MaxLength = 0
        Me.TXT_AbsoluteTolerance.Name = "TXT_AbsoluteTolerance"
        Me.TXT_AbsoluteTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_AbsoluteTolerance.Size = New System.Drawing.Size(62, 20)
        Me.TXT_AbsoluteTolerance.TabIndex = 26
        '
        'TXT_RelativeTolerance
        '
        Me.TXT_RelativeTolerance.AcceptsReturn = True
        Me.TXT_RelativeTolerance.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RelativeTolerance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RelativeTolerance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RelativeTolerance.Location = New System.Drawing.Point(118, 19)
        Me.TXT_RelativeTolerance.MaxLength = 0
        Me.TXT_RelativeTolerance.Name = "TXT_RelativeTolerance"
        Me.TXT_RelativeTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RelativeTolerance.Size = New System.Drawing.Size(62, 20)
        Me.TXT_RelativeTolerance.TabIndex = 24
        '
        'TXT_Relaxation
        '
        Me.TXT_Relaxation.AcceptsReturn = True
        Me.TXT_Relaxation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Relaxation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Relaxation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Relaxation.Location = New System.Drawing.Point(118, 65)
        Me.TXT_Relaxation.MaxLength = 0
        Me.TXT_Relaxation.Name = "TXT_Relaxation"
        Me.TXT_Relaxation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Relaxation.Size = New System.Drawing.Size(62, 20)
        Me.TXT_Relaxation.TabIndex = 29
        '
        'LBL_MaxIterations
        '
        Me.LBL_MaxIterations.BackColor = System.Drawing.Color.Transparent
        Me.LBL_MaxIterations.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MaxIterations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MaxIterations.Location = New System.Drawing.Point(9, 93)
        Me.LBL_MaxIterations.Name = "LBL_MaxIterations"
        Me.LBL_MaxIterations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MaxIterations.Size = New System.Drawing.Size(97, 19)
        Me.LBL_MaxIterations.TabIndex = 30
        Me.LBL_MaxIterations.Text = "Maxim&um Iterations:"
        '
        'LBL_AbsoluteTolerance
        '
        Me.LBL_AbsoluteTolerance.BackColor = System.Drawing.Color.Transparent
        Me.LBL_AbsoluteTolerance.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AbsoluteTolerance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AbsoluteTolerance.Location = New System.Drawing.Point(9, 46)
        Me.LBL_AbsoluteTolerance.Name = "LBL_AbsoluteTolerance"
        Me.LBL_AbsoluteTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AbsoluteTolerance.Size = New System.Drawing.Size(97, 19)
        Me.LBL_AbsoluteTolerance.TabIndex = 25
        Me.LBL_AbsoluteTolerance.Text = "A&bsolute Tolerance:"
        '
        'LBL_RelativeTolerance
        '
        Me.LBL_RelativeTolerance.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RelativeTolerance.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RelativeTolerance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RelativeTolerance.Location = New System.Drawing.Point(9, 23)
        Me.LBL_RelativeTolerance.Name = "LBL_RelativeTolerance"
        Me.LBL_RelativeTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RelativeTolerance.Size = New System.Drawing.Size(97, 19)
        Me.LBL_RelativeTolerance.TabIndex = 23
        Me.LBL_RelativeTolerance.Text = "&Relative Tolerance:"
        '
        'LBL_Relaxation
        '
        Me.LBL_Relaxation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Relaxation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Relaxation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Relaxation.Location = New System.Drawing.Point(9, 70)
        Me.LBL_Relaxation.Name = "LBL_Relaxation"
        Me.LBL_Relaxation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Relaxation.Size = New System.Drawing.Size(97, 19)
        Me.LBL_Relaxation.TabIndex = 28
        Me.LBL_Relaxation.Text = "Rela&xation:"
        '
        'PIC_ButtonImage
        '
        Me.PIC_ButtonImage.BackColor = System.Drawing.SystemColors.Control
        Me.PIC_ButtonImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_ButtonImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIC_ButtonImage.Image = CType(resources.GetObject("PIC_ButtonImage.Image"), System.Drawing.Image)
        Me.PIC_ButtonImage.Location = New System.Drawing.Point(115, 345)
        Me.PIC_ButtonImage.Name = "PIC_ButtonImage"
        Me.PIC_ButtonImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIC_ButtonImage.Size = New System.Drawing.Size(13, 6)
        Me.PIC_ButtonImage.TabIndex = 35
        Me.PIC_ButtonImage.TabStop = False
        '
        'BTN_SameAsParent
        '
        Me.BTN_SameAsParent.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SameAsParent.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SameAsParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SameAsParent.Location = New System.Drawing.Point(17, 338)
        Me.BTN_SameAsParent.Name = "BTN_SameAsParent"
        Me.BTN_SameAsParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SameAsParent.Size = New System.Drawing.Size(119, 21)
        Me.BTN_SameAsParent.TabIndex = 33
        Me.BTN_SameAsParent.Text = "Sa&me As Parent    "
        Me.BTN_SameAsParent.UseVisualStyleBackColor = False
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(336, 14)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
        Me.LBL_ReadOnly.TabIndex = 0
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.Visible = False
        '
        'mSameAs
        '
        Me.mSameAs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mStartTime, Me.mStopTime, Me.mTimeStep, Me.mIntermediateOutput, Me.mFiniteTankCalc, Me.mAllData})
        Me.mSameAs.Name = "ContextMenuStrip1"
        Me.mSameAs.Size = New System.Drawing.Size(221, 136)
        '
        'mStartTime
        '
        Me.mStartTime.Name = "mStartTime"
        Me.mStartTime.Size = New System.Drawing.Size(220, 22)
        Me.mStartTime.Text = "Start Time"
        '
        'mStopTime
        '
        Me.mStopTime.Name = "mStopTime"
        Me.mStopTime.Size = New System.Drawing.Size(220, 22)
        Me.mStopTime.Text = "Stop Time"
        '
        'mTimeStep
        '
        Me.mTimeStep.Name = "mTimeStep"
        Me.mTimeStep.Size = New System.Drawing.Size(220, 22)
        Me.mTimeStep.Text = "Time Step"
        '
        'mIntermediateOutput
        '
        Me.mIntermediateOutput.Name = "mIntermediateOutput"
        Me.mIntermediateOutput.Size = New System.Drawing.Size(220, 22)
        Me.mIntermediateOutput.Text = "Intermediate Output To File"
        '
        'mFiniteTankCalc
        '
        Me.mFiniteTankCalc.Name = "mFiniteTankCalc"
        Me.mFiniteTankCalc.Size = New System.Drawing.Size(220, 22)
        Me.mFiniteTankCalc.Text = "Finite Tank Calculation"
        '
        'mAllData
        '
        Me.mAllData.Name = "mAllData"
        Me.mAllData.Size = New System.Drawing.Size(220, 22)
        Me.mAllData.Text = "All Data"
        '
        'TransientControlForm_Fathom
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(435, 371)
        Me.Controls.Add(Me.FRM_TimeOutput)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.FRM_Time)
        Me.Controls.Add(Me.FRM_FiniteDifference)
        Me.Controls.Add(Me.PIC_ButtonImage)
        Me.Controls.Add(Me.BTN_SameAsParent)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(197, 173)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TransientControlForm_Fathom"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Transient Control"
        Me.FRM_TimeOutput.ResumeLayout(False)
        Me.FRM_Time.ResumeLayout(False)
        Me.FRM_Time.PerformLayout()
        Me.FRM_FiniteDifference.ResumeLayout(False)
        Me.FRM_Tolerance.ResumeLayout(False)
        Me.FRM_Tolerance.PerformLayout()
        CType(Me.PIC_ButtonImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mSameAs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mSameAs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mStartTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mStopTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mTimeStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mIntermediateOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mFiniteTankCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mAllData As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
