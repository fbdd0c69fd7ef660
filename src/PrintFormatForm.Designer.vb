<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintFormatForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LBL_General = New System.Windows.Forms.Label()
        Me.LST_General = New System.Windows.Forms.CheckedListBox()
        Me.LBL_Pipe = New System.Windows.Forms.Label()
        Me.LST_Pipe = New System.Windows.Forms.CheckedListBox()
        Me.LBL_Junction = New System.Windows.Forms.Label()
        Me.LST_Junction = New System.Windows.Forms.CheckedListBox()
        Me.CHK_SectionNewPage = New System.Windows.Forms.CheckBox()
        Me.CHK_IgnoreEmpty = New System.Windows.Forms.CheckBox()
        Me.CHK_Reference = New System.Windows.Forms.CheckBox()
        Me.CHK_ModelDataExtra = New System.Windows.Forms.CheckBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_General
        '
        Me.LBL_General.Location = New System.Drawing.Point(8, 8)
        Me.LBL_General.Size = New System.Drawing.Size(200, 17)
        Me.LBL_General.Name = "LBL_General"
        Me.LBL_General.Text = "General"
        '
        'LST_General
        '
        Me.LST_General.Location = New System.Drawing.Point(8, 28)
        Me.LST_General.Size = New System.Drawing.Size(200, 220)
        Me.LST_General.Name = "LST_General"
        Me.LST_General.CheckOnClick = True
        Me.LST_General.IntegralHeight = False
        Me.LST_General.TabIndex = 0
        '
        'LBL_Pipe
        '
        Me.LBL_Pipe.Location = New System.Drawing.Point(216, 8)
        Me.LBL_Pipe.Size = New System.Drawing.Size(200, 17)
        Me.LBL_Pipe.Name = "LBL_Pipe"
        Me.LBL_Pipe.Text = "Pipes"
        '
        'LST_Pipe
        '
        Me.LST_Pipe.Location = New System.Drawing.Point(216, 28)
        Me.LST_Pipe.Size = New System.Drawing.Size(200, 220)
        Me.LST_Pipe.Name = "LST_Pipe"
        Me.LST_Pipe.CheckOnClick = True
        Me.LST_Pipe.IntegralHeight = False
        Me.LST_Pipe.TabIndex = 1
        '
        'LBL_Junction
        '
        Me.LBL_Junction.Location = New System.Drawing.Point(424, 8)
        Me.LBL_Junction.Size = New System.Drawing.Size(200, 17)
        Me.LBL_Junction.Name = "LBL_Junction"
        Me.LBL_Junction.Text = "Junctions"
        '
        'LST_Junction
        '
        Me.LST_Junction.Location = New System.Drawing.Point(424, 28)
        Me.LST_Junction.Size = New System.Drawing.Size(200, 220)
        Me.LST_Junction.Name = "LST_Junction"
        Me.LST_Junction.CheckOnClick = True
        Me.LST_Junction.IntegralHeight = False
        Me.LST_Junction.TabIndex = 2
        '
        'CHK_SectionNewPage
        '
        Me.CHK_SectionNewPage.Location = New System.Drawing.Point(8, 256)
        Me.CHK_SectionNewPage.Size = New System.Drawing.Size(300, 20)
        Me.CHK_SectionNewPage.Name = "CHK_SectionNewPage"
        Me.CHK_SectionNewPage.Text = "Start each section on a new page"
        Me.CHK_SectionNewPage.TabIndex = 3
        '
        'CHK_IgnoreEmpty
        '
        Me.CHK_IgnoreEmpty.Location = New System.Drawing.Point(8, 278)
        Me.CHK_IgnoreEmpty.Size = New System.Drawing.Size(300, 20)
        Me.CHK_IgnoreEmpty.Name = "CHK_IgnoreEmpty"
        Me.CHK_IgnoreEmpty.Text = "Skip empty sections"
        Me.CHK_IgnoreEmpty.TabIndex = 4
        '
        'CHK_Reference
        '
        Me.CHK_Reference.Location = New System.Drawing.Point(8, 300)
        Me.CHK_Reference.Size = New System.Drawing.Size(300, 20)
        Me.CHK_Reference.Name = "CHK_Reference"
        Me.CHK_Reference.Text = "Print model reference information"
        Me.CHK_Reference.TabIndex = 5
        '
        'CHK_ModelDataExtra
        '
        Me.CHK_ModelDataExtra.Location = New System.Drawing.Point(8, 322)
        Me.CHK_ModelDataExtra.Size = New System.Drawing.Size(300, 20)
        Me.CHK_ModelDataExtra.Name = "CHK_ModelDataExtra"
        Me.CHK_ModelDataExtra.Text = "Also print the model data"
        Me.CHK_ModelDataExtra.TabIndex = 6
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(448, 344)
        Me.BTN_OK.Size = New System.Drawing.Size(84, 27)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.TabIndex = 7
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(540, 344)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 8
        '
        'PrintFormatForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 379)
        Me.Controls.Add(Me.LBL_General)
        Me.Controls.Add(Me.LST_General)
        Me.Controls.Add(Me.LBL_Pipe)
        Me.Controls.Add(Me.LST_Pipe)
        Me.Controls.Add(Me.LBL_Junction)
        Me.Controls.Add(Me.LST_Junction)
        Me.Controls.Add(Me.CHK_SectionNewPage)
        Me.Controls.Add(Me.CHK_IgnoreEmpty)
        Me.Controls.Add(Me.CHK_Reference)
        Me.Controls.Add(Me.CHK_ModelDataExtra)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "PrintFormatForm"
        Me.Text = "Print Content"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_General As System.Windows.Forms.Label
    Public WithEvents LST_General As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_Pipe As System.Windows.Forms.Label
    Public WithEvents LST_Pipe As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_Junction As System.Windows.Forms.Label
    Public WithEvents LST_Junction As System.Windows.Forms.CheckedListBox
    Public WithEvents CHK_SectionNewPage As System.Windows.Forms.CheckBox
    Public WithEvents CHK_IgnoreEmpty As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Reference As System.Windows.Forms.CheckBox
    Public WithEvents CHK_ModelDataExtra As System.Windows.Forms.CheckBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
