Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Imports C1.Win.C1Chart
Imports Northwoods.Go
Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraTreeList

Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard

Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form



#Region "Fill in the Transient List Subroutines - used for all data types (most forms) "

    Private Sub LoadTransientObjects()

        'Subroutine to fill list boxes appropriately
        Dim ObjType As objtypesEnum = CType(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value, objtypesEnum)
        ' A negative type value means there is nothing to load.
        If ObjType < 0 Then
            Exit Sub
        End If

        'Plot list should be enabled and drawn only if the object exists thus far in the transient
        Select Case ObjType
            Case objtypesEnum.objtypePipeTransient
                LoadPipesIntoList(chklst_XTSObjects, False, True, False)
            Case objtypesEnum.objtypeJctTransient
                LoadJctsIntoList(chklst_XTSObjects, 0, False, 0, True, False, True, True)
            Case objtypesEnum.objtypePumpTransient
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypePumpTransient, False, 0, True, False, True, False)
            Case objtypesEnum.objtypeValveTransient
                ' Valves and the CV, PRV, FCV and PSV types all go into the one list.
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypeValveTransient, False, 0, True, False, True, False)
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypeCVTransient, False, 0, True, False, False, False)
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypePRVTransient, False, 0, True, False, False, False)
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypeFCVTransient, False, 0, True, False, False, False)
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypePSVTransient, False, 0, True, False, False, False)
            Case objtypesEnum.objtypeHexTransient
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypeHexTransient, False, 0, True, False, True, False)
            Case objtypesEnum.objtypeTankTransient
                LoadJctsIntoList(chklst_XTSObjects, objtypesEnum.objtypeTankTransient, False, 0, True, False, True, False)
            Case Else
                WriteLog() 'THIS SHOULD NOT HAPPEN
        End Select

    End Sub

    Private Function GetObjectTypeText(ByRef ObjType As objtypesEnum) As String
        Select Case ObjType
            Case objtypesEnum.objtypePipeTransient
                GetObjectTypeText = "Pipes"
            Case objtypesEnum.objtypeJctTransient
                GetObjectTypeText = "Junctions"
            Case objtypesEnum.objtypePumpTransient
                GetObjectTypeText = "Pumps"
            Case objtypesEnum.objtypeValveTransient
                GetObjectTypeText = "Valves"
            Case objtypesEnum.objtypeHexTransient
                GetObjectTypeText = "Heat Exchangers"
            Case objtypesEnum.objtypeTankTransient
                GetObjectTypeText = "Reservoirs"
            ' For other types, this logs the problem and returns Nothing.
            Case Else
                WriteLog() 'THIS SHOULD NOT HAPPEN
        End Select
    End Function

    Private Sub MakeBackUpTransientListSelectionStatus()
        Dim m As Integer
        With chklst_XTSObjects
            If .Items.Count = 0 Then Exit Sub
            'plot list is 1 based, so add 1 to item number to get index into backup array generated here
            NumBackUpTransientListSelectionStatus = .Items.Count
            ' The array is sized Count + 1 and filled from index 1; index 0 is never used. An
            ' empty list leaves the previous backup unchanged.
            ReDim BackUpTransientListSelectionStatus(NumBackUpTransientListSelectionStatus)
            For m = 0 To .Items.Count - 1
                BackUpTransientListSelectionStatus(m + 1) = .GetItemChecked(m)
            Next
        End With
    End Sub

    Private Sub ClearBackUpTransientListSelectionStatus()
        NumBackUpTransientListSelectionStatus = MaxAllowedJcts
        ' All entries are False, so a later restore unchecks every item, for up to MaxAllowedJcts
        ' items.
        ReDim BackUpTransientListSelectionStatus(NumBackUpTransientListSelectionStatus)
    End Sub

    Public Sub SelectBackUpTransientListSelectionStatus()
        Dim m As Integer
        With chklst_XTSObjects
            If .Items.Count = 0 Then Exit Sub
            For m = 0 To .Items.Count - 1
                ' Items beyond the backup length keep their current check state.
                If m + 1 > NumBackUpTransientListSelectionStatus Then Exit For
                .SetItemChecked(m, BackUpTransientListSelectionStatus(m + 1))
            Next
        End With
    End Sub

