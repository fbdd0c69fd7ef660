Option Compare Text

' A text built piece by piece (the general data lines of an output archive), with a list of
' texts, each with a number (the junction messages and their junction numbers).
Friend Class clsString

    Private mvarText As New System.Text.StringBuilder
    Private mvarItems As New List(Of String)
    Private mvarItemNumbers As New List(Of Integer)

    Public Sub Clear()
        mvarText.Length = 0
        mvarItems.Clear()
        mvarItemNumbers.Clear()
    End Sub

    Public Sub Add(ByVal Text As String)
        mvarText.Append(Text)
    End Sub

    Public ReadOnly Property Data() As String
        Get
            Return mvarText.ToString
        End Get
    End Property

    Public ReadOnly Property NumArrayItems() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property

    Public ReadOnly Property DataArray(ByVal Index As Integer) As String
        Get
            Return mvarItems(Index - 1)
        End Get
    End Property

    Public ReadOnly Property DataArrayLongData(ByVal Index As Integer) As Integer
        Get
            Return mvarItemNumbers(Index - 1)
        End Get
    End Property

End Class
