''' <summary>
''' Holds one printable section: its caption Text, whether it is selected for printing, whether it
''' is matched by tab page Name, whether it is shown, and its linked tab page. The constructor takes
''' Show before Selected.
''' </summary>
Class PrintInfo
    Friend  Property Text As  String
    Friend  Property Selected As  Boolean
    Friend  Property ShowBasedOnTab As  Boolean
    Friend  Property Show As  Boolean
    Friend  Property TabPage As  C1.Win.C1Command.C1DockingTabPage
    Public Sub New(ByVal bText As String, ByVal bShowBasedOnTab As Boolean, ByVal bShow As Boolean, ByVal bSelected As Boolean, ByVal cTabPage As C1.Win.C1Command.C1DockingTabPage)
        Text = bText
        ShowBasedOnTab = bShowBasedOnTab
        Show = bShow
        Selected = bSelected
        TabPage = cTabPage
    End Sub
End Class
