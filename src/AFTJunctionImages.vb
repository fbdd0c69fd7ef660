Option Compare Text

Imports System.Drawing.Imaging

Public Class AFTJunctionImages
    ''' <summary>
    ''' Maps a base key (junction type, two-digit index, then "0") to a Bitmap loaded from the "z"
    ''' resource of that name, e.g. type 3 index 1 gives "3010".
    ''' </summary>
    Dim hImageTable As Hashtable = New Hashtable 'To hold pure images
    ''' <summary>
    ''' Same base keys as hImageTable, but each value is a Bitmap made from the "x" Icon resource of
    ''' that name.
    ''' </summary>
    Dim hOldImageTable As Hashtable = New Hashtable 'To hold pure images
    ''' <summary>
    ''' Maps each junction type number (Integer) to the first base key accepted for it, meaning the
    ''' one with the lowest index; GetImage and GetRotations fall back to it when a key has no image
    ''' of its own.
    ''' </summary>
    Dim listFirstImages As Hashtable = New Hashtable
    ''' <summary>
    ''' Fallback keys for the "x" images, filled the same way as listFirstImages.
    ''' </summary>
    Dim listOldFirstImages As Hashtable = New Hashtable
    ''' <summary>
    ''' Keyed by "z" plus a base key; per-image data used by GetImage, GetRotations and GetText for
    ''' the skipped rotations and any overlay text, point and font.
    ''' </summary>
    Dim ImageProps As New Dictionary(Of String, ImageProp)

    Public Sub New()
        'Load Images
        Dim t As Array = System.Enum.GetValues(GetType(GlobalMod.JunctionTypeEnum))

        Dim i As Integer
        Dim kcount As Integer
        Dim b As Bitmap
        Dim key As String
        Dim keyold As String
        Dim ex As Exception
        ' Junction types are tried from 1 to the enum's value count plus one, and indexes from 1
        ' to 99, so every resource name in that range is probed.
        For i = 1 To t.Length + 1
            For kcount = 1 To 99
                ' Any failure while loading one candidate, such as a resource that will not
                ' convert to Bitmap, is swallowed and that key is simply skipped.
                Try
                    ' Types 1-9 give 4-character keys ("1010") and types 10 and up give
                    ' 5-character keys ("12040"), which is the length rule SplitKey uses to take
                    ' the key apart.
                    key = i & Format(kcount, "00") & "0"
                    b = My.Resources.ResourceManager.GetObject("z" & key)
                    If b Is Nothing Then
                        Continue For
                    End If
                    Dim appprefix As String = ""
                    Dim appnumber As Integer = GetAppNumber(appprefix)
                    ' Every type other than 2 is kept. For type 2, indexes below 50 are kept
                    ' unless the app number is 6 or 16, and indexes 50 and up are kept only when
                    ' it is 6 or 16, so only one half of the type 2 images is loaded.
                    If (i <> 2) Or (i = 2 And (kcount < 50 And appnumber <> 6 And appnumber <> 16) Or (kcount >= 50 And (appnumber = 6 Or appnumber = 16))) Then
                        hImageTable.Add(key, b)
                        Try
                            If listFirstImages.ContainsKey(i) Then
                                ' Continue For here moves on to the next index, so only the first
                                ' accepted key per type is recorded as its fallback.
                                Continue For
                            End If
                            listFirstImages.Add(i, key)
                        Catch ex
                        End Try
                    End If
                Catch ex

                End Try
            Next
        Next
        ' Second pass, identical in key range and filter, for the "x" resources, which are loaded
        ' as Icon.
        For i = 1 To t.Length + 1
            For kcount = 1 To 99
                Try
                    keyold = i & Format(kcount, "00") & "0"
                    Dim ic As Icon = My.Resources.ResourceManager.GetObject("x" & keyold)
                    If ic Is Nothing Then
                        Continue For
                    End If
                    Dim appprefix As String = ""
                    Dim appnumber As Integer = GetAppNumber(appprefix)
                    If (i <> 2) Or (i = 2 And (kcount < 50 And appnumber <> 6 And appnumber <> 16) Or (kcount >= 50 And (appnumber = 6 Or appnumber = 16))) Then
                        Dim a As Bitmap = ic.ToBitmap
                        hOldImageTable.Add(keyold, a)
                        Try
                            If listOldFirstImages.ContainsKey(i) Then
                                Continue For
                            End If
                            listOldFirstImages.Add(i, keyold)
                        Catch ex
                        End Try
                    End If
                Catch ex

                End Try
            Next
        Next

        ' In the first argument, the numbers listed are the RotateFlipType values that
        ' GetNextRotation and GetPrevRotation step over for that image. A non-empty second
        ' argument is the text GetImage draws over the image. Only "z" keys are added here.
        ImageProps.Add("z10010", New ImageProp("2,6", ""))
        ImageProps.Add("z10050", New ImageProp("2,3,4,7", ""))
        ImageProps.Add("z10070", New ImageProp("", ""))
        ImageProps.Add("z1010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z1080", New ImageProp("1,2,3,4,5,6,7", ""))
        ImageProps.Add("z1090", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z11010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z11040", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z11120", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z11180", New ImageProp("2,3,4,6,7", ""))
        ImageProps.Add("z1120", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z12010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z12040", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z13010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z13040", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z14010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z14040", New ImageProp("1,2,3,4,5,6,7", ""))
        ImageProps.Add("z14060", New ImageProp("1,2,3,4,5,6,7", ""))
        ImageProps.Add("z15010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z16010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z16060", New ImageProp("", ""))
        ImageProps.Add("z16080", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z17080", New ImageProp("2,6", ""))
        ImageProps.Add("z17090", New ImageProp("2,6", ""))
        ImageProps.Add("z17100", New ImageProp("2,6", ""))
        ImageProps.Add("z17110", New ImageProp("2,6", ""))
        ImageProps.Add("z17120", New ImageProp("2,6", ""))
        ImageProps.Add("z17130", New ImageProp("2,6", ""))
        ImageProps.Add("z17160", New ImageProp("2,6", ""))
        ImageProps.Add("z17240", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z18010", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z19010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z20010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z20040", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z20060", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z2010", New ImageProp("1,2,3,4,5,6,7", ""))
        ImageProps.Add("z21010", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z21040", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z21050", New ImageProp("1,4,5,6,7", ""))
        ImageProps.Add("z21060", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z2110", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z2160", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z2180", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z2200", New ImageProp("2,4,5,6,7", ""))
        ImageProps.Add("z27010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z3010", New ImageProp("4,5,6,7", "Q,13,16,NAME=Microsoft Sans Serif~SIZE=9.75~STYLE=1"))
        ImageProps.Add("z3020", New ImageProp("1,2,3,4,5,6,7", ""))
        ImageProps.Add("z3030", New ImageProp("0,1,2,3,4,5,6,7", ""))
        ImageProps.Add("z3040", New ImageProp("", "Q,8,16,NAME=Microsoft Sans Serif~SIZE=6~STYLE=0"))
        ImageProps.Add("z3050", New ImageProp("", "Q,8,16,NAME=Microsoft Sans Serif~SIZE=6~STYLE=0"))
        ImageProps.Add("z3060", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z4010", New ImageProp("1,2,3,4,5,6,7", "P,16,16,NAME=Microsoft Sans Serif~SIZE=9.75~STYLE=1"))
        ImageProps.Add("z4020", New ImageProp("1,2,3,5,6,7", "P,16,16,NAME=Microsoft Sans Serif~SIZE=8.25~STYLE=1"))
        ImageProps.Add("z4030", New ImageProp("1,2,3,4,5,6,7", "P,16,16,NAME=Microsoft Sans Serif~SIZE=9.75~STYLE=1"))
        ImageProps.Add("z5010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z5060", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z5080", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z6010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z6040", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z6060", New ImageProp("", ""))
        ImageProps.Add("z6120", New ImageProp("", ""))
        ImageProps.Add("z7010", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z7040", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z7060", New ImageProp("4,5,6,7", ""))
        ImageProps.Add("z8010", New ImageProp("2,3,4,5,6,7", ""))
        ImageProps.Add("z9010", New ImageProp("2,6", ""))
        ImageProps.Add("z9110", New ImageProp("1,2,3,5,6,7", "PRV,16,26,NAME=Microsoft Sans Serif~SIZE=6.75~STYLE=0"))
        ImageProps.Add("z9150", New ImageProp("1,2,3,5,6,7", "PSV,16,26,NAME=Microsoft Sans Serif~SIZE=6.75~STYLE=0"))
        ImageProps.Add("z9160", New ImageProp("1,2,3,5,6,7", "FCV,16,26,NAME=Microsoft Sans Serif~SIZE=6.75~STYLE=0"))
        ImageProps.Add("z9170", New ImageProp("1,2,3,5,6,7", "PDCV,16,26,NAME=Microsoft Sans Serif~SIZE=6.75~STYLE=0"))
        ImageProps.Add("z9210", New ImageProp("1,3,5,7", "P" & vbCrLf & "R" & vbCrLf & "V,6,16,NAME=Microsoft Sans Serif~SIZE=6~STYLE=0"))
        ImageProps.Add("z9250", New ImageProp("1,3,5,7", "P" & vbCrLf & "S" & vbCrLf & "V,6,16,NAME=Microsoft Sans Serif~SIZE=6~STYLE=0"))
        ImageProps.Add("z9260", New ImageProp("1,3,5,7", "F" & vbCrLf & "C" & vbCrLf & "V,6,16,NAME=Microsoft Sans Serif~SIZE=6~STYLE=0"))
        ImageProps.Add("z9270", New ImageProp("1,3,5,7", "P" & vbCrLf & "D" & vbCrLf & "C" & vbCrLf & "V,6,16,NAME=Microsoft Sans Serif~SIZE=5.25~STYLE=0"))
        ImageProps.Add("z2510", New ImageProp("", ""))
    End Sub
    ''' <summary>
    ''' Splits a key without prefix into junction type, two-digit index and rotation digit. For
    ''' example, "3012" gives {"3","01","2"} and "12043" gives {"12","04","3"}.
    ''' </summary>
    Public Function SplitKey(ByVal key As String) As String()
        Dim ndx As String
        Dim iconid As String
        Dim rot As String
        ' Only length 4 means a one-digit type; any other length is read as a two-digit type.
        If key.Length = 4 Then
            iconid = Mid(key, 1, 1)
            ndx = Mid(key, 2, 2)
            rot = Mid(key, 4, 1)
        Else
            iconid = Mid(key, 1, 2)
            ndx = Mid(key, 3, 2)
            rot = Mid(key, 5, 1)
        End If
        Dim ret(2) As String
        ret(0) = iconid
        ret(1) = ndx
        ret(2) = rot
        Return ret
    End Function
    ''' <summary>
    ''' Returns a fresh copy of the image for the key's type and index, rotated, recoloured and
    ''' labelled, so the stored bitmaps are never changed.
    ''' </summary>
    Public Function GetImage(ByVal key As String, ByVal fillcolor As Color, ByVal getrealImage As Boolean) As Bitmap
        Dim s() As String = SplitKey(key)
        ' The rotation digit is replaced by "0" because images are stored only in their unrotated
        ' form.
        key = s(0) & s(1) & "0"
        Dim i As Bitmap
        If hImageTable.ContainsKey(key) Then
            i = CType(hImageTable(key), Bitmap).Clone
        Else
            If getrealImage Then
                ' With getrealImage set, a key that has no image of its own returns Nothing
                ' instead of the type's fallback image.
                Return i
            End If
            Try
                i = CType(hImageTable(listFirstImages(CInt(s(0)))), Bitmap).Clone
                ' The key is switched to the fallback's key so that the ImageProps lookup below
                ' finds the fallback's text.
                key = listFirstImages(CInt(s(0)))
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        Dim rot As RotateFlipType = CInt(s(2))
        Select Case rot
            Case RotateFlipType.RotateNoneFlipNone

            Case Else
                ' The stored digit is used as a step, not as a RotateFlipType directly.
                ' GetNextRotation is asked for the next allowed rotation after digit minus 1, so
                ' banned rotations are skipped. For example, with "z10010" banning 2 and 6, digit
                ' 2 asks for the rotation after 1, finds 2 banned, and returns 3
                ' (Rotate270FlipNone).
                rot = GetNextRotation(CInt(s(0)), CInt(s(1)), rot - 1)
                i.RotateFlip(rot)
        End Select
        If Not fillcolor.IsEmpty Then
            ' An empty fill colour leaves the white areas as they are.
            i = ReplaceColor(i, fillcolor)
        End If

        If ImageProps.ContainsKey("z" & key) Then
            If ImageProps("z" & key).Text <> "" Then
                ' The rotation passed on is the adjusted one, so the text position follows the way
                ' the image was actually turned.
                i = DrawText(i, rot, ImageProps("z" & key))
            End If
        End If
        ' Pixels of exactly RGB (255,174,201) become transparent after all drawing is done.
        i.MakeTransparent(Color.FromArgb(255, 174, 201))
        Return i
    End Function
    ''' <summary>
    ''' Draws onto the given bitmap itself and returns that same bitmap.
    ''' </summary>
    Friend Function DrawText(ByVal b As Bitmap, ByVal rot As RotateFlipType, ByVal props As ImageProp) As Bitmap
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(b)
        DrawString(g, b, props.Point, props.Text, props.Font, rot)
        Return b
    End Function
    ''' <summary>
    ''' Weighs the colour's brightness with 0.299/0.587/0.114. Black is chosen when that brightness
    ''' is above 150, otherwise white. White (255) gives black, mid grey (128) gives white, and pure
    ''' red (about 76) gives white.
    ''' </summary>
    Public Function IdealTextColor(ByVal bg As Color) As Color
        Dim nThreshold As Integer = 105
        Dim bgDelta As Integer = Convert.ToInt32(((bg.R * 0.299) + (bg.G * 0.587) + (bg.B * 0.114)))

        Dim foreColor As Color = If((255 - bgDelta < nThreshold), Color.Black, Color.White)

        Return foreColor
    End Function
    ''' <summary>
    ''' Centres the string at Center, given in unrotated image coordinates, after mapping that point
    ''' through rotation r on a 32-pixel frame. Only the position is rotated; the text itself is
    ''' drawn upright.
    ''' </summary>
    Public Sub DrawString(ByVal g As Drawing.Graphics, ByVal b As Bitmap, ByVal Center As PointF, ByVal s As String, ByVal ft As Font, ByVal r As RotateFlipType)
        Dim sz As SizeF = New SizeF(g.MeasureString(s, ft))
        Dim fmt As StringFormat = New StringFormat()
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center
        ' The measured box is made square on its larger side, so width and height can be used
        ' interchangeably below.
        If sz.Width > sz.Height Then
            sz.Height = sz.Width
        Else
            sz.Width = sz.Height
        End If

        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        Dim cx As Single = Center.X
        Dim cy As Single = Center.Y
        Dim w As Single = sz.Width
        Dim h As Single = sz.Height
        Dim rf As RectangleF = New RectangleF(cx, cy, w, h)
        ' Each case maps the point (cx,cy) the same way the bitmap was turned, using 32 minus a
        ' coordinate. For example, with Rotate90FlipNone the centre (8,16) moves to (16,8), and
        ' (16,16) stays fixed in every case.
        Select Case r
            Case RotateFlipType.RotateNoneFlipNone

                rf.X = cx - sz.Width / 2
                rf.Y = cy - sz.Height / 2
            Case RotateFlipType.Rotate90FlipNone
                rf.X = 32 - cy - sz.Width / 2
                rf.Y = cx - sz.Height / 2
            Case RotateFlipType.Rotate180FlipNone
                rf.X = 32 - cx - sz.Width / 2
                rf.Y = 32 - cy - sz.Height / 2
            Case RotateFlipType.Rotate270FlipNone
                rf.X = cy - sz.Width / 2
                rf.Y = 32 - cx - sz.Height / 2
            Case RotateFlipType.RotateNoneFlipX
                rf.X = 32 - cx - sz.Width / 2
                rf.Y = cy - sz.Height / 2
            Case RotateFlipType.Rotate90FlipX
                ' sz.Height here equals sz.Width because the box was squared above.
                rf.X = cy - sz.Height / 2
                rf.Y = cx - sz.Height / 2
            Case RotateFlipType.Rotate180FlipX
                rf.X = cx - sz.Width / 2
                rf.Y = 32 - cy - sz.Height / 2
            Case RotateFlipType.Rotate270FlipX
                rf.X = 32 - cy - sz.Width / 2
                rf.Y = 32 - cx - sz.Height / 2
        End Select

        If b Is Nothing Then
            g.DrawString(s, ft, Brushes.Black, rf, fmt)
        Else
            ' The text colour comes from the bitmap pixel under the text's centre, so the text
            ' contrasts with whatever is drawn there. That centre must lie inside the bitmap or
            ' GetPixel throws.
            g.DrawString(s, ft, New System.Drawing.SolidBrush(IdealTextColor(b.GetPixel(rf.X + w / 2, rf.Y + w / 2))), rf, fmt)
        End If

    End Sub
    ''' <summary>
    ''' Changes, in place and pixel by pixel, every pure white pixel of b to c, and returns the same
    ''' bitmap.
    ''' </summary>
    Friend Shared Function ReplaceColorOld(ByVal b As Bitmap, ByVal c As Color) As Bitmap
        For i As Integer = 0 To b.Width - 1
            For j As Integer = 0 To b.Height - 1
                Dim col As Color = b.GetPixel(i, j)
                If col.ToArgb = System.Drawing.Color.White.ToArgb Then
                    b.SetPixel(i, j, c)
                End If
            Next
        Next
        Return b
    End Function
    ''' <summary>
    ''' Does the same white-to-c swap as ReplaceColorOld, but in one pass: a colour remap table is
    ''' applied while the bitmap is drawn back onto itself. Only exact Color.White pixels change.
    ''' </summary>
    Friend Shared Function ReplaceColor(ByVal b As Bitmap, ByVal c As Color) As Bitmap
        Dim bmp As Bitmap = b
        Dim recolorImageAttributes As ImageAttributes = New ImageAttributes()
        Dim width, height As Integer

        width = bmp.Width
        height = bmp.Height
        Dim recolorImageMap As New ColorMap()
        Dim recolorImageRectangle As New Rectangle(0, 0, width, height)

        ' Change Color.White to the fill color.

        recolorImageMap.OldColor = Color.White
        recolorImageMap.NewColor = c
        Dim recolorImageMapArray() As ColorMap = {recolorImageMap}
        recolorImageAttributes.SetRemapTable(recolorImageMapArray, ColorAdjustType.Bitmap)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(b)
        g.DrawImage(bmp, recolorImageRectangle, 0, 0, width, height, GraphicsUnit.Pixel, recolorImageAttributes)
        Return bmp
    End Function

    ''' <summary>
    ''' Counterpart of GetImage for the "x" images. The rotation digit is applied directly as a
    ''' RotateFlipType, with no skipping of banned rotations, no fill colour and no text.
    ''' </summary>
    Public Function GetOldImage(ByVal key As String, ByVal fillcolor As Color, ByVal getrealImage As Boolean) As Bitmap
        Dim s() As String = SplitKey(key)
        Dim i As Bitmap
        If hOldImageTable.ContainsKey(s(0) & s(1) & "0") Then
            i = CType(hOldImageTable(s(0) & s(1) & "0"), Bitmap).Clone
        Else
            If getrealImage Then
                Return i
            End If
            ' With no try block, a type that has no "x" image at all makes this lookup throw.
            i = CType(hOldImageTable(listOldFirstImages(CInt(s(0)))), Bitmap).Clone
        End If
        Dim rot As RotateFlipType = CInt(s(2))
        Select Case rot
            Case RotateFlipType.RotateNoneFlipNone

            Case Else
                i.RotateFlip(CInt(s(2)))
        End Select
        Return i

    End Function

    ''' <summary>
    ''' Gathers both tables into one list sorted by key. The "z" and "x" prefixes keep entries with
    ''' the same base key apart.
    ''' </summary>
    Public Function GetAllImages() As SortedList
        Dim l As SortedList = New SortedList
        For Each k As String In hImageTable.Keys
            l.Add("z" & k, hImageTable(k))
        Next
        For Each k As String In hOldImageTable.Keys
            l.Add("x" & k, hOldImageTable(k))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Returns the rotations to skip for a prefixed key such as "z10050". A key without its own
    ''' entry uses the first image of its type, and any failure gives an empty list, so no rotation
    ''' is skipped.
    ''' </summary>
    Public Function GetRotations(ByVal key As String) As List(Of Integer)
        ' The prefix letter is removed before splitting, so SplitKey sees the 4- or 5-character
        ' form.
        Dim s() As String = SplitKey(Mid$(key, 2))
        If ImageProps.ContainsKey(key) Then
            Return ImageProps(key).BadRotations
        Else
            Try
                Dim re As String = ""
                If key.StartsWith("x") Then
                    ' ImageProps only holds "z" keys, so for an "x" key this lookup throws and the
                    ' Catch returns an empty list.
                    Return ImageProps("x" & listOldFirstImages(CInt(s(0)))).BadRotations
                Else
                    Return ImageProps("z" & listFirstImages(CInt(s(0)))).BadRotations
                End If
            Catch ex As Exception
                Return New List(Of Integer)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Same lookup and fallback as GetRotations, but returns the overlay text and sets pt and fnt.
    ''' On failure it returns "" and leaves pt and fnt untouched.
    ''' </summary>
    Public Function GetText(ByVal key As String, ByRef pt As PointF, ByRef fnt As Font) As String
        Dim s() As String = SplitKey(Mid$(key, 2))
        If ImageProps.ContainsKey(key) Then
            pt = ImageProps(key).Point
            fnt = ImageProps(key).Font
            Return ImageProps(key).Text
        Else
            Try
                Dim re As String = ""
                If key.StartsWith("x") Then
                    pt = ImageProps("x" & listOldFirstImages(CInt(s(0)))).Point
                    fnt = ImageProps("x" & listOldFirstImages(CInt(s(0)))).Font
                    Return ImageProps("x" & listOldFirstImages(CInt(s(0)))).Text
                Else
                    pt = ImageProps("z" & listFirstImages(CInt(s(0)))).Point
                    fnt = ImageProps("z" & listFirstImages(CInt(s(0)))).Font
                    Return ImageProps("z" & listFirstImages(CInt(s(0)))).Text
                End If
            Catch ex As Exception
                Return ""
            End Try
        End If
    End Function

    ''' <summary>
    ''' Steps forward through RotateFlipType values 0-7, skipping any that GetRotations lists for
    ''' this image in the current icon style, and wraps to 0 after 7. With "z10050" (banning 2, 3, 4
    ''' and 7), 0 goes to 1, 1 goes to 5, and 6 goes to 0.
    ''' </summary>
    Public Function GetNextRotation(ByVal jcttype As Integer, ByVal index As Integer, ByVal CurrentRotation As RotateFlipType) As RotateFlipType
        Dim whichImages As String = "z"
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic Then
            whichImages = "x"
        End If
        ' -1 means no rotation yet and is treated the same as 0.
        If CurrentRotation = -1 Then
            CurrentRotation = RotateFlipType.RotateNoneFlipNone
        End If
        If CurrentRotation = RotateFlipType.Rotate270FlipX Then
            Return RotateFlipType.RotateNoneFlipNone
        Else
            ' Reaching 7 while skipping banned values wraps straight to 0, so 7 is never returned
            ' after a skip ends on it.
            While JunctionImages.GetRotations(whichImages & jcttype.ToString("0") & index.ToString("00") & "0").Contains(CurrentRotation + 1)
                CurrentRotation += 1
                If CurrentRotation = RotateFlipType.Rotate270FlipX Then
                    Return RotateFlipType.RotateNoneFlipNone
                End If
            End While
            Return CurrentRotation + 1
        End If
    End Function
    ''' <summary>
    ''' Steps backward through RotateFlipType values, skipping those GetRotations lists. With
    ''' "z10050", 0 goes to 6 and 5 goes to 1.
    ''' </summary>
    Public Function GetPrevRotation(ByVal jcttype As Integer, ByVal index As Integer, ByVal CurrentRotation As RotateFlipType) As RotateFlipType
        Dim whichImages As String = "z"
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic Then
            whichImages = "x"
        End If
        If CurrentRotation = -1 Then
            CurrentRotation = RotateFlipType.RotateNoneFlipNone
        End If
        If CurrentRotation = RotateFlipType.RotateNoneFlipNone Then
            ' Treating 0 as 8 makes the step back land on 7, which gives the wrap-around.
            CurrentRotation = 8
        End If

        ' Keeps stepping down while the value just below is banned; the loop itself has no lower
        ' bound.
        While JunctionImages.GetRotations(whichImages & jcttype.ToString("0") & index.ToString("00") & "0").Contains(CurrentRotation - 1)
            CurrentRotation = CurrentRotation - 1
        End While
        Return CurrentRotation - 1
    End Function
End Class
