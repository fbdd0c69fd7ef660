Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Small guide window for the Graph Results window: the steps to make a graph. It sits over the
''' top right corner of the main window and goes away when the graph windows deactivate it.
''' </summary>
Friend Class GuideFormGraph

    ' True while DeactivateGuide runs, so the graph windows ignore the activation changes it causes.
    Public DeActivating As Boolean

    Public Sub LoadGuide()
        LBL_Steps.Text = "1. Open Graph Control from the Graph Results window." & vbNewLine & _
            "2. Choose the graph type and the pipes or junctions to graph." & vbNewLine & _
            "3. Choose the parameters and units for each axis." & vbNewLine & _
            "4. Click Generate to draw the graph."
        ToolTip1.SetToolTip(LBL_Steps, "Steps to make a graph")
        If Not FORMMDI Is Nothing Then Me.Owner = FORMMDI
        Move()
    End Sub

    ' Places the guide at the top right corner of the main window.
    Public Shadows Sub Move()
        If FORMMDI Is Nothing Then Exit Sub
        Dim Area As Rectangle = FORMMDI.RectangleToScreen(FORMMDI.ClientRectangle)
        Me.Location = New Point(Area.Right - Me.Width - 16, Area.Top + 16)
    End Sub

    Public Sub DeactivateGuide()
        DeActivating = True
        Try
            HideTooltips()
            Me.Hide()
        Finally
            DeActivating = False
        End Try
    End Sub

    Public Sub HideAndAnimate()
        DeactivateGuide()
    End Sub

    Public Sub HideTooltips()
        ToolTip1.Hide(LBL_Steps)
    End Sub

    Private Sub BTN_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Close.Click
        DeactivateGuide()
    End Sub

    Private Sub GuideFormGraph_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The guide is kept for later use; closing only hides it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            DeactivateGuide()
        End If
    End Sub
End Class
