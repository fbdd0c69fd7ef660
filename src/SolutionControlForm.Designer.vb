<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolutionControlForm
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
        Me.LBL_FlowType = New System.Windows.Forms.Label()
        Me.CMB_FlowType = New System.Windows.Forms.ComboBox()
        Me.LBL_RelFlow = New System.Windows.Forms.Label()
        Me.TXT_RelFlow = New System.Windows.Forms.TextBox()
        Me.LBL_AbsFlow = New System.Windows.Forms.Label()
        Me.TXT_AbsFlow = New System.Windows.Forms.TextBox()
        Me.TXT_FlowUnits = New System.Windows.Forms.TextBox()
        Me.LBL_PressureType = New System.Windows.Forms.Label()
        Me.CMB_PressureType = New System.Windows.Forms.ComboBox()
        Me.LBL_RelPressure = New System.Windows.Forms.Label()
        Me.TXT_RelPressure = New System.Windows.Forms.TextBox()
        Me.LBL_AbsPressure = New System.Windows.Forms.Label()
        Me.TXT_AbsPressure = New System.Windows.Forms.TextBox()
        Me.TXT_PressureUnits = New System.Windows.Forms.TextBox()
        Me.CHK_AutoRelax = New System.Windows.Forms.CheckBox()
        Me.LBL_FlowRelax = New System.Windows.Forms.Label()
        Me.TXT_FlowRelax = New System.Windows.Forms.TextBox()
        Me.LBL_PressureRelax = New System.Windows.Forms.Label()
        Me.TXT_PressureRelax = New System.Windows.Forms.TextBox()
        Me.LBL_MaxIterations = New System.Windows.Forms.Label()
        Me.TXT_MaxIterations = New System.Windows.Forms.TextBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_FlowType
        '
        Me.LBL_FlowType.Location = New System.Drawing.Point(12, 15)
        Me.LBL_FlowType.Size = New System.Drawing.Size(150, 17)
        Me.LBL_FlowType.Name = "LBL_FlowType"
        Me.LBL_FlowType.Text = "Flow Tolerance Type"
        '
        'CMB_FlowType
        '
        Me.CMB_FlowType.Location = New System.Drawing.Point(168, 12)
        Me.CMB_FlowType.Size = New System.Drawing.Size(220, 20)
        Me.CMB_FlowType.Name = "CMB_FlowType"
        Me.CMB_FlowType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_FlowType.TabIndex = 0
        '
        'LBL_RelFlow
        '
        Me.LBL_RelFlow.Location = New System.Drawing.Point(12, 41)
        Me.LBL_RelFlow.Size = New System.Drawing.Size(150, 17)
        Me.LBL_RelFlow.Name = "LBL_RelFlow"
        Me.LBL_RelFlow.Text = "Relative Flow Tolerance"
        '
        'TXT_RelFlow
        '
        Me.TXT_RelFlow.Location = New System.Drawing.Point(168, 38)
        Me.TXT_RelFlow.Size = New System.Drawing.Size(100, 20)
        Me.TXT_RelFlow.Name = "TXT_RelFlow"
        Me.TXT_RelFlow.TabIndex = 1
        '
        'LBL_AbsFlow
        '
        Me.LBL_AbsFlow.Location = New System.Drawing.Point(12, 67)
        Me.LBL_AbsFlow.Size = New System.Drawing.Size(150, 17)
        Me.LBL_AbsFlow.Name = "LBL_AbsFlow"
        Me.LBL_AbsFlow.Text = "Absolute Flow Tolerance"
        '
        'TXT_AbsFlow
        '
        Me.TXT_AbsFlow.Location = New System.Drawing.Point(168, 64)
        Me.TXT_AbsFlow.Size = New System.Drawing.Size(100, 20)
        Me.TXT_AbsFlow.Name = "TXT_AbsFlow"
        Me.TXT_AbsFlow.TabIndex = 2
        '
        'TXT_FlowUnits
        '
        Me.TXT_FlowUnits.Location = New System.Drawing.Point(274, 64)
        Me.TXT_FlowUnits.Size = New System.Drawing.Size(114, 20)
        Me.TXT_FlowUnits.Name = "TXT_FlowUnits"
        Me.TXT_FlowUnits.TabIndex = 3
        '
        'LBL_PressureType
        '
        Me.LBL_PressureType.Location = New System.Drawing.Point(12, 99)
        Me.LBL_PressureType.Size = New System.Drawing.Size(150, 17)
        Me.LBL_PressureType.Name = "LBL_PressureType"
        Me.LBL_PressureType.Text = "Pressure Tolerance Type"
        '
        'CMB_PressureType
        '
        Me.CMB_PressureType.Location = New System.Drawing.Point(168, 96)
        Me.CMB_PressureType.Size = New System.Drawing.Size(220, 20)
        Me.CMB_PressureType.Name = "CMB_PressureType"
        Me.CMB_PressureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PressureType.TabIndex = 4
        '
        'LBL_RelPressure
        '
        Me.LBL_RelPressure.Location = New System.Drawing.Point(12, 125)
        Me.LBL_RelPressure.Size = New System.Drawing.Size(150, 17)
        Me.LBL_RelPressure.Name = "LBL_RelPressure"
        Me.LBL_RelPressure.Text = "Relative Pressure Tolerance"
        '
        'TXT_RelPressure
        '
        Me.TXT_RelPressure.Location = New System.Drawing.Point(168, 122)
        Me.TXT_RelPressure.Size = New System.Drawing.Size(100, 20)
        Me.TXT_RelPressure.Name = "TXT_RelPressure"
        Me.TXT_RelPressure.TabIndex = 5
        '
        'LBL_AbsPressure
        '
        Me.LBL_AbsPressure.Location = New System.Drawing.Point(12, 151)
        Me.LBL_AbsPressure.Size = New System.Drawing.Size(150, 17)
        Me.LBL_AbsPressure.Name = "LBL_AbsPressure"
        Me.LBL_AbsPressure.Text = "Absolute Pressure Tolerance"
        '
        'TXT_AbsPressure
        '
        Me.TXT_AbsPressure.Location = New System.Drawing.Point(168, 148)
        Me.TXT_AbsPressure.Size = New System.Drawing.Size(100, 20)
        Me.TXT_AbsPressure.Name = "TXT_AbsPressure"
        Me.TXT_AbsPressure.TabIndex = 6
        '
        'TXT_PressureUnits
        '
        Me.TXT_PressureUnits.Location = New System.Drawing.Point(274, 148)
        Me.TXT_PressureUnits.Size = New System.Drawing.Size(114, 20)
        Me.TXT_PressureUnits.Name = "TXT_PressureUnits"
        Me.TXT_PressureUnits.TabIndex = 7
        '
        'CHK_AutoRelax
        '
        Me.CHK_AutoRelax.Location = New System.Drawing.Point(12, 180)
        Me.CHK_AutoRelax.Size = New System.Drawing.Size(300, 20)
        Me.CHK_AutoRelax.Name = "CHK_AutoRelax"
        Me.CHK_AutoRelax.Text = "Automatic Relaxation"
        Me.CHK_AutoRelax.TabIndex = 8
        '
        'LBL_FlowRelax
        '
        Me.LBL_FlowRelax.Location = New System.Drawing.Point(12, 209)
        Me.LBL_FlowRelax.Size = New System.Drawing.Size(150, 17)
        Me.LBL_FlowRelax.Name = "LBL_FlowRelax"
        Me.LBL_FlowRelax.Text = "Flow Rate Relaxation"
        '
        'TXT_FlowRelax
        '
        Me.TXT_FlowRelax.Location = New System.Drawing.Point(168, 206)
        Me.TXT_FlowRelax.Size = New System.Drawing.Size(100, 20)
        Me.TXT_FlowRelax.Name = "TXT_FlowRelax"
        Me.TXT_FlowRelax.TabIndex = 9
        '
        'LBL_PressureRelax
        '
        Me.LBL_PressureRelax.Location = New System.Drawing.Point(12, 235)
        Me.LBL_PressureRelax.Size = New System.Drawing.Size(150, 17)
        Me.LBL_PressureRelax.Name = "LBL_PressureRelax"
        Me.LBL_PressureRelax.Text = "Pressure Relaxation"
        '
        'TXT_PressureRelax
        '
        Me.TXT_PressureRelax.Location = New System.Drawing.Point(168, 232)
        Me.TXT_PressureRelax.Size = New System.Drawing.Size(100, 20)
        Me.TXT_PressureRelax.Name = "TXT_PressureRelax"
        Me.TXT_PressureRelax.TabIndex = 10
        '
        'LBL_MaxIterations
        '
        Me.LBL_MaxIterations.Location = New System.Drawing.Point(12, 267)
        Me.LBL_MaxIterations.Size = New System.Drawing.Size(150, 17)
        Me.LBL_MaxIterations.Name = "LBL_MaxIterations"
        Me.LBL_MaxIterations.Text = "Maximum Iterations"
        '
        'TXT_MaxIterations
        '
        Me.TXT_MaxIterations.Location = New System.Drawing.Point(168, 264)
        Me.TXT_MaxIterations.Size = New System.Drawing.Size(100, 20)
        Me.TXT_MaxIterations.Name = "TXT_MaxIterations"
        Me.TXT_MaxIterations.TabIndex = 11
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(210, 300)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 12
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(304, 300)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 13
        '
        'SolutionControlForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 338)
        Me.Controls.Add(Me.LBL_FlowType)
        Me.Controls.Add(Me.CMB_FlowType)
        Me.Controls.Add(Me.LBL_RelFlow)
        Me.Controls.Add(Me.TXT_RelFlow)
        Me.Controls.Add(Me.LBL_AbsFlow)
        Me.Controls.Add(Me.TXT_AbsFlow)
        Me.Controls.Add(Me.TXT_FlowUnits)
        Me.Controls.Add(Me.LBL_PressureType)
        Me.Controls.Add(Me.CMB_PressureType)
        Me.Controls.Add(Me.LBL_RelPressure)
        Me.Controls.Add(Me.TXT_RelPressure)
        Me.Controls.Add(Me.LBL_AbsPressure)
        Me.Controls.Add(Me.TXT_AbsPressure)
        Me.Controls.Add(Me.TXT_PressureUnits)
        Me.Controls.Add(Me.CHK_AutoRelax)
        Me.Controls.Add(Me.LBL_FlowRelax)
        Me.Controls.Add(Me.TXT_FlowRelax)
        Me.Controls.Add(Me.LBL_PressureRelax)
        Me.Controls.Add(Me.TXT_PressureRelax)
        Me.Controls.Add(Me.LBL_MaxIterations)
        Me.Controls.Add(Me.TXT_MaxIterations)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "SolutionControlForm"
        Me.Text = "Solution Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_FlowType As System.Windows.Forms.Label
    Public WithEvents CMB_FlowType As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_RelFlow As System.Windows.Forms.Label
    Public WithEvents TXT_RelFlow As System.Windows.Forms.TextBox
    Friend WithEvents LBL_AbsFlow As System.Windows.Forms.Label
    Public WithEvents TXT_AbsFlow As System.Windows.Forms.TextBox
    Public WithEvents TXT_FlowUnits As System.Windows.Forms.TextBox
    Friend WithEvents LBL_PressureType As System.Windows.Forms.Label
    Public WithEvents CMB_PressureType As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_RelPressure As System.Windows.Forms.Label
    Public WithEvents TXT_RelPressure As System.Windows.Forms.TextBox
    Friend WithEvents LBL_AbsPressure As System.Windows.Forms.Label
    Public WithEvents TXT_AbsPressure As System.Windows.Forms.TextBox
    Public WithEvents TXT_PressureUnits As System.Windows.Forms.TextBox
    Public WithEvents CHK_AutoRelax As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_FlowRelax As System.Windows.Forms.Label
    Public WithEvents TXT_FlowRelax As System.Windows.Forms.TextBox
    Friend WithEvents LBL_PressureRelax As System.Windows.Forms.Label
    Public WithEvents TXT_PressureRelax As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxIterations As System.Windows.Forms.Label
    Public WithEvents TXT_MaxIterations As System.Windows.Forms.TextBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
