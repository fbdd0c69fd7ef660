Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents panelData As System.Windows.Forms.Panel
    Friend WithEvents pnlGraph As System.Windows.Forms.Panel

    Friend WithEvents pnlMultiGraph As System.Windows.forms.Panel
    Friend WithEvents pnl_Speed As System.Windows.forms.Panel
    Friend WithEvents pnl_Time As System.Windows.forms.Panel
    Friend WithEvents pnl_Step As System.Windows.forms.Panel
    Public WithEvents btn_Stop As System.Windows.forms.Button
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents tb_gr_ShowPointMarkers As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_SelectGraphData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_Copy As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_CopyData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_gr_ShowData As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Gr_Label As C1.Win.C1Command.C1Command
    Friend WithEvents tb_Gr_ShowJctOverlay As C1.Win.C1Command.C1Command
    Friend WithEvents tb_GR_Legend As C1.Win.C1Command.C1Command
    Friend WithEvents tsb_Graph_Results As C1.Win.C1Command.C1ToolBar
    Friend WithEvents tb_gr_ShowDataLNK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_GR_CopyLNK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_GR_CopyDataLNK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Gr_LabelLNK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_Gr_ShowJctOverlayLNK As C1.Win.C1Command.C1CommandLink
    Friend WithEvents GRA_Data As DevExpress.XtraCharts.ChartControl
    Friend WithEvents cmGraph As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_LegendLinkXX As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_CrossHairLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_CrossHair As C1.Win.C1Command.C1Command
    Friend WithEvents cmGraphObject As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents tb_gr_LegendAlignLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_LegendAlign As C1.Win.C1Command.C1CommandControl
    Friend WithEvents caMC As CodeBase.RENVEVIAContentAlign
    Friend WithEvents tb_GR_LegendLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents pnlLegend As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents caMR As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caML As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caTC As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caBC As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caBR As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caBL As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caTR As CodeBase.RENVEVIAContentAlign
    Friend WithEvents caTL As CodeBase.RENVEVIAContentAlign
    Friend WithEvents pnlFont As System.Windows.Forms.Panel
    Friend WithEvents tbL As CodeBase.AFTTrackBar
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents tb_gr_FontLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_Font As C1.Win.C1Command.C1CommandControl
    Friend WithEvents tb_gr_FontGet As C1.Win.C1Command.C1Command
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Friend WithEvents txtGr As System.Windows.Forms.TextBox
    Friend WithEvents tb_gr_TextLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_Text As C1.Win.C1Command.C1CommandControl
    Friend WithEvents tb_gr_ScaleLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents tb_gr_Scale As C1.Win.C1Command.C1CommandControl
    Friend WithEvents pnlScale As System.Windows.Forms.Panel
    Friend WithEvents txtMinor As System.Windows.Forms.TextBox

End Class
