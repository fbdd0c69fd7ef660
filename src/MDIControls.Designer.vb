<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIControls
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents tabTop As DevExpress.XtraTab.XtraTabControl
    Public WithEvents tbScenario As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tbProperties As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tbGraphList As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tbRenumber As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tbOverview As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tbChecklist As DevExpress.XtraTab.XtraTabPage
    Public WithEvents MdiControlsGraph1 As MDIControlsGraph
    Public WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Public WithEvents SBR1 As C1.Win.C1Ribbon.C1StatusBar
    Public WithEvents SB_ModelReady As C1.Win.C1Ribbon.RibbonMenu
    Public WithEvents bSolution As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bSystem As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bPJ As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bSection As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bOptimization As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bTransient As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bCost As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents bGSCSettings As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents rbCheckList As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents rbOverview As C1.Win.C1Ribbon.RibbonButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tabTop = New DevExpress.XtraTab.XtraTabControl()
        Me.tbScenario = New DevExpress.XtraTab.XtraTabPage()
        Me.tbProperties = New DevExpress.XtraTab.XtraTabPage()
        Me.tbGraphList = New DevExpress.XtraTab.XtraTabPage()
        Me.tbRenumber = New DevExpress.XtraTab.XtraTabPage()
        Me.tbOverview = New DevExpress.XtraTab.XtraTabPage()
        Me.tbChecklist = New DevExpress.XtraTab.XtraTabPage()
        Me.MdiControlsGraph1 = New MDIControlsGraph()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.SBR1 = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SB_ModelReady = New C1.Win.C1Ribbon.RibbonMenu()
        Me.bSolution = New C1.Win.C1Ribbon.RibbonButton()
        Me.bSystem = New C1.Win.C1Ribbon.RibbonButton()
        Me.bPJ = New C1.Win.C1Ribbon.RibbonButton()
        Me.bSection = New C1.Win.C1Ribbon.RibbonButton()
        Me.bOptimization = New C1.Win.C1Ribbon.RibbonButton()
        Me.bTransient = New C1.Win.C1Ribbon.RibbonButton()
        Me.bCost = New C1.Win.C1Ribbon.RibbonButton()
        Me.bGSCSettings = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbCheckList = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbOverview = New C1.Win.C1Ribbon.RibbonButton()
        Me.SBR1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabTop
        '
        Me.tabTop.TabPages.Add(Me.tbScenario)
        Me.tabTop.TabPages.Add(Me.tbProperties)
        Me.tabTop.TabPages.Add(Me.tbGraphList)
        Me.tabTop.TabPages.Add(Me.tbRenumber)
        Me.tabTop.TabPages.Add(Me.tbOverview)
        Me.tabTop.TabPages.Add(Me.tbChecklist)
        Me.tabTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabTop.Name = "tabTop"
        '
        'tbScenario
        '
        Me.tbScenario.Name = "tbScenario"
        Me.tbScenario.Text = "Scenario Manager"
        '
        'tbProperties
        '
        Me.tbProperties.Name = "tbProperties"
        Me.tbProperties.Text = "Properties"
        '
        'tbGraphList
        '
        Me.tbGraphList.Controls.Add(Me.MdiControlsGraph1)
        Me.tbGraphList.Name = "tbGraphList"
        Me.tbGraphList.Text = "Graph List"
        '
        'tbRenumber
        '
        Me.tbRenumber.Name = "tbRenumber"
        Me.tbRenumber.Text = "Renumber"
        '
        'tbOverview
        '
        Me.tbOverview.Name = "tbOverview"
        Me.tbOverview.Text = "Overview"
        Me.tbOverview.PageVisible = False
        '
        'tbChecklist
        '
        Me.tbChecklist.Controls.Add(Me.GroupControl1)
        Me.tbChecklist.Name = "tbChecklist"
        Me.tbChecklist.Text = "Checklist"
        Me.tbChecklist.PageVisible = False
        '
        'MdiControlsGraph1
        '
        Me.MdiControlsGraph1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdiControlsGraph1.Name = "MdiControlsGraph1"
        '
        'GroupControl1
        '
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Text = "Checklist"
        '
        'SBR1
        '
        Me.SBR1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SB_ModelReady, Me.rbCheckList, Me.rbOverview})
        Me.SBR1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SBR1.Name = "SBR1"
        '
        'SB_ModelReady
        '
        Me.SB_ModelReady.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bSolution, Me.bSystem, Me.bPJ, Me.bSection, Me.bOptimization, Me.bTransient, Me.bCost, Me.bGSCSettings})
        Me.SB_ModelReady.Name = "SB_ModelReady"
        Me.SB_ModelReady.Text = "Model Ready"
        Me.SB_ModelReady.ToolTip = "Items the model needs before it can run"
        '
        'bSolution
        '
        Me.bSolution.Name = "bSolution"
        Me.bSolution.Text = "Solution Control"
        '
        'bSystem
        '
        Me.bSystem.Name = "bSystem"
        Me.bSystem.Text = "System Properties"
        '
        'bPJ
        '
        Me.bPJ.Name = "bPJ"
        Me.bPJ.Text = "Define Pipes and Jcts"
        '
        'bSection
        '
        Me.bSection.Name = "bSection"
        Me.bSection.Text = "Section Pipes"
        '
        'bOptimization
        '
        Me.bOptimization.Name = "bOptimization"
        Me.bOptimization.Text = "Optimization Control"
        '
        'bTransient
        '
        Me.bTransient.Name = "bTransient"
        Me.bTransient.Text = "Transient Control"
        '
        'bCost
        '
        Me.bCost.Name = "bCost"
        Me.bCost.Text = "Cost Settings"
        '
        'bGSCSettings
        '
        Me.bGSCSettings.Name = "bGSCSettings"
        Me.bGSCSettings.Text = "GSC Settings"
        '
        'rbCheckList
        '
        Me.rbCheckList.Name = "rbCheckList"
        Me.rbCheckList.Text = "Checklist"
        Me.rbCheckList.ToolTip = "Show the Checklist"
        '
        'rbOverview
        '
        Me.rbOverview.Name = "rbOverview"
        Me.rbOverview.Text = "Overview"
        Me.rbOverview.ToolTip = "Show the Workspace overview map"
        '
        'MDIControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 600)
        Me.Controls.Add(Me.tabTop)
        Me.Controls.Add(Me.SBR1)
        Me.Name = "MDIControls"
        Me.Text = "Properties"
        Me.SBR1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
