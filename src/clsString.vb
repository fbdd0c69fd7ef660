Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' A text built up piece by piece (clipboard texts, archived run data).
''' </summary>
Friend Class clsString

    Private mvarText As New System.Text.StringBuilder

    ''' <summary>
    ''' Adds Text at the end.
    ''' </summary>
    Public Sub Add(ByVal Text As String)
        mvarText.Append(Text)
    End Sub

    ''' <summary>
    ''' Empties the text.
    ''' </summary>
    Public Sub Clear()
        mvarText.Length = 0
    End Sub

    ''' <summary>
    ''' The text as built so far.
    ''' </summary>
    Public Function Data() As String
        Return mvarText.ToString()
    End Function

End Class
