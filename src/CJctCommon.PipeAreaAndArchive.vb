Option Compare Text

Partial Class CJctCommon

    '-- Parent object for internal object types

    '-- Data used for cost and optimization output

    '-- Selected Solid-Liquid solution flag

    '--- Objects inside object

    '-----------------------------------------------------------------------
    ' PURPOSE: convert any preIMSOL-7 program, with a method that
    ' uses reduced base area in the simulation but full area in the output.
    '
    ' CALLED BY: LoadData method, 
    '-----------------------------------------------------------------------
    '
    Public Sub ConvertReduceBaseArea()

        Select Case JctType
            Case jctAreaChange, jctElbow, jctValve, 10, _
            jctOrifice, 13, 14, jctHeatExch, _
            jctGenComp, 21

                With mvarInternalType
                    ' Upstream-reduced takes pipe 1 and downstream-reduced takes pipe 2. In both
                    ' cases the pipe's reduced input diameter is converted from feet to the pipe's
                    ' own diameter units.
                    If .BaseAreaType = BaseAreaTypeEnum.baseareaUpstreamReduced Then
                        '-- Put area in base area variable that is based
                        '   on the full area input variables.
                        Dim PipeIndex As Integer
                        PipeIndex = PipeIndexFromTag(PipeNumber(1))
                        ' The type is switched to a user diameter, so the value is kept as a fixed
                        ' input instead of being derived from the pipe again.
                        .BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter
                        .BaseAreaUnits = PipeObj(PipeIndex).IDUnits
                        If UnitsExist(.BaseAreaUnits) Then
                            Dim ConvertFactor As Single
                            ConvertFactor = Convert_From_Feet(.BaseAreaUnits)
                            .BaseAreaValue = ConvertFactor * _
                            PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInputReduced)
                        End If
                    ElseIf .BaseAreaType = BaseAreaTypeEnum.baseareaDownstreamReduced Then
                        '-- Put area in base area variable that is based
                        '   on the full area input variables.
                        Dim PipeIndex As Integer
                        PipeIndex = PipeIndexFromTag(PipeNumber(2))
                        .BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter
                        .BaseAreaUnits = PipeObj(PipeIndex).IDUnits
                        If UnitsExist(.BaseAreaUnits) Then
                            Dim ConvertFactor As Single
                            ConvertFactor = Convert_From_Feet(.BaseAreaUnits)
                            .BaseAreaValue = ConvertFactor * _
                            PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInputReduced)
                        End If
                    End If
                End With
        End Select
    End Sub

    '--- Set JctType to internal jct type

    Private Sub ReleaseInternalType()

        '--- Set internal type to Nothing

        If EXE_Mode Then On Error Resume Next

        ' Only the field matching the current JctType is released. JctType is then 0 until the
        ' caller sets a new type.
        mvarInternalType = Nothing

        '--- Delete objects

        Select Case JctType
            Case jctAreaChange
                mvarAreaChange = Nothing
            Case jctBranch
                mvarBranch = Nothing
            Case jctControlValve
                mvarControlValve = Nothing
            Case jctElbow
                mvarElbow = Nothing
            Case jctFlowKnown
                mvarFlowKnown = Nothing
            Case jctGenComp
                mvarGenComp = Nothing
            Case jctHeatExch
                mvarHeatExch = Nothing
            Case jctOrifice
                mvarOrifice = Nothing
            Case jctPressureKnown
                mvarPressureKnown = Nothing
            Case jctPump
                mvarPump = Nothing
            Case jctTank
                mvarTank = Nothing
            Case jctSpray
                mvarSpray = Nothing
            Case jctTeeWye
                mvarTeeWye = Nothing
            Case jctThreeWayValve
                mvarThreeWayValve = Nothing
            Case jctValve
                mvarValve = Nothing
        End Select

        JctType = 0
    End Sub

    Public Function ChangePipeTag(ByRef OldPipeTag As Integer, ByRef NewPipeTag As Integer) As Integer

        '--- Used to correctly change all connections (junctions and pipes) when
        '    a pipe tag is changed.
        Dim PipeConPos As Integer

        PipeConPos = PipeConnectedAt(OldPipeTag)
        If PipeConPos = 0 Then

            '--- If old pipe tag not connected to this junction then
            '    verify that new pipe tag is not being used by junction.
            '    if that's the case then we have an inconsistent data
            '    base.  we have to be wary of this case.

            '-- Verify that new pipe number is not in pipe connection list.
            '   if it is, return error code -1 so global routine can release
            '   renumbering process.

            PipeConPos = PipeConnectedAt(NewPipeTag)
            ' A result of 0 means neither tag belongs to this junction, and nothing is changed.
            If PipeConPos = 0 Then
                ChangePipeTag = 0
            Else
                ChangePipeTag = -1
            End If
        Else
            Dim SignPipeNumber As Integer

            ' Only the magnitude is replaced and the sign is kept. For example, -7 renamed to 12
            ' becomes -12.
            SignPipeNumber = Math.Sign(mvarPipeNumber(PipeConPos))
            ' These junction types, two-pipe junctions and single-pipe junctions keep their pipe
            ' order, so no re-sort is done.
            If JctType = jctTeeWye Or JctType = jctThreeWayValve Then
                mvarPipeNumber(PipeConPos) = SignPipeNumber * NewPipeTag
            ElseIf mvarMaxNumPipes = 2 And mvarNumberOfPipes = 2 Then
                '-- No change in pipe order
                mvarPipeNumber(PipeConPos) = SignPipeNumber * NewPipeTag
            ElseIf mvarNumberOfPipes = 1 Then
                '-- No change in pipe order
                mvarPipeNumber(PipeConPos) = SignPipeNumber * NewPipeTag
            Else

                mvarPipeNumber(PipeConPos) = SignPipeNumber * NewPipeTag

                '-- Renumbering could alter the pipe placement in the
                'pipe lists so we need to reverify that the largest
                'pipe number is in the first position (required for DP
                'and Sort command).
                Dim PipeIndex1 As Integer, LastPipeIndex As Integer

                '-- Renumber pipe after converted pipe is less than all
                'others after it.
                PipeIndex1 = PipeConPos
                ' The renamed entry moves right past every neighbour whose absolute tag it does
                ' not fall below, and equal tags are passed too. For example, tags 3,8,15 with 3
                ' renamed to 10 gives 10,8,15, then 8,10,15, and the loop stops at position 2.
                For LastPipeIndex = PipeConPos To mvarNumberOfPipes - 1
                    If Math.Abs(mvarPipeNumber(LastPipeIndex)) < Math.Abs(mvarPipeNumber(LastPipeIndex + 1)) Then
                        PipeIndex1 = LastPipeIndex
                        Exit For
                    End If
                    SwapIntegers(mvarPipeNumber(LastPipeIndex), mvarPipeNumber(LastPipeIndex + 1))
                    ' mvarPipeIndex and any per-pipe values of the internal object are moved with
                    ' each swap, so all three lists stay aligned by position.
                    SwapIntegers(mvarPipeIndex(LastPipeIndex), mvarPipeIndex(LastPipeIndex + 1))
                    If mvarInternalType.JctHasPipeValues Then
                        mvarInternalType.ShiftPipeValues(LastPipeIndex + 1, LastPipeIndex)
                    End If
                    PipeIndex1 = LastPipeIndex + 1

                Next LastPipeIndex

                '-- Renumber Pipe Befor Converted pipe is larger than all
                '    others before it.
                PipeConPos = PipeIndex1
                ' The entry then moves left past every neighbour it does not exceed, so absolute
                ' tags end in ascending order around it. The entry stops at position 1 at the
                ' latest.
                For LastPipeIndex = PipeConPos To 2 Step -1
                    If Math.Abs(mvarPipeNumber(LastPipeIndex)) > Math.Abs(mvarPipeNumber(LastPipeIndex - 1)) Then
                        PipeIndex1 = LastPipeIndex
                        Exit For
                    End If
                    SwapIntegers(mvarPipeNumber(LastPipeIndex), mvarPipeNumber(LastPipeIndex - 1))
                    SwapIntegers(mvarPipeIndex(LastPipeIndex), mvarPipeIndex(LastPipeIndex - 1))
                    If mvarInternalType.JctHasPipeValues Then
                        mvarInternalType.ShiftPipeValues(LastPipeIndex - 1, LastPipeIndex)
                    End If
                    PipeIndex1 = LastPipeIndex - 1

                Next LastPipeIndex
            End If

            ' Whenever the old tag was attached here, the result is 1. -1 is kept for a new tag
            ' already in use, and 0 means neither tag is attached.
            ChangePipeTag = 1
        End If

    End Function
    Public Function SetInternalToCustomJct(ByRef CustomJct As CCustomJct) As Integer

        '--- Set mvarInternalType to custom junction type object
        '    Failure to pass InternalJctObj to new object.
        If EXE_Mode Then On Error Resume Next
        ' The optimization data has to be copied before ReleaseInternalType, because that call
        ' clears mvarInternalType. It is copied only when the custom junction has the same type.
        If JctOptimizationLevel > -1 And CustomJct.JctType = JctType Then
            '--- Copy optimization/cost data into CustJctObj.PrivateJctObj
            CustomJct.InternalJctObj.CopyOptimizationData(mvarInternalType)
        End If

        '-- Release internal type and set jcttype to new type
        ReleaseInternalType()
        ' JctType must be set again here because ReleaseInternalType leaves it at 0.
        JctType = CustomJct.JctType

    End Function
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        '-- Set boolean flag for solid-liquid layered junctions
        LoadFlag = LoadFlagValue

    End Sub
    Public Sub SetMaxCostGroup(ByRef MaxCostGrpType As optobjCostTypeEnum, ByRef GroupName As String)

        '-- Adjust information for a max cost group parameter
        '    if MaxCostGrpName is <blank> then current group of
        '    MaxCostGrpType is removed.
        '    if there is no group of MaxCostGrpType then it is
        '    added and GroupName is set if it is not blank
        '    else GroupName is changed.
        Dim MaxCostIndex As Integer, I As Integer

        '-- Find index in internal arrays
        MaxCostIndex = 0
        ' The arrays are 1-based and slot 0 is unused. MaxCostIndex stays 0 when no group of this
        ' type exists.
        For I = 1 To mvarNumMaxCostGps
            If mvarMaxCostGroupType(I) = MaxCostGrpType Then MaxCostIndex = I : Exit For
        Next I

        ' Entries above the removed one shift down one place, and then the arrays shrink to the
        ' new count. For example, types A,B,C with B removed leaves A,C and a count of 2.
        If MaxCostIndex > 0 And EmptyString(GroupName) Then
            '-- Remove max cost group
            For I = MaxCostIndex To mvarNumMaxCostGps - 1
                mvarMaxCostGroupType(I) = mvarMaxCostGroupType(I + 1)
                mvarMaxCostGroupName(I) = mvarMaxCostGroupName(I + 1)
            Next I
            mvarNumMaxCostGps = mvarNumMaxCostGps - 1
            ReDim Preserve mvarMaxCostGroupType(mvarNumMaxCostGps)
            ReDim Preserve mvarMaxCostGroupName(mvarNumMaxCostGps)
        ElseIf Not EmptyString(GroupName) Then
            If MaxCostIndex > 0 Then
                mvarMaxCostGroupName(MaxCostIndex) = GroupName
            Else
                '-- Insert new maxcostgroup
                mvarNumMaxCostGps = mvarNumMaxCostGps + 1
                ReDim Preserve mvarMaxCostGroupType(mvarNumMaxCostGps)
                ReDim Preserve mvarMaxCostGroupName(mvarNumMaxCostGps)
                mvarMaxCostGroupType(mvarNumMaxCostGps) = MaxCostGrpType
                mvarMaxCostGroupName(mvarNumMaxCostGps) = GroupName
            End If
        End If

    End Sub
    Public Sub TransferNonCustomInfo(ByRef CustJct As CCustomJct)

        '--- Transfer jumper, base area info back to custom junction

        If EXE_Mode Then On Error Resume Next
        mvarInternalType.TransferNonCustomJctType(CustJct)

    End Sub
    Public Sub SetObjWithAllJctTypes()

        '---- Load data

        If EXE_Mode Then On Error Resume Next

        '--- Release existing object
        ReleaseInternalType()

        '--- Create new internal object
        mvarAreaChange = New CJctAreaChange
        mvarBranch = New CJctBranch
        mvarControlValve = New CJctControlValve
        mvarElbow = New CJctElbow
        mvarFlowKnown = New CJctFlowKnown
        mvarGenComp = New CJctGenComp
        mvarHeatExch = New CJctHeatExch
        mvarOrifice = New CJctOrifice
        mvarPressureKnown = New CJctPressureKnown
        mvarPump = New CJctPump
        mvarTank = New CJctTank
        mvarSpray = New CJctSpray
        mvarTeeWye = New CJctTeeWye
        mvarThreeWayValve = New CJctThreeWayValve
        mvarValve = New CJctValve

    End Sub
    Public Sub UnarchiveOutput(ByRef ArchiveString As String)

        '--- Unarchive and send old output to object
        If EXE_Mode Then On Error Resume Next
        Dim StrPos As Integer = 1, IsError As Integer, SepType As Integer = 0
        Dim JctTypeID As Integer
        Dim SingleData As Single

        ' The number is read only to move StrPos; then the stagnation temperature and pressure and
        ' the model status, as ArchiveOutput writes them. The type selects which fields follow.
        GetIntegerData(ArchiveString, StrPos, SepType, JctTypeID, IsError)
        GetDoubleData(ArchiveString, StrPos, SepType, OutputTemperatureStag, IsError)
        GetDoubleData(ArchiveString, StrPos, SepType, OutputPressureStag, IsError)
        GetIntegerData(ArchiveString, StrPos, SepType, mvarModelStatus, IsError)

        JctTypeID = 0
        GetIntegerData(ArchiveString, StrPos, SepType, JctTypeID, IsError)

        Select Case JctTypeID
            Case jctControlValve
                Dim BooleanData As Boolean
                GetBooleanData(ArchiveString, StrPos, SepType, BooleanData, IsError)
                mvarInternalType.ValveFailed = BooleanData
                GetSingleData(ArchiveString, StrPos, SepType, SingleData, IsError)
                mvarInternalType.ValveFailureTime = SingleData
            Case jctPump
                Dim BooleanData As Boolean
                GetBooleanData(ArchiveString, StrPos, SepType, BooleanData, IsError)
                mvarInternalType.IsPumpControlling = BooleanData
                GetBooleanData(ArchiveString, StrPos, SepType, BooleanData, IsError)
                ' Fields after the first pump flag are applied only when they read without error,
                ' so a shorter string leaves the current values in place.
                If IsError = 0 Then mvarInternalType.FourQuadOutsideRangeFlag = BooleanData
                GetSingleData(ArchiveString, StrPos, SepType, SingleData, IsError)
                If IsError = 0 Then mvarInternalType.FourQuadOutsideRangeTime = SingleData
                GetBooleanData(ArchiveString, StrPos, SepType, BooleanData, IsError)
                If IsError = 0 Then mvarInternalType.FourOneQuadBackflowFlag = BooleanData
            Case 24
                Dim BooleanData As Boolean
                GetBooleanData(ArchiveString, StrPos, SepType, BooleanData, IsError)
                mvarInternalType.SurgeTankDrainedFlag = BooleanData
                GetSingleData(ArchiveString, StrPos, SepType, SingleData, IsError)
                mvarInternalType.SurgeTankDrainedTime = SingleData
        End Select

    End Sub
    Public Function ArchiveCostOutput() As String

        '--- Get string of output for load data and costs.

        If EXE_Mode Then On Error Resume Next

        ' Layout is number, 1 and level, then for cost levels a count and one
        ' type,amount,description triple per entry. For example, one entry gives
        ' "number,1,level,1,type,amount,desc".
        ArchiveCostOutput = ToSTR(mvarNumber)
        ArchiveCostOutput = ArchiveCostOutput & "," & ToSTR(1)
        ArchiveCostOutput = ArchiveCostOutput & "," & ToSTR(CInt(JctOptimizationLevel))

        Select Case JctOptimizationLevel
            Case optlevelEnum.optlevelNone
                '-- No optimization data
            Case optlevelEnum.optlevelCostReportOnly   '-- Cost report 
                ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarNumCostTypeAmounts))
                For i As Integer = 1 To mvarNumCostTypeAmounts
                    ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarCostType(i)))
                    ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarCostTypeAmount(i)))
                    ' Descriptions are trimmed, so leading and trailing blanks do not survive the
                    ' round trip.
                    ArchiveCostOutput = ArchiveCostOutput & "," & Trim(mvarCostTypeDBDesc(i))
                Next i
            Case optlevelEnum.optlevelDependentDesignCase, optlevelEnum.optlevelDiscrete
                ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarNumCostTypeAmounts))
                For i As Integer = 1 To mvarNumCostTypeAmounts
                    ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarCostType(i)))
                    ArchiveCostOutput = ArchiveCostOutput & "," & CDecimalWrite(ToSTR(mvarCostTypeAmount(i)))
                    ArchiveCostOutput = ArchiveCostOutput & "," & Trim(mvarCostTypeDBDesc(i))
                Next i
        End Select

    End Function
    Public Sub UnarchiveCostOutput(ByRef ArchiveString As String)

        If EXE_Mode Then On Error Resume Next

        '--- Unarchive load and cost data.

        Dim StrPos As Integer = 1, IsError As Integer, SepType As Integer
        Dim Tmp2 As Integer, i As Integer
        Dim CostTypeAmountValue As Single, VariableStr As String
        Dim Tmp1 As Integer, NumberOfPipes As Integer

        SepType = 0
        ' The first three fields (number, the constant 1 and the level) are read only to advance
        ' StrPos. Their values are not used.
        GetIntegerData(ArchiveString, StrPos, SepType, Tmp2, IsError)
        GetIntegerData(ArchiveString, StrPos, SepType, Tmp1, IsError)
        GetIntegerData(ArchiveString, StrPos, SepType, NumberOfPipes, IsError)

        ' The current JctOptimizationLevel decides whether cost entries follow, not the level
        ' stored in the string. It must match the level in effect when ArchiveCostOutput wrote the
        ' string, or the fields are misread.
        Select Case JctOptimizationLevel
            Case optlevelEnum.optlevelNone
                '-- No optimization data
            Case optlevelEnum.optlevelCostReportOnly   '-- Cost report
                Tmp2 = 0
                GetIntegerData(ArchiveString, StrPos, SepType, Tmp2, IsError)
                ResetCostTypeAmounts(Tmp2)
                ' The loop bound is mvarNumCostTypeAmounts as left by ResetCostTypeAmounts, not
                ' the raw count read into Tmp2.
                For i = 1 To mvarNumCostTypeAmounts
                    GetIntegerData(ArchiveString, StrPos, SepType, Tmp2, IsError)
                    CostType(i) = Tmp2
                    ' Amounts are written from Double but read back as Single, so precision beyond
                    ' Single is lost on a round trip.
                    GetSingleData(ArchiveString, StrPos, SepType, CostTypeAmountValue, IsError)
                    CostTypeAmount(i) = CostTypeAmountValue
                    GetStringData(ArchiveString, StrPos, SepType, VariableStr, IsError)
                    CostTypeDBDesc(i) = VariableStr
                Next i
            Case optlevelEnum.optlevelDependentDesignCase, optlevelEnum.optlevelDiscrete
                Tmp2 = 0
                GetIntegerData(ArchiveString, StrPos, SepType, Tmp2, IsError)
                ResetCostTypeAmounts(Tmp2)
                For i = 1 To mvarNumCostTypeAmounts
                    GetIntegerData(ArchiveString, StrPos, SepType, Tmp2, IsError)
                    CostType(i) = Tmp2
                    GetSingleData(ArchiveString, StrPos, SepType, CostTypeAmountValue, IsError)
                    CostTypeAmount(i) = CostTypeAmountValue
                    GetStringData(ArchiveString, StrPos, SepType, VariableStr, IsError)
                    CostTypeDBDesc(i) = VariableStr
                Next i
        End Select

    End Sub
    '-----------------------------------------------------------------------
    ' PURPOSE: update private junction area for form loss
    '-----------------------------------------------------------------------
    '
    Public Sub UpdatePipeAreaForLoss(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)

        '--- Used by Formloss command and observation sample to get area at a junction
        '    without referencing subprogram for pipe I/O BLP.

        Dim AreaChangeType As diaChangeEnum = diaChangeType
        Dim CurrPipeNumber As Integer, PipeIndex As Integer

        Select Case JctType
            ' These types have no jumper-controlled base area. -1 marks that no area applies.
            Case jctBranch, jctTank, jctFlowKnown, jctPressureKnown, jctTeeWye, _
            jctControlValve, 11, jctSpray, jctPump, 18, 19, 22, 23, 24, 25, 26, _
            jctThreeWayValve, 28, 29   '-- no jumper controlled areas
                '-- Nothing needs to be updated
                PipeAreaForLossSqFt = -1
            Case Else
                '--- Update base area and throw message standard message if
                '    an error is encountered.
                '-- State sets PipeAreaForLassSq set PipeAreaType

                With mvarInternalType

                    Select Case .BaseAreaType
                        Case BaseAreaTypeEnum.baseareaUpstream
                            ' The sign of a pipe number is dropped, and only the magnitude is used
                            ' to find the pipe.
                            CurrPipeNumber = Math.Abs(mvarPipeNumber(1))
                            PipeIndex = PipeIndexFromTag(CurrPipeNumber)
                            ' When the pipe is not found, PipeAreaForLossSqFt keeps its previous
                            ' value and the base area is not touched.
                            If PipeIndex > 0 Then
                                PipeAreaForLossSqFt = PipeObj(PipeIndex).Area(AreaChangeType)
                                .BaseAreaValue = PipeAreaForLossSqFt
                                ' The area comes from the pipe in square feet, so the units are
                                ' set to match.
                                .BaseAreaUnits = "feet"
                            End If
                        Case BaseAreaTypeEnum.baseareaUpstreamReduced
                            CurrPipeNumber = Math.Abs(mvarPipeNumber(1))
                            PipeIndex = PipeIndexFromTag(CurrPipeNumber)
                            If PipeIndex > 0 Then
                                ' The reduced variants map diaInput to diaInputReduced and any
                                ' other request to diaSolverReduced.
                                If AreaChangeType = diaChangeEnum.diaInput Then
                                    AreaChangeType = diaChangeEnum.diaInputReduced
                                Else
                                    AreaChangeType = diaChangeEnum.diaSolverReduced
                                End If
                                PipeAreaForLossSqFt = PipeObj(PipeIndex).Area(AreaChangeType)
                                .BaseAreaValue = PipeAreaForLossSqFt
                                .BaseAreaUnits = "feet"
                            End If
                        Case BaseAreaTypeEnum.baseareaDownstream
                            ' The downstream pipe is the second one, or the only pipe when just
                            ' one is attached.
                            If mvarNumberOfPipes > 1 Then
                                CurrPipeNumber = Math.Abs(mvarPipeNumber(2))
                            Else
                                CurrPipeNumber = Math.Abs(mvarPipeNumber(1))
                            End If
                            PipeIndex = PipeIndexFromTag(CurrPipeNumber)
                            If PipeIndex > 0 Then
                                PipeAreaForLossSqFt = PipeObj(PipeIndex).Area(AreaChangeType)
                                .BaseAreaValue = PipeAreaForLossSqFt
                                .BaseAreaUnits = "feet"
                            End If
                        Case BaseAreaTypeEnum.baseareaDownstreamReduced
                            If mvarNumberOfPipes > 1 Then
                                CurrPipeNumber = Math.Abs(mvarPipeNumber(2))
                            Else
                                CurrPipeNumber = Math.Abs(mvarPipeNumber(1))
                            End If
                            PipeIndex = PipeIndexFromTag(CurrPipeNumber)
                            If PipeIndex > 0 Then
                                If AreaChangeType = diaChangeEnum.diaInput Then
                                    AreaChangeType = diaChangeEnum.diaInputReduced
                                Else
                                    AreaChangeType = diaChangeEnum.diaSolverReduced
                                End If
                                PipeAreaForLossSqFt = PipeObj(PipeIndex).Area(AreaChangeType)
                                .BaseAreaValue = PipeAreaForLossSqFt
                                .BaseAreaUnits = "feet"
                            End If
                        ' The user-entered area is used as is, without looking at any pipe.
                        Case BaseAreaTypeEnum.baseareaUserArea, BaseAreaTypeEnum.baseareaUserDiameter
                            PipeAreaForLossSqFt = .BaseAreaSqFt
                    End Select

                    '-- Use user specified loss factor (see LF command) or
                    '   compute joint loss factor based on area.
                    .UpdateLossFactor(AreaChangeType)
                End With
        End Select

    End Sub
End Class
