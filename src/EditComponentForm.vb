Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The custom components (COMPDATA.CustomJctObj): each with its junction type. Components can be
''' renamed or deleted; the list is written back on OK only.
''' </summary>
Friend Class EditComponentForm

    ''' <summary>
    ''' Components and Names are parallel lists with the same index; renames stay in Names until OK
    ''' writes them back.
    ''' </summary>
    Private Components As New List(Of CCustomJct)
    Private Names As New List(Of String)

    Private Sub EditComponentForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim I As Integer
        For I = 1 To COMPDATA.NumCustomJcts
            Components.Add(COMPDATA.CustomJctObj(I))
            Names.Add(COMPDATA.CustomJctObj(I).CustomName)
        Next I
        FillList()
    End Sub

    Private Sub FillList()
        Dim I As Integer
        Dim TypeJct As CJctCommon
        LST_Components.Items.Clear()
        For I = 0 To Components.Count - 1
            ' A new CJctCommon is set up for each row only to get the type's display name.
            TypeJct = New CJctCommon
            TypeJct.InitializeJctType(Components(I).JctType)
            LST_Components.Items.Add(Names(I) & "  (" & TypeJct.SpecificJunctionType.JctTypeName & ")")
        Next I
    End Sub

    Private Sub BTN_Rename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Rename.Click
        Dim I As Integer = LST_Components.SelectedIndex
        Dim NewName As String
        If I < 0 Then Exit Sub
        NewName = Trim(InputBox("New name of the component:", AFTAppName, Names(I)))
        ' An empty name or an unchanged name does nothing.
        If Len(NewName) = 0 Or NewName = Names(I) Then Exit Sub
        ' List.Contains compares strings exactly, regardless of Option Compare Text, so a name
        ' that differs only in case is accepted.
        If Names.Contains(NewName) Then
            MsgBox("A component named " & NewName & " exists already.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        Names(I) = NewName
        FillList()
        ' After the refill, the renamed row is selected again.
        LST_Components.SelectedIndex = I
    End Sub

    Private Sub BTN_Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Delete.Click
        Dim I As Integer = LST_Components.SelectedIndex
        If I < 0 Then Exit Sub
        If MsgBox("Delete the component " & Names(I) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) <> MsgBoxResult.Yes Then Exit Sub
        Components.RemoveAt(I)
        Names.RemoveAt(I)
        FillList()
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_OK.Click
        Dim I As Integer
        ' ReDim to Count gives slots 0 to Count; slot 0 stays empty, and the kept components fill
        ' 1 to Count in list order, so deleted ones drop out.
        ReDim COMPDATA.CustomJctObj(Components.Count)
        For I = 0 To Components.Count - 1
            COMPDATA.CustomJctObj(I + 1) = Components(I)
            COMPDATA.CustomJctObj(I + 1).CustomName = Names(I)
        Next I
        COMPDATA.NumCustomJcts = Components.Count
        ' Closing any other way leaves COMPDATA unchanged.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
