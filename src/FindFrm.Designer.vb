<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindFrm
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

    Public WithEvents LBL_Find As System.Windows.Forms.Label
    Public WithEvents TXT_Find As System.Windows.Forms.TextBox
    Public WithEvents OPT_Junction As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Pipe As System.Windows.Forms.RadioButton
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LBL_Find = New System.Windows.Forms.Label()
        Me.TXT_Find = New System.Windows.Forms.TextBox()
        Me.OPT_Junction = New System.Windows.Forms.RadioButton()
        Me.OPT_Pipe = New System.Windows.Forms.RadioButton()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_Find
        '
        Me.LBL_Find.Location = New System.Drawing.Point(12, 14)
        Me.LBL_Find.Size = New System.Drawing.Size(70, 20)
        Me.LBL_Find.Name = "LBL_Find"
        Me.LBL_Find.Text = "Number:"
        '
        'TXT_Find
        '
        Me.TXT_Find.Location = New System.Drawing.Point(90, 12)
        Me.TXT_Find.Size = New System.Drawing.Size(80, 20)
        Me.TXT_Find.Name = "TXT_Find"
        '
        'OPT_Junction
        '
        Me.OPT_Junction.Checked = True
        Me.OPT_Junction.Location = New System.Drawing.Point(12, 42)
        Me.OPT_Junction.Size = New System.Drawing.Size(90, 20)
        Me.OPT_Junction.Name = "OPT_Junction"
        Me.OPT_Junction.Text = "Junction"
        '
        'OPT_Pipe
        '
        Me.OPT_Pipe.Location = New System.Drawing.Point(110, 42)
        Me.OPT_Pipe.Size = New System.Drawing.Size(90, 20)
        Me.OPT_Pipe.Name = "OPT_Pipe"
        Me.OPT_Pipe.Text = "Pipe"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(40, 74)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(125, 74)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "Cancel"
        '
        'FindFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 110)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.OPT_Pipe)
        Me.Controls.Add(Me.OPT_Junction)
        Me.Controls.Add(Me.TXT_Find)
        Me.Controls.Add(Me.LBL_Find)
        Me.Name = "FindFrm"
        Me.Text = "Find"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
