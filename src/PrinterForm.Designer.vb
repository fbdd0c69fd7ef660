<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrinterForm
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
        Me.LBL_Printer = New System.Windows.Forms.Label()
        Me.CMB_Printer = New System.Windows.Forms.ComboBox()
        Me.LBL_Copies = New System.Windows.Forms.Label()
        Me.NUM_Copies = New System.Windows.Forms.NumericUpDown()
        Me.FRM_Page = New System.Windows.Forms.GroupBox()
        Me.OPT_Portrait = New System.Windows.Forms.RadioButton()
        Me.OPT_Landscape = New System.Windows.Forms.RadioButton()
        Me.LBL_Scaling = New System.Windows.Forms.Label()
        Me.TXT_Scaling = New System.Windows.Forms.TextBox()
        Me.LBL_MarginLeft = New System.Windows.Forms.Label()
        Me.TXT_MarginLeft = New System.Windows.Forms.TextBox()
        Me.LBL_MarginTop = New System.Windows.Forms.Label()
        Me.TXT_MarginTop = New System.Windows.Forms.TextBox()
        Me.LBL_MarginRight = New System.Windows.Forms.Label()
        Me.TXT_MarginRight = New System.Windows.Forms.TextBox()
        Me.LBL_MarginBottom = New System.Windows.Forms.Label()
        Me.TXT_MarginBottom = New System.Windows.Forms.TextBox()
        Me.LBL_BoxPosition = New System.Windows.Forms.Label()
        Me.CMB_BoxPosition = New System.Windows.Forms.ComboBox()
        Me.LBL_BoxText = New System.Windows.Forms.Label()
        Me.TXT_BoxText = New System.Windows.Forms.TextBox()
        Me.CHK_Monochrome = New System.Windows.Forms.CheckBox()
        Me.CHK_PrintGrid = New System.Windows.Forms.CheckBox()
        Me.CHK_BackgroundPicture = New System.Windows.Forms.CheckBox()
        Me.CHK_SelectedObjects = New System.Windows.Forms.CheckBox()
        Me.CHK_HiddenObjects = New System.Windows.Forms.CheckBox()
        Me.BTN_Print = New System.Windows.Forms.Button()
        Me.BTN_Preview = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.FRM_Page.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_Printer
        '
        Me.LBL_Printer.Location = New System.Drawing.Point(12, 15)
        Me.LBL_Printer.Size = New System.Drawing.Size(80, 17)
        Me.LBL_Printer.Name = "LBL_Printer"
        Me.LBL_Printer.Text = "Printer"
        '
        'CMB_Printer
        '
        Me.CMB_Printer.Location = New System.Drawing.Point(96, 12)
        Me.CMB_Printer.Size = New System.Drawing.Size(300, 21)
        Me.CMB_Printer.Name = "CMB_Printer"
        Me.CMB_Printer.TabIndex = 0
        '
        'LBL_Copies
        '
        Me.LBL_Copies.Location = New System.Drawing.Point(12, 43)
        Me.LBL_Copies.Size = New System.Drawing.Size(80, 17)
        Me.LBL_Copies.Name = "LBL_Copies"
        Me.LBL_Copies.Text = "Copies"
        '
        'NUM_Copies
        '
        Me.NUM_Copies.Location = New System.Drawing.Point(96, 40)
        Me.NUM_Copies.Size = New System.Drawing.Size(60, 20)
        Me.NUM_Copies.Name = "NUM_Copies"
        Me.NUM_Copies.Minimum = 1
        Me.NUM_Copies.Maximum = 999
        Me.NUM_Copies.Value = 1
        Me.NUM_Copies.TabIndex = 1
        '
        'FRM_Page
        '
        Me.FRM_Page.Location = New System.Drawing.Point(12, 70)
        Me.FRM_Page.Size = New System.Drawing.Size(384, 180)
        Me.FRM_Page.Name = "FRM_Page"
        Me.FRM_Page.Text = "Page"
        Me.FRM_Page.TabIndex = 2
        Me.FRM_Page.Controls.Add(Me.OPT_Portrait)
        Me.FRM_Page.Controls.Add(Me.OPT_Landscape)
        Me.FRM_Page.Controls.Add(Me.LBL_Scaling)
        Me.FRM_Page.Controls.Add(Me.TXT_Scaling)
        Me.FRM_Page.Controls.Add(Me.LBL_MarginLeft)
        Me.FRM_Page.Controls.Add(Me.TXT_MarginLeft)
        Me.FRM_Page.Controls.Add(Me.LBL_MarginTop)
        Me.FRM_Page.Controls.Add(Me.TXT_MarginTop)
        Me.FRM_Page.Controls.Add(Me.LBL_MarginRight)
        Me.FRM_Page.Controls.Add(Me.TXT_MarginRight)
        Me.FRM_Page.Controls.Add(Me.LBL_MarginBottom)
        Me.FRM_Page.Controls.Add(Me.TXT_MarginBottom)
        Me.FRM_Page.Controls.Add(Me.LBL_BoxPosition)
        Me.FRM_Page.Controls.Add(Me.CMB_BoxPosition)
        Me.FRM_Page.Controls.Add(Me.LBL_BoxText)
        Me.FRM_Page.Controls.Add(Me.TXT_BoxText)
        '
        'OPT_Portrait
        '
        Me.OPT_Portrait.Location = New System.Drawing.Point(12, 20)
        Me.OPT_Portrait.Size = New System.Drawing.Size(90, 20)
        Me.OPT_Portrait.Name = "OPT_Portrait"
        Me.OPT_Portrait.Text = "Portrait"
        Me.OPT_Portrait.TabIndex = 0
        '
        'OPT_Landscape
        '
        Me.OPT_Landscape.Location = New System.Drawing.Point(110, 20)
        Me.OPT_Landscape.Size = New System.Drawing.Size(100, 20)
        Me.OPT_Landscape.Name = "OPT_Landscape"
        Me.OPT_Landscape.Text = "Landscape"
        Me.OPT_Landscape.TabIndex = 1
        '
        'LBL_Scaling
        '
        Me.LBL_Scaling.Location = New System.Drawing.Point(12, 51)
        Me.LBL_Scaling.Size = New System.Drawing.Size(120, 17)
        Me.LBL_Scaling.Name = "LBL_Scaling"
        Me.LBL_Scaling.Text = "Scaling (%)"
        '
        'TXT_Scaling
        '
        Me.TXT_Scaling.Location = New System.Drawing.Point(140, 48)
        Me.TXT_Scaling.Size = New System.Drawing.Size(60, 20)
        Me.TXT_Scaling.Name = "TXT_Scaling"
        Me.TXT_Scaling.TabIndex = 2
        '
        'LBL_MarginLeft
        '
        Me.LBL_MarginLeft.Location = New System.Drawing.Point(12, 79)
        Me.LBL_MarginLeft.Size = New System.Drawing.Size(120, 17)
        Me.LBL_MarginLeft.Name = "LBL_MarginLeft"
        Me.LBL_MarginLeft.Text = "Left Margin (in)"
        '
        'TXT_MarginLeft
        '
        Me.TXT_MarginLeft.Location = New System.Drawing.Point(140, 76)
        Me.TXT_MarginLeft.Size = New System.Drawing.Size(60, 20)
        Me.TXT_MarginLeft.Name = "TXT_MarginLeft"
        Me.TXT_MarginLeft.TabIndex = 3
        '
        'LBL_MarginTop
        '
        Me.LBL_MarginTop.Location = New System.Drawing.Point(210, 79)
        Me.LBL_MarginTop.Size = New System.Drawing.Size(110, 17)
        Me.LBL_MarginTop.Name = "LBL_MarginTop"
        Me.LBL_MarginTop.Text = "Top Margin (in)"
        '
        'TXT_MarginTop
        '
        Me.TXT_MarginTop.Location = New System.Drawing.Point(316, 76)
        Me.TXT_MarginTop.Size = New System.Drawing.Size(60, 20)
        Me.TXT_MarginTop.Name = "TXT_MarginTop"
        Me.TXT_MarginTop.TabIndex = 4
        '
        'LBL_MarginRight
        '
        Me.LBL_MarginRight.Location = New System.Drawing.Point(12, 105)
        Me.LBL_MarginRight.Size = New System.Drawing.Size(120, 17)
        Me.LBL_MarginRight.Name = "LBL_MarginRight"
        Me.LBL_MarginRight.Text = "Right Margin (in)"
        '
        'TXT_MarginRight
        '
        Me.TXT_MarginRight.Location = New System.Drawing.Point(140, 102)
        Me.TXT_MarginRight.Size = New System.Drawing.Size(60, 20)
        Me.TXT_MarginRight.Name = "TXT_MarginRight"
        Me.TXT_MarginRight.TabIndex = 5
        '
        'LBL_MarginBottom
        '
        Me.LBL_MarginBottom.Location = New System.Drawing.Point(210, 105)
        Me.LBL_MarginBottom.Size = New System.Drawing.Size(110, 17)
        Me.LBL_MarginBottom.Name = "LBL_MarginBottom"
        Me.LBL_MarginBottom.Text = "Bottom Margin (in)"
        '
        'TXT_MarginBottom
        '
        Me.TXT_MarginBottom.Location = New System.Drawing.Point(316, 102)
        Me.TXT_MarginBottom.Size = New System.Drawing.Size(60, 20)
        Me.TXT_MarginBottom.Name = "TXT_MarginBottom"
        Me.TXT_MarginBottom.TabIndex = 6
        '
        'LBL_BoxPosition
        '
        Me.LBL_BoxPosition.Location = New System.Drawing.Point(12, 131)
        Me.LBL_BoxPosition.Size = New System.Drawing.Size(120, 17)
        Me.LBL_BoxPosition.Name = "LBL_BoxPosition"
        Me.LBL_BoxPosition.Text = "Title Box"
        '
        'CMB_BoxPosition
        '
        Me.CMB_BoxPosition.Location = New System.Drawing.Point(140, 128)
        Me.CMB_BoxPosition.Size = New System.Drawing.Size(100, 21)
        Me.CMB_BoxPosition.Name = "CMB_BoxPosition"
        Me.CMB_BoxPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BoxPosition.TabIndex = 7
        '
        'LBL_BoxText
        '
        Me.LBL_BoxText.Location = New System.Drawing.Point(12, 159)
        Me.LBL_BoxText.Size = New System.Drawing.Size(120, 17)
        Me.LBL_BoxText.Name = "LBL_BoxText"
        Me.LBL_BoxText.Text = "Title Box Text"
        '
        'TXT_BoxText
        '
        Me.TXT_BoxText.Location = New System.Drawing.Point(140, 156)
        Me.TXT_BoxText.Size = New System.Drawing.Size(236, 20)
        Me.TXT_BoxText.Name = "TXT_BoxText"
        Me.TXT_BoxText.TabIndex = 8
        '
        'CHK_Monochrome
        '
        Me.CHK_Monochrome.Location = New System.Drawing.Point(12, 258)
        Me.CHK_Monochrome.Size = New System.Drawing.Size(300, 20)
        Me.CHK_Monochrome.Name = "CHK_Monochrome"
        Me.CHK_Monochrome.Text = "Black and White"
        Me.CHK_Monochrome.TabIndex = 3
        '
        'CHK_PrintGrid
        '
        Me.CHK_PrintGrid.Location = New System.Drawing.Point(12, 280)
        Me.CHK_PrintGrid.Size = New System.Drawing.Size(300, 20)
        Me.CHK_PrintGrid.Name = "CHK_PrintGrid"
        Me.CHK_PrintGrid.Text = "Print Grid"
        Me.CHK_PrintGrid.TabIndex = 4
        '
        'CHK_BackgroundPicture
        '
        Me.CHK_BackgroundPicture.Location = New System.Drawing.Point(12, 302)
        Me.CHK_BackgroundPicture.Size = New System.Drawing.Size(300, 20)
        Me.CHK_BackgroundPicture.Name = "CHK_BackgroundPicture"
        Me.CHK_BackgroundPicture.Text = "Print Background Picture"
        Me.CHK_BackgroundPicture.TabIndex = 5
        '
        'CHK_SelectedObjects
        '
        Me.CHK_SelectedObjects.Location = New System.Drawing.Point(12, 324)
        Me.CHK_SelectedObjects.Size = New System.Drawing.Size(300, 20)
        Me.CHK_SelectedObjects.Name = "CHK_SelectedObjects"
        Me.CHK_SelectedObjects.Text = "Print Selected Objects Only"
        Me.CHK_SelectedObjects.TabIndex = 6
        '
        'CHK_HiddenObjects
        '
        Me.CHK_HiddenObjects.Location = New System.Drawing.Point(12, 346)
        Me.CHK_HiddenObjects.Size = New System.Drawing.Size(300, 20)
        Me.CHK_HiddenObjects.Name = "CHK_HiddenObjects"
        Me.CHK_HiddenObjects.Text = "Print Hidden Objects"
        Me.CHK_HiddenObjects.TabIndex = 7
        '
        'BTN_Print
        '
        Me.BTN_Print.Location = New System.Drawing.Point(128, 376)
        Me.BTN_Print.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Print.Name = "BTN_Print"
        Me.BTN_Print.Text = "&Print"
        Me.BTN_Print.TabIndex = 8
        '
        'BTN_Preview
        '
        Me.BTN_Preview.Location = New System.Drawing.Point(220, 376)
        Me.BTN_Preview.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Preview.Name = "BTN_Preview"
        Me.BTN_Preview.Text = "Pre&view"
        Me.BTN_Preview.TabIndex = 9
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(312, 376)
        Me.BTN_Cancel.Size = New System.Drawing.Size(84, 27)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.TabIndex = 10
        '
        'PrinterForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 413)
        Me.Controls.Add(Me.LBL_Printer)
        Me.Controls.Add(Me.CMB_Printer)
        Me.Controls.Add(Me.LBL_Copies)
        Me.Controls.Add(Me.NUM_Copies)
        Me.Controls.Add(Me.FRM_Page)
        Me.Controls.Add(Me.CHK_Monochrome)
        Me.Controls.Add(Me.CHK_PrintGrid)
        Me.Controls.Add(Me.CHK_BackgroundPicture)
        Me.Controls.Add(Me.CHK_SelectedObjects)
        Me.Controls.Add(Me.CHK_HiddenObjects)
        Me.Controls.Add(Me.BTN_Print)
        Me.Controls.Add(Me.BTN_Preview)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.BTN_Print
        Me.CancelButton = Me.BTN_Cancel
        Me.Name = "PrinterForm"
        Me.Text = "Print"
        Me.FRM_Page.ResumeLayout(False)
        Me.FRM_Page.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_Printer As System.Windows.Forms.Label
    Public WithEvents CMB_Printer As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Copies As System.Windows.Forms.Label
    Public WithEvents NUM_Copies As System.Windows.Forms.NumericUpDown
    Public WithEvents FRM_Page As System.Windows.Forms.GroupBox
    Public WithEvents OPT_Portrait As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Landscape As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_Scaling As System.Windows.Forms.Label
    Public WithEvents TXT_Scaling As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MarginLeft As System.Windows.Forms.Label
    Public WithEvents TXT_MarginLeft As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MarginTop As System.Windows.Forms.Label
    Public WithEvents TXT_MarginTop As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MarginRight As System.Windows.Forms.Label
    Public WithEvents TXT_MarginRight As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MarginBottom As System.Windows.Forms.Label
    Public WithEvents TXT_MarginBottom As System.Windows.Forms.TextBox
    Friend WithEvents LBL_BoxPosition As System.Windows.Forms.Label
    Public WithEvents CMB_BoxPosition As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_BoxText As System.Windows.Forms.Label
    Public WithEvents TXT_BoxText As System.Windows.Forms.TextBox
    Public WithEvents CHK_Monochrome As System.Windows.Forms.CheckBox
    Public WithEvents CHK_PrintGrid As System.Windows.Forms.CheckBox
    Public WithEvents CHK_BackgroundPicture As System.Windows.Forms.CheckBox
    Public WithEvents CHK_SelectedObjects As System.Windows.Forms.CheckBox
    Public WithEvents CHK_HiddenObjects As System.Windows.Forms.CheckBox
    Public WithEvents BTN_Print As System.Windows.Forms.Button
    Public WithEvents BTN_Preview As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
