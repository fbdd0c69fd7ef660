' Steps through toolbox image slots and junction objects, choosing per item by junction type or
' image index; string comparisons here ignore case.
Option Compare Text

Module ToolbarMod

    Public Sub SetToolbarTextType()
        With FORMMDI
        End With
    End Sub


#Region " Mouse Over Tooltips "

    Public Sub SetToolbarTooltips()
        With FORMMDI
        End With
    End Sub

    Public Sub SetToolboxTooltips()

        Dim idx As Integer


        ' The slot number is passed as a junction type, so only slots 1 to 29 whose type
        ' IsJctTypeValidForApp accepts are visited.
        For idx = 1 To 29

            If IsJctTypeValidForApp(idx) Then
                With FORMWorkspace.IMG_Toolbox(idx)
                End With
            End If
        Next

        With FORMWorkspace
        End With
    End Sub
#End Region

    Public Sub SetJunctionTooltips()

        Dim atype As Int32
        Dim idx As Integer

        For idx = 1 To MaxJctIndex
            With JctObj(idx)
                atype = .ImageIndex
                ' An ImageIndex of zero or below takes this branch, and a positive one takes the
                ' Else.
                If atype <= 0 Then
                Else
                End If
            End With
        Next

    End Sub

End Module
