Option Compare Text

' General component junction (type 20): a loss given as K or as a pressure drop curve in flow.
Friend Class CJctGenComp
    Inherits CJctCurveLossBase

    Public Sub New()
        MyBase.New(20, 2, 8)
    End Sub

    Protected Overrides Sub InitializeTypeData()
        InitializeLossData()
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            Return "SSSSSSSSSSSSSSSSSSSRO"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            Return LossFieldNames
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        Return GetLossField(FieldNum)
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        SetLossField(FieldNum, Value)
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JGenComp
    End Function

    Protected Overrides Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        Return LossPropertiesOK(AllowExtendedResults)
    End Function

    ' Reads data saved for another junction type that shares this one's data (CJctCommon reads
    ' it when the type number changed): the loss fields are laid out the same way.
    Public Sub ParseAndConvertJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, ByRef OrigFileAppNum As appNumbers, ByRef ConvertFromVer As Single, ByRef OrigJctType As Integer)
        Call ParseJctTypeData(DataString, IPos, SepType, CustomJctDataOnly, DataStringVersion, ErrFlag, OrigFileAppNum, ConvertFromVer)
    End Sub

End Class
