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

    Private Sub rbOverview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOverview.Click
        tb_View_ShowMap_Click()
    End Sub

    ''' <summary>The side panel's heading names the page it shows.</summary>
    Private Sub tabTop_SelectedPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabTop.SelectedPageChanged
        If FORMMDI Is Nothing OrElse FORMMDI.DockLayer Is Nothing OrElse tabTop.SelectedTabPage Is Nothing Then Exit Sub
        FORMMDI.DockLayer.DockPanelScenario.Text = tabTop.SelectedTabPage.Text
    End Sub

    Private Sub rbCheckList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCheckList.Click
        tbChecklist.PageVisible = True
        tabTop.SelectedTabPage = tbChecklist
    End Sub

End Class
