Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PSIMStartupForm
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
        Me.PNL_QuickStart = New RENVEVIAPanel
        Me.PNL_QuickStartOptions = New RENVEVIAPanel
        Me.FRM_O1_Units = New System.Windows.Forms.GroupBox
        Me.OPT_O1_UnitSystem_BothUS = New System.Windows.Forms.RadioButton
        Me.OPT_O1_UnitSystem_BothMetric = New System.Windows.Forms.RadioButton
        Me.PNL_QuickStartBanner = New RENVEVIAPanel
        Me.FRM_O1_Fluid = New System.Windows.Forms.GroupBox
        Me.CMB_O1_TemperatureUnits = New AFTComboBox
        Me.TXT_O1_Temperature = New System.Windows.Forms.TextBox
        Me.LBL_O1_FluidTemperature = New System.Windows.Forms.Label
        Me.OPT_O1_NoFluid = New System.Windows.Forms.RadioButton
        Me.OPT_O1_Water = New System.Windows.Forms.RadioButton
        Me.BTN_O1_BuildModel = New System.Windows.Forms.Button
        Me.PNL_OpenModel = New RENVEVIAPanel
        Me.PNL_OpenModelBanner = New RENVEVIAPanel
        Me.BTN_ShowExamples = New System.Windows.Forms.Button
        Me.BTN_BrowseToFile = New System.Windows.Forms.Button
        Me.LBL_OtherFilesHeader = New System.Windows.Forms.Label
        Me.LLBL_File3 = New System.Windows.Forms.LinkLabel
        Me.LLBL_File2 = New System.Windows.Forms.LinkLabel
        Me.LBL_MyFilesHeader = New System.Windows.Forms.Label
        Me.LLBL_File1 = New System.Windows.Forms.LinkLabel
        Me.PNL_Helps = New RENVEVIAPanel
        Me.LLBL_HIWebsite = New System.Windows.Forms.LinkLabel
        Me.LBL_VerAndDate = New System.Windows.Forms.Label
        Me.LBL_CurrentlyUsing = New System.Windows.Forms.Label
        Me.LLBL_LatestRelease = New System.Windows.Forms.LinkLabel
        Me.LBL_ProductInfoHeader = New System.Windows.Forms.Label
        Me.LLBL_ExampleHelpEnglish = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.LBL_OpenHelpFile = New System.Windows.Forms.Label
        Me.LLBL_AppHelpFileEng = New System.Windows.Forms.LinkLabel
        Me.LBL_HelpFilesHeader = New System.Windows.Forms.Label
        Me.PNL_GettingHelpBanner = New RENVEVIAPanel
        Me.RenveviaPanel1 = New RENVEVIAPanel
        Me.LBL_Copyright = New System.Windows.Forms.Label
        Me.LBL_AboutText = New System.Windows.Forms.Label
        Me.IMG_RENVEVIALogo = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PNL_AboutBanner = New RENVEVIAPanel
        Me.PNL_QuickStart.SuspendLayout()
        Me.PNL_QuickStartOptions.SuspendLayout()
        Me.FRM_O1_Units.SuspendLayout()
        Me.FRM_O1_Fluid.SuspendLayout()
        Me.PNL_OpenModel.SuspendLayout()
        Me.PNL_Helps.SuspendLayout()
        Me.RenveviaPanel1.SuspendLayout()
        CType(Me.IMG_RENVEVIALogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PNL_QuickStart
        '
        Me.PNL_QuickStart.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_QuickStart.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_QuickStart.Caption = ""
        Me.PNL_QuickStart.Controls.Add(Me.PNL_QuickStartOptions)
        Me.PNL_QuickStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_QuickStart.GradientAngle = 90.0!
        Me.PNL_QuickStart.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.PNL_QuickStart.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.PNL_QuickStart.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.PNL_QuickStart.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_QuickStart.Location = New System.Drawing.Point(325, 293)
        Me.PNL_QuickStart.Name = "PNL_QuickStart"
        Me.PNL_QuickStart.Size = New System.Drawing.Size(372, 420)
        Me.PNL_QuickStart.TabIndex = 3
        Me.PNL_QuickStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_QuickStartOptions
        '
        Me.PNL_QuickStartOptions.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_QuickStartOptions.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_QuickStartOptions.Caption = ""
        Me.PNL_QuickStartOptions.CausesValidation = False
        Me.PNL_QuickStartOptions.Controls.Add(Me.FRM_O1_Units)
        Me.PNL_QuickStartOptions.Controls.Add(Me.PNL_QuickStartBanner)
        Me.PNL_QuickStartOptions.Controls.Add(Me.FRM_O1_Fluid)
        Me.PNL_QuickStartOptions.Controls.Add(Me.BTN_O1_BuildModel)
        Me.PNL_QuickStartOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_QuickStartOptions.GradientAngle = 90.0!
        Me.PNL_QuickStartOptions.GradientButtonHoverDark = System.Drawing.SystemColors.Info
        Me.PNL_QuickStartOptions.GradientButtonHoverLight = System.Drawing.SystemColors.Info
        Me.PNL_QuickStartOptions.GradientButtonNormalDark = System.Drawing.SystemColors.Window
        Me.PNL_QuickStartOptions.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_QuickStartOptions.Location = New System.Drawing.Point(0, 0)
        Me.PNL_QuickStartOptions.Name = "PNL_QuickStartOptions"
        Me.PNL_QuickStartOptions.Size = New System.Drawing.Size(372, 420)
        Me.PNL_QuickStartOptions.TabIndex = 3
        Me.PNL_QuickStartOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_O1_Units
        '
        Me.FRM_O1_Units.BackColor = System.Drawing.Color.Transparent
        Me.FRM_O1_Units.Controls.Add(Me.OPT_O1_UnitSystem_BothUS)
        Me.FRM_O1_Units.Controls.Add(Me.OPT_O1_UnitSystem_BothMetric)
        Me.FRM_O1_Units.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRM_O1_Units.ForeColor = System.Drawing.Color.Black
        Me.FRM_O1_Units.Location = New System.Drawing.Point(19, 175)
        Me.FRM_O1_Units.Name = "FRM_O1_Units"
        Me.FRM_O1_Units.Size = New System.Drawing.Size(330, 48)
        Me.FRM_O1_Units.TabIndex = 31
        Me.FRM_O1_Units.TabStop = False
        Me.FRM_O1_Units.Text = "Unit System"
        '
        'OPT_O1_UnitSystem_BothUS
        '
        Me.OPT_O1_UnitSystem_BothUS.AutoSize = True
        Me.OPT_O1_UnitSystem_BothUS.Checked = True
        Me.OPT_O1_UnitSystem_BothUS.Location = New System.Drawing.Point(14, 21)
        Me.OPT_O1_UnitSystem_BothUS.Name = "OPT_O1_UnitSystem_BothUS"
        Me.OPT_O1_UnitSystem_BothUS.Size = New System.Drawing.Size(97, 20)
        Me.OPT_O1_UnitSystem_BothUS.TabIndex = 2
        Me.OPT_O1_UnitSystem_BothUS.TabStop = True
        Me.OPT_O1_UnitSystem_BothUS.Text = "US Defaults"
        Me.OPT_O1_UnitSystem_BothUS.UseVisualStyleBackColor = True
        '
        'OPT_O1_UnitSystem_BothMetric
        '
        Me.OPT_O1_UnitSystem_BothMetric.AutoSize = True
        Me.OPT_O1_UnitSystem_BothMetric.Location = New System.Drawing.Point(117, 21)
        Me.OPT_O1_UnitSystem_BothMetric.Name = "OPT_O1_UnitSystem_BothMetric"
        Me.OPT_O1_UnitSystem_BothMetric.Size = New System.Drawing.Size(114, 20)
        Me.OPT_O1_UnitSystem_BothMetric.TabIndex = 3
        Me.OPT_O1_UnitSystem_BothMetric.Text = "Metric Defaults"
        Me.OPT_O1_UnitSystem_BothMetric.UseVisualStyleBackColor = True
        '
        'PNL_QuickStartBanner
        '
        Me.PNL_QuickStartBanner.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_QuickStartBanner.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_QuickStartBanner.Caption = "  QUICK START MODELING"
        Me.PNL_QuickStartBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_QuickStartBanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PNL_QuickStartBanner.ForeColor = System.Drawing.Color.White
        Me.PNL_QuickStartBanner.GradientAngle = 90.0!
        Me.PNL_QuickStartBanner.GradientButtonHoverDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_QuickStartBanner.GradientButtonHoverLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_QuickStartBanner.GradientButtonNormalDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_QuickStartBanner.GradientButtonNormalLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_QuickStartBanner.Location = New System.Drawing.Point(0, 0)
        Me.PNL_QuickStartBanner.Name = "PNL_QuickStartBanner"
        Me.PNL_QuickStartBanner.Size = New System.Drawing.Size(372, 39)
        Me.PNL_QuickStartBanner.TabIndex = 2
        Me.PNL_QuickStartBanner.Text = "  QUICK START MODELING"
        Me.PNL_QuickStartBanner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_O1_Fluid
        '
        Me.FRM_O1_Fluid.BackColor = System.Drawing.Color.Transparent
        Me.FRM_O1_Fluid.Controls.Add(Me.CMB_O1_TemperatureUnits)
        Me.FRM_O1_Fluid.Controls.Add(Me.TXT_O1_Temperature)
        Me.FRM_O1_Fluid.Controls.Add(Me.LBL_O1_FluidTemperature)
        Me.FRM_O1_Fluid.Controls.Add(Me.OPT_O1_NoFluid)
        Me.FRM_O1_Fluid.Controls.Add(Me.OPT_O1_Water)
        Me.FRM_O1_Fluid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRM_O1_Fluid.Location = New System.Drawing.Point(19, 55)
        Me.FRM_O1_Fluid.Name = "FRM_O1_Fluid"
        Me.FRM_O1_Fluid.Size = New System.Drawing.Size(330, 114)
        Me.FRM_O1_Fluid.TabIndex = 30
        Me.FRM_O1_Fluid.TabStop = False
        Me.FRM_O1_Fluid.Text = "System Fluid"
        '
        'CMB_O1_TemperatureUnits
        '
        Me.CMB_O1_TemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_O1_TemperatureUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_O1_TemperatureUnits.FormattingEnabled = True
        Me.CMB_O1_TemperatureUnits.Location = New System.Drawing.Point(226, 47)
        Me.CMB_O1_TemperatureUnits.Name = "CMB_O1_TemperatureUnits"
        Me.CMB_O1_TemperatureUnits.Size = New System.Drawing.Size(90, 24)
        Me.CMB_O1_TemperatureUnits.TabIndex = 32
        '
        'TXT_O1_Temperature
        '
        Me.TXT_O1_Temperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_O1_Temperature.Location = New System.Drawing.Point(160, 48)
        Me.TXT_O1_Temperature.Name = "TXT_O1_Temperature"
        Me.TXT_O1_Temperature.Size = New System.Drawing.Size(61, 22)
        Me.TXT_O1_Temperature.TabIndex = 31
        '
        'LBL_O1_FluidTemperature
        '
        Me.LBL_O1_FluidTemperature.AutoSize = True
        Me.LBL_O1_FluidTemperature.BackColor = System.Drawing.Color.Transparent
        Me.LBL_O1_FluidTemperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_O1_FluidTemperature.ForeColor = System.Drawing.Color.Black
        Me.LBL_O1_FluidTemperature.Location = New System.Drawing.Point(31, 49)
        Me.LBL_O1_FluidTemperature.Name = "LBL_O1_FluidTemperature"
        Me.LBL_O1_FluidTemperature.Size = New System.Drawing.Size(121, 16)
        Me.LBL_O1_FluidTemperature.TabIndex = 30
        Me.LBL_O1_FluidTemperature.Text = "Fluid Temperature:"
        '
        'OPT_O1_NoFluid
        '
        Me.OPT_O1_NoFluid.AutoSize = True
        Me.OPT_O1_NoFluid.BackColor = System.Drawing.Color.Transparent
        Me.OPT_O1_NoFluid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_O1_NoFluid.ForeColor = System.Drawing.Color.Black
        Me.OPT_O1_NoFluid.Location = New System.Drawing.Point(14, 80)
        Me.OPT_O1_NoFluid.Name = "OPT_O1_NoFluid"
        Me.OPT_O1_NoFluid.Size = New System.Drawing.Size(286, 20)
        Me.OPT_O1_NoFluid.TabIndex = 29
        Me.OPT_O1_NoFluid.Text = "I Will Select Fluid Later in System Properties"
        Me.OPT_O1_NoFluid.UseVisualStyleBackColor = False
        '
        'OPT_O1_Water
        '
        Me.OPT_O1_Water.AutoSize = True
        Me.OPT_O1_Water.BackColor = System.Drawing.Color.Transparent
        Me.OPT_O1_Water.Checked = True
        Me.OPT_O1_Water.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_O1_Water.ForeColor = System.Drawing.Color.Black
        Me.OPT_O1_Water.Location = New System.Drawing.Point(14, 26)
        Me.OPT_O1_Water.Name = "OPT_O1_Water"
        Me.OPT_O1_Water.Size = New System.Drawing.Size(210, 20)
        Me.OPT_O1_Water.TabIndex = 27
        Me.OPT_O1_Water.TabStop = True
        Me.OPT_O1_Water.Text = "Use Standard ""Water @ 1 atm"""
        Me.OPT_O1_Water.UseVisualStyleBackColor = False
        '
        'BTN_O1_BuildModel
        '
        Me.BTN_O1_BuildModel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_O1_BuildModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_O1_BuildModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_O1_BuildModel.Location = New System.Drawing.Point(98, 243)
        Me.BTN_O1_BuildModel.Name = "BTN_O1_BuildModel"
        Me.BTN_O1_BuildModel.Size = New System.Drawing.Size(173, 38)
        Me.BTN_O1_BuildModel.TabIndex = 26
        Me.BTN_O1_BuildModel.Text = "Start Building Model"
        Me.BTN_O1_BuildModel.UseVisualStyleBackColor = False
        '
        'PNL_OpenModel
        '
        Me.PNL_OpenModel.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_OpenModel.BorderColorLight = System.Drawing.Color.Empty
        Me.PNL_OpenModel.Caption = ""
        Me.PNL_OpenModel.Controls.Add(Me.PNL_OpenModelBanner)
        Me.PNL_OpenModel.Controls.Add(Me.BTN_ShowExamples)
        Me.PNL_OpenModel.Controls.Add(Me.BTN_BrowseToFile)
        Me.PNL_OpenModel.Controls.Add(Me.LBL_OtherFilesHeader)
        Me.PNL_OpenModel.Controls.Add(Me.LLBL_File3)
        Me.PNL_OpenModel.Controls.Add(Me.LLBL_File2)
        Me.PNL_OpenModel.Controls.Add(Me.LBL_MyFilesHeader)
        Me.PNL_OpenModel.Controls.Add(Me.LLBL_File1)
        Me.PNL_OpenModel.Dock = System.Windows.Forms.DockStyle.Left
        Me.PNL_OpenModel.ForeColor = System.Drawing.Color.White
        Me.PNL_OpenModel.GradientAngle = 90.0!
        Me.PNL_OpenModel.GradientButtonHoverDark = System.Drawing.SystemColors.Info
        Me.PNL_OpenModel.GradientButtonHoverLight = System.Drawing.SystemColors.Info
        Me.PNL_OpenModel.GradientButtonNormalDark = System.Drawing.SystemColors.Window
        Me.PNL_OpenModel.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_OpenModel.Location = New System.Drawing.Point(0, 293)
        Me.PNL_OpenModel.Name = "PNL_OpenModel"
        Me.PNL_OpenModel.Size = New System.Drawing.Size(325, 420)
        Me.PNL_OpenModel.TabIndex = 6
        Me.PNL_OpenModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_OpenModelBanner
        '
        Me.PNL_OpenModelBanner.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_OpenModelBanner.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_OpenModelBanner.Caption = "  OPEN A MODEL"
        Me.PNL_OpenModelBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_OpenModelBanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PNL_OpenModelBanner.ForeColor = System.Drawing.Color.White
        Me.PNL_OpenModelBanner.GradientAngle = 90.0!
        Me.PNL_OpenModelBanner.GradientButtonHoverDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_OpenModelBanner.GradientButtonHoverLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_OpenModelBanner.GradientButtonNormalDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_OpenModelBanner.GradientButtonNormalLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_OpenModelBanner.Location = New System.Drawing.Point(0, 0)
        Me.PNL_OpenModelBanner.Name = "PNL_OpenModelBanner"
        Me.PNL_OpenModelBanner.Size = New System.Drawing.Size(325, 39)
        Me.PNL_OpenModelBanner.TabIndex = 8
        Me.PNL_OpenModelBanner.Text = "  OPEN A MODEL"
        Me.PNL_OpenModelBanner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_ShowExamples
        '
        Me.BTN_ShowExamples.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_ShowExamples.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ShowExamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ShowExamples.Location = New System.Drawing.Point(62, 355)
        Me.BTN_ShowExamples.Name = "BTN_ShowExamples"
        Me.BTN_ShowExamples.Size = New System.Drawing.Size(200, 38)
        Me.BTN_ShowExamples.TabIndex = 7
        Me.BTN_ShowExamples.Text = "Browse to Examples..."
        Me.BTN_ShowExamples.UseVisualStyleBackColor = False
        '
        'BTN_BrowseToFile
        '
        Me.BTN_BrowseToFile.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_BrowseToFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_BrowseToFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_BrowseToFile.Location = New System.Drawing.Point(62, 304)
        Me.BTN_BrowseToFile.Name = "BTN_BrowseToFile"
        Me.BTN_BrowseToFile.Size = New System.Drawing.Size(200, 38)
        Me.BTN_BrowseToFile.TabIndex = 6
        Me.BTN_BrowseToFile.Text = "Browse to a File..."
        Me.BTN_BrowseToFile.UseVisualStyleBackColor = False
        '
        'LBL_OtherFilesHeader
        '
        Me.LBL_OtherFilesHeader.BackColor = System.Drawing.Color.Black
        Me.LBL_OtherFilesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_OtherFilesHeader.Location = New System.Drawing.Point(15, 263)
        Me.LBL_OtherFilesHeader.Name = "LBL_OtherFilesHeader"
        Me.LBL_OtherFilesHeader.Size = New System.Drawing.Size(295, 23)
        Me.LBL_OtherFilesHeader.TabIndex = 5
        Me.LBL_OtherFilesHeader.Text = "  Other Files"
        Me.LBL_OtherFilesHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LLBL_File3
        '
        Me.LLBL_File3.AutoEllipsis = True
        Me.LLBL_File3.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_File3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_File3.ForeColor = System.Drawing.Color.Black
        Me.LLBL_File3.Location = New System.Drawing.Point(27, 215)
        Me.LLBL_File3.Name = "LLBL_File3"
        Me.LLBL_File3.Size = New System.Drawing.Size(216, 39)
        Me.LLBL_File3.TabIndex = 4
        Me.LLBL_File3.TabStop = True
        Me.LLBL_File3.Text = "D:\Fathom Data\Pump System.fth"
        Me.LLBL_File3.Visible = False
        '
        'LLBL_File2
        '
        Me.LLBL_File2.AutoEllipsis = True
        Me.LLBL_File2.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_File2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_File2.ForeColor = System.Drawing.Color.Black
        Me.LLBL_File2.Location = New System.Drawing.Point(27, 155)
        Me.LLBL_File2.Name = "LLBL_File2"
        Me.LLBL_File2.Size = New System.Drawing.Size(216, 39)
        Me.LLBL_File2.TabIndex = 3
        Me.LLBL_File2.TabStop = True
        Me.LLBL_File2.Text = "C:\Contoso Products\Contoso Fathom 8.0\My Files\Control Valve.fth"
        Me.LLBL_File2.Visible = False
        '
        'LBL_MyFilesHeader
        '
        Me.LBL_MyFilesHeader.BackColor = System.Drawing.Color.Black
        Me.LBL_MyFilesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_MyFilesHeader.Location = New System.Drawing.Point(15, 55)
        Me.LBL_MyFilesHeader.Name = "LBL_MyFilesHeader"
        Me.LBL_MyFilesHeader.Size = New System.Drawing.Size(295, 23)
        Me.LBL_MyFilesHeader.TabIndex = 0
        Me.LBL_MyFilesHeader.Text = "  My Files"
        Me.LBL_MyFilesHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LLBL_File1
        '
        Me.LLBL_File1.AutoEllipsis = True
        Me.LLBL_File1.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_File1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_File1.ForeColor = System.Drawing.Color.Black
        Me.LLBL_File1.LinkColor = System.Drawing.Color.Black
        Me.LLBL_File1.Location = New System.Drawing.Point(27, 96)
        Me.LLBL_File1.Name = "LLBL_File1"
        Me.LLBL_File1.Size = New System.Drawing.Size(216, 39)
        Me.LLBL_File1.TabIndex = 1
        Me.LLBL_File1.TabStop = True
        Me.LLBL_File1.Text = "C:\Contoso Products\fsfsdfs\sfsdf\\long name break\Contoso Fathom 8.0\My Files\Test1.fth"
        Me.LLBL_File1.Visible = False
        Me.LLBL_File1.VisitedLinkColor = System.Drawing.Color.Black
        '
        'PNL_Helps
        '
        Me.PNL_Helps.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_Helps.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_Helps.Caption = ""
        Me.PNL_Helps.Controls.Add(Me.LLBL_HIWebsite)
        Me.PNL_Helps.Controls.Add(Me.LBL_VerAndDate)
        Me.PNL_Helps.Controls.Add(Me.LBL_CurrentlyUsing)
        Me.PNL_Helps.Controls.Add(Me.LLBL_LatestRelease)
        Me.PNL_Helps.Controls.Add(Me.LBL_ProductInfoHeader)
        Me.PNL_Helps.Controls.Add(Me.LLBL_ExampleHelpEnglish)
        Me.PNL_Helps.Controls.Add(Me.Label2)
        Me.PNL_Helps.Controls.Add(Me.LBL_OpenHelpFile)
        Me.PNL_Helps.Controls.Add(Me.LLBL_AppHelpFileEng)
        Me.PNL_Helps.Controls.Add(Me.LBL_HelpFilesHeader)
        Me.PNL_Helps.Controls.Add(Me.PNL_GettingHelpBanner)
        Me.PNL_Helps.Dock = System.Windows.Forms.DockStyle.Right
        Me.PNL_Helps.GradientAngle = 90.0!
        Me.PNL_Helps.GradientButtonHoverDark = System.Drawing.SystemColors.Info
        Me.PNL_Helps.GradientButtonHoverLight = System.Drawing.SystemColors.Info
        Me.PNL_Helps.GradientButtonNormalDark = System.Drawing.SystemColors.Window
        Me.PNL_Helps.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_Helps.Location = New System.Drawing.Point(697, 293)
        Me.PNL_Helps.Name = "PNL_Helps"
        Me.PNL_Helps.Size = New System.Drawing.Size(325, 420)
        Me.PNL_Helps.TabIndex = 4
        Me.PNL_Helps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LLBL_HIWebsite
        '
        Me.LLBL_HIWebsite.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_HIWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_HIWebsite.ForeColor = System.Drawing.Color.Black
        Me.LLBL_HIWebsite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LLBL_HIWebsite.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_HIWebsite.Location = New System.Drawing.Point(30, 169)
        Me.LLBL_HIWebsite.Name = "LLBL_HIWebsite"
        Me.LLBL_HIWebsite.Size = New System.Drawing.Size(224, 25)
        Me.LLBL_HIWebsite.TabIndex = 47
        Me.LLBL_HIWebsite.TabStop = True
        Me.LLBL_HIWebsite.Text = "Visit the Fabrikam Standards Council Website"
        Me.LLBL_HIWebsite.Visible = False
        '
        'LBL_VerAndDate
        '
        Me.LBL_VerAndDate.BackColor = System.Drawing.Color.Transparent
        Me.LBL_VerAndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_VerAndDate.ForeColor = System.Drawing.Color.Black
        Me.LBL_VerAndDate.Location = New System.Drawing.Point(55, 132)
        Me.LBL_VerAndDate.Name = "LBL_VerAndDate"
        Me.LBL_VerAndDate.Size = New System.Drawing.Size(204, 44)
        Me.LBL_VerAndDate.TabIndex = 46
        Me.LBL_VerAndDate.Text = "Fathom 8.0 (2012.01.20)"
        '
        'LBL_CurrentlyUsing
        '
        Me.LBL_CurrentlyUsing.AutoSize = True
        Me.LBL_CurrentlyUsing.BackColor = System.Drawing.Color.Transparent
        Me.LBL_CurrentlyUsing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_CurrentlyUsing.ForeColor = System.Drawing.Color.Black
        Me.LBL_CurrentlyUsing.Location = New System.Drawing.Point(55, 112)
        Me.LBL_CurrentlyUsing.Name = "LBL_CurrentlyUsing"
        Me.LBL_CurrentlyUsing.Size = New System.Drawing.Size(151, 16)
        Me.LBL_CurrentlyUsing.TabIndex = 45
        Me.LBL_CurrentlyUsing.Text = "You are Currently Using:"
        '
        'LLBL_LatestRelease
        '
        Me.LLBL_LatestRelease.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_LatestRelease.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_LatestRelease.ForeColor = System.Drawing.Color.Black
        Me.LLBL_LatestRelease.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LLBL_LatestRelease.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_LatestRelease.Location = New System.Drawing.Point(30, 88)
        Me.LLBL_LatestRelease.Name = "LLBL_LatestRelease"
        Me.LLBL_LatestRelease.Size = New System.Drawing.Size(224, 25)
        Me.LLBL_LatestRelease.TabIndex = 44
        Me.LLBL_LatestRelease.TabStop = True
        Me.LLBL_LatestRelease.Text = "Check for Latest Release"
        '
        'LBL_ProductInfoHeader
        '
        Me.LBL_ProductInfoHeader.BackColor = System.Drawing.Color.Black
        Me.LBL_ProductInfoHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_ProductInfoHeader.ForeColor = System.Drawing.Color.White
        Me.LBL_ProductInfoHeader.Location = New System.Drawing.Point(15, 55)
        Me.LBL_ProductInfoHeader.Name = "LBL_ProductInfoHeader"
        Me.LBL_ProductInfoHeader.Size = New System.Drawing.Size(295, 23)
        Me.LBL_ProductInfoHeader.TabIndex = 43
        Me.LBL_ProductInfoHeader.Text = "  Product Information"
        Me.LBL_ProductInfoHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LLBL_ExampleHelpEnglish
        '
        Me.LLBL_ExampleHelpEnglish.AutoEllipsis = True
        Me.LLBL_ExampleHelpEnglish.AutoSize = True
        Me.LLBL_ExampleHelpEnglish.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_ExampleHelpEnglish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_ExampleHelpEnglish.ForeColor = System.Drawing.Color.Black
        Me.LLBL_ExampleHelpEnglish.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_ExampleHelpEnglish.Location = New System.Drawing.Point(173, 292)
        Me.LLBL_ExampleHelpEnglish.Name = "LLBL_ExampleHelpEnglish"
        Me.LLBL_ExampleHelpEnglish.Size = New System.Drawing.Size(135, 16)
        Me.LLBL_ExampleHelpEnglish.TabIndex = 41
        Me.LLBL_ExampleHelpEnglish.TabStop = True
        Me.LLBL_ExampleHelpEnglish.Text = "(US Customary Units)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(29, 292)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 19)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Open Example Help File with Descriptions"
        '
        'LBL_OpenHelpFile
        '
        Me.LBL_OpenHelpFile.AutoSize = True
        Me.LBL_OpenHelpFile.BackColor = System.Drawing.Color.Transparent
        Me.LBL_OpenHelpFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_OpenHelpFile.ForeColor = System.Drawing.Color.Black
        Me.LBL_OpenHelpFile.Location = New System.Drawing.Point(29, 267)
        Me.LBL_OpenHelpFile.Name = "LBL_OpenHelpFile"
        Me.LBL_OpenHelpFile.Size = New System.Drawing.Size(98, 16)
        Me.LBL_OpenHelpFile.TabIndex = 39
        Me.LBL_OpenHelpFile.Text = "Open Help File"
        '
        'LLBL_AppHelpFileEng
        '
        Me.LLBL_AppHelpFileEng.AutoEllipsis = True
        Me.LLBL_AppHelpFileEng.AutoSize = True
        Me.LLBL_AppHelpFileEng.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_AppHelpFileEng.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_AppHelpFileEng.ForeColor = System.Drawing.Color.Black
        Me.LLBL_AppHelpFileEng.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_AppHelpFileEng.Location = New System.Drawing.Point(173, 267)
        Me.LLBL_AppHelpFileEng.Name = "LLBL_AppHelpFileEng"
        Me.LLBL_AppHelpFileEng.Size = New System.Drawing.Size(135, 16)
        Me.LLBL_AppHelpFileEng.TabIndex = 38
        Me.LLBL_AppHelpFileEng.TabStop = True
        Me.LLBL_AppHelpFileEng.Text = "(US Customary Units)"
        '
        'LBL_HelpFilesHeader
        '
        Me.LBL_HelpFilesHeader.BackColor = System.Drawing.Color.Black
        Me.LBL_HelpFilesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_HelpFilesHeader.ForeColor = System.Drawing.Color.White
        Me.LBL_HelpFilesHeader.Location = New System.Drawing.Point(15, 228)
        Me.LBL_HelpFilesHeader.Name = "LBL_HelpFilesHeader"
        Me.LBL_HelpFilesHeader.Size = New System.Drawing.Size(295, 23)
        Me.LBL_HelpFilesHeader.TabIndex = 34
        Me.LBL_HelpFilesHeader.Text = "  Help Files"
        Me.LBL_HelpFilesHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_GettingHelpBanner
        '
        Me.PNL_GettingHelpBanner.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_GettingHelpBanner.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_GettingHelpBanner.Caption = "  GETTING HELP"
        Me.PNL_GettingHelpBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_GettingHelpBanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PNL_GettingHelpBanner.ForeColor = System.Drawing.Color.White
        Me.PNL_GettingHelpBanner.GradientAngle = 90.0!
        Me.PNL_GettingHelpBanner.GradientButtonHoverDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_GettingHelpBanner.GradientButtonHoverLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_GettingHelpBanner.GradientButtonNormalDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_GettingHelpBanner.GradientButtonNormalLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_GettingHelpBanner.Location = New System.Drawing.Point(0, 0)
        Me.PNL_GettingHelpBanner.Name = "PNL_GettingHelpBanner"
        Me.PNL_GettingHelpBanner.Size = New System.Drawing.Size(325, 39)
        Me.PNL_GettingHelpBanner.TabIndex = 1
        Me.PNL_GettingHelpBanner.Text = "  GETTING HELP"
        Me.PNL_GettingHelpBanner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RenveviaPanel1
        '
        Me.RenveviaPanel1.BorderColorDark = System.Drawing.Color.Empty
        Me.RenveviaPanel1.BorderColorLight = System.Drawing.SystemColors.Window
        Me.RenveviaPanel1.Caption = ""
        Me.RenveviaPanel1.Controls.Add(Me.LBL_Copyright)
        Me.RenveviaPanel1.Controls.Add(Me.LBL_AboutText)
        Me.RenveviaPanel1.Controls.Add(Me.IMG_RENVEVIALogo)
        Me.RenveviaPanel1.Controls.Add(Me.PictureBox2)
        Me.RenveviaPanel1.Controls.Add(Me.PNL_AboutBanner)
        Me.RenveviaPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RenveviaPanel1.GradientAngle = 90.0!
        Me.RenveviaPanel1.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.RenveviaPanel1.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.RenveviaPanel1.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.RenveviaPanel1.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.RenveviaPanel1.Location = New System.Drawing.Point(0, 0)
        Me.RenveviaPanel1.Name = "RenveviaPanel1"
        Me.RenveviaPanel1.Size = New System.Drawing.Size(1022, 293)
        Me.RenveviaPanel1.TabIndex = 2
        Me.RenveviaPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_Copyright
        '
        Me.LBL_Copyright.AutoSize = True
        Me.LBL_Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Copyright.Location = New System.Drawing.Point(103, 210)
        Me.LBL_Copyright.MaximumSize = New System.Drawing.Size(380, 0)
        Me.LBL_Copyright.Name = "LBL_Copyright"
        Me.LBL_Copyright.Size = New System.Drawing.Size(89, 16)
        Me.LBL_Copyright.TabIndex = 37
        Me.LBL_Copyright.Text = "Copyright Info"
        '
        'LBL_AboutText
        '
        Me.LBL_AboutText.AutoSize = True
        Me.LBL_AboutText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_AboutText.Location = New System.Drawing.Point(500, 53)
        Me.LBL_AboutText.MaximumSize = New System.Drawing.Size(487, 0)
        Me.LBL_AboutText.Name = "LBL_AboutText"
        Me.LBL_AboutText.Size = New System.Drawing.Size(477, 40)
        Me.LBL_AboutText.TabIndex = 35
        Me.LBL_AboutText.Text = "Label1 sdfn sdfsldkfj sldkfj sdlf sdlfkj sdlfkj sdlfkjs dlfkj ls lskjd flksjd flsk" & _
            "jdf lsdkfj lsdfkj sldfkj sldfkj sldfkjs dlfkj "
        '
        'IMG_RENVEVIALogo
        '
        Me.IMG_RENVEVIALogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_RENVEVIALogo.Image = My.Resources.Resources.AFT_2CLR_EVF
        Me.IMG_RENVEVIALogo.Location = New System.Drawing.Point(14, 201)
        Me.IMG_RENVEVIALogo.Name = "IMG_RENVEVIALogo"
        Me.IMG_RENVEVIALogo.Size = New System.Drawing.Size(83, 70)
        Me.IMG_RENVEVIALogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.IMG_RENVEVIALogo.TabIndex = 31
        Me.IMG_RENVEVIALogo.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = My.Resources.Resources.PSIM_Banner
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(489, 185)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'PNL_AboutBanner
        '
        Me.PNL_AboutBanner.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_AboutBanner.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_AboutBanner.Caption = "   ABOUT CONTOSO FATHOM"
        Me.PNL_AboutBanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PNL_AboutBanner.ForeColor = System.Drawing.Color.White
        Me.PNL_AboutBanner.GradientAngle = 90.0!
        Me.PNL_AboutBanner.GradientButtonHoverDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_AboutBanner.GradientButtonHoverLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_AboutBanner.GradientButtonNormalDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_AboutBanner.GradientButtonNormalLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_AboutBanner.Location = New System.Drawing.Point(495, 0)
        Me.PNL_AboutBanner.Name = "PNL_AboutBanner"
        Me.PNL_AboutBanner.Size = New System.Drawing.Size(525, 39)
        Me.PNL_AboutBanner.TabIndex = 29
        Me.PNL_AboutBanner.Text = "   ABOUT CONTOSO FATHOM"
        Me.PNL_AboutBanner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PSIMStartupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1022, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.PNL_QuickStart)
        Me.Controls.Add(Me.PNL_OpenModel)
        Me.Controls.Add(Me.PNL_Helps)
        Me.Controls.Add(Me.RenveviaPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "PSIMStartupForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.PNL_QuickStart.ResumeLayout(False)
        Me.PNL_QuickStartOptions.ResumeLayout(False)
        Me.FRM_O1_Units.ResumeLayout(False)
        Me.FRM_O1_Units.PerformLayout()
        Me.FRM_O1_Fluid.ResumeLayout(False)
        Me.FRM_O1_Fluid.PerformLayout()
        Me.PNL_OpenModel.ResumeLayout(False)
        Me.PNL_Helps.ResumeLayout(False)
        Me.PNL_Helps.PerformLayout()
        Me.RenveviaPanel1.ResumeLayout(False)
        Me.RenveviaPanel1.PerformLayout()
        CType(Me.IMG_RENVEVIALogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RenveviaPanel1 As RENVEVIAPanel
    Friend WithEvents PNL_QuickStart As RENVEVIAPanel
    Friend WithEvents PNL_Helps As RENVEVIAPanel
    Friend WithEvents PNL_QuickStartBanner As RENVEVIAPanel
    Friend WithEvents PNL_AboutBanner As RENVEVIAPanel
    Friend WithEvents PNL_QuickStartOptions As RENVEVIAPanel
    Friend WithEvents FRM_O1_Fluid As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_O1_NoFluid As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_O1_Water As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_O1_BuildModel As System.Windows.Forms.Button
    Friend WithEvents PNL_GettingHelpBanner As RENVEVIAPanel
    Friend WithEvents LLBL_ExampleHelpEnglish As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LBL_OpenHelpFile As System.Windows.Forms.Label
    Friend WithEvents LLBL_AppHelpFileEng As System.Windows.Forms.LinkLabel
    Friend WithEvents LBL_HelpFilesHeader As System.Windows.Forms.Label
    Friend WithEvents CMB_O1_TemperatureUnits As AFTComboBox
    Friend WithEvents TXT_O1_Temperature As System.Windows.Forms.TextBox
    Friend WithEvents LBL_O1_FluidTemperature As System.Windows.Forms.Label
    Friend WithEvents LBL_ProductInfoHeader As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_VerAndDate As System.Windows.Forms.Label
    Friend WithEvents LBL_CurrentlyUsing As System.Windows.Forms.Label
    Friend WithEvents LLBL_LatestRelease As System.Windows.Forms.LinkLabel
    Friend WithEvents PNL_OpenModel As RENVEVIAPanel
    Friend WithEvents BTN_ShowExamples As System.Windows.Forms.Button
    Friend WithEvents BTN_BrowseToFile As System.Windows.Forms.Button
    Friend WithEvents LBL_OtherFilesHeader As System.Windows.Forms.Label
    Friend WithEvents LLBL_File3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LLBL_File2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LBL_MyFilesHeader As System.Windows.Forms.Label
    Friend WithEvents LLBL_File1 As System.Windows.Forms.LinkLabel
    Friend WithEvents PNL_OpenModelBanner As RENVEVIAPanel
    Public WithEvents IMG_RENVEVIALogo As System.Windows.Forms.PictureBox
    Friend WithEvents LLBL_HIWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents FRM_O1_Units As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_O1_UnitSystem_BothUS As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_O1_UnitSystem_BothMetric As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_AboutText As System.Windows.Forms.Label
    Friend WithEvents LBL_Copyright As System.Windows.Forms.Label

End Class
