Option Compare Text
Imports C1.Win.C1FlexGrid.Classic
Imports System.Math
Partial Class CJctCommon

    '=================================================================================
    '   File:           JctCommon.vb
    '
    '   Public Procedures:
    '
    '           FillEditGrid(ByRef GEGrid as C1FlexGrid) as Boolean
    '
    '           AddCost(ByRef LocalCostItem As CCostItem, Optional ByRef AllowOnlyUniqueCosts As Boolean = False)
    '
    '           TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, _
    '                                      Optional ByRef GSCParameter As Integer = 0, _
    '                                      Optional ByRef ResetFlag As Boolean = False)
    '
    '           TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, _
    '                                           Optional ByRef GSCParameter As Integer = 0, _
    '                                           Optional ByRef ValueToSet As Single = 0)
    '
    '           GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, _
    '                                     Optional ByRef GSCParameter As Integer = 0, _
    '                                     Optional ByRef ReturnUnits As String = "", _
    '                                     Optional ByRef SolverValue As Single = 0) As Single
    '
    '           TransientUpdate()
    '
    '           TransientDataExists() As Boolean
    '
    '           ChangeJctParams( ByRef PrameterID As ChangeParamsEnum, _
    '                            ByRef ChangeCode As ChangeCodeEnum, _
    '                            ByRef NewSingleParam As Single, _
    '                            ByRef NewIntParam as Integer, _
    '                            ByRef NewStringParam as String) as ChangeObjErrorEnum
    '
    '           dbgPrintPipeInfo(Optional ByRef IncludePipeObjRef As Boolean = True)
    '
    '   Private Procedures:
    '
    '           CopyCostDataFrom( ByRef OtherJct as CJctCommon )
    '
    '=================================================================================
#Region "Member Variables"
    ' flag specifying if no pipe name, or pipe number(s) to be shown on workspace
    ' cost modifyers:
    ' service conditions

    ' Index into PipeObj contains pipes involved in this junction


    ' Mkae a generic class for all the specific objects
    ' to reside so any junction class can be sub-classed off this one
