<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoForm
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
        Me.LBL_Header = New System.Windows.Forms.Label()
        Me.LST_Info = New CodeBase.AFTListBox()
        Me.LBL_Question = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Yes = New System.Windows.Forms.Button()
        Me.BTN_No = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_Print = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_Header
        '
        Me.LBL_Header.Location = New System.Drawing.Point(8, 8)
        Me.LBL_Header.Size = New System.Drawing.Size(464, 30)
        Me.LBL_Header.Name = "LBL_Header"
        Me.LBL_Header.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LBL_Header.Text = ""
        '
        'LST_Info
        '
        Me.LST_Info.Location = New System.Drawing.Point(8, 42)
        Me.LST_Info.Size = New System.Drawing.Size(464, 250)
        Me.LST_Info.Name = "LST_Info"
        Me.LST_Info.IntegralHeight = False
        Me.LST_Info.HorizontalScrollbar = True
        Me.LST_Info.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LST_Info.TabIndex = 0
        '
        'LBL_Question
        '
        Me.LBL_Question.Location = New System.Drawing.Point(8, 298)
        Me.LBL_Question.Size = New System.Drawing.Size(464, 30)
        Me.LBL_Question.Name = "LBL_Question"
        Me.LBL_Question.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LBL_Question.Text = ""
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(8, 334)
        Me.BTN_OK.Size = New System.Drawing.Size(72, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 1
        '
        'BTN_Yes
        '
        Me.BTN_Yes.Location = New System.Drawing.Point(85, 334)
        Me.BTN_Yes.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Yes.Name = "BTN_Yes"
        Me.BTN_Yes.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Yes.Text = "&Yes"
        Me.BTN_Yes.TabIndex = 2
        '
        'BTN_No
        '
        Me.BTN_No.Location = New System.Drawing.Point(162, 334)
        Me.BTN_No.Size = New System.Drawing.Size(72, 27)
        Me.BTN_No.Name = "BTN_No"
        Me.BTN_No.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_No.Text = "&No"
        Me.BTN_No.TabIndex = 3
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(239, 334)
        Me.BTN_Cancel.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 4
        '
        'BTN_Print
        '
        Me.BTN_Print.Location = New System.Drawing.Point(316, 334)
        Me.BTN_Print.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Print.Name = "BTN_Print"
        Me.BTN_Print.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Print.Text = "&Print"
        Me.BTN_Print.TabIndex = 5
        '
        'BTN_Help
        '
        Me.BTN_Help.Location = New System.Drawing.Point(393, 334)
        Me.BTN_Help.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Help.Text = "&Help"
        Me.BTN_Help.TabIndex = 6
        '
        'InfoForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 369)
        Me.Controls.Add(Me.LBL_Header)
        Me.Controls.Add(Me.LST_Info)
        Me.Controls.Add(Me.LBL_Question)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Yes)
        Me.Controls.Add(Me.BTN_No)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Print)
        Me.Controls.Add(Me.BTN_Help)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.Name = "InfoForm"
        Me.Text = "Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LBL_Header As System.Windows.Forms.Label
    Public WithEvents LST_Info As CodeBase.AFTListBox
    Public WithEvents LBL_Question As System.Windows.Forms.Label
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Yes As System.Windows.Forms.Button
    Public WithEvents BTN_No As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Print As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
End Class
