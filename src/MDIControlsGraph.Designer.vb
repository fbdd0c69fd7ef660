<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIControlsGraph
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

    Friend WithEvents DockPanel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents DockPanel2 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents DockPanel3 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DockPanel1 = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.DockPanel2 = New System.Windows.Forms.Panel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.DockPanel3 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'DockPanel1 (graph list)
        '
        Me.DockPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockPanel1.Height = 150
        Me.DockPanel1.Name = "DockPanel1"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Name = "Splitter1"
        '
        'DockPanel2 (graph data)
        '
        Me.DockPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockPanel2.Height = 520
        Me.DockPanel2.Name = "DockPanel2"
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Name = "Splitter2"
        '
        'DockPanel3 (graph formatting)
        '
        Me.DockPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel3.Name = "DockPanel3"
        '
        'MDIControlsGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DockPanel3)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.DockPanel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.DockPanel1)
        Me.Name = "MDIControlsGraph"
        Me.Size = New System.Drawing.Size(260, 700)
        Me.ResumeLayout(False)

    End Sub
End Class
