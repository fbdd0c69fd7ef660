' Builds the output-form grids that list, for each pipe and junction, the database description
' behind each cost type, and holds lookup tables that decide which cost units, variables and goals
' each object type allows. The two display routines work the same way. The first object at level 2
' or above sets the cost-type columns, the grid is cut back to its header row, and each visible
' object is appended as a tab-separated row in the order given by the caller's index-from-row
' array. Both fill the grid only when at least one cost type exists and the objective category is
' monetary. The validity functions start at False and only switch to True on listed cases, several
' of which apply only while ComplexityLevel is below 100. Option Compare Text makes every string =
' and <> in this file case-insensitive, including the "None" checks and the pipe size range name
' match.
Option Compare Text
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid
Partial Module Optimization
#Region "Public Variables"

#End Region

#Region "Private Variables"
#End Region

    ''' <summary>
    ''' Fills GRD_PipeDBSource with one row per pipe shown in output: number, name, then one cell
    ''' per non-operation cost type, doubled into pipe and fittings columns when any pipe carries
    ''' add-loss costs. PipeIndexFromRow maps display row i (1 to MaxPipeIndex) to a pipe index, so
    ''' it needs an entry for every row.
    ''' </summary>
    Public Sub DisplayPipeDBSources(ByRef PipeIndexFromRow() As Integer)
        ' When EXE_Mode is False no handler is set, so a runtime error reaches the caller instead
        ' of being logged.
        If EXE_Mode Then On Error GoTo Err_Handler

        Dim CostRow As String
        Dim CostType() As String
        Dim ObjCostType() As COMPDATA.objtypesEnum
        Dim ObjCostTypeIndex() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim PipeIndex As Integer
        Dim NumAddLossCostTypes As Integer
        Dim FoundAddLossCostType As Boolean
        Dim CostTypeName As String
        Dim CostPer As optobjCostTypeEnum

        'initialize other variables
        FoundAddLossCostType = False

        ' A single pipe with add-loss cost amounts is enough to add the fittings columns to every
        ' row; the loop stops at the first one found.
        For i = 1 To MaxPipeIndex
            If PipeObj(i).NumCostTypeAmounts(COMPDATA.objtypesEnum.objtypeAddLoss) > 0 Then
                FoundAddLossCostType = True
            End If
            If FoundAddLossCostType Then Exit For
        Next i

        'Determine required scale space
        k = 1
        ' k is the last fixed column (0 = number, 1 = name); m becomes the offset at which the
        ' fittings columns start.
        m = 0
        NumAddLossCostTypes = 0
        For i = 1 To MaxPipeIndex
            ' Only the first pipe at optimize flag 2 or above shapes the headers, because the Exit
            ' For below leaves after it; every row is then read through that one pipe's cost-type
            ' list.
            If PipeObj(i).OptimizeFlag >= 2 Then
                With PipeObj(i)
                    NumAddLossCostTypes = 0
                    For j = 1 To .NumCostTypeAmounts(COMPDATA.objtypesEnum.objtypePipe) 'add loss costtypeamounts is same as pipes
                        If .CostType(j) <> optobjCostTypeEnum.optobjCostTypeOperation Then
                            NumAddLossCostTypes += 1
                        End If
                    Next 'j
                    ' Worked case: 3 non-operation cost types with add losses present gives m = 4
                    ' and 6 columns, pipe costs in slots 1 to 3 and fittings in slots 4 to 6;
                    ' without add losses the count stays 3.
                    If FoundAddLossCostType Then
                        m = NumAddLossCostTypes + 1
                        NumAddLossCostTypes = 2 * NumAddLossCostTypes
                    Else
                        'do nothing
                    End If
                    ' The arrays are sized to the column count and used from index 1, so slot 0
                    ' stays empty.
                    ReDim CostType(NumAddLossCostTypes)
                    ReDim ObjCostType(NumAddLossCostTypes)
                    ReDim ObjCostTypeIndex(NumAddLossCostTypes)
                    For j = 1 To .NumCostTypeAmounts(COMPDATA.objtypesEnum.objtypePipe)
                        CostPer = .CostType(j)
                        If CostPer <> optobjCostTypeEnum.optobjCostTypeOperation Then
                            ' Each header is two lines, the object label over the localized
                            ' cost-type name.
                            CostType(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & vbNewLine & _
                                          LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, GetObjectiveCostTypeName(CostPer, False), "", "", "", "")
                            ObjCostType(j) = COMPDATA.objtypesEnum.objtypePipe
                            ObjCostTypeIndex(j) = CostPer
                            If FoundAddLossCostType Then
                                ' j + m - 1 moves the fittings copy past the pipe block; with m =
                                ' 4, j = 1 lands in slot 4.
                                CostType(j + m - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Fittings", "", "", "", "") & vbNewLine & _
                                                      LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, GetObjectiveCostTypeName(CostPer, False), "", "", "", "")
                                ObjCostType(j + m - 1) = COMPDATA.objtypesEnum.objtypeAddLoss
                                ObjCostTypeIndex(j + m - 1) = CostPer
                            End If
                        End If
                    Next j
                End With
                Exit For
            End If
        Next i
        ' Rows = 1 drops old data rows and keeps the header; Cols is set before the early exits,
        ' so an empty report still has the number and name columns.
        With FORMOutput.GRD_PipeDBSource
            .Rows = 1
            .Cols = k + 1 + NumAddLossCostTypes
            ' With no non-operation cost types, or no pipe at level 2 or above, the grid is left
            ' with just a header and nothing else is set up.
            If NumAddLossCostTypes = 0 Then Exit Sub
            ' Non-monetary objectives leave the grid uninitialized and return here.
            If OptimizationData.ObjectiveCategory = Optimization.optobjCategoryEnum.optobjCatMonetary Then
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
            Else
                Exit Sub
            End If
        End With
        ' Rows are added in display order through PipeIndexFromRow, not in pipe index order.
        For i = 1 To MaxPipeIndex
            PipeIndex = PipeIndexFromRow(i)
            With PipeObj(PipeIndex)
                If .ShowInOutput Then
                    ' "###0" writes the number with no grouping; a pipe with SpecialCondition 1
                    ' gets the trimmed ClosedJctSymbol in front of it.
                    CostRow = VB6.Format(.Number, "###0")
                    If .SpecialCondition = 1 Then CostRow = Trim(WorkspacePref.ClosedJctSymbol) & CostRow
                    CostRow = CostRow & vbTab & .Name
                    ' Each column reads either the pipe's own cost description or its add-loss
                    ' description, chosen by ObjCostType and keyed by the cost-type value kept in
                    ' ObjCostTypeIndex.
                    For j = 1 To NumAddLossCostTypes
                        If ObjCostType(j) = COMPDATA.objtypesEnum.objtypePipe Then
                            CostTypeName = .CostTypeDBDesc(ObjCostTypeIndex(j))
                        ElseIf ObjCostType(j) = COMPDATA.objtypesEnum.objtypeAddLoss Then
                            CostTypeName = .AddLossCostTypeDBDesc(ObjCostTypeIndex(j))
                        End If
                        ' A "None" description, matched in any case, leaves the cell empty but
                        ' still appends the tab so later columns stay aligned.
                        If CostTypeName <> "None" Then
                            CostRow = CostRow & vbTab & CostTypeName
                        Else
                            CostRow = CostRow & vbTab
                        End If
                    Next j
                    With FORMOutput.GRD_PipeDBSource
                        ' AddItem splits CostRow on its tabs into the cells of a new last row, so
                        ' the number of tabs must match the column layout.
                        .AddItem(CostRow)
                        ' .Rows - 1 is the row just added, so each data row's cell structure is
                        ' set right after it is appended.
                        .InitCellDataStructForRow(.Rows - 1)
                    End With
                End If
            End With
        Next i
        'define multiple text columns of grid
        With FORMOutput.GRD_PipeDBSource
            ' Header text goes in after the data rows; row 0 was kept when Rows was set to 1.
            .Tag = FORMOutput.GridTagPipeDatabaseSource
            .set_TextMatrix(0, 0, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", ""))
            CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeDBSource, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
            .set_TextMatrix(0, 1, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Name", "", "", "", ""))
            CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeDBSource, TextAlignEnum.LeftBottom, 1, 1, TextAlignEnum.CenterCenter)
            ' k is reused as the loop counter; cost headers begin at column 2 because columns 0
            ' and 1 hold number and name.
            For k = 1 To NumAddLossCostTypes
                .set_TextMatrix(0, k + 1, CostType(k))
                CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeDBSource, TextAlignEnum.LeftBottom, k + 1, 1, TextAlignEnum.CenterTop)
            Next k
            SizeGridGeneric(FORMOutput.GRD_PipeDBSource, 10, 0, False, False)
            ' Setting Row and Col to -1 clears the selection, and TopRow/LeftCol scroll the view
            ' back to the first data cell.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