#End Region 'Fill in the transient list subroutines

#Region "Dirty Flag and Composite Curve Functions & Subroutines..."

    Private Property DirtySet() As Boolean
        Get
            DirtySet = mvarDirtySet
        End Get
        Set(ByVal value As Boolean)

            mvarDirtySet = value
            ' The graph list selection is cleared only while DirtyActive is set. Setting the flag
            ' to False never touches it.
            If (mvarDirtySet) And (DirtyActive) Then

                'Clear the graph list selection when the form state becomes dirty
                FORMMDI.GraphList.lst_Current.SelectedNode = Nothing
            End If
        End Set
    End Property

    Private Function CheckPumpCurvesIdentical() As Boolean

        'Function to check that the selected pumps have usable and identical head data
        Dim PumpIndex As Integer
        Dim JpNum As Integer
        Dim AvgMDotPump As Double
        Dim PipeIndex As Integer
        Dim NumPumpsInCurve As Integer
        Dim PumpJctIndex() As Integer

        'Composite curve is only needed IF the following conditions are TRUE
        'a Pump has data (a configuration is defined)
        'b Multiple pumps in parallel are selected for the pump head vs. flow curve

        'Load the index for pumps that will be part of the composite curve (based on user selection)
        'The user is restricted to pumps that have the same data
        'Note that pump index and pump junction index may not be the same thing!
        NumPumpsInCurve = chklst_PvSMultiplePumps.CheckedItems.Count()

        ' With no pumps checked, the result is False.
        Select Case NumPumpsInCurve
            Case 0
                CheckPumpCurvesIdentical = False
            Case 1
                'If only one pump, its DP data are the same for the operating condition defined
                'However, a single pump must have data
                CheckPumpCurvesIdentical = True
                ' This single-pump branch fills PumpJctIndex from index 0, unlike the multi-pump
                ' branch.
                ReDim PumpJctIndex(NumPumpsInCurve)
                JpNum = 0
                Dim Item As AFTListItem 'Declared before loop
                For Each Item In chklst_PvSMultiplePumps.CheckedItems()
                    PumpJctIndex(JpNum) = JctIndexFromTag(Item.Value)
                    ' A pump without multiway data or with no current configuration cannot be
                    ' graphed.
                    If (Not (JctObj(PumpJctIndex(JpNum)).JPump.PumpType = pumptypesEnum.multiwaypump)) Or _
                       (JctObj(PumpJctIndex(JpNum)).JPump.CurrentConfig = 0) Then
                        'Bad pump data detected
                        CheckPumpCurvesIdentical = False
                        Exit Function
                    End If
                    JpNum = JpNum + 1
                Next
            Case Else
                ReDim PumpJctIndex(NumPumpsInCurve)
                JpNum = 0
                With chklst_PvSMultiplePumps
                    ' JpNum is raised before storing, so PumpJctIndex is filled from index 1,
                    ' which the averaging loop relies on.
                    For PumpIndex = 0 To .Items.Count - 1
                        If .GetItemChecked(PumpIndex) Then
                            JpNum = JpNum + 1
                            PumpJctIndex(JpNum) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(PumpIndex).Value)
                            'Bad pump data detected
                            If (Not (JctObj(PumpJctIndex(JpNum)).JPump.PumpType = pumptypesEnum.multiwaypump)) Or _
                               (JctObj(PumpJctIndex(JpNum)).JPump.CurrentConfig = 0) Then
                                CheckPumpCurvesIdentical = False
                                Exit Function
                            End If
                        End If
                    Next
                End With
                'Compare the head data at the average pump flow
                AvgMDotPump = 0
                For JpNum = 1 To NumPumpsInCurve
                    ' Abs is taken because the stored pipe index can be negative. The flows are
                    ' averaged, for example 20 and 30 give 25.
                    PipeIndex = Math.Abs(JctObj(PumpJctIndex(JpNum)).PipeIndex(1))
                    AvgMDotPump = AvgMDotPump + PipeObj(PipeIndex).OutputFlowPipe
                Next
                AvgMDotPump = AvgMDotPump / NumPumpsInCurve
                CheckPumpCurvesIdentical = True 'unless disproved below
                ' Each pump is compared with the one before it, so a single mismatch fails the
                ' whole set.
                For JpNum = 2 To NumPumpsInCurve
                    If Not PumpConfigurationHeadDataAreSame(PumpJctIndex(JpNum), PumpJctIndex(JpNum - 1), AvgMDotPump, pumpconfigsEnum.compositeconfig) Then
                        'Bad pump data detected
                        CheckPumpCurvesIdentical = False
                        Exit For
                    End If
                Next
        End Select

    End Function

    Private Function EfficiencyCurveExists() As Boolean

        'Given the data that is being set up for graphing see if
        'the pump data that would be graphed contains an efficiency vs. flow
        'data set

        Dim JpNum As Integer
        Dim JPump As CJctPump
        Dim NumPumpsInCurve As Integer
        Dim PumpJctIndex() As Integer

        'This routine should only be called from a valid situtation when
        'the user has asked to see the pump head vs. flow curve or the pump efficiency vs. flow curve
        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0
                'First check that the pump is selected for the single pump head vs flow or efficiency vs flow
                If lst_PvSSinglePumps.SelectedIndex < 0 Then
                    EfficiencyCurveExists = False
                    Exit Function
                End If
                ReDim PumpJctIndex(1)
                PumpJctIndex(1) = JctIndexFromTag(lst_PvSSinglePumps.Items(lst_PvSSinglePumps.SelectedIndex).Value)
                JPump = JctObj(PumpJctIndex(1)).JPump
                If (Not (JPump.PumpType = pumptypesEnum.multiwaypump)) Or _
                   (JPump.CurrentConfig = 0) Then
                    'The pump data must be available
                    EfficiencyCurveExists = False
                    Exit Function
                Else
                    EfficiencyCurveExists = JPump.PumpConfig(JPump.CurrentConfig).EfficiencyDataExists
                End If
            ' For multiple pumps, efficiency data must match across all of them, because one
            ' efficiency curve is drawn for the combined flow.
            Case 1, 2
                NumPumpsInCurve = chklst_PvSMultiplePumps.CheckedItems.Count()
                If NumPumpsInCurve = 0 Then
                    'Error condition - do not go further
                    EfficiencyCurveExists = False
                    Exit Function
                End If
                'In this case, the pump efficiency data
                'must be identical across all pumps. This is required
                'since the efficiiency verus flow curve is generated
                'for mdot pump, only.
                If Not CheckEfficiencyCurvesIdentical() Then
                    EfficiencyCurveExists = False
                    Exit Function
                End If
                EfficiencyCurveExists = True
        End Select

    End Function

    Private Sub CreateCompositePumpCurve(ByRef PumpJctIndex() As Integer, _
                                         ByRef NumPumpsInCurve As Integer, _
                                         ByRef Speed() As Single, _
                                         ByRef FactorDPFromPSID() As Single, _
                                         ByRef FactorFlowToMDot() As Single, _
                                         ByRef ErrFlag As Boolean, _
                                         Optional ByRef LocalNumPointsInCompositePumpCurve As Integer = 200, _
                                         Optional ByVal ShowCorrectedCurves As Boolean = False, _
                                         Optional ByRef HToP() As Single = Nothing)

        Dim PumpsAreApparentlyOff As Boolean
        Dim StrBuff As String
        Dim ExplanationText As String

        Dim CompFlow() As Single 'Array of flows associated with composite curve points 
        Dim CompHead() As Single 'Array of dps associated with composite curve points 
        Dim Dp As Single 'Temporary variables used in this subroutine
        Dim PumpShutoffDp() As Single 'Temporary variables used in this subroutine
        Dim JpIndex As Integer
        Dim JpNum As Integer
        Dim PacketIndex As Integer
        Dim NumPackets As Integer
        Dim GuessFlow(,) As Single
        Dim ActualPumpFraction(,) As Single
        Dim mDot As Single
        Dim NumTurnedOff As Integer
        Dim NumPtsInCurve As Integer

        Dim PumpStationIndex() As Integer

        ReDim PumpStationIndex(NumPumpsInCurve)

        PumpsAreApparentlyOff = False

        ' Explanation text is built only when EXE_Mode is off. It is appended to
        ' CurveExplanationString, which this routine never clears.
        If Not EXE_Mode Then PumpsAreApparentlyOff = True

        CompositePumpCurveData = New CRawDataSet
		With CompositePumpCurveData
            ' Y group 1 is the composite head. Groups 2 to N+1 hold each pump's flow fraction,
            ' matching the AddXYData calls below.
            .ResetNumYGroups(NumPumpsInCurve + 1) 'Index coming in for looping
        End With

        If ShowCorrectedCurves = True Then
            CompositePumpCurveDataMod = New CRawDataSet
            With CompositePumpCurveDataMod
                .ResetNumYGroups(NumPumpsInCurve + 1) 'Index coming in for looping
            End With
        End If
        ExplanationText = ""

        ' With fewer than two pumps, the data sets created above stay empty.
        If NumPumpsInCurve <= 1 Then

            'This should not happen
            WriteLog() 'THIS SHOULD NOT HAPPEN
            Exit Sub
        Else
            ' At least 5 points are used. The argument is ByRef, so the caller's count is raised
            ' as well.
            If LocalNumPointsInCompositePumpCurve < 5 Then LocalNumPointsInCompositePumpCurve = 5
            NumPackets = LocalNumPointsInCompositePumpCurve

            'Array to hold flow of mDot and involved pumps
            ReDim CompFlow(NumPackets)
            ReDim CompHead(NumPackets)
            ReDim GuessFlow(NumPumpsInCurve, NumPackets)
            ReDim ActualPumpFraction(NumPumpsInCurve, NumPackets)
            ReDim PumpShutoffDp(NumPumpsInCurve)

            If PumpsAreApparentlyOff Then
                CurveExplanationString = CurveExplanationString + vbCrLf
                If ShowCorrectedCurves = False Then
                    StrBuff = "*** Creating Composite Pump Curve ***"
                Else
                    StrBuff = "*** Creating Corrected Composite Pump Curve ***"
                End If
                CurveExplanationString = CurveExplanationString + vbCrLf & StrBuff
                CurveExplanationString = CurveExplanationString + vbCrLf
            End If

            'Load the corresponding pump stations in order to obtain piping pressure data to subtract from graph
            If EnableMisaVoFeatures = True And ShowCorrectedCurves = True Then
                For JpNum = 1 To NumPumpsInCurve
                    PumpStationIndex(JpNum) = GetPumpStationIndex(PumpJctIndex(JpNum))
                Next
            End If

            If PumpsAreApparentlyOff Then
                StrBuff = "Shutoff Pressure/Head"
                CurveExplanationString = CurveExplanationString + vbCrLf & StrBuff
            End If


            'Find the shutoff pressure of each pump at zero flow; the highest
            'of these sets the top of the composite curve

            Dim MaxFlow As Single = 0
            For JpNum = 1 To NumPumpsInCurve

                JpIndex = PumpJctIndex(JpNum)
                ' Pump dP at zero flow is the shutoff pressure.
                Dp = PumpDP(JpIndex, 0, True, False, Speed(JpNum), False, False, -1)
                PumpShutoffDp(JpNum) = Dp
                If PumpsAreApparentlyOff Then
                    Dim str() As String = {vbTab, JctObj(PumpJctIndex(JpNum)).NumberAndName(True, 1, True), "  ", _
                           FormattedNumber(Dp, Dp, Dp, -1), " psid (", _
                           FormattedNumber(Dp * FactorDPFromPSID(JpNum), Dp * FactorDPFromPSID(JpNum), Dp * FactorDPFromPSID(JpNum), -1), ")"}
                    StrBuff = String.Concat(str)
                    CurveExplanationString = CurveExplanationString + vbCrLf & StrBuff
                End If

                ' MaxFlow ends up holding the highest shutoff dP, not a flow. It is the top of the
                ' composite curve.
                MaxFlow = CSng(Maximum(MaxFlow, Dp))

            Next JpNum

            NumTurnedOff = 1

            If PumpsAreApparentlyOff Then
                CurveExplanationString = CurveExplanationString + vbCrLf
                If ShowCorrectedCurves = False Then
                    StrBuff = "dP(psid), [mdot, split], CompFlow (graph units), CompHead (graph units)"
                Else
                    StrBuff = "dP(psid), [mdot, split, dPmod], CompFlow (graph units), CompHead (graph units)"
                End If
                CurveExplanationString = CurveExplanationString + vbCrLf & StrBuff
            End If

            'DP goes from the highest shutoff pressure down to zero
            For PacketIndex = NumPackets To 0 Step -1

                ' Dp steps evenly from the highest shutoff dP down to zero. For example, with 200
                ' packets and a 100 psid top, packet 150 gives 75 psid. VB "/" yields a Double
                ' here, so the integer ratio is not truncated.
                Dp = CSng(PacketIndex / NumPackets * MaxFlow)
                If PumpsAreApparentlyOff Then StrBuff = Dp.ToString()
                'Now load head and flows for each pump
                For JpNum = 1 To NumPumpsInCurve

                    JpIndex = PumpJctIndex(JpNum)
                    ' A pump at its shutoff dP delivers zero flow. Above shutoff it is marked -1,
                    ' meaning it delivers nothing at this dP.
                    If NearRealNumbers(PumpShutoffDp(JpNum), Dp, 0.99999) Then
                        GuessFlow(JpNum, PacketIndex) = 0.0#
                    ElseIf Dp >= PumpShutoffDp(JpNum) Then
                        GuessFlow(JpNum, PacketIndex) = -1.0#
                    ElseIf PacketIndex = NumPackets Then
                        'Initial condition
                        GuessFlow(JpNum, PacketIndex) = FindPumpFlowForGivenDP(JpIndex, Speed(JpNum), Dp, ErrFlag)
                    Else
                        If ShowCorrectedCurves = True Then

                            ' Packets run from high dP to low, so PacketIndex + 1 holds this
                            ' pump's solution at the previous, higher dP. That solution is used as
                            ' the starting guess.
                            GuessFlow(JpNum, PacketIndex) = FindPumpFlowForGivenDP(JpIndex, Speed(JpNum), Dp, ErrFlag, GuessFlow(JpNum, PacketIndex + 1), ShowCorrectedCurves, PumpStationInfo(PumpStationIndex(JpNum)).PumpStationPipingdP)

                        Else
                            GuessFlow(JpNum, PacketIndex) = FindPumpFlowForGivenDP(JpIndex, Speed(JpNum), Dp, ErrFlag, GuessFlow(JpNum, PacketIndex + 1))
                        End If
                    End If
                    ' Head is summed in graph units and then averaged over all pumps. With equal
                    ' factors this equals Dp times the factor, for example 10 psid × 2.31 = 23.1.
                    CompHead(PacketIndex) = CompHead(PacketIndex) + Dp * FactorDPFromPSID(JpNum)
                    ' Only positive flows count toward the combined flow. Each flow is divided by
                    ' FactorFlowToMDot to put it in graph units.
                    If GuessFlow(JpNum, PacketIndex) > 0 Then _
                       CompFlow(PacketIndex) = CompFlow(PacketIndex) + GuessFlow(JpNum, PacketIndex) / FactorFlowToMDot(JpNum)
                Next JpNum
                CompHead(PacketIndex) = CompHead(PacketIndex) / NumPumpsInCurve
                ' NumTurnedOff starts at 1 so the first packet is counted. Dp only falls, so once
                ' every pump runs, none can turn off again and the recount is skipped.
                If NumTurnedOff > 0 Then
                    NumTurnedOff = 0
                    For JpNum = 1 To NumPumpsInCurve
                        If GuessFlow(JpNum, PacketIndex) < 0 Then NumTurnedOff = NumTurnedOff + 1
                    Next JpNum
                End If
                For JpNum = 1 To NumPumpsInCurve
                    If GuessFlow(JpNum, PacketIndex) < 0 Then
                        ActualPumpFraction(JpNum, PacketIndex) = -1
                    ElseIf CompFlow(PacketIndex) = 0 Then
                        ' At zero combined flow, the split is shared equally among running pumps.
                        ActualPumpFraction(JpNum, PacketIndex) = 1.0# / (NumPumpsInCurve - NumTurnedOff)
                    ElseIf (NumPumpsInCurve - NumTurnedOff) = 1 Then
                        ActualPumpFraction(JpNum, PacketIndex) = 1
                    Else
                        ' Each pump's share of combined flow. For example, flows of 30 and 10 give
                        ' 0.75 and 0.25.
                        ActualPumpFraction(JpNum, PacketIndex) = GuessFlow(JpNum, PacketIndex) / FactorFlowToMDot(JpNum) / CompFlow(PacketIndex)
                    End If
                    If PumpsAreApparentlyOff Then
                        StrBuff = StrBuff & ",    " & GuessFlow(JpNum, PacketIndex).ToString & ", " & _
                                        ActualPumpFraction(JpNum, PacketIndex).ToString
                        If ShowCorrectedCurves = True Then

                            StrBuff = StrBuff & ", " & PumpStationInfo(PumpStationIndex(JpNum)).PumpStationPipingdP.GetInterpolatedValue(GuessFlow(JpNum, PacketIndex), 1, True, False, 0).ToString

                        End If
                    End If
                Next JpNum
                If PumpsAreApparentlyOff Then
                    StrBuff = StrBuff & ",    " & CompFlow(PacketIndex).ToString & ", " & _
                                        CompHead(PacketIndex).ToString
                    CurveExplanationString = CurveExplanationString + vbCrLf & StrBuff
                End If
            Next PacketIndex

            If ShowCorrectedCurves = True Then

                CompositePumpCurveDataMod.ClearAllXYData() 'Copy value over

                For PacketIndex = NumPackets To 0 Step -1
                    ' Points are added from shutoff down to zero dP, that is, in order of rising
                    ' flow.
                    CompositePumpCurveDataMod.AddXYData(CompFlow(PacketIndex), CompHead(PacketIndex), 1, 0, False)
                    For JpNum = 1 To NumPumpsInCurve
                        CompositePumpCurveDataMod.AddXYData(CompFlow(PacketIndex), ActualPumpFraction(JpNum, PacketIndex), _
                                                      JpNum + 1, -1, False)
                    Next JpNum
                Next PacketIndex

            Else

                CompositePumpCurveData.ClearAllXYData() 'Copy value over

                For PacketIndex = NumPackets To 0 Step -1
                    CompositePumpCurveData.AddXYData(CompFlow(PacketIndex), CompHead(PacketIndex), 1, 0, False)
                    For JpNum = 1 To NumPumpsInCurve
                        CompositePumpCurveData.AddXYData(CompFlow(PacketIndex), ActualPumpFraction(JpNum, PacketIndex), _
                                                      JpNum + 1, -1, False)
                    Next JpNum
                Next PacketIndex

            End If

        End If

    End Sub

    Private Function FindPumpFlowForGivenDP(ByRef JctIndex As Integer, _
                                            ByRef Speed As Single, _
                                            ByRef DpTarget As Single, _
                                            ByRef ErrFlag As Boolean, _
                                            Optional ByRef FlowGuess As Single = 0.0#, _
                                            Optional ByRef ShowCorrectedCurves As Boolean = False, _
                                            Optional ByRef PumpStationPipingdP As CRawDataSet = Nothing) As Single

        'Called by the composite pump curve builder only!

        'Subroutine to find pump flow for a given Dp for the given pump at Speed
        'using simple iteration
        'Note that the flow is in internal units (m3/s) and Dp in internal units
        'of psid in the current pressure system.
        Dim OldDp As Double
        Dim TempDpP As Double
        Dim TempDpM As Double
        Dim SubT As Double
        Dim FlowP As Double
        Dim FlowM As Double
        Dim NumTries As Integer
        Dim Dp As Double
        Dim ErrMsg As String

        Dim SubPercent As Single
        Dim Percent As Single 'Current percent difference (loop-to-loop)
        Dim PerCrit As Integer 'Maximum number of iterations
        Dim SumTries As Integer
        Dim Relax As Single

        SubPercent = 1.0E-03
        Percent = 1000.0#
        PerCrit = 5000
        Relax = 0.1

        ErrFlag = False 'Initialize this function to false
        ' A zero or negative guess (a shut-off or off pump from the previous point) is replaced by
        ' 0.01. FlowGuess is ByRef, so the caller's variable can change too.
        If FlowGuess <= 0 Then FlowGuess = 0.01
        Dim CurrentFlow As Double = FlowGuess
        SumTries = 0
        ' The loop stops when the relative change in flow falls below 0.001, or after 5000 outer
        ' iterations.
        Do Until (Percent < SubPercent) Or (SumTries > PerCrit)

            CommonNumbers.Incr(SumTries)

            'This first value of old Dp is to be retrieved from the previous step
            OldDp = CSng(CurrentFlow)
            'Secant method
            NumTries = 0
            Do

                NumTries = NumTries + 1
                'First calculate Dp at the guess flow
                TempDpP = PumpDP(JctIndex, CurrentFlow, True, False, Speed, False, False, -1) - DpTarget
                If ShowCorrectedCurves = True Then
                    TempDpP = TempDpP - PumpStationPipingdP.GetInterpolatedValue(CurrentFlow, 1, True, False, 0)
                End If

                ' The slope comes from a central difference at ±1% of the current flow. For
                ' example, a flow of 2 uses 2.02 and 1.98, a spacing of 0.04.
                FlowP = CurrentFlow * 1.01
                FlowM = CurrentFlow * 0.99

                'Calculate Dp at small intervals on either side of guess flow
                SubT = PumpDP(JctIndex, FlowP, True, False, Speed, False, False, -1)
                TempDpM = PumpDP(JctIndex, FlowM, True, False, Speed, False, False, -1)
                If ShowCorrectedCurves = True Then
                    SubT = SubT - PumpStationPipingdP.GetInterpolatedValue(FlowP, 1, True, False, 0)
                    TempDpM = TempDpM - PumpStationPipingdP.GetInterpolatedValue(FlowM, 1, True, False, 0)
                End If

                'Secant algorithm - below
                Dp = (SubT - TempDpM) / (FlowP - FlowM)
                ' A flat region gives a zero slope, and dividing by it below would blow up, so the
                ' interval is widened to ±10%.
                If (NearRealNumbers(Dp, 0.0#, 0.99999)) Then

                    'Slope is zero - retry with wider intervals
                    FlowP = CurrentFlow * 1.1
                    FlowM = CurrentFlow * 0.9

                    SubT = PumpDP(JctIndex, FlowP, True, False, Speed, False, False, -1)
                    TempDpM = PumpDP(JctIndex, FlowM, True, False, Speed, False, False, -1)
                    If ShowCorrectedCurves = True Then
                        SubT = SubT - PumpStationPipingdP.GetInterpolatedValue(FlowP, 1, True, False, 0)
                        TempDpM = TempDpM - PumpStationPipingdP.GetInterpolatedValue(FlowM, 1, True, False, 0)
                    End If

                    'Secant algorithm - below
                    Dp = (SubT - TempDpM) / (FlowP - FlowM)


                    ' If the curve is still flat and the start was the 0.01 default, the search
                    ' restarts from the flow in the pump's second connected pipe.
                    If NearRealNumbers(Dp, 0.0#, 0.99999) And NearRealNumbers(FlowGuess, 0.01, 0.99999) Then

                        'Try again starting from the pump's current output flow
                        CurrentFlow = PipeObj(Math.Abs(JctObj(JctIndex).PipeIndex(2))).OutputFlowPipe

                        FlowP = CurrentFlow * 1.1
                        FlowM = CurrentFlow * 0.9

                        SubT = PumpDP(JctIndex, FlowP, True, False, Speed, False, False, -1)
                        TempDpM = PumpDP(JctIndex, FlowM, True, False, Speed, False, False, -1)
                        If ShowCorrectedCurves = True Then
                            SubT = SubT - PumpStationPipingdP.GetInterpolatedValue(FlowP, 1, True, False, 0)
                            TempDpM = TempDpM - PumpStationPipingdP.GetInterpolatedValue(FlowM, 1, True, False, 0)
                        End If

                        'Secant algorithm - below
                        Dp = (SubT - TempDpM) / (FlowP - FlowM)
                    End If

                    ' The user is told about the flat region, ErrFlag is set and the starting guess
                    ' is returned.
                    If (NearRealNumbers(Dp, 0.0#, 0.99999)) Then

                        ErrMsg = "Error calculating composite pump curve for " & JctObj(JctIndex).NumberAndName(True, 1, True) & "."
                        ErrMsg = ErrMsg & " The pump head curve has a region that is flat which cannot be solved with this graphing method."
                        ErrMsg = ErrMsg & " If you change the pump data slghtly to make it sloped it may resolve this error."
                        MsgBoxtoErrorMsg(ErrMsg, MsgBoxStyle.Exclamation, AFTAppName)
                        ErrFlag = True
                        FindPumpFlowForGivenDP = FlowGuess
                        Exit Function
                    End If
                End If

                'Set OLD equal to NEW, provided that DP can drop
                If Dp >= 0 Then
                    OldDp = CSng(CurrentFlow)
                    CurrentFlow = CurrentFlow * 2
                End If
            Loop Until ((Dp < 0) Or (NumTries > 100))

            ' This is a Newton step toward the flow where pump dP minus the target is zero. For
            ' example, a residual of 5 psid and a slope of -0.5 psid per unit flow gives a step of
            ' +10.
            CurrentFlow = CurrentFlow - TempDpP / Dp 'Use slope to estimate where Dp = 0 will occur
            ' Only 10% of that step is taken. For example, an old flow of 20 and an estimate of 30
            ' give 21. This damps overshoot on curved pump data, at the cost of more outer
            ' iterations.
            CurrentFlow = OldDp + Relax * (CurrentFlow - OldDp) 'Introduce a relaxaton factor

            ' Flow is never allowed below zero.
            If CurrentFlow < 0 Then CurrentFlow = 0

            ' Relative change is used normally. Absolute change is used at zero flow to avoid
            ' dividing by zero.
            If CurrentFlow <> 0 Then
                Percent = CSng(Abs((CurrentFlow - OldDp) / CurrentFlow))
            Else
                Percent = CSng(Abs(CurrentFlow - OldDp))
            End If

        Loop

        If SumTries > PerCrit Then
            'Composite curve calculation failure
            WriteLog() 'THIS SHOULD NOT HAPPEN
            FindPumpFlowForGivenDP = FlowGuess
            ErrFlag = True
        End If

        ' The last iterate is returned whether or not it converged. ErrFlag tells the caller which
        ' case applies.
        FindPumpFlowForGivenDP = CSng(CurrentFlow)

    End Function

#End Region 'Dirty Flag and Composite Curve Functions & Subroutines...

End Class
