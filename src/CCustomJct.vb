Option Compare Text

' A junction from a component database: its name, type and the type data line it was saved
' with. SetUpCustomData builds the junction kind object from that line for the property
' windows to copy; UnloadCustomData lets it go again.
Friend Class CCustomJct

    Public CustomName As String
    Public JctType As Integer
    Public DBSourceNum As Integer
    Public CustomData As String
    Public DataVersion As Integer
    Public InternalJctObj As Object
    Private mvarCurveData As New List(Of CRawDataSet)

    ' The raw curve data of each pump configuration (1-based).
    Public Property CustomCurveData(ByVal ConfigIndex As Integer) As CRawDataSet
        Get
            If ConfigIndex > 0 And ConfigIndex <= mvarCurveData.Count Then Return mvarCurveData(ConfigIndex - 1)
            Return New CRawDataSet
        End Get
        Set(ByVal Value As CRawDataSet)
            Do While mvarCurveData.Count < ConfigIndex
                mvarCurveData.Add(New CRawDataSet)
            Loop
            If ConfigIndex > 0 Then mvarCurveData(ConfigIndex - 1) = Value
        End Set
    End Property

    Public Sub SetUpCustomData(Optional ByRef ErrFlag As Integer = 0, Optional ByRef ErrString As String = "")
        ErrFlag = 0
        ErrString = ""
        Dim TempJct As New CJctCommon
        TempJct.ThisIsATempObj = True
        TempJct.SetInteralToJctType(JctType, True)
        InternalJctObj = TempJct.SpecificJunctionType
        If InternalJctObj Is Nothing Then
            ErrFlag = 1
            ErrString = "No junction type " & ToSTR(JctType) & " for " & CustomName
            Exit Sub
        End If
        If Len(CustomData) > 0 Then
            Dim IPos As Integer = 1
            Call InternalJctObj.ParseJctTypeData(CustomData, IPos, sepTypeEnum.SepTypeComma, True, DataVersion, ErrFlag)
            If ErrFlag <> 0 Then ErrString = "The data of " & CustomName & " could not be read."
        End If
    End Sub

    Public Sub UnloadCustomData()
        InternalJctObj = Nothing
    End Sub

End Class
