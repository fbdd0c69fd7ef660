Option Compare Text

Module AdditionalLossClass

    ' The fittings and losses added to one pipe: each loss ID (see CAddLossMgr) with its
    ' quantity, and for the special losses (area changes 1 to 4, added K 800) the angle and
    ' area ratio. The pipe's loss string holds "ID;quantity[;angle;area ratio]" items.
    Friend Class CPipeAddLoss

        Private mvarLossID As New List(Of Integer)
        Private mvarQuantity As New List(Of Integer)
        Private mvarAngle As New List(Of Single)
        Private mvarAreaRatio As New List(Of Single)
        Private mvarLossIndex As New List(Of Integer)

        Public ReadOnly Property NumAddLosses() As Integer
            Get
                Return mvarLossID.Count
            End Get
        End Property

        Public ReadOnly Property LossID(ByVal Index As Integer) As Integer
            Get
                Return mvarLossID(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Quantity(ByVal Index As Integer) As Integer
            Get
                Return mvarQuantity(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Angle(ByVal Index As Integer) As Single
            Get
                Return mvarAngle(Index - 1)
            End Get
        End Property

        Public ReadOnly Property AreaRatio(ByVal Index As Integer) As Single
            Get
                Return mvarAreaRatio(Index - 1)
            End Get
        End Property

        ' Position of the loss in the loss manager's list; 0 for the special losses.
        Public ReadOnly Property LossIndex(ByVal Index As Integer) As Integer
            Get
                Return mvarLossIndex(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Category(ByVal Index As Integer) As CAddLoss.addlossCatEnum
            Get
                Return COMPDATA.AddLossMgr.GetAddLossCatFromRef(mvarLossID(Index - 1))
            End Get
        End Property

        Default Public ReadOnly Property AddLoss(ByVal Index As Integer) As CAddLoss.addlossCatEnum
            Get
                Return Category(Index)
            End Get
        End Property

        ' ID of the loss manager's item; 0 for a loss not in the manager's list.
        Public ReadOnly Property Id(ByVal Index As Integer) As Integer
            Get
                If mvarLossIndex(Index - 1) <= 0 Then Return 0
                Dim Item As CAddLoss = COMPDATA.AddLossMgr.AddLossItem(mvarLossIndex(Index - 1))
                If Item Is Nothing Then Return 0
                Return Item.ID
            End Get
        End Property

        ' A loss already on the pipe gains the quantity; a new one is appended.
        Public Sub AddNewLoss(ByVal LossCategory As CAddLoss.addlossCatEnum, ByVal RefID As Integer, ByVal LocalQuantity As Integer, Optional ByVal LocalAngle As Single = 0, Optional ByVal LocalAreaRatio As Single = 0, Optional ByRef AddLossIndex As Integer = 0)
            If LossCategory <> CAddLoss.addlossCatEnum.addlossCatSpecial Then
                Dim i As Integer = mvarLossID.IndexOf(RefID)
                If i >= 0 Then
                    mvarQuantity(i) = mvarQuantity(i) + LocalQuantity
                    Exit Sub
                End If
            Else
                AddLossIndex = 0
            End If
            mvarLossID.Add(RefID)
            mvarQuantity.Add(LocalQuantity)
            mvarAngle.Add(LocalAngle)
            mvarAreaRatio.Add(LocalAreaRatio)
            mvarLossIndex.Add(AddLossIndex)
        End Sub

        Public Sub ChangeAddLossQuantity(ByVal Index As Integer, ByVal Change As Integer)
            mvarQuantity(Index - 1) = mvarQuantity(Index - 1) + Change
            If mvarQuantity(Index - 1) <= 0 Then RemoveLoss(Index)
        End Sub

        Public Sub RemoveLoss(ByVal Index As Integer)
            If Index < 1 Or Index > mvarLossID.Count Then Exit Sub
            mvarLossID.RemoveAt(Index - 1)
            mvarQuantity.RemoveAt(Index - 1)
            mvarAngle.RemoveAt(Index - 1)
            mvarAreaRatio.RemoveAt(Index - 1)
            mvarLossIndex.RemoveAt(Index - 1)
        End Sub

        Public Function BuildLossString() As String
            Dim ItemSep As String = GetSepTypeCharacter(1)
            Dim FieldSep As String = GetSepTypeCharacter(6)
            Dim Items As New List(Of String)
            For i As Integer = 0 To mvarLossID.Count - 1
                Dim Str As String = ToSTR(mvarLossID(i)) & FieldSep & ToSTR(mvarQuantity(i))
                If COMPDATA.AddLossMgr.GetAddLossCatFromRef(mvarLossID(i)) = CAddLoss.addlossCatEnum.addlossCatSpecial Then
                    Str = Str & FieldSep & CDecimalWrite(ToSTR(mvarAngle(i))) & FieldSep & CDecimalWrite(ToSTR(mvarAreaRatio(i)))
                End If
                Items.Add(Str)
            Next i
            Return String.Join(ItemSep, Items)
        End Function

        ' Reads the pipe's loss string through CAddLossMgr.ParseLossString; Append keeps the losses
        ' already listed.
        Public Sub ParseLossString(ByVal LossString As String, Optional ByVal Append As Boolean = False)
            If Not Append Then
                mvarLossID.Clear()
                mvarQuantity.Clear()
                mvarAngle.Clear()
                mvarAreaRatio.Clear()
                mvarLossIndex.Clear()
            End If
            Dim IPos As Integer = 1
            Dim Cat As CAddLoss.addlossCatEnum, RefID As Integer, Qty As Integer
            Dim Ang As Single, Ratio As Single, Index As Integer
            Do While IPos <= Len(LossString)
                Dim OldPos As Integer = IPos
                COMPDATA.AddLossMgr.ParseLossString(IPos, LossString, Cat, RefID, Qty, Ang, Ratio, Index)
                If RefID < 0 Or IPos <= OldPos Then Exit Do
                AddNewLoss(Cat, RefID, Qty, Ang, Ratio, Index)
            Loop
        End Sub

        ' K of one special loss, based on the pipe's area: 800 is a K given as such, 1 and 2 a
        ' contraction to and expansion from a smaller area, 3 and 4 a contraction from and an
        ' expansion to a larger one (the area ratio the smaller area over the larger).
        Private Function SpecialK(ByVal i As Integer) As Double
            Dim r As Double = mvarAreaRatio(i)
            Select Case mvarLossID(i)
                Case 800 : Return mvarAngle(i)
                Case 1 : If r > 0 Then Return 0.5 * (1 - r) / r ^ 2
                Case 2 : If r > 0 Then Return (1 - r) ^ 2 / r ^ 2
                Case 3 : Return 0.5 * (1 - r)
                Case 4 : Return (1 - r) ^ 2
            End Select
            Return 0
        End Function

        Public Function CalcSpecialAddLoss(ByVal Index As Integer) As Single
            Return CSng(SpecialK(Index - 1))
        End Function

        ' The sum of quantity times K: with ConstantKOnly that of the losses of a set K (the added K,
        ' the area changes and the fittings of one K), which the solver takes apart from the 3-K ones
        ' (CalcPipe3KLoss); else all of them, the 3-K ones at Diameter (feet, the pipe's when 0) and
        ' fully turbulent, whatever Velocity the callers give.
        Public Function CalcTotalK(ByVal ConstantKOnly As Boolean, ByVal PipeIndex As Integer, Optional ByVal Diameter As Single = 0, Optional ByVal Velocity As Double = 0) As Single
            Dim Total As Double = 0
            For i As Integer = 0 To mvarLossID.Count - 1
                If COMPDATA.AddLossMgr.GetAddLossCatFromRef(mvarLossID(i)) = CAddLoss.addlossCatEnum.addlossCatSpecial Then
                    Total = Total + mvarQuantity(i) * SpecialK(i)
                Else
                    Dim Item As CAddLoss = COMPDATA.AddLossMgr.AddLossItem(COMPDATA.AddLossMgr.GetAddLossIndex(mvarLossID(i)))
                    If Item IsNot Nothing AndAlso Not (ConstantKOnly And Item.IsDynamicK) Then
                        Total = Total + mvarQuantity(i) * Item.CalcLossForItem(PipeIndex, 0, Diameter)
                    End If
                End If
            Next i
            Return CSng(Total)
        End Function

        Public Function CalcPipe3KLoss(ByVal PipeIndex As Integer, Optional ByVal Reynolds As Double = 0, Optional ByVal BackVelocity As Double = 0) As Single
            Return CalcTotalK(False, PipeIndex) - CalcTotalK(True, PipeIndex)
        End Function

    End Class

End Module
