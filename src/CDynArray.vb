Option Compare Text

' A growing 1-based list of values (MD parameters, fluid groups, GSC goals and variables).
Friend Class CDynArray

    Private mvarElements As New List(Of Object)

    Public ReadOnly Property NumElements() As Integer
        Get
            Return mvarElements.Count
        End Get
    End Property

    Default Public Property Item(ByVal Index As Integer) As Object
        Get
            If Index > 0 And Index <= mvarElements.Count Then Return mvarElements(Index - 1)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            If Index > 0 And Index <= mvarElements.Count Then mvarElements(Index - 1) = Value
        End Set
    End Property

    Public ReadOnly Property Element(ByVal Index As Integer) As Object
        Get
            Return Item(Index)
        End Get
    End Property

    Public ReadOnly Property Data(ByVal Index As Integer) As Object
        Get
            Return Item(Index)
        End Get
    End Property

    ' Position -1 (or beyond the end) appends; 1 to NumElements inserts before that element.
    Public Sub AddElement(ByVal Value As Object, Optional ByVal Position As Integer = -1)
        If Position > 0 And Position <= mvarElements.Count Then
            mvarElements.Insert(Position - 1, Value)
        Else
            mvarElements.Add(Value)
        End If
    End Sub

    Public Sub ClearAllElements()
        mvarElements.Clear()
    End Sub

    Public Sub CopyArrayFrom(ByRef Source As CDynArray)
        mvarElements.Clear()
        If Not Source Is Nothing Then mvarElements.AddRange(Source.mvarElements)
    End Sub

    ' The elements joined by the separator (1 tab, 2 comma, else a space), led by their count
    ' when WithCount is set.
    Public Function BuildDataString(Optional ByVal SepType As Integer = 2, Optional ByVal WithCount As Boolean = True) As String
        Dim Sep As String
        Select Case SepType
            Case 1 : Sep = vbTab
            Case 2 : Sep = ","
            Case Else : Sep = " "
        End Select
        Dim Parts As New List(Of String)
        If WithCount Then Parts.Add(ToSTR(mvarElements.Count))
        For Each v As Object In mvarElements
            If TypeOf v Is String Then
                Parts.Add(RemoveFluidComma(CStr(v), "", True))
            Else
                Parts.Add(CDecimalWrite(ToSTR(CDbl(v))))
            End If
        Next v
        Return String.Join(Sep, Parts)
    End Function

End Class
