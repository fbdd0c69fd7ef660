Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Picks the icon of a junction: its image among those of its type (IconIdx), its rotation and
''' its colour. OK keeps the choice, Default (DialogResult Yes) asks for the type's defaults.
''' </summary>
Friend Class IconForm

    Public IconJctType As Integer
    Public IconIdx As String
    Public IconRotation As System.Drawing.RotateFlipType
    Public IconColor As System.Drawing.Color

    ' Shows one button for each icon of the junction type, drawn with the current rotation and
    ' colour; the current icon is pressed.
    Public Sub LoadIcons()
        Dim Key As String
        Dim Parts() As String
        Dim Indexes As New SortedSet(Of Integer)
        Dim Style As String = "z"
        Dim IconIndex As Integer
        Dim Btn As RadioButton
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic Then Style = "x"
        For Each Key In JunctionImages.GetAllImages().Keys
            If Key.StartsWith(Style) Then
                Parts = JunctionImages.SplitKey(Mid(Key, 2))
                If Val(Parts(0)) = IconJctType Then Indexes.Add(CInt(Val(Parts(1))))
            End If
        Next Key
        If Indexes.Count = 0 Then Indexes.Add(CInt(Val(IconIdx)))
        PNL_Icons.Controls.Clear()
        For Each IconIndex In Indexes
            Btn = New RadioButton With {.Appearance = Appearance.Button, .Size = New System.Drawing.Size(48, 48), .Tag = IconIndex}
            Btn.Image = GetJunctionIcon(IconJctType, IconIndex, IconRotation, IconColor, False)
            Btn.Checked = (IconIndex = CInt(Val(IconIdx)))
            AddHandler Btn.CheckedChanged, AddressOf Icon_CheckedChanged
            PNL_Icons.Controls.Add(Btn)
        Next IconIndex
    End Sub

    Private Sub Icon_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then IconIdx = CStr(CType(sender, RadioButton).Tag)
    End Sub

    Private Sub BTN_Rotate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Rotate.Click
        IconRotation = JunctionImages.GetNextRotation(IconJctType, CInt(Val(IconIdx)), IconRotation)
        LoadIcons()
    End Sub

    Private Sub BTN_Color_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Color.Click
        tbColor.Color = IconColor
        If tbColor.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        IconColor = tbColor.Color
        LoadIcons()
    End Sub

End Class