Exit_Handler:
        Exit Sub
' The error path logs and leaves, so the grid may keep whatever rows were added before the
' failure.
Err_Handler:
        WriteLog()
        Exit Sub 'Resume Next

    End Sub
    ''' <summary>
    ''' Junction counterpart of DisplayPipeDBSources, with an extra junction-type column and no
    ''' fittings columns. JctIndexFromRow maps display row j (1 to MaxJctIndex) to a junction index.
    ''' </summary>
    Public Sub DisplayJctDBSources(ByRef JctIndexFromRow() As Integer)
        If EXE_Mode Then On Error GoTo Err_Handler
        Dim CostRow As String
        Dim CostType() As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim JctIndex As Integer
        Dim NumCostTypes As Integer
        Dim CostPer As optobjCostTypeEnum

        'beginning in 13.00 there is just 1 cost type info for junctions regardless of number ref sections
        'so we need to figure out how many junction costs present
        'Also, for 17.00 a junction with optimization value < costing level is not displayed in the
        'cost report nor within the calculations
        NumCostTypes = 0
        ' The first junction at optimization level 2 or above supplies the cost-type count and
        ' headers for every row; Exit For stops the search there.
        For j = 1 To MaxJctIndex
            If CInt(JctObj(j).JctOptimizationLevel) >= 2 Then
                With JctObj(j)
                    NumCostTypes = .NumCostTypeAmounts
                    ReDim CostType(NumCostTypes)
                    For i = 1 To NumCostTypes
                        CostPer = .CostType(i)
                        CostType(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, GetObjectiveCostTypeName(CostPer, False), "", "", "", "")
                    Next i
                End With
                Exit For
            End If
        Next j

        ' k = 2 because columns 0 to 2 hold number, name and type; with 3 cost types Cols is 2 + 1
        ' + 3 = 6.
        k = 2
        With FORMOutput.GRD_JunctionDBSource
            .Rows = 1
            .Cols = k + 1 + NumCostTypes
            ' No junction at level 2 or above leaves NumCostTypes at 0, so the grid keeps only its
            ' header.
            If NumCostTypes = 0 Then Exit Sub
            If OptimizationData.ObjectiveCategory = Optimization.optobjCategoryEnum.optobjCatMonetary Then
                'b/c pipes and add losses cost sources frames have been loaded, load jcts so get same
                '   sources as the two combined
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
            Else
                'nothing needed since frame disabled
                Exit Sub
            End If
        End With

        For j = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(j)
            With JctObj(JctIndex)
                If .ShowInOutput Then
                    CostRow = VB6.Format(.Number, "###0")
                    ' Unlike pipes, SpecialCondition 1 or 2 both add the closed symbol.
                    If .SpecialCondition = 1 Or .SpecialCondition = 2 Then CostRow = Trim(WorkspacePref.ClosedJctSymbol) & CostRow
                    CostRow = CostRow & vbTab & .Name
                    ' The type column shows the localized text for the junction's type.
                    CostRow = CostRow & vbTab & _
                             LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(.JctType), "", "", "", "")
                    For i = 1 To NumCostTypes
                        ' The description is read per cost index 1 to NumCostTypes; "None" in any
                        ' case gives an empty cell, but the tab is still added.
                        If .CostTypeDBDesc(i) <> "None" Then
                            CostRow = CostRow & vbTab & .CostTypeDBDesc(i)
                        Else
                            CostRow = CostRow & vbTab
                        End If
                    Next i
                    With FORMOutput.GRD_JunctionDBSource
                        .AddItem(CostRow)
                        ' .Rows - 1 addresses the row AddItem just appended.
                        .InitCellDataStructForRow(.Rows - 1)
                    End With
                End If
            End With
        Next j
        'define multiple text columns of grid
        With FORMOutput.GRD_JunctionDBSource
            .Tag = FORMOutput.GridTagJctDatabaseSource
            .set_TextMatrix(0, 0, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", ""))
            CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionDBSource, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
            .set_TextMatrix(0, 1, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Name", "", "", "", ""))
            CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionDBSource, TextAlignEnum.LeftBottom, 1, 1, TextAlignEnum.CenterTop)
            .set_TextMatrix(0, 2, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type", "", "", "", ""))
            CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionDBSource, TextAlignEnum.LeftBottom, 2, 1, TextAlignEnum.CenterTop)
            For j = 1 To NumCostTypes
                ' Cost headers go at k + j, so with k = 2 the first cost type is in column 3.
                .set_TextMatrix(0, k + j, CostType(j))
                CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionDBSource, TextAlignEnum.LeftBottom, k + j, 1, TextAlignEnum.CenterTop)
            Next j
            SizeGridGeneric(FORMOutput.GRD_JunctionDBSource, 10, 0, False, False)
            .Row = -1
            .Col = -1
            .TopRow = 1
            ' Clears the selection and scrolls back to the first data cell, as in the pipe grid.
            .LeftCol = 1
        End With

