' Rebuilds a pipe's optimization and solver results from tab-separated archive strings, and pulls
' single optimization values back out as display text. Each parser starts a cursor at position 1
' and passes it by reference to the GetIntegerData, GetSingleData, GetStringData and GetDoubleData
' readers in turn, so fields must be read in exactly the order they were written.
' GetOptArchiveOutputValue depends on the same field layout that UnarchiveOptimizationOutput
' reads, and skips fields by position to reach the one requested. UnarchiveOutput reads the pipe's
' own result fields, then hands the same cursor to the wall heat-transfer object for the rest of
' the string. The remaining methods derive per-pipe quantities: wall conductivity for an indexed
' heat-transfer resistance, the field B from wavespeed and solver bore, and the total additional
' loss coefficient.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Northwoods.Go

Partial Friend Class CPipe
	

	' Automated sizing variables


    Public Sub UnarchiveOptimizationOutput(ByRef ArchiveString As String)

        ' Restores this pipe's optimizer state from an archive string: a three-integer header,
        ' then, only when automated sizing is in use, a block whose layout depends on
        ' mvarOptimizeFlag. In EXE_Mode a run-time error is ignored and execution continues with
        ' the next statement; otherwise the error goes to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim NumIterations As Integer
        Dim DOF As Integer
        Dim j As Integer
        Dim CostSingle As Single
        Dim ConstraintDat As Integer
        Dim ReturnString As String
        Dim ReadHasAddLossData As Integer
        Dim OptFlag As Integer
        Dim ReadErrFlag As Integer

        '''''''''''''''''''''''''''''''''''''''''''''''''''
        'Open (load) string into an array of substrings
        'Data items are separated by DataItemDelimiter$
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        i = 1

        ' The cursor i starts at 1 and advances through the three header integers;
        ' ReadHasAddLossData decides further down whether the cost-type blocks are present.
        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

        GetIntegerData(ArchiveString, i, SEP_TAB, ReadHasAddLossData, ReadErrFlag)

        GetIntegerData(ArchiveString, i, SEP_TAB, OptFlag, ReadErrFlag)

        ' Without automated sizing only the header is consumed, and no optimizer state changes.
        If IsAutomatedSizingUsedAny() Then
            ' Case 0 reads only the constraint status matrix. Case 2 puts optional cost-type
            ' blocks before it. The two min-pipe-cost modes add solver size and
            ' continuous-to-discrete data before both.
            Select Case mvarOptimizeFlag

                Case 0 ' pipe dimensions are in cost alg already, just need to read in the constraint flags

                    GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                    GetIntegerData(ArchiveString, i, SEP_TAB, mvarMaxNumConstParams, ReadErrFlag)

                    ' The matrix is read only when each row has at least one parameter and the
                    ' archived row count equals mvarNumConstraints. For example, 3 rows of 2
                    ' parameters read 6 integers in row order: (1,1), (1,2), (2,1) up to (3,2). On
                    ' a mismatch the status is reset to zero parameters and the matrix fields are
                    ' left unread.
                    If mvarMaxNumConstParams > 0 And NumIterations = mvarNumConstraints Then
                        ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For DOF = 1 To NumIterations
                            For j = 1 To mvarMaxNumConstParams
                                GetIntegerData(ArchiveString, i, SEP_TAB, ConstraintDat, ReadErrFlag)
                                mvarContinousConstraintStatus(DOF, j) = ConstraintDat
                            Next
                        Next
                    Else
                        ResetContinousConstraintStatus(0)
                    End If

                Case 2 ' need to read pipe dimensions
                    If ReadHasAddLossData = 1 Then ' has loss coeff data
                        NumIterations = 0
                        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                        ' The reset gets the archived count, and the loop then runs to
                        ' mvarNumCostTypeAmounts rather than to that count. Each entry is a triple
                        ' of integer type, single amount and string description.
                        ResetCostTypeAmounts(NumIterations, objtypesEnum.objtypePipe)

                        For DOF = 1 To mvarNumCostTypeAmounts
                            GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                            CostType(DOF) = NumIterations

                            GetSingleData(ArchiveString, i, SEP_TAB, CostSingle, ReadErrFlag)
                            CostTypeAmount(DOF) = CostSingle

                            GetStringData(ArchiveString, i, SEP_TAB, ReturnString, ReadErrFlag, True)
                            CostTypeDBDesc(DOF) = ReturnString
                        Next

                        NumIterations = 0
                        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                        ' The additional-loss cost block uses the same triple layout. It is sized
                        ' through ResetCostTypeAmounts with objtypeAddLoss and looped to
                        ' mvarNumAddLossCostTypeAmounts.
                        ResetCostTypeAmounts(NumIterations, objtypesEnum.objtypeAddLoss)

                        For DOF = 1 To mvarNumAddLossCostTypeAmounts
                            GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                            AddLossCostType(DOF) = NumIterations

                            GetSingleData(ArchiveString, i, SEP_TAB, CostSingle, ReadErrFlag)
                            AddLossCostTypeAmount(DOF) = CostSingle

                            GetStringData(ArchiveString, i, SEP_TAB, ReturnString, ReadErrFlag, True)
                            AddLossCostTypeDBDesc(DOF) = ReturnString
                        Next

                    End If

                    ' The constraint matrix comes after the optional cost blocks, so it sits at
                    ' the right position only when ReadHasAddLossData matches what was written.
                    GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                    GetIntegerData(ArchiveString, i, SEP_TAB, mvarMaxNumConstParams, ReadErrFlag)

                    If mvarMaxNumConstParams > 0 And NumIterations = mvarNumConstraints Then
                        ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For DOF = 1 To NumIterations
                            For j = 1 To mvarMaxNumConstParams
                                GetIntegerData(ArchiveString, i, SEP_TAB, ConstraintDat, ReadErrFlag)
                                mvarContinousConstraintStatus(DOF, j) = ConstraintDat
                            Next
                        Next
                    Else
                        ResetContinousConstraintStatus(0)
                    End If

                    Exit Sub


                ' Solver bore data comes first: internal diameter in feet, then area in square
                ' feet, then geometry, then the material, size and material type strings that the
                ' duct lookups below use.
                Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes ' pipes have already been moved to get to actual solver size
                    GetSingleData(ArchiveString, i, SEP_TAB, mvarSolverIDFeet, ReadErrFlag)
                    GetSingleData(ArchiveString, i, SEP_TAB, mvarSolverAreaSqFt, ReadErrFlag)

                    GetIntegerData(ArchiveString, i, SEP_TAB, Geometry, ReadErrFlag)
                    GetStringData(ArchiveString, i, SEP_TAB, Material, ReadErrFlag, True)
                    GetStringData(ArchiveString, i, SEP_TAB, SolverSize, ReadErrFlag, True)
                    GetStringData(ArchiveString, i, SEP_TAB, SolverMaterialType, ReadErrFlag, True)

                    ' For a duct, width and height are looked up from the material data by
                    ' material, solver size and type rather than read from the archive. Both are
                    ' set before CalcPipeArea runs.
                    If Geometry = GeometryConstants.pipeDuct Then
                        mvarSolverDuctWidthFeet = GetMaterialDuctWidth_Feet(Material, SolverSize, SolverMaterialType)
                        mvarSolverDuctHeightFeet = GetMaterialDuctHeight_Feet(Material, SolverSize, SolverMaterialType)
                    End If

                    CalcPipeArea(diaChangeEnum.diaSolver, True)

                    ' Later reads here overwrite this value; GetOptArchiveOutputValue returns this
                    ' same field for OutputTotKCF.
                    GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                    ' Continuous dimensions in feet come next, then the three discrete counts
                    ' taken from them. GetOptArchiveOutputValue returns those counts for input
                    ' types 14, 15 and 16.
                    GetSingleData(ArchiveString, i, SEP_TAB, ContinuousDiaFt, ReadErrFlag)
                    GetSingleData(ArchiveString, i, SEP_TAB, ContinuousWidthFt, ReadErrFlag)
                    GetSingleData(ArchiveString, i, SEP_TAB, ContinuousHeightFt, ReadErrFlag)

                    GetIntegerData(ArchiveString, i, SEP_TAB, DiaNumDiscreteFromCont, ReadErrFlag)
                    GetIntegerData(ArchiveString, i, SEP_TAB, WidthNumDiscreteFromCont, ReadErrFlag)
                    GetIntegerData(ArchiveString, i, SEP_TAB, HeightNumDiscreteFromCont, ReadErrFlag)

                    ' In these modes the cost blocks sit after the discrete counts and use the
                    ' same triple layout as case 2.
                    If ReadHasAddLossData = 1 Then ' has costing coeff data
                        NumIterations = 0
                        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                        ResetCostTypeAmounts(NumIterations, objtypesEnum.objtypePipe)

                        For DOF = 1 To mvarNumCostTypeAmounts
                            GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                            CostType(DOF) = NumIterations

                            GetSingleData(ArchiveString, i, SEP_TAB, CostSingle, ReadErrFlag)
                            CostTypeAmount(DOF) = CostSingle

                            GetStringData(ArchiveString, i, SEP_TAB, ReturnString, ReadErrFlag, True)
                            CostTypeDBDesc(DOF) = ReturnString
                        Next

                        NumIterations = 0
                        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                        ResetCostTypeAmounts(NumIterations, objtypesEnum.objtypeAddLoss)

                        For DOF = 1 To mvarNumAddLossCostTypeAmounts
                            GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                            AddLossCostType(DOF) = NumIterations

                            GetSingleData(ArchiveString, i, SEP_TAB, CostSingle, ReadErrFlag)
                            AddLossCostTypeAmount(DOF) = CostSingle

                            GetStringData(ArchiveString, i, SEP_TAB, ReturnString, ReadErrFlag, True)
                            AddLossCostTypeDBDesc(DOF) = ReturnString
                        Next
                    End If

                    ' As in the other cases, the constraint matrix closes the block.
                    GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)

                    GetIntegerData(ArchiveString, i, SEP_TAB, mvarMaxNumConstParams, ReadErrFlag)

                    If mvarMaxNumConstParams > 0 And NumIterations = mvarNumConstraints Then
                        ResetContinousConstraintStatus(mvarMaxNumConstParams)
                        For DOF = 1 To NumIterations
                            For j = 1 To mvarMaxNumConstParams
                                GetIntegerData(ArchiveString, i, SEP_TAB, ConstraintDat, ReadErrFlag)
                                mvarContinousConstraintStatus(DOF, j) = ConstraintDat
                            Next
                        Next
                    Else
                        ResetContinousConstraintStatus(0)
                    End If

                    Exit Sub

            End Select


        End If

    End Sub

    Public Sub GetOptArchiveOutputValue(ByRef ArchiveString As String, ByRef InputType As Integer, ByRef ReturnStringValue As String, ByRef ReturnErrFlag As Integer)

        ' Returns one optimization output as text by walking the archive to that field's fixed
        ' position. The layout is the three-integer header, two fields, the geometry integer held
        ' in ThisDOF, then further fields in the order UnarchiveOptimizationOutput reads them.
        ' ReturnErrFlag is 0 unless InputType is unrecognised. When automated sizing is not in
        ' use, ReturnStringValue is left as passed in.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim NumConstraints As Integer
        Dim OptFlag As Integer
        Dim ThisDOF As Integer
        Dim NumIterations As Integer
        Dim ReadErrFlag As Integer
        ReturnErrFlag = 0

        '''''''''''''''''''''''''''''''''''''''''''''''''''
        'Open (load) string into an array of substrings
        'Data items are separated by DataItemDelimiter$
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        i = 1

        ' Here the layout is chosen from the archived third header integer, OptFlag, not from the
        ' object's mvarOptimizeFlag.
        GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
        GetIntegerData(ArchiveString, i, SEP_TAB, NumConstraints, ReadErrFlag)
        GetIntegerData(ArchiveString, i, SEP_TAB, OptFlag, ReadErrFlag)

        Dim DescString As String
        If IsAutomatedSizingUsedAny() Then ' optimizer has been used

            Select Case InputType

                ' Fields are counted from the first one after the header. Fields 1 and 2 (solver
                ' diameter and area) are read as text only to pass them, and field 3 is the
                ' geometry. Field 4, the material string, is returned.
                Case OutputIndID
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            ReturnStringValue = DescString

                        ' For any other OptFlag the text is N/A and ReturnErrFlag stays 0.
                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()
                    End Select


                ' Reads one string further than OutputIndID and returns field 5, the solver size
                ' string.
                Case OutputGeoID
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)

                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)

                            ReturnStringValue = DescString

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Returns field 6, the solver material type string.
                Case OutputVelocity
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)

                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)

                            ReturnStringValue = DescString


                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Field 7 is the integer that UnarchiveOptimizationOutput reads just before the
                ' continuous dimensions. It becomes link text at the discrete level for mixed
                ' pipes and at the dependent-design-case level otherwise.
                Case OutputTotKCF
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)

                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)

                            GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag) ' numiterations used as figure out solver or d base value, solver = 0

                            If OptFlag = OptMinPipeCostSpecMixedPipes Then
                                ReturnStringValue = GetPipeLinkText(optlevelEnum.optlevelDiscrete, NumIterations)
                            Else
                                ReturnStringValue = GetPipeLinkText(optlevelEnum.optlevelDependentDesignCase, NumIterations)
                            End If

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()
                    End Select

                ' Returns field 11, the diameter discrete count, only when the geometry field is
                ' 0; the seven skipped strings cover fields 4 to 10. A positive count gets a plus
                ' sign, so 2 shows as +2, while 0 and -1 show unchanged.
                Case 14
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)
                            If ThisDOF = 0 Then
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)


                                GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                                If NumIterations > 0 Then
                                    ReturnStringValue = "+" & ToSTR(NumIterations)
                                Else
                                    ReturnStringValue = ToSTR(NumIterations)
                                End If
                            Else
                                ReturnStringValue = GetSpecialOutputTextNA()
                            End If

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()
                    End Select

                ' For ducts only, skips fields 4 to 11 and returns field 12, the width discrete
                ' count, with the same sign formatting.
                Case 15
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)
                            If ThisDOF = GeometryConstants.pipeDuct Then
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)

                                GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                                If NumIterations > 0 Then
                                    ReturnStringValue = "+" & ToSTR(NumIterations)
                                Else
                                    ReturnStringValue = ToSTR(NumIterations)
                                End If
                            Else
                                ReturnStringValue = GetSpecialOutputTextNA()
                            End If

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()
                    End Select

                ' For ducts only, skips fields 4 to 12 and returns field 13, the height discrete
                ' count.
                Case 16
                    Select Case OptFlag

                        Case OptMinPipeCostSpecAllPipes, OptMinPipeCostSpecMixedPipes
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                            GetIntegerData(ArchiveString, i, SEP_TAB, ThisDOF, ReadErrFlag)
                            If ThisDOF = GeometryConstants.pipeDuct Then
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)
                                GetStringData(ArchiveString, i, SEP_TAB, DescString, ReadErrFlag, True)

                                GetIntegerData(ArchiveString, i, SEP_TAB, NumIterations, ReadErrFlag)
                                If NumIterations > 0 Then
                                    ReturnStringValue = "+" & ToSTR(NumIterations)
                                Else
                                    ReturnStringValue = ToSTR(NumIterations)
                                End If
                            Else
                                ReturnStringValue = GetSpecialOutputTextNA()
                            End If

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()
                    End Select

                ' An unrecognised InputType is the only case that sets ReturnErrFlag, to -1.
                Case Else
                    ReturnStringValue = GetSpecialOutputTextNA()
                    ReturnErrFlag = -1
                    Exit Sub

            End Select

        End If

    End Sub


	Public Sub UnarchiveOutput(ByRef ArchiveString As String)
        ' Restores solver results in this order: a leading integer, then OutputFlowPipe and
        ' OutputRPipe as doubles, then inlet and outlet pressure and temperature, then fluid
        ' properties as singles, then ModelStatus. Errors are handled by EXE_Mode as in the
        ' optimizer unarchive.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim NumConstraints As Integer
        Dim ReadErrFlag As Integer

        '''''''''''''''''''''''''''''''''''''''''''''''''''
        'Open (load) string into an array of substrings
        'Data items are separated by DataItemDelimiter$
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        i = 1

        GetIntegerData(ArchiveString, i, SEP_TAB, NumConstraints, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, OutputFlowPipe, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, OutputRPipe, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, mvarPipePressureInlet, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, mvarPipePressureOutlet, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, mvarPipeTempInlet, ReadErrFlag)
        GetDoubleData(ArchiveString, i, SEP_TAB, mvarPipeTempOutlet, ReadErrFlag)
        Dim time As Single : GetSingleData(ArchiveString, i, SEP_TAB, time, ReadErrFlag) : rho = time
        GetSingleData(ArchiveString, i, SEP_TAB, mvarmu, ReadErrFlag)
        GetSingleData(ArchiveString, i, SEP_TAB, mvarvpInlet, ReadErrFlag)
        GetSingleData(ArchiveString, i, SEP_TAB, mvarvpOutlet, ReadErrFlag)
        GetSingleData(ArchiveString, i, SEP_TAB, FluidSpecificHeat, ReadErrFlag)
        GetSingleData(ArchiveString, i, SEP_TAB, FluidThermalConductivity, ReadErrFlag)

        GetIntegerData(ArchiveString, i, SEP_TAB, ModelStatus, ReadErrFlag)

        'Output Loss Data
        If mvarPipeWallHT Is Nothing Then mvarPipeWallHT = New CPipeWallHT

        ' The wall object is created on first use. Its own fields follow the pipe's in the same
        ' string and are read from the shared cursor i, so a wrong field count above would shift
        ' every wall value.
        mvarPipeWallHT.UnarchiveOutput(ArchiveString, i)

    End Sub

    ''' <summary>
    ''' Picks the wall conductivity for resistance Index. It is 0 when that resistance is not
    ''' applied, the stored constant when that constant is greater than zero, and otherwise a
    ''' temperature-dependent value from ConductivityObj for entry mvarWallConductivityIndex(Index).
    ''' </summary>
    Public Function WallConductivity(ByRef Index As Integer, ByRef Temperature As Object) As Single

        Dim Temp As Single
        ' Temperature arrives as an Object and is converted to Single before any branch runs.
        Temp = CSng(Temperature)

        If Not mvarHTResistance(Index).Applied Then
            WallConductivity = 0
        ElseIf mvarWallConductivityConstantData(Index) > 0 Then
            WallConductivity = mvarWallConductivityConstantData(Index)

        Else
            WallConductivity = ConductivityObj.Conductivity(mvarWallConductivityIndex(Index), Temp)

        End If

    End Function


    ''' <summary>
    ''' Recomputes B from the wavespeed and the reduced solver bore. B is left untouched while
    ''' LoadFlag is set.
    ''' </summary>
    Private Sub UpdateImpedance()

        'Characteristic Impedance

        If LoadFlag Then Exit Sub


        ' B stays -1 whenever a unit is missing, or when the converted wavespeed or the area is
        ' not positive.
        B = -1
        If Not UnitsExist(WavespeedUnits) Or Not UnitsExist(mvarIDUnits) Then Exit Sub

        Dim rhoTemp As Single, area As Single

        ' Despite its name, rhoTemp holds the wavespeed after conversion by Convert_to_FPS.
        rhoTemp = Wavespeed * Convert_to_FPS(WavespeedUnits)
        ' This is the total flow area of all parallel pipes: pi/4 times the squared bore in feet.
        ' For example, a 0.5 ft bore with 2 parallel pipes gives 0.7854 * 0.25 * 2 = 0.3927.
        area = 3.1415927 / 4 * IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 * mvarNumParallelPipes

        ' Both guards keep the division away from a zero area, and they leave B at -1 for zero or
        ' negative inputs.
        If area > 0 And rhoTemp > 0 Then B = rhoTemp / area * 0.0002158399718807119

    End Sub


    Public Sub UpdateWavespeed()


    End Sub


    Public Sub UpdateTransientMaxMin_XStream(ByVal CurrentTime As Single)

    End Sub

    ''' <summary>
    ''' Recomputes mvarLosses from the additional-loss object's total K. It uses the bore chosen by
    ''' diaChangeType, which defaults to the input diameter, and the current velocity output
    ''' converted to Double.
    ''' </summary>
    Private Function UpdateAdditionalLossK(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        With mvarAddLossObj
            mvarLosses = .CalcTotalK(False, -1, CSng(IDFeet(diaChangeType)), CDbl(GetSpecialOutputFlags(OutputVelocity, False)))

        End With
    End Function

End Class
