Option Compare Text
Option Strict Off
Option Explicit On

Partial Module JUNCTION

    ''' <summary>
    ''' The workspace icon of a junction type: picture IconIndex of the type, turned by Rotation and
    ''' filled with IconColor (Color.Empty keeps its own colors), from the current icon style's set.
    ''' With GetRealImage an icon the set does not hold gives Nothing instead of the type's first one.
    ''' </summary>
    Public Function GetJunctionIcon(ByVal JctType As GlobalMod.JunctionTypeEnum, ByVal IconIndex As Integer, ByVal Rotation As System.Drawing.RotateFlipType, ByVal IconColor As System.Drawing.Color, ByVal GetRealImage As Boolean) As System.Drawing.Bitmap
        Dim Key As String

        If Rotation < 0 Then Rotation = System.Drawing.RotateFlipType.RotateNoneFlipNone
        Key = CInt(JctType).ToString("0") & IconIndex.ToString("00") & CInt(Rotation).ToString("0")
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic Then
            GetJunctionIcon = JunctionImages.GetOldImage(Key, IconColor, GetRealImage)
        Else
            GetJunctionIcon = JunctionImages.GetImage(Key, IconColor, GetRealImage)
        End If
    End Function

End Module