Exit_Handler:
        Exit Sub
Err_Handler:
        WriteLog()
        Exit Sub 'Resume Next

    End Sub

    ''' <summary>
    ''' Maps an optimization level 0 to 5 to its fixed English label; any other value, including
    ''' negatives, returns "N/A". The argument is ByRef but never changed.
    ''' </summary>
    Public Function GetOptimizationLevelText(ByRef LocalLevel As Integer) As String
        Select Case LocalLevel
            Case 0
                'ugly if have space here, could cause error in new model form so fix now
                GetOptimizationLevelText = "None"
            Case 1
                GetOptimizationLevelText = "Dependent Design Case"
            Case 2
                GetOptimizationLevelText = "Cost Report Only"
            Case 3
                GetOptimizationLevelText = "Cost Used In Sizing"
            Case 4
                GetOptimizationLevelText = "Continous Sizing"
            Case 5
                GetOptimizationLevelText = "Discrete Sizing"
            Case Else
                GetOptimizationLevelText = "N/A"
        End Select

    End Function

    ''' <summary>
    ''' Reports whether any pipe both names the range set at rangeSetIndex and is discrete or
    ''' dependent. The first match returns True; no match returns False.
    ''' </summary>
    Public Function IsRangeSetBeingUsed(ByRef rangeSetIndex As Integer) As Boolean
        If EXE_Mode Then On Error GoTo Err_Handler

        Dim i As Integer
        'assume false until find a pipesize range using set
        IsRangeSetBeingUsed = False
        For i = 1 To MaxPipeIndex
            ' And is not short-circuit, so both sides are evaluated for every pipe; the name test
            ' ignores case under Option Compare Text.
            If PipeObj(i).PipeSizeRangeName = PipeSizeRange(rangeSetIndex).Name And PipeObj(i).IsPipeDiscreteOrDependent Then
                'found a pipe that is discrete or has discrete dependent so is using a range in the
                '   range set so can't change it
                IsRangeSetBeingUsed = True
                Exit For
            End If
        Next i

