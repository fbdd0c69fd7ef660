<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScenarioMgrControl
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

    Public WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Public WithEvents tsLoad As C1.Win.C1Command.C1Command
    Public WithEvents tsb_CreateChild As C1.Win.C1Command.C1Command
    Public WithEvents tsb_CreateChildNoOutput As C1.Win.C1Command.C1Command
    Public WithEvents tsbExpand As C1.Win.C1Command.C1Command
    Public WithEvents tsbCollapse As C1.Win.C1Command.C1Command
    Public WithEvents TSB_MoveScenario_Up As C1.Win.C1Command.C1Command
    Public WithEvents TSB_MoveScenario_Down As C1.Win.C1Command.C1Command
    Public WithEvents mMoreOptions As C1.Win.C1Command.C1Command
    Public WithEvents mRename As C1.Win.C1Command.C1Command
    Public WithEvents mDelete As C1.Win.C1Command.C1Command
    Public WithEvents mDeleteAllChildren As C1.Win.C1Command.C1Command
    Public WithEvents mCloneWithoutChildren As C1.Win.C1Command.C1Command
    Public WithEvents mCloneWithChildren As C1.Win.C1Command.C1Command
    Public WithEvents mInsertAbove As C1.Win.C1Command.C1Command
    Public WithEvents mPromote As C1.Win.C1Command.C1Command
    Public WithEvents mSaveScenarioToFileWithChildren As C1.Win.C1Command.C1Command
    Public WithEvents mSaveScenarioToFileWithoutChildren As C1.Win.C1Command.C1Command
    Public WithEvents tsb_CreateChildLink As C1.Win.C1Command.C1CommandLink
    Public WithEvents tsbExpandLink As C1.Win.C1Command.C1CommandLink
    Public WithEvents tsbCollapseLink As C1.Win.C1Command.C1CommandLink
    Public WithEvents TSB_MoveScenario_UpLink As C1.Win.C1Command.C1CommandLink
    Public WithEvents TSB_MoveScenario_DownLink As C1.Win.C1Command.C1CommandLink
    Public WithEvents ContextMenuStrip1 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Public WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Public WithEvents cmScenario As C1.Win.C1Command.C1ContextMenu
    Public WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Public WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Public WithEvents TVW_Scenarios As System.Windows.Forms.TreeView
    Public WithEvents Splitter1 As System.Windows.Forms.Splitter
    Public WithEvents TXT_Notes As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.tsLoad = New C1.Win.C1Command.C1Command()
        Me.tsb_CreateChild = New C1.Win.C1Command.C1Command()
        Me.tsb_CreateChildNoOutput = New C1.Win.C1Command.C1Command()
        Me.tsbExpand = New C1.Win.C1Command.C1Command()
        Me.tsbCollapse = New C1.Win.C1Command.C1Command()
        Me.TSB_MoveScenario_Up = New C1.Win.C1Command.C1Command()
        Me.TSB_MoveScenario_Down = New C1.Win.C1Command.C1Command()
        Me.mMoreOptions = New C1.Win.C1Command.C1Command()
        Me.mRename = New C1.Win.C1Command.C1Command()
        Me.mDelete = New C1.Win.C1Command.C1Command()
        Me.mDeleteAllChildren = New C1.Win.C1Command.C1Command()
        Me.mCloneWithoutChildren = New C1.Win.C1Command.C1Command()
        Me.mCloneWithChildren = New C1.Win.C1Command.C1Command()
        Me.mInsertAbove = New C1.Win.C1Command.C1Command()
        Me.mPromote = New C1.Win.C1Command.C1Command()
        Me.mSaveScenarioToFileWithChildren = New C1.Win.C1Command.C1Command()
        Me.mSaveScenarioToFileWithoutChildren = New C1.Win.C1Command.C1Command()
        Me.tsb_CreateChildLink = New C1.Win.C1Command.C1CommandLink()
        Me.tsbExpandLink = New C1.Win.C1Command.C1CommandLink()
        Me.tsbCollapseLink = New C1.Win.C1Command.C1CommandLink()
        Me.TSB_MoveScenario_UpLink = New C1.Win.C1Command.C1CommandLink()
        Me.TSB_MoveScenario_DownLink = New C1.Win.C1Command.C1CommandLink()
        Me.ContextMenuStrip1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink()
        Me.cmScenario = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock()
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar()
        Me.TVW_Scenarios = New System.Windows.Forms.TreeView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.TXT_Notes = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.tsLoad)
        Me.C1CommandHolder1.Commands.Add(Me.tsb_CreateChild)
        Me.C1CommandHolder1.Commands.Add(Me.tsb_CreateChildNoOutput)
        Me.C1CommandHolder1.Commands.Add(Me.tsbExpand)
        Me.C1CommandHolder1.Commands.Add(Me.tsbCollapse)
        Me.C1CommandHolder1.Commands.Add(Me.TSB_MoveScenario_Up)
        Me.C1CommandHolder1.Commands.Add(Me.TSB_MoveScenario_Down)
        Me.C1CommandHolder1.Commands.Add(Me.mMoreOptions)
        Me.C1CommandHolder1.Commands.Add(Me.mRename)
        Me.C1CommandHolder1.Commands.Add(Me.mDelete)
        Me.C1CommandHolder1.Commands.Add(Me.mDeleteAllChildren)
        Me.C1CommandHolder1.Commands.Add(Me.mCloneWithoutChildren)
        Me.C1CommandHolder1.Commands.Add(Me.mCloneWithChildren)
        Me.C1CommandHolder1.Commands.Add(Me.mInsertAbove)
        Me.C1CommandHolder1.Commands.Add(Me.mPromote)
        Me.C1CommandHolder1.Commands.Add(Me.mSaveScenarioToFileWithChildren)
        Me.C1CommandHolder1.Commands.Add(Me.mSaveScenarioToFileWithoutChildren)
        Me.C1CommandHolder1.Commands.Add(Me.cmScenario)
        Me.C1CommandHolder1.Owner = Me
        '
        'tsLoad
        '
        Me.tsLoad.Name = "tsLoad"
        Me.tsLoad.Text = "Load Scenario"
        '
        'tsb_CreateChild
        '
        Me.tsb_CreateChild.Name = "tsb_CreateChild"
        Me.tsb_CreateChild.Text = "Create Child..."
        '
        'tsb_CreateChildNoOutput
        '
        Me.tsb_CreateChildNoOutput.Name = "tsb_CreateChildNoOutput"
        Me.tsb_CreateChildNoOutput.Text = "Create Child with No Output..."
        '
        'tsbExpand
        '
        Me.tsbExpand.Name = "tsbExpand"
        Me.tsbExpand.Text = "Expand Nodes"
        '
        'tsbCollapse
        '
        Me.tsbCollapse.Name = "tsbCollapse"
        Me.tsbCollapse.Text = "Collapse Nodes"
        '
        'TSB_MoveScenario_Up
        '
        Me.TSB_MoveScenario_Up.Name = "TSB_MoveScenario_Up"
        Me.TSB_MoveScenario_Up.Text = "Move Scenario Up"
        '
        'TSB_MoveScenario_Down
        '
        Me.TSB_MoveScenario_Down.Name = "TSB_MoveScenario_Down"
        Me.TSB_MoveScenario_Down.Text = "Move Scenario Down"
        '
        'mMoreOptions
        '
        Me.mMoreOptions.Name = "mMoreOptions"
        Me.mMoreOptions.Text = "More Options"
        '
        'mRename
        '
        Me.mRename.Name = "mRename"
        Me.mRename.Text = "Rename..."
        '
        'mDelete
        '
        Me.mDelete.Name = "mDelete"
        Me.mDelete.Text = "Delete Scenario"
        '
        'mDeleteAllChildren
        '
        Me.mDeleteAllChildren.Name = "mDeleteAllChildren"
        Me.mDeleteAllChildren.Text = "Delete All Children"
        '
        'mCloneWithoutChildren
        '
        Me.mCloneWithoutChildren.Name = "mCloneWithoutChildren"
        Me.mCloneWithoutChildren.Text = "Clone Without Children"
        '
        'mCloneWithChildren
        '
        Me.mCloneWithChildren.Name = "mCloneWithChildren"
        Me.mCloneWithChildren.Text = "Clone With Children"
        '
        'mInsertAbove
        '
        Me.mInsertAbove.Name = "mInsertAbove"
        Me.mInsertAbove.Text = "Insert Scenario Above Selected..."
        '
        'mPromote
        '
        Me.mPromote.Name = "mPromote"
        Me.mPromote.Text = "Promote"
        '
        'mSaveScenarioToFileWithChildren
        '
        Me.mSaveScenarioToFileWithChildren.Name = "mSaveScenarioToFileWithChildren"
        Me.mSaveScenarioToFileWithChildren.Text = "Save Scenario to File With Children..."
        '
        'mSaveScenarioToFileWithoutChildren
        '
        Me.mSaveScenarioToFileWithoutChildren.Name = "mSaveScenarioToFileWithoutChildren"
        Me.mSaveScenarioToFileWithoutChildren.Text = "Save Scenario to File Without Children..."
        '
        'tsb_CreateChildLink
        '
        Me.tsb_CreateChildLink.Command = Me.tsb_CreateChild
        '
        'tsbExpandLink
        '
        Me.tsbExpandLink.Command = Me.tsbExpand
        '
        'tsbCollapseLink
        '
        Me.tsbCollapseLink.Command = Me.tsbCollapse
        '
        'TSB_MoveScenario_UpLink
        '
        Me.TSB_MoveScenario_UpLink.Command = Me.TSB_MoveScenario_Up
        '
        'TSB_MoveScenario_DownLink
        '
        Me.TSB_MoveScenario_DownLink.Command = Me.TSB_MoveScenario_Down
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Command = Me.mMoreOptions
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.tsLoad
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.tsb_CreateChild
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.tsb_CreateChildNoOutput
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.mRename
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.mDelete
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.mDeleteAllChildren
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.mCloneWithoutChildren
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.mCloneWithChildren
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.mInsertAbove
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.mPromote
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.mSaveScenarioToFileWithChildren
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.mSaveScenarioToFileWithoutChildren
        '
        'cmScenario
        '
        Me.cmScenario.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink12, Me.C1CommandLink1, Me.C1CommandLink3, Me.C1CommandLink5, Me.C1CommandLink4, Me.C1CommandLink6, Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink2, Me.C1CommandLink7, Me.C1CommandLink10, Me.C1CommandLink11})
        Me.cmScenario.Name = "cmScenario"
        '
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.C1ToolBar1)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1CommandDock1.Name = "C1CommandDock1"
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.tsb_CreateChildLink, Me.tsbExpandLink, Me.tsbCollapseLink, Me.TSB_MoveScenario_UpLink, Me.TSB_MoveScenario_DownLink, Me.ContextMenuStrip1})
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Movable = False
        '
        'TVW_Scenarios
        '
        Me.TVW_Scenarios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVW_Scenarios.HideSelection = False
        Me.TVW_Scenarios.Name = "TVW_Scenarios"
        Me.C1CommandHolder1.SetC1ContextMenu(Me.TVW_Scenarios, Me.cmScenario)
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Name = "Splitter1"
        '
        'TXT_Notes
        '
        Me.TXT_Notes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_Notes.Height = 80
        Me.TXT_Notes.Multiline = True
        Me.TXT_Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Notes.Name = "TXT_Notes"
        '
        'ScenarioMgrControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 500)
        Me.Controls.Add(Me.TVW_Scenarios)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TXT_Notes)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Name = "ScenarioMgrControl"
        Me.Text = "Scenario Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
