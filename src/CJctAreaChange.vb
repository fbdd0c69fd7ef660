Option Compare Text

' Area change junction (type 5): the loss of an expansion or contraction between two pipes,
' from their areas unless the user gives the loss factor.
Friend Class CJctAreaChange
    Inherits CJctTypeBase

    ''' <summary>
    ''' The conical factor is applied only when this is 1 and Angle lies strictly between 0 and 90.
    ''' </summary>
    Public AreaChangeType As Integer    ' 0 abrupt, 1 conical
    Public Angle As Single
    Public BaseAreaType As Integer
    Public BaseAreaValue As Single
    Public BaseAreaUnits As String
    Private mvarUserLossValue As Single

    Public Sub New()
        MyBase.New(5, 2, 8)
    End Sub

    ''' <summary>
    ''' A negative value means no user loss factor, so LossValue computes K from the pipe areas.
    ''' InitializeTypeData sets -1.
    ''' </summary>
    Public Property LossValueUser() As Single
        Get
            Return mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue = Value
        End Set
    End Property

    ' K based on the smaller of the two pipe areas: (1 - a/A)^2 for an expansion and
    ' 0.5 (1 - a/A) for a contraction (a the smaller, A the larger area); a conical change
    ' scales the expansion loss by sin(angle / 2) below 45 degrees. A user value wins.
    Default Public ReadOnly Property LossValue(ByVal diaChangeType As diaChangeEnum) As Single
        Get
            ' Any value of 0 or more, zero included, is returned as given. Without a parent
            ' junction, the stored value is returned even when it is -1.
            If mvarUserLossValue >= 0 Or ParentJctIndex <= 0 Then Return mvarUserLossValue
            Dim P1 As Integer = JctObj(ParentJctIndex).PipeIndex(1)
            Dim P2 As Integer = JctObj(ParentJctIndex).PipeIndex(2)
            If P1 <= 0 Or P2 <= 0 Then Return 0
            ' Input diameters map to the input reduced areas, and every other request maps to the
            ' solver reduced areas.
            Dim Reduced As diaChangeEnum = IIf(diaChangeType = diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced, diaChangeEnum.diaSolverReduced)
            Dim A1 As Double = PipeObj(P1).Area(Reduced)
            Dim A2 As Double = PipeObj(P2).Area(Reduced)
            If A1 <= 0 Or A2 <= 0 Then Return 0
            ' For example, with A1 = 1 and A2 = 4, K = (1 - 0.25)^2 = 0.5625. At a conical angle
            ' of 30 degrees, this becomes 0.5625 * 2.6 * sin(15 degrees), about 0.379.
            If A1 < A2 Then
                Dim K As Double = (1 - A1 / A2) ^ 2
                If AreaChangeType = 1 And Angle > 0 And Angle < 90 Then K = K * 2.6 * Math.Sin(Angle * Math.PI / 360)
                Return CSng(K)
            Else
                ' Equal areas also take this branch and give 0. For example, with A1 = 4 and A2 =
                ' 1, K = 0.5 * 0.75 = 0.375.
                Return CSng(0.5 * (1 - A2 / A1))
            End If
        End Get
    End Property

    Protected Overrides Sub InitializeTypeData()
        AreaChangeType = 0
        ' The default of 180 lies outside 0 to 90, so the conical scaling stays off until the
        ' angle is changed.
        Angle = 180
        mvarUserLossValue = -1
        BaseAreaType = 0
        BaseAreaValue = 0
        BaseAreaUnits = "None"
        JctHasConstraints = False
        JctHasCostData = True
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            Return "SSSSSSO"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            Return {"Area Change Type", "Angle", "Loss Factor", "Base Area Type", "Base Area", "Base Area Units"}
        End Get
    End Property

    ''' <summary>
    ''' Field numbers 1 to 6 follow the order of FieldNames, and any other number gives an empty
    ''' string.
    ''' </summary>
    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        Select Case FieldNum
            Case 1 : Return NumText(AreaChangeType)
            Case 2 : Return NumText(Angle)
            Case 3 : Return NumText(mvarUserLossValue)
            Case 4 : Return NumText(BaseAreaType)
            Case 5 : Return NumText(BaseAreaValue)
            Case 6 : Return Trim(BaseAreaUnits)
        End Select
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum
            Case 1 : AreaChangeType = ToInt(Value)
            Case 2 : Angle = ToSng(Value)
            Case 3 : mvarUserLossValue = ToSng(Value)
            Case 4 : BaseAreaType = ToInt(Value)
            Case 5 : BaseAreaValue = ToSng(Value)
            Case 6 : BaseAreaUnits = Value
        End Select
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JAreaChange
    End Function

End Class
