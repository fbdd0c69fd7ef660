<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckListUC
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
        Me.LST_CheckList = New System.Windows.Forms.CheckedListBox()
        Me.LBL_Status = New System.Windows.Forms.Label()
        Me.BTN_Open = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LST_CheckList
        '
        Me.LST_CheckList.Location = New System.Drawing.Point(4, 4)
        Me.LST_CheckList.Size = New System.Drawing.Size(272, 150)
        Me.LST_CheckList.Name = "LST_CheckList"
        Me.LST_CheckList.IntegralHeight = False
        Me.LST_CheckList.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LST_CheckList.TabIndex = 0
        '
        'LBL_Status
        '
        Me.LBL_Status.Location = New System.Drawing.Point(4, 158)
        Me.LBL_Status.Size = New System.Drawing.Size(272, 30)
        Me.LBL_Status.Name = "LBL_Status"
        Me.LBL_Status.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LBL_Status.Text = ""
        '
        'BTN_Open
        '
        Me.BTN_Open.Location = New System.Drawing.Point(4, 190)
        Me.BTN_Open.Size = New System.Drawing.Size(84, 25)
        Me.BTN_Open.Name = "BTN_Open"
        Me.BTN_Open.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.BTN_Open.Text = "&Open"
        Me.BTN_Open.TabIndex = 1
        '
        'CheckListUC
        '
        Me.Size = New System.Drawing.Size(280, 220)
        Me.Controls.Add(Me.LST_CheckList)
        Me.Controls.Add(Me.LBL_Status)
        Me.Controls.Add(Me.BTN_Open)
        Me.Name = "CheckListUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LST_CheckList As System.Windows.Forms.CheckedListBox
    Public WithEvents LBL_Status As System.Windows.Forms.Label
    Public WithEvents BTN_Open As System.Windows.Forms.Button
End Class
