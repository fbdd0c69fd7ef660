<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisualOptionsForm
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
        Me.CHK_ShowTitle = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowFilename = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowComment = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowUnits = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowScenarioName = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowTime = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowBackgroundPicture = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowGrid = New System.Windows.Forms.CheckBox()
        Me.CHK_AutoRefresh = New System.Windows.Forms.CheckBox()
        Me.LBL_Digits = New System.Windows.Forms.Label()
        Me.NUM_Digits = New System.Windows.Forms.NumericUpDown()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.LBL_PipeOutput = New System.Windows.Forms.Label()
        Me.LST_PipeOutput = New System.Windows.Forms.CheckedListBox()
        Me.LBL_JctOutput = New System.Windows.Forms.Label()
        Me.LST_JctOutput = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'CHK_ShowTitle
        '
        Me.CHK_ShowTitle.Location = New System.Drawing.Point(12, 12)
        Me.CHK_ShowTitle.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowTitle.Name = "CHK_ShowTitle"
        Me.CHK_ShowTitle.Text = "Show Title"
        Me.CHK_ShowTitle.TabIndex = 0
        '
        'CHK_ShowFilename
        '
        Me.CHK_ShowFilename.Location = New System.Drawing.Point(12, 34)
        Me.CHK_ShowFilename.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowFilename.Name = "CHK_ShowFilename"
        Me.CHK_ShowFilename.Text = "Show File Name"
        Me.CHK_ShowFilename.TabIndex = 1
        '
        'CHK_ShowComment
        '
        Me.CHK_ShowComment.Location = New System.Drawing.Point(12, 56)
        Me.CHK_ShowComment.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowComment.Name = "CHK_ShowComment"
        Me.CHK_ShowComment.Text = "Show Comment"
        Me.CHK_ShowComment.TabIndex = 2
        '
        'CHK_ShowUnits
        '
        Me.CHK_ShowUnits.Location = New System.Drawing.Point(12, 78)
        Me.CHK_ShowUnits.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowUnits.Name = "CHK_ShowUnits"
        Me.CHK_ShowUnits.Text = "Show Units"
        Me.CHK_ShowUnits.TabIndex = 3
        '
        'CHK_ShowScenarioName
        '
        Me.CHK_ShowScenarioName.Location = New System.Drawing.Point(12, 100)
        Me.CHK_ShowScenarioName.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowScenarioName.Name = "CHK_ShowScenarioName"
        Me.CHK_ShowScenarioName.Text = "Show Scenario Name"
        Me.CHK_ShowScenarioName.TabIndex = 4
        '
        'CHK_ShowTime
        '
        Me.CHK_ShowTime.Location = New System.Drawing.Point(12, 122)
        Me.CHK_ShowTime.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowTime.Name = "CHK_ShowTime"
        Me.CHK_ShowTime.Text = "Show Time"
        Me.CHK_ShowTime.TabIndex = 5
        '
        'CHK_ShowBackgroundPicture
        '
        Me.CHK_ShowBackgroundPicture.Location = New System.Drawing.Point(12, 144)
        Me.CHK_ShowBackgroundPicture.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowBackgroundPicture.Name = "CHK_ShowBackgroundPicture"
        Me.CHK_ShowBackgroundPicture.Text = "Show Background Picture"
        Me.CHK_ShowBackgroundPicture.TabIndex = 6
        '
        'CHK_ShowGrid
        '
        Me.CHK_ShowGrid.Location = New System.Drawing.Point(12, 166)
        Me.CHK_ShowGrid.Size = New System.Drawing.Size(260, 20)
        Me.CHK_ShowGrid.Name = "CHK_ShowGrid"
        Me.CHK_ShowGrid.Text = "Show Grid"
        Me.CHK_ShowGrid.TabIndex = 7
        '
        'CHK_AutoRefresh
        '
        Me.CHK_AutoRefresh.Location = New System.Drawing.Point(12, 188)
        Me.CHK_AutoRefresh.Size = New System.Drawing.Size(260, 20)
        Me.CHK_AutoRefresh.Name = "CHK_AutoRefresh"
        Me.CHK_AutoRefresh.Text = "Refresh Automatically"
        Me.CHK_AutoRefresh.TabIndex = 8
        '
        'LBL_Digits
        '
        Me.LBL_Digits.Location = New System.Drawing.Point(12, 215)
        Me.LBL_Digits.Size = New System.Drawing.Size(140, 17)
        Me.LBL_Digits.Name = "LBL_Digits"
        Me.LBL_Digits.Text = "Significant Digits"
        '
        'NUM_Digits
        '
        Me.NUM_Digits.Location = New System.Drawing.Point(156, 212)
        Me.NUM_Digits.Size = New System.Drawing.Size(60, 20)
        Me.NUM_Digits.Name = "NUM_Digits"
        Me.NUM_Digits.Minimum = 1
        Me.NUM_Digits.Maximum = 15
        Me.NUM_Digits.Value = 4
        Me.NUM_Digits.TabIndex = 9
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(498, 242)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 10
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(590, 242)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 11
        '
        'LBL_PipeOutput
        '
        Me.LBL_PipeOutput.Location = New System.Drawing.Point(284, 12)
        Me.LBL_PipeOutput.Size = New System.Drawing.Size(190, 17)
        Me.LBL_PipeOutput.Name = "LBL_PipeOutput"
        Me.LBL_PipeOutput.Text = "Pipe Output"
        '
        'LST_PipeOutput
        '
        Me.LST_PipeOutput.CheckOnClick = True
        Me.LST_PipeOutput.Location = New System.Drawing.Point(284, 32)
        Me.LST_PipeOutput.Size = New System.Drawing.Size(190, 200)
        Me.LST_PipeOutput.Name = "LST_PipeOutput"
        Me.LST_PipeOutput.TabIndex = 12
        '
        'LBL_JctOutput
        '
        Me.LBL_JctOutput.Location = New System.Drawing.Point(484, 12)
        Me.LBL_JctOutput.Size = New System.Drawing.Size(190, 17)
        Me.LBL_JctOutput.Name = "LBL_JctOutput"
        Me.LBL_JctOutput.Text = "Junction Output"
        '
        'LST_JctOutput
        '
        Me.LST_JctOutput.CheckOnClick = True
        Me.LST_JctOutput.Location = New System.Drawing.Point(484, 32)
        Me.LST_JctOutput.Size = New System.Drawing.Size(190, 200)
        Me.LST_JctOutput.Name = "LST_JctOutput"
        Me.LST_JctOutput.TabIndex = 13
        '
        'VisualOptionsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(686, 278)
        Me.Controls.Add(Me.CHK_ShowTitle)
        Me.Controls.Add(Me.CHK_ShowFilename)
        Me.Controls.Add(Me.CHK_ShowComment)
        Me.Controls.Add(Me.CHK_ShowUnits)
        Me.Controls.Add(Me.CHK_ShowScenarioName)
        Me.Controls.Add(Me.CHK_ShowTime)
        Me.Controls.Add(Me.CHK_ShowBackgroundPicture)
        Me.Controls.Add(Me.CHK_ShowGrid)
        Me.Controls.Add(Me.CHK_AutoRefresh)
        Me.Controls.Add(Me.LBL_Digits)
        Me.Controls.Add(Me.NUM_Digits)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.LBL_PipeOutput)
        Me.Controls.Add(Me.LST_PipeOutput)
        Me.Controls.Add(Me.LBL_JctOutput)
        Me.Controls.Add(Me.LST_JctOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "VisualOptionsForm"
        Me.Text = "Visual Report Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CHK_ShowTitle As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowFilename As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowComment As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowUnits As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowScenarioName As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowTime As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowBackgroundPicture As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ShowGrid As System.Windows.Forms.CheckBox
    Public WithEvents CHK_AutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_Digits As System.Windows.Forms.Label
    Public WithEvents NUM_Digits As System.Windows.Forms.NumericUpDown
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents LBL_PipeOutput As System.Windows.Forms.Label
    Public WithEvents LST_PipeOutput As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_JctOutput As System.Windows.Forms.Label
    Public WithEvents LST_JctOutput As System.Windows.Forms.CheckedListBox
End Class
