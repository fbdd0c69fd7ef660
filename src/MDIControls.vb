Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The side panel of the main window (FORMMDIControls): the scenario manager, the properties of
''' the selected object, the graph list, the renumberer, the overview map and the checklist, one
''' tab each, and the model-ready status with the checklist items that still need the user.
''' </summary>
Friend Class MDIControls

    ''' <summary>Shows the overview map of the workspace.</summary>
    Public Sub tb_View_ShowMap_Click()
        tbOverview.PageVisible = True
        tabTop.SelectedTabPage = tbOverview
        If FormOverview IsNot Nothing Then FormOverview.Show()
    End Sub

    ' The status-bar buttons show their page, or hide it again when it is the one shown, so the page
    ' it covered comes back.
    Private Sub rbOverview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOverview.Click
        If tabTop.SelectedTabPage Is tbOverview Then HidePage(tbOverview) Else tb_View_ShowMap_Click()
    End Sub

    ' The heading of the page that comes back is set as after a menu command.
    Private Sub HidePage(ByVal page As DevExpress.XtraTab.XtraTabPage)
        page.PageVisible = False
        FORMMDI.UpdateStatusBarObjectInfo(False)
    End Sub

    ''' <summary>The side panel's heading names the page it shows.</summary>
    Private Sub tabTop_SelectedPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabTop.SelectedPageChanged
        If FORMMDI Is Nothing OrElse FORMMDI.DockLayer Is Nothing OrElse tabTop.SelectedTabPage Is Nothing Then Exit Sub
        FORMMDI.DockLayer.DockPanelScenario.Text = tabTop.SelectedTabPage.Text
    End Sub

    Private Sub rbCheckList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCheckList.Click
        If tabTop.SelectedTabPage Is tbChecklist Then HidePage(tbChecklist) : Exit Sub
        tbChecklist.PageVisible = True
        tabTop.SelectedTabPage = tbChecklist
    End Sub

End Class
