<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsInterfaceNFPA
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.CHK_NFPAEnable = New System.Windows.Forms.CheckBox()
        Me.FRM_EnableNFPA = New System.Windows.Forms.GroupBox()
        Me.FRM_InitialValues = New System.Windows.Forms.GroupBox()
        Me.TXT_AmbientPressure = New System.Windows.Forms.TextBox()
        Me.LBL_AbmientPressure = New System.Windows.Forms.Label()
        Me.TXT_HWValue = New System.Windows.Forms.TextBox()
        Me.LBL_HWValue = New System.Windows.Forms.Label()
        Me.FRM_Configuration = New System.Windows.Forms.GroupBox()
        Me.OPT_Exhaustive = New System.Windows.Forms.RadioButton()
        Me.OPT_QuickEasy = New System.Windows.Forms.RadioButton()
        Me.CMB_AmbientPressureUnits = New CodeBase.AFTComboBox()
        Me.FRM_EnableNFPA.SuspendLayout()
        Me.FRM_InitialValues.SuspendLayout()
        Me.FRM_Configuration.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_NFPAEnable
        '
        Me.CHK_NFPAEnable.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NFPAEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NFPAEnable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NFPAEnable.Location = New System.Drawing.Point(29, 18)
        Me.CHK_NFPAEnable.Name = "CHK_NFPAEnable"
        Me.CHK_NFPAEnable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NFPAEnable.Size = New System.Drawing.Size(105, 20)
        Me.CHK_NFPAEnable.TabIndex = 36
        Me.CHK_NFPAEnable.Text = "&Enable NFPA Options"
        Me.CHK_NFPAEnable.UseVisualStyleBackColor = False
        '
        'FRM_EnableNFPA
        '
        Me.FRM_EnableNFPA.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_EnableNFPA.Controls.Add(Me.FRM_InitialValues)
        Me.FRM_EnableNFPA.Controls.Add(Me.FRM_Configuration)
        Me.FRM_EnableNFPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_EnableNFPA.Location = New System.Drawing.Point(20, 21)
        Me.FRM_EnableNFPA.Name = "FRM_EnableNFPA"
        Me.FRM_EnableNFPA.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_EnableNFPA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_EnableNFPA.Size = New System.Drawing.Size(337, 195)
        Me.FRM_EnableNFPA.TabIndex = 35
        Me.FRM_EnableNFPA.TabStop = False
        '
        'FRM_InitialValues
        '
        Me.FRM_InitialValues.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_InitialValues.Controls.Add(Me.CMB_AmbientPressureUnits)
        Me.FRM_InitialValues.Controls.Add(Me.TXT_AmbientPressure)
        Me.FRM_InitialValues.Controls.Add(Me.LBL_AbmientPressure)
        Me.FRM_InitialValues.Controls.Add(Me.TXT_HWValue)
        Me.FRM_InitialValues.Controls.Add(Me.LBL_HWValue)
        Me.FRM_InitialValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_InitialValues.Location = New System.Drawing.Point(18, 96)
        Me.FRM_InitialValues.Name = "FRM_InitialValues"
        Me.FRM_InitialValues.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_InitialValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_InitialValues.Size = New System.Drawing.Size(298, 85)
        Me.FRM_InitialValues.TabIndex = 38
        Me.FRM_InitialValues.TabStop = False
        Me.FRM_InitialValues.Text = "Initial Values"
        '
        'TXT_AmbientPressure
        '
        Me.TXT_AmbientPressure.AcceptsReturn = True
        Me.TXT_AmbientPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AmbientPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_AmbientPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_AmbientPressure.Location = New System.Drawing.Point(134, 51)
        Me.TXT_AmbientPressure.MaxLength = 0
        Me.TXT_AmbientPressure.Name = "TXT_AmbientPressure"
        Me.TXT_AmbientPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_AmbientPressure.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AmbientPressure.TabIndex = 32
        '
        'LBL_AbmientPressure
        '
        Me.LBL_AbmientPressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_AbmientPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AbmientPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AbmientPressure.Location = New System.Drawing.Point(15, 54)
        Me.LBL_AbmientPressure.Name = "LBL_AbmientPressure"
        Me.LBL_AbmientPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AbmientPressure.Size = New System.Drawing.Size(113, 19)
        Me.LBL_AbmientPressure.TabIndex = 31
        Me.LBL_AbmientPressure.Text = "Ambient Pressure:"
        '
        'TXT_HWValue
        '
        Me.TXT_HWValue.AcceptsReturn = True
        Me.TXT_HWValue.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HWValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_HWValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_HWValue.Location = New System.Drawing.Point(134, 25)
        Me.TXT_HWValue.MaxLength = 0
        Me.TXT_HWValue.Name = "TXT_HWValue"
        Me.TXT_HWValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_HWValue.Size = New System.Drawing.Size(56, 20)
        Me.TXT_HWValue.TabIndex = 30
        '
        'LBL_HWValue
        '
        Me.LBL_HWValue.BackColor = System.Drawing.Color.Transparent
        Me.LBL_HWValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_HWValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_HWValue.Location = New System.Drawing.Point(15, 28)
        Me.LBL_HWValue.Name = "LBL_HWValue"
        Me.LBL_HWValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_HWValue.Size = New System.Drawing.Size(113, 19)
        Me.LBL_HWValue.TabIndex = 29
        Me.LBL_HWValue.Text = "Hazen Williams Value:"
        '
        'FRM_Configuration
        '
        Me.FRM_Configuration.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Configuration.Controls.Add(Me.OPT_Exhaustive)
        Me.FRM_Configuration.Controls.Add(Me.OPT_QuickEasy)
        Me.FRM_Configuration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Configuration.Location = New System.Drawing.Point(18, 23)
        Me.FRM_Configuration.Name = "FRM_Configuration"
        Me.FRM_Configuration.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Configuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Configuration.Size = New System.Drawing.Size(298, 67)
        Me.FRM_Configuration.TabIndex = 37
        Me.FRM_Configuration.TabStop = False
        Me.FRM_Configuration.Text = "Configuration"
        '
        'OPT_Exhaustive
        '
        Me.OPT_Exhaustive.AutoSize = True
        Me.OPT_Exhaustive.Location = New System.Drawing.Point(18, 42)
        Me.OPT_Exhaustive.Name = "OPT_Exhaustive"
        Me.OPT_Exhaustive.Size = New System.Drawing.Size(77, 17)
        Me.OPT_Exhaustive.TabIndex = 1
        Me.OPT_Exhaustive.TabStop = True
        Me.OPT_Exhaustive.Text = "Exhaustive"
        Me.OPT_Exhaustive.UseVisualStyleBackColor = True
        '
        'OPT_QuickEasy
        '
        Me.OPT_QuickEasy.AutoSize = True
        Me.OPT_QuickEasy.Location = New System.Drawing.Point(18, 19)
        Me.OPT_QuickEasy.Name = "OPT_QuickEasy"
        Me.OPT_QuickEasy.Size = New System.Drawing.Size(100, 17)
        Me.OPT_QuickEasy.TabIndex = 0
        Me.OPT_QuickEasy.TabStop = True
        Me.OPT_QuickEasy.Text = "Quick and Easy"
        Me.OPT_QuickEasy.UseVisualStyleBackColor = True
        '
        'CMB_AmbientPressureUnits
        '
        Me.CMB_AmbientPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AmbientPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AmbientPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AmbientPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AmbientPressureUnits.Location = New System.Drawing.Point(196, 51)
        Me.CMB_AmbientPressureUnits.Name = "CMB_AmbientPressureUnits"
        Me.CMB_AmbientPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AmbientPressureUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_AmbientPressureUnits.TabIndex = 175
        '
        'OptionsInterfaceNFPA
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.CHK_NFPAEnable)
        Me.Controls.Add(Me.FRM_EnableNFPA)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Name = "OptionsInterfaceNFPA"
        Me.Size = New System.Drawing.Size(383, 439)
        Me.FRM_EnableNFPA.ResumeLayout(False)
        Me.FRM_InitialValues.ResumeLayout(False)
        Me.FRM_InitialValues.PerformLayout()
        Me.FRM_Configuration.ResumeLayout(False)
        Me.FRM_Configuration.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CHK_NFPAEnable As System.Windows.Forms.CheckBox
    Public WithEvents FRM_EnableNFPA As System.Windows.Forms.GroupBox
    Public WithEvents FRM_Configuration As System.Windows.Forms.GroupBox
    Public WithEvents FRM_InitialValues As System.Windows.Forms.GroupBox
    Public WithEvents TXT_HWValue As System.Windows.Forms.TextBox
    Public WithEvents LBL_HWValue As System.Windows.Forms.Label
    Friend WithEvents OPT_Exhaustive As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_QuickEasy As System.Windows.Forms.RadioButton
    Public WithEvents TXT_AmbientPressure As System.Windows.Forms.TextBox
    Public WithEvents LBL_AbmientPressure As System.Windows.Forms.Label
    Public WithEvents CMB_AmbientPressureUnits As AFTComboBox
End Class
