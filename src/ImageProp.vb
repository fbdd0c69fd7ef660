' Builds a record of excluded rotation values plus a text label, position and font from two
' comma-separated strings; Option Compare Text makes this file's string comparisons
' case-insensitive.
Option Compare Text
Friend Class ImageProp
    Friend Property BadRotations As List(Of Integer)
    Friend Property Text As String
    Friend Property Point As PointF
    Friend Property Font As Font

    Public Sub New(ByVal sRotations As String, ByVal sText As String)
        Dim parts() As String
        Dim sRot As String
        Me.BadRotations = New List(Of Integer)
        BadRotations.Clear()
        If sRotations.Trim <> "" Then
            parts = sRotations.Split(","c)
            For Each sRot In parts
                ' Entries CInt cannot convert are skipped, so "90,x,180" yields 90 and 180.
                Try
                    BadRotations.Add(CInt(sRot))
                Catch ex As Exception
                End Try
            Next
        End If
        ' The spec is label,x,y,font, with commas inside the font written as "~":
        ' "Hi,10,20,Arial~12" passes "Arial,12" to FontFromString. Missing or bad fields fall to
        ' the catch defaults, and a blank spec leaves Text, Point and Font unassigned.
        Try
            If sText.Trim <> "" Then
                parts = sText.Split(","c)
                Text = parts(0)
                Me.Point = New PointF(CSng(parts(1)), CSng(parts(2)))
                Font = CommonControls.FontFromString(parts(3).Replace("~", ","))
            End If
        Catch ex As Exception
            Text = "xxx"
            Me.Point = New PointF(0, 0)
            Font = New Font(GlobalMod.FORMMDI.Font, FontStyle.Regular)
        End Try
    End Sub
End Class
