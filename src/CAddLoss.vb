Option Compare Text

' One fitting or loss of the fittings and losses database: its database, ID (the category in
' its 100000 block, see CAddLossMgr.GetNewID), type, name, source and loss factors. The data
' line is "database, ID, type, name, source, geometry, geometry value, loss model, K, K2, K3".
Friend Class CAddLoss

    ' Categories match the ID blocks of CAddLossMgr.GetNewID (category * 100000).
    Public Enum addlossCatEnum
        addlossCatINVALID_ADDLOSS_CATEGORY = -1
        addlossCatSpecial = 0
        addlossCatElbow = 1
        addlossCatValve = 2
        addlossCatChkValve = 3
        addlossCatOrifice = 4
        addlossCatEntExit = 5
        addlossCatOther = 6
        addlossCatFlange = 7
    End Enum

    Public Enum addlossSourceEnum
        addlossSourceNotUsed = 0
        addlossSourceJctDB = 1
        addlossSourceUser = 2
        addlossSourceCrane = 3
        addlossSourceIdelchik = 4
        addlossSourceMiller = 5
        addlossSourceOther = 6
        addlossSourceDarby3K = 7
    End Enum

    Public Enum addlossGeometryEnum
        addlossGeometryNone = 0
        addlossGeometryAngle = 1
        addlossGeometryPctOpen = 2
        addlossGeometryAreaRatio = 3
        addlossGeometryL_D = 4
        addlossGeometryR_D = 5
        addlossGeometryType = 6
    End Enum

    Public DBSourceNum As Integer
    Public ID As Integer
    Public AddLossType As String
    Public LossName As String
    Public Source As addlossSourceEnum
    Public Geometry As addlossGeometryEnum
    Public GeometryValue As Single
    Public LossModel As Integer
    Public LossValue As Single      ' K, or K1 of a 3-K loss
    Public LossValue2 As Single     ' Ki of a 3-K loss
    Public LossValue3 As Single     ' Kd of a 3-K loss
    Public IsFavorite As Boolean
    Public OrigFromModelFile As Boolean

    Public ReadOnly Property Category() As addlossCatEnum
        Get
            Return COMPDATA.AddLossMgr.GetAddLossCatFromRef(ID)
        End Get
    End Property

    ' A 3-K loss depends on the pipe's size and Reynolds number.
    Public ReadOnly Property IsDynamicK() As Boolean
        Get
            Return Source = addlossSourceEnum.addlossSourceDarby3K
        End Get
    End Property

    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer)
        Dim ErrFlag As Integer, TempInt As Integer
        Dim Sep As Integer = 0
        Dim Str As String = ""
        Call GetIntegerData(DataString, IPos, Sep, DBSourceNum, ErrFlag)
        Call GetLongData(DataString, IPos, Sep, ID, ErrFlag)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        AddLossType = AddFluidComma(Str, True)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        LossName = AddFluidComma(Str, True)
        Call GetIntegerData(DataString, IPos, Sep, TempInt, ErrFlag)
        Source = CType(TempInt, addlossSourceEnum)
        Call GetIntegerData(DataString, IPos, Sep, TempInt, ErrFlag)
        Geometry = CType(TempInt, addlossGeometryEnum)
        Call GetSingleData(DataString, IPos, Sep, GeometryValue, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, LossModel, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, LossValue, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, LossValue2, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, LossValue3, ErrFlag)
    End Sub

    Public Function BuildData() As String
        Return ToSTR(DBSourceNum) & "," & ToSTR(ID) & "," & RemoveFluidComma(AddLossType, "", True) & "," & RemoveFluidComma(LossName, "", True) _
            & "," & ToSTR(CInt(Source)) & "," & ToSTR(CInt(Geometry)) & "," & CDecimalWrite(ToSTR(GeometryValue)) & "," & ToSTR(LossModel) _
            & "," & CDecimalWrite(ToSTR(LossValue)) & "," & CDecimalWrite(ToSTR(LossValue2)) & "," & CDecimalWrite(ToSTR(LossValue3))
    End Function

    ' 0 when the loss data of both agree (the database number aside), else 1.
    Public Function CompareLossData(ByRef Other As CAddLoss) As Integer
        If Other.ID <> ID Or Other.AddLossType <> AddLossType Or Other.LossName <> LossName Or Other.Source <> Source _
            Or Other.Geometry <> Geometry Or Other.GeometryValue <> GeometryValue Or Other.LossModel <> LossModel _
            Or Other.LossValue <> LossValue Or Other.LossValue2 <> LossValue2 Or Other.LossValue3 <> LossValue3 Then Return 1
        Return 0
    End Function

    ' DisplayType 0 the name alone, else type and name; the source letter follows in brackets.
    Public Function GetDisplayName(ByVal DisplayType As Integer, Optional ByVal ShowSourceLetter As Boolean = True) As String
        Dim Name As String = LossName
        If DisplayType <> 0 And Len(AddLossType) > 0 Then Name = AddLossType & " - " & LossName
        If ShowSourceLetter Then Name = Name & " (" & COMPDATA.AddLossMgr.GetSourceLetterFromNumber(Source) & ")"
        Return Name
    End Function

    ' K of the loss in the pipe: a 3-K loss is K1/Re + Ki (1 + Kd / D^0.3), D in inches (Diameter
    ' in feet, else the pipe's).
    Public Function CalcLossForItem(ByVal PipeIndex As Integer, Optional ByVal Reynolds As Double = 0, Optional ByVal Diameter As Double = 0) As Single
        If Not IsDynamicK Then Return LossValue
        Dim DiamIn As Double = If(Diameter > 0, Diameter, Math.Sqrt(4 * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / Math.PI)) * 12
        Dim K As Double = 0
        If Reynolds > 0 Then K = LossValue / Reynolds
        If DiamIn > 0 Then K = K + LossValue2 * (1 + LossValue3 / DiamIn ^ 0.3)
        Return CSng(K)
    End Function

End Class
