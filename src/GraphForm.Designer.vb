Option Compare Text

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim RangeControlRange1 As DevExpress.XtraEditors.RangeControlRange = New DevExpress.XtraEditors.RangeControlRange()
        Dim SwiftPlotDiagram1 As DevExpress.XtraCharts.SwiftPlotDiagram = New DevExpress.XtraCharts.SwiftPlotDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SwiftPlotSeriesView1 As DevExpress.XtraCharts.SwiftPlotSeriesView = New DevExpress.XtraCharts.SwiftPlotSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SwiftPlotSeriesView2 As DevExpress.XtraCharts.SwiftPlotSeriesView = New DevExpress.XtraCharts.SwiftPlotSeriesView()
        Dim LineSeriesView3 As DevExpress.XtraCharts.LineSeriesView = New DevExpress.XtraCharts.LineSeriesView()
        Dim ChartTitle3 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphForm))
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node2")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node3")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node4")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node0", New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode6, TreeNode7})
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node5")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node6")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node7")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node8")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1", New System.Windows.Forms.TreeNode() {TreeNode9, TreeNode10, TreeNode11, TreeNode12})
        Me.RangeControl1 = New DevExpress.XtraEditors.RangeControl()
        Me.GRA_Data = New DevExpress.XtraCharts.ChartControl()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.LBL_TimeStepHeader = New System.Windows.Forms.Label()
        Me.LBL_Time = New System.Windows.Forms.Label()
        Me.LBL_TimeHeader = New System.Windows.Forms.Label()
        Me.BTN_DefaultSpeed = New System.Windows.Forms.Button()
        Me.btnError = New System.Windows.Forms.Button()
        Me.BTN_Play = New System.Windows.Forms.Button()
        Me.BTN_Record = New System.Windows.Forms.Button()
        Me.btn_Stop = New System.Windows.Forms.Button()
        Me.BTN_Pause = New System.Windows.Forms.Button()
        Me.BTN_NextStep = New System.Windows.Forms.Button()
        Me.BTN_PreviousStep = New System.Windows.Forms.Button()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.tb_gr_ShowPointMarkers = New C1.Win.C1Command.C1Command()
        Me.tb_GR_SelectGraphData = New C1.Win.C1Command.C1Command()
        Me.tb_GR_Copy = New C1.Win.C1Command.C1Command()
        Me.tb_GR_CopyData = New C1.Win.C1Command.C1Command()
        Me.tb_gr_ShowData = New C1.Win.C1Command.C1Command()
        Me.tb_Gr_Label = New C1.Win.C1Command.C1Command()
        Me.tb_Gr_ShowJctOverlay = New C1.Win.C1Command.C1Command()
        Me.tb_GR_Legend = New C1.Win.C1Command.C1Command()
        Me.tb_gr_SaveAs = New C1.Win.C1Command.C1Command()
        Me.tb_gr_Save = New C1.Win.C1Command.C1Command()
        Me.tb_gr_SaveOverwrite = New C1.Win.C1Command.C1Command()
        Me.tb_gr_LegendShowCheckMarks = New C1.Win.C1Command.C1Command()
        Me.tb_gr_CrossHair = New C1.Win.C1Command.C1Command()
        Me.tb_gr_ShowRangeFinder = New C1.Win.C1Command.C1Command()
        Me.tb_gr_Zoom100 = New C1.Win.C1Command.C1Command()
        Me.cmFormat = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FormatQuick = New C1.Win.C1Command.C1Command()
        Me.tb_Gr_FmtTitleLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_Gr_FmtTitle = New C1.Win.C1Command.C1Command()
        Me.tb_Gr_FmtAxisXLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_Gr_FmtAxisX = New C1.Win.C1Command.C1Command()
        Me.tb_gr_FmtAxisYLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FmtAxisY = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink24 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FmtAxisY2 = New C1.Win.C1Command.C1Command()
        Me.tb_gr_FmtLegendLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FmtLegend = New C1.Win.C1Command.C1Command()
        Me.tb_gr_FmtPlotLinesLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FmtPlotLines = New C1.Win.C1Command.C1Command()
        Me.tb_gr_FontGetLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FontGet = New C1.Win.C1Command.C1Command()
        Me.tb_ResetLastLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_ResetLast = New C1.Win.C1Command.C1Command()
        Me.tb_ResetDefaultLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_ResetDefault = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink19 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_TimeShow = New C1.Win.C1Command.C1Command()
        Me.cmGraph = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandLink17 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink33 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_GenerationDetails = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendLinkXX = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendShowCheckMarksLinkXX = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_CrossHairLink = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink14 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_ExportExcelLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_ExportExcel = New C1.Win.C1Command.C1Command()
        Me.cmGraphObject = New C1.Win.C1Command.C1ContextMenu()
        Me.tb_gr_TextLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_Text = New C1.Win.C1Command.C1CommandControl()
        Me.tb_gr_FontLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_Font = New C1.Win.C1Command.C1CommandControl()
        Me.tb_gr_ScaleLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_Scale = New C1.Win.C1Command.C1CommandControl()
        Me.tb_GR_LegendLinkX = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendShowCheckMarksLinkX = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendAlignLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendAlign = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandLink34 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendDirection = New C1.Win.C1Command.C1Command()
        Me.tb_ResetLink = New C1.Win.C1Command.C1CommandLink()
        Me.cmAnnot = New C1.Win.C1Command.C1ContextMenu()
        Me.tb_Gr_LabelLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_DeleteAnnotLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_DeleteAnnot = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink29 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_CreateAnnotationforPoint = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink27 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_AddToPFATable = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink32 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_RemoveFromPFATable = New C1.Win.C1Command.C1Command()
        Me.tb_gr_Series = New C1.Win.C1Command.C1Command()
        Me.tb_gr_FormatDetail = New C1.Win.C1Command.C1Command()
        Me.tb_gr_showhide = New C1.Win.C1Command.C1Command()
        Me.tb_gr_AddNewTab = New C1.Win.C1Command.C1Command()
        Me.cmData = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandLink28 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FindMaximum = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink26 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FindMinimum = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink25 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink21 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_CopyPoint = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink22 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_CopySeries = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink20 = New C1.Win.C1Command.C1CommandLink()
        Me.tbtest = New C1.Win.C1Command.C1Command()
        Me.tb_gr_ShowHeader = New C1.Win.C1Command.C1Command()
        Me.tb_gr_GraphGuide = New C1.Win.C1Command.C1Command()
        Me.cmTimeLabel = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandLink23 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink31 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_TimeDecimalPlaces = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandLink30 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_timeFontSize = New C1.Win.C1Command.C1CommandControl()
        Me.tb_gr_TimeResetLink32 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_TimeReset = New C1.Win.C1Command.C1Command()
        Me.tb_gr_timeUnits = New C1.Win.C1Command.C1CommandMenu()
        Me.tb_gr_TimeDecimals = New C1.Win.C1Command.C1CommandControl()
        Me.cmPFA = New C1.Win.C1Command.C1ContextMenu()
        Me.tb_gr_RemoveFromPFATableLink = New C1.Win.C1Command.C1CommandLink()
        Me.lblAnimation = New System.Windows.Forms.Label()
        Me.lstData = New System.Windows.Forms.TreeView()
        Me.pnlScale = New System.Windows.Forms.Panel()
        Me.chkLogarithmic = New System.Windows.Forms.CheckBox()
        Me.txtMinor = New System.Windows.Forms.TextBox()
        Me.txtMajor = New System.Windows.Forms.TextBox()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.txtMin = New System.Windows.Forms.TextBox()
        Me.chkAutoScale = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblLogarithmic = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.txtGr = New System.Windows.Forms.TextBox()
        Me.pnlFont = New System.Windows.Forms.Panel()
        Me.tbL = New AFTTrackBar()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.pnlLegend = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.caBR = New RENVEVIAContentAlign()
        Me.caMC = New RENVEVIAContentAlign()
        Me.caBL = New RENVEVIAContentAlign()
        Me.caTR = New RENVEVIAContentAlign()
        Me.caMR = New RENVEVIAContentAlign()
        Me.caML = New RENVEVIAContentAlign()
        Me.caTL = New RENVEVIAContentAlign()
        Me.caTC = New RENVEVIAContentAlign()
        Me.caBC = New RENVEVIAContentAlign()
        Me.pnlGraph = New System.Windows.Forms.Panel()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.panelData = New System.Windows.Forms.Panel()
        Me.pnlTimeDecimals = New System.Windows.Forms.Panel()
        Me.tbTimeDecimals = New AFTTrackBar()
        Me.lblTimeDecimals = New System.Windows.Forms.Label()
        Me.pnlFontTime = New System.Windows.Forms.Panel()
        Me.tblTime = New AFTTrackBar()
        Me.lblFontTime = New System.Windows.Forms.Label()
        Me.pnlMultiGraph = New System.Windows.Forms.Panel()
        Me.FRM_Animation = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnl_Step = New System.Windows.Forms.Panel()
        Me.sld_AnimateTime = New AFTTrackBar()
        Me.pnl_TimeSpeed = New System.Windows.Forms.Panel()
        Me.pnl_Speed = New System.Windows.Forms.Panel()
        Me.sld_AnimateSpeed = New AFTTrackBar()
        Me.LBL_Slower = New System.Windows.Forms.Label()
        Me.LBL_Faster = New System.Windows.Forms.Label()
        Me.pnl_Time = New System.Windows.Forms.Panel()
        Me.tsb_Graph_Results = New C1.Win.C1Command.C1ToolBar()
        Me.C1CommandLink16 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_GR_CopyLNK = New C1.Win.C1Command.C1CommandLink()
        Me.tb_GR_CopyDataLNK = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_ShowDataLNK = New C1.Win.C1Command.C1CommandLink()
        Me.tb_Gr_LabelLNK = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink15 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_GR_LegendLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_LegendShowCheckMarksLink5 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_CrossHairLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_ShowRangeFinderLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_Gr_ShowJctOverlayLNK = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink18 = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_FormatLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_SaveAsLink = New C1.Win.C1Command.C1CommandLink()
        Me.tb_gr_SaveLink = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandDockTop = New C1.Win.C1Command.C1CommandDock()
        Me.tb_gr_GraphGuideLink = New C1.Win.C1Command.C1CommandLink()
        Me.tsb_GraphGuide = New C1.Win.C1Command.C1ToolBar()
        Me.Tim_GraphGuide = New System.Windows.Forms.Timer(Me.components)
        Me.TimRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTime = New System.Windows.Forms.Panel()
        Me.tt_graph = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.RangeControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRA_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SwiftPlotDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SwiftPlotSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SwiftPlotSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScale.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlText.SuspendLayout()
        Me.pnlFont.SuspendLayout()
        Me.pnlLegend.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlGraph.SuspendLayout()
        Me.panelData.SuspendLayout()
        Me.pnlTimeDecimals.SuspendLayout()
        Me.pnlFontTime.SuspendLayout()
        Me.pnlMultiGraph.SuspendLayout()
        Me.FRM_Animation.SuspendLayout()
        Me.pnl_Step.SuspendLayout()
        Me.pnl_TimeSpeed.SuspendLayout()
        Me.pnl_Speed.SuspendLayout()
        Me.pnl_Time.SuspendLayout()
        CType(Me.C1CommandDockTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDockTop.SuspendLayout()
        Me.pnlTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'RangeControl1
        '
        Me.RangeControl1.Client = Me.GRA_Data
        Me.RangeControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RangeControl1.Location = New System.Drawing.Point(0, 322)
        Me.RangeControl1.Name = "RangeControl1"
        RangeControlRange1.Maximum = CType(4.266666666666667R, Double)
        RangeControlRange1.Minimum = CType(-0.26666666666666666R, Double)
        RangeControlRange1.Owner = Me.RangeControl1
        Me.RangeControl1.SelectedRange = RangeControlRange1
        Me.RangeControl1.Size = New System.Drawing.Size(971, 90)
        Me.RangeControl1.TabIndex = 25
        Me.RangeControl1.Text = "RangeControl1"
        Me.RangeControl1.Visible = False
        Me.RangeControl1.VisibleRangeMaximumScaleFactor = 1.0R
        '
        'GRA_Data
        '
        Me.GRA_Data.AppearanceNameSerializable = "Pastel Kit"
        Me.GRA_Data.BackColor = System.Drawing.Color.White
        Me.GRA_Data.BorderOptions.Color = System.Drawing.Color.White
        Me.GRA_Data.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.GRA_Data.CacheToMemory = True
        Me.GRA_Data.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.GRA_Data.CrosshairOptions.CrosshairLabelMode = DevExpress.XtraCharts.CrosshairLabelMode.ShowForEachSeries
        Me.GRA_Data.CrosshairOptions.ShowArgumentLine = False
        SwiftPlotDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        SwiftPlotDiagram1.AxisX.VisualRange.Auto = False
        SwiftPlotDiagram1.AxisX.VisualRange.MaxValueSerializable = "4.26666666666667"
        SwiftPlotDiagram1.AxisX.VisualRange.MinValueSerializable = "-0.266666666666667"
        SwiftPlotDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        Me.GRA_Data.Diagram = SwiftPlotDiagram1
        Me.GRA_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRA_Data.Legend.AlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Right
        Me.GRA_Data.Legend.AlignmentVertical = DevExpress.XtraCharts.LegendAlignmentVertical.Bottom
        Me.GRA_Data.Legend.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.GRA_Data.Legend.TextColor = System.Drawing.Color.DimGray
        Me.GRA_Data.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.GRA_Data.Location = New System.Drawing.Point(0, 0)
        Me.GRA_Data.Name = "GRA_Data"
        Me.GRA_Data.Padding.Bottom = 20
        Me.GRA_Data.Padding.Left = 20
        Me.GRA_Data.Padding.Right = 20
        Me.GRA_Data.Padding.Top = 20
        Me.GRA_Data.RefreshDataOnRepaint = False
        Me.GRA_Data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Series1.Name = "Series 1"
        Series1.View = SwiftPlotSeriesView1
        Series2.Name = "Series 2"
        Series2.View = SwiftPlotSeriesView2
        Me.GRA_Data.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        Me.GRA_Data.SeriesTemplate.View = LineSeriesView3
        Me.GRA_Data.Size = New System.Drawing.Size(971, 322)
        Me.GRA_Data.TabIndex = 17
        ChartTitle3.Antialiasing = False
        ChartTitle3.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartTitle3.Text = ""
        ChartTitle3.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GRA_Data.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle3})
        '
        'LBL_TimeStep
        '
        Me.LBL_TimeStep.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBL_TimeStep.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStep.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_TimeStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStep.Location = New System.Drawing.Point(151, 4)
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.LBL_TimeStep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStep.Size = New System.Drawing.Size(36, 15)
        Me.LBL_TimeStep.TabIndex = 9
        Me.LBL_TimeStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_TimeStepHeader
        '
        Me.LBL_TimeStepHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_TimeStepHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepHeader.Location = New System.Drawing.Point(114, 4)
        Me.LBL_TimeStepHeader.Name = "LBL_TimeStepHeader"
        Me.LBL_TimeStepHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStepHeader.Size = New System.Drawing.Size(37, 15)
        Me.LBL_TimeStepHeader.TabIndex = 8
        Me.LBL_TimeStepHeader.Text = "Step:"
        Me.LBL_TimeStepHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Time
        '
        Me.LBL_Time.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBL_Time.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Time.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_Time.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Time.Location = New System.Drawing.Point(37, 4)
        Me.LBL_Time.MinimumSize = New System.Drawing.Size(57, 15)
        Me.LBL_Time.Name = "LBL_Time"
        Me.LBL_Time.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Time.Size = New System.Drawing.Size(77, 15)
        Me.LBL_Time.TabIndex = 7
        Me.LBL_Time.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_TimeHeader
        '
        Me.LBL_TimeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_TimeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeHeader.Location = New System.Drawing.Point(3, 4)
        Me.LBL_TimeHeader.Name = "LBL_TimeHeader"
        Me.LBL_TimeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeHeader.Size = New System.Drawing.Size(34, 15)
        Me.LBL_TimeHeader.TabIndex = 6
        Me.LBL_TimeHeader.Text = "Time:"
        Me.LBL_TimeHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_DefaultSpeed
        '
        Me.BTN_DefaultSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DefaultSpeed.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_DefaultSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DefaultSpeed.Location = New System.Drawing.Point(337, 0)
        Me.BTN_DefaultSpeed.Name = "BTN_DefaultSpeed"
        Me.BTN_DefaultSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DefaultSpeed.Size = New System.Drawing.Size(50, 23)
        Me.BTN_DefaultSpeed.TabIndex = 13
        Me.BTN_DefaultSpeed.Text = "Default"
        Me.BTN_DefaultSpeed.UseVisualStyleBackColor = False
        '
        'btnError
        '
        Me.btnError.BackColor = System.Drawing.Color.White
        Me.btnError.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnError.Image = My.Resources.Resources.aft16_warning_yellowTriangle
        Me.btnError.Location = New System.Drawing.Point(608, 65)
        Me.btnError.Name = "btnError"
        Me.btnError.Size = New System.Drawing.Size(28, 25)
        Me.btnError.TabIndex = 31
        Me.btnError.UseVisualStyleBackColor = False
        '
        'BTN_Play
        '
        Me.BTN_Play.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Play.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Play.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Play.Image = CType(resources.GetObject("BTN_Play.Image"), System.Drawing.Image)
        Me.BTN_Play.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Play.Location = New System.Drawing.Point(0, 2)
        Me.BTN_Play.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Play.Name = "BTN_Play"
        Me.BTN_Play.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Play.Size = New System.Drawing.Size(53, 26)
        Me.BTN_Play.TabIndex = 0
        Me.BTN_Play.Text = "Play"
        Me.BTN_Play.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_Play.UseVisualStyleBackColor = False
        '
        'BTN_Record
        '
        Me.BTN_Record.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Record.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Record.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Record.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Record.Image = CType(resources.GetObject("BTN_Record.Image"), System.Drawing.Image)
        Me.BTN_Record.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Record.Location = New System.Drawing.Point(53, 2)
        Me.BTN_Record.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Record.Name = "BTN_Record"
        Me.BTN_Record.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Record.Size = New System.Drawing.Size(68, 26)
        Me.BTN_Record.TabIndex = 2
        Me.BTN_Record.Text = "Record"
        Me.BTN_Record.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_Record.UseVisualStyleBackColor = False
        '
        'btn_Stop
        '
        Me.btn_Stop.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Stop.Image = CType(resources.GetObject("btn_Stop.Image"), System.Drawing.Image)
        Me.btn_Stop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Stop.Location = New System.Drawing.Point(121, 2)
        Me.btn_Stop.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_Stop.Name = "btn_Stop"
        Me.btn_Stop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Stop.Size = New System.Drawing.Size(57, 26)
        Me.btn_Stop.TabIndex = 19
        Me.btn_Stop.Text = "Stop"
        Me.btn_Stop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_Stop.UseVisualStyleBackColor = False
        '
        'BTN_Pause
        '
        Me.BTN_Pause.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Pause.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Pause.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Pause.Image = CType(resources.GetObject("BTN_Pause.Image"), System.Drawing.Image)
        Me.BTN_Pause.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Pause.Location = New System.Drawing.Point(178, 2)
        Me.BTN_Pause.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Pause.Name = "BTN_Pause"
        Me.BTN_Pause.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Pause.Size = New System.Drawing.Size(63, 26)
        Me.BTN_Pause.TabIndex = 1
        Me.BTN_Pause.Text = "Pause"
        Me.BTN_Pause.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_Pause.UseVisualStyleBackColor = False
        '
        'BTN_NextStep
        '
        Me.BTN_NextStep.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_NextStep.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_NextStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_NextStep.Image = CType(resources.GetObject("BTN_NextStep.Image"), System.Drawing.Image)
        Me.BTN_NextStep.Location = New System.Drawing.Point(108, 3)
        Me.BTN_NextStep.Name = "BTN_NextStep"
        Me.BTN_NextStep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_NextStep.Size = New System.Drawing.Size(23, 20)
        Me.BTN_NextStep.TabIndex = 5
        Me.BTN_NextStep.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_NextStep.UseVisualStyleBackColor = False
        '
        'BTN_PreviousStep
        '
        Me.BTN_PreviousStep.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_PreviousStep.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_PreviousStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_PreviousStep.Image = CType(resources.GetObject("BTN_PreviousStep.Image"), System.Drawing.Image)
        Me.BTN_PreviousStep.Location = New System.Drawing.Point(3, 3)
        Me.BTN_PreviousStep.Name = "BTN_PreviousStep"
        Me.BTN_PreviousStep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_PreviousStep.Size = New System.Drawing.Size(22, 20)
        Me.BTN_PreviousStep.TabIndex = 3
        Me.BTN_PreviousStep.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_PreviousStep.UseVisualStyleBackColor = False
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ShowPointMarkers)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GR_SelectGraphData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GR_Copy)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GR_CopyData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ShowData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Gr_Label)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Gr_ShowJctOverlay)
        Me.C1CommandHolder1.Commands.Add(Me.tb_GR_Legend)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_SaveAs)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Save)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_SaveOverwrite)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LegendShowCheckMarks)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_CrossHair)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ShowRangeFinder)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Zoom100)
        Me.C1CommandHolder1.Commands.Add(Me.cmFormat)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FontGet)
        Me.C1CommandHolder1.Commands.Add(Me.cmGraph)
        Me.C1CommandHolder1.Commands.Add(Me.cmGraphObject)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LegendAlign)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Font)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Text)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Scale)
        Me.C1CommandHolder1.Commands.Add(Me.cmAnnot)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_DeleteAnnot)
        Me.C1CommandHolder1.Commands.Add(Me.tb_ResetDefault)
        Me.C1CommandHolder1.Commands.Add(Me.tb_ResetLast)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_Series)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Gr_FmtTitle)
        Me.C1CommandHolder1.Commands.Add(Me.tb_Gr_FmtAxisX)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FmtAxisY)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FmtPlotLines)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FmtLegend)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FormatDetail)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_showhide)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FormatQuick)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_AddNewTab)
        Me.C1CommandHolder1.Commands.Add(Me.cmData)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_CopyPoint)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_CopySeries)
        Me.C1CommandHolder1.Commands.Add(Me.tbtest)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FmtAxisY2)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ShowHeader)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GraphGuide)
        Me.C1CommandHolder1.Commands.Add(Me.cmTimeLabel)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_TimeShow)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_timeUnits)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_timeFontSize)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_CreateAnnotationforPoint)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FindMinimum)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_FindMaximum)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_TimeDecimals)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_TimeDecimalPlaces)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_TimeReset)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_AddToPFATable)
        Me.C1CommandHolder1.Commands.Add(Me.cmPFA)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_RemoveFromPFATable)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_GenerationDetails)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_LegendDirection)
        Me.C1CommandHolder1.Commands.Add(Me.tb_gr_ExportExcel)
        Me.C1CommandHolder1.Owner = Me
        '
        'tb_gr_ShowPointMarkers
        '
        Me.tb_gr_ShowPointMarkers.Image = CType(resources.GetObject("tb_gr_ShowPointMarkers.Image"), System.Drawing.Image)
        Me.tb_gr_ShowPointMarkers.Name = "tb_gr_ShowPointMarkers"
        Me.tb_gr_ShowPointMarkers.ShortcutText = ""
        Me.tb_gr_ShowPointMarkers.Text = "Show Point Markers"
        '
        'tb_GR_SelectGraphData
        '
        Me.tb_GR_SelectGraphData.Image = CType(resources.GetObject("tb_GR_SelectGraphData.Image"), System.Drawing.Image)
        Me.tb_GR_SelectGraphData.Name = "tb_GR_SelectGraphData"
        Me.tb_GR_SelectGraphData.ShortcutText = ""
        Me.tb_GR_SelectGraphData.Text = "Select &Graph Parameters..."
        '
        'tb_GR_Copy
        '
        Me.tb_GR_Copy.Image = CType(resources.GetObject("tb_GR_Copy.Image"), System.Drawing.Image)
        Me.tb_GR_Copy.Name = "tb_GR_Copy"
        Me.tb_GR_Copy.ShortcutText = ""
        Me.tb_GR_Copy.Text = "&Copy Graph Image"
        '
        'tb_GR_CopyData
        '
        Me.tb_GR_CopyData.Image = CType(resources.GetObject("tb_GR_CopyData.Image"), System.Drawing.Image)
        Me.tb_GR_CopyData.Name = "tb_GR_CopyData"
        Me.tb_GR_CopyData.ShortcutText = ""
        Me.tb_GR_CopyData.Text = "Copy &X-Y Data"
        '
        'tb_gr_ShowData
        '
        Me.tb_gr_ShowData.Image = CType(resources.GetObject("tb_gr_ShowData.Image"), System.Drawing.Image)
        Me.tb_gr_ShowData.Name = "tb_gr_ShowData"
        Me.tb_gr_ShowData.ShortcutText = ""
        Me.tb_gr_ShowData.Text = "Show Data"
        '
        'tb_Gr_Label
        '
        Me.tb_Gr_Label.Image = CType(resources.GetObject("tb_Gr_Label.Image"), System.Drawing.Image)
        Me.tb_Gr_Label.Name = "tb_Gr_Label"
        Me.tb_Gr_Label.ShortcutText = ""
        Me.tb_Gr_Label.Text = "Create Annotation..."
        '
        'tb_Gr_ShowJctOverlay
        '
        Me.tb_Gr_ShowJctOverlay.Image = CType(resources.GetObject("tb_Gr_ShowJctOverlay.Image"), System.Drawing.Image)
        Me.tb_Gr_ShowJctOverlay.Name = "tb_Gr_ShowJctOverlay"
        Me.tb_Gr_ShowJctOverlay.ShortcutText = ""
        Me.tb_Gr_ShowJctOverlay.Text = "Show Juncton Locations"
        '
        'tb_GR_Legend
        '
        Me.tb_GR_Legend.Checked = True
        Me.tb_GR_Legend.Image = CType(resources.GetObject("tb_GR_Legend.Image"), System.Drawing.Image)
        Me.tb_GR_Legend.Name = "tb_GR_Legend"
        Me.tb_GR_Legend.ShortcutText = ""
        Me.tb_GR_Legend.Text = "Show Legend"
        '
        'tb_gr_SaveAs
        '
        Me.tb_gr_SaveAs.Image = My.Resources.Resources.aft16_graphadd
        Me.tb_gr_SaveAs.Name = "tb_gr_SaveAs"
        Me.tb_gr_SaveAs.ShortcutText = ""
        Me.tb_gr_SaveAs.Text = "Add Graph To List..."
        '
        'tb_gr_Save
        '
        Me.tb_gr_Save.Image = My.Resources.Resources.aft16_graphupdate
        Me.tb_gr_Save.Name = "tb_gr_Save"
        Me.tb_gr_Save.ShortcutText = ""
        Me.tb_gr_Save.Text = "Update Graph"
        '
        'tb_gr_SaveOverwrite
        '
        Me.tb_gr_SaveOverwrite.Image = My.Resources.Resources.aft16_graphoverwrite
        Me.tb_gr_SaveOverwrite.Name = "tb_gr_SaveOverwrite"
        Me.tb_gr_SaveOverwrite.ShortcutText = ""
        Me.tb_gr_SaveOverwrite.Text = "Replace Graph in List"
        '
        'tb_gr_LegendShowCheckMarks
        '
        Me.tb_gr_LegendShowCheckMarks.Image = My.Resources.Resources.aft16_LegendChecks
        Me.tb_gr_LegendShowCheckMarks.Name = "tb_gr_LegendShowCheckMarks"
        Me.tb_gr_LegendShowCheckMarks.ShortcutText = ""
        Me.tb_gr_LegendShowCheckMarks.Text = "Show Check Boxes in Legend"
        '
        'tb_gr_CrossHair
        '
        Me.tb_gr_CrossHair.Image = My.Resources.Resources.aft16_Crosshair
        Me.tb_gr_CrossHair.Name = "tb_gr_CrossHair"
        Me.tb_gr_CrossHair.ShortcutText = ""
        Me.tb_gr_CrossHair.Text = "Show Cross Hair"
        '
        'tb_gr_ShowRangeFinder
        '
        Me.tb_gr_ShowRangeFinder.Image = My.Resources.Resources.aft16_range
        Me.tb_gr_ShowRangeFinder.Name = "tb_gr_ShowRangeFinder"
        Me.tb_gr_ShowRangeFinder.ShortcutText = ""
        Me.tb_gr_ShowRangeFinder.Text = "Show Range Finder"
        '
        'tb_gr_Zoom100
        '
        Me.tb_gr_Zoom100.Image = My.Resources.Resources.aft16_Zoom
        Me.tb_gr_Zoom100.Name = "tb_gr_Zoom100"
        Me.tb_gr_Zoom100.ShortcutText = ""
        Me.tb_gr_Zoom100.Text = "100%"
        Me.tb_gr_Zoom100.ToolTipText = "Zoom 100%"
        '
        'cmFormat
        '
        Me.cmFormat.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink3, Me.tb_Gr_FmtTitleLink, Me.tb_Gr_FmtAxisXLink, Me.tb_gr_FmtAxisYLink, Me.C1CommandLink24, Me.tb_gr_FmtLegendLink, Me.tb_gr_FmtPlotLinesLink, Me.tb_gr_FontGetLink, Me.tb_ResetLastLink, Me.tb_ResetDefaultLink, Me.C1CommandLink19})
        Me.cmFormat.Image = My.Resources.Resources.aft16_chart_line_edit
        Me.cmFormat.Name = "cmFormat"
        Me.cmFormat.ShortcutText = ""
        Me.cmFormat.Text = "Format"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.tb_gr_FormatQuick
        '
        'tb_gr_FormatQuick
        '
        Me.tb_gr_FormatQuick.Name = "tb_gr_FormatQuick"
        Me.tb_gr_FormatQuick.ShortcutText = ""
        Me.tb_gr_FormatQuick.Text = "Quick Graph Formatting..."
        '
        'tb_Gr_FmtTitleLink
        '
        Me.tb_Gr_FmtTitleLink.Command = Me.tb_Gr_FmtTitle
        Me.tb_Gr_FmtTitleLink.Delimiter = True
        Me.tb_Gr_FmtTitleLink.SortOrder = 1
        '
        'tb_Gr_FmtTitle
        '
        Me.tb_Gr_FmtTitle.Name = "tb_Gr_FmtTitle"
        Me.tb_Gr_FmtTitle.ShortcutText = ""
        Me.tb_Gr_FmtTitle.Text = "Graph Title..."
        '
        'tb_Gr_FmtAxisXLink
        '
        Me.tb_Gr_FmtAxisXLink.Command = Me.tb_Gr_FmtAxisX
        Me.tb_Gr_FmtAxisXLink.SortOrder = 2
        '
        'tb_Gr_FmtAxisX
        '
        Me.tb_Gr_FmtAxisX.Name = "tb_Gr_FmtAxisX"
        Me.tb_Gr_FmtAxisX.ShortcutText = ""
        Me.tb_Gr_FmtAxisX.Text = "X-Axis..."
        '
        'tb_gr_FmtAxisYLink
        '
        Me.tb_gr_FmtAxisYLink.Command = Me.tb_gr_FmtAxisY
        Me.tb_gr_FmtAxisYLink.SortOrder = 3
        '
        'tb_gr_FmtAxisY
        '
        Me.tb_gr_FmtAxisY.Name = "tb_gr_FmtAxisY"
        Me.tb_gr_FmtAxisY.ShortcutText = ""
        Me.tb_gr_FmtAxisY.Text = "Primary Y-Axis..."
        '
        'C1CommandLink24
        '
        Me.C1CommandLink24.Command = Me.tb_gr_FmtAxisY2
        Me.C1CommandLink24.SortOrder = 4
        '
        'tb_gr_FmtAxisY2
        '
        Me.tb_gr_FmtAxisY2.Name = "tb_gr_FmtAxisY2"
        Me.tb_gr_FmtAxisY2.ShortcutText = ""
        Me.tb_gr_FmtAxisY2.Text = "Secondary Y-Axis..."
        '
        'tb_gr_FmtLegendLink
        '
        Me.tb_gr_FmtLegendLink.Command = Me.tb_gr_FmtLegend
        Me.tb_gr_FmtLegendLink.SortOrder = 5
        '
        'tb_gr_FmtLegend
        '
        Me.tb_gr_FmtLegend.Name = "tb_gr_FmtLegend"
        Me.tb_gr_FmtLegend.ShortcutText = ""
        Me.tb_gr_FmtLegend.Text = "Legend Location/Font Size..."
        '
        'tb_gr_FmtPlotLinesLink
        '
        Me.tb_gr_FmtPlotLinesLink.Command = Me.tb_gr_FmtPlotLines
        Me.tb_gr_FmtPlotLinesLink.SortOrder = 6
        '
        'tb_gr_FmtPlotLines
        '
        Me.tb_gr_FmtPlotLines.Name = "tb_gr_FmtPlotLines"
        Me.tb_gr_FmtPlotLines.ShortcutText = ""
        Me.tb_gr_FmtPlotLines.Text = "Plot Lines/Legend Text..."
        '
        'tb_gr_FontGetLink
        '
        Me.tb_gr_FontGetLink.Command = Me.tb_gr_FontGet
        Me.tb_gr_FontGetLink.Delimiter = True
        Me.tb_gr_FontGetLink.SortOrder = 7
        '
        'tb_gr_FontGet
        '
        Me.tb_gr_FontGet.Image = My.Resources.Resources.aft16_Font
        Me.tb_gr_FontGet.Name = "tb_gr_FontGet"
        Me.tb_gr_FontGet.ShortcutText = ""
        Me.tb_gr_FontGet.Text = "Set Graph Font Style..."
        '
        'tb_ResetLastLink
        '
        Me.tb_ResetLastLink.Command = Me.tb_ResetLast
        Me.tb_ResetLastLink.Delimiter = True
        Me.tb_ResetLastLink.SortOrder = 8
        '
        'tb_ResetLast
        '
        Me.tb_ResetLast.Name = "tb_ResetLast"
        Me.tb_ResetLast.ShortcutText = ""
        Me.tb_ResetLast.Text = "Reset to Last Format"
        '
        'tb_ResetDefaultLink
        '
        Me.tb_ResetDefaultLink.Command = Me.tb_ResetDefault
        Me.tb_ResetDefaultLink.SortOrder = 9
        Me.tb_ResetDefaultLink.Text = "Reset to Default Format"
        '
        'tb_ResetDefault
        '
        Me.tb_ResetDefault.Name = "tb_ResetDefault"
        Me.tb_ResetDefault.ShortcutText = ""
        Me.tb_ResetDefault.Text = "Reset"
        '
        'C1CommandLink19
        '
        Me.C1CommandLink19.Command = Me.tb_gr_TimeShow
        Me.C1CommandLink19.Delimiter = True
        Me.C1CommandLink19.SortOrder = 10
        '
        'tb_gr_TimeShow
        '
        Me.tb_gr_TimeShow.Checked = True
        Me.tb_gr_TimeShow.Name = "tb_gr_TimeShow"
        Me.tb_gr_TimeShow.ShortcutText = ""
        Me.tb_gr_TimeShow.Text = "Show Time"
        '
        'cmGraph
        '
        Me.cmGraph.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink17, Me.C1CommandLink11, Me.C1CommandLink13, Me.C1CommandLink10, Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink8, Me.C1CommandLink33, Me.C1CommandLink6, Me.C1CommandLink12, Me.tb_gr_LegendLinkXX, Me.tb_gr_LegendShowCheckMarksLinkXX, Me.tb_gr_CrossHairLink, Me.C1CommandLink9, Me.C1CommandLink4, Me.C1CommandLink5, Me.C1CommandLink14, Me.tb_gr_ExportExcelLink})
        Me.cmGraph.Name = "cmGraph"
        Me.cmGraph.ShortcutText = ""
        Me.cmGraph.Text = "Graph Options"
        Me.cmGraph.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        '
        'C1CommandLink17
        '
        Me.C1CommandLink17.Command = Me.tb_GR_SelectGraphData
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.tb_gr_SaveAs
        Me.C1CommandLink11.Delimiter = True
        Me.C1CommandLink11.SortOrder = 1
        '
        'C1CommandLink13
        '
        Me.C1CommandLink13.Command = Me.tb_gr_Save
        Me.C1CommandLink13.SortOrder = 2
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.tb_gr_SaveOverwrite
        Me.C1CommandLink10.SortOrder = 3
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.tb_GR_Copy
        Me.C1CommandLink1.Delimiter = True
        Me.C1CommandLink1.SortOrder = 4
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.tb_GR_CopyData
        Me.C1CommandLink2.SortOrder = 5
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.tb_gr_ShowData
        Me.C1CommandLink8.SortOrder = 6
        '
        'C1CommandLink33
        '
        Me.C1CommandLink33.Command = Me.tb_gr_GenerationDetails
        Me.C1CommandLink33.SortOrder = 7
        '
        'tb_gr_GenerationDetails
        '
        Me.tb_gr_GenerationDetails.Name = "tb_gr_GenerationDetails"
        Me.tb_gr_GenerationDetails.ShortcutText = ""
        Me.tb_gr_GenerationDetails.Text = "Show Graph Data Generation Details..."
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.tb_Gr_Label
        Me.C1CommandLink6.Delimiter = True
        Me.C1CommandLink6.SortOrder = 8
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.tb_gr_ShowPointMarkers
        Me.C1CommandLink12.Delimiter = True
        Me.C1CommandLink12.SortOrder = 9
        '
        'tb_gr_LegendLinkXX
        '
        Me.tb_gr_LegendLinkXX.Command = Me.tb_GR_Legend
        Me.tb_gr_LegendLinkXX.Delimiter = True
        Me.tb_gr_LegendLinkXX.SortOrder = 10
        '
        'tb_gr_LegendShowCheckMarksLinkXX
        '
        Me.tb_gr_LegendShowCheckMarksLinkXX.Command = Me.tb_gr_LegendShowCheckMarks
        Me.tb_gr_LegendShowCheckMarksLinkXX.SortOrder = 11
        '
        'tb_gr_CrossHairLink
        '
        Me.tb_gr_CrossHairLink.Command = Me.tb_gr_CrossHair
        Me.tb_gr_CrossHairLink.SortOrder = 12
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.tb_gr_ShowRangeFinder
        Me.C1CommandLink9.SortOrder = 13
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.tb_Gr_ShowJctOverlay
        Me.C1CommandLink4.SortOrder = 14
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.tb_gr_Zoom100
        Me.C1CommandLink5.Delimiter = True
        Me.C1CommandLink5.SortOrder = 15
        '
        'C1CommandLink14
        '
        Me.C1CommandLink14.Command = Me.cmFormat
        Me.C1CommandLink14.Delimiter = True
        Me.C1CommandLink14.SortOrder = 16
        '
        'tb_gr_ExportExcelLink
        '
        Me.tb_gr_ExportExcelLink.Command = Me.tb_gr_ExportExcel
        Me.tb_gr_ExportExcelLink.Delimiter = True
        Me.tb_gr_ExportExcelLink.SortOrder = 17
        '
        'tb_gr_ExportExcel
        '
        Me.tb_gr_ExportExcel.Name = "tb_gr_ExportExcel"
        Me.tb_gr_ExportExcel.ShortcutText = ""
        Me.tb_gr_ExportExcel.Text = "Export To Excel..."
        '
        'cmGraphObject
        '
        Me.cmGraphObject.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_gr_TextLink, Me.tb_gr_FontLink, Me.tb_gr_ScaleLink, Me.tb_GR_LegendLinkX, Me.tb_gr_LegendShowCheckMarksLinkX, Me.tb_gr_LegendAlignLink, Me.C1CommandLink34, Me.tb_ResetLink})
        Me.cmGraphObject.Name = "cmGraphObject"
        Me.cmGraphObject.ShortcutText = ""
        '
        'tb_gr_TextLink
        '
        Me.tb_gr_TextLink.Command = Me.tb_gr_Text
        '
        'tb_gr_Text
        '
        Me.tb_gr_Text.Name = "tb_gr_Text"
        Me.tb_gr_Text.ShortcutText = ""
        Me.tb_gr_Text.Text = "Text"
        '
        'tb_gr_FontLink
        '
        Me.tb_gr_FontLink.Command = Me.tb_gr_Font
        Me.tb_gr_FontLink.Delimiter = True
        Me.tb_gr_FontLink.SortOrder = 1
        '
        'tb_gr_Font
        '
        Me.tb_gr_Font.Name = "tb_gr_Font"
        Me.tb_gr_Font.ShortcutText = ""
        Me.tb_gr_Font.Text = "Font Size"
        '
        'tb_gr_ScaleLink
        '
        Me.tb_gr_ScaleLink.Command = Me.tb_gr_Scale
        Me.tb_gr_ScaleLink.Delimiter = True
        Me.tb_gr_ScaleLink.SortOrder = 2
        '
        'tb_gr_Scale
        '
        Me.tb_gr_Scale.Name = "tb_gr_Scale"
        Me.tb_gr_Scale.ShortcutText = ""
        Me.tb_gr_Scale.Text = "Scale/Ticks"
        '
        'tb_GR_LegendLinkX
        '
        Me.tb_GR_LegendLinkX.Command = Me.tb_GR_Legend
        Me.tb_GR_LegendLinkX.Delimiter = True
        Me.tb_GR_LegendLinkX.SortOrder = 3
        '
        'tb_gr_LegendShowCheckMarksLinkX
        '
        Me.tb_gr_LegendShowCheckMarksLinkX.Command = Me.tb_gr_LegendShowCheckMarks
        Me.tb_gr_LegendShowCheckMarksLinkX.SortOrder = 4
        '
        'tb_gr_LegendAlignLink
        '
        Me.tb_gr_LegendAlignLink.Command = Me.tb_gr_LegendAlign
        Me.tb_gr_LegendAlignLink.Delimiter = True
        Me.tb_gr_LegendAlignLink.SortOrder = 5
        '
        'tb_gr_LegendAlign
        '
        Me.tb_gr_LegendAlign.Name = "tb_gr_LegendAlign"
        Me.tb_gr_LegendAlign.ShortcutText = ""
        Me.tb_gr_LegendAlign.Text = "Legend Location"
        '
        'C1CommandLink34
        '
        Me.C1CommandLink34.Command = Me.tb_gr_LegendDirection
        Me.C1CommandLink34.SortOrder = 6
        '
        'tb_gr_LegendDirection
        '
        Me.tb_gr_LegendDirection.Name = "tb_gr_LegendDirection"
        Me.tb_gr_LegendDirection.ShortcutText = ""
        Me.tb_gr_LegendDirection.Text = "Change Legend Direction"
        '
        'tb_ResetLink
        '
        Me.tb_ResetLink.Command = Me.tb_ResetDefault
        Me.tb_ResetLink.Delimiter = True
        Me.tb_ResetLink.SortOrder = 7
        Me.tb_ResetLink.Text = "Reset to Default Format"
        '
        'cmAnnot
        '
        Me.cmAnnot.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_Gr_LabelLink2, Me.tb_gr_DeleteAnnotLink, Me.C1CommandLink29, Me.C1CommandLink27, Me.C1CommandLink32})
        Me.cmAnnot.Name = "cmAnnot"
        Me.cmAnnot.ShortcutText = ""
        '
        'tb_Gr_LabelLink2
        '
        Me.tb_Gr_LabelLink2.Command = Me.tb_Gr_Label
        Me.tb_Gr_LabelLink2.Text = "Edit Annotation"
        '
        'tb_gr_DeleteAnnotLink
        '
        Me.tb_gr_DeleteAnnotLink.Command = Me.tb_gr_DeleteAnnot
        Me.tb_gr_DeleteAnnotLink.Delimiter = True
        Me.tb_gr_DeleteAnnotLink.SortOrder = 1
        '
        'tb_gr_DeleteAnnot
        '
        Me.tb_gr_DeleteAnnot.Name = "tb_gr_DeleteAnnot"
        Me.tb_gr_DeleteAnnot.ShortcutText = ""
        Me.tb_gr_DeleteAnnot.Text = "Delete Annotation"
        '
        'C1CommandLink29
        '
        Me.C1CommandLink29.Command = Me.tb_gr_CreateAnnotationforPoint
        Me.C1CommandLink29.SortOrder = 2
        '
        'tb_gr_CreateAnnotationforPoint
        '
        Me.tb_gr_CreateAnnotationforPoint.Name = "tb_gr_CreateAnnotationforPoint"
        Me.tb_gr_CreateAnnotationforPoint.ShortcutText = ""
        Me.tb_gr_CreateAnnotationforPoint.Text = "Convert to Annotation"
        '
        'C1CommandLink27
        '
        Me.C1CommandLink27.Command = Me.tb_gr_AddToPFATable
        Me.C1CommandLink27.Delimiter = True
        Me.C1CommandLink27.SortOrder = 3
        '
        'tb_gr_AddToPFATable
        '
        Me.tb_gr_AddToPFATable.Name = "tb_gr_AddToPFATable"
        Me.tb_gr_AddToPFATable.ShortcutText = ""
        Me.tb_gr_AddToPFATable.Text = "Evaluate Excitation Frequency"
        '
        'C1CommandLink32
        '
        Me.C1CommandLink32.Command = Me.tb_gr_RemoveFromPFATable
        Me.C1CommandLink32.SortOrder = 4
        '
        'tb_gr_RemoveFromPFATable
        '
        Me.tb_gr_RemoveFromPFATable.Name = "tb_gr_RemoveFromPFATable"
        Me.tb_gr_RemoveFromPFATable.ShortcutText = ""
        Me.tb_gr_RemoveFromPFATable.Text = "Remove Frequency From Evaluation"
        '
        'tb_gr_Series
        '
        Me.tb_gr_Series.Name = "tb_gr_Series"
        Me.tb_gr_Series.ShortcutText = ""
        Me.tb_gr_Series.Text = "Plot Line Formatting..."
        '
        'tb_gr_FormatDetail
        '
        Me.tb_gr_FormatDetail.Name = "tb_gr_FormatDetail"
        Me.tb_gr_FormatDetail.ShortcutText = ""
        Me.tb_gr_FormatDetail.Text = "Detailed Graph Formatting..."
        '
        'tb_gr_showhide
        '
        Me.tb_gr_showhide.Name = "tb_gr_showhide"
        Me.tb_gr_showhide.ShortcutText = ""
        Me.tb_gr_showhide.ShowTextAsToolTip = False
        Me.tb_gr_showhide.Text = "<"
        Me.tb_gr_showhide.ToolTipText = "Hide Toolbar"
        '
        'tb_gr_AddNewTab
        '
        Me.tb_gr_AddNewTab.Image = My.Resources.Resources.aft16_sqnew
        Me.tb_gr_AddNewTab.Name = "tb_gr_AddNewTab"
        Me.tb_gr_AddNewTab.ShortcutText = ""
        Me.tb_gr_AddNewTab.Text = "Add New Graph Tab"
        '
        'cmData
        '
        Me.cmData.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink28, Me.C1CommandLink26, Me.C1CommandLink25, Me.C1CommandLink21, Me.C1CommandLink22, Me.C1CommandLink20})
        Me.cmData.Name = "cmData"
        Me.cmData.ShortcutText = ""
        '
        'C1CommandLink28
        '
        Me.C1CommandLink28.Command = Me.tb_gr_FindMaximum
        '
        'tb_gr_FindMaximum
        '
        Me.tb_gr_FindMaximum.Name = "tb_gr_FindMaximum"
        Me.tb_gr_FindMaximum.ShortcutText = ""
        Me.tb_gr_FindMaximum.Text = "Find Maximum"
        '
        'C1CommandLink26
        '
        Me.C1CommandLink26.Command = Me.tb_gr_FindMinimum
        Me.C1CommandLink26.SortOrder = 1
        '
        'tb_gr_FindMinimum
        '
        Me.tb_gr_FindMinimum.Name = "tb_gr_FindMinimum"
        Me.tb_gr_FindMinimum.ShortcutText = ""
        Me.tb_gr_FindMinimum.Text = "Find Minimum"
        '
        'C1CommandLink25
        '
        Me.C1CommandLink25.Command = Me.tb_gr_CreateAnnotationforPoint
        Me.C1CommandLink25.Delimiter = True
        Me.C1CommandLink25.SortOrder = 2
        '
        'C1CommandLink21
        '
        Me.C1CommandLink21.Command = Me.tb_gr_CopyPoint
        Me.C1CommandLink21.Delimiter = True
        Me.C1CommandLink21.SortOrder = 3
        '
        'tb_gr_CopyPoint
        '
        Me.tb_gr_CopyPoint.Name = "tb_gr_CopyPoint"
        Me.tb_gr_CopyPoint.ShortcutText = ""
        Me.tb_gr_CopyPoint.Text = "Copy X-Y Data (Current &Point)"
        '
        'C1CommandLink22
        '
        Me.C1CommandLink22.Command = Me.tb_gr_CopySeries
        Me.C1CommandLink22.SortOrder = 4
        '
        'tb_gr_CopySeries
        '
        Me.tb_gr_CopySeries.Name = "tb_gr_CopySeries"
        Me.tb_gr_CopySeries.ShortcutText = ""
        Me.tb_gr_CopySeries.Text = "Copy X-Y Data (Current &Series)"
        '
        'C1CommandLink20
        '
        Me.C1CommandLink20.Command = Me.tb_GR_CopyData
        Me.C1CommandLink20.SortOrder = 5
        Me.C1CommandLink20.Text = "Copy &X-Y Data (All Series)"
        '
        'tbtest
        '
        Me.tbtest.Name = "tbtest"
        Me.tbtest.ShortcutText = ""
        Me.tbtest.Text = "test"
        '
        'tb_gr_ShowHeader
        '
        Me.tb_gr_ShowHeader.Name = "tb_gr_ShowHeader"
        Me.tb_gr_ShowHeader.ShortcutText = ""
        Me.tb_gr_ShowHeader.Text = "Show Header"
        '
        'tb_gr_GraphGuide
        '
        Me.tb_gr_GraphGuide.Image = My.Resources.Resources.aft16_GuideBlue
        Me.tb_gr_GraphGuide.Name = "tb_gr_GraphGuide"
        Me.tb_gr_GraphGuide.ShortcutText = ""
        Me.tb_gr_GraphGuide.Text = "What Would You Like to Do?"
        '
        'cmTimeLabel
        '
        Me.cmTimeLabel.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink23, Me.C1CommandLink31, Me.C1CommandLink30, Me.tb_gr_TimeResetLink32})
        Me.cmTimeLabel.Name = "cmTimeLabel"
        Me.cmTimeLabel.ShortcutText = ""
        '
        'C1CommandLink23
        '
        Me.C1CommandLink23.Command = Me.tb_gr_TimeShow
        '
        'C1CommandLink31
        '
        Me.C1CommandLink31.Command = Me.tb_gr_TimeDecimalPlaces
        Me.C1CommandLink31.Delimiter = True
        Me.C1CommandLink31.SortOrder = 1
        '
        'tb_gr_TimeDecimalPlaces
        '
        Me.tb_gr_TimeDecimalPlaces.Name = "tb_gr_TimeDecimalPlaces"
        Me.tb_gr_TimeDecimalPlaces.ShortcutText = ""
        Me.tb_gr_TimeDecimalPlaces.Text = "Decimal Places"
        '
        'C1CommandLink30
        '
        Me.C1CommandLink30.Command = Me.tb_gr_timeFontSize
        Me.C1CommandLink30.SortOrder = 2
        '
        'tb_gr_timeFontSize
        '
        Me.tb_gr_timeFontSize.Name = "tb_gr_timeFontSize"
        Me.tb_gr_timeFontSize.ShortcutText = ""
        Me.tb_gr_timeFontSize.Text = "Font Size"
        '
        'tb_gr_TimeResetLink32
        '
        Me.tb_gr_TimeResetLink32.Command = Me.tb_gr_TimeReset
        Me.tb_gr_TimeResetLink32.Delimiter = True
        Me.tb_gr_TimeResetLink32.SortOrder = 3
        '
        'tb_gr_TimeReset
        '
        Me.tb_gr_TimeReset.Name = "tb_gr_TimeReset"
        Me.tb_gr_TimeReset.ShortcutText = ""
        Me.tb_gr_TimeReset.Text = "Reset"
        '
        'tb_gr_timeUnits
        '
        Me.tb_gr_timeUnits.Name = "tb_gr_timeUnits"
        Me.tb_gr_timeUnits.ShortcutText = ""
        Me.tb_gr_timeUnits.Text = "Time Units"
        '
        'tb_gr_TimeDecimals
        '
        Me.tb_gr_TimeDecimals.Name = "tb_gr_TimeDecimals"
        Me.tb_gr_TimeDecimals.ShortcutText = ""
        Me.tb_gr_TimeDecimals.Text = "New Command"
        '
        'cmPFA
        '
        Me.cmPFA.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_gr_RemoveFromPFATableLink})
        Me.cmPFA.Name = "cmPFA"
        Me.cmPFA.ShortcutText = ""
        '
        'tb_gr_RemoveFromPFATableLink
        '
        Me.tb_gr_RemoveFromPFATableLink.Command = Me.tb_gr_RemoveFromPFATable
        '
        'lblAnimation
        '
        Me.lblAnimation.AutoSize = True
        Me.lblAnimation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1CommandHolder1.SetC1ContextMenu(Me.lblAnimation, Me.cmTimeLabel)
        Me.lblAnimation.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnimation.Location = New System.Drawing.Point(897, 285)
        Me.lblAnimation.Name = "lblAnimation"
        Me.lblAnimation.Padding = New System.Windows.Forms.Padding(4)
        Me.lblAnimation.Size = New System.Drawing.Size(68, 34)
        Me.lblAnimation.TabIndex = 34
        Me.lblAnimation.Text = "Time:"
        Me.lblAnimation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAnimation.Visible = False
        '
        'lstData
        '
        Me.lstData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstData.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstData.HideSelection = False
        Me.lstData.Indent = 10
        Me.lstData.Location = New System.Drawing.Point(0, 1)
        Me.lstData.Name = "lstData"
        TreeNode5.Name = "Node2"
        TreeNode5.Text = "Node2"
        TreeNode6.Name = "Node3"
        TreeNode6.Text = "Node3"
        TreeNode7.Name = "Node4"
        TreeNode7.Text = "Node4"
        TreeNode8.Name = "Node0"
        TreeNode8.Text = "Node0"
        TreeNode9.Name = "Node5"
        TreeNode9.Text = "Node5"
        TreeNode10.Name = "Node6"
        TreeNode10.Text = "Node6"
        TreeNode11.Name = "Node7"
        TreeNode11.Text = "Node7"
        TreeNode12.Name = "Node8"
        TreeNode12.Text = "Node8"
        TreeNode13.Name = "Node1"
        TreeNode13.Text = "Node1"
        Me.lstData.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode8, TreeNode13})
        Me.lstData.Size = New System.Drawing.Size(163, 411)
        Me.lstData.TabIndex = 0
        '
        'pnlScale
        '
        Me.pnlScale.BackColor = System.Drawing.Color.Transparent
        Me.pnlScale.Controls.Add(Me.chkLogarithmic)
        Me.pnlScale.Controls.Add(Me.txtMinor)
        Me.pnlScale.Controls.Add(Me.txtMajor)
        Me.pnlScale.Controls.Add(Me.txtMax)
        Me.pnlScale.Controls.Add(Me.txtMin)
        Me.pnlScale.Controls.Add(Me.chkAutoScale)
        Me.pnlScale.Controls.Add(Me.Panel5)
        Me.pnlScale.Location = New System.Drawing.Point(279, 65)
        Me.pnlScale.Name = "pnlScale"
        Me.pnlScale.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlScale.Size = New System.Drawing.Size(390, 50)
        Me.pnlScale.TabIndex = 24
        '
        'chkLogarithmic
        '
        Me.chkLogarithmic.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLogarithmic.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkLogarithmic.Location = New System.Drawing.Point(305, 25)
        Me.chkLogarithmic.Name = "chkLogarithmic"
        Me.chkLogarithmic.Size = New System.Drawing.Size(77, 21)
        Me.chkLogarithmic.TabIndex = 65
        Me.chkLogarithmic.UseVisualStyleBackColor = True
        '
        'txtMinor
        '
        Me.txtMinor.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtMinor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinor.Location = New System.Drawing.Point(249, 25)
        Me.txtMinor.Name = "txtMinor"
        Me.txtMinor.Size = New System.Drawing.Size(56, 20)
        Me.txtMinor.TabIndex = 55
        Me.txtMinor.Tag = "Minimum value cannot be more than Maximum value"
        '
        'txtMajor
        '
        Me.txtMajor.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtMajor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMajor.Location = New System.Drawing.Point(193, 25)
        Me.txtMajor.Name = "txtMajor"
        Me.txtMajor.Size = New System.Drawing.Size(56, 20)
        Me.txtMajor.TabIndex = 56
        Me.txtMajor.Tag = "Maximum value cannot be less than Minimum value"
        '
        'txtMax
        '
        Me.txtMax.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMax.Location = New System.Drawing.Point(137, 25)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(56, 20)
        Me.txtMax.TabIndex = 59
        Me.txtMax.Tag = "Minor value cannot be more than Major value"
        '
        'txtMin
        '
        Me.txtMin.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMin.Location = New System.Drawing.Point(81, 25)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(56, 20)
        Me.txtMin.TabIndex = 60
        Me.txtMin.Tag = "Major value cannot be less than Minor value"
        '
        'chkAutoScale
        '
        Me.chkAutoScale.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAutoScale.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkAutoScale.Location = New System.Drawing.Point(4, 25)
        Me.chkAutoScale.Name = "chkAutoScale"
        Me.chkAutoScale.Size = New System.Drawing.Size(77, 21)
        Me.chkAutoScale.TabIndex = 64
        Me.chkAutoScale.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lblLogarithmic)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(382, 21)
        Me.Panel5.TabIndex = 63
        '
        'lblLogarithmic
        '
        Me.lblLogarithmic.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLogarithmic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogarithmic.Location = New System.Drawing.Point(301, 0)
        Me.lblLogarithmic.Name = "lblLogarithmic"
        Me.lblLogarithmic.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblLogarithmic.Size = New System.Drawing.Size(69, 21)
        Me.lblLogarithmic.TabIndex = 68
        Me.lblLogarithmic.Text = "Logarithmic"
        Me.lblLogarithmic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(245, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label14.Size = New System.Drawing.Size(56, 21)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Ticks"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(189, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label18.Size = New System.Drawing.Size(56, 21)
        Me.Label18.TabIndex = 65
        Me.Label18.Text = "Major Val"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(133, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label12.Size = New System.Drawing.Size(56, 21)
        Me.Label12.TabIndex = 64
        Me.Label12.Text = "Maximum"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(77, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label9.Size = New System.Drawing.Size(56, 21)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "Minimum"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label1.Size = New System.Drawing.Size(77, 21)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Auto Scale"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlText
        '
        Me.pnlText.BackColor = System.Drawing.Color.Transparent
        Me.pnlText.Controls.Add(Me.txtGr)
        Me.pnlText.Location = New System.Drawing.Point(479, 118)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlText.Size = New System.Drawing.Size(231, 28)
        Me.pnlText.TabIndex = 23
        '
        'txtGr
        '
        Me.txtGr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtGr.Location = New System.Drawing.Point(4, 4)
        Me.txtGr.Name = "txtGr"
        Me.txtGr.Size = New System.Drawing.Size(223, 20)
        Me.txtGr.TabIndex = 0
        '
        'pnlFont
        '
        Me.pnlFont.BackColor = System.Drawing.Color.Transparent
        Me.pnlFont.Controls.Add(Me.tbL)
        Me.pnlFont.Controls.Add(Me.lblFont)
        Me.pnlFont.Location = New System.Drawing.Point(479, 146)
        Me.pnlFont.Name = "pnlFont"
        Me.pnlFont.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlFont.Size = New System.Drawing.Size(231, 22)
        Me.pnlFont.TabIndex = 22
        '
        'tbL
        '
        Me.tbL.BackColor = System.Drawing.Color.Transparent
        Me.tbL.BorderRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tbL.ColorBarInner = System.Drawing.SystemColors.Control
        Me.tbL.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.tbL.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.tbL.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.tbL.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.tbL.ColorScheme = AFTTrackBar.ColorSchemes.AFTGreen
        Me.tbL.ColorThumbInner = System.Drawing.SystemColors.ControlLight
        Me.tbL.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.tbL.ColorThumbPen = System.Drawing.SystemColors.ControlDarkDark
        Me.tbL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbL.LargeChange = CType(1US, UInteger)
        Me.tbL.Location = New System.Drawing.Point(4, 0)
        Me.tbL.Maximum = 30
        Me.tbL.Minimum = 8
        Me.tbL.Name = "tbL"
        Me.tbL.Size = New System.Drawing.Size(204, 22)
        Me.tbL.SmallChange = CType(1US, UInteger)
        Me.tbL.TabIndex = 30
        Me.tbL.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tbL.ThumbSize = 5
        Me.tbL.Value = 10
        '
        'lblFont
        '
        Me.lblFont.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFont.Location = New System.Drawing.Point(208, 0)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(19, 22)
        Me.lblFont.TabIndex = 31
        Me.lblFont.Text = "10"
        Me.lblFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLegend
        '
        Me.pnlLegend.BackColor = System.Drawing.Color.Transparent
        Me.pnlLegend.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlLegend.Location = New System.Drawing.Point(479, 176)
        Me.pnlLegend.Name = "pnlLegend"
        Me.pnlLegend.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlLegend.Size = New System.Drawing.Size(88, 87)
        Me.pnlLegend.TabIndex = 21
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.caBR, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.caMC, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.caBL, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.caTR, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.caMR, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.caML, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.caTL, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.caTC, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.caBC, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(80, 79)
        Me.TableLayoutPanel1.TabIndex = 24
        '
        'caBR
        '
        Me.caBR.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.One
        Me.caBR.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caBR.ButtonColor = System.Drawing.Color.Empty
        Me.caBR.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caBR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caBR.Location = New System.Drawing.Point(63, 63)
        Me.caBR.Name = "caBR"
        Me.caBR.ShowText = False
        Me.caBR.Size = New System.Drawing.Size(14, 14)
        Me.caBR.TabIndex = 28
        Me.caBR.Value = -1
        '
        'caMC
        '
        Me.caMC.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.ContentAlignment
        Me.caMC.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caMC.ButtonColor = System.Drawing.SystemColors.Control
        Me.caMC.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caMC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caMC.Location = New System.Drawing.Point(23, 23)
        Me.caMC.Name = "caMC"
        Me.caMC.ShowText = False
        Me.caMC.Size = New System.Drawing.Size(34, 34)
        Me.caMC.TabIndex = 20
        Me.caMC.Value = -1
        '
        'caBL
        '
        Me.caBL.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.One
        Me.caBL.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caBL.ButtonColor = System.Drawing.Color.Empty
        Me.caBL.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caBL.Location = New System.Drawing.Point(3, 63)
        Me.caBL.Name = "caBL"
        Me.caBL.ShowText = False
        Me.caBL.Size = New System.Drawing.Size(14, 14)
        Me.caBL.TabIndex = 27
        Me.caBL.Value = -1
        '
        'caTR
        '
        Me.caTR.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.One
        Me.caTR.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caTR.ButtonColor = System.Drawing.Color.Empty
        Me.caTR.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caTR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caTR.Location = New System.Drawing.Point(63, 3)
        Me.caTR.Name = "caTR"
        Me.caTR.ShowText = False
        Me.caTR.Size = New System.Drawing.Size(14, 14)
        Me.caTR.TabIndex = 27
        Me.caTR.Value = -1
        '
        'caMR
        '
        Me.caMR.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.VerticalAlignment
        Me.caMR.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caMR.ButtonColor = System.Drawing.Color.Empty
        Me.caMR.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caMR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caMR.Location = New System.Drawing.Point(63, 23)
        Me.caMR.Name = "caMR"
        Me.caMR.ShowText = False
        Me.caMR.Size = New System.Drawing.Size(14, 34)
        Me.caMR.TabIndex = 23
        Me.caMR.Value = -1
        '
        'caML
        '
        Me.caML.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.VerticalAlignment
        Me.caML.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caML.ButtonColor = System.Drawing.Color.Empty
        Me.caML.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caML.Location = New System.Drawing.Point(3, 23)
        Me.caML.Name = "caML"
        Me.caML.ShowText = False
        Me.caML.Size = New System.Drawing.Size(14, 34)
        Me.caML.TabIndex = 24
        Me.caML.Value = -1
        '
        'caTL
        '
        Me.caTL.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.One
        Me.caTL.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caTL.ButtonColor = System.Drawing.Color.Empty
        Me.caTL.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caTL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caTL.Location = New System.Drawing.Point(3, 3)
        Me.caTL.Name = "caTL"
        Me.caTL.ShowText = False
        Me.caTL.Size = New System.Drawing.Size(14, 14)
        Me.caTL.TabIndex = 26
        Me.caTL.Value = -1
        '
        'caTC
        '
        Me.caTC.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.HorizontalAlignment
        Me.caTC.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caTC.ButtonColor = System.Drawing.Color.Empty
        Me.caTC.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caTC.Location = New System.Drawing.Point(23, 3)
        Me.caTC.Name = "caTC"
        Me.caTC.ShowText = False
        Me.caTC.Size = New System.Drawing.Size(34, 14)
        Me.caTC.TabIndex = 25
        Me.caTC.Value = -1
        '
        'caBC
        '
        Me.caBC.RENVEVIAAlignSelectStyle = RENVEVIAContentAlign.RENVEVIAAlignSelectEnum.HorizontalAlignment
        Me.caBC.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.caBC.ButtonColor = System.Drawing.Color.Empty
        Me.caBC.ButtonSelectedForeColor = System.Drawing.Color.White
        Me.caBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.caBC.Location = New System.Drawing.Point(23, 63)
        Me.caBC.Name = "caBC"
        Me.caBC.ShowText = False
        Me.caBC.Size = New System.Drawing.Size(34, 14)
        Me.caBC.TabIndex = 26
        Me.caBC.Value = -1
        '
        'pnlGraph
        '
        Me.pnlGraph.BackColor = System.Drawing.SystemColors.Window
        Me.pnlGraph.Controls.Add(Me.lblError)
        Me.pnlGraph.Controls.Add(Me.lblAnimation)
        Me.pnlGraph.Controls.Add(Me.lblFormat)
        Me.pnlGraph.Controls.Add(Me.GRA_Data)
        Me.pnlGraph.Controls.Add(Me.RangeControl1)
        Me.pnlGraph.Controls.Add(Me.btnError)
        Me.pnlGraph.Controls.Add(Me.Splitter2)
        Me.pnlGraph.Controls.Add(Me.panelData)
        Me.pnlGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGraph.Location = New System.Drawing.Point(3, 3)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(1138, 412)
        Me.pnlGraph.TabIndex = 21
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Firebrick
        Me.lblError.Location = New System.Drawing.Point(21, 341)
        Me.lblError.MaximumSize = New System.Drawing.Size(400, 0)
        Me.lblError.MinimumSize = New System.Drawing.Size(400, 0)
        Me.lblError.Name = "lblError"
        Me.lblError.Padding = New System.Windows.Forms.Padding(4)
        Me.lblError.Size = New System.Drawing.Size(400, 26)
        Me.lblError.TabIndex = 28
        Me.lblError.Text = "Label1"
        Me.tt_graph.SetToolTip(Me.lblError, "Click to Hide or Show")
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormat.Location = New System.Drawing.Point(843, 13)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Padding = New System.Windows.Forms.Padding(4)
        Me.lblFormat.Size = New System.Drawing.Size(65, 26)
        Me.lblFormat.TabIndex = 33
        Me.lblFormat.Text = "Graph 1"
        Me.lblFormat.Visible = False
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(971, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 412)
        Me.Splitter2.TabIndex = 32
        Me.Splitter2.TabStop = False
        Me.Splitter2.Visible = False
        '
        'panelData
        '
        Me.panelData.BackColor = System.Drawing.Color.White
        Me.panelData.Controls.Add(Me.lstData)
        Me.panelData.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelData.Location = New System.Drawing.Point(975, 0)
        Me.panelData.Name = "panelData"
        Me.panelData.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.panelData.Size = New System.Drawing.Size(163, 412)
        Me.panelData.TabIndex = 18
        Me.panelData.Visible = False
        '
        'pnlTimeDecimals
        '
        Me.pnlTimeDecimals.BackColor = System.Drawing.Color.Transparent
        Me.pnlTimeDecimals.Controls.Add(Me.tbTimeDecimals)
        Me.pnlTimeDecimals.Controls.Add(Me.lblTimeDecimals)
        Me.pnlTimeDecimals.Location = New System.Drawing.Point(836, 65)
        Me.pnlTimeDecimals.Name = "pnlTimeDecimals"
        Me.pnlTimeDecimals.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlTimeDecimals.Size = New System.Drawing.Size(97, 22)
        Me.pnlTimeDecimals.TabIndex = 36
        '
        'tbTimeDecimals
        '
        Me.tbTimeDecimals.BackColor = System.Drawing.Color.Transparent
        Me.tbTimeDecimals.BorderRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tbTimeDecimals.ColorBarInner = System.Drawing.SystemColors.Control
        Me.tbTimeDecimals.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.tbTimeDecimals.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.tbTimeDecimals.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.tbTimeDecimals.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.tbTimeDecimals.ColorScheme = AFTTrackBar.ColorSchemes.AFTGreen
        Me.tbTimeDecimals.ColorThumbInner = System.Drawing.SystemColors.ControlLight
        Me.tbTimeDecimals.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.tbTimeDecimals.ColorThumbPen = System.Drawing.SystemColors.ControlDarkDark
        Me.tbTimeDecimals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTimeDecimals.LargeChange = CType(1US, UInteger)
        Me.tbTimeDecimals.Location = New System.Drawing.Point(4, 0)
        Me.tbTimeDecimals.Maximum = 8
        Me.tbTimeDecimals.Name = "tbTimeDecimals"
        Me.tbTimeDecimals.Size = New System.Drawing.Size(66, 22)
        Me.tbTimeDecimals.SmallChange = CType(1US, UInteger)
        Me.tbTimeDecimals.TabIndex = 30
        Me.tbTimeDecimals.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tbTimeDecimals.ThumbSize = 5
        Me.tbTimeDecimals.Value = 1
        '
        'lblTimeDecimals
        '
        Me.lblTimeDecimals.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTimeDecimals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeDecimals.Location = New System.Drawing.Point(70, 0)
        Me.lblTimeDecimals.Name = "lblTimeDecimals"
        Me.lblTimeDecimals.Size = New System.Drawing.Size(23, 22)
        Me.lblTimeDecimals.TabIndex = 31
        Me.lblTimeDecimals.Text = "1"
        Me.lblTimeDecimals.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlFontTime
        '
        Me.pnlFontTime.BackColor = System.Drawing.Color.Transparent
        Me.pnlFontTime.Controls.Add(Me.tblTime)
        Me.pnlFontTime.Controls.Add(Me.lblFontTime)
        Me.pnlFontTime.Location = New System.Drawing.Point(836, 97)
        Me.pnlFontTime.Name = "pnlFontTime"
        Me.pnlFontTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlFontTime.Size = New System.Drawing.Size(97, 22)
        Me.pnlFontTime.TabIndex = 35
        '
        'tblTime
        '
        Me.tblTime.BackColor = System.Drawing.Color.Transparent
        Me.tblTime.BorderRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tblTime.ColorBarInner = System.Drawing.SystemColors.Control
        Me.tblTime.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.tblTime.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.tblTime.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.tblTime.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.tblTime.ColorScheme = AFTTrackBar.ColorSchemes.AFTGreen
        Me.tblTime.ColorThumbInner = System.Drawing.SystemColors.ControlLight
        Me.tblTime.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.tblTime.ColorThumbPen = System.Drawing.SystemColors.ControlDarkDark
        Me.tblTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTime.LargeChange = CType(1US, UInteger)
        Me.tblTime.Location = New System.Drawing.Point(4, 0)
        Me.tblTime.Maximum = 30
        Me.tblTime.Minimum = 8
        Me.tblTime.Name = "tblTime"
        Me.tblTime.Size = New System.Drawing.Size(66, 22)
        Me.tblTime.SmallChange = CType(1US, UInteger)
        Me.tblTime.TabIndex = 30
        Me.tblTime.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.tblTime.ThumbSize = 5
        Me.tblTime.Value = 10
        '
        'lblFontTime
        '
        Me.lblFontTime.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblFontTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontTime.Location = New System.Drawing.Point(70, 0)
        Me.lblFontTime.Name = "lblFontTime"
        Me.lblFontTime.Size = New System.Drawing.Size(23, 22)
        Me.lblFontTime.TabIndex = 31
        Me.lblFontTime.Text = "10"
        Me.lblFontTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMultiGraph
        '
        Me.pnlMultiGraph.Controls.Add(Me.pnlGraph)
        Me.pnlMultiGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMultiGraph.Location = New System.Drawing.Point(0, 0)
        Me.pnlMultiGraph.Name = "pnlMultiGraph"
        Me.pnlMultiGraph.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMultiGraph.Size = New System.Drawing.Size(1144, 418)
        Me.pnlMultiGraph.TabIndex = 25
        '
        'FRM_Animation
        '
        Me.FRM_Animation.AutoSize = True
        Me.FRM_Animation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FRM_Animation.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Animation.Controls.Add(Me.BTN_Play)
        Me.FRM_Animation.Controls.Add(Me.BTN_Record)
        Me.FRM_Animation.Controls.Add(Me.btn_Stop)
        Me.FRM_Animation.Controls.Add(Me.BTN_Pause)
        Me.FRM_Animation.Controls.Add(Me.pnl_Step)
        Me.FRM_Animation.Controls.Add(Me.pnl_TimeSpeed)
        Me.FRM_Animation.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_Animation.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRM_Animation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Animation.Location = New System.Drawing.Point(0, 24)
        Me.FRM_Animation.Margin = New System.Windows.Forms.Padding(0)
        Me.FRM_Animation.Name = "FRM_Animation"
        Me.FRM_Animation.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.FRM_Animation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Animation.Size = New System.Drawing.Size(1144, 31)
        Me.FRM_Animation.TabIndex = 16
        Me.FRM_Animation.Visible = False
        '
        'pnl_Step
        '
        Me.pnl_Step.Controls.Add(Me.sld_AnimateTime)
        Me.pnl_Step.Controls.Add(Me.BTN_NextStep)
        Me.pnl_Step.Controls.Add(Me.BTN_PreviousStep)
        Me.pnl_Step.Location = New System.Drawing.Point(241, 2)
        Me.pnl_Step.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_Step.MaximumSize = New System.Drawing.Size(200, 0)
        Me.pnl_Step.Name = "pnl_Step"
        Me.pnl_Step.Padding = New System.Windows.Forms.Padding(3)
        Me.pnl_Step.Size = New System.Drawing.Size(134, 26)
        Me.pnl_Step.TabIndex = 16
        '
        'sld_AnimateTime
        '
        Me.sld_AnimateTime.BackColor = System.Drawing.Color.Transparent
        Me.sld_AnimateTime.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.sld_AnimateTime.ColorBarInner = System.Drawing.SystemColors.Control
        Me.sld_AnimateTime.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.sld_AnimateTime.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.sld_AnimateTime.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.sld_AnimateTime.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.sld_AnimateTime.ColorScheme = AFTTrackBar.ColorSchemes.AFTGreen
        Me.sld_AnimateTime.ColorThumbInner = System.Drawing.SystemColors.Control
        Me.sld_AnimateTime.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.sld_AnimateTime.ColorThumbPen = System.Drawing.SystemColors.ControlDark
        Me.sld_AnimateTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sld_AnimateTime.LargeChange = CType(5US, UInteger)
        Me.sld_AnimateTime.Location = New System.Drawing.Point(25, 3)
        Me.sld_AnimateTime.Name = "sld_AnimateTime"
        Me.sld_AnimateTime.Size = New System.Drawing.Size(83, 20)
        Me.sld_AnimateTime.SmallChange = CType(1US, UInteger)
        Me.sld_AnimateTime.TabIndex = 20
        Me.sld_AnimateTime.Text = "AftTrackBar1"
        Me.sld_AnimateTime.ThumbRoundRectSize = New System.Drawing.Size(4, 4)
        Me.sld_AnimateTime.ThumbSize = 5
        '
        'pnl_TimeSpeed
        '
        Me.pnl_TimeSpeed.Controls.Add(Me.pnl_Speed)
        Me.pnl_TimeSpeed.Controls.Add(Me.pnl_Time)
        Me.pnl_TimeSpeed.Controls.Add(Me.BTN_DefaultSpeed)
        Me.pnl_TimeSpeed.Location = New System.Drawing.Point(378, 5)
        Me.pnl_TimeSpeed.Name = "pnl_TimeSpeed"
        Me.pnl_TimeSpeed.Size = New System.Drawing.Size(387, 23)
        Me.pnl_TimeSpeed.TabIndex = 20
        '
        'pnl_Speed
        '
        Me.pnl_Speed.Controls.Add(Me.sld_AnimateSpeed)
        Me.pnl_Speed.Controls.Add(Me.LBL_Slower)
        Me.pnl_Speed.Controls.Add(Me.LBL_Faster)
        Me.pnl_Speed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Speed.Location = New System.Drawing.Point(190, 0)
        Me.pnl_Speed.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_Speed.Name = "pnl_Speed"
        Me.pnl_Speed.Padding = New System.Windows.Forms.Padding(3, 1, 3, 2)
        Me.pnl_Speed.Size = New System.Drawing.Size(147, 23)
        Me.pnl_Speed.TabIndex = 18
        '
        'sld_AnimateSpeed
        '
        Me.sld_AnimateSpeed.BackColor = System.Drawing.Color.Transparent
        Me.sld_AnimateSpeed.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.sld_AnimateSpeed.ColorBarInner = System.Drawing.SystemColors.Control
        Me.sld_AnimateSpeed.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.sld_AnimateSpeed.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.sld_AnimateSpeed.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.sld_AnimateSpeed.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.sld_AnimateSpeed.ColorScheme = AFTTrackBar.ColorSchemes.AFTGreen
        Me.sld_AnimateSpeed.ColorThumbInner = System.Drawing.SystemColors.Control
        Me.sld_AnimateSpeed.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.sld_AnimateSpeed.ColorThumbPen = System.Drawing.SystemColors.ControlDark
        Me.sld_AnimateSpeed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sld_AnimateSpeed.LargeChange = CType(5US, UInteger)
        Me.sld_AnimateSpeed.Location = New System.Drawing.Point(44, 1)
        Me.sld_AnimateSpeed.Name = "sld_AnimateSpeed"
        Me.sld_AnimateSpeed.Size = New System.Drawing.Size(57, 20)
        Me.sld_AnimateSpeed.SmallChange = CType(1US, UInteger)
        Me.sld_AnimateSpeed.TabIndex = 21
        Me.sld_AnimateSpeed.Text = "AftTrackBar1"
        Me.sld_AnimateSpeed.ThumbRoundRectSize = New System.Drawing.Size(4, 4)
        Me.sld_AnimateSpeed.ThumbSize = 5
        '
        'LBL_Slower
        '
        Me.LBL_Slower.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Slower.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Slower.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_Slower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Slower.Location = New System.Drawing.Point(3, 1)
        Me.LBL_Slower.Name = "LBL_Slower"
        Me.LBL_Slower.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Slower.Size = New System.Drawing.Size(41, 20)
        Me.LBL_Slower.TabIndex = 11
        Me.LBL_Slower.Text = "Slower"
        Me.LBL_Slower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Faster
        '
        Me.LBL_Faster.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Faster.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Faster.Dock = System.Windows.Forms.DockStyle.Right
        Me.LBL_Faster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Faster.Location = New System.Drawing.Point(101, 1)
        Me.LBL_Faster.Name = "LBL_Faster"
        Me.LBL_Faster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Faster.Size = New System.Drawing.Size(43, 20)
        Me.LBL_Faster.TabIndex = 12
        Me.LBL_Faster.Text = "Faster"
        Me.LBL_Faster.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_Time
        '
        Me.pnl_Time.Controls.Add(Me.LBL_TimeStep)
        Me.pnl_Time.Controls.Add(Me.LBL_TimeStepHeader)
        Me.pnl_Time.Controls.Add(Me.LBL_Time)
        Me.pnl_Time.Controls.Add(Me.LBL_TimeHeader)
        Me.pnl_Time.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl_Time.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Time.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_Time.Name = "pnl_Time"
        Me.pnl_Time.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnl_Time.Size = New System.Drawing.Size(190, 23)
        Me.pnl_Time.TabIndex = 17
        '
        'tsb_Graph_Results
        '
        Me.tsb_Graph_Results.AccessibleName = "Tool Bar"
        Me.tsb_Graph_Results.Border.BottomEdge = False
        Me.tsb_Graph_Results.Border.LeftEdge = False
        Me.tsb_Graph_Results.Border.RightEdge = False
        Me.tsb_Graph_Results.Border.Width = 1
        Me.tsb_Graph_Results.CommandHolder = Me.C1CommandHolder1
        Me.tsb_Graph_Results.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink16, Me.tb_GR_CopyLNK, Me.tb_GR_CopyDataLNK, Me.tb_gr_ShowDataLNK, Me.tb_Gr_LabelLNK, Me.C1CommandLink15, Me.tb_GR_LegendLink, Me.tb_gr_LegendShowCheckMarksLink5, Me.tb_gr_CrossHairLink12, Me.tb_gr_ShowRangeFinderLink, Me.tb_Gr_ShowJctOverlayLNK, Me.C1CommandLink18, Me.tb_gr_FormatLink, Me.tb_gr_SaveAsLink, Me.tb_gr_SaveLink, Me.C1CommandLink7})
        Me.tsb_Graph_Results.Location = New System.Drawing.Point(0, 0)
        Me.tsb_Graph_Results.Movable = False
        Me.tsb_Graph_Results.Name = "tsb_Graph_Results"
        Me.tsb_Graph_Results.Size = New System.Drawing.Size(500, 24)
        Me.tsb_Graph_Results.Text = "tsb_GraphResults"
        Me.tsb_Graph_Results.Wrap = True
        '
        'C1CommandLink16
        '
        Me.C1CommandLink16.Command = Me.tb_GR_SelectGraphData
        '
        'tb_GR_CopyLNK
        '
        Me.tb_GR_CopyLNK.Command = Me.tb_GR_Copy
        Me.tb_GR_CopyLNK.Delimiter = True
        Me.tb_GR_CopyLNK.SortOrder = 1
        '
        'tb_GR_CopyDataLNK
        '
        Me.tb_GR_CopyDataLNK.Command = Me.tb_GR_CopyData
        Me.tb_GR_CopyDataLNK.SortOrder = 2
        '
        'tb_gr_ShowDataLNK
        '
        Me.tb_gr_ShowDataLNK.Command = Me.tb_gr_ShowData
        Me.tb_gr_ShowDataLNK.SortOrder = 3
        '
        'tb_Gr_LabelLNK
        '
        Me.tb_Gr_LabelLNK.Command = Me.tb_Gr_Label
        Me.tb_Gr_LabelLNK.Delimiter = True
        Me.tb_Gr_LabelLNK.SortOrder = 4
        '
        'C1CommandLink15
        '
        Me.C1CommandLink15.Command = Me.tb_gr_ShowPointMarkers
        Me.C1CommandLink15.Delimiter = True
        Me.C1CommandLink15.SortOrder = 5
        '
        'tb_GR_LegendLink
        '
        Me.tb_GR_LegendLink.Command = Me.tb_GR_Legend
        Me.tb_GR_LegendLink.SortOrder = 6
        '
        'tb_gr_LegendShowCheckMarksLink5
        '
        Me.tb_gr_LegendShowCheckMarksLink5.Command = Me.tb_gr_LegendShowCheckMarks
        Me.tb_gr_LegendShowCheckMarksLink5.SortOrder = 7
        '
        'tb_gr_CrossHairLink12
        '
        Me.tb_gr_CrossHairLink12.Command = Me.tb_gr_CrossHair
        Me.tb_gr_CrossHairLink12.SortOrder = 8
        '
        'tb_gr_ShowRangeFinderLink
        '
        Me.tb_gr_ShowRangeFinderLink.Command = Me.tb_gr_ShowRangeFinder
        Me.tb_gr_ShowRangeFinderLink.SortOrder = 9
        '
        'tb_Gr_ShowJctOverlayLNK
        '
        Me.tb_Gr_ShowJctOverlayLNK.Command = Me.tb_Gr_ShowJctOverlay
        Me.tb_Gr_ShowJctOverlayLNK.SortOrder = 10
        '
        'C1CommandLink18
        '
        Me.C1CommandLink18.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink18.Command = Me.tb_gr_Zoom100
        Me.C1CommandLink18.Delimiter = True
        Me.C1CommandLink18.SortOrder = 11
        '
        'tb_gr_FormatLink
        '
        Me.tb_gr_FormatLink.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.tb_gr_FormatLink.Command = Me.cmFormat
        Me.tb_gr_FormatLink.Delimiter = True
        Me.tb_gr_FormatLink.SortOrder = 12
        '
        'tb_gr_SaveAsLink
        '
        Me.tb_gr_SaveAsLink.Command = Me.tb_gr_SaveAs
        Me.tb_gr_SaveAsLink.Delimiter = True
        Me.tb_gr_SaveAsLink.SortOrder = 13
        '
        'tb_gr_SaveLink
        '
        Me.tb_gr_SaveLink.Command = Me.tb_gr_Save
        Me.tb_gr_SaveLink.SortOrder = 14
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.tb_gr_SaveOverwrite
        Me.C1CommandLink7.SortOrder = 15
        '
        'C1CommandDockTop
        '
        Me.C1CommandDockTop.BackColor = System.Drawing.SystemColors.Control
        Me.C1CommandDockTop.Controls.Add(Me.tsb_Graph_Results)
        Me.C1CommandDockTop.Id = 1
        Me.C1CommandDockTop.Location = New System.Drawing.Point(0, 0)
        Me.C1CommandDockTop.Name = "C1CommandDockTop"
        Me.C1CommandDockTop.Size = New System.Drawing.Size(1144, 24)
        '
        'tb_gr_GraphGuideLink
        '
        Me.tb_gr_GraphGuideLink.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.tb_gr_GraphGuideLink.Command = Me.tb_gr_GraphGuide
        '
        'tsb_GraphGuide
        '
        Me.tsb_GraphGuide.AccessibleName = "Tool Bar"
        Me.tsb_GraphGuide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tsb_GraphGuide.BackColor = System.Drawing.Color.Transparent
        Me.tsb_GraphGuide.BackHiColor = System.Drawing.Color.Transparent
        Me.tsb_GraphGuide.CommandHolder = Me.C1CommandHolder1
        Me.tsb_GraphGuide.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tb_gr_GraphGuideLink})
        Me.tsb_GraphGuide.Location = New System.Drawing.Point(964, 0)
        Me.tsb_GraphGuide.Movable = False
        Me.tsb_GraphGuide.Name = "tsb_GraphGuide"
        Me.tsb_GraphGuide.Size = New System.Drawing.Size(179, 24)
        Me.tsb_GraphGuide.Text = "C1ToolBar1"
        Me.tsb_GraphGuide.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        '
        'Tim_GraphGuide
        '
        Me.Tim_GraphGuide.Interval = 250
        '
        'TimRefresh
        '
        Me.TimRefresh.Interval = 200
        '
        'pnlTime
        '
        Me.pnlTime.Controls.Add(Me.pnlMultiGraph)
        Me.pnlTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTime.Location = New System.Drawing.Point(0, 55)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(1144, 418)
        Me.pnlTime.TabIndex = 39
        '
        'tt_graph
        '
        Me.tt_graph.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.tt_graph.BackgroundImageLayout = C1.Win.C1SuperTooltip.BackgroundImageLayout.Stretch
        Me.tt_graph.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'GraphForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlTimeDecimals)
        Me.Controls.Add(Me.pnlFontTime)
        Me.Controls.Add(Me.pnlFont)
        Me.Controls.Add(Me.pnlLegend)
        Me.Controls.Add(Me.pnlText)
        Me.Controls.Add(Me.pnlScale)
        Me.Controls.Add(Me.pnlTime)
        Me.Controls.Add(Me.FRM_Animation)
        Me.Controls.Add(Me.tsb_GraphGuide)
        Me.Controls.Add(Me.C1CommandDockTop)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(131, 147)
        Me.Name = "GraphForm"
        Me.Size = New System.Drawing.Size(1144, 473)
        Me.Tag = "4"
        CType(Me.RangeControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SwiftPlotDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SwiftPlotSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SwiftPlotSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LineSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRA_Data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScale.ResumeLayout(False)
        Me.pnlScale.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.pnlFont.ResumeLayout(False)
        Me.pnlLegend.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlGraph.ResumeLayout(False)
        Me.pnlGraph.PerformLayout()
        Me.panelData.ResumeLayout(False)
        Me.pnlTimeDecimals.ResumeLayout(False)
        Me.pnlFontTime.ResumeLayout(False)
        Me.pnlMultiGraph.ResumeLayout(False)
        Me.FRM_Animation.ResumeLayout(False)
        Me.pnl_Step.ResumeLayout(False)
        Me.pnl_TimeSpeed.ResumeLayout(False)
        Me.pnl_Speed.ResumeLayout(False)
        Me.pnl_Time.ResumeLayout(False)
        CType(Me.C1CommandDockTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDockTop.ResumeLayout(False)
        Me.pnlTime.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
