' Optimization helpers that test a design variable against the discrete sizes of its pipe size
' range, check material/size/type membership and constraint violation, decode digits of cost ID
' codes, look up control valve and pump lists by name, read control valve lists from a model file,
' dump per-object costs to a CSV, and convert cost types and categories to and from display names.
' Most routines read and write module-level arrays and settings such as PipeObj, PipeSizeRange,
' CVLists and CostSettings rather than passing data through arguments. The name lookups and their
' reverse functions work as pairs. GetObjectiveCostTypeFromName scans the enum through
' GetObjectiveCostTypeName, GetCostPerFromText through GetCostPerText and
' GetObjectiveCategoryFromName through GetObjectiveCategoryName, so a display name edited in one
' must still match the other. Option Compare Text makes every string = in this file
' case-insensitive, including the "None", "NA" and "CV List" tests.
Option Compare Text

Imports System.Math

Partial Module Optimization

#Region "  Structures for Start of Project Info File  "

    'Rev 8.03: New to add pump lists
#End Region

#Region "  Pipe Sizing, Input and Acceptable Ranges  "
    'integer variables for the pipe sizing.
#End Region

    ''' <summary>
    ''' Finds whether DVValue sits on one of the discrete sizes of the design variable's pipe size
    ''' range, and reports the sizes found around it by scanning the size list in stored order until
    ''' a match ends the scan.
    ''' </summary>
    Private Sub DesignVariableValueDiscreteCheck(ByVal CheckDV As Long, ByVal DVValue As Double, ByRef IsDiscrete As Boolean, ByRef NextHigherDiscreteValue As Double, ByRef NextLowerDiscreteValue As Double) 'Update the Arrays
        Dim i As Integer
        Dim TMPDiameter As Single
        Dim RangeIdx As Integer

        Dim PipeObjIdx As Integer

        ' In EXE_Mode a runtime error is skipped and the next statement runs, so the ByRef outputs
        ' keep whatever they held when the error occurred.
        If EXE_Mode Then On Error Resume Next

        ' -1 means no neighbouring size was found, and NextHigherDiscreteValue < 0 is also the
        ' test that keeps only the first larger size met in the list.
        NextHigherDiscreteValue = -1
        NextLowerDiscreteValue = -1

        Dim tol1 As Single
        Dim tol2 As Single

        ' A match allows plus or minus 0.01 percent. For a size of 2.0 the band is 1.9998 to
        ' 2.0002, so 2.0001 counts as discrete and 2.0003 does not.
        tol1 = 1.0001
        tol2 = 0.9999

        ' Only discrete design variables are checked; for a larger CheckDV, IsDiscrete keeps the
        ' caller's value and both neighbours stay -1.
        If CheckDV <= NumDiscreteDesignVariables Then

            ' The sign of the pointer selects width or height for Geometry 4 ranges, so Abs is
            ' needed to get the pipe index.
            PipeObjIdx = Abs(DesignVariablePointer(CheckDV))

            RangeIdx = GetPipeSizeRangeNumber(PipeObj(PipeObjIdx).PipeSizeRangeName)

            IsDiscrete = False 'Initialize Value

            With PipeSizeRange(RangeIdx)   'Check the Diameter Variation Type

                ' Only DiameterVariation 0 is tested; any other variation leaves IsDiscrete False
                ' and both neighbours at -1.
                If .DiameterVariation = 0 Then

                    ' Geometry 4 ranges are checked against their width and height lists instead
                    ' of the diameter list.
                    If .Geometry <> 4 Then

                        For i = 1 To PipeSizeRange(RangeIdx).NumDiscreteSizes

                            TMPDiameter = .DiscreteSizeList(i).TrueDiameter
                            ' NextLowerDiscreteValue is overwritten by each smaller size met, so
                            ' it ends as the last smaller size before the scan stops. If DVValue
                            ' is just below a matching size, that size is also stored as the next
                            ' higher value before the loop exits.
                            If DVValue > TMPDiameter Then
                                NextLowerDiscreteValue = TMPDiameter
                            End If
                            If DVValue < TMPDiameter And NextHigherDiscreteValue < 0 Then
                                NextHigherDiscreteValue = TMPDiameter
                            End If
                            If DVValue <= tol1 * TMPDiameter And DVValue >= tol2 * TMPDiameter Then
                                IsDiscrete = True
                                Exit For
                            End If
                        Next

                    Else 'Check for Duct Widths and Heights

                        ' A positive pointer scans widths and a negative pointer scans heights; a
                        ' zero pointer scans neither, so IsDiscrete stays False.
                        If DesignVariablePointer(CheckDV) > 0 Then   'Check for duct WidthRange

                            For i = 1 To PipeSizeRange(RangeIdx).NumDiscreteWidths

                                TMPDiameter = .DiscreteWidthList(i).TrueDuctWidth

                                If DVValue > TMPDiameter Then
                                    NextLowerDiscreteValue = TMPDiameter
                                End If

                                If DVValue < TMPDiameter And NextHigherDiscreteValue < 0 Then
                                    NextHigherDiscreteValue = TMPDiameter
                                End If
                                If DVValue <= tol1 * TMPDiameter And DVValue >= tol2 * TMPDiameter Then
                                    IsDiscrete = True
                                    Exit For
                                End If

                            Next

                        ElseIf DesignVariablePointer(CheckDV) < 0 Then
                            For i = 1 To PipeSizeRange(RangeIdx).NumDiscreteHeights
                                TMPDiameter = .DiscreteHeightList(i).TrueDuctHeight

                                If DVValue > TMPDiameter Then
                                    NextLowerDiscreteValue = TMPDiameter
                                End If

                                If DVValue < TMPDiameter And NextHigherDiscreteValue < 0 Then
                                    NextHigherDiscreteValue = TMPDiameter
                                End If
                                If DVValue <= tol1 * TMPDiameter And DVValue >= tol2 * TMPDiameter Then
                                    IsDiscrete = True
                                    Exit For
                                End If
                            Next i
                        End If

                    End If

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' A range number of 0 from GetPipeSizeRangeNumber means the name was not found, and the result
    ''' is False. Material is compared with the range's single Material, so a different material
    ''' returns False after the scan, as does a range with no discrete sizes.
    ''' </summary>
    Public Function MSTInRangeSet(ByRef localMaterial As String, ByRef LocalSize As String, ByRef localMaterialType As String, ByRef LocalRangeSetName As String) As Boolean
        '***************************************************************
        'Description: Return TRUE if passed material and size are a member
        'of the range referred to by the passed range set name.
        '****************************************************************

        Dim i As Integer
        Dim LocalRangeSetNum As Integer

        LocalRangeSetNum = GetPipeSizeRangeNumber(LocalRangeSetName)

        MSTInRangeSet = False

        If LocalRangeSetNum = 0 Then Exit Function

        With PipeSizeRange(LocalRangeSetNum)

            For i = 1 To .NumDiscreteSizes
                If localMaterial = .Material Then
                    If LocalSize = .DiscreteSizeList(i).MSize Then
                        If localMaterialType = .DiscreteSizeList(i).MType Then
                            MSTInRangeSet = True
                            Exit For
                        End If
                    End If
                End If
            Next i
        End With

    End Function

    ''' <summary>
    ''' Reports the value MaxMinSet picks from ConstraintValue with MaxFlag through ViolatedValue,
    ''' and flags a violation only above the CTMIN threshold. With no constraints the result is
    ''' False and the value is 0.
    ''' </summary>
    Public Function ConstraintViolated(ByRef ViolatedValue As Single, Optional ByRef AddPad As Boolean = True) As Boolean
        If NumConstraints = 0 Then
            ConstraintViolated = False
            ViolatedValue = 0
        Else
            ViolatedValue = MaxMinSet(NumConstraints, ConstraintValue, MaxMinEnum.MaxFlag)
            ' The threshold carries a 1 percent margin. If CTMIN gives 0.002, a value must exceed
            ' 0.00202 to count as violated.
            If ViolatedValue > CTMIN(AddPad) * 1.01 Then
                ConstraintViolated = True
            Else
                ConstraintViolated = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns 0 on every call.
    ''' </summary>
    Public Function CheckModelSize() As Integer

        Dim retval As Integer = 0

        CheckModelSize = retval

    End Function

    ''' <summary>
    ''' Returns the passed ConstraintValue widened to Double; ConstraintType and ConstraintUnits do
    ''' not affect the result.
    ''' </summary>
    Private Function GetConstraintInputValue(ByRef ConstraintType As Integer, ByRef ConstraintValue As Single, ByRef ConstraintUnits As String) As Double

        If EXE_Mode Then On Error Resume Next

        GetConstraintInputValue = ConstraintValue

    End Function

    Public Function GetCostPerFromID(ByRef LocalCostID As Integer) As costperEnum
        Dim LocalCostIDString As String

        If EXE_Mode Then On Error Resume Next

        LocalCostIDString = ToSTR(LocalCostID)
        ' Takes the third and fourth characters from the right of the ID text. For "123456", Right
        ' gives "3456" and Left gives "34", so the cost-per code is 34.
        LocalCostIDString = Left(Right(LocalCostIDString, 4), 2)
        GetCostPerFromID = CInteger(LocalCostIDString, False)

    End Function

    ''' <summary>
    ''' Decodes the cost-per code from the ID through GetCostPerFromID, then turns it into text with
    ''' GetCostPerText.
    ''' </summary>
    Public Function GetCostPerTextFromID(ByRef LocalCostID As Integer) As String
        Dim LocalCostID1 As costperEnum

        If EXE_Mode Then On Error Resume Next

        LocalCostID1 = GetCostPerFromID(LocalCostID)
        GetCostPerTextFromID = GetCostPerText(LocalCostID1)

    End Function

    ''' <summary>
    ''' Returns 0 for "None" in any case, and also when no project list has the name, so 0 never
    ''' names a real list.
    ''' </summary>
    Public Function GetCVListIndex(ByRef CVListName As String) As Integer
        Dim CVListIndex As Integer
        If EXE_Mode Then On Error Resume Next

        'if the list name is none then return a zero.
        GetCVListIndex = 0
        If CVListName = "None" Then
            Exit Function
        End If

        ' Searches from the last list back to the first, so if two lists share a name the higher
        ' index is returned.
        For CVListIndex = NumberOfProjectCVLists To 1 Step -1
            If CVListName = CVLists(CVListIndex).ListName Then
                GetCVListIndex = CVListIndex
                Exit Function
            End If
        Next CVListIndex

    End Function

    ''' <summary>
    ''' Works the same way as GetCVListIndex over PumpLists, returning 0 for "None" or an unknown
    ''' name and the highest index on duplicates.
    ''' </summary>
    Public Function GetPumpListIndex(ByRef PumpListName As String) As Integer
        'Rev 8.03: New to add pump lists
        Dim PumpListIndex As Integer
        If EXE_Mode Then On Error Resume Next

        'if the list name is none then return a zero.
        GetPumpListIndex = 0
        If PumpListName = "None" Then
            Exit Function
        End If

        For PumpListIndex = NumberOfProjectPumpLists To 1 Step -1
            If PumpListName = PumpLists(PumpListIndex).ListName Then
                GetPumpListIndex = PumpListIndex
                Exit Function
            End If
        Next PumpListIndex

    End Function

    ''' <summary>
    ''' Recalculates all costs for the objective cost types, then writes one CSV row per pipe and
    ''' joint being optimized when ToFile is set. Without ToFile the costs are still recalculated
    ''' but nothing is written.
    ''' </summary>
    Public Sub dbgPrintAllCosts(Optional ByRef ToFile As Boolean = False)

        Dim i As Integer
        Dim PipeIndex As Integer     'Pipe index
        Dim CostTypeIdx As Integer
        Dim JctIndex As Integer     'Joint index
        Dim outData As String

        Dim FileID As Integer

        ' An optimize level of 0 skips the dump, including the cost recalculation.
        If OptimizationData.OptimizeLevel = 0 Then Exit Sub

        If ToFile Then
            FileID = FreeFile()

            ' The first dump in a session truncates CostDebug.csv and sets CostDebugOpened; later
            ' dumps append, so the file collects every call after that.
            If Not OptDebugControl.CostDebugOpened Then
                'Open File.
                FileOpen(FileID, BuildFilePath("CostDebug.csv", FileTypeEnum.DebugText, 0), OpenMode.Output)

                OptDebugControl.CostDebugOpened = True
            Else
                FileOpen(FileID, BuildFilePath("CostDebug.csv", FileTypeEnum.DebugText, 0), OpenMode.Append)
            End If

        End If

        Dim NumberOfCostTypes As Integer, ObjectiveCostType() As optobjCostTypeEnum
        Dim TotalObjectiveCost As Double

        NumberOfCostTypes = OptimizationData.NumObjectiveCostTypes

        ' Copies the cost types into a local 1-based array for CalcAllCosts; element 0 is left
        ' unused.
        ReDim ObjectiveCostType(NumberOfCostTypes)

        For i = 1 To NumberOfCostTypes
            ObjectiveCostType(i) = OptimizationData.ObjectiveCostType(i)
        Next

        CalcAllCosts(NumberOfCostTypes, ObjectiveCostType, TotalObjectiveCost, False, True)

        If ToFile Then PrintLine(FileID, "Total Objective = ," & ToSTR(TotalObjectiveCost))

        For PipeIndex = 1 To MaxPipeIndex      'Check all pipes

            With PipeObj(PipeIndex)

                ' Only pipes with OptimizeFlag of 3 or more are written. Each row holds the array
                ' index, "P" plus the pipe number, amount 0, and then amounts 1 to
                ' NumCostTypeAmounts.
                If .OptimizeFlag >= 3 Then

                    outData = ToSTR(PipeIndex) & ",P" & ToSTR(.Number)

                    outData = outData & "," & ToSTR(.CostTypeAmount(0))

                    For CostTypeIdx = 1 To .NumCostTypeAmounts(objtypesEnum.objtypePipe)
                        outData = outData & "," & ToSTR(.CostTypeAmount(CostTypeIdx))
                    Next

                    If ToFile Then PrintLine(FileID, outData)

                End If
            End With
        Next

        For JctIndex = 1 To MaxJctIndex        'Check all joints

            With JctObj(JctIndex)

                ' Joint rows follow the pipe layout with a "J" prefix, for joints whose
                ' JctOptimizationLevel is 3 or more.
                If .JctOptimizationLevel >= 3 Then

                    outData = ToSTR(JctIndex) & ",J" & ToSTR(.Number)

                    outData = outData & "," & ToSTR(.CostTypeAmount(0))

                    For CostTypeIdx = 1 To .NumCostTypeAmounts
                        outData = outData & "," & ToSTR(.CostTypeAmount(CostTypeIdx))
                    Next

                    If ToFile Then PrintLine(FileID, outData)

                End If

            End With
        Next

        If ToFile Then FileClose(FileID)

    End Sub

    'Reads data from a model file as defined in the model file format document.
    Public Sub ReadCVListsFromFile(ByRef FileNum As Integer)

        Dim LastCharacter As Integer
        Dim ListOK As Boolean
        Dim CVListIndex As Integer
        Dim NumberOfCVLists As Integer
        Dim CVListNum As Integer
        Dim InputLine As String
        Dim i As Integer
        Dim Index As Integer
        Dim CVName As String
        Dim CVNum As Integer
        Dim ErrCount As Integer

        ' Errors are skipped in EXE_Mode. A nonzero ErrCount from the header read stops the read
        ' before any list is added.
        If EXE_Mode Then On Error Resume Next

        'Read the number of CV Lists.
        READMOD.NEWReadNumberOfItems(FileNum, "Number Control Valve Lists", NumberOfCVLists, ErrCount, False)

        'Read the Lists here.
        If Not ErrCount = 0 Then Exit Sub
        ' Each list begins with a header line giving the name after "=" and then the entry count,
        ' followed by one line per entry. A line that does not start with "CV List" ends the whole
        ' read, and the remaining lines are left unread.
        For CVListNum = 1 To NumberOfCVLists
            InputLine = READMOD.NewLineInput(FileNum)
            If Not Left(InputLine, 7) = "CV List" Then Exit Sub

            'Get the New CV List Name.
            LastCharacter = InStr(InputLine, "=", vbTextCompare) + 1
            ' The same LastCharacter position is handed on to the later reads on this line, so the
            ' entry count is parsed after the name.
            READMOD.GetStringData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, CVName, ErrCount, True)

            'Now see if the new item is already in the list.
            'Rev 7.2 Added support for fluid name
            CVName = AddFluidComma(CVName, True)

            ListOK = False
            For CVListIndex = 1 To NumberOfProjectCVLists
                If CVLists(CVListIndex).ListName = CVName Then
                    ListOK = True
                    Exit For
                End If
            Next CVListIndex

            ' A list whose name already exists is not loaded. Its entry count is read from the
            ' header and that many lines are consumed, so the next header lines up.
            If ListOK Then
                'Do not read this list of data.
                MsgBox("Control Valve List: " & CVName & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
                'Skip these lines.
                READMOD.GetIntegerData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, NumberOfCVLists, ErrCount)
                For i = 1 To NumberOfCVLists
                    InputLine = READMOD.NewLineInput(FileNum)
                Next
            Else
                'Resize the array:
                NumberOfProjectCVLists = NumberOfProjectCVLists + 1
                ' ReDim Preserve grows the array by one and keeps the existing lists, and the new
                ' list goes in the last slot.
                ReDim Preserve CVLists(NumberOfProjectCVLists)
                With CVLists(NumberOfProjectCVLists)

                    .ListName = CVName

                    'Then get the CV List Data.
                    READMOD.GetIntegerData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, .NumCVsInList, ErrCount)

                    'Allocate the array space:
                    If .NumCVsInList > 0 Then
                        ' The arrays are sized NumCVsInList + 1 so entries use indices 1 to
                        ' NumCVsInList. A count of 0 allocates nothing and reads no entry lines.
                        ReDim .CVName(.NumCVsInList)
                        ReDim .CVCustomIndex(.NumCVsInList)
                        ReDim .CVSource(.NumCVsInList)
                    End If

                    'Read the CV Names.
                    For CVNum = 1 To .NumCVsInList

                        InputLine = READMOD.NewLineInput(FileNum)
                        LastCharacter = 1
                        READMOD.GetIntegerData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, Index, ErrCount)
                        ' The first field of each entry line must equal its position, 1, 2, 3 and
                        ' so on. On a mismatch the list is kept with zero entries and the rest of
                        ' its lines are not consumed.
                        If Not (Index = CVNum) Then .NumCVsInList = 0 : Exit For

                        'Get the CV Name and get the pointer into the Custom Component list, if available.
                        '***********************************************************************

                        'Rev 7.2 Added support for fluid name
                        READMOD.GetStringData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, CVName, ErrCount, True)
                        CVName = AddFluidComma(CVName, True)

                        'Get the Input Data Base Source Classification.
                        .CVName(CVNum) = CVName
                        ' The source number read from the file is always replaced below, with the
                        ' custom component's DBSourceNum when the name is found and 0 when it is
                        ' not.
                        READMOD.GetIntegerData(InputLine, LastCharacter, sepTypeEnum.sepTypeSpaceCommaTab, .CVSource(CVNum), ErrCount)

                        .CVCustomIndex(CVNum) = 0

                        'Get the pointer into the custom Component List and then set the Database Source or clear it.
                        .CVCustomIndex(CVNum) = GetCustomCompIndex(.CVName(CVNum))
                        If .CVCustomIndex(CVNum) > 0 Then
                            .CVSource(CVNum) = CustomJctObj(.CVCustomIndex(CVNum)).DBSourceNum
                        Else
                            .CVSource(CVNum) = 0
                        End If
                    Next CVNum

                End With

            End If
        Next CVListNum

    End Sub

#Region " Costs "

    ''' <summary>
    ''' Picks a unit code from the cost category and cost type, then applies it to pipe output
    ''' parameter 121, junction parameter 43 and, when automated sizing is used, pipe optimization
    ''' output parameter 6. The code is also stored in CostSettings.UserCostUnits. Each code is used
    ''' as an index into ParameterData.PreferredUnits.
    ''' </summary>
    Public Sub SetOutputCostUnits(ByRef OptimizationCategory As Integer, ByRef OptimizationItem As Integer)
        'This procedure converts the user input cost units to output units for calculations/reports.
        'The output units only need to be changed when the cost data or the cost basis has changed. So this routine can be called whenever
        'any cost data property is modified to resolve output units.

        Dim OutputUnit As Integer, CostDataType As optobjCategoryEnum, CostType As optobjCostTypeEnum
        Dim NewOrder As Integer

        If EXE_Mode Then On Error Resume Next

        'Set values:
        If OptimizationCategory = -1 Then
            ' A category of -1 means the project CostSettings are used. Only the Engineering
            ' category takes a cost type, from CostType(1); any other category leaves CostType at
            ' 0.
            If CostSettings.CostDataType > 0 Then
                CostDataType = CostSettings.CostDataType
                'See if this is the flow volume.
                Select Case CostDataType
                    Case optobjCategoryEnum.optobjCatEngineering
                        CostType = CostSettings.CostType(1)
                End Select
            Else
                ' A CostDataType of 0 or less in the settings falls back to Monetary.
                CostDataType = optobjCategoryEnum.optobjCatMonetary
            End If
        Else
            CostDataType = OptimizationCategory
            CostType = OptimizationItem
        End If

        ' A category or cost type not listed here leaves OutputUnit at 0, and that 0 is still
        ' written to every parameter below.
        Select Case CostDataType
            Case optobjCategoryEnum.optobjCatEngineering
                Select Case CostType
                    Case optobjCostTypeEnum.optobjCostTypeFlowVolume
                        OutputUnit = 2
                    Case optobjCostTypeEnum.optobjCostTypeInnerSurface
                        OutputUnit = 1
                    Case optobjCostTypeEnum.optobjCostTypePipeWeight, optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                        OutputUnit = 28
                End Select
            Case optobjCategoryEnum.optobjCatMonetary
                OutputUnit = 20
        End Select

        With PipeOutputParams(121) 'Flow Volume Set only for Pipes
            .UnitType = OutputUnit
            ' Display units change only when the current ones are outside the new unit's family,
            ' so a compatible choice already made for display is kept.
            If Not (IsUnitsInFamily(OutputUnit, GetOutputUnitsForType(objtypesEnum.objtypePipe, 121))) Then
                NewOrder = GetOutputParameterOrder(objtypesEnum.objtypePipe, 121)
                OutputData.DisplayOrderPipe(NewOrder).OutputDisplayUnits = ParameterData.PreferredUnits(OutputUnit)
            End If
        End With

        'Reset the output parameter values for the JctOutputParams values.
        With JctOutputParams(43) 'Flow Volume Set only for Jcts
            .UnitType = OutputUnit
            If Not (IsUnitsInFamily(OutputUnit, GetOutputUnitsForType(objtypesEnum.objtypeJct, 43))) Then
                NewOrder = GetOutputParameterOrder(objtypesEnum.objtypeJct, 43)
                OutputData.DisplayOrderJct(NewOrder).OutputDisplayUnits = ParameterData.PreferredUnits(OutputUnit)
            End If
        End With

        ' The pipe optimization output is updated only when automated sizing is in use.
        If IsAutomatedSizingUsedAny() Then
            With PipeOptOutputParams(6) 'Flow Volume Set only for PipeOpts
                .UnitType = OutputUnit
                If Not (IsUnitsInFamily(OutputUnit, GetOutputUnitsForType(objtypesEnum.objtypePipeOptOutput, 6))) Then
                    NewOrder = GetOutputParameterOrder(objtypesEnum.objtypePipeOptOutput, 6)
                    OutputData.DisplayOrderPipeOpt(NewOrder).OutputDisplayUnits = ParameterData.PreferredUnits(OutputUnit)
                End If
            End With
        End If

        'Rev 2.02 Set the UserCostUnitsIndex
        CostSettings.UserCostUnits = ParameterData.PreferredUnits(OutputUnit)

    End Sub

    Public Sub SetPipeCosts()

    End Sub

    ''' <summary>
    ''' Scans every cost type from Material to PipeFluidWeight and returns the first whose display
    ''' name equals ObjName, ignoring case. With no match the result keeps the enum's default of 0.
    ''' </summary>
    Public Function GetObjectiveCostTypeFromName(ByRef ObjName As String, Optional ByRef AddRecurringText As Boolean = False) As optobjCostTypeEnum

        Dim CostTypeIndex As optobjCostTypeEnum 'Loop variable.

        If EXE_Mode Then On Error Resume Next

        'Assume that we can find the Objectives Name.  Find the index in the optobjCostTypeEnum object.

        For CostTypeIndex = optobjCostTypeEnum.optobjCostTypeMaterial To optobjCostTypeEnum.optobjCostTypePipeFluidWeight
            ' Names must be built with the same AddRecurringText setting. With it True,
            ' "Maintenance" alone does not match, while names with no suffix such as "Flow Volume"
            ' match either way.
            If GetObjectiveCostTypeName(CostTypeIndex, AddRecurringText) = ObjName Then
                GetObjectiveCostTypeFromName = CostTypeIndex
                Exit For
            End If
        Next CostTypeIndex

    End Function

    'Return the text string for a CostType identifier.
    Public Function GetObjectiveCostTypeName(ByRef CostTypeIndex As optobjCostTypeEnum, Optional ByRef AddRecurringText As Boolean = False) As String

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The five monetary types get " (NR)" for Material and Installation or " (R)" for
        ' Maintenance, Downtime and Operation when AddRecurringText is set; the engineering types
        ' never get a suffix. An unknown index gives an empty string.
        Select Case CostTypeIndex
            Case optobjCostTypeEnum.optobjCostTypeMaterial
                GetObjectiveCostTypeName = "Material"
                If AddRecurringText Then GetObjectiveCostTypeName = GetObjectiveCostTypeName & " (NR)"
            Case optobjCostTypeEnum.optobjCostTypeInstallation
                GetObjectiveCostTypeName = "Installation"
                If AddRecurringText Then GetObjectiveCostTypeName = GetObjectiveCostTypeName & " (NR)"
            Case optobjCostTypeEnum.optobjCostTypeMaintenance
                GetObjectiveCostTypeName = "Maintenance"
                If AddRecurringText Then GetObjectiveCostTypeName = GetObjectiveCostTypeName & " (R)"
            Case optobjCostTypeEnum.optobjCostTypeDowntime
                GetObjectiveCostTypeName = "Downtime Revenue Loss"
                If AddRecurringText Then GetObjectiveCostTypeName = GetObjectiveCostTypeName & " (R)"
            Case optobjCostTypeEnum.optobjCostTypeOperation
                GetObjectiveCostTypeName = "Operation/Energy"
                If AddRecurringText Then GetObjectiveCostTypeName = GetObjectiveCostTypeName & " (R)"
            Case optobjCostTypeEnum.optobjCostTypeFlowVolume
                GetObjectiveCostTypeName = "Flow Volume"
            Case optobjCostTypeEnum.optobjCostTypeInnerSurface
                GetObjectiveCostTypeName = "Pipe Inner Surface Area"
            Case optobjCostTypeEnum.optobjCostTypePipeWeight
                GetObjectiveCostTypeName = "Pipe Weight"
            Case optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                GetObjectiveCostTypeName = "Pipe and Fluid Weight"
            Case Else
                GetObjectiveCostTypeName = ""
        End Select

    End Function

    'Given a string specifying "cost per" return the corresponding code.
    Public Function GetCostPerFromText(ByRef InString As String) As costperEnum

        Dim CostPer As costperEnum  'Loop variable.

        ' -1 is returned when no cost-per text matches.
        GetCostPerFromText = -1 'Initialize code.

        'Get the code.
        If InString = "NA" Then
            ' "NA" in any case is taken as the per-item code.
            GetCostPerFromText = costperEnum.costperItem
        Else
            ' Each code from costperItem to costperMax is tried through GetCostPerText, and the
            ' first match wins.
            For CostPer = costperEnum.costperItem To costperEnum.costperMax
                If GetCostPerText(CostPer) = InString Then
                    GetCostPerFromText = CostPer
                    Exit For
                End If
            Next CostPer
        End If

    End Function

    Public Function RecurringCostItem(ByRef InString As String) As Boolean

        ' The name must carry the recurring suffix, e.g. "Maintenance (R)". Any type other than
        ' the five listed is logged and returns False.
        Select Case GetObjectiveCostTypeFromName(InString, True)
            Case optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation
                RecurringCostItem = False
            Case optobjCostTypeEnum.optobjCostTypeMaintenance, optobjCostTypeEnum.optobjCostTypeOperation, optobjCostTypeEnum.optobjCostTypeDowntime
                RecurringCostItem = True
            Case Else
                WriteLog()
        End Select

    End Function

    'Given a cost item select case constant, return the text string description.
    Public Function GetObjectiveCostTypeNameFromID(ByRef LocalCostID As Integer, Optional ByRef AddRecurringText As Boolean = False) As String

        If EXE_Mode Then On Error Resume Next

        ' Decodes the cost type digits from the ID with GetObjectiveCostTypeFromID, then turns
        ' them into a display name.
        GetObjectiveCostTypeNameFromID = GetObjectiveCostTypeName(GetObjectiveCostTypeFromID(LocalCostID), AddRecurringText)

    End Function

    'Given a cost item ID code, return the cost type.
    Public Function GetObjectiveCostTypeFromID(ByRef LocalCostID As Integer) As optobjCostTypeEnum

        Dim LocalCostIDString As String
        If EXE_Mode Then On Error Resume Next

        LocalCostIDString = ToSTR(LocalCostID)
        ' Takes the fifth and sixth characters from the right of the ID text. For "123456", Right
        ' gives "123456" and Left gives "12", so the cost type is 12, while GetCostPerFromID reads
        ' "34" from the same ID.
        LocalCostIDString = Left(Right(LocalCostIDString, 6), 2)
        GetObjectiveCostTypeFromID = CInteger(LocalCostIDString, False)

    End Function

    'Given a string defining the objective category defined in optobjCategoryEnum, return the category number.
    Public Function GetObjectiveCategoryFromName(ByRef ObjCatName As String) As Integer

        ' If no category name matches, the function returns the Integer default of 0.
        Dim ObjCatIndex As optobjCategoryEnum 'Loop variable.

        If EXE_Mode Then On Error Resume Next

        'Assume that we can find the category name.  Find the index in the optobjCategoryEnum object.

        For ObjCatIndex = optobjCategoryEnum.optobjCatMonetary To optobjCategoryEnum.optobjCatNonMonetary
            ' The names come from GetObjectiveCategoryName, so any change to those strings must
            ' stay in step with the names stored in files or chosen in the UI.
            If GetObjectiveCategoryName(ObjCatIndex) = ObjCatName Then
                GetObjectiveCategoryFromName = CInt(ObjCatIndex)
                Exit For
            End If
        Next ObjCatIndex

    End Function

    'Return the name of the objective category or type.
    Public Function GetObjectiveCategoryName(ByRef ObjType As optobjCategoryEnum) As String

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Each of the three categories has a fixed display name; any other value gives an empty
        ' string, which the reverse lookup cannot match to a category.
        Select Case ObjType
            Case optobjCategoryEnum.optobjCatMonetary
                GetObjectiveCategoryName = "Monetary Cost"
            Case optobjCategoryEnum.optobjCatEngineering
                GetObjectiveCategoryName = "Engineering Parameter"
            Case optobjCategoryEnum.optobjCatNonMonetary
                GetObjectiveCategoryName = "Non-Monetary Parameter"
            Case Else
                GetObjectiveCategoryName = ""
        End Select

    End Function

#End Region

    Public Sub OptimizeContinuous(ByRef Info As Integer, Optional ByRef GetGradient As Boolean = False)

    End Sub

End Module
