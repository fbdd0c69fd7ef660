Option Compare Text
Option Strict Off
Option Explicit On
Partial Module WORKMOD

    ''' <summary>
    ''' Lays the Workspace toolbox out from ToolboxData: the junction types in use (Position above 0)
    ''' show in their positions with their default icon, the others are hidden; the labels show when
    ''' ShowShortcutLabel is set.
    ''' </summary>
    Public Sub ArrangeWorkspaceToolbox()
        If FORMWorkspace Is Nothing Then Exit Sub
        Dim I As Integer
        Dim Used As New SortedList(Of Integer, ToolStripButton)
        With FORMWorkspace
            .TS_Toolbox.SuspendLayout()
            For I = 1 To 29
                Dim b As ToolStripButton = .IMG_Toolbox(I)
                ' Read back, Visible is False while the toolbox is not on screen, so the set value is kept.
                Dim InUse As Boolean = IsJctTypeValidForApp(I) AndAlso ToolboxData(I).Position > 0
                b.Visible = InUse
                If Not InUse Then Continue For
                Try
                    b.Image = JUNCTION.GetJunctionIcon(CType(I, JunctionTypeEnum), ToolboxData(I).UserDefaultIcon, ToolboxData(I).UserDefaultRotation, ToolboxData(I).UserDefaultColor, False)
                Catch ex As Exception
                    b.Image = Nothing
                End Try
                b.DisplayStyle = If(ToolboxData(1).ShowShortcutLabel Or b.Image Is Nothing, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
                Used.Add(ToolboxData(I).Position * 100 + I, b)
            Next I
            ' The buttons in use go back in the order of their positions, after the drawing tools.
            For Each b As ToolStripButton In Used.Values
                .TS_Toolbox.Items.Remove(b)
                .TS_Toolbox.Items.Add(b)
            Next
            .TS_Toolbox.ResumeLayout()
        End With
    End Sub

End Module
