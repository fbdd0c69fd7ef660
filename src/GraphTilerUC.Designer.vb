<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphTilerUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents barAnimate As System.Windows.Forms.Panel
    Friend WithEvents GraphTilerMainUC1 As GraphTilerGraphUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.barAnimate = New System.Windows.Forms.Panel()
        Me.GraphTilerMainUC1 = New GraphTilerGraphUC()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Height = 22
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeader.Visible = False
        '
        'barAnimate
        '
        Me.barAnimate.Dock = System.Windows.Forms.DockStyle.Top
        Me.barAnimate.Height = 28
        Me.barAnimate.Name = "barAnimate"
        Me.barAnimate.Visible = False
        '
        'GraphTilerMainUC1
        '
        Me.GraphTilerMainUC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphTilerMainUC1.Name = "GraphTilerMainUC1"
        '
        'GraphTilerUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GraphTilerMainUC1)
        Me.Controls.Add(Me.barAnimate)
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "GraphTilerUC"
        Me.Size = New System.Drawing.Size(600, 400)
        Me.ResumeLayout(False)

    End Sub
End Class
