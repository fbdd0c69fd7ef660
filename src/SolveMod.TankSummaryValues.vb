' Fills tank summary output values, row by row, either from live junction objects in memory or
' from a value handed back by a per-row lookup helper. GetTankSumOutputVars first settles the time
' step and whether transient data is used, based on the analysis type. It then picks the row range
' and, for the requested output type, writes each row's value into TempArray in the caller's
' units. A companion routine works out which junction a valve summary row refers to, and whether
' that junction is read live or replaced by a fallback value. Both depend on shared module state:
' JctObj, the summary row collections, FORMMDI.AnalysisType and ScenarioMgr.
#Region "Imports"

Imports System.Math
Imports TransientAnalysis.OutputClass

#End Region

Partial Module SolveMod

#Region "Output Data"


#Region "Valve Summary Output Data"

#End Region

#Region "Tank Summary Output Data"

#End Region

#Region "Summary Output Functions"


    ''' <summary>
    ''' Resolves the junction behind one valve summary row. On return, a positive JctIndex means the
    ''' caller reads the junction's live data. Otherwise JctIndex is 0 or -1 and TransValue holds
    ''' the value to use instead.
    ''' </summary>
    Private Sub GetValveSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowValveIndex() As Integer,
                                                       ByRef OutType As Integer,
                                                       ByRef TimeStep As Integer,
                                                       ByRef GetDataFromTransientFile As Boolean,
                                                       ByRef JctIndex As Integer,
                                                       ByRef TransValue As Double)


        Dim RowNumber As Integer

        ' Index -1 means the row comes from the multi-scenario summary collection, which stores a
        ' possibly negative junction reference per row. Any other Index reads the caller's
        ' RowValveIndex array.
        If Index = -1 Then
            JctIndex = Abs(MSValveSumOutput(OutputRow))
            RowNumber = MSValveSumOutput.ObjTypeIndex(OutputRow)
        Else
            ' A negative entry in RowValveIndex marks a row whose flows are reported negated. The
            ' junction index is its absolute value, and the row number carries the same sign. For
            ' example, an entry of -7 gives JctIndex 7 and RowNumber equal to minus junction 7's
            ' Number.
            If RowValveIndex(OutputRow) > 0 Then
                JctIndex = RowValveIndex(OutputRow)
                RowNumber = JctObj(JctIndex).Number
            Else 'NEG for GV (true flows at Go Valve jcts are neg, and JctIndex is Abs(neg #))
                JctIndex = Abs(RowValveIndex(OutputRow))
                RowNumber = -1 * JctObj(JctIndex).Number
            End If

        End If


        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
            Else
                ' TransValue is cleared first, so a row later rejected by the scenario test below
                ' returns 0.
                TransValue = 0.0#
                If Index = -1 Then
                    ' For multi-scenario rows, the junction is looked up again through the current
                    ' scenario's object index, because the stored reference may belong to another
                    ' scenario.
                    JctIndex = Abs(MSValveSumOutput.CurrentScenarioObjIndex(OutputRow))
                    ' For text-only output types, a row recorded under a different scenario than
                    ' the current one gets JctIndex -1. This stops the caller from reading live
                    ' data for a junction outside the loaded scenario.
                    If ValveSumOutputParams(OutType).TextOnlyOutput Then
                        Dim ScenNum As Integer = MSValveSumOutput.ScenIndex(OutputRow)
                        If ScenNum <> ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            ' With no junction resolved, the row gets the value from GetSpecialOutputFlags(3,
            ' False), and JctIndex is forced to 0 so the caller takes the TransValue path.
            TransValue = GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Writes one value per tank summary row into TempArray for the output type OutType, converting
    ''' to Units when ConvertUnits is set. Index &gt; 0 fills just that row, -1 fills every
    ''' multi-scenario summary row, and other values fill rows 1..NumDataObjs. TimeStep is passed
    ''' ByVal, so the adjustments below never reach the caller.
    ''' </summary>
    Public Sub GetTankSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer,
                                    ByRef TempArray() As Double,
                                    ByRef OutType As Integer, ByRef Units As String,
                                    ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True,
                                    Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)

        Dim JctIndex As Integer, Item As Integer

        ' TankJctIndex is only allocated and filled by cases 11 and 12. UseTransData starts from
        ' the caller's UseOutputFile and may be changed by the analysis-type rules below.
        Dim TankJctIndex() As Double, TransValue As Double, UseTransData As Boolean = UseOutputFile

        ' In steady and waterhammer transient analyses, only multi-scenario rows (Index -1) can
        ' come from the output file, at step 0. Single-row and list requests always use live data
        ' with TimeStep -1.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                UseTransData = False
                TimeStep = -1
            End If
        Else
            ' In the remaining analysis types, a file request with no explicit step uses the step
            ' shown in the output form. Any step of 0 or more then switches on transient data,
            ' even if UseOutputFile was False.
            If (TimeStep = -1) And UseOutputFile Then TimeStep = FORMOutput.CurrentStep

            If TimeStep >= 0 Then UseTransData = True
        End If

        Dim StartingRow As Integer
        Dim EndingRow As Integer
        ' Example: Index 4 gives rows 4..4. Index -1 with 10 summary items gives rows 1..10. Index
        ' 0 gives rows 1..NumDataObjs.
        If Index > 0 Then
            StartingRow = Index
            EndingRow = Index
        ElseIf Index = -1 Then
            StartingRow = 1
            EndingRow = MSTankSumOutput.NumItems
        Else
            StartingRow = 1
            EndingRow = NumDataObjs
        End If

        ' Scale is set to 1 only when no conversion is wanted. Otherwise each case assigns its own
        ' length, volume, mass or flow factor. Cases 5, 13 and Else do not use Scale.
        Dim Scale As Single
        If ConvertUnits = False Then
            Scale = 1.0#
        End If

        ' Every case follows the same pattern. A positive JctIndex reads the tank junction's live
        ' solver values. Otherwise TransValue is used, and it is scaled only when it exceeds
        ' GetSpecialOutputFlags(0, True). Values at or below that threshold are copied unscaled,
        ' so they survive unit conversion unchanged.
        Select Case OutType

            ' Tanks of TankType 0 report the GetSpecialOutputFlags(3, False) value instead of a
            ' liquid height. Other types report their initial liquid height in feet times Scale.
            Case 3 'Height
                If ConvertUnits Then Scale = Convert_From_Feet(Units)
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(Item) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(Item) = Scale * JctObj(JctIndex).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Liquid surface elevation has no tank-type check: every live junction reports its
            ' initial elevation in feet, scaled to Units.
            Case 4
                If ConvertUnits Then Scale = Convert_From_Feet(Units)
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        TempArray(Item) = Scale * JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Surface pressure is held in psia by the solver. Live and file values both go through
            ' ConvertPressure, but only when conversion is requested and, for file values, only
            ' when above the threshold.
            Case 5
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(Item) = JctObj(JctIndex).JTank.SurfacePressureSolver
                        If ConvertUnits Then
                            TempArray(Item) = ConvertPressure(TempArray(Item), "psia",
                                               Units, -1.0#)
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = TransValue
                            If ConvertUnits Then
                                TempArray(Item) = ConvertPressure(TempArray(Item),
                                                "psia", Units, -1.0#)
                            End If
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Temperature uses ConvertTemperature with an empty source unit rather than Scale,
            ' because temperature conversion is not a single factor.
            Case 13
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(Item) = JctObj(JctIndex).JTank.TemperatureSolver
                        If ConvertUnits Then
                            TempArray(Item) = ConvertTemperature(TempArray(Item), "", Units)
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = TransValue
                            If ConvertUnits Then
                                TempArray(Item) = ConvertTemperature(TempArray(Item), "", Units)
                            End If
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Gas volume only exists for TankType 2. All other tank types get the
            ' GetSpecialOutputFlags(3, False) value.
            Case 6
                If ConvertUnits Then Scale = Convert_From_Feet_Cubed(Units)
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType <> 2 Then
                            TempArray(Item) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(Item) = Scale * JctObj(JctIndex).JTank.LastGasVolumeFt3
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Liquid volume comes from the last stored value in cubic feet. It is skipped for
            ' TankType 0, as for height.
            Case 7
                If ConvertUnits Then Scale = Convert_From_Feet_Cubed(Units)
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(Item) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(Item) = Scale * JctObj(JctIndex).JTank.LastLiquidVolumeFt3
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Liquid mass is the last liquid volume times the tank density, then scaled. For
            ' example, 10 ft3 at 62.4 lbm/ft3 with Scale 1 gives 624.
            Case 8
                If ConvertUnits Then
                    Scale = Convert_From_lbm(Units)
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(Item) = GetSpecialOutputFlags(3, False)
                        Else
                            With JctObj(JctIndex).JTank
                                TempArray(Item) = Scale * .LastLiquidVolumeFt3 * .TankDensity
                            End With
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Here the live branch only writes the GetSpecialOutputFlags(3, False) value for
            ' TankType 0. For other tank types it writes nothing, so the entry keeps whatever the
            ' caller put in TempArray.
            Case 14
                If ConvertUnits Then
                    Scale = Convert_From_lbm(Units)
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(Item) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Volumetric flow imbalance at the junction (selector 0), negated, scaled from cubic
            ' feet per second.
            Case 9
                If ConvertUnits Then
                    Scale = Convert_From_CFS(Units)
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(Item) = -Scale * FlowImbalance(JctIndex, 0, False) 'neg because copied to input tank flow
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' Mass flow imbalance (selector 1), negated and scaled from lbm/s, mirroring case 9.
            Case 10
                If ConvertUnits Then
                    Scale = Convert_from_lbm_s(Units)
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempArray(Item) = -Scale * FlowImbalance(JctIndex, 1, False) 'neg because copied to input tank flow
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(Item) = Scale * TransValue
                        Else
                            TempArray(Item) = TransValue
                        End If
                    End If
                Next Item

            ' In an XTS transient with live data at a nonzero step, the junction results for type
            ' 56 are gathered once for all junctions into TankJctIndex. The row loop then indexes
            ' that array by junction.
            Case 11 ' true flow out of source tank
                If ConvertUnits Then
                    Scale = Convert_From_Feet_Cubed(Units)
                End If
                ' The gather is skipped for Index -1 and at step 0, since those rows take
                ' TransValue or 0 below.
                If (Not UseTransData) And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If TimeStep <> 0 Then
                        If Not Index < 0 Then
                            ReDim TankJctIndex(MaxJctIndex)
                            GetJctOutputVars(TankJctIndex, 56, "", Index, False, -1, False, 3)
                        End If
                    End If
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)
                    ' Steady analyses have no source-tank flow, so every row gets the
                    ' GetSpecialOutputFlags(3, False) value whatever the helper returned.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(Item) = GetSpecialOutputFlags(3, False)
                    Else
                        ' At step 0 the flow is reported as exactly 0, before any junction or file
                        ' value is looked at.
                        If TimeStep = 0 Then
                            TempArray(Item) = 0.0#
                        Else
                            If JctIndex > 0 Then
                                ' The existing TempArray entry is what gets tested against the
                                ' threshold here, so an entry already holding a value at or below
                                ' it is left as it is.
                                If TempArray(Item) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(Item) = Scale * TankJctIndex(JctIndex)
                                End If
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(Item) = Scale * TransValue
                                Else
                                    TempArray(Item) = TransValue
                                End If
                            End If
                        End If
                    End If
                Next Item

            ' Same flow as case 11, but for mass: junction result type 55 is gathered into
            ' TankJctIndex and scaled from lbm.
            Case 12
                If ConvertUnits Then Scale = Convert_From_lbm(Units)

                If (Not UseTransData) And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                    If TimeStep <> 0 Then
                        If Not Index < 0 Then
                            ReDim TankJctIndex(MaxJctIndex)
                            GetJctOutputVars(TankJctIndex, 55, "", Index, False, -1, False, 3)
                        End If
                    End If
                End If
                For Item = StartingRow To EndingRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, Item, RowTankIndex, OutType, TimeStep, UseTransData, JctIndex, TransValue)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(Item) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(Item) = 0.0#
                        Else
                            If JctIndex > 0 Then
                                If TempArray(Item) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(Item) = Scale * TankJctIndex(JctIndex)
                                End If
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(Item) = Scale * TransValue
                                Else
                                    TempArray(Item) = TransValue
                                End If
                            End If
                        End If
                    End If
                Next Item

            ' Output types not handled above get the GetSpecialOutputFlags(3, False) value on
            ' every row in range, and no lookup is made.
            Case Else ' don't bother to initialize these to 0, most will be initialized later.
                For Item = StartingRow To EndingRow
                    TempArray(Item) = GetSpecialOutputFlags(3, False)
                Next Item
        End Select


    End Sub


#End Region

#End Region


End Module
