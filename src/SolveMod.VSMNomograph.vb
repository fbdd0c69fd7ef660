' Solver helper routines that share the 1-based SolverLegObj, PipeObj and JctObj arrays and their
' counts NumSolverLegObjs, MaxPipeIndex and MaxJctIndex. The debug reader refills leg, pipe and
' junction results from a text file, one value per line, in a fixed order. CheckTemperatureLimits
' posts warnings to FORMOutput after a solution exists. GetVSMFromNomograph is self-contained: it
' chains linked table lookups from pipe diameter, particle size and particle SG to one value.
' SumFlowAtJct nets the signed leg flows at a junction. Option Strict Off lets Single variables
' serve as array indexes and lets Integer table values pass where Single is expected.
Option Compare Text
Option Strict Off
Option Explicit On

Imports NFSSort
Imports EngrCalcs
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports C1.Win.C1Chart
Imports System.Windows.Forms
Imports DevExpress.XtraCharts
Imports Northwoods.Go

Partial Module SolveMod


#Region "Variable/Component Declarations - Public Classic Module Variables"

    '******************************************************************************************************

#End Region


#Region "Module Methods"

#Region "Debug Methods Related to Block Conservation"

    ''' <summary>
    ''' Reads one value per line in a fixed order: four lines for each leg, then ten for each pipe,
    ''' then three for each junction. The file must hold exactly 4*legs + 10*pipes + 3*junctions
    ''' lines, so 2 legs, 3 pipes and 1 junction need 8 + 30 + 3 = 41 lines. Running short makes
    ''' LineInput fail partway, after earlier objects have already been overwritten.
    ''' </summary>
    Private Sub dbgReadOutput()

        ' In EXE mode it returns before the file is opened, so no object is changed.
        If EXE_Mode Then Exit Sub
        'Reads changes made outside of solver from data files

        Dim OutputFileName As String = BuildFilePath("results.dat", 7, 0)
        ' FreeFile supplies an unused file number. FileOpen sits before the Try, so an open
        ' failure propagates without reaching FileClose, and the Finally closes the file only once
        ' it is open.
        Dim MergedResultsObj = FreeFile()
        ' Shared access lets other processes keep results.dat open while it is read.
        FileOpen(MergedResultsObj, OutputFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        Try

        'Legs
        Dim LineRead As String
        ' Each leg reads its lines in this order: flow, pump DP, hydrostatic DP, then added
        ' pressure. Reordering these assignments shifts every later value in the file onto the
        ' wrong field.
        For LegIndex = 1 To NumSolverLegObjs
            Dim TempLegObj = SolverLegObj(LegIndex)
            LineRead = LineInput(MergedResultsObj)
            TempLegObj.FlowLeg = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempLegObj.PumpDPArray = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempLegObj.LegDP_Hydro = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempLegObj.AddedTYPressureInLeg = CDouble(LineRead, False, False)
            TempLegObj = Nothing
        Next LegIndex

        'Pipes
        For PipeIndex = 1 To MaxPipeIndex
            ' Each pipe takes ten lines. For each two-element field, element 1 is read before
            ' element 2, and OutputRPipe comes last.
            Dim TempPipeObj = PipeObj(PipeIndex)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputFlowPipe = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputPressureStag(1) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputPressureStag(2) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputTemperatureStag(1) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputTemperatureStag(2) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.rho = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.mu = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.vp(1) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.vp(2) = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempPipeObj.OutputRPipe = CDouble(LineRead, False, False)
            TempPipeObj = Nothing
        Next PipeIndex

        'Junctions
        For JctIndex = 1 To MaxJctIndex
            ' Each junction takes three lines: stagnation pressure, stagnation temperature, then
            ' density.
            Dim TempJctObj = JctObj(JctIndex)
            LineRead = LineInput(MergedResultsObj)
            TempJctObj.OutputPressureStag = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempJctObj.OutputTemperatureStag = CDouble(LineRead, False, False)
            LineRead = LineInput(MergedResultsObj)
            TempJctObj.rho = CDouble(LineRead, False, False)
            TempJctObj = Nothing
        Next JctIndex
        Finally
        'Close output file
        FileClose(MergedResultsObj)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up pipes 82, 18 and 23 in turn and releases each reference. Because these indexes are
    ''' hard-coded, PipeObj must reach index 82 for the call to succeed whenever EXE_Mode is off.
    ''' </summary>
    Private Sub DbgPrintOutput()

        If EXE_Mode Then Exit Sub 'if EXE mode is on exit sub

        'Debugging subroutine
        Dim PipeIndex As Integer
        PipeIndex = 82
        Dim TempPipeObj6 = PipeObj(PipeIndex)

        TempPipeObj6 = Nothing
        PipeIndex = 18
        TempPipeObj6 = PipeObj(PipeIndex)
        TempPipeObj6 = Nothing

        PipeIndex = 23
        TempPipeObj6 = PipeObj(PipeIndex)
        TempPipeObj6 = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Matches legs whose LegType is below 8 and whose absolute flow is at most FlowVal. With the
    ''' default of 0, only legs with exactly zero flow qualify.
    ''' </summary>
    Public Sub DbgPrintOpenLegsWithSmallFlow(Optional ByRef FlowVal As Single = 0)

        For LegNum = 1 To NumSolverLegObjs
            ' And evaluates both sides for every leg. With FlowVal 0.5, a leg of type 3 with flow
            ' -0.3 matches because Abs(-0.3) = 0.3 <= 0.5.
            If SolverLegObj(LegNum).LegType < 8 And Abs(SolverLegObj(LegNum).FlowLeg) <= FlowVal Then
            End If
        Next

    End Sub

    Private Sub TankBalanceCalc(ByRef JctIndex As Integer, ByRef VolFlowIn As Single, ByRef LevelChange As Single, ByRef SpecialConditionChange As Boolean, _
                                Optional ByRef AllowSpecialConditionChange As Boolean = True)

    End Sub

    ''' <summary>
    ''' Returns False whenever there is no output. Otherwise it returns True exactly when NEQNS is
    ''' zero, so NEQNS only matters after a solution has produced output.
    ''' </summary>
    Public Function ModelIsSinglePath() As Boolean


        If Not OutputData.IsThereOutput Then Return False

        If NEQNS = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Passes all of the work to UpdateSprayJcts_Fathom.
    ''' </summary>
    Private Sub UpdateSprayJcts()

        'nonfathom
        UpdateSprayJcts_Fathom()

    End Sub

    ''' <summary>
    ''' Posts a warning for each pipe whose temperature reaches or passes a limit. The check is
    ''' skipped unless SystemData.VariableProperties is 2 or more.
    ''' </summary>
    Private Sub CheckTemperatureLimits()

        If SystemData.VariableProperties < 2 Then Exit Sub

        ' A limit below -9999 is treated as unset. The routine exits only when both limits are
        ' unset, so setting either one is enough to run the checks.
        If SolutionData.MaxTemperatureLimit < -9999 And SolutionData.MinTemperatureLimit < -9999 Then Exit Sub

        'initialize local logical variables
        Dim OutputExceedsMax As Boolean
        Dim OutputExceedsMin As Boolean

        ' DidPrintHeader persists across the whole pipe loop. The orange warning level and the
        ' blank separator line are therefore added only before the first warning of the run, not
        ' once per pipe.
        Dim DidPrintHeader As Boolean = False
        For PipeCount = 1 To MaxPipeIndex
            OutputExceedsMax = False
            OutputExceedsMin = False
            Dim TempPipe As CPipe = PipeObj(PipeCount)
            'because of AutoSwitch feature, you must check both inside and outside pipes
            For TempCount = 1 To 2
                ' NearRealNumbers counts a near-equal value as reaching the limit, which matches
                ' the "equal to or greater" wording. Either element 1 or element 2 going past the
                ' limit flags the pipe.
                If NearRealNumbers(TempPipe.OutputPipeTemperature(TempCount), MaxTemperatureLimit, 0.99999) Or _
                TempPipe.OutputPipeTemperature(TempCount) > MaxTemperatureLimit Then
                    OutputExceedsMax = True
                End If
                If NearRealNumbers(TempPipe.OutputPipeTemperature(TempCount), MinTemperatureLimit, 0.99999) Or _
                TempPipe.OutputPipeTemperature(TempCount) < MinTemperatureLimit Then
                    OutputExceedsMin = True
                End If
            Next
            ' The max and min flags are tested separately, so one pipe can add two warnings if its
            ' two temperatures fall on opposite sides of the limits.
            If OutputExceedsMax = True Then
                If DidPrintHeader = False Then
                    FORMOutput.WarningLevel = 3 'orange
                    FORMOutput.LST_GeneralWarnings.Items.Add("")
                End If
                ' The English sentence is the lookup text. The pipe label and the limit with its
                ' units are passed alongside it for the xxxx and yyyy placeholders.
                Dim LangString As String = "Pipe xxxx temperature is equal to or greater than the maximum temperature limit of yyyy set by the user in Solution Control. Results may be incorrect."
                LangString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, LangString, TempPipe.NumberAndName(False, 1, True), SolutionData.MaxTemperatureLimit & " " & SolutionData.MaxMinTemperatureLimitUnits, "", "")
                ' The localized word WARNING is wrapped in asterisks and placed in front of the
                ' message.
                LangString = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LangString
                FORMOutput.LST_GeneralWarnings.Items.Add(LangString)
                DidPrintHeader = True
            End If
            If OutputExceedsMin = True Then
                If DidPrintHeader = False Then
                    FORMOutput.WarningLevel = 3 'orange
                    FORMOutput.LST_GeneralWarnings.Items.Add("")
                End If
                Dim LangString As String = "Pipe xxxx temperature is equal to or less than the minimum temperature limit of yyyy set by the user in Solution Control. Results may be incorrect."
                LangString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, LangString, TempPipe.NumberAndName(False, 1, True), SolutionData.MinTemperatureLimit & " " & SolutionData.MaxMinTemperatureLimitUnits, "", "")
                LangString = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LangString
                FORMOutput.LST_GeneralWarnings.Items.Add(LangString)
                DidPrintHeader = True
            End If
            TempPipe = Nothing
        Next
    End Sub

    ''' <summary>
    ''' For each leg, the header line goes to the debug file only when SendToGenDebugFile is True.
    ''' The leg's own dbgPrintObjList is called either way and receives the same flag.
    ''' </summary>
    Public Sub dbgPrintLegObjList(ByVal SendToGenDebugFile As Boolean)

        For LegObjNum = 1 To NumSolverLegObjs
            Dim HeaderString As String = "==== Leg #" & ToSTR(LegObjNum) & " ===="
            If SendToGenDebugFile Then WriteDebugLineToFile(HeaderString, 0, "", 1, 0, False)
            SolverLegObj(LegObjNum).dbgPrintObjList(SendToGenDebugFile)
        Next

    End Sub

    ''' <summary>
    ''' Chains table lookups. Pipe diameter gives one value from DiaArray/VSMArray, and particle
    ''' size gives two values from the two ParticleSize columns. A straight line through these,
    ''' evaluated at the fixed scale positions 326 and 3027, gives PVSMVal, which maps back to
    ''' P_PArray. When SG is near 2.65, that mapped value is returned. Otherwise SG gives two more
    ''' values, a second line is drawn from PVSMVal, and its result maps through P_PArrayVS to
    ''' P_PArray.
    ''' </summary>
    Public Function GetVSMFromNomograph(ByVal LocalPipeDiaMeters As Single, ByVal LocalParticleSize As Single, _
                                        ByVal LocalParticleSG As Single) As Single

        'Purpose
        '-------
        'This function gets the VSM, given the pipe diameter, particle diameter, and particle SG

        'Code
        'If pipe diameter is blank, return zero
        If LocalPipeDiaMeters <= 0 Or _
            LocalParticleSize <= 0 Or _
            LocalParticleSG <= 0 Then
            ' Any non-positive input returns 0, so callers cannot tell which input was missing.
            GetVSMFromNomograph = 0
            Exit Function
        End If

        ' Each table is filled from index 1, and element 0 stays zero. Every lookup raises index 1
        ' to 2 before subtracting one, so element 0 is never read. DiaArray and VSMArray pair row
        ' by row and both rise. Adding a row means inserting it at the same index in both and
        ' changing the count 36 passed to the search.
        Dim DiaArray(36) As Single
        Dim VSMArray(36) As Integer

        DiaArray(1) = 0.1
        DiaArray(2) = 0.11
        DiaArray(3) = 0.12
        DiaArray(4) = 0.13
        DiaArray(5) = 0.14
        DiaArray(6) = 0.15
        DiaArray(7) = 0.16
        DiaArray(8) = 0.17
        DiaArray(9) = 0.18
        DiaArray(10) = 0.19
        DiaArray(11) = 0.2
        DiaArray(12) = 0.21
        DiaArray(13) = 0.22
        DiaArray(14) = 0.23
        DiaArray(15) = 0.24
        DiaArray(16) = 0.25
        DiaArray(17) = 0.26
        DiaArray(18) = 0.27
        DiaArray(19) = 0.28
        DiaArray(20) = 0.29
        DiaArray(21) = 0.3
        DiaArray(22) = 0.32
        DiaArray(23) = 0.34
        DiaArray(24) = 0.36
        DiaArray(25) = 0.38
        DiaArray(26) = 0.4
        DiaArray(27) = 0.42
        DiaArray(28) = 0.44
        DiaArray(29) = 0.46
        DiaArray(30) = 0.48
        DiaArray(31) = 0.5
        DiaArray(32) = 0.6
        DiaArray(33) = 0.7
        DiaArray(34) = 0.8
        DiaArray(35) = 0.9
        DiaArray(36) = 1.0

        VSMArray(1) = 298
        VSMArray(2) = 570
        VSMArray(3) = 836
        VSMArray(4) = 1066
        VSMArray(5) = 1270
        VSMArray(6) = 1476
        VSMArray(7) = 1608
        VSMArray(8) = 1750
        VSMArray(9) = 1880
        VSMArray(10) = 2004
        VSMArray(11) = 2110
        VSMArray(12) = 2212
        VSMArray(13) = 2304
        VSMArray(14) = 2386
        VSMArray(15) = 2466
        VSMArray(16) = 2540
        VSMArray(17) = 2608
        VSMArray(18) = 2674
        VSMArray(19) = 2734
        VSMArray(20) = 2792
        VSMArray(21) = 2848
        VSMArray(22) = 2940
        VSMArray(23) = 3028
        VSMArray(24) = 3114
        VSMArray(25) = 3182
        VSMArray(26) = 3254
        VSMArray(27) = 3312
        VSMArray(28) = 3370
        VSMArray(29) = 3424
        VSMArray(30) = 3468
        VSMArray(31) = 3516
        VSMArray(32) = 3704
        VSMArray(33) = 3848
        VSMArray(34) = 3958
        VSMArray(35) = 4044
        VSMArray(36) = 4119

        ' These are three parallel 33-row arrays keyed by particle size. The 1001000 column falls
        ' steadily from 2350 to 1450. The 1010100 column falls to a low of 1590 at row 9 and then
        ' rises to 2739. Any edit must keep the three aligned and update the count 33.
        Dim ParticleSizeArray(33) As Single
        Dim ParticleSizeXVSM1001000Array(33) As Integer
        Dim ParticleSizeXVSM1010100Array(33) As Integer

        ParticleSizeArray(1) = 0.15
        ParticleSizeArray(2) = 0.18
        ParticleSizeArray(3) = 0.2
        ParticleSizeArray(4) = 0.25
        ParticleSizeArray(5) = 0.3
        ParticleSizeArray(6) = 0.35
        ParticleSizeArray(7) = 0.4
        ParticleSizeArray(8) = 0.45
        ParticleSizeArray(9) = 0.5
        ParticleSizeArray(10) = 0.55
        ParticleSizeArray(11) = 0.6
        ParticleSizeArray(12) = 0.65
        ParticleSizeArray(13) = 0.7
        ParticleSizeArray(14) = 0.75
        ParticleSizeArray(15) = 0.8
        ParticleSizeArray(16) = 0.85
        ParticleSizeArray(17) = 0.9
        ParticleSizeArray(18) = 0.95
        ParticleSizeArray(19) = 1.0
        ParticleSizeArray(20) = 1.5
        ParticleSizeArray(21) = 2.0
        ParticleSizeArray(22) = 2.5
        ParticleSizeArray(23) = 3.0
        ParticleSizeArray(24) = 3.5
        ParticleSizeArray(25) = 4.0
        ParticleSizeArray(26) = 4.5
        ParticleSizeArray(27) = 5.0
        ParticleSizeArray(28) = 7.5
        ParticleSizeArray(29) = 10.0
        ParticleSizeArray(30) = 15.0
        ParticleSizeArray(31) = 20.0
        ParticleSizeArray(32) = 25.0
        ParticleSizeArray(33) = 30.0

        ParticleSizeXVSM1001000Array(1) = 2350
        ParticleSizeXVSM1001000Array(2) = 2333
        ParticleSizeXVSM1001000Array(3) = 2316
        ParticleSizeXVSM1001000Array(4) = 2284
        ParticleSizeXVSM1001000Array(5) = 2255
        ParticleSizeXVSM1001000Array(6) = 2236
        ParticleSizeXVSM1001000Array(7) = 2216
        ParticleSizeXVSM1001000Array(8) = 2200
        ParticleSizeXVSM1001000Array(9) = 2183
        ParticleSizeXVSM1001000Array(10) = 2167
        ParticleSizeXVSM1001000Array(11) = 2156
        ParticleSizeXVSM1001000Array(12) = 2144
        ParticleSizeXVSM1001000Array(13) = 2133
        ParticleSizeXVSM1001000Array(14) = 2124
        ParticleSizeXVSM1001000Array(15) = 2114
        ParticleSizeXVSM1001000Array(16) = 2105
        ParticleSizeXVSM1001000Array(17) = 2096
        ParticleSizeXVSM1001000Array(18) = 2084
        ParticleSizeXVSM1001000Array(19) = 2069
        ParticleSizeXVSM1001000Array(20) = 2013
        ParticleSizeXVSM1001000Array(21) = 1966
        ParticleSizeXVSM1001000Array(22) = 1936
        ParticleSizeXVSM1001000Array(23) = 1903
        ParticleSizeXVSM1001000Array(24) = 1878
        ParticleSizeXVSM1001000Array(25) = 1854
        ParticleSizeXVSM1001000Array(26) = 1835
        ParticleSizeXVSM1001000Array(27) = 1817
        ParticleSizeXVSM1001000Array(28) = 1739
        ParticleSizeXVSM1001000Array(29) = 1676
        ParticleSizeXVSM1001000Array(30) = 1601
        ParticleSizeXVSM1001000Array(31) = 1545
        ParticleSizeXVSM1001000Array(32) = 1494
        ParticleSizeXVSM1001000Array(33) = 1450

        ParticleSizeXVSM1010100Array(1) = 2308
        ParticleSizeXVSM1010100Array(2) = 2022
        ParticleSizeXVSM1010100Array(3) = 1906
        ParticleSizeXVSM1010100Array(4) = 1734
        ParticleSizeXVSM1010100Array(5) = 1650
        ParticleSizeXVSM1010100Array(6) = 1615
        ParticleSizeXVSM1010100Array(7) = 1598
        ParticleSizeXVSM1010100Array(8) = 1592
        ParticleSizeXVSM1010100Array(9) = 1590
        ParticleSizeXVSM1010100Array(10) = 1595
        ParticleSizeXVSM1010100Array(11) = 1604
        ParticleSizeXVSM1010100Array(12) = 1616
        ParticleSizeXVSM1010100Array(13) = 1627
        ParticleSizeXVSM1010100Array(14) = 1638
        ParticleSizeXVSM1010100Array(15) = 1651
        ParticleSizeXVSM1010100Array(16) = 1665
        ParticleSizeXVSM1010100Array(17) = 1677
        ParticleSizeXVSM1010100Array(18) = 1694
        ParticleSizeXVSM1010100Array(19) = 1716
        ParticleSizeXVSM1010100Array(20) = 1810
        ParticleSizeXVSM1010100Array(21) = 1889
        ParticleSizeXVSM1010100Array(22) = 1936
        ParticleSizeXVSM1010100Array(23) = 1990
        ParticleSizeXVSM1010100Array(24) = 2033
        ParticleSizeXVSM1010100Array(25) = 2072
        ParticleSizeXVSM1010100Array(26) = 2105
        ParticleSizeXVSM1010100Array(27) = 2134
        ParticleSizeXVSM1010100Array(28) = 2262
        ParticleSizeXVSM1010100Array(29) = 2366
        ParticleSizeXVSM1010100Array(30) = 2489
        ParticleSizeXVSM1010100Array(31) = 2584
        ParticleSizeXVSM1010100Array(32) = 2666
        ParticleSizeXVSM1010100Array(33) = 2739

        ' P_PArray descends from 10 to 1.1, while its paired P_PArrayAsInteger rises from 298 to
        ' 3944. A larger scale position therefore maps to a smaller result.
        Dim P_PArray(20) As Single
        Dim P_PArrayAsInteger(20) As Integer

        P_PArray(1) = 10
        P_PArray(2) = 9
        P_PArray(3) = 8
        P_PArray(4) = 7
        P_PArray(5) = 6
        P_PArray(6) = 5
        P_PArray(7) = 4
        P_PArray(8) = 3.5
        P_PArray(9) = 3
        P_PArray(10) = 2.5
        P_PArray(11) = 2
        P_PArray(12) = 1.9
        P_PArray(13) = 1.8
        P_PArray(14) = 1.7
        P_PArray(15) = 1.6
        P_PArray(16) = 1.5
        P_PArray(17) = 1.4
        P_PArray(18) = 1.3
        P_PArray(19) = 1.2
        P_PArray(20) = 1.1

        P_PArrayAsInteger(1) = 298
        P_PArrayAsInteger(2) = 342
        P_PArrayAsInteger(3) = 400
        P_PArrayAsInteger(4) = 482
        P_PArrayAsInteger(5) = 588
        P_PArrayAsInteger(6) = 738
        P_PArrayAsInteger(7) = 962
        P_PArrayAsInteger(8) = 1130
        P_PArrayAsInteger(9) = 1342
        P_PArrayAsInteger(10) = 1644
        P_PArrayAsInteger(11) = 2094
        P_PArrayAsInteger(12) = 2214
        P_PArrayAsInteger(13) = 2344
        P_PArrayAsInteger(14) = 2492
        P_PArrayAsInteger(15) = 2658
        P_PArrayAsInteger(16) = 2848
        P_PArrayAsInteger(17) = 3060
        P_PArrayAsInteger(18) = 3312
        P_PArrayAsInteger(19) = 3602
        P_PArrayAsInteger(20) = 3944

        ' These 32-row arrays are searched with the particle SG, from 1.1 to 20. Both value
        ' columns rise with SG. Row 18 holds 2.65, the SG whose answer comes from the first stage
        ' alone.
        Dim LocalParticleDiaFTArray(32) As Single
        Dim LocalVSMArray_PL_VL(32) As Integer
        Dim LocalVSMArray_VL_VS(32) As Integer

        LocalParticleDiaFTArray(1) = 1.1
        LocalParticleDiaFTArray(2) = 1.15
        LocalParticleDiaFTArray(3) = 1.2
        LocalParticleDiaFTArray(4) = 1.25
        LocalParticleDiaFTArray(5) = 1.3
        LocalParticleDiaFTArray(6) = 1.4
        LocalParticleDiaFTArray(7) = 1.5
        LocalParticleDiaFTArray(8) = 1.6
        LocalParticleDiaFTArray(9) = 1.7
        LocalParticleDiaFTArray(10) = 1.8
        LocalParticleDiaFTArray(11) = 1.9
        LocalParticleDiaFTArray(12) = 2.0
        LocalParticleDiaFTArray(13) = 2.1
        LocalParticleDiaFTArray(14) = 2.2
        LocalParticleDiaFTArray(15) = 2.3
        LocalParticleDiaFTArray(16) = 2.4
        LocalParticleDiaFTArray(17) = 2.5
        LocalParticleDiaFTArray(18) = 2.65
        LocalParticleDiaFTArray(19) = 2.8
        LocalParticleDiaFTArray(20) = 3.0
        LocalParticleDiaFTArray(21) = 3.5
        LocalParticleDiaFTArray(22) = 4.0
        LocalParticleDiaFTArray(23) = 4.5
        LocalParticleDiaFTArray(24) = 5.0
        LocalParticleDiaFTArray(25) = 6.0
        LocalParticleDiaFTArray(26) = 7.0
        LocalParticleDiaFTArray(27) = 8.0
        LocalParticleDiaFTArray(28) = 9.0
        LocalParticleDiaFTArray(29) = 10.0
        LocalParticleDiaFTArray(30) = 12.0
        LocalParticleDiaFTArray(31) = 16.0
        LocalParticleDiaFTArray(32) = 20.0

        LocalVSMArray_PL_VL(1) = 804
        LocalVSMArray_PL_VL(2) = 884
        LocalVSMArray_PL_VL(3) = 982
        LocalVSMArray_PL_VL(4) = 1032
        LocalVSMArray_PL_VL(5) = 1089
        LocalVSMArray_PL_VL(6) = 1175
        LocalVSMArray_PL_VL(7) = 1251
        LocalVSMArray_PL_VL(8) = 1314
        LocalVSMArray_PL_VL(9) = 1368
        LocalVSMArray_PL_VL(10) = 1414
        LocalVSMArray_PL_VL(11) = 1453
        LocalVSMArray_PL_VL(12) = 1493
        LocalVSMArray_PL_VL(13) = 1530
        LocalVSMArray_PL_VL(14) = 1558
        LocalVSMArray_PL_VL(15) = 1590
        LocalVSMArray_PL_VL(16) = 1617
        LocalVSMArray_PL_VL(17) = 1643
        LocalVSMArray_PL_VL(18) = 1677
        LocalVSMArray_PL_VL(19) = 1710
        LocalVSMArray_PL_VL(20) = 1750
        LocalVSMArray_PL_VL(21) = 1828
        LocalVSMArray_PL_VL(22) = 1899
        LocalVSMArray_PL_VL(23) = 1954
        LocalVSMArray_PL_VL(24) = 2001
        LocalVSMArray_PL_VL(25) = 2077
        LocalVSMArray_PL_VL(26) = 2139
        LocalVSMArray_PL_VL(27) = 2187
        LocalVSMArray_PL_VL(28) = 2232
        LocalVSMArray_PL_VL(29) = 2269
        LocalVSMArray_PL_VL(30) = 2324
        LocalVSMArray_PL_VL(31) = 2411
        LocalVSMArray_PL_VL(32) = 2470

        LocalVSMArray_VL_VS(1) = 677
        LocalVSMArray_VL_VS(2) = 815
        LocalVSMArray_VL_VS(3) = 987
        LocalVSMArray_VL_VS(4) = 1076
        LocalVSMArray_VL_VS(5) = 1174
        LocalVSMArray_VL_VS(6) = 1326
        LocalVSMArray_VL_VS(7) = 1459
        LocalVSMArray_VL_VS(8) = 1568
        LocalVSMArray_VL_VS(9) = 1664
        LocalVSMArray_VL_VS(10) = 1747
        LocalVSMArray_VL_VS(11) = 1813
        LocalVSMArray_VL_VS(12) = 1886
        LocalVSMArray_VL_VS(13) = 1949
        LocalVSMArray_VL_VS(14) = 1999
        LocalVSMArray_VL_VS(15) = 2054
        LocalVSMArray_VL_VS(16) = 2103
        LocalVSMArray_VL_VS(17) = 2146
        LocalVSMArray_VL_VS(18) = 2209
        LocalVSMArray_VL_VS(19) = 2267
        LocalVSMArray_VL_VS(20) = 2338
        LocalVSMArray_VL_VS(21) = 2476
        LocalVSMArray_VL_VS(22) = 2597
        LocalVSMArray_VL_VS(23) = 2692
        LocalVSMArray_VL_VS(24) = 2774
        LocalVSMArray_VL_VS(25) = 2906
        LocalVSMArray_VL_VS(26) = 3014
        LocalVSMArray_VL_VS(27) = 3099
        LocalVSMArray_VL_VS(28) = 3178
        LocalVSMArray_VL_VS(29) = 3242
        LocalVSMArray_VL_VS(30) = 3341
        LocalVSMArray_VL_VS(31) = 3493
        LocalVSMArray_VL_VS(32) = 3600

        ' This second scale runs in the opposite direction, descending from 4119 to 473. It pairs
        ' row by row with the same P_PArray values and is used only in the non-2.65 branch.
        Dim P_PArrayVS(20) As Integer
        P_PArrayVS(1) = 4119
        P_PArrayVS(2) = 4075
        P_PArrayVS(3) = 4017
        P_PArrayVS(4) = 3935
        P_PArrayVS(5) = 3829
        P_PArrayVS(6) = 3679
        P_PArrayVS(7) = 3455
        P_PArrayVS(8) = 3287
        P_PArrayVS(9) = 3075
        P_PArrayVS(10) = 2773
        P_PArrayVS(11) = 2323
        P_PArrayVS(12) = 2203
        P_PArrayVS(13) = 2073
        P_PArrayVS(14) = 1925
        P_PArrayVS(15) = 1759
        P_PArrayVS(16) = 1569
        P_PArrayVS(17) = 1357
        P_PArrayVS(18) = 1105
        P_PArrayVS(19) = 815
        P_PArrayVS(20) = 473


        ' These are declared Single but are used as array indexes, which Option Strict Off
        ' converts implicitly.
        Dim CurrentIndex As Single
        Dim PreviousIndex As Single

        Dim DiaInterpVal As Single
        Dim ParticleSizeVSMValInPL_VL As Single
        Dim PVSMVal As Single
        Dim PVSMValFromPL_VL As Single
        Dim PVSMValFromVL_VS As Single
        Dim PVSMInterpFromSGVSM1001000 As Single
        Dim SGLineSlope As Single
        Dim VSMInterpFromSGVSM1010100 As Single
        Dim PVSMInterpFromSGVSM1010100 As Single

        'First find value of PVSM, based on pipe diameter and particle size
        'Interpolate on pipe diameter
        'First find cells that pipe diameter will fall between
        CurrentIndex = FindIndexJustAfterSingle(LocalPipeDiaMeters, DiaArray, 36, False)
        ' When the search returns 1, the index is raised to 2, so the first two rows are used and
        ' PreviousIndex never lands on the unused element 0.
        If CurrentIndex = 1 Then CurrentIndex = 2
        PreviousIndex = CurrentIndex - 1

        'Use these cells to Inerpolate to find VSM at pipe diameter for particle size of 0.15 mm
        DiaInterpVal = Interpolate_Y(LocalPipeDiaMeters, DiaArray(PreviousIndex), DiaArray(CurrentIndex), VSMArray(PreviousIndex), VSMArray(CurrentIndex))

        'Do the same thing for particle size
        'Find cells that particle size will fall between
        CurrentIndex = FindIndexJustAfterSingle(LocalParticleSize, ParticleSizeArray, 33, False)
        ' Particle size gets the same clamp. Both particle-size columns below are read with this
        ' one pair of indexes.
        If CurrentIndex = 1 Then CurrentIndex = 2
        PreviousIndex = CurrentIndex - 1


        'Use these cells to interpolate to find VSM for particle size
        ParticleSizeVSMValInPL_VL = Interpolate_Y(LocalParticleSize, ParticleSizeArray(PreviousIndex), _
                                                  ParticleSizeArray(CurrentIndex), _
                                                  ParticleSizeXVSM1001000Array(PreviousIndex), _
                                                  ParticleSizeXVSM1001000Array(CurrentIndex))

        'Now find the Vsm for the other values of diameter
        PVSMValFromVL_VS = Interpolate_Y(LocalParticleSize, ParticleSizeArray(PreviousIndex), _
                                          ParticleSizeArray(CurrentIndex), _
                                          ParticleSizeXVSM1010100Array(PreviousIndex), _
                                          ParticleSizeXVSM1010100Array(CurrentIndex))

        'First Interpolate for PVSM
        '--------------------------
        SGLineSlope = (PVSMValFromVL_VS - DiaInterpVal) / (ParticleSizeVSMValInPL_VL - 326.0F)

        ' The slope spans from DiaInterpVal to PVSMValFromVL_VS over the vertical distance from
        ' 326 to ParticleSizeVSMValInPL_VL, and it is then projected across 3027 - 326 = 2701.
        ' With DiaInterpVal 2000, ParticleSizeVSMValInPL_VL 2200 and PVSMValFromVL_VS 1600, slope
        ' = -400 / 1874 ≈ -0.2134 and PVSMVal ≈ 2000 - 576.5 = 1423.5. The 1001000 column spans
        ' 1450 to 2350, so the divisor stays well above zero.
        PVSMVal = SGLineSlope * (3027.0F - 326.0F) + DiaInterpVal

        'now find index just after PVSM
        'P_PVSM
        CurrentIndex = FindIndexJustAfterInteger(PVSMVal, P_PArrayAsInteger, 20, False)
        'since PVSM is bigger as you go toward the "front" of the array, clamp at indexes start at 1. 
        If CurrentIndex = 1 Then CurrentIndex = 2
        ' Continuing the example, 1423.5 lies between 1342 and 1644 (rows 9 and 10), whose
        ' P_PArray values are 3 and 2.5.
        PreviousIndex = CurrentIndex - 1

        'Use index to find PvsmVsmInterpFromParticleSize1001000
        PVSMInterpFromSGVSM1001000 = Interpolate_Y(PVSMVal, P_PArrayAsInteger(PreviousIndex), P_PArrayAsInteger(CurrentIndex), _
                                                   P_PArray(PreviousIndex), P_PArray(CurrentIndex))

        'If particle SG is 2.65, the value just found is the result
        If NearRealNumbers(LocalParticleSG, 2.65, 0.99999) Then
            ' The tolerance check makes SG values close to 2.65 skip the second stage entirely.
            GetVSMFromNomograph = PVSMInterpFromSGVSM1001000
        Else
            'find LocalParticleSG in array LocalParticleDiaFTArray
            CurrentIndex = FindIndexJustAfterSingle(LocalParticleSG, LocalParticleDiaFTArray, 32, False)
            ' The SG index gets the same clamp to 2, and both SG columns are read at this one pair
            ' of rows.
            If CurrentIndex = 1 Then CurrentIndex = 2
            PreviousIndex = CurrentIndex - 1
            'Use index to interpolate VSMInterpFromSGVSM1010100
            VSMInterpFromSGVSM1010100 = Interpolate_Y(LocalParticleSG, LocalParticleDiaFTArray(PreviousIndex), _
                                                      LocalParticleDiaFTArray(CurrentIndex), _
                                                      LocalVSMArray_PL_VL(PreviousIndex), _
                                                      LocalVSMArray_PL_VL(CurrentIndex))

            'then find another PVSM offfor VSM point in 1010100 line
            'first interpolate y for PVSMValFromVS
            PVSMInterpFromSGVSM1010100 = Interpolate_Y(LocalParticleSG, LocalParticleDiaFTArray(PreviousIndex), _
                                                       LocalParticleDiaFTArray(CurrentIndex), _
                                                       LocalVSMArray_VL_VS(PreviousIndex), _
                                                       LocalVSMArray_VL_VS(CurrentIndex))


            'Get slope of (PVSMInterpFromSGVSM1010100, VSMInterpFromSGVSM1010100) 
            '(PVSMVal, 326)
            SGLineSlope = (PVSMInterpFromSGVSM1010100 - PVSMVal) / _
                ((VSMInterpFromSGVSM1010100 - 326.0F))

            'Use slope to find PVSM at VSM 3027
            PVSMValFromPL_VL = SGLineSlope * ((3027.0F - 326.0F)) + PVSMVal
            'result may be bigger at the end of the line toward the "back of this part of the array
            CurrentIndex = FindIndexJustAfterInteger(PVSMValFromPL_VL, P_PArrayVS, 20, True)
            'Must clamp at second value, since clamping at last value (1105) may not be able to be 
            'interpreted as P_PVSM first (could be 1777 up to 5000)
            If CurrentIndex = 1 Then CurrentIndex = 2
            ' The second line runs from (PVSMVal, 326) to the SG column point and is projected
            ' across 2701. Taking the SG 2.0 row values 1493 and 1886 with PVSMVal 1423.5 gives
            ' slope ≈ 462.5 / 1167 ≈ 0.3963 and PVSMValFromPL_VL ≈ 1423.5 + 1070.5 = 2494. That
            ' value lies between 2773 and 2323 (rows 10 and 11), whose P_PArray values are 2.5 and
            ' 2. The PL_VL column stays at 804 or above, so the divisor is positive.
            PreviousIndex = CurrentIndex - 1
            'use index to interpolate VSM
            GetVSMFromNomograph = Interpolate_Y(PVSMValFromPL_VL, P_PArrayVS(PreviousIndex), _
                                                P_PArrayVS(CurrentIndex), _
                                                P_PArray(PreviousIndex), _
                                                P_PArray(CurrentIndex))

        End If

    End Function

    ''' <summary>
    ''' A leg adds its flow when the sign of its reference in the junction list matches the sign of
    ''' its flow, and subtracts it otherwise. The absolute value is returned, so the direction of
    ''' any imbalance is lost. Zero flow has Sign 0, matches neither + nor -, and subtracts zero, so
    ''' it has no effect. For example, leg +3 with flow 5 and leg -4 with flow 5 give 5 - 5 = 0.
    ''' </summary>
    Private Function SumFlowAtJct(ByRef JctIndex As Integer) As Single

        'Local Declarations
        '------------------
        Dim JctLegNum As Integer
        Dim ThisLegNum As Integer
        Dim ThisLegObj As CLegObject
        Dim TempSum As Single

        'Code
        TempSum = 0
        'Find the leg in the jct legs list
        For JctLegNum = 1 To JctObj(JctIndex).NumLegsAtJct
            ' The sign of the entry in LegsAtJctSigned gives the leg's orientation at this
            ' junction, and its absolute value is the index into SolverLegObj.
            ThisLegNum = JctObj(JctIndex).LegsAtJctSigned(JctLegNum)
            ThisLegObj = SolverLegObj(Abs(ThisLegNum))
            'Match signs with the reference direction for the leg
            If Sign(ThisLegNum) = Sign(ThisLegObj.FlowLeg) Then
                TempSum = TempSum + Abs(ThisLegObj.FlowLeg)
            Else
                TempSum = TempSum - Abs(ThisLegObj.FlowLeg)
            End If
            ThisLegObj = Nothing
        Next
        SumFlowAtJct = Abs(TempSum)
    End Function

#End Region

End Module
