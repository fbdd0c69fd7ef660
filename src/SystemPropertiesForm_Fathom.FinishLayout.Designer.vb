Partial Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
		Me.LST_NonNewtonianJctApply.Size = New System.Drawing.Size(315, 109)
		Me.LST_NonNewtonianJctApply.Sorted = True
		Me.LST_NonNewtonianJctApply.TabIndex = 0
		Me.FRM_KNonNewtonian.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial)
		Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial)
		Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctK)
		Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses)
		Me.FRM_KNonNewtonian.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_KNonNewtonian.Location = New System.Drawing.Point(15, 114)
		Me.FRM_KNonNewtonian.Name = "FRM_KNonNewtonian"
		Me.FRM_KNonNewtonian.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_KNonNewtonian.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_KNonNewtonian.Size = New System.Drawing.Size(343, 79)
		Me.FRM_KNonNewtonian.TabIndex = 173
		Me.FRM_KNonNewtonian.TabStop = False
		Me.FRM_KNonNewtonian.Text = "Appl&y Corrections To:"
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Location = New System.Drawing.Point(163, 46)
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Name = "CHK_NonNewtonianCorrectionToLosses_JctPolynomial"
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Size = New System.Drawing.Size(164, 17)
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.TabIndex = 164
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Text = "Junction Polynomials"
		Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.UseVisualStyleBackColor = False
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Location = New System.Drawing.Point(163, 23)
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Name = "CHK_NonNewtonianCorrectionToLosses_JctSpecial"
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Size = New System.Drawing.Size(164, 17)
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.TabIndex = 163
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Text = "Junction Special Losses"
		Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.UseVisualStyleBackColor = False
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.Location = New System.Drawing.Point(12, 46)
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.Name = "CHK_NonNewtonianCorrectionToLosses_JctK"
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.Size = New System.Drawing.Size(164, 17)
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.TabIndex = 162
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.Text = "Junction K Factors"
		Me.CHK_NonNewtonianCorrectionToLosses_JctK.UseVisualStyleBackColor = False
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Location = New System.Drawing.Point(12, 23)
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Name = "CHK_NonNewtonianCorrectionToLosses_PipeLosses"
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Size = New System.Drawing.Size(164, 17)
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.TabIndex = 161
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Text = "Pipe Fittings and Losses"
		Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.UseVisualStyleBackColor = False
		Me.BTN_ATKFInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ATKFInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ATKFInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_ATKFInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ATKFInfo.Location = New System.Drawing.Point(271, 23)
		Me.BTN_ATKFInfo.Name = "BTN_ATKFInfo"
		Me.BTN_ATKFInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ATKFInfo.Size = New System.Drawing.Size(20, 21)
		Me.BTN_ATKFInfo.TabIndex = 204
		Me.BTN_ATKFInfo.Text = "?"
		Me.BTN_ATKFInfo.UseVisualStyleBackColor = False
		Me.TXT_ATKFWarning.BackColor = System.Drawing.SystemColors.Control
		Me.TXT_ATKFWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.TXT_ATKFWarning.ForeColor = System.Drawing.Color.Red
		Me.TXT_ATKFWarning.Location = New System.Drawing.Point(15, 396)
		Me.TXT_ATKFWarning.Name = "TXT_ATKFWarning"
		Me.TXT_ATKFWarning.Size = New System.Drawing.Size(350, 30)
		Me.TXT_ATKFWarning.TabIndex = 175
		Me.TXT_ATKFWarning.Text = "The Adjusted Turbulent K Factor Method is the recommended selection.  " & Global.Microsoft.VisualBasic.ChrW(10) & "Using other methods could lead to inaccuracies if the flow is laminar."
		Me.OPT_Fittings_None.AutoSize = True
		Me.OPT_Fittings_None.Location = New System.Drawing.Point(15, 66)
		Me.OPT_Fittings_None.Name = "OPT_Fittings_None"
		Me.OPT_Fittings_None.Size = New System.Drawing.Size(51, 17)
		Me.OPT_Fittings_None.TabIndex = 2
		Me.OPT_Fittings_None.TabStop = True
		Me.OPT_Fittings_None.Tag = "2"
		Me.OPT_Fittings_None.Text = "&None"
		Me.OPT_Fittings_None.UseVisualStyleBackColor = True
		Me.OPT_Fittings_FrictionRatio.AutoSize = True
		Me.OPT_Fittings_FrictionRatio.Location = New System.Drawing.Point(15, 86)
		Me.OPT_Fittings_FrictionRatio.Name = "OPT_Fittings_FrictionRatio"
		Me.OPT_Fittings_FrictionRatio.Size = New System.Drawing.Size(320, 17)
		Me.OPT_Fittings_FrictionRatio.TabIndex = 1
		Me.OPT_Fittings_FrictionRatio.TabStop = True
		Me.OPT_Fittings_FrictionRatio.Tag = "0"
		Me.OPT_Fittings_FrictionRatio.Text = "Use Non-Newtonian to Newtonian Pipe Friction Ratio &Multiplier"
		Me.OPT_Fittings_FrictionRatio.UseVisualStyleBackColor = True
		Me.OPT_Fittings_EqLen.AutoSize = True
		Me.OPT_Fittings_EqLen.Location = New System.Drawing.Point(15, 24)
		Me.OPT_Fittings_EqLen.Name = "OPT_Fittings_EqLen"
		Me.OPT_Fittings_EqLen.Size = New System.Drawing.Size(254, 17)
		Me.OPT_Fittings_EqLen.TabIndex = 0
		Me.OPT_Fittings_EqLen.TabStop = True
		Me.OPT_Fittings_EqLen.Tag = "1"
		Me.OPT_Fittings_EqLen.Text = "Use Adjusted Turbulent &K Factor Method (ATKF)"
		Me.OPT_Fittings_EqLen.UseVisualStyleBackColor = True
		Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
		Me.LBL_ReadOnly.Location = New System.Drawing.Point(498, 497)
		Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
		Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
		Me.LBL_ReadOnly.TabIndex = 1
		Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
		Me.LBL_ReadOnly.Visible = False
		Me.cmData.Items.AddRange((New System.Windows.Forms.ToolStripItem() {Me.mFluidData, Me.mViscosityModelData, Me.mSystemData, Me.mSlurryData, Me.ToolStripSeparator1, Me.mAllData}))
		Me.cmData.Name = "cmData"
		Me.cmData.Size = New System.Drawing.Size(185, 120)
		Me.mFluidData.Name = "mFluidData"
		Me.mFluidData.Size = New System.Drawing.Size(184, 22)
		Me.mFluidData.Text = "Fluid Data"
		Me.mViscosityModelData.Name = "mViscosityModelData"
		Me.mViscosityModelData.Size = New System.Drawing.Size(184, 22)
		Me.mViscosityModelData.Text = "Viscosity Model Data"
		Me.mSystemData.Name = "mSystemData"
		Me.mSystemData.Size = New System.Drawing.Size(184, 22)
		Me.mSystemData.Text = "System Data"
		Me.mSlurryData.Name = "mSlurryData"
		Me.mSlurryData.Size = New System.Drawing.Size(184, 22)
		Me.mSlurryData.Text = "Slurry Data"
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
		Me.mAllData.Name = "mAllData"
		Me.mAllData.Size = New System.Drawing.Size(184, 22)
		Me.mAllData.Text = "All Data"
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.BTN_Cancel
		Me.ClientSize = New System.Drawing.Size(794, 532)
		Me.ControlBox = False
		Me.Controls.Add(Me.BTN_EditSolidDB)
		Me.Controls.Add(Me.OPT_SlurryType_Basic)
		Me.Controls.Add(Me.OPT_SlurryType_Advanced)
		Me.Controls.Add(Me.PIC_ButtonImage)
		Me.Controls.Add(Me.BTN_OK)
		Me.Controls.Add(Me.BTN_Cancel)
		Me.Controls.Add(Me.BTN_Help)
		Me.Controls.Add(Me.BTN_EditFluids)
		Me.Controls.Add(Me.SSTab)
		Me.Controls.Add(Me.LBL_ReadOnly)
		Me.Controls.Add(Me.BTN_SameAsParent)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(157, 148)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SystemPropertiesForm_Fathom"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = " System Properties"
		CType(Me.PIC_ButtonImage, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab.ResumeLayout(False)
		Me.SSTab_FluidData.ResumeLayout(False)
		Me._FRM_TabFolder_0.ResumeLayout(False)
		Me._FRM_TabFolder_0.PerformLayout()
		Me.FRM_ChempakPhase.ResumeLayout(False)
		Me.FRM_Constant.ResumeLayout(False)
		Me.FRM_Constant.PerformLayout()
		Me.FRM_PropertyAccuracy.ResumeLayout(False)
		Me.FRM_MixFractionBasis.ResumeLayout(False)
		Me.FRM_BayerLiquor.ResumeLayout(False)
		Me.FRM_BayerLiquor.PerformLayout()
		Me.SSTab_SlurryData.ResumeLayout(False)
		Me._FRM_TabFolder_1.ResumeLayout(False)
		Me.FRM_VsmCalc.ResumeLayout(False)
		Me.FRM_VsmCalc.PerformLayout()
		Me.FRM_CalcMethod.ResumeLayout(False)
		Me.FRM_SlurryProps.ResumeLayout(False)
		Me.FRM_SlurryProps.PerformLayout()
		Me.FRM_SolidProps.ResumeLayout(False)
		Me.FRM_SolidProps.PerformLayout()
		Me.FRM_TermVelParam.ResumeLayout(False)
		Me.FRM_TermVelParam.PerformLayout()
		Me.FRM_MExponent.ResumeLayout(False)
		Me.FRM_MExponent.PerformLayout()
		Me.FRM_FluidProps.ResumeLayout(False)
		Me.FRM_FluidProps.PerformLayout()
		Me.SSTab_ViscosityModel.ResumeLayout(False)
		Me._FRM_TabFolder_2.ResumeLayout(False)
		Me._FRM_TabFolder_2.PerformLayout()
		Me.FRM_Nonnewtonian.ResumeLayout(False)
		Me.FRM_Nonnewtonian.PerformLayout()
		Me.FRM_NSLConstantCalculation.ResumeLayout(False)
		Me.FRM_NSLConstantCalculation.PerformLayout()
		CType(Me.IMG_PowerLaw, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.IMG_Bingham, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FRM_PulpStock.ResumeLayout(False)
		Me.FRM_PulpStock.PerformLayout()
		Me.FRM_Correction.ResumeLayout(False)
		Me.FRM_Correction.PerformLayout()
		Me.SSTab_SystemData.ResumeLayout(False)
		Me._FRM_TabFolder_3.ResumeLayout(False)
		Me.FRM_Environment.ResumeLayout(False)
		Me.FRM_Environment.PerformLayout()
		Me.FRM_Transition.ResumeLayout(False)
		Me.FRM_Transition.PerformLayout()
		Me.FRM_NSLFittings.ResumeLayout(False)
		Me.FRM_NSLFittings.PerformLayout()
		Me.FRM_NonNewtonianJctsApply.ResumeLayout(False)
		Me.FRM_KNonNewtonian.ResumeLayout(False)
		Me.cmData.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
