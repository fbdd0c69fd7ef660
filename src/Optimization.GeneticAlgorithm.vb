' Runs a genetic search over discrete pipe and duct sizes by reverse communication with an
' external engine. InitializeGA loads the GA control data into IPRM and RPRM, works out how many
' discrete choices each design variable gets (pDVMax), sizes the population, and allocates the
' flattened population buffers. OptimizeGA is then called repeatedly with Info and CallGA. CallGA
' = 0 hands control to vdocga. Values 1 to population size pass one member's sizes to the
' application for evaluation and store the previous member's objective and constraints back. The
' transfer routines and CheckLowestDiscreteIndexGA share pDVMax, the per-pipe RangeSetOffsetGA
' offsets and the member-major layout of pDesignGA, pConGA and pObjGA.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports System
Partial Module Optimization

    ''' <summary>
    ''' Must run before the first OptimizeGA call. It leaves IPRM(1) holding the final population
    ''' size, which OptimizeGA uses to wrap CallGA and GetGAPopulation reports.
    ''' </summary>
    Public Sub InitializeGA()
        '==========================================================================================================
        'Purpose:   Initializes the GA
        '==========================================================================================================

        Dim i As Integer
        ' Provisional copy of IPRM(1); it is recomputed once the number of discrete possibilities
        ' is known.
        Dim NumPopulationGA As Long
        Dim NumGenerationsGA As Long
        ' Despite its name, this holds a PipeSizeRange index, not a pipe.
        Dim EndPipe As Integer
        Dim StartPipe As Integer
        ' Sum of pDVMax over all design variables; it drives the default population size.
        Dim NumPossibleDV As Long

        ' For continuous variants, keep a copy of the continuous optimum before GA transfers
        ' overwrite DesignVariableValue. CTMIN later tests ContinuousObjective to pick its
        ' tolerance source.
        If IsGAContinuousTypeMethod() Then
            ReDim ContinuousDesignVariableValue(NumDesignVariables)
            If NumConstraints > 0 Then
                ' Sized to at least 1, so the array exists even with zero constraints.
                ReDim ContinuousConstraintValue(NumConstraints)
            Else : ReDim ContinuousConstraintValue(1)
            End If
            ContinuousObjective = objective

            For i = 1 To NumDesignVariables
                ContinuousDesignVariableValue(i) = DesignVariableValue(i)
            Next i
            For i = 1 To NumConstraints
                ContinuousConstraintValue(i) = ConstraintValue(i)
            Next i

        End If

        ' Clears every slot so values from an earlier run cannot leak in; only slots named by GA
        ' control data are set below.
        For i = 1 To 20
            RPRM(i) = 0.0#
            IPRM(i) = 0
        Next i

        For i = 0 To 9
            RPRM_GA(i) = 0.0#
            IPRM_GA(i) = 0
        Next i

        ' Sized 0 to NumDesignVariables - 1, unlike the 1-based arrays around it.
        ReDim X_Ref(NumDesignVariables - 1) 'X_Ref is not used

        'transfer GA control data to IPRM and RPRM
        For i = 1 To OptimizationData.NumGACtrlData
            ' Type 0 entries go to the integer slot through NearLong, and type 1 entries go to the
            ' real slot at ParamIndex. Other types are skipped here; several of them are read
            ' directly by position below.
            With OptimizationData.GACtrlData(i)
                If .ParamType = 0 Then
                    IPRM(.ParamIndex) = NearLong(.ParamVal, True)
                ElseIf .ParamType = 1 Then
                    RPRM(.ParamIndex) = .ParamVal
                End If
            End With
        Next i

        ' NumGenerationsGA is never used after this assignment; the generation count reaches the
        ' engine only through IPRM(2).
        NumPopulationGA = IPRM(1)
        NumGenerationsGA = IPRM(2)

        ' A positive GACtrlData(5) sets how many generations without improvement are allowed.
        ' Otherwise the window defaults to IPRM(2), the integer parameter that GACtrlDescription
        ' labels as the generation count.
        If OptimizationData.GACtrlData(5).ParamVal > 0 Then
            NConvergeGA = NearLong(OptimizationData.GACtrlData(5).ParamVal, True)
        Else
            NConvergeGA = IPRM(2)
        End If

        NDiscreteGA = NearLong(OptimizationData.GACtrlData(6).ParamVal, True)
        ' -1 keeps the counter idle, because OptimizeGA only increments it once it is zero or
        ' more. The no-improvement stop therefore cannot trigger until the counter is set to a
        ' non-negative value.
        NumGenSinceImproveGA = -1

        ' pDVMax(i) is the number of discrete choices the engine may pick for design variable i.
        ' Genes in pDesignGA are zero-based indexes below this count.
        ReDim pDVMax(NumDesignVariables)

        Select Case OptimizationData.Method
            Case OptimizationMethodEnum.OptimizationMethodGAMixed
                'called from BuildDesignVariables
                For i = 1 To NumDesignVariables
                    ' The sign of DesignVariablePointer encodes the dimension: a negative value
                    ' marks a rectangular duct's height, a positive value a diameter or width. The
                    ' absolute value is the PipeObj index.
                    StartPipe = Abs(DesignVariablePointer(i))
                    EndPipe = GetPipeSizeRangeNumber(PipeObj(StartPipe).PipeSizeRangeName)

                    If PipeSizeRange(EndPipe).Geometry <> PipeGeometryEnum.DuctGeometryRectangularBox Then
                        ' The mixed method searches the full discrete list with no window, so
                        ' TransferGAVarsToApp adds no offset for it.
                        pDVMax(i) = PipeSizeRange(EndPipe).NumDiscreteSizes
                    ElseIf PipeSizeRange(EndPipe).Geometry = PipeGeometryEnum.DuctGeometryRectangularBox Then
                        If DesignVariablePointer(i) > 0 Then
                            pDVMax(i) = PipeSizeRange(EndPipe).NumDiscreteWidths
                        ElseIf DesignVariablePointer(i) < 0 Then
                            pDVMax(i) = PipeSizeRange(EndPipe).NumDiscreteHeights
                        End If
                    End If
                Next

            Case OptimizationMethodEnum.OptimizationMethodGAContinuous, _
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction1, _
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction2, _
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction3
                ''called from BuildDesignVariables
                ''Assumes 2 alternative pipe sizes for continuous GA

                For i = 1 To NumDesignVariables
                    StartPipe = Abs(DesignVariablePointer(i))
                    EndPipe = GetPipeSizeRangeNumber(PipeObj(StartPipe).PipeSizeRangeName)

                    If PipeSizeRange(EndPipe).Geometry <> PipeGeometryEnum.DuctGeometryRectangularBox Then
                        ' The continuous variants cap the window at twice NDiscreteGA. For
                        ' example, 12 sizes with NDiscreteGA = 3 gives 6 choices. If the range has
                        ' no sizes, or NDiscreteGA is 0, the result is forced to 2.
                        pDVMax(i) = CInt(Minimum(PipeSizeRange(EndPipe).NumDiscreteSizes, NDiscreteGA * 2))
                        If pDVMax(i) = 0 Then pDVMax(i) = 2
                        ' Centres the window on the current continuous value, may resize pDVMax,
                        ' and stores the list offset on the pipe.
                        CheckLowestDiscreteIndexGA(StartPipe)
                    ElseIf PipeSizeRange(EndPipe).Geometry = PipeGeometryEnum.DuctGeometryRectangularBox Then
                        If DesignVariablePointer(i) > 0 Then
                            pDVMax(i) = CInt(Minimum(PipeSizeRange(EndPipe).NumDiscreteWidths, NDiscreteGA * 2))
                            If pDVMax(i) = 0 Then pDVMax(i) = 2
                            CheckLowestDiscreteIndexGA(StartPipe)
                        ElseIf DesignVariablePointer(i) < 0 Then
                            pDVMax(i) = CInt(Minimum(PipeSizeRange(EndPipe).NumDiscreteHeights, NDiscreteGA * 2))
                            If pDVMax(i) = 0 Then pDVMax(i) = 2
                            ' The negated index makes CheckLowestDiscreteIndexGA use the height
                            ' list and write RangeSetOffsetGA2 instead of RangeSetOffsetGA.
                            CheckLowestDiscreteIndexGA(-StartPipe)
                        End If
                    End If
                Next
        End Select

        GAFailed = False

        NumPossibleDV = 0.0#
        For i = 1 To NumDesignVariables
            ' Example: windows of 6, 6 and 7 choices give NumPossibleDV = 19.
            NumPossibleDV = NumPossibleDV + pDVMax(i)
        Next

        If OptimizationData.GACtrlData(1).ParamVal > 0 Then
            ' A positive GACtrlData(1) multiplies the possibility count, so 3 × 19 gives a
            ' population of 57. The result overrides any population set through IPRM(1) by the
            ' control-data loop.
            IPRM(1) = NearLong(OptimizationData.GACtrlData(1).ParamVal, True) * NumPossibleDV
        Else
            'added 11/13/07

            If IPRM(1) = 0 Then IPRM(1) = NumPossibleDV * 2

        End If

        ' From here on IPRM(1) is the population size the engine and OptimizeGA work with.
        NumPopulationGA = IPRM(1)

        ' One objective per member, indexed 1 to population size.
        ReDim pObjGA((NumPopulationGA))

        If CLng(NumConstraints) * NumPopulationGA > 0 Then
            ' Member-major layout: constraint c of member m sits at (m - 1) × NumConstraints + c,
            ' matching both transfer routines. CLng keeps the product from overflowing Integer.
            ReDim pConGA(CLng(NumConstraints) * NumPopulationGA)
        Else : ReDim pConGA(1)
        End If

        ' Same layout for genes: variable i of member m sits at (m - 1) × NumDesignVariables + i.
        ReDim pDesignGA(CLng(NumDesignVariables) * NumPopulationGA)
        ReDim bestGADiscretes(NumDesignVariables)
        ReDim currentGADiscretes(NumDesignVariables)

        With FORMIterate
            .LBL_OptMethod.Text = GetOptimizationMethodText(OptimizationData.Method, False)
            .LBL_OptMethod.Text = .LBL_OptMethod.Text & " - Population = " & ToSTR(NumPopulationGA)
            ' The generation count is shown only when no convergence window is set in
            ' GACtrlData(5).
            If NearLong(OptimizationData.GACtrlData(5).ParamVal, True) <= 0 Then
                .LBL_OptMethod.Text = .LBL_OptMethod.Text & ", Generations = " & ToSTR(NearLong(OptimizationData.GACtrlData(3).ParamVal, True))
            End If
        End With

        ' Copies indices 0 to 20 after the population override, so the saved discrete settings
        ' include the computed population.
        Array.Copy(IPRM, IPRMSaveDiscrete, 21) 'added on 04/21/04
        Array.Copy(RPRM, RPRMSaveDiscrete, 21)

    End Sub

    ''' <summary>
    ''' Called repeatedly by the caller's loop, with CallGA as a state counter. At 0 the engine is
    ''' called. At values 1 to IPRM(1), the previous member's results are stored and the next
    ''' member's sizes are loaded for evaluation. Example with population 3: after the engine call,
    ''' member 1 is loaded and CallGA becomes 2. The next calls store member 1 and load member 2,
    ''' then store member 2 and load member 3, which wraps CallGA to 0. The call after that stores
    ''' member 3 before calling the engine again.
    ''' </summary>
    Public Sub OptimizeGA(ByRef Info As Integer, ByRef CallGA As Integer)
        '==========================================================================================================
        'Optimizes a system by repeated calls to dot.m and genetic engine
        '==========================================================================================================

        Dim kount As Integer = 20
        Dim debug As Integer
        Dim NumPopulationGA As Integer
        Dim ConstraintViolm As Single


        debug = 1
        NumPopulationGA = 50

        NumObjectives = 1
        NumObjectives = 2

        ' These work arrays are reallocated on every call, so their contents never carry over
        ' between calls.
        ReDim X_Ref(9)
        ReDim DiscreteSetArray(0)
        ReDim X_Generated(199)

        ReDim X_Objectives(39)

        ReDim IWK_GA(1369)
        ReDim WK_GA(999)

        ' Only acts for discrete variables under finite-difference gradient optimisation;
        ' otherwise only the CurrentDiscreteDV step at the end runs.
        If NumDiscreteDesignVariables > 0 And OptimizationData.OptimizeLevel = OptimizeLevelEnum.OptimizeLevelFiniteDifferenceGradients Then

            If CallGA = 0 Then 'go to GA code
                ' A positive Info means a round of evaluations has just finished. The last
                ' member's results (index IPRM(1)) are still in the application variables and must
                ' be stored before the engine reads the arrays.
                If Info > 0 Then
                    TransferAppVarsToGA(IPRM(1))
                End If

                ' The first element of each array is passed, so the engine sees the whole IPRM,
                ' RPRM, pDVMax and population buffers.
                vdocga(Info, NumDesignVariables, NumConstraints, IPRM(1), RPRM(1), pDVMax(1), pObjGA(1), pConGA(1), pDesignGA(1))
                CallGA = 1

                ' Counts engine calls since the counter was last set non-negative; NConvergeGA
                ' bounds it below.
                If NumGenSinceImproveGA >= 0 Then
                    NumGenSinceImproveGA = NumGenSinceImproveGA + 1
                End If


                ' Stops when the engine returns Info = 2, the no-improvement window is exceeded,
                ' or the user requests a stop. Info = 0 ends the caller's loop and skips the
                ' member-loading block below.
                If Info = 2 Or NumGenSinceImproveGA > NConvergeGA Or UserStopGA = True Then
                    Info = 0
                    ' Loads member 1's sizes, constraints and objective into the application
                    ' variables as the result.
                    TransferGAVarsToApp(1)

                    If ConstraintViolated(ConstraintViolm, True) = True Then
                        ' If that result violates a constraint, the design values are replaced
                        ' with bestGADiscretes. Indices 0 to NumDesignVariables are copied.
                        Array.Copy(bestGADiscretes, DesignVariableValue, NumDesignVariables + 1)
                    End If

                End If
            End If

            ' Runs in the same call as the engine step when Info stays positive, so member 1 is
            ' loaded right after the engine returns.
            If CallGA > 0 And Info > 0 Then
                If CallGA > 1 Then
                    ' Stores the results the caller just computed for the member loaded on the
                    ' previous call.
                    TransferAppVarsToGA(CallGA - 1)
                End If

                If CallGA <= IPRM(1) Then
                    TransferGAVarsToApp(CallGA)
                End If

                CallGA = CallGA + 1
                ' Past the last member, CallGA returns to 0 so the next call stores that member
                ' and runs the engine.
                If CallGA > IPRM(1) Then
                    CallGA = 0
                End If
            End If


        End If
        ' Runs on every call, including when the GA block is skipped. It sets the discrete counter
        ' to 1 and flags NewDiscreteDV whenever the counter is 0.
        If CurrentDiscreteDV = 0 Then
            NewDiscreteDV = True
            CurrentDiscreteDV = 1
        End If
    End Sub

    ''' <summary>
    ''' Converts member CallGA's genes into real sizes in DesignVariableValue, and also copies that
    ''' member's stored constraints and objective.
    ''' </summary>
    Private Sub TransferGAVarsToApp(ByRef CallGA As Integer)
        '==========================================================================================================
        'Transfer GA computed variables to Optimize variables
        '==========================================================================================================

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim pSize As Integer
        Dim StartPipe As Integer, EndPipe As Integer
        Dim PSet As String
        ' Start of member CallGA's genes in the member-major pDesignGA layout.
        k = (CallGA - 1) * NumDesignVariables

        Select Case OptimizationData.Method
            Case OptimizationMethodEnum.OptimizationMethodGAMixed
                For i = 1 To NumDesignVariables
                    StartPipe = Abs(DesignVariablePointer(i))
                    PSet = PipeObj(StartPipe).PipeSizeRangeName
                    EndPipe = GetPipeSizeRangeNumber(PSet)
                    j = i + k
                    ' Genes are zero-based and the size lists are 1-based, so gene 0 maps to list
                    ' entry 1.
                    pSize = pDesignGA(j) + 1
                    If PipeSizeRange(EndPipe).Geometry <> PipeGeometryEnum.DuctGeometryRectangularBox Then
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteSizeList(pSize).TrueDiameter
                    ElseIf DesignVariablePointer(i) > 0 Then
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteWidthList(pSize).TrueDuctWidth
                    Else
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteHeightList(pSize).TrueDuctHeight
                    End If
                    ' Records the sizes currently under evaluation for use elsewhere.
                    currentGADiscretes(i) = DesignVariableValue(i)
                Next

            Case OptimizationMethodEnum.OptimizationMethodGAContinuous, _
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction1, _
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction2, OptimizationMethodEnum.OptimizationMethodGAContinuousFraction3

                For i = 1 To NumDesignVariables
                    StartPipe = Abs(DesignVariablePointer(i))
                    PSet = PipeObj(StartPipe).PipeSizeRangeName
                    EndPipe = GetPipeSizeRangeNumber(PSet)

                    j = i + k
                    If PipeSizeRange(EndPipe).Geometry <> PipeGeometryEnum.DuctGeometryRectangularBox Then
                        ' Continuous variants search only a window of the list, so the pipe's
                        ' offset shifts the gene into it. Example: offset 4 and gene 2 give list
                        ' entry 7.
                        pSize = pDesignGA(j) + 1 + PipeObj(StartPipe).RangeSetOffsetGA
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteSizeList(pSize).TrueDiameter
                    ElseIf DesignVariablePointer(i) > 0 Then
                        pSize = pDesignGA(j) + 1 + PipeObj(StartPipe).RangeSetOffsetGA
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteWidthList(pSize).TrueDuctWidth
                    Else
                        ' Heights use their own offset, written by CheckLowestDiscreteIndexGA when
                        ' called with a negative index.
                        pSize = pDesignGA(j) + 1 + PipeObj(StartPipe).RangeSetOffsetGA2
                        DesignVariableValue(i) = PipeSizeRange(EndPipe).DiscreteHeightList(pSize).TrueDuctHeight
                    End If
                    currentGADiscretes(i) = DesignVariableValue(i)
                Next

        End Select

        k = (CallGA - 1) * NumConstraints

        For i = 1 To NumConstraints
            j = i + k
            ConstraintValue(i) = pConGA(j)
        Next i


        ' The application objective is set to the member's stored value, so a finishing run
        ' reports the engine-side value.
        objective = pObjGA(CallGA)


    End Sub

    ''' <summary>
    ''' Only constraints and objective are copied back; the engine keeps its own genes, so design
    ''' values are not returned.
    ''' </summary>
    Private Sub TransferAppVarsToGA(ByRef CallGA As Integer)
        '==========================================================================================================
        'Transfer Optimize computed variables to GA variables
        '==========================================================================================================

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        k = (CallGA - 1) * NumConstraints

        For i = 1 To NumConstraints
            j = i + k
            pConGA(j) = ConstraintValue(i)
        Next i

        pObjGA((CallGA)) = objective
    End Sub

    ''' <summary>
    ''' Picks which part of a discrete list the continuous GA may search, centred on the current
    ''' continuous value of the variable. It may resize pDVMax and stores the list start as
    ''' RangeSetOffsetGA (or RangeSetOffsetGA2 for heights) as start minus 1. A positive index
    ''' selects the width list of a rectangular duct and a negative index its height list; round
    ''' pipes ignore the sign.
    ''' </summary>
    Private Sub CheckLowestDiscreteIndexGA(ByRef PipeIndex As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim index As Integer
        Dim k As Integer
        Dim start As Integer
        Dim Dwidth As Integer
        Dim EndPipe As Integer
        ' Factor that lets a value fractionally above a listed size still count as that size when
        ' searching for the first size at or above it.
        Dim diamAdjust As Single = 1.000001!
        Dim diamChange As Boolean
        Dim PSet As String

        With PipeObj(Abs(PipeIndex))
            If .Geometry <> PipeGeometryEnum.DuctGeometryRectangularBox Then
                diamChange = False
                ' pDVMax and DesignVariableValue are indexed here by the pipe's DesignVariableNum,
                ' not by the caller's loop counter.
                index = .DesignVariableNum

                PSet = PipeObj(Abs(PipeIndex)).PipeSizeRangeName
                EndPipe = GetPipeSizeRangeNumber(PSet)

                For i = 1 To PipeSizeRange(EndPipe).NumDiscreteSizes
                    ' diamChange records whether the continuous value already matches a scanned
                    ' list entry, according to NearRealNumbers; a match widens the window by one.
                    If NearRealNumbers(DesignVariableValue(index), PipeSizeRange(EndPipe).DiscreteSizeList(i).TrueDiameter, 0.99999) Then diamChange = True
                    ' start becomes the first entry whose size, scaled by diamAdjust, exceeds the
                    ' continuous value.
                    If DesignVariableValue(index) < diamAdjust * PipeSizeRange(EndPipe).DiscreteSizeList(i).TrueDiameter Then
                        start = i
                        Exit For
                    End If
                Next i

                ' No entry is large enough, so the search is anchored at the largest size.
                If start = 0 Then
                    Call WriteLog()
                    start = PipeSizeRange(EndPipe).NumDiscreteSizes
                End If

                ' Centred window start. Example: start 8 with pDVMax 6 gives k = 5, so entries 5
                ' to 10 and an offset of 4.
                k = start - pDVMax(index) \ 2

                If diamChange = True Then pDVMax(index) = pDVMax(index) + 1
                ' If the window covers the whole list, the search starts at entry 1.
                If pDVMax(index) >= PipeSizeRange(EndPipe).NumDiscreteSizes Then
                    k = 1
                Else
                    j = start - 1
                    ' Window would run below entry 1: start at 1 and resize to NDiscreteGA + start
                    ' - 1. Example: start 2 with NDiscreteGA 3 gives entries 1 to 4. The
                    ' diamChange increment is replaced here.
                    If (j - pDVMax(index) \ 2) < 1 Then
                        k = 1
                        pDVMax(index) = NDiscreteGA + j
                    ElseIf (start + pDVMax(index) \ 2) > PipeSizeRange(EndPipe).NumDiscreteSizes Then
                        pDVMax(index) = NDiscreteGA + (PipeSizeRange(EndPipe).NumDiscreteSizes - j)
                        k = PipeSizeRange(EndPipe).NumDiscreteSizes - pDVMax(index) + 1

                    End If
                End If

                ' Stored as k - 1 so that TransferGAVarsToApp maps gene 0 to entry k.
                PipeObj(Abs(PipeIndex)).RangeSetOffsetGA = k - 1

            ElseIf .Geometry = PipeGeometryEnum.DuctGeometryRectangularBox Then


                PSet = PipeObj(Abs(PipeIndex)).PipeSizeRangeName
                EndPipe = GetPipeSizeRangeNumber(PSet)

                If PipeIndex > 0 Then
                    diamChange = False
                    index = .DesignVariableNum
                    Dwidth = PipeSizeRange(EndPipe).NumDiscreteWidths

                    For i = 1 To Dwidth
                        If NearRealNumbers(DesignVariableValue(index), PipeSizeRange(EndPipe).DiscreteWidthList(i).TrueDuctWidth, 0.99999) Then diamChange = True
                        If DesignVariableValue(index) < diamAdjust * PipeSizeRange(EndPipe).DiscreteWidthList(i).TrueDuctWidth Then
                            start = i
                            Exit For
                        End If
                    Next i

                ElseIf PipeIndex < 0 Then
                    diamChange = False
                    ' Heights use the pipe's second design-variable number.
                    index = .DesignVariableNum2
                    Dwidth = PipeSizeRange(EndPipe).NumDiscreteHeights
                    For i = 1 To Dwidth
                        If NearRealNumbers(DesignVariableValue(index), PipeSizeRange(EndPipe).DiscreteHeightList(i).TrueDuctHeight, 0.99999) Then diamChange = True
                        If DesignVariableValue(index) < diamAdjust * PipeSizeRange(EndPipe).DiscreteHeightList(i).TrueDuctHeight Then
                            start = i
                            Exit For
                        End If
                    Next i

                End If
                'no discrete settings
                If start = 0 Then
                    Call WriteLog()
                    start = Dwidth
                End If

                k = start - pDVMax(index) \ 2

                If diamChange = True Then pDVMax(index) = pDVMax(index) + 1
                'use entire range
                If pDVMax(index) >= Dwidth Then
                    k = 1
                Else
                    j = start - 1
                    If (j - pDVMax(index) \ 2) < 1 Then
                        k = 1
                        pDVMax(index) = NDiscreteGA + j
                    ElseIf (start + pDVMax(index) \ 2) > Dwidth Then
                        pDVMax(index) = NDiscreteGA + (Dwidth - j)
                        k = Dwidth - pDVMax(index) + 1
                    End If
                End If

                ' The offset is written to the field that matches the list scanned, which
                ' TransferGAVarsToApp reads back by the sign of DesignVariablePointer.
                If PipeIndex > 0 Then
                    PipeObj(Abs(PipeIndex)).RangeSetOffsetGA = k - 1
                ElseIf PipeIndex < 0 Then
                    PipeObj(Abs(PipeIndex)).RangeSetOffsetGA2 = k - 1
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' True for the mixed method and the four continuous variants.
    ''' </summary>
    Public Function IsGATypeMethod() As Boolean

        Select Case OptimizationData.Method

            Case OptimizationMethodEnum.OptimizationMethodGAContinuous,
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction1,
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction2, OptimizationMethodEnum.OptimizationMethodGAContinuousFraction3,
                OptimizationMethodEnum.OptimizationMethodGAMixed

                IsGATypeMethod = True

            Case Else
                IsGATypeMethod = False
        End Select
    End Function

    ''' <summary>
    ''' Covers the continuous variants only; the mixed method returns False.
    ''' </summary>
    Public Function IsGAContinuousTypeMethod() As Boolean

        Select Case OptimizationData.Method

            Case OptimizationMethodEnum.OptimizationMethodGAContinuous,
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction1,
                OptimizationMethodEnum.OptimizationMethodGAContinuousFraction2, OptimizationMethodEnum.OptimizationMethodGAContinuousFraction3

                IsGAContinuousTypeMethod = True

            Case Else
                IsGAContinuousTypeMethod = False
        End Select
    End Function

    ''' <summary>
    ''' Returns help text for a DOT control parameter selected by type and index. Types 2 and 3
    ''' share one set of texts. Combinations not listed return Nothing. IsGSC only changes the
    ''' wording of integer items 8 and 9.
    ''' </summary>
    Public Function DOTCtrlDescription(ByRef ParamIndex As Integer, ByRef ParamType As Integer, Optional ByRef IsGSC As Boolean = False) As String
        '==========================================================================================================
        'Purpose:  Obtains the DOT parameter description
        'Inputs:    ParamIndex - Current index
        '           ParamType - Type of parameter (Integer or Real)
        'Outputs:   none
        '==========================================================================================================

        Select Case ParamType
            Case 0
                Select Case ParamIndex
                    Case 3
                        DOTCtrlDescription = "Maximum number of iterations allowed at the optimization level."
                    Case 4
                        DOTCtrlDescription = "Number of consecutive iterations for which the absolute or relative convergence criteria."
                    Case 8
                        If IsGSC = False Then
                            DOTCtrlDescription = "Maximum number of iterations allowed for the Sequentional Linear Programming and Sequentional Quadratic Programming methods. This is the number of linearized subproblems solved."
                        Else
                            DOTCtrlDescription = "Maximum number of iterations allowed. This is the number of linearized subproblems solved."
                        End If
                    Case 9
                        If IsGSC = False Then
                            DOTCtrlDescription = "Maximum number of consecutive iterations for which the absolute or relative convergence criteria must be met to indicate convergence in the the Sequentional Linear Programming and Sequentional Quadratic Programming methods."
                        Else
                            DOTCtrlDescription = "Maximum number of consecutive iterations for which the absolute or relative convergence criteria must be met to indicate convergence."
                        End If
                    Case 1
                        DOTCtrlDescription = "Finite difference method for calculating gradients."

                End Select
            Case 1
                Select Case ParamIndex
                    Case 1
                        DOTCtrlDescription = "A constraint is active if its numerical value is more positive than this number. Should be a small negative number."
                    Case 2
                        DOTCtrlDescription = "A constraint is violated if its numerical value is more positive than this."
                    Case 3
                        DOTCtrlDescription = "Maximum absolute change in the objective between 'Consecutive Iterations for Convergence' iterations to indicate convergence in optimization. Multiply this parameter by the initial scaled objective function."

                    Case 4
                        DOTCtrlDescription = "Maximum relative change in the objective between 'Consecutive Iterations for Convergence' iterations to indicate convergence in optimization."
                    Case 9
                        DOTCtrlDescription = "Relative finite difference step when calculating gradients."
                    Case 10
                        DOTCtrlDescription = "Minimum absolute value of the finite difference step when calculating gradients. This prevents too small a step when a design variable is near zero."
                    Case 14
                        DOTCtrlDescription = "Initial penalty multiplier for the Modern Penalty Method. Each optimization cycle this parameter is multiplied by 'Penalty Parameter Multiplier'."
                    Case 15
                        DOTCtrlDescription = "Penalty parameter multiplier. Only used for the Modern Penalty Method."
                End Select
            Case 2, 3
                Select Case ParamIndex
                    Case 1
                        DOTCtrlDescription = "Automatically use Modern Penalty Method if number of design variables exceeds this parameter."
                    Case 2
                        DOTCtrlDescription = "Scale factor that multiplies constraints."
                    Case 3
                        DOTCtrlDescription = "Scale factor that multiplies constraint tolerance."
                    Case 4
                        DOTCtrlDescription = "The value that the objective should be scaled to. Default of 1000 is recommended. Set to -1 for no scaling."
                    Case 5
                        ' The text includes the current OptOutFileName.
                        DOTCtrlDescription = "Print a formatted debug file. Print levels are 0-7. Value of 6 is recommended for debugging. File is called '" & OptOutFileName & "'."
                    Case 6
                        DOTCtrlDescription = "Print a text debug file. File is called 'opt_aft.txt'."
                    Case 7
                        DOTCtrlDescription = "Number of discrete sizes to use above (and below) the Modern Penalty Method continuous optimum. The total number of discrete size equals twice this value."
                    Case 8
                        DOTCtrlDescription = "The value that all design variables should be scaled to. Default of 1 is recommended. Set to -1 for no scaling."
                    Case 9
                        DOTCtrlDescription = "Maximum allowed percent increase in design variable values when they are not on a discrete value."
                    Case 10
                        DOTCtrlDescription = "Maximum allowed percent decrease in design variable values when they are not on a discrete value."
                    Case 11
                        DOTCtrlDescription = "Weighting factors for goals. Only useful when there are multiple goals. If a goal is not being reached, increase its weighting factor."
                    Case 12
                        DOTCtrlDescription = "Goal seeking method. The numerical method used to satisfy the goals."
                    Case 13
                        DOTCtrlDescription = "Searching method. The numerical searching method used for searching the design space."
                    Case 14
                        DOTCtrlDescription = "Initial Beta value used when applying hte Beta Method to goal seeking."
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Reverses design-variable scaling. Example: a stored value of 2.0 with a scale of 0.5 returns
    ''' 4.0.
    ''' </summary>
    Public Function GetDesignVariableValueUnscaled(ByRef Index As Integer) As Double
        '==========================================================================================================
        'Purpose:  Obtains the unscaled (regular) design variable value.
        'Inputs:    Index - index for individual design variables
        'Outputs:   none
        '==========================================================================================================

        GetDesignVariableValueUnscaled = DesignVariableValue(Index) / DVScaleValue(Index)

    End Function

    ''' <summary>
    ''' GA counterpart of DOTCtrlDescription; combinations not listed return Nothing.
    ''' </summary>
    Public Function GACtrlDescription(ByRef ParamIndex As Integer, ByRef ParamType As Integer) As String

        Select Case ParamType
            Case 0
                Select Case ParamIndex
                    Case 1
                        GACtrlDescription = "Population size for genetic search."
                    Case 2
                        GACtrlDescription = "Number of generations for genetic search."
                    Case 3
                        GACtrlDescription = "Seed for genetic search random number generation. Usually, leave this value as the default of 123."
                End Select
            Case 1
                Select Case ParamIndex
                    Case 1
                        GACtrlDescription = "Crossover rate for genetic algorithm."
                    Case 2
                        GACtrlDescription = "A constraint is violated if its numerical value is more positive than this."
                    Case 3
                        GACtrlDescription = "Mutation rate for genetic search."
                    Case 4
                        GACtrlDescription = "Penalty multiplier for genetic search."
                    Case 5
                        GACtrlDescription = "Bonus multiplier for genetic search."
                End Select
            Case 2, 3
                Select Case ParamIndex
                    Case 1
                        GACtrlDescription = "Stopping criteria. If no design improvements occur over this number of generations, then stop."
                    Case 2
                        GACtrlDescription = "Number of discrete sizes to use above (and below) the continuous optimum. The total number of discrete size equals twice this value."
                    Case 3
                        GACtrlDescription = "Multiplier on number of discrete possibilities to determine population size. Equal to 3 by default."
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns the constraint-violation tolerance. The base value comes from DOT control data for
    ''' non-GA methods and from GA control data for the mixed method. For continuous variants it
    ''' comes from DOT data until ContinuousObjective holds a nonzero snapshot, and from GA data
    ''' after that.
    ''' </summary>
    Public Function CTMIN(Optional ByRef AddPad As Boolean = True) As Single
        '==========================================================================================================
        'Purpose:  Sets the basic value for CTMIN
        'Inputs:    none
        'Outputs:   none
        '==========================================================================================================

        Dim Temp As Single

        ' Clearing Err first means the check below only sees an error number set during this call.
        Call VB.Information.Err.Clear()

        If IsGATypeMethod() = False Then
            Temp = OptimizationData.DOTCtrlData(6).ParamVal
        ElseIf IsGAContinuousTypeMethod() = False Then
            Temp = OptimizationData.GACtrlData(8).ParamVal
        Else
            If ContinuousObjective = 0 Then
                Temp = OptimizationData.DOTCtrlData(6).ParamVal
            Else
                Temp = OptimizationData.GACtrlData(8).ParamVal
            End If
        End If

        If Err.Number > 0 Then Temp = 0.004

        ' Padding is added before scaling. Example: 0.003 plus a pad of 0.001, with
        ' DOTCtrlData(16) = 2, gives 0.008.
        If AddPad = True Then Temp = Temp + CTMINPad

        If OptimizationData.DOTCtrlData(16).ParamVal > 0 Then
            CTMIN = Temp * OptimizationData.DOTCtrlData(16).ParamVal
        Else
            CTMIN = Temp
        End If

    End Function

    ''' <summary>
    ''' The active-constraint threshold comes from DOT control data only for non-GA methods; every
    ''' GA method uses -0.03.
    ''' </summary>
    Public Function CT_ACTIVE() As Single
        '==========================================================================================================
        'Purpose:  Sets the basic value for CT_ACTIVE
        'Inputs:    none
        'Outputs:   none
        '==========================================================================================================

        Dim Temp As Single

        Call VB.Information.Err.Clear()

        If IsGATypeMethod() = False Then
            Temp = OptimizationData.DOTCtrlData(5).ParamVal
        Else
            Temp = -0.03
        End If

        If Err.Number > 0 Then Temp = -0.03

        CT_ACTIVE = Temp

    End Function

    ''' <summary>
    ''' Returns the population size only after InitializeGA has replaced IPRM(1) with the computed
    ''' size.
    ''' </summary>
    Public Function GetGAPopulation() As Integer

        '==========================================================================================================
        'Purpose:   Returns the current GA population size that was sent to dot.m.
        'Inputs:    none.
        'Outputs:   none.
        '==========================================================================================================

        GetGAPopulation = IPRM(1)

    End Function

    ''' <summary>
    ''' Scales the initial penalty by the current objective, so it must be called after objective
    ''' has been evaluated. Example: ParamVal 2 and objective 150 set RPRM(3) and RPRM(12) to 300. A
    ''' zero or negative ParamVal, or any other OptimizationUse, leaves both unchanged.
    ''' </summary>
    Public Sub UpdateInitialRPRM()
        '==========================================================================================================
        'Purpose:   Updates initial penalty parameter.
        'Inputs:    none.
        'Outputs:   none.
        '==========================================================================================================

        With OptimizationData

            Select Case OptimizationUse

                Case OptimizationUseEnum.OptimizationUseOptimize
                    With .DOTCtrlData(7)

                        If .ParamVal > 0 Then
                            RPRM(3) = .ParamVal * objective
                            RPRM(12) = RPRM(3)
                        End If

                    End With

                Case OptimizationUseEnum.OptimizationUseGSC
                    With GSCData.DOTCtrlData(7)

                        If .ParamVal > 0 Then
                            RPRM(3) = .ParamVal * objective
                            RPRM(12) = RPRM(3)
                        End If

                    End With

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Resets module state between runs. Arrays set to Nothing must be reallocated, for example by
    ''' InitializeGA, before they are indexed again.
    ''' </summary>
    Public Sub EraseOptParameters()
        '==========================================================================================================
        'Purpose:   Set all pertinent optimize parameters to zip.
        'Inputs:    none.
        'Outputs:   none.
        '==========================================================================================================

        Dim i As Integer

        For i = 1 To 20
            RPRM(i) = 0.0#
            IPRM(i) = 0
            IPRMSaveContinuous(i) = 0
            RPRMSaveContinuous(i) = 0.0#
            IPRMSaveDiscrete(i) = 0
            RPRMSaveDiscrete(i) = 0.0#
        Next i

        For i = 1 To 7
            intParam(i) = 0
        Next i

        NumDesignVariables = 0
        NumDiscreteDesignVariables = 0
        NumConstraints = 0
        objective = 0.0#

        DesignVariableValue = Nothing
        DesignVariableLowerBound = Nothing
        DesignVariableUpperBound = Nothing
        ConstraintValue = Nothing
        ContinuousDesignVariableValue = Nothing
        ContinuousConstraintValue = Nothing

        WK = Nothing
        IWK = Nothing
        GSAV = Nothing
        NRXBND = Nothing
        NCXBND = Nothing
        XBND = Nothing
        SIZE_XBND = Nothing
        IFIL = Nothing
        BX = Nothing
        IBX = Nothing
        BXL = Nothing
        BXU = Nothing
        XBST = Nothing
        IPRDOC = Nothing
        IDISCR = Nothing
        DISCRT = Nothing
        XSAV = Nothing
        NXFD = Nothing
        OBJS = 0.0#
        DX1 = 0.0#
        NRWK = Nothing
        NRIWK = Nothing
        MinMax = Nothing
        ContinuousObjective = 0.0#
        TotalNumberOfDiscretes = Nothing
        FunctionCalls = Nothing
        NumDiscreteDesignVariables = Nothing
        ConstraintPointer = Nothing
        DesignVariablePointer = Nothing
        ConstraintType = Nothing

        ConstraintInputValues = Nothing
        LinkedPipePointer = Nothing

        BestFeasibleContinuousObjective = 0!
        BestFeasibleDiscreteObjective = 0!
        CurrentDiscreteDV = 0
        NewDiscreteDV = False


        'GA variables
        pConGA = Nothing
        pObjGA = Nothing
        pDesignGA = Nothing
        pDVMax = Nothing
        ' Unlike InitializeGA, this sets the counter to 0 rather than -1, so it is no longer idle.
        ' If OptimizeGA runs before InitializeGA resets it, the counter starts counting
        ' immediately.
        NumGenSinceImproveGA = 0
        NDiscreteGA = 0
        NConvergeGA = 0

        bestGADiscretes = Nothing
        currentGADiscretes = Nothing

    End Sub

    ''' <summary>
    ''' Returns the count set when the design variables are built; it is 0 after EraseOptParameters.
    ''' </summary>
    Public Function GetNumDesignVariables() As Integer
        '==============================================================================
        'Purpose:   Returns current number of design variables.
        'Inputs:    none.
        'Outputs:   none.
        '==============================================================================

        GetNumDesignVariables = NumDesignVariables

    End Function

    ''' <summary>
    ''' Returns 0 after EraseOptParameters until the constraints are rebuilt.
    ''' </summary>
    Public Function GetNumConstraints() As Integer
        '==============================================================================
        'Purpose:   Returns current number of constraints.
        'Inputs:    none.
        'Outputs:   none.
        '==============================================================================

        GetNumConstraints = NumConstraints

    End Function

End Module
