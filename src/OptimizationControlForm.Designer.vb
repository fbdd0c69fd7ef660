<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptimizationControlForm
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
        Me.TAB_Control = New System.Windows.Forms.TabControl()
        Me.TAB_Optimization = New System.Windows.Forms.TabPage()
        Me.TAB_Cost = New System.Windows.Forms.TabPage()
        Me.LBL_Method = New System.Windows.Forms.Label()
        Me.CMB_Method = New System.Windows.Forms.ComboBox()
        Me.OPT_Minimize = New System.Windows.Forms.RadioButton()
        Me.OPT_Maximize = New System.Windows.Forms.RadioButton()
        Me.LBL_CommonSize = New System.Windows.Forms.Label()
        Me.CMB_CommonSize = New System.Windows.Forms.ComboBox()
        Me.LBL_CostSetting = New System.Windows.Forms.Label()
        Me.CMB_CostSetting = New System.Windows.Forms.ComboBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.TAB_Control.SuspendLayout()
        Me.TAB_Optimization.SuspendLayout()
        Me.TAB_Cost.SuspendLayout()
        Me.SuspendLayout()
        '
        'TAB_Control
        '
        Me.TAB_Control.Location = New System.Drawing.Point(8, 8)
        Me.TAB_Control.Size = New System.Drawing.Size(424, 170)
        Me.TAB_Control.Name = "TAB_Control"
        Me.TAB_Control.TabIndex = 0
        Me.TAB_Control.Controls.Add(Me.TAB_Optimization)
        Me.TAB_Control.Controls.Add(Me.TAB_Cost)
        '
        'TAB_Optimization
        '
        Me.TAB_Optimization.Name = "TAB_Optimization"
        Me.TAB_Optimization.Text = "Optimization"
        Me.TAB_Optimization.Controls.Add(Me.LBL_Method)
        Me.TAB_Optimization.Controls.Add(Me.CMB_Method)
        Me.TAB_Optimization.Controls.Add(Me.OPT_Minimize)
        Me.TAB_Optimization.Controls.Add(Me.OPT_Maximize)
        Me.TAB_Optimization.Controls.Add(Me.LBL_CommonSize)
        Me.TAB_Optimization.Controls.Add(Me.CMB_CommonSize)
        '
        'TAB_Cost
        '
        Me.TAB_Cost.Name = "TAB_Cost"
        Me.TAB_Cost.Text = "Cost Settings"
        Me.TAB_Cost.Controls.Add(Me.LBL_CostSetting)
        Me.TAB_Cost.Controls.Add(Me.CMB_CostSetting)
        '
        'LBL_Method
        '
        Me.LBL_Method.Location = New System.Drawing.Point(8, 13)
        Me.LBL_Method.Size = New System.Drawing.Size(110, 17)
        Me.LBL_Method.Name = "LBL_Method"
        Me.LBL_Method.Text = "Method"
        '
        'CMB_Method
        '
        Me.CMB_Method.Location = New System.Drawing.Point(120, 10)
        Me.CMB_Method.Size = New System.Drawing.Size(284, 21)
        Me.CMB_Method.Name = "CMB_Method"
        Me.CMB_Method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Method.TabIndex = 0
        '
        'OPT_Minimize
        '
        Me.OPT_Minimize.Location = New System.Drawing.Point(120, 40)
        Me.OPT_Minimize.Size = New System.Drawing.Size(120, 20)
        Me.OPT_Minimize.Name = "OPT_Minimize"
        Me.OPT_Minimize.Text = "Minimize"
        Me.OPT_Minimize.TabIndex = 1
        '
        'OPT_Maximize
        '
        Me.OPT_Maximize.Location = New System.Drawing.Point(250, 40)
        Me.OPT_Maximize.Size = New System.Drawing.Size(120, 20)
        Me.OPT_Maximize.Name = "OPT_Maximize"
        Me.OPT_Maximize.Text = "Maximize"
        Me.OPT_Maximize.TabIndex = 2
        '
        'LBL_CommonSize
        '
        Me.LBL_CommonSize.Location = New System.Drawing.Point(8, 73)
        Me.LBL_CommonSize.Size = New System.Drawing.Size(110, 17)
        Me.LBL_CommonSize.Name = "LBL_CommonSize"
        Me.LBL_CommonSize.Text = "Size Groups"
        '
        'CMB_CommonSize
        '
        Me.CMB_CommonSize.Location = New System.Drawing.Point(120, 70)
        Me.CMB_CommonSize.Size = New System.Drawing.Size(284, 21)
        Me.CMB_CommonSize.Name = "CMB_CommonSize"
        Me.CMB_CommonSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_CommonSize.TabIndex = 3
        '
        'LBL_CostSetting
        '
        Me.LBL_CostSetting.Location = New System.Drawing.Point(8, 13)
        Me.LBL_CostSetting.Size = New System.Drawing.Size(110, 17)
        Me.LBL_CostSetting.Name = "LBL_CostSetting"
        Me.LBL_CostSetting.Text = "Costs Included"
        '
        'CMB_CostSetting
        '
        Me.CMB_CostSetting.Location = New System.Drawing.Point(120, 10)
        Me.CMB_CostSetting.Size = New System.Drawing.Size(284, 21)
        Me.CMB_CostSetting.Name = "CMB_CostSetting"
        Me.CMB_CostSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_CostSetting.TabIndex = 0
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(256, 186)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 1
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(348, 186)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 2
        '
        'OptimizationControlForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 222)
        Me.Controls.Add(Me.TAB_Control)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "OptimizationControlForm"
        Me.Text = "Optimization Control"
        Me.TAB_Control.ResumeLayout(False)
        Me.TAB_Control.PerformLayout()
        Me.TAB_Optimization.ResumeLayout(False)
        Me.TAB_Optimization.PerformLayout()
        Me.TAB_Cost.ResumeLayout(False)
        Me.TAB_Cost.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TAB_Control As System.Windows.Forms.TabControl
    Public WithEvents TAB_Optimization As System.Windows.Forms.TabPage
    Public WithEvents TAB_Cost As System.Windows.Forms.TabPage
    Friend WithEvents LBL_Method As System.Windows.Forms.Label
    Public WithEvents CMB_Method As System.Windows.Forms.ComboBox
    Public WithEvents OPT_Minimize As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Maximize As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_CommonSize As System.Windows.Forms.Label
    Public WithEvents CMB_CommonSize As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_CostSetting As System.Windows.Forms.Label
    Public WithEvents CMB_CostSetting As System.Windows.Forms.ComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