#End Region

    Public Function FillEditGrid(ByRef GEGrid As C1FlexGridClassic) As Boolean
        If EXE_Mode Then On Error Resume Next
        '   Fills the GE Grid for the Properties Dialog
        Dim NameSectionAdded, SuccessFlag As Boolean

        With GEGrid
            ' Clearing the rows first means repeated calls rebuild the grid instead of appending
            ' to it.
            .Rows = 0

            NameSectionAdded = AddGEGridSection(GEGrid, "General Data", 0, 0)
            SuccessFlag = AddGEGridRow(GEGrid, "Name", mvarName, 0, 2, "")

            If Not EmptyString(CustomName) Then
                ' For junction type 8, the Database Source row only appears when the valve source
                ' is the user; other types show it whenever CustomName is set.
                If (JctType = 8) Then
                    If (JValve.ValveSource = valveSourceEnum.valveSourceUser) Then
                        SuccessFlag = AddGEGridRow(GEGrid, "Database Source", CustomName, 0, 3, "")
                    End If
                Else
                    ' user or CAD source, or perhaps Database put in manually or a scipt
                    SuccessFlag = AddGEGridRow(GEGrid, "Database Source", CustomName, 0, 3, "")
                End If
            End If

            ' Both elevation rows are left out when no elevation units are set.
            If UnitsExist(mvarElevationUnits) Then
                If Not SecondElevationUsed Then
                    SuccessFlag = AddGEGridRow(GEGrid, "Inlet Elevation", ToSTR(mvarElevation) & " " & mvarElevationUnits, 0, 5, "")
                    ' Without a second elevation, the outlet row shows a prompt instead of a
                    ' value.
                    SuccessFlag = AddGEGridRow(GEGrid, "Outlet Elevation", "Set Outlet Elev. Equal To Inlet", 0, 17, "")
                Else
                    SuccessFlag = AddGEGridRow(GEGrid, "Inlet Elevation", ToSTR(mvarElevation) & " " & mvarElevationUnits, 0, 5, "")
                    SuccessFlag = AddGEGridRow(GEGrid, "Outlet Elevation", ToSTR(mvarElevationOut) & " " & mvarElevationUnits, 0, 16, "")
                End If
            End If

            ' Type-specific rows follow the common ones and are skipped when no internal type is
            ' set.
            If Not (mvarInternalType Is Nothing) Then
                SuccessFlag = mvarInternalType.FillJctTypeGrid(GEGrid, Me)
            End If

            ' Widths are set after all rows exist so that auto-sizing sees every entry.
            .ColWidth(0) = 20
            .AutoSizeCols(1, 1, 10)
            .AutoSizeCols(2, 2, 20)
            .AutoSizeCols(3, .Cols - 1, 5)
        End With
        FillEditGrid = SuccessFlag

    End Function

    '=================================================================================
    '   Sub:    AddCost()
    '
    '       Add another cost to the cost array
    '       for this pipe. If AllowOnlyUniqueCosts is True then we'll
    '       make sure we haven't already added this cost.
    '       If we have then replace it.
    '=================================================================================
    Public Sub AddCost(ByRef LocalCostItem As CCostItem, Optional ByRef AllowOnlyUniqueCosts As Boolean = False)
        If (EXE_Mode = True) Then On Error Resume Next

        Dim i As Integer
        Dim CurrCostNum As Integer

        CurrCostNum = 0
        If (AllowOnlyUniqueCosts = True) Then
            ' Only the first item with the same CostID is replaced. When AllowOnlyUniqueCosts is
            ' False, the search is skipped and duplicates are appended.
            For i = 1 To mvarNumCostItems
                If (mvarCostItem(i).CostID = LocalCostItem.CostID) Then
                    CurrCostNum = i
                    Exit For
                End If
            Next i
        End If

        ' Cost items are 1-based, so 0 can only mean no matching CostID was found.
        If (CurrCostNum = 0) Then
            mvarNumCostItems = mvarNumCostItems + 1
            ' The array grows by one per added item and element 0 is never used; for example, a
            ' third item makes the upper bound 3.
            ReDim Preserve mvarCostItem(mvarNumCostItems)
            mvarCostItem(mvarNumCostItems) = LocalCostItem
        Else
            ' Replacing keeps the item's position and leaves the count unchanged.
            mvarCostItem(CurrCostNum) = LocalCostItem
        End If

    End Sub

    ''' <summary>
    ''' The call is late bound on an Object, so the internal type must be set and must provide this
    ''' member, or the call fails at run time.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, _
                                       Optional ByRef GSCParameter As Integer = 0, _
                                       Optional ByRef ResetFlag As Boolean = False)
        mvarInternalType.TransferSolverValuesToUser(solverValueType, GSCParameter, ResetFlag)
    End Sub

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, _
                                               Optional ByRef GSCParameter As Integer = 0, _
                                               Optional ByRef ValueToSet As Single = 0)
        mvarInternalType.TransferXTSAndGSCValuesToSolver(solverValueType, GSCParameter, ValueToSet)
    End Sub

    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, _
                                               Optional ByRef GSCParameter As Integer = 0, _
                                               Optional ByRef ReturnUnits As String = "", _
                                               Optional ByRef SolverValue As Single = 0) As Single
        GetSolverValueInUserUnits = mvarInternalType.GetSolverValueInUserUnits(solverValueType, GSCParameter, _
                                                                               ReturnUnits, SolverValue)
    End Function

    ''' <summary>
    ''' The time-step special condition takes the solver's value only after the type-specific update
    ''' and the reservoir elevation have run.
    ''' </summary>
    Public Sub TransientUpdate()
        ' Just call into the object that does the work
        mvarInternalType.TransientUpdate()
        Call SetReservoirElevation()
        SpecialConditionForTimeStep = SpecialConditionSolver
    End Sub

    Public Function TransientDataExists() As Boolean
        ' DO NOTHING
        If (EXE_Mode) Then On Error Resume Next
    End Function

    Public Function ChangeJctParams(ByRef PrameterID As ChangeParamsEnum, _
                                    ByRef ChangeCode As ChangeCodeEnum, _
                                    ByRef NewSingleParam As Single, _
                                    ByRef NewIntParam As Integer, _
                                    ByRef NewStringParam As String _
                                    ) As ChangeObjErrorEnum
        If (EXE_Mode = True) Then On Error Resume Next
        ' The default result is chngerrNone, so a case that changes nothing still reports success.
        ChangeJctParams = ChangeObjErrorEnum.chngerrNone

        Dim TempIntegerValue As Integer
        Dim TempSingleValue As Single
        Dim TempStringValue As String

        ' Change the params that can be changed -- see hash table gbl
        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeDesignFctAddLoss
                TempSingleValue = mvarElevation
                ' ChangeSingleValue works on a copy, and the property is only assigned when the
                ' result is still chngerrNone, so a failed change leaves the stored value
                ' untouched.
                Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingleValue, ChangeJctParams)
                If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                    Elevation = TempSingleValue
                    Exit Function
                End If
            Case ChangeParamsEnum.prmPipeDesignFctHT
                ' The outlet elevation can only be changed when a second elevation is in use;
                ' otherwise the request is a parameter conflict and nothing changes.
                If (SecondElevationUsed <> 0) Then
                    TempSingleValue = mvarElevationOut
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingleValue, ChangeJctParams)
                    If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                        ElevationOut = TempSingleValue
                        Exit Function
                    End If
                Else
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamConflict
                Exit Function
                End If
            Case ChangeParamsEnum.prmPipeDesignFct
                TempSingleValue = DesignFactor
                Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingleValue, ChangeJctParams)
                If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                    ' Design factor must be strictly positive; a result of zero or below is
                    ' rejected and the old factor is kept.
                    If (TempSingleValue > 0) Then
                        DesignFactor = TempSingleValue
                    Else
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    Exit Function
                    End If
                End If
            Case ChangeParamsEnum.prmPipeSpecialCond
                TempIntegerValue = mvarSpecialCondition  ' get current setting
                ' first check for valid change of this parameter
                If (TempIntegerValue <> -1 And JctType <> 11) Then
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, TempIntegerValue, ChangeJctParams)
                    If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                        ' The type-specific object gets the already-changed integer and can still
                        ' refuse it; SpecialCondition is only set when both the generic change and
                        ' that object return chngerrNone.
                        ChangeJctParams = CType(mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, _
                                                 NewSingleParam, TempIntegerValue, NewStringParam), ChangeObjErrorEnum)
                        If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then SpecialCondition = TempIntegerValue
                    End If
                Else
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmPipeName
                TempStringValue = mvarName
                Call ChangeStringValue(ChangeCode, NewStringParam, TempStringValue, ChangeJctParams)
                If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                    Name = TempStringValue
                    ' When text option 2 is not shown on the workspace, a bit in ShowNameNum is
                    ' set before the label is redrawn, so the label refresh uses the updated
                    ' flags.
                    If Not IsTextShownOnWksp(2) Then
                        Call PutBit(1, 2, ShowNameNum)
                    End If
                    UpdateJctLabel(True)
                Else
                    ' Any failure from ChangeStringValue is reported as an invalid value,
                    ' replacing the code it set.
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    Exit Function
                End If

            Case ChangeParamsEnum.prmPipeInitialGuessFlowrate
                TempSingleValue = InitialPressure
                Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingleValue, ChangeJctParams)
                If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                    ' An initial pressure is only accepted when its units are set; otherwise the
                    ' value is kept and the change is reported invalid.
                    If (UnitsExist(InitialPressureUnits) = True) Then
                        InitialPressure = TempSingleValue
                    Else
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
            Case ChangeParamsEnum.prmJctInitialGuessTemperature
                TempSingleValue = InitialTemperature
                Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingleValue, ChangeJctParams)
                If (ChangeJctParams = ChangeObjErrorEnum.chngerrNone) Then
                    ' Same rule as initial pressure: without temperature units the new value is
                    ' refused.
                    If (UnitsExist(InitialTemperatureUnits) = True) Then
                        InitialTemperature = TempSingleValue
                    Else
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            ' Any parameter not handled above goes to the type-specific object unchanged, and its
            ' result is returned as is.
            Case Else
                ' the items not handled generically above should be handled by the object itself
                ChangeJctParams = CType(mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, _
                                         NewSingleParam, NewIntParam, NewStringParam), ChangeObjErrorEnum)
                Exit Function
        End Select


    End Function

    ''' <summary>
    ''' The cost databases here are cleared and rebuilt from OtherJct; energy cost databases are
    ''' only copied for junction type 17.
    ''' </summary>
    Private Sub CopyCostDataFrom(ByRef OtherJct As CJctCommon)
        If (EXE_Mode = True) Then On Error Resume Next

        Dim i As Integer
        With OtherJct
            ' remove all current <cost databases> (if present)
            Me.ClearAllCostDBs(False)
            ' add <cost databases>
            For i = 1 To .NumCostDBsUsed
                Call Me.AddCostDB(.CostDBDesc(i), False)
            Next i
            ' remove all current <cost energy databases> (if present)
            If (JctType = 17) Then
                Me.ClearAllCostDBs(True)
                ' add <cost energy databases>
                For i = 1 To .NumEnergyCostDBsUsed
                    Call Me.AddCostDB(.EnergyCostDBDesc(i), True)
                Next i
            End If
            ' set the cost multiplier units
            mvarCostMultUnits = .CostMultUnits
            ' set the cost multiplier value(s) for the current objopt
            For i = 1 To mvarNumCostMults
                Call Me.SetCostMult(mvarCostMultType(i), .GetCostMult(mvarCostMultType(i)))
            Next i
            ' set the max considered cost group(s) for the current pipe
            mvarNumMaxCostGps = 0
            Call Me.SetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeMaterial, .GetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeMaterial))
            Call Me.SetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeInstallation, .GetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeInstallation))
            Call Me.SetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeMaintenance, .GetMaxCostGroup(optobjCostTypeEnum.optobjCostTypeMaintenance))
            ' set the service condition units
            ServiceUnits = .ServiceUnits
            ServiceStart = .ServiceStart
            ServiceEnd = .ServiceEnd

        End With
    End Sub

    Public Sub dbgPrintPipeInfo(Optional ByRef IncludePipeObjRef As Boolean = True)

        Dim i As Integer
        Dim j As Integer
        Dim IsProblem As Boolean

        For j = 1 To mvarNumberOfPipes
            If mvarInternalType.JctHasPipeValues() Then
            End If

            If IncludePipeObjRef Then
                i = PipeIndexFromTag(mvarPipeNumber(j))
                With PipeObj(i)
                    IsProblem = False
                    If (.Number <> System.Math.Abs(mvarPipeNumber(j))) Then
                        IsProblem = True
                    End If
                    If (i <> mvarPipeIndex(j)) Then
                        IsProblem = True
                    End If
                    If (IsProblem) Then
                    End If
                End With
            End If
        Next j
    End Sub

End Class
