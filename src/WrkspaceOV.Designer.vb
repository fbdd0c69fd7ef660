<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WrkspaceOV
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

    Public WithEvents DiagramMap As Northwoods.Go.GoOverview

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DiagramMap = New Northwoods.Go.GoOverview()
        Me.SuspendLayout()
        '
        'DiagramMap
        '
        Me.DiagramMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramMap.Name = "DiagramMap"
        '
        'WrkspaceOV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 250)
        Me.Controls.Add(Me.DiagramMap)
        Me.Name = "WrkspaceOV"
        Me.Text = "Overview"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
