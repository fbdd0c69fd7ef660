' Sets up and drives discrete pipe-sizing optimization. SetAndCheckJctCosts attaches an energy
' cost item built from the cost settings to optimized turbine joints, and several helpers turn
' enum values into display text and back. OptimizeDiscrete is called repeatedly: the optimizer
' sets IGOTO on each call, and the caller evaluates the model and calls again. It sends each call
' to DOC, or to ALLDOT with DOT003 for finite-difference gradients. InitializeDOC copies the
' current continuous result and resets the state variables that the DOC call passes on every step.
' DesignVariableIsDiscrete checks the shared DesignVariableValue array against each pipe's list of
' discrete sizes, and CloseOptFile closes the optimizer output and restores the saved method.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Optimization

    ' old optimization module variables



    ' discrete optimization



    ' From new code

    ' Validate types of costs added to objects (joints and pipes initially)
    Public Function SetAndCheckJctCosts(ByRef JctIndexFromRow() As Integer, ByRef ShowInfoForm As Boolean) As Integer
        ' CostItemPtr is assigned only in the system-settings branch below, and the turbine loop
        ' passes whatever it holds to each optimized turbine joint.
        Dim CostItemPtr As CCostItem
        Dim i As Integer
        Dim InfoForm As InfoForm
        InfoForm = New InfoForm
        ' Default is no error
        ' If optimizing, pipes should be created from costs, not vice versa
        If ((EXE_Mode And SolveMod.ErrorTrap)) Then On Error Resume Next
        ' Only the system-settings energy source builds a cost item; the item refers to no object
        ' (CostNone) and is marked for joints, not pipes.
        If CostSettings.EnergyCostSource = CostSourceEnum.SourceSystemSettings Then
            ' Create the cost item
            CostItemPtr = Nothing
            CostItemPtr = New CCostItem
            With CostItemPtr
                .DataVersion = 1
                .FormatType = CostItemTypeEnum.ItemTypeSystemSetting
                .Index = 0
                .CostFileName = "None"
                .CostDBDesc = "Fixed Energy Cost"
                .CostDBIndex = 0
                .RefersToType = CostRefersTypeEnum.CostNone
                .RefersToName = "None"
                .Name = "None"
                ' CostType and CostPer are derived from CostID, so CostID must be assigned before
                ' the two lines that read it.
                .CostID = CostIDEnum.Cost_None_Energy_Fixed
                .CostType = GetObjectiveCostTypeFromID(.CostID)
                .CostPer = GetCostPerFromID(.CostID)
                .UsedByJct = True
                .UsedByPipe = False
                .DependentUnits = CostSettings.EnergyCostPerUnits
                .Dependent2Units = "None"
                ' The configured energy cost is multiplied by the factor from
                ' UNITS.Convert_To_USDollars for its currency units, so CostValue is stored in US
                ' dollars; for example, 0.2 with a factor of 1.5 gives 0.3.
                .CostValue = CostSettings.EnergyCostValue * UNITS.Convert_To_USDollars(CostSettings.EnergyCostUnits)
                .MaterialName = "None"
                .MaterialSize = "None"
                .MaterialType = "None"
                .TableUsage = 0 'tableUsageEnum.tableUsageNone
                .SizeScaleTable = "None"
                .TimeScaleTable = "None"
                .StartTime = -9999 : .StopTime = -9999
            End With
        End If
        ' check turbine costs (set cost item for joints which need a cost and don't have one)
        For i = 1 To MaxJctIndex
            With JctObj(i)
                If .JctOptimizationLevel > optimizationOFF Then
                    ' Almost all joints optimized based on other optimizations (pipes, surge tanks)
                    '  could theoretically contain turbines, should just run eventually
                    Select Case .JctType
                        Case JunctionEnum.Turbine
                            .CostNeeded = True
                            ' Existing cost items are removed before the energy item is added, so
                            ' repeated calls don't leave several items on one turbine.
                            .RemoveAllCostItems()
                            If .JctType = JunctionEnum.Turbine Then .AddCost(CostItemPtr, False) : .CostDataAvailable = True
                        Case Else
                            ' Other optimized joint types only have CostNeeded cleared; their
                            ' existing cost items are kept.
                            .CostNeeded = False
                    End Select
                End If
            End With
        Next i
        CostItemPtr = Nothing
        ' Returns 0 on every path.
        Return 0
    End Function

    ' return readable version of Table Usage enum
    Public Function GetTableUsageText(ByRef Index As tableUsageEnum) As String
        Dim TempString As String
        Select Case Index
            Case tableUsageEnum.tableUsageNone
                TempString = "(None)"
            Case tableUsageEnum.tableUsageMultiplier
                TempString = "Table of Multipliers"
            Case tableUsageEnum.tableUsageCost
                TempString = "Table of Costs"
        End Select
        Return TempString
    End Function

    ' Return enum given text representation of Table Usage
    Public Function GetTableUsageFromText(ByRef InString As String) As tableUsageEnum
        ' The value -1 is returned when no usage text matches InString.
        Dim RetVal As tableUsageEnum = CType(-1, tableUsageEnum)
        Dim TempEnum As tableUsageEnum
        TempEnum = tableUsageEnum.tableUsageNone
        ' Values are matched by comparing the text of each enum from tableUsageNone up to
        ' tableUsageCost, so this must stay in step with GetTableUsageText. Under Option Compare
        ' Text the comparison ignores case, so "table of costs" gives tableUsageCost.
        Do
            If GetTableUsageText(TempEnum) = InString Then RetVal = TempEnum : Exit Do
            ' Stepping by 1 assumes the enum values between None and Cost are consecutive
            ' integers.
            TempEnum = CType(CInt(TempEnum) + 1, tableUsageEnum)
        Loop Until TempEnum > tableUsageEnum.tableUsageCost
        Return RetVal
    End Function


    ''' <summary>
    ''' The body has no statements, so the function returns the Integer default of 0.
    ''' </summary>
    Public Function CheckForPipeCosts(ByRef PipeIndexFromRow() As Integer, ByRef ShowInfoForm As Boolean) As Integer
        Dim TmpStr As String
        Dim InfoForm As InfoForm
        Dim i As Integer
        ' Not needed by PS
    End Function

    ' Return readable version of enumeration
    Public Function GetCostPerText(ByRef costPerType As costperEnum) As String
        Dim TempString As String
        Select Case costPerType
            Case costperEnum.costperItem
                TempString = "Item"
            Case costperEnum.costperLength
                TempString = "Length"
            Case costperEnum.costperDiameter
                TempString = "Diameter"
            Case costperEnum.costperWeight
                TempString = "Mass"
            Case costperEnum.costperPower
                TempString = "Power"
            Case costperEnum.costperTime
                TempString = "Time"
            Case costperEnum.costperEnergy
                TempString = "Energy"
            Case costperEnum.costperTimeperItem
                TempString = "Time per Item"
            Case costperEnum.costperTimeperLength
                TempString = "Time per Length"
            Case costperEnum.costperTimeperMass
                TempString = "Time per Mass"
        End Select
        Return TempString
    End Function
    ''' <summary>
    ''' Does nothing and sets IGOTO to 0 unless there are discrete design variables and the optimize
    ''' level is discrete. Method values up to optDOC call DOC; optAll calls ALLDOT, or DOT003 while
    ''' a gradient is in progress. Other methods only update the call counters below.
    ''' </summary>
    Public Sub OptimizeDiscrete(ByRef IGOTO As Integer, Optional ByRef GetGradient As Boolean = False)
        'subroutine to set up the optimization
        'IGOTO dictates the nature of the operation
        'IGOTO = 0 - finish the optimization
        '        1 - need a new estimate of objective and constraint functions
        '        2 - need new estimates of gradients
        Dim LocalGetGradient As Long

        Dim TmpIGOTO As Integer
        'OptimizeDiscrete will call the solution method
        Dim ConValue(NumDesignVariables) As Double
        Dim i As Integer
        Dim OptMethod As Integer

        TmpIGOTO = IGOTO
        'arrays are set up to pass to selected optimizer
        If NumDiscreteDesignVariables > 0 And OptimizationData.OptimizeLevel = OptimizationNeeded.optimizationDiscrete Then
            OptMethod = OptimizationData.Method
            If OptMethod <= optMethodEnum.optDOC Then
                ' IPRM(18) is cleared before each DOC call, so the SolverError check after the
                ' branch reflects only what this DOC step set.
                IPRM(18) = 0
                'DOC
                DOC(IGOTO, IPRINT, DesignVariableValue(1),
                    ContinuousDesignVariableValue(1), DesignVariableLowerBound(1),
                    DesignVariableUpperBound(1), NumDesignVariables, NumConstraints,
                    ContinuousObjective, ContinuousConstraintValue(1), _
                    IDISCR(1), DISCRT(1), XBND(1), NRXBND, NCXBND, BX(1), IBX(1), _
                    BXL(1), BXU(1), XBST(1), WK(1), NRWK, IWK(1), NRIWK, _
                    ConstraintValue(1), RPRM(1), IPRM(1), objective, NumDesignVariables, _
                    IFIL, IPRDOC, II, JJ, j1, K1, FBST, CTSAV, ICYC, NSEP, NOPT, FBST1, _
                    IFATHM, icount1, NODES1, NODEST, NODE1, NODE2, N1)
            ElseIf OptMethod = optMethodEnum.optAll Then
                ' When GetGradient is True, a finite-difference gradient is already in progress:
                ' ALLDOT is skipped and DOT003 continues with LocalGetGradient 1.
                If GetGradient = False Then
                    'ALLDOT
                    If UseOldVRDMethods Then
                        ALLDOTC(IGOTO, Method, IPRINT, NumDesignVariables, NumConstraints, DesignVariableValue(1), DesignVariableLowerBound(1), DesignVariableUpperBound(1), objective, MinMax, ConstraintValue(1), RPRM(1), IPRM(1), WK(1), NRWK, IWK(1), NRIWK, DISCRT(1), IDISCR(1))
                    Else

                        ' ALLDOT takes zero-based arrays. The 1-based module arrays are copied
                        ' into their _Base0 twins before the call and copied back afterwards, so
                        ' values ALLDOT writes reach the module arrays. The two lists of copies
                        ' must match.
                        ShiftArrayBase(DesignVariableValue, DesignVariableValue_Base0, True, NumDesignVariables)
                        ShiftArrayBase(DesignVariableLowerBound, DesignVariableLowerBound_Base0, True, NumDesignVariables)
                        ShiftArrayBase(DesignVariableUpperBound, DesignVariableUpperBound_Base0, True, NumDesignVariables)

                        ShiftArrayBase(ConstraintValue, ConstraintValue_Base0, True, 0)

                        ShiftArrayBase(WK, WK_Base0, True, NRWK)
                        ShiftArrayBase(IWK, IWK_Base0, True, NRIWK)

                        ShiftArrayBase(DISCRT, DISCRT_Base0, True, 0)
                        ShiftArrayBase(IDISCR, IDISCR_Base0, True, 0)

                        ALLDOT(IGOTO, Method, IPRINT, NumDesignVariables, NumConstraints, DesignVariableValue_Base0(0), DesignVariableLowerBound_Base0(0), DesignVariableUpperBound_Base0(0), objective, MinMax, ConstraintValue_Base0(0), RPRM(1), IPRM(1), WK_Base0(0), NRWK, IWK_Base0(0), NRIWK, DISCRT_Base0(0), IDISCR_Base0(0))

                        ShiftArrayBase(DesignVariableValue, DesignVariableValue_Base0, False, NumDesignVariables)
                        ShiftArrayBase(DesignVariableLowerBound, DesignVariableLowerBound_Base0, False, NumDesignVariables)
                        ShiftArrayBase(DesignVariableUpperBound, DesignVariableUpperBound_Base0, False, NumDesignVariables)

                        ShiftArrayBase(ConstraintValue, ConstraintValue_Base0, False, 0)

                        ShiftArrayBase(WK, WK_Base0, False, NRWK)
                        ShiftArrayBase(IWK, IWK_Base0, False, NRIWK)

                        ShiftArrayBase(DISCRT, DISCRT_Base0, False, 0)
                        ShiftArrayBase(IDISCR, IDISCR_Base0, False, 0)
                    End If
                    ' The penalty phase starts the first time IPRM(17) is positive. The objective
                    ' at that moment becomes ContinuousObjective and is not overwritten again
                    ' while PenaltyPhase stays nonzero.
                    If PenaltyPhase = 0 Then
                        If IPRM(17) > 0 Then
                            PenaltyPhase = 1
                            ContinuousObjective = objective
                        End If
                    End If
                    ' IGOTO 2 asks for gradients. The current constraint values are saved in GSAV
                    ' as the base point for differencing, and LocalGetGradient 0 starts a new
                    ' gradient in DOT003.
                    If IGOTO = 2 Then
                        ' compute finite difference gradient
                        ' set gradient flag
                        GetGradient = True
                        ' save gradient
                        LocalGetGradient = 0
                        For i = 1 To NumConstraints
                            GSAV(i) = ConstraintValue(i)
                        Next i
                    End If

                Else
                    LocalGetGradient = 1
                End If


                ' A gradient is still in progress when GetGradient is True, either because it was
                ' set just above for IGOTO 2 or because it was still set from an earlier call.
                If GetGradient Then
                    'localgetgradient = 1 means compute objective and gradient,
                    If UseOldVRDMethods Then
                        'IGOTO =1 means compute objective function
                        DOT003(LocalGetGradient, objective, NumDesignVariables, DesignVariableValue(1), DesignVariableLowerBound(1), DesignVariableUpperBound(1), IPRM(20), IWK(1), ConstraintValue(1), GSAV(1), RPRM(9), RPRM(10), WK(1), WK(NumDesignVariables + 1), XSAV, NXFD, OBJS, DX1, IPRM(1), RPRM(1))
                    Else

                        ' DOT003 gets the same zero-based copy-in and copy-back as ALLDOT, with
                        ' GSAV added to the arrays that are copied.
                        ShiftArrayBase(DesignVariableValue, DesignVariableValue_Base0, True, NumDesignVariables)
                        ShiftArrayBase(DesignVariableLowerBound, DesignVariableLowerBound_Base0, True, NumDesignVariables)
                        ShiftArrayBase(DesignVariableUpperBound, DesignVariableUpperBound_Base0, True, NumDesignVariables)

                        ShiftArrayBase(ConstraintValue, ConstraintValue_Base0, True, 0)

                        ShiftArrayBase(WK, WK_Base0, True, NRWK)
                        ShiftArrayBase(IWK, IWK_Base0, True, NRIWK)

                        ShiftArrayBase(GSAV, GSAV_Base0, True, 0)

                        DOT003(LocalGetGradient, NumDesignVariables, objective, DesignVariableValue_Base0(0), DesignVariableLowerBound_Base0(0), DesignVariableUpperBound_Base0(0), IPRM(20), IWK_Base0(0), ConstraintValue_Base0(0), GSAV_Base0(0), RPRM(9), RPRM(10), IPRM(1), WK_Base0(0), WK_Base0(NumDesignVariables), XSAV, NXFD, OBJS, DX1)

                        ShiftArrayBase(DesignVariableValue, DesignVariableValue_Base0, False, NumDesignVariables)
                        ShiftArrayBase(DesignVariableLowerBound, DesignVariableLowerBound_Base0, False, NumDesignVariables)
                        ShiftArrayBase(DesignVariableUpperBound, DesignVariableUpperBound_Base0, False, NumDesignVariables)

                        ShiftArrayBase(ConstraintValue, ConstraintValue_Base0, False, 0)

                        ShiftArrayBase(WK, WK_Base0, False, NRWK)
                        ShiftArrayBase(IWK, IWK_Base0, False, NRIWK)

                        ShiftArrayBase(GSAV, GSAV_Base0, False, 0)
                    End If
                    ' GetGradient is cleared only when LocalGetGradient is 0 after DOT003, which
                    ' sends the next call back to ALLDOT.
                    If LocalGetGradient = 0 Then
                        'compute finite difference for 1st
                        'constraint partial
                        GetGradient = False
                    End If
                End If

                    'IGOTO = 0 means finished
            End If

            ' A non-negative IPRM(19) marks this step as a model evaluation. FunctionCalls counts
            ' these, and OptIterIsFunctionCall tells the caller.
            If IPRM(19) >= 0 Then
                FunctionCalls += 1
                OptimizationData.OptIterIsFunctionCall = True
            Else
                OptimizationData.OptIterIsFunctionCall = False
            End If

            ' Codes in IPRM(18) above 5 become SolverError -200 minus the code; for example, 7
            ' gives -207. Codes 1 to 5 leave SolverError unchanged.
            If IPRM(18) > 0 And IPRM(18) > 5 Then
                SolverError = -200 - IPRM(18)
            End If
        Else
            IGOTO = 0
        End If

        ' On the first pass, the walk over discrete design variables starts at variable 1 and
        ' NewDiscreteDV is flagged.
        If CurrentDiscreteDV = 0 Then NewDiscreteDV = True : CurrentDiscreteDV = 1
    End Sub

    ''' <summary>
    ''' CheckDV 0 checks every discrete variable, and a positive CheckDV checks only that one.
    ''' GA-type methods always return True. A zero ContinuousObjective with Method up to 3 or a
    ''' continuous GA method returns False.
    ''' </summary>
    Public Function DesignVariableIsDiscrete(Optional ByRef CheckDV As Integer = 0) As Boolean
        Dim DVCounter As Integer
        Dim D1, D2 As Single
        Dim PipeSizeRangeNumber As Integer
        Dim SizeCounter As Integer
        Dim PipeNumber As Integer
        Dim PipeNumOfDVFound As Boolean
        Dim Start, Stop_Renamed As Integer
        ' Any nonzero EXE_Mode turns on error skipping here, unlike the ErrorTrap bit test in
        ' SetAndCheckJctCosts.
        If EXE_Mode Then On Error Resume Next
        ' Returns true if the specified design variable is at a discrete value.
        If ContinuousObjective = 0 And (OptimizationData.Method <= 3 Or IsGAContinuousTypeMethod()) Then
            DesignVariableIsDiscrete = False
        ElseIf IsGATypeMethod() Then
            DesignVariableIsDiscrete = True
        Else
            ' Indices above NumDiscreteDesignVariables are not discrete variables and always
            ' return True.
            If CheckDV > NumDiscreteDesignVariables Then
                DesignVariableIsDiscrete = True
                Exit Function
            End If
            If CheckDV = 0 Then
                Start = 1 : Stop_Renamed = NumDiscreteDesignVariables
            Else
                Start = CheckDV : Stop_Renamed = CheckDV
            End If
            ' A value matches listed size S when 0.9999*S <= value <= 1.0001*S. For S = 0.5,
            ' values from 0.49995 to 0.50005 match.
            D1 = 1.0001
            D2 = 0.9999
            For DVCounter = Start To Stop_Renamed
                ' The absolute value of DesignVariablePointer is the pipe index. For rectangular
                ' ducts its sign picks the dimension checked: positive for width, negative for
                ' height.
                PipeNumber = System.Math.Abs(DesignVariablePointer(DVCounter))
                PipeSizeRangeNumber = GetPipeSizeRangeNumber(PipeObj(PipeNumber).PipeSizeRangeName)
                PipeNumOfDVFound = False
                With PipeSizeRange(PipeSizeRangeNumber)
                    ' Size ranges whose diameter variation is not discrete are skipped, so their
                    ' variables never make the result False.
                    If .DiameterVariation = SizeVariationEnum.SizeVariationDiscrete Then
                        If .Geometry <> PipeGeometryEnum.PipeGeometryRectangular Then
                            ' Non-rectangular pipes are checked against the TrueDiameter of each
                            ' listed size.
                            For SizeCounter = 1 To PipeSizeRange(PipeSizeRangeNumber).NumDiscreteSizes
                                With PipeSizeRange(PipeSizeRangeNumber).DiscreteSizeList(SizeCounter)
                                    If DesignVariableValue(DVCounter) <= D1 * .TrueDiameter And DesignVariableValue(DVCounter) >= D2 * .TrueDiameter Then PipeNumOfDVFound = True : Exit For
                                End With
                            Next
                        Else
                            If DesignVariablePointer(DVCounter) > 0 Then
                                For SizeCounter = 1 To PipeSizeRange(PipeSizeRangeNumber).NumDiscreteWidths
                                    With PipeSizeRange(PipeSizeRangeNumber).DiscreteWidthList(SizeCounter)
                                        If DesignVariableValue(DVCounter) <= D1 * .TrueDuctWidth And DesignVariableValue(DVCounter) >= D2 * .TrueDuctWidth Then PipeNumOfDVFound = True : Exit For
                                    End With
                                Next
                            ElseIf DesignVariablePointer(DVCounter) < 0 Then
                                For SizeCounter = 1 To PipeSizeRange(PipeSizeRangeNumber).NumDiscreteHeights
                                    With PipeSizeRange(PipeSizeRangeNumber).DiscreteHeightList(SizeCounter)
                                        If DesignVariableValue(DVCounter) <= D1 * .TrueDuctHeight And DesignVariableValue(DVCounter) >= D2 * .TrueDuctHeight Then PipeNumOfDVFound = True : Exit For
                                    End With
                                Next
                            End If
                        End If
                        ' A variable that matches no listed size ends the check at once with
                        ' False.
                        If PipeNumOfDVFound = False Then Return False
                    End If
                End With
            Next
            DesignVariableIsDiscrete = True
        End If
    End Function

    ''' <summary>
    ''' Maps the current discrete design variable to its pipe's Number, or returns 0 before the walk
    ''' has started.
    ''' </summary>
    Private Function GetPipeNumOfCurrentDesignVar() As Integer
        If CurrentDiscreteDV > 0 Then
            GetPipeNumOfCurrentDesignVar = PipeObj(System.Math.Abs(DesignVariablePointer(CurrentDiscreteDV))).Number
        Else
            GetPipeNumOfCurrentDesignVar = 0
        End If
    End Function
    Public Function GetCurrentDesignVar() As Integer
        GetCurrentDesignVar = CurrentDiscreteDV
    End Function

    ''' <summary>
    ''' Joins DISCRT entries 1 through UBound with commas; entry 0 is not included. The first entry
    ''' goes through ToSTR and the rest through VB's implicit string conversion.
    ''' </summary>
    Public Function GetDiscreteSizeArray() As String
        Dim DataString As String
        Dim i As Integer
        DataString = ""
        DataString = ToSTR(DISCRT(1))
        For i = 2 To UBound(DISCRT)
            DataString = DataString & "," & DISCRT(i)
        Next
        GetDiscreteSizeArray = DataString
    End Function

    ''' <summary>
    ''' When IPRINT is 0, the output file is deleted after closing, so no optimizer output is kept
    ''' on disk.
    ''' </summary>
    Public Sub CloseOptFile()
        If EXE_Mode Then On Error Resume Next
        If OptOutFileOpen Then
            CloseDOTOut()
            OptOutFileOpen = False
        End If
        If IPRINT = 0 Then
            If FileExists(OptOutFileName) Then Kill(OptOutFileName)
        End If
        ' A saved method greater than optOFF is restored into OptimizationData. TempOptMethod is
        ' then reset to 0, so a later close doesn't restore it again.
        If TempOptMethod > optMethodEnum.optOFF Then OptimizationData.Method = TempOptMethod
        TempOptMethod = CType(0, optMethodEnum)
    End Sub

    Public Sub InitializeDOC()
        ' Prepares DOC to initialize
        ' DOC VRD
        Dim i As Long
        ' With no discrete design variables, nothing is prepared and DOC's arrays keep their
        ' previous sizes.
        If NumDiscreteDesignVariables = 0 Then Exit Sub
        ReDim ContinuousDesignVariableValue(NumDesignVariables)
        If NumConstraints > 0 Then
            ' At least one element is allocated, so passing ContinuousConstraintValue(1) to DOC
            ' stays in range when there are no constraints.
            ReDim ContinuousConstraintValue(NumConstraints)
        Else
            ReDim ContinuousConstraintValue(1)
        End If

        ' The current objective and the design and constraint values below are kept as the
        ' continuous result that DOC starts from.
        ContinuousObjective = objective

        For i = 1 To NumDesignVariables
            ContinuousDesignVariableValue(i) = DesignVariableValue(i)
        Next i

        For i = 1 To NumConstraints
            ContinuousConstraintValue(i) = ConstraintValue(i)
        Next i


        SIZE_XBND = 10000

        ' Each row of XBND holds one entry per design variable plus one.
        NRXBND = NumDesignVariables + 1
        ' XBND is shared as rows of NumDesignVariables + 1. For 4 design variables there are 5
        ' rows and 2000 columns. The column count is truncated so rows times columns stays within SIZE_XBND.
        NCXBND = CInt(Fix(SIZE_XBND / NRXBND))
        ReDim XBND(SIZE_XBND)

        IFIL = 6

        ReDim BX(NumDesignVariables), IBX(NumDesignVariables), BXL(NumDesignVariables), BXU(NumDesignVariables), XBST(NumDesignVariables)

        IPRDOC = -1
        SetupDiscreteArrays()

        ' DOC's state variables are passed on every call in OptimizeDiscrete, so they are zeroed
        ' here to give DOC a fresh search.
        II = 0
        JJ = 0
        j1 = 0
        K1 = 0

        FBST = 0.0#
        CTSAV = 0.0#


        ICYC = 0
        NSEP = 0
        NOPT = 0
        FBST1 = 0
        IFATHM = 0
        icount1 = 0
        NODES1 = 0
        NODEST = 0
        NODE1 = 0
        NODE2 = 0
        N1 = 0

        ' Clears GAFailed so a failure from an earlier run doesn't carry into this one.
        GAFailed = False

        ' Array.Copy with length 20 saves elements 0 through 19 of IPRM and RPRM.
        Array.Copy(IPRM, IPRMSaveDiscrete, 20)
        Array.Copy(RPRM, RPRMSaveDiscrete, 20)


    End Sub

    ''' <summary>
    ''' The body has no statements, so every ByRef argument comes back unchanged.
    ''' </summary>
    Public Sub GetClosestDiscretePipe(ByRef PipeIndex As Integer, ByRef Aconst As Single, ByRef Bconst As Single, ByRef UPipeIndex1 As Integer, ByRef UPipeIndex2 As Integer, ByRef Cconst As Single, ByRef Dconst As Single, ByRef UPipeIndex3 As Integer, ByRef UPipeIndex4 As Integer)
    End Sub

End Module
