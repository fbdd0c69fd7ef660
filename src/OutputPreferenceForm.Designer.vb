<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputPreferenceForm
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
        Me.LBL_Title = New System.Windows.Forms.Label()
        Me.TXT_Title = New System.Windows.Forms.TextBox()
        Me.LBL_Reference = New System.Windows.Forms.Label()
        Me.TXT_Reference = New System.Windows.Forms.TextBox()
        Me.CHK_OutputToPrinter = New System.Windows.Forms.CheckBox()
        Me.CHK_OutputToFile = New System.Windows.Forms.CheckBox()
        Me.CHK_AutoTransfer = New System.Windows.Forms.CheckBox()
        Me.LBL_Digits = New System.Windows.Forms.Label()
        Me.NUM_Digits = New System.Windows.Forms.NumericUpDown()
        Me.CHK_Exponential = New System.Windows.Forms.CheckBox()
        Me.CHK_WrapHeaders = New System.Windows.Forms.CheckBox()
        Me.CHK_DecAlign = New System.Windows.Forms.CheckBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.LBL_PipeParams = New System.Windows.Forms.Label()
        Me.LST_PipeParams = New System.Windows.Forms.CheckedListBox()
        Me.CMB_PipeUnits = New System.Windows.Forms.ComboBox()
        Me.LBL_JctParams = New System.Windows.Forms.Label()
        Me.LST_JctParams = New System.Windows.Forms.CheckedListBox()
        Me.CMB_JctUnits = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'LBL_Title
        '
        Me.LBL_Title.Location = New System.Drawing.Point(12, 15)
        Me.LBL_Title.Size = New System.Drawing.Size(100, 17)
        Me.LBL_Title.Name = "LBL_Title"
        Me.LBL_Title.Text = "Output Title"
        '
        'TXT_Title
        '
        Me.TXT_Title.Location = New System.Drawing.Point(116, 12)
        Me.TXT_Title.Size = New System.Drawing.Size(300, 20)
        Me.TXT_Title.Name = "TXT_Title"
        Me.TXT_Title.TabIndex = 0
        '
        'LBL_Reference
        '
        Me.LBL_Reference.Location = New System.Drawing.Point(12, 41)
        Me.LBL_Reference.Size = New System.Drawing.Size(100, 17)
        Me.LBL_Reference.Name = "LBL_Reference"
        Me.LBL_Reference.Text = "Reference"
        '
        'TXT_Reference
        '
        Me.TXT_Reference.Location = New System.Drawing.Point(116, 38)
        Me.TXT_Reference.Size = New System.Drawing.Size(300, 20)
        Me.TXT_Reference.Name = "TXT_Reference"
        Me.TXT_Reference.TabIndex = 1
        '
        'CHK_OutputToPrinter
        '
        Me.CHK_OutputToPrinter.Location = New System.Drawing.Point(12, 68)
        Me.CHK_OutputToPrinter.Size = New System.Drawing.Size(400, 20)
        Me.CHK_OutputToPrinter.Name = "CHK_OutputToPrinter"
        Me.CHK_OutputToPrinter.Text = "Print the output after each run"
        Me.CHK_OutputToPrinter.TabIndex = 2
        '
        'CHK_OutputToFile
        '
        Me.CHK_OutputToFile.Location = New System.Drawing.Point(12, 90)
        Me.CHK_OutputToFile.Size = New System.Drawing.Size(400, 20)
        Me.CHK_OutputToFile.Name = "CHK_OutputToFile"
        Me.CHK_OutputToFile.Text = "Write the output to a file after each run"
        Me.CHK_OutputToFile.TabIndex = 3
        '
        'CHK_AutoTransfer
        '
        Me.CHK_AutoTransfer.Location = New System.Drawing.Point(12, 112)
        Me.CHK_AutoTransfer.Size = New System.Drawing.Size(400, 20)
        Me.CHK_AutoTransfer.Name = "CHK_AutoTransfer"
        Me.CHK_AutoTransfer.Text = "Use the results as the initial guesses of the next run"
        Me.CHK_AutoTransfer.TabIndex = 4
        '
        'LBL_Digits
        '
        Me.LBL_Digits.Location = New System.Drawing.Point(12, 137)
        Me.LBL_Digits.Size = New System.Drawing.Size(140, 17)
        Me.LBL_Digits.Name = "LBL_Digits"
        Me.LBL_Digits.Text = "Significant Digits"
        '
        'NUM_Digits
        '
        Me.NUM_Digits.Location = New System.Drawing.Point(156, 134)
        Me.NUM_Digits.Size = New System.Drawing.Size(60, 20)
        Me.NUM_Digits.Name = "NUM_Digits"
        Me.NUM_Digits.Minimum = 1
        Me.NUM_Digits.Maximum = 15
        Me.NUM_Digits.Value = 4
        Me.NUM_Digits.TabIndex = 5
        '
        'CHK_Exponential
        '
        Me.CHK_Exponential.Location = New System.Drawing.Point(12, 162)
        Me.CHK_Exponential.Size = New System.Drawing.Size(400, 20)
        Me.CHK_Exponential.Name = "CHK_Exponential"
        Me.CHK_Exponential.Text = "Show numbers in exponential form"
        Me.CHK_Exponential.TabIndex = 6
        '
        'CHK_WrapHeaders
        '
        Me.CHK_WrapHeaders.Location = New System.Drawing.Point(12, 184)
        Me.CHK_WrapHeaders.Size = New System.Drawing.Size(400, 20)
        Me.CHK_WrapHeaders.Name = "CHK_WrapHeaders"
        Me.CHK_WrapHeaders.Text = "Wrap column headers"
        Me.CHK_WrapHeaders.TabIndex = 7
        '
        'CHK_DecAlign
        '
        Me.CHK_DecAlign.Location = New System.Drawing.Point(12, 206)
        Me.CHK_DecAlign.Size = New System.Drawing.Size(400, 20)
        Me.CHK_DecAlign.Name = "CHK_DecAlign"
        Me.CHK_DecAlign.Text = "Align decimal points"
        Me.CHK_DecAlign.TabIndex = 8
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(700, 264)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 9
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(792, 264)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 10
        '
        'LBL_PipeParams
        '
        Me.LBL_PipeParams.Location = New System.Drawing.Point(428, 15)
        Me.LBL_PipeParams.Size = New System.Drawing.Size(220, 17)
        Me.LBL_PipeParams.Name = "LBL_PipeParams"
        Me.LBL_PipeParams.Text = "Pipe Output Parameters"
        '
        'LST_PipeParams
        '
        Me.LST_PipeParams.Location = New System.Drawing.Point(428, 35)
        Me.LST_PipeParams.Size = New System.Drawing.Size(220, 190)
        Me.LST_PipeParams.Name = "LST_PipeParams"
        Me.LST_PipeParams.CheckOnClick = True
        Me.LST_PipeParams.TabIndex = 11
        '
        'CMB_PipeUnits
        '
        Me.CMB_PipeUnits.Location = New System.Drawing.Point(428, 232)
        Me.CMB_PipeUnits.Size = New System.Drawing.Size(220, 21)
        Me.CMB_PipeUnits.Name = "CMB_PipeUnits"
        Me.CMB_PipeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PipeUnits.TabIndex = 12
        '
        'LBL_JctParams
        '
        Me.LBL_JctParams.Location = New System.Drawing.Point(656, 15)
        Me.LBL_JctParams.Size = New System.Drawing.Size(220, 17)
        Me.LBL_JctParams.Name = "LBL_JctParams"
        Me.LBL_JctParams.Text = "Junction Output Parameters"
        '
        'LST_JctParams
        '
        Me.LST_JctParams.Location = New System.Drawing.Point(656, 35)
        Me.LST_JctParams.Size = New System.Drawing.Size(220, 190)
        Me.LST_JctParams.Name = "LST_JctParams"
        Me.LST_JctParams.CheckOnClick = True
        Me.LST_JctParams.TabIndex = 13
        '
        'CMB_JctUnits
        '
        Me.CMB_JctUnits.Location = New System.Drawing.Point(656, 232)
        Me.CMB_JctUnits.Size = New System.Drawing.Size(220, 21)
        Me.CMB_JctUnits.Name = "CMB_JctUnits"
        Me.CMB_JctUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_JctUnits.TabIndex = 14
        '
        'OutputPreferenceForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(888, 300)
        Me.Controls.Add(Me.LBL_Title)
        Me.Controls.Add(Me.TXT_Title)
        Me.Controls.Add(Me.LBL_Reference)
        Me.Controls.Add(Me.TXT_Reference)
        Me.Controls.Add(Me.CHK_OutputToPrinter)
        Me.Controls.Add(Me.CHK_OutputToFile)
        Me.Controls.Add(Me.CHK_AutoTransfer)
        Me.Controls.Add(Me.LBL_Digits)
        Me.Controls.Add(Me.NUM_Digits)
        Me.Controls.Add(Me.CHK_Exponential)
        Me.Controls.Add(Me.CHK_WrapHeaders)
        Me.Controls.Add(Me.CHK_DecAlign)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.LBL_PipeParams)
        Me.Controls.Add(Me.LST_PipeParams)
        Me.Controls.Add(Me.CMB_PipeUnits)
        Me.Controls.Add(Me.LBL_JctParams)
        Me.Controls.Add(Me.LST_JctParams)
        Me.Controls.Add(Me.CMB_JctUnits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "OutputPreferenceForm"
        Me.Text = "Output Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_Title As System.Windows.Forms.Label
    Public WithEvents TXT_Title As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Reference As System.Windows.Forms.Label
    Public WithEvents TXT_Reference As System.Windows.Forms.TextBox
    Public WithEvents CHK_OutputToPrinter As System.Windows.Forms.CheckBox
    Public WithEvents CHK_OutputToFile As System.Windows.Forms.CheckBox
    Public WithEvents CHK_AutoTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_Digits As System.Windows.Forms.Label
    Public WithEvents NUM_Digits As System.Windows.Forms.NumericUpDown
    Public WithEvents CHK_Exponential As System.Windows.Forms.CheckBox
    Public WithEvents CHK_WrapHeaders As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DecAlign As System.Windows.Forms.CheckBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents LBL_PipeParams As System.Windows.Forms.Label
    Public WithEvents LST_PipeParams As System.Windows.Forms.CheckedListBox
    Public WithEvents CMB_PipeUnits As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_JctParams As System.Windows.Forms.Label
    Public WithEvents LST_JctParams As System.Windows.Forms.CheckedListBox
    Public WithEvents CMB_JctUnits As System.Windows.Forms.ComboBox
End Class
