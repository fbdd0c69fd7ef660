' Stand-in for Microsoft.VisualBasic.Compatibility (the VB6 support functions), which Mono
' does not have: twips and pixels at the screen's DPI, and Format through the VB runtime.
Imports System.Drawing

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Private Const TwipsPerInch As Double = 1440.0#
        Private mDpiX As Single
        Private mDpiY As Single

        ' The screen's DPI, read once; 96 where no screen can be asked.
        Private Sub ReadDpi()
            If mDpiX > 0 Then Exit Sub
            Try
                Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    mDpiX = g.DpiX
                    mDpiY = g.DpiY
                End Using
            Catch ex As Exception
                mDpiX = 96
                mDpiY = 96
            End Try
        End Sub

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            ReadDpi()
            Return X * mDpiX / TwipsPerInch
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            ReadDpi()
            Return Y * mDpiY / TwipsPerInch
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            ReadDpi()
            Return Y * TwipsPerInch / mDpiY
        End Function

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Global.Microsoft.VisualBasic.Strings.Format(Expression, Style)
        End Function

    End Module

End Namespace
