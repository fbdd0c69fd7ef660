Option Compare Text

' A text built piece by piece (the general data lines of an output archive); clsString.ArrayItems.vb holds
' its list of items.
Partial Friend Class clsString

    Private mvarText As New System.Text.StringBuilder

    ' Empties the text and the items.
    Public Sub Clear()
        mvarText.Length = 0
        mvarItems.Clear()
        mvarItemsLongData.Clear()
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
