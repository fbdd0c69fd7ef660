<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IterateForm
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
        Me.LST_Message = New System.Windows.Forms.ListBox()
        Me.LBL_Flow = New System.Windows.Forms.Label()
        Me.LBL_Pressure = New System.Windows.Forms.Label()
        Me.LBL_TemperatureEnthalpy = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LBL_Relaxation = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LBL_MaxIter = New System.Windows.Forms.Label()
        Me.LBL_OptMethod = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LBL_RowQ = New System.Windows.Forms.Label()
        Me.TXT_Q_Out_Rel = New System.Windows.Forms.TextBox()
        Me.TXT_Q_Out_Abs = New System.Windows.Forms.TextBox()
        Me.TXT_Q_Iter = New System.Windows.Forms.TextBox()
        Me.LBL_RowP = New System.Windows.Forms.Label()
        Me.TXT_P_Out_Rel = New System.Windows.Forms.TextBox()
        Me.TXT_P_Out_Abs = New System.Windows.Forms.TextBox()
        Me.TXT_P_Iter = New System.Windows.Forms.TextBox()
        Me.LBL_RowTH = New System.Windows.Forms.Label()
        Me.TXT_TH_Out_Rel = New System.Windows.Forms.TextBox()
        Me.TXT_TH_Out_Abs = New System.Windows.Forms.TextBox()
        Me.TXT_TH_Iter = New System.Windows.Forms.TextBox()
        Me.LBL_RowConcentration = New System.Windows.Forms.Label()
        Me.TXT_Concentration_Out_Rel = New System.Windows.Forms.TextBox()
        Me.TXT_Concentration_Out_Abs = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Time = New System.Windows.Forms.TextBox()
        Me.PRG_Transient = New System.Windows.Forms.ProgressBar()
        Me.LBL_PercentComplete = New System.Windows.Forms.Label()
        Me.BTN_ViewOutput = New System.Windows.Forms.Button()
        Me.BTN_ViewVisualResults = New System.Windows.Forms.Button()
        Me.BTN_ViewGraphs = New System.Windows.Forms.Button()
        Me.BTN_Pause = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.TIM_Auto = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LST_Message
        '
        Me.LST_Message.Location = New System.Drawing.Point(8, 8)
        Me.LST_Message.Size = New System.Drawing.Size(560, 121)
        Me.LST_Message.Name = "LST_Message"
        Me.LST_Message.IntegralHeight = False
        Me.LST_Message.TabIndex = 0
        '
        'LBL_Flow
        '
        Me.LBL_Flow.Location = New System.Drawing.Point(8, 136)
        Me.LBL_Flow.Size = New System.Drawing.Size(560, 30)
        Me.LBL_Flow.Name = "LBL_Flow"
        Me.LBL_Flow.Text = ""
        '
        'LBL_Pressure
        '
        Me.LBL_Pressure.Location = New System.Drawing.Point(8, 168)
        Me.LBL_Pressure.Size = New System.Drawing.Size(560, 30)
        Me.LBL_Pressure.Name = "LBL_Pressure"
        Me.LBL_Pressure.Text = ""
        '
        'LBL_TemperatureEnthalpy
        '
        Me.LBL_TemperatureEnthalpy.Location = New System.Drawing.Point(8, 200)
        Me.LBL_TemperatureEnthalpy.Size = New System.Drawing.Size(560, 30)
        Me.LBL_TemperatureEnthalpy.Name = "LBL_TemperatureEnthalpy"
        Me.LBL_TemperatureEnthalpy.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 232)
        Me.Label1.Size = New System.Drawing.Size(100, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Relaxation:"
        '
        'LBL_Relaxation
        '
        Me.LBL_Relaxation.Location = New System.Drawing.Point(110, 232)
        Me.LBL_Relaxation.Size = New System.Drawing.Size(458, 17)
        Me.LBL_Relaxation.Name = "LBL_Relaxation"
        Me.LBL_Relaxation.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 252)
        Me.Label2.Size = New System.Drawing.Size(100, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Max Iterations:"
        '
        'LBL_MaxIter
        '
        Me.LBL_MaxIter.Location = New System.Drawing.Point(110, 252)
        Me.LBL_MaxIter.Size = New System.Drawing.Size(458, 17)
        Me.LBL_MaxIter.Name = "LBL_MaxIter"
        Me.LBL_MaxIter.Text = ""
        '
        'LBL_OptMethod
        '
        Me.LBL_OptMethod.Location = New System.Drawing.Point(8, 272)
        Me.LBL_OptMethod.Size = New System.Drawing.Size(560, 17)
        Me.LBL_OptMethod.Name = "LBL_OptMethod"
        Me.LBL_OptMethod.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(130, 296)
        Me.Label3.Size = New System.Drawing.Size(110, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Max Rel. Change"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(250, 296)
        Me.Label4.Size = New System.Drawing.Size(110, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Max Abs. Change"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(370, 296)
        Me.Label5.Size = New System.Drawing.Size(110, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Iterations"
        '
        'LBL_RowQ
        '
        Me.LBL_RowQ.Location = New System.Drawing.Point(8, 319)
        Me.LBL_RowQ.Size = New System.Drawing.Size(118, 17)
        Me.LBL_RowQ.Name = "LBL_RowQ"
        Me.LBL_RowQ.Text = "Flow Rate"
        '
        'TXT_Q_Out_Rel
        '
        Me.TXT_Q_Out_Rel.Location = New System.Drawing.Point(130, 316)
        Me.TXT_Q_Out_Rel.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Q_Out_Rel.Name = "TXT_Q_Out_Rel"
        Me.TXT_Q_Out_Rel.ReadOnly = True
        Me.TXT_Q_Out_Rel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Q_Out_Rel.TabIndex = 1
        '
        'TXT_Q_Out_Abs
        '
        Me.TXT_Q_Out_Abs.Location = New System.Drawing.Point(250, 316)
        Me.TXT_Q_Out_Abs.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Q_Out_Abs.Name = "TXT_Q_Out_Abs"
        Me.TXT_Q_Out_Abs.ReadOnly = True
        Me.TXT_Q_Out_Abs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Q_Out_Abs.TabIndex = 2
        '
        'TXT_Q_Iter
        '
        Me.TXT_Q_Iter.Location = New System.Drawing.Point(370, 316)
        Me.TXT_Q_Iter.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Q_Iter.Name = "TXT_Q_Iter"
        Me.TXT_Q_Iter.ReadOnly = True
        Me.TXT_Q_Iter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Q_Iter.TabIndex = 3
        '
        'LBL_RowP
        '
        Me.LBL_RowP.Location = New System.Drawing.Point(8, 343)
        Me.LBL_RowP.Size = New System.Drawing.Size(118, 17)
        Me.LBL_RowP.Name = "LBL_RowP"
        Me.LBL_RowP.Text = "Pressure"
        '
        'TXT_P_Out_Rel
        '
        Me.TXT_P_Out_Rel.Location = New System.Drawing.Point(130, 340)
        Me.TXT_P_Out_Rel.Size = New System.Drawing.Size(110, 20)
        Me.TXT_P_Out_Rel.Name = "TXT_P_Out_Rel"
        Me.TXT_P_Out_Rel.ReadOnly = True
        Me.TXT_P_Out_Rel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_P_Out_Rel.TabIndex = 4
        '
        'TXT_P_Out_Abs
        '
        Me.TXT_P_Out_Abs.Location = New System.Drawing.Point(250, 340)
        Me.TXT_P_Out_Abs.Size = New System.Drawing.Size(110, 20)
        Me.TXT_P_Out_Abs.Name = "TXT_P_Out_Abs"
        Me.TXT_P_Out_Abs.ReadOnly = True
        Me.TXT_P_Out_Abs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_P_Out_Abs.TabIndex = 5
        '
        'TXT_P_Iter
        '
        Me.TXT_P_Iter.Location = New System.Drawing.Point(370, 340)
        Me.TXT_P_Iter.Size = New System.Drawing.Size(110, 20)
        Me.TXT_P_Iter.Name = "TXT_P_Iter"
        Me.TXT_P_Iter.ReadOnly = True
        Me.TXT_P_Iter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_P_Iter.TabIndex = 6
        '
        'LBL_RowTH
        '
        Me.LBL_RowTH.Location = New System.Drawing.Point(8, 367)
        Me.LBL_RowTH.Size = New System.Drawing.Size(118, 17)
        Me.LBL_RowTH.Name = "LBL_RowTH"
        Me.LBL_RowTH.Text = "Temperature"
        '
        'TXT_TH_Out_Rel
        '
        Me.TXT_TH_Out_Rel.Location = New System.Drawing.Point(130, 364)
        Me.TXT_TH_Out_Rel.Size = New System.Drawing.Size(110, 20)
        Me.TXT_TH_Out_Rel.Name = "TXT_TH_Out_Rel"
        Me.TXT_TH_Out_Rel.ReadOnly = True
        Me.TXT_TH_Out_Rel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_TH_Out_Rel.TabIndex = 7
        '
        'TXT_TH_Out_Abs
        '
        Me.TXT_TH_Out_Abs.Location = New System.Drawing.Point(250, 364)
        Me.TXT_TH_Out_Abs.Size = New System.Drawing.Size(110, 20)
        Me.TXT_TH_Out_Abs.Name = "TXT_TH_Out_Abs"
        Me.TXT_TH_Out_Abs.ReadOnly = True
        Me.TXT_TH_Out_Abs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_TH_Out_Abs.TabIndex = 8
        '
        'TXT_TH_Iter
        '
        Me.TXT_TH_Iter.Location = New System.Drawing.Point(370, 364)
        Me.TXT_TH_Iter.Size = New System.Drawing.Size(110, 20)
        Me.TXT_TH_Iter.Name = "TXT_TH_Iter"
        Me.TXT_TH_Iter.ReadOnly = True
        Me.TXT_TH_Iter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_TH_Iter.TabIndex = 9
        '
        'LBL_RowConcentration
        '
        Me.LBL_RowConcentration.Location = New System.Drawing.Point(8, 391)
        Me.LBL_RowConcentration.Size = New System.Drawing.Size(118, 17)
        Me.LBL_RowConcentration.Name = "LBL_RowConcentration"
        Me.LBL_RowConcentration.Text = "Concentration"
        '
        'TXT_Concentration_Out_Rel
        '
        Me.TXT_Concentration_Out_Rel.Location = New System.Drawing.Point(130, 388)
        Me.TXT_Concentration_Out_Rel.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Concentration_Out_Rel.Name = "TXT_Concentration_Out_Rel"
        Me.TXT_Concentration_Out_Rel.ReadOnly = True
        Me.TXT_Concentration_Out_Rel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Concentration_Out_Rel.TabIndex = 10
        '
        'TXT_Concentration_Out_Abs
        '
        Me.TXT_Concentration_Out_Abs.Location = New System.Drawing.Point(250, 388)
        Me.TXT_Concentration_Out_Abs.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Concentration_Out_Abs.Name = "TXT_Concentration_Out_Abs"
        Me.TXT_Concentration_Out_Abs.ReadOnly = True
        Me.TXT_Concentration_Out_Abs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Concentration_Out_Abs.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 415)
        Me.Label6.Size = New System.Drawing.Size(118, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Elapsed Time"
        '
        'TXT_Time
        '
        Me.TXT_Time.Location = New System.Drawing.Point(130, 412)
        Me.TXT_Time.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Time.Name = "TXT_Time"
        Me.TXT_Time.ReadOnly = True
        Me.TXT_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Time.TabIndex = 12
        '
        'PRG_Transient
        '
        Me.PRG_Transient.Location = New System.Drawing.Point(8, 440)
        Me.PRG_Transient.Size = New System.Drawing.Size(480, 20)
        Me.PRG_Transient.Name = "PRG_Transient"
        '
        'LBL_PercentComplete
        '
        Me.LBL_PercentComplete.Location = New System.Drawing.Point(496, 443)
        Me.LBL_PercentComplete.Size = New System.Drawing.Size(72, 17)
        Me.LBL_PercentComplete.Name = "LBL_PercentComplete"
        Me.LBL_PercentComplete.Text = ""
        '
        'BTN_ViewOutput
        '
        Me.BTN_ViewOutput.Location = New System.Drawing.Point(8, 470)
        Me.BTN_ViewOutput.Size = New System.Drawing.Size(108, 27)
        Me.BTN_ViewOutput.Name = "BTN_ViewOutput"
        Me.BTN_ViewOutput.Text = "View &Output"
        Me.BTN_ViewOutput.TabIndex = 12
        '
        'BTN_ViewVisualResults
        '
        Me.BTN_ViewVisualResults.Location = New System.Drawing.Point(121, 470)
        Me.BTN_ViewVisualResults.Size = New System.Drawing.Size(108, 27)
        Me.BTN_ViewVisualResults.Name = "BTN_ViewVisualResults"
        Me.BTN_ViewVisualResults.Text = "View &Visual Report"
        Me.BTN_ViewVisualResults.TabIndex = 13
        '
        'BTN_ViewGraphs
        '
        Me.BTN_ViewGraphs.Location = New System.Drawing.Point(234, 470)
        Me.BTN_ViewGraphs.Size = New System.Drawing.Size(108, 27)
        Me.BTN_ViewGraphs.Name = "BTN_ViewGraphs"
        Me.BTN_ViewGraphs.Text = "View &Graphs"
        Me.BTN_ViewGraphs.TabIndex = 14
        '
        'BTN_Pause
        '
        Me.BTN_Pause.Location = New System.Drawing.Point(347, 470)
        Me.BTN_Pause.Size = New System.Drawing.Size(108, 27)
        Me.BTN_Pause.Name = "BTN_Pause"
        Me.BTN_Pause.Text = "&Pause"
        Me.BTN_Pause.TabIndex = 15
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(460, 470)
        Me.BTN_Cancel.Size = New System.Drawing.Size(108, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 16
        '
        'TIM_Auto
        '
        Me.TIM_Auto.Interval = 1000
        '
        'IterateForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 506)
        Me.Controls.Add(Me.LST_Message)
        Me.Controls.Add(Me.LBL_Flow)
        Me.Controls.Add(Me.LBL_Pressure)
        Me.Controls.Add(Me.LBL_TemperatureEnthalpy)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LBL_Relaxation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LBL_MaxIter)
        Me.Controls.Add(Me.LBL_OptMethod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LBL_RowQ)
        Me.Controls.Add(Me.TXT_Q_Out_Rel)
        Me.Controls.Add(Me.TXT_Q_Out_Abs)
        Me.Controls.Add(Me.TXT_Q_Iter)
        Me.Controls.Add(Me.LBL_RowP)
        Me.Controls.Add(Me.TXT_P_Out_Rel)
        Me.Controls.Add(Me.TXT_P_Out_Abs)
        Me.Controls.Add(Me.TXT_P_Iter)
        Me.Controls.Add(Me.LBL_RowTH)
        Me.Controls.Add(Me.TXT_TH_Out_Rel)
        Me.Controls.Add(Me.TXT_TH_Out_Abs)
        Me.Controls.Add(Me.TXT_TH_Iter)
        Me.Controls.Add(Me.LBL_RowConcentration)
        Me.Controls.Add(Me.TXT_Concentration_Out_Rel)
        Me.Controls.Add(Me.TXT_Concentration_Out_Abs)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TXT_Time)
        Me.Controls.Add(Me.PRG_Transient)
        Me.Controls.Add(Me.LBL_PercentComplete)
        Me.Controls.Add(Me.BTN_ViewOutput)
        Me.Controls.Add(Me.BTN_ViewVisualResults)
        Me.Controls.Add(Me.BTN_ViewGraphs)
        Me.Controls.Add(Me.BTN_Pause)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "IterateForm"
        Me.Text = "Solution Progress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LST_Message As System.Windows.Forms.ListBox
    Public WithEvents LBL_Flow As System.Windows.Forms.Label
    Public WithEvents LBL_Pressure As System.Windows.Forms.Label
    Public WithEvents LBL_TemperatureEnthalpy As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LBL_Relaxation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents LBL_MaxIter As System.Windows.Forms.Label
    Public WithEvents LBL_OptMethod As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LBL_RowQ As System.Windows.Forms.Label
    Public WithEvents TXT_Q_Out_Rel As System.Windows.Forms.TextBox
    Public WithEvents TXT_Q_Out_Abs As System.Windows.Forms.TextBox
    Public WithEvents TXT_Q_Iter As System.Windows.Forms.TextBox
    Friend WithEvents LBL_RowP As System.Windows.Forms.Label
    Public WithEvents TXT_P_Out_Rel As System.Windows.Forms.TextBox
    Public WithEvents TXT_P_Out_Abs As System.Windows.Forms.TextBox
    Public WithEvents TXT_P_Iter As System.Windows.Forms.TextBox
    Friend WithEvents LBL_RowTH As System.Windows.Forms.Label
    Public WithEvents TXT_TH_Out_Rel As System.Windows.Forms.TextBox
    Public WithEvents TXT_TH_Out_Abs As System.Windows.Forms.TextBox
    Public WithEvents TXT_TH_Iter As System.Windows.Forms.TextBox
    Friend WithEvents LBL_RowConcentration As System.Windows.Forms.Label
    Public WithEvents TXT_Concentration_Out_Rel As System.Windows.Forms.TextBox
    Public WithEvents TXT_Concentration_Out_Abs As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents TXT_Time As System.Windows.Forms.TextBox
    Public WithEvents PRG_Transient As System.Windows.Forms.ProgressBar
    Public WithEvents LBL_PercentComplete As System.Windows.Forms.Label
    Public WithEvents BTN_ViewOutput As System.Windows.Forms.Button
    Public WithEvents BTN_ViewVisualResults As System.Windows.Forms.Button
    Public WithEvents BTN_ViewGraphs As System.Windows.Forms.Button
    Public WithEvents BTN_Pause As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents TIM_Auto As System.Windows.Forms.Timer
End Class
