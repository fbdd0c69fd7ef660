<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphListUC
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

    Public WithEvents lst_Current As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lst_Current = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'lst_Current
        '
        Me.lst_Current.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_Current.HideSelection = False
        Me.lst_Current.LabelEdit = False
        Me.lst_Current.Name = "lst_Current"
        '
        'GraphListUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 300)
        Me.Controls.Add(Me.lst_Current)
        Me.Name = "GraphListUC"
        Me.Text = "Graph List"
        Me.ResumeLayout(False)

    End Sub
End Class
