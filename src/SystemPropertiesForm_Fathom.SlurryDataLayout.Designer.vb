Partial Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Me.OPT_SlurryCalcMethod_Minimal.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Minimal.TabIndex = 193
        Me.OPT_SlurryCalcMethod_Minimal.TabStop = True
        Me.OPT_SlurryCalcMethod_Minimal.Tag = "0"
        Me.OPT_SlurryCalcMethod_Minimal.Text = "Minimal"
        Me.OPT_SlurryCalcMethod_Minimal.UseVisualStyleBackColor = False
        Me.OPT_SlurryCalcMethod_Simplified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Simplified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Simplified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Simplified.Location = New System.Drawing.Point(16, 37)
        Me.OPT_SlurryCalcMethod_Simplified.Name = "OPT_SlurryCalcMethod_Simplified"
        Me.OPT_SlurryCalcMethod_Simplified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Simplified.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Simplified.TabIndex = 192
        Me.OPT_SlurryCalcMethod_Simplified.TabStop = True
        Me.OPT_SlurryCalcMethod_Simplified.Tag = "1"
        Me.OPT_SlurryCalcMethod_Simplified.Text = "Simplified"
        Me.OPT_SlurryCalcMethod_Simplified.UseVisualStyleBackColor = False
        Me.OPT_SlurryCalcMethod_Detailed.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Detailed.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Detailed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Detailed.Location = New System.Drawing.Point(16, 56)
        Me.OPT_SlurryCalcMethod_Detailed.Name = "OPT_SlurryCalcMethod_Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Detailed.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Detailed.TabIndex = 191
        Me.OPT_SlurryCalcMethod_Detailed.TabStop = True
        Me.OPT_SlurryCalcMethod_Detailed.Tag = "2"
        Me.OPT_SlurryCalcMethod_Detailed.Text = "Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.UseVisualStyleBackColor = False
        Me.FRM_SlurryProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryBulkModulusUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_BedCbUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_BedCb)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_BedCb)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_Mus)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryModel)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.BTN_SlurryResetAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.CHK_SlurryViscosityOverride)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryDensityUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryViscosityUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidVP)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryVPUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryVP)
        Me.FRM_SlurryProps.Controls.Add(Me.BTN_CalcSlurryProps)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryConcType)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SolidConcentrationUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SolidAmount)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_Mus)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscModel)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryVaporPressure)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderFluid)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderSlurry)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SolidAmount)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_ConcType)
        Me.FRM_SlurryProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SlurryProps.Location = New System.Drawing.Point(370, 89)
        Me.FRM_SlurryProps.Name = "FRM_SlurryProps"
        Me.FRM_SlurryProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SlurryProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SlurryProps.Size = New System.Drawing.Size(391, 297)
        Me.FRM_SlurryProps.TabIndex = 113
        Me.FRM_SlurryProps.TabStop = False
        Me.FRM_SlurryProps.Text = "Slurry Definition"
        Me.CMB_SlurryBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryBulkModulusUnits.Location = New System.Drawing.Point(223, 271)
        Me.CMB_SlurryBulkModulusUnits.Name = "CMB_SlurryBulkModulusUnits"
        Me.CMB_SlurryBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryBulkModulusUnits.TabIndex = 213
        Me.TXT_PureFluidBulkModulus.AcceptsReturn = True
        Me.TXT_PureFluidBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidBulkModulus.Location = New System.Drawing.Point(80, 271)
        Me.TXT_PureFluidBulkModulus.MaxLength = 0
        Me.TXT_PureFluidBulkModulus.Name = "TXT_PureFluidBulkModulus"
        Me.TXT_PureFluidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidBulkModulus.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidBulkModulus.TabIndex = 212
        Me.TXT_SlurryBulkModulus.AcceptsReturn = True
        Me.TXT_SlurryBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryBulkModulus.Location = New System.Drawing.Point(152, 271)
        Me.TXT_SlurryBulkModulus.MaxLength = 0
        Me.TXT_SlurryBulkModulus.Name = "TXT_SlurryBulkModulus"
        Me.TXT_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryBulkModulus.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryBulkModulus.TabIndex = 211
        Me.LBL_SlurryBulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryBulkModulus.Location = New System.Drawing.Point(9, 276)
        Me.LBL_SlurryBulkModulus.Name = "LBL_SlurryBulkModulus"
        Me.LBL_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryBulkModulus.Size = New System.Drawing.Size(81, 16)
        Me.LBL_SlurryBulkModulus.TabIndex = 214
        Me.LBL_SlurryBulkModulus.Text = "&Bulk Modulus:"
        Me.CMB_BedCbUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_BedCbUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_BedCbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BedCbUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_BedCbUnits.Location = New System.Drawing.Point(201, 111)
        Me.CMB_BedCbUnits.Name = "CMB_BedCbUnits"
        Me.CMB_BedCbUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_BedCbUnits.Size = New System.Drawing.Size(121, 21)
        Me.CMB_BedCbUnits.TabIndex = 210
        Me.TXT_BedCb.AcceptsReturn = True
        Me.TXT_BedCb.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BedCb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BedCb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BedCb.Location = New System.Drawing.Point(125, 112)
        Me.TXT_BedCb.MaxLength = 0
        Me.TXT_BedCb.Name = "TXT_BedCb"
        Me.TXT_BedCb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BedCb.Size = New System.Drawing.Size(70, 20)
        Me.TXT_BedCb.TabIndex = 209
        Me.LBL_BedCb.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_BedCb.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BedCb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BedCb.Location = New System.Drawing.Point(14, 118)
        Me.LBL_BedCb.Name = "LBL_BedCb"
        Me.LBL_BedCb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BedCb.Size = New System.Drawing.Size(113, 17)
        Me.LBL_BedCb.TabIndex = 208
        Me.LBL_BedCb.Text = "Bed Concentration:"
        Me.TXT_Mus.AcceptsReturn = True
        Me.TXT_Mus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Mus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Mus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Mus.Location = New System.Drawing.Point(125, 88)
        Me.TXT_Mus.MaxLength = 0
        Me.TXT_Mus.Name = "TXT_Mus"
        Me.TXT_Mus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Mus.Size = New System.Drawing.Size(70, 20)
        Me.TXT_Mus.TabIndex = 206
        Me.CMB_SlurryModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryModel.Location = New System.Drawing.Point(125, 63)
        Me.CMB_SlurryModel.Name = "CMB_SlurryModel"
        Me.CMB_SlurryModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryModel.Size = New System.Drawing.Size(197, 21)
        Me.CMB_SlurryModel.TabIndex = 130
        Me.TXT_SlurryAlias.AcceptsReturn = True
        Me.TXT_SlurryAlias.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryAlias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryAlias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryAlias.Location = New System.Drawing.Point(125, 136)
        Me.TXT_SlurryAlias.MaxLength = 0
        Me.TXT_SlurryAlias.Name = "TXT_SlurryAlias"
        Me.TXT_SlurryAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryAlias.Size = New System.Drawing.Size(197, 20)
        Me.TXT_SlurryAlias.TabIndex = 129
        Me.BTN_SlurryResetAlias.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SlurryResetAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SlurryResetAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SlurryResetAlias.Location = New System.Drawing.Point(326, 136)
        Me.BTN_SlurryResetAlias.Name = "BTN_SlurryResetAlias"
        Me.BTN_SlurryResetAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SlurryResetAlias.Size = New System.Drawing.Size(51, 21)
        Me.BTN_SlurryResetAlias.TabIndex = 128
        Me.BTN_SlurryResetAlias.Text = "Reset"
        Me.BTN_SlurryResetAlias.UseVisualStyleBackColor = False
        Me.CHK_SlurryViscosityOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SlurryViscosityOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SlurryViscosityOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SlurryViscosityOverride.Location = New System.Drawing.Point(322, 227)
        Me.CHK_SlurryViscosityOverride.Name = "CHK_SlurryViscosityOverride"
        Me.CHK_SlurryViscosityOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SlurryViscosityOverride.Size = New System.Drawing.Size(66, 19)
        Me.CHK_SlurryViscosityOverride.TabIndex = 127
        Me.CHK_SlurryViscosityOverride.Text = "Override"
        Me.CHK_SlurryViscosityOverride.UseVisualStyleBackColor = False
        Me.CMB_SlurryDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryDensityUnits.Location = New System.Drawing.Point(223, 203)
        Me.CMB_SlurryDensityUnits.Name = "CMB_SlurryDensityUnits"
        Me.CMB_SlurryDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryDensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryDensityUnits.TabIndex = 126
        Me.CMB_SlurryViscosityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryViscosityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryViscosityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryViscosityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryViscosityUnits.Location = New System.Drawing.Point(223, 226)
        Me.CMB_SlurryViscosityUnits.Name = "CMB_SlurryViscosityUnits"
        Me.CMB_SlurryViscosityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryViscosityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryViscosityUnits.TabIndex = 125
        Me.TXT_PureFluidViscosity.AcceptsReturn = True
        Me.TXT_PureFluidViscosity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidViscosity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidViscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidViscosity.Location = New System.Drawing.Point(80, 226)
        Me.TXT_PureFluidViscosity.MaxLength = 0
        Me.TXT_PureFluidViscosity.Name = "TXT_PureFluidViscosity"
        Me.TXT_PureFluidViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidViscosity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidViscosity.TabIndex = 124
        Me.TXT_PureFluidDensity.AcceptsReturn = True
        Me.TXT_PureFluidDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidDensity.Location = New System.Drawing.Point(80, 203)
        Me.TXT_PureFluidDensity.MaxLength = 0
        Me.TXT_PureFluidDensity.Name = "TXT_PureFluidDensity"
        Me.TXT_PureFluidDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidDensity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidDensity.TabIndex = 123
        Me.TXT_PureFluidVP.AcceptsReturn = True
        Me.TXT_PureFluidVP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidVP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidVP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidVP.Location = New System.Drawing.Point(80, 248)
        Me.TXT_PureFluidVP.MaxLength = 0
        Me.TXT_PureFluidVP.Name = "TXT_PureFluidVP"
        Me.TXT_PureFluidVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidVP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidVP.TabIndex = 122
        Me.CMB_SlurryVPUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryVPUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryVPUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryVPUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryVPUnits.Location = New System.Drawing.Point(223, 248)
        Me.CMB_SlurryVPUnits.Name = "CMB_SlurryVPUnits"
        Me.CMB_SlurryVPUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryVPUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryVPUnits.TabIndex = 121
        Me.TXT_SlurryViscosity.AcceptsReturn = True
        Me.TXT_SlurryViscosity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryViscosity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryViscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryViscosity.Location = New System.Drawing.Point(152, 226)
        Me.TXT_SlurryViscosity.MaxLength = 0
        Me.TXT_SlurryViscosity.Name = "TXT_SlurryViscosity"
        Me.TXT_SlurryViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryViscosity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryViscosity.TabIndex = 120
        Me.TXT_SlurryDensity.AcceptsReturn = True
        Me.TXT_SlurryDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryDensity.Location = New System.Drawing.Point(152, 203)
        Me.TXT_SlurryDensity.MaxLength = 0
        Me.TXT_SlurryDensity.Name = "TXT_SlurryDensity"
        Me.TXT_SlurryDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryDensity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryDensity.TabIndex = 119
        Me.TXT_SlurryVP.AcceptsReturn = True
        Me.TXT_SlurryVP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryVP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryVP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryVP.Location = New System.Drawing.Point(152, 248)
        Me.TXT_SlurryVP.MaxLength = 0
        Me.TXT_SlurryVP.Name = "TXT_SlurryVP"
        Me.TXT_SlurryVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryVP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryVP.TabIndex = 118
        Me.BTN_CalcSlurryProps.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_CalcSlurryProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_CalcSlurryProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_CalcSlurryProps.Location = New System.Drawing.Point(80, 162)
        Me.BTN_CalcSlurryProps.Name = "BTN_CalcSlurryProps"
        Me.BTN_CalcSlurryProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_CalcSlurryProps.Size = New System.Drawing.Size(235, 25)
        Me.BTN_CalcSlurryProps.TabIndex = 117
        Me.BTN_CalcSlurryProps.Text = "&Calculate Slurry Properties"
        Me.BTN_CalcSlurryProps.UseVisualStyleBackColor = False
        Me.CMB_SlurryConcType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryConcType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryConcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryConcType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryConcType.Location = New System.Drawing.Point(125, 15)
        Me.CMB_SlurryConcType.Name = "CMB_SlurryConcType"
        Me.CMB_SlurryConcType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryConcType.Size = New System.Drawing.Size(197, 21)
        Me.CMB_SlurryConcType.TabIndex = 116
        Me.CMB_SolidConcentrationUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidConcentrationUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidConcentrationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidConcentrationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidConcentrationUnits.Location = New System.Drawing.Point(201, 39)
        Me.CMB_SolidConcentrationUnits.Name = "CMB_SolidConcentrationUnits"
        Me.CMB_SolidConcentrationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidConcentrationUnits.Size = New System.Drawing.Size(121, 21)
        Me.CMB_SolidConcentrationUnits.TabIndex = 115
        Me.TXT_SolidAmount.AcceptsReturn = True
        Me.TXT_SolidAmount.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidAmount.Location = New System.Drawing.Point(125, 40)
        Me.TXT_SolidAmount.MaxLength = 0
        Me.TXT_SolidAmount.Name = "TXT_SolidAmount"
        Me.TXT_SolidAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidAmount.Size = New System.Drawing.Size(70, 20)
        Me.TXT_SolidAmount.TabIndex = 114
        Me.LBL_Mus.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Mus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Mus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Mus.Location = New System.Drawing.Point(13, 88)
        Me.LBL_Mus.Name = "LBL_Mus"
        Me.LBL_Mus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Mus.Size = New System.Drawing.Size(95, 30)
        Me.LBL_Mus.TabIndex = 207
        Me.LBL_Mus.Text = "Sliding Friction Coefficient (µs):"
        Me.LBL_SlurryViscModel.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryViscModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryViscModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryViscModel.Location = New System.Drawing.Point(13, 66)
        Me.LBL_SlurryViscModel.Name = "LBL_SlurryViscModel"
        Me.LBL_SlurryViscModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryViscModel.Size = New System.Drawing.Size(96, 19)
        Me.LBL_SlurryViscModel.TabIndex = 139
        Me.LBL_SlurryViscModel.Text = "&Slurry Model:"
        Me.LBL_SlurryAlias.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryAlias.Location = New System.Drawing.Point(13, 140)
        Me.LBL_SlurryAlias.Name = "LBL_SlurryAlias"
        Me.LBL_SlurryAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryAlias.Size = New System.Drawing.Size(114, 17)
        Me.LBL_SlurryAlias.TabIndex = 138
        Me.LBL_SlurryAlias.Text = "Name Al&ias:"
        Me.LBL_SlurryViscosity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryViscosity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryViscosity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryViscosity.Location = New System.Drawing.Point(10, 228)
        Me.LBL_SlurryViscosity.Name = "LBL_SlurryViscosity"
        Me.LBL_SlurryViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryViscosity.Size = New System.Drawing.Size(60, 13)
        Me.LBL_SlurryViscosity.TabIndex = 137
        Me.LBL_SlurryViscosity.Text = "&Viscosity:"
        Me.LBL_SlurryDensity.AutoSize = True
        Me.LBL_SlurryDensity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryDensity.Location = New System.Drawing.Point(10, 208)
        Me.LBL_SlurryDensity.Name = "LBL_SlurryDensity"
        Me.LBL_SlurryDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryDensity.Size = New System.Drawing.Size(45, 13)
        Me.LBL_SlurryDensity.TabIndex = 136
        Me.LBL_SlurryDensity.Text = "&Density:"
        Me.LBL_SlurryVaporPressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryVaporPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryVaporPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryVaporPressure.Location = New System.Drawing.Point(10, 245)
        Me.LBL_SlurryVaporPressure.Name = "LBL_SlurryVaporPressure"
        Me.LBL_SlurryVaporPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryVaporPressure.Size = New System.Drawing.Size(60, 28)
        Me.LBL_SlurryVaporPressure.TabIndex = 135
        Me.LBL_SlurryVaporPressure.Text = "Vapor Pre&ssure:"
        Me.LBL_SlurryHeaderFluid.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryHeaderFluid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryHeaderFluid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryHeaderFluid.Location = New System.Drawing.Point(82, 188)
        Me.LBL_SlurryHeaderFluid.Name = "LBL_SlurryHeaderFluid"
        Me.LBL_SlurryHeaderFluid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryHeaderFluid.Size = New System.Drawing.Size(61, 13)
        Me.LBL_SlurryHeaderFluid.TabIndex = 134
        Me.LBL_SlurryHeaderFluid.Text = "Pure Fluid"
        Me.LBL_SlurryHeaderFluid.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_SlurryHeaderSlurry.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryHeaderSlurry.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryHeaderSlurry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryHeaderSlurry.Location = New System.Drawing.Point(154, 188)
        Me.LBL_SlurryHeaderSlurry.Name = "LBL_SlurryHeaderSlurry"
        Me.LBL_SlurryHeaderSlurry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryHeaderSlurry.Size = New System.Drawing.Size(59, 13)
        Me.LBL_SlurryHeaderSlurry.TabIndex = 133
        Me.LBL_SlurryHeaderSlurry.Text = "Slurry"
        Me.LBL_SlurryHeaderSlurry.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_SolidAmount.AutoSize = True
        Me.LBL_SolidAmount.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidAmount.Location = New System.Drawing.Point(13, 42)
        Me.LBL_SolidAmount.Name = "LBL_SolidAmount"
        Me.LBL_SolidAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidAmount.Size = New System.Drawing.Size(111, 13)
        Me.LBL_SolidAmount.TabIndex = 132
        Me.LBL_SolidAmount.Text = "Amount Solids Added:"
        Me.LBL_ConcType.AutoSize = True
        Me.LBL_ConcType.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ConcType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ConcType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ConcType.Location = New System.Drawing.Point(13, 20)
        Me.LBL_ConcType.Name = "LBL_ConcType"
        Me.LBL_ConcType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ConcType.Size = New System.Drawing.Size(103, 13)
        Me.LBL_ConcType.TabIndex = 131
        Me.LBL_ConcType.Text = "Concentration Type:"
        Me.FRM_SolidProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidBulkModulusOverride)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidBulkModulusUnits)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_TermVelParam)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_MExponent)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD85Units)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD85Override)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD50Override)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidDensityOverride)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD85)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD50Units)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD50)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidDensityUnits)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidDensity)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidName)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_User)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_Database)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_NoSolids)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD50)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidProps)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD85)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidDensity)
        Me.FRM_SolidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SolidProps.Location = New System.Drawing.Point(10, 89)
        Me.FRM_SolidProps.Name = "FRM_SolidProps"
        Me.FRM_SolidProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SolidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SolidProps.Size = New System.Drawing.Size(351, 352)
        Me.FRM_SolidProps.TabIndex = 95
        Me.FRM_SolidProps.TabStop = False
        Me.FRM_SolidProps.Text = "Solids Specifications"
        Me.CHK_SolidBulkModulusOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidBulkModulusOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidBulkModulusOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidBulkModulusOverride.Location = New System.Drawing.Point(270, 332)
        Me.CHK_SolidBulkModulusOverride.Name = "CHK_SolidBulkModulusOverride"
        Me.CHK_SolidBulkModulusOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidBulkModulusOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidBulkModulusOverride.TabIndex = 203
        Me.CHK_SolidBulkModulusOverride.Text = "Override"
        Me.CHK_SolidBulkModulusOverride.UseVisualStyleBackColor = False
        Me.CMB_SolidBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidBulkModulusUnits.Location = New System.Drawing.Point(167, 328)
        Me.CMB_SolidBulkModulusUnits.Name = "CMB_SolidBulkModulusUnits"
        Me.CMB_SolidBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidBulkModulusUnits.TabIndex = 202
        Me.TXT_SolidBulkModulus.AcceptsReturn = True
        Me.TXT_SolidBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidBulkModulus.Location = New System.Drawing.Point(80, 328)
        Me.TXT_SolidBulkModulus.MaxLength = 0
        Me.TXT_SolidBulkModulus.Name = "TXT_SolidBulkModulus"
        Me.TXT_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidBulkModulus.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidBulkModulus.TabIndex = 201
        Me.LBL_SolidBulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidBulkModulus.Location = New System.Drawing.Point(3, 328)
        Me.LBL_SolidBulkModulus.Name = "LBL_SolidBulkModulus"
        Me.LBL_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidBulkModulus.Size = New System.Drawing.Size(77, 16)
        Me.LBL_SolidBulkModulus.TabIndex = 204
        Me.LBL_SolidBulkModulus.Text = "&Bulk Modulus:"
        Me.LBL_SolidBulkModulus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FRM_TermVelParam.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TermVelParam.Controls.Add(Me.OPT_TermVelParam_K)
        Me.FRM_TermVelParam.Controls.Add(Me.OPT_TermVelParam_Xi)
        Me.FRM_TermVelParam.Controls.Add(Me.TXT_SolidTermVelParam)
        Me.FRM_TermVelParam.Controls.Add(Me.CHK_SolidTermVelParamOverride)
        Me.FRM_TermVelParam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TermVelParam.Location = New System.Drawing.Point(26, 178)
        Me.FRM_TermVelParam.Name = "FRM_TermVelParam"
        Me.FRM_TermVelParam.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_TermVelParam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TermVelParam.Size = New System.Drawing.Size(313, 60)
        Me.FRM_TermVelParam.TabIndex = 200
        Me.FRM_TermVelParam.TabStop = False
        Me.FRM_TermVelParam.Text = "Terminal Velocity Parameter"
        Me.OPT_TermVelParam_K.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_TermVelParam_K.Checked = True
        Me.OPT_TermVelParam_K.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_TermVelParam_K.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_TermVelParam_K.Location = New System.Drawing.Point(12, 20)
        Me.OPT_TermVelParam_K.Name = "OPT_TermVelParam_K"
        Me.OPT_TermVelParam_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_TermVelParam_K.Size = New System.Drawing.Size(111, 17)
        Me.OPT_TermVelParam_K.TabIndex = 204
        Me.OPT_TermVelParam_K.TabStop = True
        Me.OPT_TermVelParam_K.Tag = "0"
        Me.OPT_TermVelParam_K.Text = "Shape Factor (K)"
        Me.OPT_TermVelParam_K.UseVisualStyleBackColor = False
        Me.OPT_TermVelParam_Xi.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_TermVelParam_Xi.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_TermVelParam_Xi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_TermVelParam_Xi.Location = New System.Drawing.Point(12, 39)
        Me.OPT_TermVelParam_Xi.Name = "OPT_TermVelParam_Xi"
        Me.OPT_TermVelParam_Xi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_TermVelParam_Xi.Size = New System.Drawing.Size(113, 17)
        Me.OPT_TermVelParam_Xi.TabIndex = 203
        Me.OPT_TermVelParam_Xi.TabStop = True
        Me.OPT_TermVelParam_Xi.Tag = "1"
        Me.OPT_TermVelParam_Xi.Text = "Vt / Vts (Xi)"
        Me.OPT_TermVelParam_Xi.UseVisualStyleBackColor = False
        Me.TXT_SolidTermVelParam.AcceptsReturn = True
        Me.TXT_SolidTermVelParam.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidTermVelParam.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidTermVelParam.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidTermVelParam.Location = New System.Drawing.Point(128, 28)
        Me.TXT_SolidTermVelParam.MaxLength = 0
        Me.TXT_SolidTermVelParam.Name = "TXT_SolidTermVelParam"
        Me.TXT_SolidTermVelParam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidTermVelParam.Size = New System.Drawing.Size(57, 20)
        Me.TXT_SolidTermVelParam.TabIndex = 202
        Me.CHK_SolidTermVelParamOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidTermVelParamOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidTermVelParamOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidTermVelParamOverride.Location = New System.Drawing.Point(202, 30)
        Me.CHK_SolidTermVelParamOverride.Name = "CHK_SolidTermVelParamOverride"
        Me.CHK_SolidTermVelParamOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidTermVelParamOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidTermVelParamOverride.TabIndex = 201
        Me.CHK_SolidTermVelParamOverride.Text = "Override"
        Me.CHK_SolidTermVelParamOverride.UseVisualStyleBackColor = False
        Me.FRM_MExponent.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_MExponent.Controls.Add(Me.TXT_SolidM)
        Me.FRM_MExponent.Controls.Add(Me.CHK_SolidMOverride)
        Me.FRM_MExponent.Controls.Add(Me.BTN_SlurryCalcM)
        Me.FRM_MExponent.Controls.Add(Me.OPT_SolidMCalc_User)
        Me.FRM_MExponent.Controls.Add(Me.OPT_SolidMCalc_Calculated)
        Me.FRM_MExponent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_MExponent.Location = New System.Drawing.Point(26, 108)
        Me.FRM_MExponent.Name = "FRM_MExponent"
        Me.FRM_MExponent.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_MExponent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_MExponent.Size = New System.Drawing.Size(313, 68)
        Me.FRM_MExponent.TabIndex = 194
        Me.FRM_MExponent.TabStop = False
        Me.FRM_MExponent.Text = "M (Stratification Ratio Exponent)"
        Me.TXT_SolidM.AcceptsReturn = True
        Me.TXT_SolidM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidM.Location = New System.Drawing.Point(128, 37)
        Me.TXT_SolidM.MaxLength = 0
        Me.TXT_SolidM.Name = "TXT_SolidM"
        Me.TXT_SolidM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidM.Size = New System.Drawing.Size(57, 20)
        Me.TXT_SolidM.TabIndex = 199
        Me.CHK_SolidMOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidMOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidMOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidMOverride.Location = New System.Drawing.Point(202, 17)
        Me.CHK_SolidMOverride.Name = "CHK_SolidMOverride"
        Me.CHK_SolidMOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidMOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidMOverride.TabIndex = 198
        Me.CHK_SolidMOverride.Text = "Override"
        Me.CHK_SolidMOverride.UseVisualStyleBackColor = False
        Me.BTN_SlurryCalcM.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SlurryCalcM.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SlurryCalcM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SlurryCalcM.Location = New System.Drawing.Point(201, 37)
        Me.BTN_SlurryCalcM.Name = "BTN_SlurryCalcM"
        Me.BTN_SlurryCalcM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SlurryCalcM.Size = New System.Drawing.Size(96, 21)
        Me.BTN_SlurryCalcM.TabIndex = 197
        Me.BTN_SlurryCalcM.Text = "M Curve Fit..."
        Me.BTN_SlurryCalcM.UseVisualStyleBackColor = False
        Me.OPT_SolidMCalc_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidMCalc_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidMCalc_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidMCalc_User.Location = New System.Drawing.Point(12, 39)
        Me.OPT_SolidMCalc_User.Name = "OPT_SolidMCalc_User"
        Me.OPT_SolidMCalc_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidMCalc_User.Size = New System.Drawing.Size(110, 17)
        Me.OPT_SolidMCalc_User.TabIndex = 196
        Me.OPT_SolidMCalc_User.TabStop = True
        Me.OPT_SolidMCalc_User.Tag = "0"
        Me.OPT_SolidMCalc_User.Text = "User Specified"
        Me.OPT_SolidMCalc_User.UseVisualStyleBackColor = False
        Me.OPT_SolidMCalc_Calculated.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidMCalc_Calculated.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidMCalc_Calculated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidMCalc_Calculated.Location = New System.Drawing.Point(12, 20)
        Me.OPT_SolidMCalc_Calculated.Name = "OPT_SolidMCalc_Calculated"
        Me.OPT_SolidMCalc_Calculated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidMCalc_Calculated.Size = New System.Drawing.Size(91, 17)
        Me.OPT_SolidMCalc_Calculated.TabIndex = 195
        Me.OPT_SolidMCalc_Calculated.TabStop = True
        Me.OPT_SolidMCalc_Calculated.Tag = "1"
        Me.OPT_SolidMCalc_Calculated.Text = "Calculated"
        Me.OPT_SolidMCalc_Calculated.UseVisualStyleBackColor = False
        Me.CMB_SolidD85Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD85Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD85Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD85Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD85Units.Location = New System.Drawing.Point(167, 303)
        Me.CMB_SolidD85Units.Name = "CMB_SolidD85Units"
        Me.CMB_SolidD85Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD85Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD85Units.TabIndex = 108
        Me.CHK_SolidD85Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD85Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD85Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD85Override.Location = New System.Drawing.Point(270, 307)
        Me.CHK_SolidD85Override.Name = "CHK_SolidD85Override"
        Me.CHK_SolidD85Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD85Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD85Override.TabIndex = 107
        Me.CHK_SolidD85Override.Text = "Override"
        Me.CHK_SolidD85Override.UseVisualStyleBackColor = False
        Me.CHK_SolidD50Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD50Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD50Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD50Override.Location = New System.Drawing.Point(270, 282)
        Me.CHK_SolidD50Override.Name = "CHK_SolidD50Override"
        Me.CHK_SolidD50Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD50Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD50Override.TabIndex = 106
        Me.CHK_SolidD50Override.Text = "Override"
        Me.CHK_SolidD50Override.UseVisualStyleBackColor = False
        Me.CHK_SolidDensityOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidDensityOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidDensityOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidDensityOverride.Location = New System.Drawing.Point(270, 258)
        Me.CHK_SolidDensityOverride.Name = "CHK_SolidDensityOverride"
        Me.CHK_SolidDensityOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidDensityOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidDensityOverride.TabIndex = 105
        Me.CHK_SolidDensityOverride.Text = "Override"
        Me.CHK_SolidDensityOverride.UseVisualStyleBackColor = False
        Me.TXT_SolidD85.AcceptsReturn = True
        Me.TXT_SolidD85.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD85.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD85.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD85.Location = New System.Drawing.Point(80, 303)
        Me.TXT_SolidD85.MaxLength = 0
        Me.TXT_SolidD85.Name = "TXT_SolidD85"
        Me.TXT_SolidD85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD85.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD85.TabIndex = 104
        Me.CMB_SolidD50Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD50Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD50Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD50Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD50Units.Location = New System.Drawing.Point(167, 279)
        Me.CMB_SolidD50Units.Name = "CMB_SolidD50Units"
        Me.CMB_SolidD50Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD50Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD50Units.TabIndex = 103
        Me.TXT_SolidD50.AcceptsReturn = True
        Me.TXT_SolidD50.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD50.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD50.Location = New System.Drawing.Point(80, 279)
        Me.TXT_SolidD50.MaxLength = 0
        Me.TXT_SolidD50.Name = "TXT_SolidD50"
        Me.TXT_SolidD50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD50.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD50.TabIndex = 102
        Me.CMB_SolidDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidDensityUnits.Location = New System.Drawing.Point(167, 254)
        Me.CMB_SolidDensityUnits.Name = "CMB_SolidDensityUnits"
        Me.CMB_SolidDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidDensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidDensityUnits.TabIndex = 101
        Me.TXT_SolidDensity.AcceptsReturn = True
        Me.TXT_SolidDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidDensity.Location = New System.Drawing.Point(80, 254)
        Me.TXT_SolidDensity.MaxLength = 0
        Me.TXT_SolidDensity.Name = "TXT_SolidDensity"
        Me.TXT_SolidDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidDensity.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidDensity.TabIndex = 100
        Me.CMB_SolidName.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidName.Location = New System.Drawing.Point(118, 63)
        Me.CMB_SolidName.Name = "CMB_SolidName"
        Me.CMB_SolidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidName.Size = New System.Drawing.Size(219, 21)
        Me.CMB_SolidName.TabIndex = 99
        Me.OPT_SolidSource_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidSource_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidSource_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidSource_User.Location = New System.Drawing.Point(16, 43)
        Me.OPT_SolidSource_User.Name = "OPT_SolidSource_User"
        Me.OPT_SolidSource_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidSource_User.Size = New System.Drawing.Size(161, 17)
    End Sub
#End Region
End Class
