<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WrkspaceRenumberUC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents LBL_NextNumber As System.Windows.Forms.Label
    Public WithEvents TXT_NextNumber As System.Windows.Forms.TextBox
    Public WithEvents LBL_RenumberIncrement As System.Windows.Forms.Label
    Public WithEvents TXT_RenumberIncrement As System.Windows.Forms.TextBox
    Public WithEvents FRA_Objects As System.Windows.Forms.GroupBox
    Public WithEvents OPT_ObjectRenumber_JctOnly As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ObjectRenumber_PipeOnly As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ObjectRenumber_Both As System.Windows.Forms.RadioButton
    Public WithEvents FRA_Conflict As System.Windows.Forms.GroupBox
    Public WithEvents OPT_RenumberConflict_Automatic As System.Windows.Forms.RadioButton
    Public WithEvents OPT_RenumberConflict_Ask As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LBL_NextNumber = New System.Windows.Forms.Label()
        Me.TXT_NextNumber = New System.Windows.Forms.TextBox()
        Me.LBL_RenumberIncrement = New System.Windows.Forms.Label()
        Me.TXT_RenumberIncrement = New System.Windows.Forms.TextBox()
        Me.FRA_Objects = New System.Windows.Forms.GroupBox()
        Me.OPT_ObjectRenumber_JctOnly = New System.Windows.Forms.RadioButton()
        Me.OPT_ObjectRenumber_PipeOnly = New System.Windows.Forms.RadioButton()
        Me.OPT_ObjectRenumber_Both = New System.Windows.Forms.RadioButton()
        Me.FRA_Conflict = New System.Windows.Forms.GroupBox()
        Me.OPT_RenumberConflict_Automatic = New System.Windows.Forms.RadioButton()
        Me.OPT_RenumberConflict_Ask = New System.Windows.Forms.RadioButton()
        Me.FRA_Objects.SuspendLayout()
        Me.FRA_Conflict.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_NextNumber
        '
        Me.LBL_NextNumber.Location = New System.Drawing.Point(8, 10)
        Me.LBL_NextNumber.Size = New System.Drawing.Size(110, 20)
        Me.LBL_NextNumber.Name = "LBL_NextNumber"
        Me.LBL_NextNumber.Text = "Next number:"
        '
        'TXT_NextNumber
        '
        Me.TXT_NextNumber.Location = New System.Drawing.Point(120, 8)
        Me.TXT_NextNumber.Size = New System.Drawing.Size(60, 20)
        Me.TXT_NextNumber.Name = "TXT_NextNumber"
        '
        'LBL_RenumberIncrement
        '
        Me.LBL_RenumberIncrement.Location = New System.Drawing.Point(8, 36)
        Me.LBL_RenumberIncrement.Size = New System.Drawing.Size(110, 20)
        Me.LBL_RenumberIncrement.Name = "LBL_RenumberIncrement"
        Me.LBL_RenumberIncrement.Text = "Increment:"
        '
        'TXT_RenumberIncrement
        '
        Me.TXT_RenumberIncrement.Location = New System.Drawing.Point(120, 34)
        Me.TXT_RenumberIncrement.Size = New System.Drawing.Size(60, 20)
        Me.TXT_RenumberIncrement.Name = "TXT_RenumberIncrement"
        '
        'FRA_Objects
        '
        Me.FRA_Objects.Controls.Add(Me.OPT_ObjectRenumber_JctOnly)
        Me.FRA_Objects.Controls.Add(Me.OPT_ObjectRenumber_PipeOnly)
        Me.FRA_Objects.Controls.Add(Me.OPT_ObjectRenumber_Both)
        Me.FRA_Objects.Location = New System.Drawing.Point(8, 62)
        Me.FRA_Objects.Size = New System.Drawing.Size(230, 90)
        Me.FRA_Objects.Name = "FRA_Objects"
        Me.FRA_Objects.Text = "Renumber"
        '
        'OPT_ObjectRenumber_JctOnly
        '
        Me.OPT_ObjectRenumber_JctOnly.Location = New System.Drawing.Point(10, 18)
        Me.OPT_ObjectRenumber_JctOnly.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ObjectRenumber_JctOnly.Name = "OPT_ObjectRenumber_JctOnly"
        Me.OPT_ObjectRenumber_JctOnly.Text = "Junctions only"
        '
        'OPT_ObjectRenumber_PipeOnly
        '
        Me.OPT_ObjectRenumber_PipeOnly.Location = New System.Drawing.Point(10, 40)
        Me.OPT_ObjectRenumber_PipeOnly.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ObjectRenumber_PipeOnly.Name = "OPT_ObjectRenumber_PipeOnly"
        Me.OPT_ObjectRenumber_PipeOnly.Text = "Pipes only"
        '
        'OPT_ObjectRenumber_Both
        '
        Me.OPT_ObjectRenumber_Both.Location = New System.Drawing.Point(10, 62)
        Me.OPT_ObjectRenumber_Both.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ObjectRenumber_Both.Name = "OPT_ObjectRenumber_Both"
        Me.OPT_ObjectRenumber_Both.Text = "Pipes and junctions"
        '
        'FRA_Conflict
        '
        Me.FRA_Conflict.Controls.Add(Me.OPT_RenumberConflict_Automatic)
        Me.FRA_Conflict.Controls.Add(Me.OPT_RenumberConflict_Ask)
        Me.FRA_Conflict.Location = New System.Drawing.Point(8, 158)
        Me.FRA_Conflict.Size = New System.Drawing.Size(230, 68)
        Me.FRA_Conflict.Name = "FRA_Conflict"
        Me.FRA_Conflict.Text = "When a number is in use"
        '
        'OPT_RenumberConflict_Automatic
        '
        Me.OPT_RenumberConflict_Automatic.Location = New System.Drawing.Point(10, 18)
        Me.OPT_RenumberConflict_Automatic.Size = New System.Drawing.Size(200, 20)
        Me.OPT_RenumberConflict_Automatic.Name = "OPT_RenumberConflict_Automatic"
        Me.OPT_RenumberConflict_Automatic.Text = "Use the next free number"
        '
        'OPT_RenumberConflict_Ask
        '
        Me.OPT_RenumberConflict_Ask.Location = New System.Drawing.Point(10, 40)
        Me.OPT_RenumberConflict_Ask.Size = New System.Drawing.Size(200, 20)
        Me.OPT_RenumberConflict_Ask.Name = "OPT_RenumberConflict_Ask"
        Me.OPT_RenumberConflict_Ask.Text = "Ask"
        '
        'WrkspaceRenumberUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 240)
        Me.Controls.Add(Me.FRA_Conflict)
        Me.Controls.Add(Me.FRA_Objects)
        Me.Controls.Add(Me.TXT_RenumberIncrement)
        Me.Controls.Add(Me.LBL_RenumberIncrement)
        Me.Controls.Add(Me.TXT_NextNumber)
        Me.Controls.Add(Me.LBL_NextNumber)
        Me.Name = "WrkspaceRenumberUC"
        Me.Text = "Renumber"
        Me.FRA_Objects.ResumeLayout(False)
        Me.FRA_Conflict.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
