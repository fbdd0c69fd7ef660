Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class TeeWyeForm
    Inherits JunctionForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "TeeWyeForm"
        Me.Text = "Tee/Wye Properties"
        Me.ResumeLayout(False)
    End Sub

End Class
