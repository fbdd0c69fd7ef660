Option Compare Text

' A text built piece by piece (the general data lines of an output archive).
Friend Class clsString

    Private mvarText As New System.Text.StringBuilder

    Public Sub Clear()
        mvarText.Length = 0
    End Sub

    Public Sub Add(ByVal Text As String)
        mvarText.Append(Text)
    End Sub

    Public ReadOnly Property Data() As String
        Get
            Return mvarText.ToString
        End Get
    End Property

End Class
