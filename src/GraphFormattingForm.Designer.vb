<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphFormattingForm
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
        Me.FRM_Format = New System.Windows.Forms.GroupBox()
        Me.LBL_Title = New System.Windows.Forms.Label()
        Me.TXT_Title = New System.Windows.Forms.TextBox()
        Me.LBL_XTitle = New System.Windows.Forms.Label()
        Me.TXT_XTitle = New System.Windows.Forms.TextBox()
        Me.LBL_YTitle = New System.Windows.Forms.Label()
        Me.TXT_YTitle = New System.Windows.Forms.TextBox()
        Me.LBL_Y2Title = New System.Windows.Forms.Label()
        Me.TXT_Y2Title = New System.Windows.Forms.TextBox()
        Me.CHK_AutoScaleX = New System.Windows.Forms.CheckBox()
        Me.LBL_XMin = New System.Windows.Forms.Label()
        Me.TXT_XMin = New System.Windows.Forms.TextBox()
        Me.LBL_XMax = New System.Windows.Forms.Label()
        Me.TXT_XMax = New System.Windows.Forms.TextBox()
        Me.CHK_AutoScaleY = New System.Windows.Forms.CheckBox()
        Me.LBL_YMin = New System.Windows.Forms.Label()
        Me.TXT_YMin = New System.Windows.Forms.TextBox()
        Me.LBL_YMax = New System.Windows.Forms.Label()
        Me.TXT_YMax = New System.Windows.Forms.TextBox()
        Me.CHK_Legend = New System.Windows.Forms.CheckBox()
        Me.BTN_Apply = New System.Windows.Forms.Button()
        Me.BTN_SaveDefault = New System.Windows.Forms.Button()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.TimHighlite = New System.Windows.Forms.Timer(Me.components)
        Me.FRM_Format.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_Format
        '
        Me.FRM_Format.Location = New System.Drawing.Point(8, 8)
        Me.FRM_Format.Size = New System.Drawing.Size(300, 262)
        Me.FRM_Format.Name = "FRM_Format"
        Me.FRM_Format.Text = "Format"
        Me.FRM_Format.TabIndex = 0
        Me.FRM_Format.Controls.Add(Me.LBL_Title)
        Me.FRM_Format.Controls.Add(Me.TXT_Title)
        Me.FRM_Format.Controls.Add(Me.LBL_XTitle)
        Me.FRM_Format.Controls.Add(Me.TXT_XTitle)
        Me.FRM_Format.Controls.Add(Me.LBL_YTitle)
        Me.FRM_Format.Controls.Add(Me.TXT_YTitle)
        Me.FRM_Format.Controls.Add(Me.LBL_Y2Title)
        Me.FRM_Format.Controls.Add(Me.TXT_Y2Title)
        Me.FRM_Format.Controls.Add(Me.CHK_AutoScaleX)
        Me.FRM_Format.Controls.Add(Me.LBL_XMin)
        Me.FRM_Format.Controls.Add(Me.TXT_XMin)
        Me.FRM_Format.Controls.Add(Me.LBL_XMax)
        Me.FRM_Format.Controls.Add(Me.TXT_XMax)
        Me.FRM_Format.Controls.Add(Me.CHK_AutoScaleY)
        Me.FRM_Format.Controls.Add(Me.LBL_YMin)
        Me.FRM_Format.Controls.Add(Me.TXT_YMin)
        Me.FRM_Format.Controls.Add(Me.LBL_YMax)
        Me.FRM_Format.Controls.Add(Me.TXT_YMax)
        Me.FRM_Format.Controls.Add(Me.CHK_Legend)
        '
        'LBL_Title
        '
        Me.LBL_Title.Location = New System.Drawing.Point(10, 23)
        Me.LBL_Title.Size = New System.Drawing.Size(90, 17)
        Me.LBL_Title.Name = "LBL_Title"
        Me.LBL_Title.Text = "Title"
        '
        'TXT_Title
        '
        Me.TXT_Title.Location = New System.Drawing.Point(104, 20)
        Me.TXT_Title.Size = New System.Drawing.Size(186, 20)
        Me.TXT_Title.Name = "TXT_Title"
        Me.TXT_Title.TabIndex = 0
        '
        'LBL_XTitle
        '
        Me.LBL_XTitle.Location = New System.Drawing.Point(10, 49)
        Me.LBL_XTitle.Size = New System.Drawing.Size(90, 17)
        Me.LBL_XTitle.Name = "LBL_XTitle"
        Me.LBL_XTitle.Text = "X Axis Title"
        '
        'TXT_XTitle
        '
        Me.TXT_XTitle.Location = New System.Drawing.Point(104, 46)
        Me.TXT_XTitle.Size = New System.Drawing.Size(186, 20)
        Me.TXT_XTitle.Name = "TXT_XTitle"
        Me.TXT_XTitle.TabIndex = 1
        '
        'LBL_YTitle
        '
        Me.LBL_YTitle.Location = New System.Drawing.Point(10, 75)
        Me.LBL_YTitle.Size = New System.Drawing.Size(90, 17)
        Me.LBL_YTitle.Name = "LBL_YTitle"
        Me.LBL_YTitle.Text = "Y Axis Title"
        '
        'TXT_YTitle
        '
        Me.TXT_YTitle.Location = New System.Drawing.Point(104, 72)
        Me.TXT_YTitle.Size = New System.Drawing.Size(186, 20)
        Me.TXT_YTitle.Name = "TXT_YTitle"
        Me.TXT_YTitle.TabIndex = 2
        '
        'LBL_Y2Title
        '
        Me.LBL_Y2Title.Location = New System.Drawing.Point(10, 101)
        Me.LBL_Y2Title.Size = New System.Drawing.Size(90, 17)
        Me.LBL_Y2Title.Name = "LBL_Y2Title"
        Me.LBL_Y2Title.Text = "Y2 Axis Title"
        '
        'TXT_Y2Title
        '
        Me.TXT_Y2Title.Location = New System.Drawing.Point(104, 98)
        Me.TXT_Y2Title.Size = New System.Drawing.Size(186, 20)
        Me.TXT_Y2Title.Name = "TXT_Y2Title"
        Me.TXT_Y2Title.TabIndex = 3
        '
        'CHK_AutoScaleX
        '
        Me.CHK_AutoScaleX.Location = New System.Drawing.Point(10, 124)
        Me.CHK_AutoScaleX.Size = New System.Drawing.Size(200, 20)
        Me.CHK_AutoScaleX.Name = "CHK_AutoScaleX"
        Me.CHK_AutoScaleX.Text = "Automatic X Axis Range"
        Me.CHK_AutoScaleX.TabIndex = 4
        '
        'LBL_XMin
        '
        Me.LBL_XMin.Location = New System.Drawing.Point(10, 151)
        Me.LBL_XMin.Size = New System.Drawing.Size(40, 17)
        Me.LBL_XMin.Name = "LBL_XMin"
        Me.LBL_XMin.Text = "Min"
        '
        'TXT_XMin
        '
        Me.TXT_XMin.Location = New System.Drawing.Point(54, 148)
        Me.TXT_XMin.Size = New System.Drawing.Size(90, 20)
        Me.TXT_XMin.Name = "TXT_XMin"
        Me.TXT_XMin.TabIndex = 5
        '
        'LBL_XMax
        '
        Me.LBL_XMax.Location = New System.Drawing.Point(154, 151)
        Me.LBL_XMax.Size = New System.Drawing.Size(40, 17)
        Me.LBL_XMax.Name = "LBL_XMax"
        Me.LBL_XMax.Text = "Max"
        '
        'TXT_XMax
        '
        Me.TXT_XMax.Location = New System.Drawing.Point(198, 148)
        Me.TXT_XMax.Size = New System.Drawing.Size(90, 20)
        Me.TXT_XMax.Name = "TXT_XMax"
        Me.TXT_XMax.TabIndex = 6
        '
        'CHK_AutoScaleY
        '
        Me.CHK_AutoScaleY.Location = New System.Drawing.Point(10, 174)
        Me.CHK_AutoScaleY.Size = New System.Drawing.Size(200, 20)
        Me.CHK_AutoScaleY.Name = "CHK_AutoScaleY"
        Me.CHK_AutoScaleY.Text = "Automatic Y Axis Range"
        Me.CHK_AutoScaleY.TabIndex = 7
        '
        'LBL_YMin
        '
        Me.LBL_YMin.Location = New System.Drawing.Point(10, 201)
        Me.LBL_YMin.Size = New System.Drawing.Size(40, 17)
        Me.LBL_YMin.Name = "LBL_YMin"
        Me.LBL_YMin.Text = "Min"
        '
        'TXT_YMin
        '
        Me.TXT_YMin.Location = New System.Drawing.Point(54, 198)
        Me.TXT_YMin.Size = New System.Drawing.Size(90, 20)
        Me.TXT_YMin.Name = "TXT_YMin"
        Me.TXT_YMin.TabIndex = 8
        '
        'LBL_YMax
        '
        Me.LBL_YMax.Location = New System.Drawing.Point(154, 201)
        Me.LBL_YMax.Size = New System.Drawing.Size(40, 17)
        Me.LBL_YMax.Name = "LBL_YMax"
        Me.LBL_YMax.Text = "Max"
        '
        'TXT_YMax
        '
        Me.TXT_YMax.Location = New System.Drawing.Point(198, 198)
        Me.TXT_YMax.Size = New System.Drawing.Size(90, 20)
        Me.TXT_YMax.Name = "TXT_YMax"
        Me.TXT_YMax.TabIndex = 9
        '
        'CHK_Legend
        '
        Me.CHK_Legend.Location = New System.Drawing.Point(10, 224)
        Me.CHK_Legend.Size = New System.Drawing.Size(200, 20)
        Me.CHK_Legend.Name = "CHK_Legend"
        Me.CHK_Legend.Text = "Show Legend"
        Me.CHK_Legend.TabIndex = 10
        '
        'BTN_Apply
        '
        Me.BTN_Apply.Location = New System.Drawing.Point(8, 278)
        Me.BTN_Apply.Size = New System.Drawing.Size(96, 27)
        Me.BTN_Apply.Name = "BTN_Apply"
        Me.BTN_Apply.Text = "&Apply"
        Me.BTN_Apply.TabIndex = 1
        '
        'BTN_SaveDefault
        '
        Me.BTN_SaveDefault.Location = New System.Drawing.Point(110, 278)
        Me.BTN_SaveDefault.Size = New System.Drawing.Size(112, 27)
        Me.BTN_SaveDefault.Name = "BTN_SaveDefault"
        Me.BTN_SaveDefault.Text = "Save As &Default"
        Me.BTN_SaveDefault.TabIndex = 2
        '
        'BTN_Close
        '
        Me.BTN_Close.Location = New System.Drawing.Point(228, 278)
        Me.BTN_Close.Size = New System.Drawing.Size(80, 27)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Text = "&Close"
        Me.BTN_Close.TabIndex = 3
        '
        'TimHighlite
        '
        Me.TimHighlite.Interval = 250
        '
        'GraphFormattingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 314)
        Me.AutoScroll = True
        Me.Controls.Add(Me.FRM_Format)
        Me.Controls.Add(Me.BTN_Apply)
        Me.Controls.Add(Me.BTN_SaveDefault)
        Me.Controls.Add(Me.BTN_Close)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.BTN_Close
        Me.Name = "GraphFormattingForm"
        Me.Text = "Graph Formatting"
        Me.FRM_Format.ResumeLayout(False)
        Me.FRM_Format.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents FRM_Format As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Title As System.Windows.Forms.Label
    Public WithEvents TXT_Title As System.Windows.Forms.TextBox
    Friend WithEvents LBL_XTitle As System.Windows.Forms.Label
    Public WithEvents TXT_XTitle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_YTitle As System.Windows.Forms.Label
    Public WithEvents TXT_YTitle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Y2Title As System.Windows.Forms.Label
    Public WithEvents TXT_Y2Title As System.Windows.Forms.TextBox
    Public WithEvents CHK_AutoScaleX As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_XMin As System.Windows.Forms.Label
    Public WithEvents TXT_XMin As System.Windows.Forms.TextBox
    Friend WithEvents LBL_XMax As System.Windows.Forms.Label
    Public WithEvents TXT_XMax As System.Windows.Forms.TextBox
    Public WithEvents CHK_AutoScaleY As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_YMin As System.Windows.Forms.Label
    Public WithEvents TXT_YMin As System.Windows.Forms.TextBox
    Friend WithEvents LBL_YMax As System.Windows.Forms.Label
    Public WithEvents TXT_YMax As System.Windows.Forms.TextBox
    Public WithEvents CHK_Legend As System.Windows.Forms.CheckBox
    Public WithEvents BTN_Apply As System.Windows.Forms.Button
    Public WithEvents BTN_SaveDefault As System.Windows.Forms.Button
    Public WithEvents BTN_Close As System.Windows.Forms.Button
    Public WithEvents TimHighlite As System.Windows.Forms.Timer
End Class
