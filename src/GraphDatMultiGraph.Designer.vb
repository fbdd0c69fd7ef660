<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphDatMultiGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tvw_Params = New DevExpress.XtraTreeList.TreeList()
        Me.FRM_Edit = New System.Windows.Forms.Panel()
        Me.CMB_Parameter = New System.Windows.Forms.ComboBox()
        Me.CMB_Units = New System.Windows.Forms.ComboBox()
        Me.CHK_Max = New System.Windows.Forms.CheckBox()
        Me.CHK_Min = New System.Windows.Forms.CheckBox()
        Me.CHK_SS = New System.Windows.Forms.CheckBox()
        Me.CHK_DA = New System.Windows.Forms.CheckBox()
        Me.BTN_AddGraph = New System.Windows.Forms.Button()
        Me.BTN_AddY2 = New System.Windows.Forms.Button()
        Me.BTN_Remove = New System.Windows.Forms.Button()
        Me.LBL_Error = New System.Windows.Forms.Label()
        Me.FRM_Edit.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvw_Params
        '
        Me.tvw_Params.Location = New System.Drawing.Point(0, 0)
        Me.tvw_Params.Size = New System.Drawing.Size(320, 150)
        Me.tvw_Params.Name = "tvw_Params"
        Me.tvw_Params.CheckBoxes = True
        Me.tvw_Params.HideSelection = False
        Me.tvw_Params.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tvw_Params.TabIndex = 0
        '
        'FRM_Edit
        '
        Me.FRM_Edit.Location = New System.Drawing.Point(0, 152)
        Me.FRM_Edit.Size = New System.Drawing.Size(320, 50)
        Me.FRM_Edit.Name = "FRM_Edit"
        Me.FRM_Edit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.FRM_Edit.TabIndex = 1
        Me.FRM_Edit.Controls.Add(Me.CMB_Parameter)
        Me.FRM_Edit.Controls.Add(Me.CMB_Units)
        Me.FRM_Edit.Controls.Add(Me.CHK_Max)
        Me.FRM_Edit.Controls.Add(Me.CHK_Min)
        Me.FRM_Edit.Controls.Add(Me.CHK_SS)
        Me.FRM_Edit.Controls.Add(Me.CHK_DA)
        '
        'CMB_Parameter
        '
        Me.CMB_Parameter.Location = New System.Drawing.Point(0, 2)
        Me.CMB_Parameter.Size = New System.Drawing.Size(180, 21)
        Me.CMB_Parameter.Name = "CMB_Parameter"
        Me.CMB_Parameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Parameter.TabIndex = 0
        '
        'CMB_Units
        '
        Me.CMB_Units.Location = New System.Drawing.Point(186, 2)
        Me.CMB_Units.Size = New System.Drawing.Size(100, 21)
        Me.CMB_Units.Name = "CMB_Units"
        Me.CMB_Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Units.TabIndex = 1
        '
        'CHK_Max
        '
        Me.CHK_Max.Location = New System.Drawing.Point(0, 28)
        Me.CHK_Max.Size = New System.Drawing.Size(76, 20)
        Me.CHK_Max.Name = "CHK_Max"
        Me.CHK_Max.Text = "Maximum"
        Me.CHK_Max.TabIndex = 2
        '
        'CHK_Min
        '
        Me.CHK_Min.Location = New System.Drawing.Point(78, 28)
        Me.CHK_Min.Size = New System.Drawing.Size(76, 20)
        Me.CHK_Min.Name = "CHK_Min"
        Me.CHK_Min.Text = "Minimum"
        Me.CHK_Min.TabIndex = 3
        '
        'CHK_SS
        '
        Me.CHK_SS.Location = New System.Drawing.Point(156, 28)
        Me.CHK_SS.Size = New System.Drawing.Size(90, 20)
        Me.CHK_SS.Name = "CHK_SS"
        Me.CHK_SS.Text = "Steady State"
        Me.CHK_SS.TabIndex = 4
        '
        'CHK_DA
        '
        Me.CHK_DA.Location = New System.Drawing.Point(248, 28)
        Me.CHK_DA.Size = New System.Drawing.Size(70, 20)
        Me.CHK_DA.Name = "CHK_DA"
        Me.CHK_DA.Text = "Alerts"
        Me.CHK_DA.TabIndex = 5
        '
        'BTN_AddGraph
        '
        Me.BTN_AddGraph.Location = New System.Drawing.Point(0, 206)
        Me.BTN_AddGraph.Size = New System.Drawing.Size(70, 25)
        Me.BTN_AddGraph.Name = "BTN_AddGraph"
        Me.BTN_AddGraph.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_AddGraph.Text = "Add"
        Me.BTN_AddGraph.TabIndex = 2
        '
        'BTN_AddY2
        '
        Me.BTN_AddY2.Location = New System.Drawing.Point(76, 206)
        Me.BTN_AddY2.Size = New System.Drawing.Size(70, 25)
        Me.BTN_AddY2.Name = "BTN_AddY2"
        Me.BTN_AddY2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_AddY2.Text = "Add Y2"
        Me.BTN_AddY2.TabIndex = 3
        '
        'BTN_Remove
        '
        Me.BTN_Remove.Location = New System.Drawing.Point(152, 206)
        Me.BTN_Remove.Size = New System.Drawing.Size(70, 25)
        Me.BTN_Remove.Name = "BTN_Remove"
        Me.BTN_Remove.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Remove.Text = "Remove"
        Me.BTN_Remove.TabIndex = 4
        '
        'LBL_Error
        '
        Me.LBL_Error.Location = New System.Drawing.Point(0, 240)
        Me.LBL_Error.Size = New System.Drawing.Size(320, 17)
        Me.LBL_Error.Name = "LBL_Error"
        Me.LBL_Error.ForeColor = System.Drawing.Color.Red
        Me.LBL_Error.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LBL_Error.Text = ""
        '
        'GraphDatMultiGraph
        '
        Me.Size = New System.Drawing.Size(320, 260)
        Me.Controls.Add(Me.tvw_Params)
        Me.Controls.Add(Me.FRM_Edit)
        Me.Controls.Add(Me.BTN_AddGraph)
        Me.Controls.Add(Me.BTN_AddY2)
        Me.Controls.Add(Me.BTN_Remove)
        Me.Controls.Add(Me.LBL_Error)
        Me.Name = "GraphDatMultiGraph"
        Me.FRM_Edit.ResumeLayout(False)
        Me.FRM_Edit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tvw_Params As DevExpress.XtraTreeList.TreeList
    Public WithEvents FRM_Edit As System.Windows.Forms.Panel
    Public WithEvents CMB_Parameter As System.Windows.Forms.ComboBox
    Public WithEvents CMB_Units As System.Windows.Forms.ComboBox
    Public WithEvents CHK_Max As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Min As System.Windows.Forms.CheckBox
    Public WithEvents CHK_SS As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DA As System.Windows.Forms.CheckBox
    Public WithEvents BTN_AddGraph As System.Windows.Forms.Button
    Public WithEvents BTN_AddY2 As System.Windows.Forms.Button
    Public WithEvents BTN_Remove As System.Windows.Forms.Button
    Public WithEvents LBL_Error As System.Windows.Forms.Label
End Class
