' Stand-in for ComponentOne C1.Win.C1Command (the toolbar customizer dialog).
' Own code written from the program's caller: a plain dialog listing the buttons of the owner
' form's toolbars; unticking one takes it off its toolbar.
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    ''' <summary>
    ''' This stub is a plain dialog with one tick box per toolbar button, which only shows or hides
    ''' that button; the library's customizer is a fuller toolbar editor.
    ''' </summary>
    Public Class C1CustomizerForm
        Inherits Form

        Private ReadOnly mList As New CheckedListBox()
        Private ReadOnly mLinks As New List(Of C1CommandLink)

        Public Sub New()
            Text = "Customize Toolbars"
            FormBorderStyle = FormBorderStyle.SizableToolWindow
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            Size = New Drawing.Size(320, 420)
            mList.Dock = DockStyle.Fill
            mList.CheckOnClick = True
            Dim ok As New Button() With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.Add(mList)
            Controls.Add(ok)
            AcceptButton = ok
            AddHandler mList.ItemCheck, AddressOf ListItemCheck
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Owner IsNot Nothing Then AddToolBars(Owner)
        End Sub

        Private Sub AddToolBars(ByVal parent As Control)
            For Each c As Control In parent.Controls
                Dim tb As C1ToolBar = TryCast(c, C1ToolBar)
                If tb IsNot Nothing Then
                    For Each link As C1CommandLink In tb.CommandLinks
                        If link.Command Is Nothing Then Continue For
                        mLinks.Add(link)
                        mList.Items.Add(tb.Text & ": " & link.Text.Replace("&", ""), Not link.Hidden)
                    Next
                End If
                AddToolBars(c)
            Next
        End Sub

        Private Sub ListItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
            mLinks(e.Index).Hidden = (e.NewValue = CheckState.Unchecked)
        End Sub
    End Class

End Namespace
