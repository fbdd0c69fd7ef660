Option Compare Text

Partial Friend Class CPipe
    '-----------------------------------------------------------------------
    '   Member variables for the CPipe class
    '-----------------------------------------------------------------------

    ' general parameters

    '             0, userdefined losses
    '           1 thru 3, number of elbows (90 std, 90 vane, 90 charlotte)
    '             4, tees
    '           5 thru 7, number of valves (gate, glove, ball)


    'solver related variables

    'to store input values while solution algorithm is being run

    ''' <summary>
    ''' Copies the goal-seek solver value of one parameter into the input fields, or with ResetFlag
    ''' restores the saved input. Only the All and GSC value types act.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        Const Unspecified As String = "Unspecified"


        If (solverValueType = solverValueTypeEnum.solverValueTypeAll) Or (solverValueType = solverValueTypeEnum.solverValueTypeGSC) Then

            'syncronize GSC variables between input and solver values
            Select Case GSCParameter
                ' GSC parameters: 0 design factor, 1 roughness, 2 scaling factor, 3 insulation
                ' thickness of HTResistance(3). Any other value does nothing.
                Case 0
                    If Not ResetFlag Then
                        ' The input value must be saved before it is overwritten. Calling twice
                        ' without a reset in between would save the solver value as the input.
                        mvarStoredDesignFactor = DesignFactor(diaChangeEnum.diaInput)
                        mvarDesignFactor = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        mvarDesignFactor = mvarStoredDesignFactor
                    End If

                Case 1
                    If Not ResetFlag Then
                        'must save the input value of parameter before overwriting with solver value
                        Select Case mvarRoughnessType
                            Case 0
                                ' mvareps is saved rather than mvarRoughness, so the reset branch
                                ' restores the roughness in feet and leaves mvarRoughness as last
                                ' written.
                                mvarStoredRoughness = mvareps
                                mvareps = epsSolver
                                ' Once the solver value is written in, the roughness no longer
                                ' matches a database entry, so the database name is replaced.
                                mvarRoughnessDB = Unspecified
                                mvarRoughness = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                            Case 1
                                mvarStoredRoughness = mvareps
                                mvareps = epsSolver
                                mvarRoughnessDB = Unspecified
                                mvarRoughness = epsSolver / IDFeet(diaChangeEnum.diaInput)
                            Case 3
                                mvarStoredDesignFactor = DesignFactor(diaChangeEnum.diaInput)
                                mvarStoredRoughness = mvarRoughness
                                mvarRoughnessDB = Unspecified
                                ' The exponent is the same 0.54 power used in
                                ' GetSolverValueInUserUnits. Example: roughness 100 with a
                                ' solver design factor of 2 becomes 100 * 0.5^0.54, about 68.8.
                                mvarRoughness = mvarRoughness * (1 / DesignFactorSolver) ^ 0.54
                            Case 4
                                ' The input design factor is saved before the roughness is
                                ' rescaled so a reset can restore it. Example: roughness 100,
                                ' input factor 1 and solver factor 1.2 give 120.
                                mvarStoredDesignFactor = DesignFactor(diaChangeEnum.diaInput)
                                mvarRoughnessDB = Unspecified
                                mvarRoughness = mvarRoughness * DesignFactorSolver / DesignFactor(diaChangeEnum.diaInput)
                            Case 10
                                mvarStoredRoughness = mvareps
                                mvareps = epsSolver
                                mvarRoughnessDB = Unspecified
                                mvarRoughness = epsSolver * Convert_From_s2_ft5(RoughnessUnits)
                        End Select
                    Else
                        Select Case mvarRoughnessType
                            Case 0, 1, 10
                                mvareps = mvarStoredRoughness
                            Case 3
                                mvarDesignFactor = mvarStoredDesignFactor
                                mvarRoughness = mvarStoredRoughness
                            Case 4
                                mvarDesignFactor = mvarStoredDesignFactor

                        End Select
                    End If

                Case 2
                    If Not ResetFlag Then
                        mvarStoredScalingFactor = ScalingFactor(diaChangeEnum.diaInput)
                        mvarScalingFactor = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        mvarScalingFactor = mvarStoredScalingFactor
                    End If

                Case 3
                    If Not ResetFlag Then
                        mvarStoredInsulationThickness = HTResistance(3).Thickness
                        HTResistance(3).Thickness = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        HTResistance(3).Thickness = mvarStoredInsulationThickness
                    End If

            End Select
        End If


    End Sub
    ''' <summary>
    ''' Converts a solver value into the units the user enters. ReturnUnits and SolverValue are
    ''' outputs as well.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ' Description:
        '       Function to return solver value of the variable of interest in user easy-to-read units
        '       Function is used to transfer solver values to user values


        ReturnUnits = ""

        ' A solver value below zero means none was set, and the input value is returned instead.
        ' The XTS type and unmatched parameters return 0 with ReturnUnits left empty.
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                Exit Function

            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0
                        SolverValue = DesignFactorSolver
                        If SolverValue >= 0 Then
                            GetSolverValueInUserUnits = SolverValue
                        Else
                            GetSolverValueInUserUnits = DesignFactor(diaChangeEnum.diaInput)
                        End If
                        ReturnUnits = "None"

                    Case 1
                        Select Case mvarRoughnessType
                            Case 0
                                SolverValue = eps(diaChangeEnum.diaSolver)
                                If SolverValue >= 0 And UnitsExist(RoughnessUnits) Then
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(RoughnessUnits)
                                    ReturnUnits = RoughnessUnits
                                ElseIf UnitsExist(RoughnessUnits) Then
                                    GetSolverValueInUserUnits = eps(diaChangeEnum.diaSolver) * Convert_From_Feet(RoughnessUnits)
                                    ReturnUnits = RoughnessUnits
                                Else
                                    GetSolverValueInUserUnits = eps(diaChangeEnum.diaSolver)
                                    ReturnUnits = "feet"
                                End If
                            Case 1
                                SolverValue = epsSolver
                                If SolverValue >= 0 Then
                                    ' Relative roughness is absolute roughness in feet over inside
                                    ' diameter in feet. Example: 0.0005 ft in a 0.5 ft pipe gives
                                    ' 0.001.
                                    GetSolverValueInUserUnits = SolverValue / IDFeet(diaChangeEnum.diaInput)
                                    ReturnUnits = "None"
                                Else
                                    GetSolverValueInUserUnits = eps(diaChangeEnum.diaSolver) / IDFeet(diaChangeEnum.diaInput)
                                    ReturnUnits = "None"
                                End If
                            Case 3
                                'calculate the roughness selection value in the solver units for return to user
                                SolverValue = DesignFactorSolver
                                ' Zero counts as unset here, unlike the design factor branch,
                                ' because the formula divides by the solver value.
                                If SolverValue > 0 Then
                                    ' Example: roughness 100 and solver design factor 2 give 100 *
                                    ' 0.5^0.54, about 68.8. The value is stored before
                                    ' RoughnessSelect is read with diaSolver on the next line.
                                    mvarSolverRoughness = ((1 / SolverValue) ^ 0.54) * mvarRoughness
                                    GetSolverValueInUserUnits = RoughnessSelect(diaChangeEnum.diaSolver)
                                Else
                                    GetSolverValueInUserUnits = RoughnessSelect(diaChangeEnum.diaInput)
                                End If
                                ReturnUnits = "None"

                            Case 4
                                'calculate the roughness selection value in the solver units for return to user
                                SolverValue = DesignFactorSolver
                                If SolverValue > 0 Then
                                    mvarSolverRoughness = SolverValue * RoughnessSelect(diaChangeEnum.diaInput)
                                    GetSolverValueInUserUnits = RoughnessSelect(diaChangeEnum.diaSolver)
                                Else
                                    GetSolverValueInUserUnits = RoughnessSelect(diaChangeEnum.diaInput)
                                End If
                                ReturnUnits = "None"

                            Case 10
                                SolverValue = epsSolver
                                If SolverValue > 0 And UnitsExist(RoughnessUnits) Then
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_s2_ft5(RoughnessUnits)
                                    ReturnUnits = RoughnessUnits
                                ElseIf UnitsExist(RoughnessUnits) Then
                                    GetSolverValueInUserUnits = eps(diaChangeEnum.diaSolver) * Convert_From_s2_ft5(RoughnessUnits)
                                    ReturnUnits = RoughnessUnits
                                Else
                                    GetSolverValueInUserUnits = eps(diaChangeEnum.diaSolver)
                                    ReturnUnits = "None"
                                End If
                        End Select

                    Case 2
                        SolverValue = ScalingFactorSolver
                        If SolverValue >= 0 Then
                            GetSolverValueInUserUnits = SolverValue
                            ReturnUnits = "Percent"
                        Else
                            GetSolverValueInUserUnits = ScalingFactor(diaChangeEnum.diaInput)
                            ReturnUnits = "Percent"
                        End If

                    Case 3
                        SolverValue = HTResistance(3).SolverThickness
                        If SolverValue >= 0 Then
                            GetSolverValueInUserUnits = SolverValue
                            ReturnUnits = HTResistance(3).SolverThicknessUnits
                        Else
                            GetSolverValueInUserUnits = HTResistance(3).Thickness
                            ReturnUnits = HTResistance(3).ThicknessUnits
                        End If

                End Select

        End Select

    End Function
    ''' <summary>
    ''' Writes ValueToSet into the matching solver variable, the reverse of
    ''' TransferSolverValuesToUser. ValueToSet defaults to 1.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByVal solverValueType As solverValueTypeEnum, Optional ByVal GSCParameter As Integer = 0, Optional ByVal ValueToSet As Single = 1)

        'given a GSC variable type and value, this routine correctly transfers the GSC value to the approriate solver variables

        If (solverValueType = solverValueTypeEnum.solverValueTypeAll) Or (solverValueType = solverValueTypeEnum.solverValueTypeGSC) Then
            Select Case GSCParameter
                Case 0
                    'design factor
                    DesignFactorSolver = ValueToSet
                Case 2
                    'percentage
                    ScalingFactorSolver = ValueToSet
                Case 1
                    'roughness
                    Select Case RoughnessType
                        ' For design factor roughness types 3 and 4 the roughness parameter goes
                        ' into DesignFactorSolver, so GSC parameters 0 and 1 can both write it.
                        Case 0, 1, 10
                            epsSolver = ValueToSet
                        Case 3, 4
                            DesignFactorSolver = ValueToSet
                    End Select
                Case 3
                    'insulation thickness for conduction heat transfer model
                    'transfer insulation thickness ot heat transfer object
                    If IsHeatTransferModeled() And ((HeatTransferModel = 2) Or (HeatTransferModel = 5)) AndAlso HTResistance(3).HTResistance(diaChangeEnum.diaSolver) > 0 Then
                        HTResistance(3).SolverThickness = ValueToSet
                    End If
            End Select
        End If

    End Sub
    Public Property DesignFactor(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single

        Get

            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    DesignFactor = mvarDesignFactor

                Case Else

                    'provide solver value as default with fallback to input value
                    If DesignFactorSolver > 0 Then
                        DesignFactor = DesignFactorSolver
                    Else
                        DesignFactor = mvarDesignFactor
                    End If

            End Select

        End Get

        Set(ByVal Value As Single)
            mvarDesignFactor = Value
        End Set


    End Property
    Public Property ScalingFactor(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single

        Get

            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    ScalingFactor = mvarScalingFactor

                Case Else
                    'provide solver value as default with fallback to input value
                    If ScalingFactorSolver > 0 Then
                        ScalingFactor = ScalingFactorSolver
                    Else
                        ScalingFactor = mvarScalingFactor
                    End If

            End Select

        End Get

        Set(ByVal Value As Single)
            mvarScalingFactor = Value
        End Set


    End Property
    Public Function IsGSCVariableTypeUsed(ByRef GSCVarType As Integer) As Boolean

        'CPipes use GSC variables differently then other network elements.
        '  In particular, a GSC variable for a CPipe can be used for more than one solver variable
        '  This is because the ability to switch from a design factor roughness type to a roughness type w/o
        '  re-initializing the solver. (Obviously there is no design factor calculated by the solver to use in this
        '  case as there is no solution technique). If mixed on the same workspace, both types (design factor and
        '  roughness types can use the same GSC variable (i.e. roughness)

        IsGSCVariableTypeUsed = False

    End Function
    Public Function GetDesignAlertIndexInObject(ByVal DASetID As Integer) As Integer

        ' Description:
        '       Used to determine if a pipe has a design alert set active
        '       returns the index of the set if active

        Dim i As Integer
        ' Returns the first matching position, or 0 if the set is absent.
        For i = 1 To Me.NumDesignAlerts
            If Me.mvarDesignAlertSetID(i) = DASetID Then
                GetDesignAlertIndexInObject = i ' set is active
                Exit Function
            End If
        Next i

        GetDesignAlertIndexInObject = 0  ' set is not active

    End Function
    Public Sub AddDesignAlert(ByVal DASetID As Integer, ByVal DASetVersion As Integer)

        ' Description:
        '       Used to add a design alert set to the pipe
        '       re-dimensions the arrays of Design alert set ID and
        '       increments NumDesignAlerts

        ' Example:
        '       CPipe.AddDesignAlert(daSetID, daSetVersionID)

        Dim i As Integer

        'check to see if this set is already active by the same user on this pipe, if so do nothing
        'shouldn't happen from the UI, unless insert file introduces it
        For i = 1 To Me.NumDesignAlerts
            ' A duplicate set ID is ignored even when its version differs, so the first version
            ' added stays.
            If Me.mvarDesignAlertSetID(i) = DASetID Then
                'set allready active, do nothing
                Exit Sub
            End If
        Next i

        Me.NumDesignAlerts = Me.NumDesignAlerts + 1
        ' Both arrays grow by one slot per add, keeping their upper bound equal to
        ' NumDesignAlerts.
        ReDim Preserve mvarDesignAlertSetID(Me.NumDesignAlerts)
        ReDim Preserve mvarDesignAlertVersion(Me.NumDesignAlerts)
        mvarDesignAlertSetID(Me.NumDesignAlerts) = DASetID
        mvarDesignAlertVersion(Me.NumDesignAlerts) = DASetVersion


    End Sub
    Public Sub ClearAllDesignAlerts()

        ' Description:
        '       Used to clear all DA sets (numDA=0)

        'Example:
        '       CPipe.ClearAllDesignAlerts()

        Me.NumDesignAlerts = 0
        ' ReDim to 0 leaves one unused element rather than Nothing, so later ReDim Preserve and
        ' the 1-based loops keep working.
        ReDim mvarDesignAlertSetID(Me.NumDesignAlerts)
        ReDim mvarDesignAlertVersion(Me.NumDesignAlerts)
    End Sub
    Public Sub RemoveDesignAlert(ByVal DASetID As Integer)


        ' Description:
        '       Used to delete a design alert set from the array active sets
        '       checks if the set is active, if not does nothing, if so
        '       removes it by deleting the array item by moving the
        '       success items down one position

        Dim itemNum As Integer
        Dim i As Integer

        itemNum = Me.GetDesignAlertIndexInObject(DASetID)

        If itemNum > 0 Then
            ' Later entries shift down one place in order. Shrinking then drops the last slot,
            ' which now holds a copy. Only the first match is removed, which is enough since
            ' AddDesignAlert refuses duplicates.
            For i = itemNum To Me.NumDesignAlerts - 1
                Me.mvarDesignAlertSetID(i) = Me.mvarDesignAlertSetID(i + 1)
                Me.mvarDesignAlertVersion(i) = Me.mvarDesignAlertVersion(i + 1)
            Next i
            Me.NumDesignAlerts = Me.NumDesignAlerts - 1
            ReDim Preserve Me.mvarDesignAlertSetID(Me.NumDesignAlerts)
            ReDim Preserve Me.mvarDesignAlertVersion(Me.NumDesignAlerts)
        End If



    End Sub
    Private Function PipeHasDynamicLosses() As Boolean

        Dim i As Integer
        Dim PipeHasDynamic As Boolean

        PipeHasDynamic = False

        With Me.AddLossObj
            For i = 1 To .NumAddLosses
                ' A loss index of 0 is an empty slot and is skipped. The search stops at the first
                ' dynamic loss.
                If .LossIndex(i) <> 0 Then
                    If COMPDATA.AddLossMgr.AddLossItem(.LossIndex(i)).IsDynamicK Then
                        PipeHasDynamic = True
                        Exit For
                    End If
                End If
            Next i
        End With

        PipeHasDynamicLosses = PipeHasDynamic

    End Function
    ''' <summary>
    ''' Totals the fitting losses of this pipe from PipeEquivLengthTableQuantities, scaled for the
    ''' metric equivalent length method.
    ''' </summary>
    Public Function Update_Pipe_EquivLength_Total() As Single

        Dim k As Integer, KSum As Single
        Dim pipeDiameter As Single, k1 As Single, k2 As Single
        Dim equivLengthFittingType As equivLengthFittingTypeEnum
        Dim equivLengthLossType As Integer

        ' This local shadows the eps member, so inside this function eps is always this number and
        ' never the pipe roughness in feet.
        Dim eps As Single 'friction factor for solution

        KSum = 0
        ' Option Compare Text makes this comparison case-insensitive, so "Inches" also takes this
        ' branch. Either way pipeDiameter is in inches; the other branch multiplies the reduced
        ' solver diameter in feet by 12.
        If Me.IDUnits = "inches" Then
            pipeDiameter = Me.ID
        Else
            pipeDiameter = IDFeet(diaChangeEnum.diaSolverReduced) * 12
        End If

        'calculate total K or equiv length
        If Me.mvarRoughnessType = 3 Then  'if roughness type then just use design factor eps
            eps = mvarRoughness
        Else
            eps = 120 'assume cast iron
        End If


        ' PipeEquivLengthTableQuantities must hold indices 0 through 7 or this loop fails. Entries
        ' of zero or less are skipped.
        For k = 0 To 7

            'for each loss type based on loss arry from data form

            If Me.PipeEquivLengthTableQuantities(k) > 0 Then

                'determine the equivlengthLossType
                If k >= 1 And k <= 3 Then
                    equivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeElbow

                    Select Case k - 1  ' value in array ranges from 1 to 3, elbow type ranges from 0 to 2
                        Case 0
                            equivLengthLossType = 0
                        Case 1
                            equivLengthLossType = 1
                        Case 2
                            equivLengthLossType = 2
                    End Select


                ElseIf k = 4 Then
                    equivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeTee
                    equivLengthLossType = 0 'not used


                ElseIf k >= 5 And k <= 7 Then
                    equivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeValve
                    Select Case k - 5 ' value in array ranges from 5 to 7, valve type ranges from 0 to 2
                        Case 0
                            equivLengthLossType = 0
                        Case 1
                            equivLengthLossType = 1
                        Case 2
                            equivLengthLossType = 2
                    End Select

                Else
                    ' equivLengthLossType keeps its earlier value here; it is not read for
                    ' user-added losses.
                    equivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeUserAdded
                End If


                ' Calculate the k for the current loss type

                Select Case equivLengthFittingType

                    Case equivLengthFittingTypeEnum.equivLengthFittingTypeElbow
                        JUNCTION.EquivLengthLossTypeValues_Elbows(COMPDATA.SystemData.AltLossFactorMethod, equivLengthLossType, pipeDiameter, k2, k1, eps)
                        ' Only k1 is summed, multiplied by the fitting count; k2 is not used.
                        ' Example: 3 elbows with a k1 of 2.5 add 7.5.
                        KSum = KSum + k1 * Me.PipeEquivLengthTableQuantities(k)

                    Case equivLengthFittingTypeEnum.equivLengthFittingTypeTee
                        JUNCTION.EquivLengthLossTypeValues_Tees(COMPDATA.SystemData.AltLossFactorMethod, equivLengthLossType, pipeDiameter, k2, k1, eps)
                        KSum = KSum + k1 * Me.PipeEquivLengthTableQuantities(k)

                    Case equivLengthFittingTypeEnum.equivLengthFittingTypeValve
                        JUNCTION.EquivLengthLossTypeValues_Valves(COMPDATA.SystemData.AltLossFactorMethod, equivLengthLossType, pipeDiameter, k2, k1, eps)
                        KSum = KSum + k1 * Me.PipeEquivLengthTableQuantities(k)

                    Case equivLengthFittingTypeEnum.equivLengthFittingTypeUserAdded

                        ' (user given equiv length value X number of fittings X 1 )
                        KSum = KSum + Me.PipeEquivLengthTableQuantities(k)

                End Select
            End If
        Next k

        ' Return value
        Select Case COMPDATA.SystemData.AltLossFactorMethod
            ' The English method adds no conversion, and any method other than the two listed also
            ' returns the sum unconverted.
            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
            Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                'convert value computed in previous case from feet to meters
                KSum = Convert_To_Feet("meters") * KSum
        End Select

        Update_Pipe_EquivLength_Total = KSum

    End Function
End Class
