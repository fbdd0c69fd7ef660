Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Optimization

    ''' <summary>
    ''' This sums the selected cost types for every junction that passes the optimization-level
    ''' filter. It stores each junction's per-type amounts and SolverCost, and returns the grand
    ''' total in TotalCostValue. CostTypes is indexed from 1.
    ''' </summary>
    Private Sub CalcAllCosts(ByRef NumCostTypes As Integer, ByRef CostTypes() As optobjCostTypeEnum, ByRef TotalCostValue As Double, _
                             ByRef IncludeNonOptimized As Boolean, ByRef UpdateObjectCosts As Boolean)

        'Calculates all operation/construction costs for pipes, controls, junctions, pumps, fixtures, and valves.
        Dim i, j As Integer 'loop counters
        Dim TempFloat1, TempFloat2 As Single
        Dim TempDbl1, TempDbl3, TotalCost, TempDbl2 As Double
        Dim TempStr3 As String
        Dim CostDescString As String
        Dim CostObjNum As Integer
        Dim CostObjPart As Integer 'the part - for ctrlobjNumCostTypes controls/plants
        Dim ObjAdded As Boolean
        Dim CostItemNum As Integer
        Dim FoundCostObj As Boolean
        Dim ControlPipeMerged As Boolean
        Dim FoundStruct As Boolean
        Dim ObjPartString As String 'in the form of "part/pump configuration"
        Dim CostObjPtr As Integer 'the part - for pump configurations
        Dim CostAdded As Boolean
        Dim PipeIndex, JctIndex, PipeNumber As Integer
        Dim UnitsString As String
        Dim UnitsOK As Boolean 'True if the units exist (power/size/head)
        Dim IsJumper As Boolean
        Dim IsPivot As Boolean
        Dim UTraceNodes(4) As Integer
        Dim UTraceRatio(4) As Single
        Dim JctData As CJctCommon
        Dim Diameter As Single
        Dim Height, DynHead As Double
        Dim FLoc As DataLocation
        Dim PumpSumVars() As Double
        Dim ObjList() As Integer
        Dim PipeFlow As Double
        Dim CurrentFlowInfo As CCostItem.CostITemFlowInfo
        Dim CostItemCost As Double
        Dim Duration As Single
        Dim CostMult As Single
        Dim TimeStep As Integer
        Dim CurRecNum As Integer

        Dim ValveSumVars() As Double
        Dim ValveSumVar As Double

        ' The ByRef total is overwritten on each call, not added to.
        TotalCostValue = 0

        ControlPipeMerged = False
        For JctIndex = 1 To MaxJctIndex
            ' The reset runs for every junction before the filter, so junctions that are not
            ' costed do not keep amounts from an earlier call.
            JctObj(JctIndex).ResetCostTypeAmounts(NumCostTypes)
            ' And binds tighter than Or, so this reads (optimized Or (IncludeNonOptimized And
            ' cost-report-only)) And monetary. With a non-monetary objective no junction is
            ' costed, and every junction keeps only the reset done just above.
            If (JctObj(JctIndex).JctOptimizationLevel >= optlevelEnum.optlevelOptimized _
                Or IncludeNonOptimized _
                And JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelCostReportOnly) _
                And OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary Then
                JctData = JctObj(JctIndex)
                TotalCost = 0

                ' CostTypes is read from index 1 to NumCostTypes, and each position fills the same
                ' position in the junction's CostType and CostTypeAmount.
                For CostObjNum = 1 To NumCostTypes 'there can be only 2 (1-construction, 2-operation)

                    ' TempDbl2 sums every matching item of this cost type, already multiplied by
                    ' CostMult.
                    TempDbl2 = 0

                    For CostItemNum = 1 To JctData.NumCostItems
                        'see if the cost type was specified
                        FoundCostObj = False

                        ' An item counts when its cost type is the one being summed. A pump item
                        ' that is not a KBase cost must also match the current pump configuration.
                        If JctData.CostItem(CostItemNum).CostType = CostTypes(CostObjNum) Then
                            'only include this cost item if this Type was specified
                            If JctData.JctType = 17 And Not JctData.CostItem(CostItemNum).IsKBaseCost Then
                                'for normal pipe junctions, need to add cost only if part/pump match
                                'this is true if this junction is a Pump object and the config index=0 (no specified configuration)
                                '   In this case, the first configuration will be compared to each configuration listed in the cost item

                                'OR if the junction object is not type of JctPump (no configuration)

                                'so - we need to add this cost item only if the part and pump match the selected config
                                If (JctData.JPump.CurrentConfig = 0) Or Not (JctData.JPump.PumpType = 0) Then
                                    'this data matches - add this amount
                                    FoundCostObj = True
                                Else
                                    'this data does not match - do not count knobase cost

                                    'get the refers_to string in the cost data - chunk #2
                                    CostDescString = GetFieldFromReference(2, JctData.CostItem(CostItemNum).RefersToName, sepTypeEnum.SepTypeComma)

                                    ' This separates the part/pump configuration text out of the
                                    ' refers-to field so it can be compared with the current
                                    ' configuration.
                                    SplitPumpConfigRefersTo(CostDescString, ObjPartString)
                                    ' An item with no part or pump configuration applies to every
                                    ' configuration.
                                    If Len(ObjPartString) = 0 Then
                                        'no part/pump config listed in the cost data - use this item
                                        FoundCostObj = True
                                    Else
                                        'compare to current config
                                        If ObjPartString = BuildPumpConfigReferToText(JctData.JPump.PumpConfig(JctData.JPump.CurrentConfig)) Then
                                            FoundCostObj = True
                                        End If
                                    End If

                                End If
                            ElseIf JctData.CostItem(CostItemNum).IsKBaseCost Then
                                'additional Kbase costs are always added
                                FoundCostObj = True
                            Else
                                'found the cost object
                                FoundCostObj = True
                            End If

                        ElseIf JctData.IsKBaseJct = True And CostTypes(CostObjNum) = optobjCostTypeEnum.optobjCostTypeOperation _
                            And JctData.CostItem(CostItemNum).CostType = optobjCostTypeEnum.optobjCostTypeOperation Then
                            'KBase costs (pipe or pump generated costs)
                            'must add operation costs designated as construction in knowledgebase
                            FoundCostObj = True
                        End If

                        If FoundCostObj Then
                            'now, get the property value for the costyear index (power (HP), Diameter (ft), or head (ft)
                            'based on the type of cost (fixed, by, power, diameter, head/diameter, etc)
                            '       reset info
                            Diameter = 1
                            ' ControlPipeMerged and TempDbl3 are cleared for each item, so the
                            ' previous item's values cannot reach AddDiscreteCostInfo.
                            ControlPipeMerged = False
                            TempDbl3 = 0

                            'this below collapses duration and value which complicates the transient exportation
                            If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                ' Step 0 starts a per-time-step sweep of the transient file. -1
                                ' means one steady-state evaluation.
                                TimeStep = 0
                            Else
                                TimeStep = -1
                            End If

                            ' With TimeStep at -1 the body runs once. From 0 it repeats every
                            ' Frequency steps until TotalTimeSteps. For example, Frequency 5 and
                            ' TotalTimeSteps 20 visit steps 0, 5, 10 and 15. Only the pump
                            ' costperEnergy branch leaves TimeStep running; the other listed cases
                            ' set it back to -1, so they run a single pass.
                            Do
                                Select Case JctData.CostItem(CostItemNum).CostPer

                                    Case costperEnum.costperItem, costperEnum.costperTimeperItem
                                        'must multiply for every item
                                        TempFloat1 = 1
                                        ' Scaling inputs are looked up only when the item has a
                                        ' size scale table or is a KBase cost. Otherwise Diameter
                                        ' stays 1.
                                        If Not EmptyString(JctData.CostItem(CostItemNum).SizeScaleTable) Or JctData.CostItem(CostItemNum).IsKBaseCost Then
                                            'there is a size table - find the maximum size and multiply scale table times the power*SystemLife
                                            If JctData.JctType = 17 Then
                                                'get max power
                                                ReDim PumpSumVars(1)
                                                ReDim ObjList(1)
                                                ObjList(1) = JctIndex
                                                If TimeStep >= 0 Then
                                                    CurRecNum = 0
                                                    CostObjPart = GetTransFileIndexFromTag(CurRecNum, TransObjTypeEnum.TransObjTypePump, JctObj(JctIndex).Number)
                                                    ' In a transient run the whole-record maximum, with
                                                    ' step -1 and MaxFlag, sizes the item, rather than a
                                                    ' single step.
                                                    PumpSumVars(1) = GetValueFromTransFile(CurRecNum, TransObjTypeEnum.TransObjTypePump, CostObjPart, 7, -1, MaxMinEnum.MaxFlag)
                                                Else
                                                    'UpdateObjectCosts will be false when doing transient - We don't want to update costs at those iterations
                                                    Call GetPumpSumOutputVars(1, ObjList, PumpSumVars, pumpsumOutputEnum.pumpsumOverallPower, "BTU/s", 1, False, True, -1, False)
                                                End If
                                                ' Results not above GetSpecialOutputFlags(0, True)
                                                ' are treated as no output, and the scale input
                                                ' falls back to 1.
                                                If PumpSumVars(1) > GetSpecialOutputFlags(0, True) Then
                                                    If JctData.CostItem(CostItemNum).IsKBaseCost Then
                                                        ' KBase costs take horsepower, so BTU/s is scaled by
                                                        ' the hp conversion factor. Table-based items
                                                        ' receive BTU/s unchanged.
                                                        Diameter = Convert_From_Btu_p_s("hp") * PumpSumVars(1)
                                                    Else
                                                        'conversion factor based on the default horsepower (used by the scale tables)
                                                        Diameter = PumpSumVars(1)
                                                    End If
                                                Else
                                                    Diameter = 1
                                                End If
                                                ' Discrete cost info is recorded only for
                                                ' non-operation items, outside solving and outside
                                                ' costs-only runs, and only when the database
                                                ' entry's power scale flag is 1.
                                                If Not JctData.CostItem(CostItemNum).CostType = optobjCostTypeEnum.optobjCostTypeOperation _
                                                    And Not CurrentOptimizationStatus = OptimizationStatusEnum.Solving _
                                                    And Not OptimizationData.OptimizeLevel = OptimizationOptimizationLevelEnum.Calculate_Costs_Only Then
                                                    'this cost type can only be controlled by speed/control oprerations - not diameter
                                                    If DatabaseObj(JctData.CostItem(CostItemNum).CostDBIndex)(scaletableEnum.scaletablePower) = 1 Then
                                                        ControlPipeMerged = True
                                                    End If
                                                End If
                                            ElseIf JctData.JctType = 9 Then
                                                'get max flow coefficient
                                                ReDim PumpSumVars(1)
                                                ReDim ObjList(1)
                                                ObjList(1) = JctIndex
                                                If TimeStep >= 0 Then
                                                    CurRecNum = 0
                                                    CostObjPart = GetTransFileIndexFromTag(CurRecNum, TransObjTypeEnum.TransObjTypeValve, JctObj(JctIndex).Number)
                                                    PumpSumVars(1) = GetValueFromTransFile(CurRecNum, TransObjTypeEnum.TransObjTypeValve, CostObjPart, 7, -1, MaxMinEnum.MaxFlag)
                                                Else
                                                    'UpdateObjectCosts will be false when doing transient - We don't want to update costs at those iterations
                                                    Call GetValveSumOutputVars(1, ObjList, PumpSumVars, 7, "gpm/psid^0.5", 1, True, -1, False)
                                                End If
                                                If PumpSumVars(1) > GetSpecialOutputFlags(0, True) Then
                                                    Diameter = PumpSumVars(1)
                                                Else
                                                    Diameter = 1
                                                End If
                                                ' This has the same rule as the power case, but it
                                                ' tests the Cv scale flag.
                                                If Not JctData.CostItem(CostItemNum).CostType = optobjCostTypeEnum.optobjCostTypeOperation _
                                                    And Not CurrentOptimizationStatus = OptimizationStatusEnum.Solving _
                                                    And Not OptimizationData.OptimizeLevel = OptimizationOptimizationLevelEnum.Calculate_Costs_Only Then
                                                    'this cost type can only be controlled by speed/control oprerations - not diameter
                                                    If DatabaseObj(JctData.CostItem(CostItemNum).CostDBIndex)(scaletableEnum.scaletableCv) = 1 Then
                                                        ControlPipeMerged = True
                                                    End If
                                                End If
                                            ElseIf JctData.MaxNumPipes = 2 Then
                                                'get the pipe index of the first connected pipe to get the diameter
                                                PipeNumber = JctData.PipeNumber(1)
                                                ' A tag that does not resolve gives an index of 0 or
                                                ' less, and the diameter then falls back to 1.
                                                PipeIndex = PipeIndexFromTag(PipeNumber)
                                                If PipeIndex > 0 Then
                                                    Diameter = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                                                Else
                                                    Diameter = 1
                                                End If
                                            Else
                                                ' Starting at 0 and keeping the largest connected
                                                ' diameter leaves Diameter at 0 when no connected
                                                ' pipe resolves to an index.
                                                Diameter = 0

                                                '!!!this is not really correct - a node could be at the beginning of a pipe and not be a 'nodepoint'!!!
                                                'This will set the diameter for a node point to the MAX diameter, which is OK
                                                For i = 1 To JctData.NumberOfPipes
                                                    PipeNumber = JctData.PipeNumber(i)
                                                    PipeIndex = PipeIndexFromTag(PipeNumber)
                                                    If PipeIndex > 0 Then
                                                        If PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver) > Diameter Then
                                                            Diameter = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                                                        End If
                                                    End If
                                                Next i
                                            End If
                                        End If

                                        'now - if we are optimizing on Total Lifetime Costs, then need to multiply by
                                        'the system lifetime when the cost type is once a year only
                                        If JctData.CostItem(CostItemNum).CostPer = costperEnum.costperTimeperItem Then
                                            'this is once a year only - multiply by SystemLife
                                            TempFloat1 = CostSettings.SystemLife * Convert_To_hrs(CostSettings.SystemLifeUnits)
                                        End If
                                        'This is basically a reset setting it back to the original value
                                        TimeStep = -1
                                    Case costperEnum.costperTime
                                        'this is once a year only - multiply by SystemLife
                                        TempFloat1 = CostSettings.SystemLife * Convert_To_hrs(CostSettings.SystemLifeUnits)
                                        'This is basically a reset setting it back to the original value
                                        TimeStep = -1

                                    Case costperEnum.costperDiameter
                                        'compare to pipe diameters
                                        'diameter is the only property search done on a pipe
                                        'to eliminate as confusing different items depending upon the number or name of specified objects
                                        'diameter is the max pipe diameter of all connected pipes
                                        'for a control, it is the diameter of the first pipe
                                        If JctData.MaxNumPipes = 2 Then
                                            'get the pipe index of the first connected pipe to get the diameter
                                            PipeNumber = JctData.PipeNumber(1)
                                            PipeIndex = PipeIndexFromTag(PipeNumber)
                                            If PipeIndex > 0 Then
                                                TempFloat1 = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                                            Else
                                                ' An unresolved pipe gives a zero diameter input.
                                                TempFloat1 = 0
                                            End If
                                        Else
                                            TempFloat1 = 0
                                            '!!!this is not really correct - a node could be at the beginning of a pipe and not be a 'nodepoint'!!!
                                            For i = 1 To JctData.NumberOfPipes
                                                PipeNumber = JctData.PipeNumber(i)
                                                PipeIndex = PipeIndexFromTag(PipeNumber)
                                                If PipeIndex > 0 Then
                                                    If PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver) > TempFloat1 Then
                                                        TempFloat1 = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                                                    End If
                                                End If
                                            Next i
                                        End If
                                        'This is basically a reset setting it back to the original value
                                        TimeStep = -1

                                    Case costperEnum.costperPower 'pump cost types
                                        If JctData.JctType = 17 Then
                                            'get the power used by this pump (operation)
                                            ReDim PumpSumVars(1)
                                            ReDim ObjList(1)
                                            ObjList(1) = JctIndex
                                            If TimeStep >= 0 Then
                                                CurRecNum = 0
                                                CostObjPart = GetTransFileIndexFromTag(CurRecNum, TransObjTypeEnum.TransObjTypePump, JctObj(JctIndex).Number)
                                                PumpSumVars(1) = GetValueFromTransFile(CurRecNum, TransObjTypeEnum.TransObjTypePump, CostObjPart, 7, -1, MaxMinEnum.MaxFlag)
                                            Else
                                                Call GetPumpSumOutputVars(1, ObjList, PumpSumVars, pumpsumOutputEnum.pumpsumOverallPower, "BTU/s", 1, False, True, -1, False)
                                            End If
                                            If PumpSumVars(1) > GetSpecialOutputFlags(0, True) Then
                                                ' The power stays in BTU/s, the unit requested from
                                                ' GetPumpSumOutputVars.
                                                TempFloat1 = PumpSumVars(1)  'PUMPSUM_OVERALLPOWER is in units of btu/sec
                                            Else
                                                TempFloat1 = 0 'pump is shutoff, minimum cost
                                            End If
                                            If Not JctData.CostItem(CostItemNum).CostType = optobjCostTypeEnum.optobjCostTypeOperation _
                                                And Not CurrentOptimizationStatus = OptimizationStatusEnum.Solving _
                                                And Not OptimizationData.OptimizeLevel = OptimizationOptimizationLevelEnum.Calculate_Costs_Only Then
                                                'this cost type can only be controlled by speed/control oprerations - not diameter
                                                If DatabaseObj(JctData.CostItem(CostItemNum).CostDBIndex)(scaletableEnum.scaletablePower) = 1 Then
                                                    ControlPipeMerged = True
                                                End If
                                            End If
                                        End If
                                        'This is basically a reset setting it back to the original value
                                        TimeStep = -1
                                    Case costperEnum.costperEnergy
                                        If JctData.JctType = 17 Then
                                            'get the power used by this pump (operation)
                                            ReDim PumpSumVars(1)
                                            ReDim ObjList(1)
                                            ObjList(1) = JctIndex
                                            If TimeStep >= 0 Then
                                                CurRecNum = 0
                                                CostObjPart = GetTransFileIndexFromTag(CurRecNum, TransObjTypeEnum.TransObjTypePump, JctObj(JctIndex).Number)
                                                ' In the sweep this reads the value at the current
                                                ' TimeStep, not the whole-run maximum used for
                                                ' sizing.
                                                PumpSumVars(1) = GetValueFromTransFile(CurRecNum, TransObjTypeEnum.TransObjTypePump, CostObjPart, 7, TimeStep, MaxMinEnum.MinFlag)
                                                If PumpSumVars(1) > GetSpecialOutputFlags(0, True) Then

                                                    ' This is the energy for the span one sampled step
                                                    ' stands for: kW * step seconds * Frequency / 3600
                                                    ' gives kWh. For example, 100 kW, a 0.5 s step and
                                                    ' Frequency 10 give 100*0.5*10/3600, about 0.139
                                                    ' kWh.
                                                    TempFloat1 = Convert_From_Btu_p_s("kW") * PumpSumVars(1) * _
                                                        TransientControl.TimeStepSeconds * TransientControl.Frequency / 3600.0#

                                                    ' Energy is split per pump here, and the cost is
                                                    ' multiplied back by the pump count after costing,
                                                    ' so the cost curve is evaluated at one pump's
                                                    ' energy. A zero count skips the division, and Abs
                                                    ' makes a negative count act as its magnitude.
                                                    If JctObj(JctIndex).JPump.NumPumps <> 0 Then TempFloat1 = TempFloat1 / System.Math.Abs(JctObj(JctIndex).JPump.NumPumps)
                                                Else
                                                    TempFloat1 = 0 'pump is shutoff, minimum cost
                                                End If

                                            Else
                                                Call GetPumpSumOutputVars(1, ObjList, PumpSumVars, pumpsumOutputEnum.pumpsumOverallPower, "kW", 1, False, True, -1, False)
                                                ' If the life units are not recognized, the energy
                                                ' is 0 rather than scaled by an unknown factor.
                                                If UnitsExist(CostSettings.SystemLifeUnits) And PumpSumVars(1) > GetSpecialOutputFlags(0, True) Then
                                                    ' For a steady state, lifetime energy is kW * life
                                                    ' hours. For example, 50 kW over 87,600 h gives
                                                    ' 4,380,000 kWh, or 2,190,000 per pump with two
                                                    ' pumps.
                                                    TempFloat1 = PumpSumVars(1) * CostSettings.SystemLife * Convert_To_hrs(CostSettings.SystemLifeUnits)
                                                    If JctObj(JctIndex).JPump.NumPumps <> 0 Then TempFloat1 = TempFloat1 / System.Math.Abs(JctObj(JctIndex).JPump.NumPumps)
                                                Else
                                                    TempFloat1 = 0 'pump is shutoff, minimum cost
                                                End If
                                                'This is basically a reset setting it back to the original value
                                                TimeStep = -1
                                            End If
                                        End If
                                End Select

                                If JctData.JctType = 17 Then
                                    CostMult = 1
                                    ' The multiplier applies only when no max cost group is set
                                    ' for this cost type and full cost info is shown. Otherwise
                                    ' the raw cost is used.
                                    If EmptyString(JctData.GetMaxCostGroup(CostTypes(CostObjNum))) And ShowFullCostInfo() Then
                                        CostMult = JctData.GetCostMult(CostTypes(CostObjNum)) * Convert_To_Decimal(JctData.CostMultUnits)
                                    End If
                                    If JctData.CostItem(CostItemNum).IsKBaseCost Then
                                        CostItemCost = JctData.CostItem(CostItemNum).CalcKBaseCost(JctIndex, objtypesEnum.objtypeJct, Diameter)

                                    Else
                                        CostItemCost = JctData.CostItem(CostItemNum).CalcCostItemValue(TempFloat1, _
                                                                                                          Diameter, JctData.ServiceStart, _
                                                                                                          JctData.ServiceEnd, JctData.ServiceUnits, ControlPipeMerged, TimeStep)
                                    End If

                                    ' This undoes the per-pump split of the energy and power
                                    ' input, so the item is costed for one pump and then charged
                                    ' for all of them.
                                    If JctObj(JctIndex).JPump.NumPumps <> 0 Then CostItemCost = CostItemCost * System.Math.Abs(JctObj(JctIndex).JPump.NumPumps)
                                    ' TempDbl3 keeps the unmultiplied cost summed over every time
                                    ' step, for the discrete cost record. TempDbl2 gets the
                                    ' multiplied amount that goes into the junction total.
                                    TempDbl3 = TempDbl3 + CostItemCost
                                    TempDbl2 = TempDbl2 + CostItemCost * CostMult

                                ElseIf JctData.JctType = 9 Then
                                    CostMult = 1
                                    If EmptyString(JctData.GetMaxCostGroup(CostTypes(CostObjNum))) And ShowFullCostInfo() Then
                                        CostMult = JctData.GetCostMult(CostTypes(CostObjNum)) * Convert_To_Decimal(JctData.CostMultUnits)
                                    End If
                                    If JctData.CostItem(CostItemNum).IsKBaseCost Then
                                        ' The step is passed as -1, so the value does not depend
                                        ' on the loop's TimeStep.
                                        TempDbl3 = JctData.CostItem(CostItemNum).CalcKBaseCost(JctIndex, objtypesEnum.objtypeJct, Diameter)
                                    Else
                                        TempDbl3 = JctData.CostItem(CostItemNum).CalcCostItemValue(TempFloat1, _
                                                                        Diameter, JctData.ServiceStart, _
                                                                        JctData.ServiceEnd, JctData.ServiceUnits, ControlPipeMerged, -1)
                                    End If
                                    TempDbl2 = TempDbl2 + TempDbl3 * CostMult

                                Else
                                    'ok to add non-connected cost items
                                    If ShowFullCostInfo() Then
                                        ' Unlike the two branches above, the multiplier here
                                        ' ignores the max cost group, and ControlPipeMerged is
                                        ' always passed as False.
                                        CostMult = JctData.GetCostMult(CostTypes(CostObjNum)) * Convert_To_Decimal(JctData.CostMultUnits)
                                    Else
                                        'For worksheet report, return the pure that, do not mutiply by cost mult and units
                                        CostMult = 1
                                    End If

                                    If JctData.CostItem(CostItemNum).IsKBaseCost Then
                                        TempDbl3 = JctData.CostItem(CostItemNum).CalcKBaseCost(JctIndex, objtypesEnum.objtypeJct, Diameter)
                                    Else
                                        TempDbl3 = JctData.CostItem(CostItemNum).CalcCostItemValue(TempFloat1, _
                                            Diameter, JctData.ServiceStart, JctData.ServiceEnd, JctData.ServiceUnits, False, -1)
                                    End If

                                    TempDbl2 = TempDbl2 + TempDbl3 * CostMult
                                End If

                                If TimeStep >= 0 Then
                                    ' Advancing by Frequency samples every Frequency-th step.
                                    ' Reaching TotalTimeSteps ends the sweep.
                                    TimeStep = TimeStep + COMPDATA.TransientControl.Frequency
                                    If TimeStep >= COMPDATA.TransientControl.TotalTimeSteps Then
                                        TimeStep = -1
                                    End If
                                End If
                            Loop While TimeStep >= 0

                            'should we update the cost information for this object?
                            If UpdateObjectCosts Then
                                ' Every matching item overwrites this description, so it ends up
                                ' holding the last matching item's description for this cost type.
                                JctData.CostTypeDBDesc(CostObjNum) = JctData.CostItem(CostItemNum).CostDBDesc
                                ' TempDbl3 is the cost left by the loop above, and ScaleXValueUsed
                                ' is the size point the cost item reports it used.
                                If ControlPipeMerged Then
                                    'add the discrete cost info to the object
                                    'InfoPoint = point on the curve used (size or X value)
                                    'For Construction, use the sizing value (there could be more than one costyear)
                                    JctData.AddDiscreteCostInfo(CInteger(CostTypes(CostObjNum), False), TempDbl3, JctData.CostItem(CostItemNum).ScaleXValueUsed, _
                                                                 JctData.CostItem(CostItemNum).CostDBDesc, _
                                                                 JctData.CostItem(CostItemNum).SizeScaleTable)
                                End If
                            End If
                        End If

                    Next CostItemNum

                    'now - if we are optimizing on lifetime costs and this is the Operation cost type
                    'and this object is NOT pump, then need to multiply based on the system life

                    If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS AndAlso CostTypes(CostObjNum) = optobjCostTypeEnum.optobjCostTypeOperation Then
                        ' Transient operation costs cover only the simulated span, so they are
                        ' stretched to the system life. For example, a 2 h run and a 87,600 h life
                        ' multiply TempDbl2 by 43,800. When the run is at least as long as the
                        ' life, the total is kept unchanged.
                        Duration = CostSettings.SystemLife * Convert_To_hrs(CostSettings.SystemLifeUnits)
                        TempFloat2 = (COMPDATA.TransientControl.StopTimeSeconds - COMPDATA.TransientControl.StartTimeSeconds) / 3600.0#
                        If TempFloat2 < Duration Then
                            TempDbl2 = TempDbl2 * Duration / TempFloat2
                        End If
                    End If


                    ' The amount is stored under the same index as the cost type it belongs to.
                    JctData.CostType(CostObjNum) = CostTypes(CostObjNum)
                    JctData.CostTypeAmount(CostObjNum) = TempDbl2
                    TotalCost = TotalCost + TempDbl2
                Next

                TotalCostValue = TotalCostValue + TotalCost
                ' SolverCost is this junction's sum over all requested cost types. TotalCostValue
                ' is the sum over all costed junctions.
                JctData.SolverCost = TotalCost
                ' The loop reference is dropped. The costs stay on JctObj(JctIndex).
                JctData = Nothing
            End If
        Next JctIndex

    End Sub 

End Module
