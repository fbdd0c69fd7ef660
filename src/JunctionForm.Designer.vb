Option Compare Text
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class JunctionForm
    Inherits SpecForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_Name As AFTComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox
        Me.CMB_Name = New AFTComboBox
        Me.SuspendLayout()
        Me.TXT_JctNumber.ReadOnly = True
        Me.TXT_JctNumber.Name = "TXT_JctNumber"
        Me.CMB_Name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.CMB_Name.Name = "CMB_Name"
        Me.Name = "JunctionForm"
        Me.ResumeLayout(False)
    End Sub

End Class
