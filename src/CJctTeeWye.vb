Option Compare Text

' Tee or wye junction (type 7): three fixed pipe slots, the third the branch; the solver takes
' the tee losses from the flow pattern unless LossType 2 (straight run only) is set.
Friend Class CJctTeeWye
    Inherits CJctTypeBase

    Public TYType As Integer            ' up to 2 a tee, then wyes
    Public LossType As Integer          ' 0 detailed, 1 simple, 2 straight run only
    Public Angle As Single

    Public Sub New()
        MyBase.New(7, 3, 8)
    End Sub

    Protected Overrides Sub InitializeTypeData()
        TYType = 0
        LossType = 0
        Angle = 90
        JctDirectionalType = False
        JctHasConstraints = False
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            Return "SSSO"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            Return {"Tee/Wye Type", "Loss Model", "Angle"}
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        Select Case FieldNum
            Case 1 : Return NumText(TYType)
            Case 2 : Return NumText(LossType)
            Case 3 : Return NumText(Angle)
        End Select
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum
            Case 1 : TYType = ToInt(Value)
            Case 2 : LossType = ToInt(Value)
            Case 3 : Angle = ToSng(Value)
        End Select
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JTeeWye
    End Function

    ' All three slots in use.
    Public Overrides Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        JctConnectionsOK = Parent.PipeNumber(1) <> 0 And Parent.PipeNumber(2) <> 0 And Parent.PipeNumber(3) <> 0
        NumJctTypePipes = 3
        AddPropDef("Pipe Connections", JctConnectionsOK)
    End Function

End Class
