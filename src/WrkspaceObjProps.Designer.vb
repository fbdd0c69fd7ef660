<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WrkspaceObjProps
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

    Public WithEvents lblInfo As System.Windows.Forms.Label
    Public WithEvents btnInfo As System.Windows.Forms.Button
    Public WithEvents pnlInput As AFTPanelXpand
    Public WithEvents grdInput As System.Windows.Forms.DataGridView
    Public WithEvents pnlOutput As AFTPanelXpand
    Public WithEvents grdOutput As System.Windows.Forms.DataGridView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.pnlInput = New AFTPanelXpand()
        Me.grdInput = New System.Windows.Forms.DataGridView()
        Me.pnlOutput = New AFTPanelXpand()
        Me.grdOutput = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Height = 48
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Text = "Select an object on the Workspace to see properties here."
        '
        'btnInfo
        '
        Me.btnInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnInfo.Height = 26
        Me.btnInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Visible = False
        '
        'pnlInput
        '
        Me.pnlInput.Controls.Add(Me.grdInput)
        Me.pnlInput.Caption = "Input"
        Me.pnlInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInput.Height = 250
        Me.pnlInput.Name = "pnlInput"
        Me.pnlInput.Visible = False
        '
        'grdInput
        '
        Me.grdInput.AllowUserToAddRows = False
        Me.grdInput.AllowUserToDeleteRows = False
        Me.grdInput.ReadOnly = True
        Me.grdInput.RowHeadersVisible = False
        Me.grdInput.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInput.Name = "grdInput"
        '
        'pnlOutput
        '
        Me.pnlOutput.Controls.Add(Me.grdOutput)
        Me.pnlOutput.Caption = "Output"
        Me.pnlOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOutput.Name = "pnlOutput"
        Me.pnlOutput.Visible = False
        '
        'grdOutput
        '
        Me.grdOutput.AllowUserToAddRows = False
        Me.grdOutput.AllowUserToDeleteRows = False
        Me.grdOutput.ReadOnly = True
        Me.grdOutput.RowHeadersVisible = False
        Me.grdOutput.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdOutput.Name = "grdOutput"
        '
        'WrkspaceObjProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 500)
        Me.Controls.Add(Me.pnlOutput)
        Me.Controls.Add(Me.pnlInput)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "WrkspaceObjProps"
        Me.Text = "Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