Exit_Handler:
        Exit Function
' An error, such as an invalid rangeSetIndex, is logged in EXE_Mode and the function returns
' False, since True is only set just before leaving the loop.
Err_Handler:
        WriteLog()
        Exit Function 'Resume Next

    End Function

    ''' <summary>
    ''' Looks up whether a costPer unit is allowed for a cost type on pipes, junctions or add
    ''' losses. Any cost type or object type not listed gives False, so operation costs never pass
    ''' here.
    ''' </summary>
    Public Function IsValidObjCost(ByRef ObjType As COMPDATA.objtypesEnum, _
                             ByRef costPerType As costperEnum, _
                             ByRef optobjCost As optobjCostTypeEnum, _
                             Optional ByRef JctType As Integer = 0) As Boolean

        'Boolean, on input, is set to False, to indicate that the given item is
        'invalid, and True if the item is valid.
        'This function checks to see if the costPer item is valid within an optobjCostType

        IsValidObjCost = False
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                Select Case optobjCost
                    ' Pipe material and installation costs accept per length or per weight; pipe
                    ' maintenance accepts only per time.
                    Case optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation
                        If costPerType = costperEnum.costperLength Then
                            IsValidObjCost = True
                        ElseIf costPerType = costperEnum.costperWeight Then
                            IsValidObjCost = True
                        End If
                    Case optobjCostTypeEnum.optobjCostTypeMaintenance
                        If costPerType = costperEnum.costperTime Then
                            IsValidObjCost = True
                        End If
                End Select

            Case objtypesEnum.objtypeJct
                Select Case optobjCost
                    Case optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation
                        ' JctType defaults to 0, so a caller that omits it gets the general
                        ' junction rules, not the type 17 rules.
                        Select Case JctType
                            ' Type 17 is the only junction type that accepts per power; it also
                            ' accepts per item.
                            Case 17
                                If costPerType = costperEnum.costperPower Then
                                    IsValidObjCost = True
                                ElseIf costPerType = costperEnum.costperItem Then
                                    'dummy choice for v2009- do this in case assign something for installation
                                    IsValidObjCost = True
                                End If
                            ' All other junction types accept per item or per diameter, and never
                            ' per power.
                            Case Else
                                If costPerType = costperEnum.costperItem Then
                                    IsValidObjCost = True
                                ElseIf costPerType = costperEnum.costperDiameter Then
                                    IsValidObjCost = True
                                End If
                        End Select
                    Case optobjCostTypeEnum.optobjCostTypeMaintenance
                        If costPerType = costperEnum.costperTime Then
                            IsValidObjCost = True
                        End If
                End Select

            Case objtypesEnum.objtypeAddLoss
                Select Case optobjCost
                    ' Add-loss material and installation share the same item-or-diameter rule.
                    Case optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation
                        If costPerType = costperEnum.costperItem Then
                            IsValidObjCost = True
                            'for add losses, installation has both item and diameter
                        ElseIf costPerType = costperEnum.costperDiameter Then
                            'put back in 6/14/06 to fix all items defaulting to diameter
                            IsValidObjCost = True
                        End If
                    ' Maintenance on every object type accepts only per time.
                    Case optobjCostTypeEnum.optobjCostTypeMaintenance
                        If costPerType = costperEnum.costperTime Then
                            IsValidObjCost = True
                        End If
                End Select

            ' Unknown object types leave the result False.
            Case Else
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Per-junction-type table of which variable indexes are allowed. Indexes marked as gated count
    ''' only while ComplexityLevel &lt; 100: with PUMP and VarIndex 3, a level of 50 gives True and
    ''' a level of 100 gives False. Junction types that are not listed always give False.
    ''' </summary>
    Public Function IsValidVariableForApp(ByRef JunctionType As JunctionTypeEnum, _
                                                 ByRef VarIndex As Integer) As Boolean
        '   If variable is valid for the specific type of junction then
        '   fun. returns TRUE otherwise it returns FALSE

        IsValidVariableForApp = False
        Select Case JunctionType
            ' Type 0 is matched by its number, not by a named enum member.
            Case 0
                Select Case VarIndex
                    Case 0, 1, 2
                        IsValidVariableForApp = True
                    Case 3
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.BRANCH
                Select Case VarIndex
                    Case 0
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.CHECK_VALVE
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.CONTROL_VALVE
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.FLOW_KNOWN
                Select Case VarIndex
                    Case 0, 1
                        IsValidVariableForApp = True
                    Case 2
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.GENCOMP
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.HEAT_EXCH
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                    ' HEAT_EXCH allows index 0 always and indexes 1 to 8 only below complexity
                    ' 100.
                    Case 1 To 8
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.ORIFICE
                Select Case VarIndex
                    Case 0 To 2
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.PRESSURE_KNOWN
                Select Case VarIndex
                    Case 0, 1
                        IsValidVariableForApp = True
                    Case 2
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.PUMP
                Select Case VarIndex
                    Case 0, 1, 2, 4
                        IsValidVariableForApp = True
                    Case 3
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.RELIEF_VALVE
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.TANK
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                    Case 1
                        'flow is always a variable
                        IsValidVariableForApp = True
                    Case 2
                        If ComplexityLevel < 100 Then
                            IsValidVariableForApp = True
                        End If
                End Select
            Case JunctionTypeEnum.SCREEN_LOSS
                Select Case VarIndex
                    Case 0, 1
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.SPRAY
                Select Case VarIndex
                    ' SPRAY skips indexes 1 and 2; only 0, 3 and 4 are allowed.
                    Case 0, 3, 4
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.THREE_WAY_VALVE
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
            Case JunctionTypeEnum.VALVE
                Select Case VarIndex
                    Case 0, 1
                        IsValidVariableForApp = True
                End Select

            Case JunctionTypeEnum.VENTURI
                Select Case VarIndex
                    Case 0
                        IsValidVariableForApp = True
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Per-object-type table of allowed goal indexes, keyed by a plain integer type where -1 is the
    ''' system. Gated indexes need ComplexityLevel &lt; 100, and unlisted types or indexes give
    ''' False.
    ''' </summary>
    Public Function IsValidGoalForApp_Fathom(ByRef ObjType As Integer, ByRef GoalIndex As Integer) As Boolean
        '   If goal is valid for the specific type of object then
        '   fun. returns TRUE otherwise it returns FALSE

        IsValidGoalForApp_Fathom = False
        Select Case ObjType
            ' Every system goal is gated, so at complexity 100 or above no system goal is valid.
            Case -1 'system

                Select Case GoalIndex
                    Case 0 To 4
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select

            Case 0  'jct
                Select Case GoalIndex
                    Case 0 To 12
                        IsValidGoalForApp_Fathom = True
                    ' Junction goals 0 to 12 are always valid; the listed higher indexes need
                    ' complexity below 100, and any other index (such as 17 to 22 or 26) is never
                    ' valid.
                    Case 13, 14, 15, 16, 23, 24, 25, 27
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If

                End Select
            ' These object types share one table. Select Case takes the first matching case, and
            ' none of these numbers appear in a later case, so the order does not change the
            ' result.
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                Select Case GoalIndex
                    Case 0 To 3, 5, 6
                        IsValidGoalForApp_Fathom = True
                    Case 4
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            Case 1 'branch
                Select Case GoalIndex
                    Case 0 To 5
                        IsValidGoalForApp_Fathom = True
                    Case 6
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            Case 9 'orifice
                Select Case GoalIndex
                    Case 0, 1, 2, 3, 4, 5, 6, 8, 11
                        IsValidGoalForApp_Fathom = True
                    Case 9, 10
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            ' Screen objects allow goals 0 and 1 at every complexity level and nothing else.
            Case 11 'screen
                Select Case GoalIndex
                    Case 0, 1
                        IsValidGoalForApp_Fathom = True
                    Case Else
                        'no allow for continued system
                End Select
            Case 3 'checkvalve
                Select Case GoalIndex
                    Case 0 To 3
                        IsValidGoalForApp_Fathom = True
                    Case Else
                        'do nothing
                End Select
            Case 15 'steamsource
                Select Case GoalIndex
                    ' Type 15 reverses the usual pattern: goals 0 and 5 are the gated ones, while
                    ' 1 to 4, 6 and 7 are always valid.
                    Case 1 To 4, 6, 7
                        IsValidGoalForApp_Fathom = True
                    Case 0, 5
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            Case 4
                Select Case GoalIndex
                    Case 0, 1
                        IsValidGoalForApp_Fathom = True
                    Case Else
                        'do nothing
                End Select
            Case 17 'tank
                Select Case GoalIndex
                    Case 0 To 8
                        IsValidGoalForApp_Fathom = True
                    Case 9, 10, 11
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            Case 2 'controlValve
                Select Case GoalIndex
                    Case 0, 1
                        IsValidGoalForApp_Fathom = True
                    Case Else
                        'do nothing
                End Select
            Case 16
                Select Case GoalIndex
                    Case 0, 1
                        IsValidGoalForApp_Fathom = True
                End Select
            Case 7 'flow known
                Select Case GoalIndex
                    Case 0 To 3
                        IsValidGoalForApp_Fathom = True
                    Case 4
                        If ComplexityLevel < 100 Then
                            IsValidGoalForApp_Fathom = True
                        End If
                End Select
            Case 27 'relief valve
                Select Case GoalIndex
                    Case 0, 1, 2, 3, 4
                        IsValidGoalForApp_Fathom = True
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns the label for a derivative method index: 0 is forward difference and -1 is central
    ''' difference. Default_Renamed adds " (Default)" only to the forward label.
    ''' </summary>
    Public Function GetDerivativeMethodText(ByRef Index As Integer, _
                                            Optional ByRef Default_Renamed As Boolean = False) As String

        Select Case Index
            Case 0
                GetDerivativeMethodText = "Forward Difference"
                If Default_Renamed Then
                    GetDerivativeMethodText = GetDerivativeMethodText & " (Default)"
                End If
            Case -1
                GetDerivativeMethodText = "Central Difference"
            ' Any other index is logged, and the function returns Nothing because no value is
            ' assigned.
            Case Else
                WriteLog()
        End Select

    End Function

End Module
