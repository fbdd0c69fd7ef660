Option Compare Text

Partial Module Optimization

    Sub ReadPipeSizeRangesFromFile(ByRef FileNum As Integer, ByRef OrigFileAppNum As GlobalMod.appNumbers, ByRef OrigFileVer As Single)
        
        ' In EXE mode any runtime error falls through to the next statement, so a bad field leaves
        ' the value as it was rather than stopping the import.
        If EXE_Mode Then On Error Resume Next

        Dim Length As Long
        Dim ErrNumber As Integer
        Dim DBDesc As String
        Dim TempInt, tempPt As Integer
        Dim SeparatorType As Integer = 0
        Dim RangeName As String
        Dim BailOut As Boolean
        Dim i As Integer
        Dim Line As String
        Dim k As Integer
        Dim j As Integer

        'Read the number of pipe size ranges to be imported
        READMOD.NEWReadNumberOfItems(FileNum, "Number Size Ranges", k, ErrNumber, False)
        If ErrNumber <> 0 Then Exit Sub
        For i = 1 To k
            'Read pipe size range information
            Line = READMOD.NewLineInput(FileNum)
            ' A missing header ends the import; no later range in the block is read.
            If Left(Line, 5) <> "Range" Then Exit Sub

            'EQUIVALENTPIPERANGE=True ONLY APPLIES TO PIPE MODEL FILES.
            'REINFORCED=True ONLY APPLIES TO A TANK MODEL AND SO IT IS NOT
            'TREATED FOR SPECIAL OPTIONS HERE.

            'First parse off range name, should be string...
            Length = InStr(Line, "=", CompareMethod.Text) + 1
            GetStringData(Line, Length, SeparatorType, RangeName, ErrNumber, True)
            RangeName = AddFluidComma(RangeName, True)

            'Check to see if already present. If yes, do not allow another
            'pipe size range of the same name (same as data projects)
            BailOut = False
            ' The outer loop's limit was fixed when it began, so reusing k here does not change
            ' how many ranges are read.
            For k = 1 To NumberOfProjectPipeSizeRanges
                ' Option Compare Text makes this match case-insensitive, so "MAIN" and "main"
                ' count as the same range.
                If PipeSizeRange(k).Name = RangeName Then
                    BailOut = True
                    Exit For
                End If
            Next k

            If BailOut = True Then
                MsgBox("Pipe Size Range: " & RangeName & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
                ' The header's third integer is the number of size lines that follow. Read past
                ' the earlier fields to reach it, then discard that many lines so the next range
                ' header lines up.
                GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                GetStringData(Line, Length, SeparatorType, DBDesc, ErrNumber, True)
                GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                For k = 1 To TempInt
                    Line = NewLineInput(FileNum)
                Next k
            Else
                'OK, this is a new pipe size range. Begin storing data
                'Increment the pipe size range count
                NumberOfProjectPipeSizeRanges = NumberOfProjectPipeSizeRanges + 1
                ' Arrays here are used from index 1, so the upper bound equals the count and slot
                ' 0 is unused.
                ReDim Preserve PipeSizeRange(NumberOfProjectPipeSizeRanges)
                With PipeSizeRange(NumberOfProjectPipeSizeRanges)
                    .Name = RangeName

                    'Diameter variation
                    GetIntegerData(Line, Length, SeparatorType, .DiameterVariation, ErrNumber)

                    'Material
                    GetStringData(Line, Length, SeparatorType, .Material, ErrNumber, True)

                    'Number of discrete sizes
                    GetIntegerData(Line, Length, SeparatorType, .NumDiscreteSizes, ErrNumber)

                    'Pipe cost database
                    GetStringData(Line, Length, SeparatorType, DBDesc, ErrNumber, True)
                    .PipeCostDBDesc = AddFluidComma(DBDesc, True)

                    'Additional loss cost database
                    GetStringData(Line, Length, SeparatorType, DBDesc, ErrNumber, True)
                    .AddLossCostDBDesc = AddFluidComma(DBDesc, True)

                    'Flange cost database
                    GetStringData(Line, Length, SeparatorType, DBDesc, ErrNumber, True)
                    .FlangeCostDBDesc = AddFluidComma(DBDesc, True)

                    ' Start the new range with no selected cost databases, so the checks below see
                    ' a count of zero unless the file lists some.
                    ClearAllRangeSetCostDBs(NumberOfProjectPipeSizeRanges)

                    ' Zero it first so a count that fails to read stays at zero and falls into the
                    ' Else branch.
                    TempInt = 0
                    GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                    If TempInt > 0 Then
                        For tempPt = 1 To TempInt
                            DBDesc = ""
                            GetStringData(Line, Length, SeparatorType, DBDesc, ErrNumber, True)
                            ' Empty names are skipped, so the stored count can be smaller than the
                            ' count in the file.
                            If Len(DBDesc) > 0 Then
                                DBDesc = AddFluidComma(DBDesc, True)
                                AddRangeSetCostDB(NumberOfProjectPipeSizeRanges, DBDesc)
                            End If
                        Next tempPt
                    Else
                        ' A zero count with a read error means the field was absent, and every
                        ' cost database is selected.
                        If ErrNumber <> 0 Then
                            'Most likely a data project where the cost databases
                            'were not previously set. Take them all.
                            AddRangeSetCostDB(NumberOfProjectPipeSizeRanges, "%ALL%")
                        End If
                    End If
                    ' When no databases were listed, the older single-database fields decide the
                    ' selection. "All Cost Databases" maps to %ALL%; otherwise the pipe and
                    ' additional loss databases are added unless blank or "NA".
                    If PipeSizeRange(NumberOfProjectPipeSizeRanges).PipeCostDBDesc = "All Cost Databases" And PipeSizeRange(NumberOfProjectPipeSizeRanges).NumCostDBsUsed = 0 Then
                        AddRangeSetCostDB(NumberOfProjectPipeSizeRanges, "%ALL%")
                    ElseIf PipeSizeRange(NumberOfProjectPipeSizeRanges).NumCostDBsUsed = 0 Then
                        'This transfers over past model pipe size range data with a cost database selected
                        'to the now version 3 option, where individual cost databases have to be selected
                        'before prediction can be done.
                        If Len(PipeSizeRange(NumberOfProjectPipeSizeRanges).PipeCostDBDesc) > 0 And PipeSizeRange(NumberOfProjectPipeSizeRanges).PipeCostDBDesc <> "NA" Then
                            AddRangeSetCostDB(NumberOfProjectPipeSizeRanges, PipeSizeRange(NumberOfProjectPipeSizeRanges).PipeCostDBDesc)
                        End If
                        If Len(PipeSizeRange(NumberOfProjectPipeSizeRanges).AddLossCostDBDesc) > 0 And PipeSizeRange(NumberOfProjectPipeSizeRanges).AddLossCostDBDesc <> "NA" Then
                            AddRangeSetCostDB(NumberOfProjectPipeSizeRanges, PipeSizeRange(NumberOfProjectPipeSizeRanges).AddLossCostDBDesc)
                        End If
                    End If
                    ' The older fields are reset once they have been carried into the selection
                    ' list, so only CostDBDesc holds the choice from here on.
                    .PipeCostDBDesc = "NA"
                    .AddLossCostDBDesc = "NA"
                    .FlangeCostDBDesc = "NA"
                    'Finally, get the discrete sizes used
                    If .NumDiscreteSizes > 0 Then
                        ReDim .DiscreteSizeList(.NumDiscreteSizes)
                    End If
                    For j = 1 To .NumDiscreteSizes
                        Line = NewLineInput(FileNum)
                        ' Size lines have no "name=" prefix, so parsing starts at the first
                        ' character.
                        Length = 1

                        GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                        'Take care of potential error here for all type checking cases
                        If TempInt <> i Then
                            .NumDiscreteSizes = 0
                            Exit For
                        End If
                        ' Geometry is read from every size line and overwritten each time, so the
                        ' value from the last line read is the one tested below.
                        .Geometry = 0
                        With .DiscreteSizeList(j)
                            GetStringData(Line, Length, SeparatorType, .MSize, ErrNumber, True)
                            GetStringData(Line, Length, SeparatorType, .MType, ErrNumber, True)
                            GetSingleData(Line, Length, SeparatorType, .TrueDiameter, ErrNumber)
                            ' Each size starts with zero duct width and height before those fields
                            ' are read.
                            .TrueDuctWidth = 0.0! : .TrueDuctHeight = 0.0!
                            GetSingleData(Line, Length, SeparatorType, .TrueDuctWidth, ErrNumber)
                            GetSingleData(Line, Length, SeparatorType, .TrueDuctHeight, ErrNumber)
                        End With
                        GetIntegerData(Line, Length, SeparatorType, .Geometry, ErrNumber)
                    Next j
                    ' Geometry 4 sizes are rebuilt from the range parameters rather than kept as
                    ' read.
                    If .Geometry = 4 Then
                        'Regenerate a list of sizes from the parameters
                        SetupDuctDiscreteSizes(.Name)
                    End If
                End With 'end of pipe size range data
            End If 'end testing if records exist for given pipe size range

            If OrigFileAppNum = GlobalMod.appNumbers.appNumberMercury And OrigFileVer <= 7 And Not BailOut Then
                With PipeSizeRange(NumberOfProjectPipeSizeRanges)
                    'Mercury model files version 7 or less...convert the material to
                    'the source database, type, and material
                    'ConvertOldAFTMaterial can over-ride what material has been imported here...
                    ConvertOldAFTMaterial(.Material, .DiscreteSizeList(1).MSize, .DiscreteSizeList(1).MType)
                End With
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Appends DBDesc to the range's selection unless it is already there, so names stay unique.
    ''' ReDim Preserve also works after ClearAllRangeSetCostDBs has set the array to Nothing.
    ''' </summary>
    Sub AddRangeSetCostDB(ByRef rangeSetIndex As Integer, ByRef DBDesc As String)
        Dim i, j As Integer
        With PipeSizeRange(rangeSetIndex)
            i = 0
            For j = 1 To .NumCostDBsUsed
                If .CostDBDesc(j) = DBDesc Then
                    i = j
                    Exit For
                End If
            Next j
            If i = 0 Then
                .NumCostDBsUsed = .NumCostDBsUsed + 1
                ReDim Preserve .CostDBDesc(.NumCostDBsUsed)
                .CostDBDesc(.NumCostDBsUsed) = DBDesc
            End If
        End With
    End Sub

    ''' <summary>
    ''' True only when %ALL% is the single entry; %ALL% alongside other names returns False.
    ''' </summary>
    Function IsRangeSetAllCostDBsSelected(ByRef rangeSetIndex As Integer) As Boolean
        With PipeSizeRange(rangeSetIndex)
            If .NumCostDBsUsed = 1 Then
                If .CostDBDesc(1) = "%ALL%" Then
                    IsRangeSetAllCostDBsSelected = True
                Else
                    IsRangeSetAllCostDBsSelected = False
                End If
            Else
                IsRangeSetAllCostDBsSelected = False
            End If
        End With
    End Function

    ''' <summary>
    ''' With %ALL% selected, every name counts as used, even one that was never added.
    ''' </summary>
    Function IsRangeSetCostDBUsed(ByRef rangeSetIndex As Integer, ByRef DBDesc As String) As Boolean
        Dim i, j As Integer
        If IsRangeSetAllCostDBsSelected(rangeSetIndex) = True Then
            i = 1
        Else
            i = 0
            With PipeSizeRange(rangeSetIndex)
                For j = 1 To .NumCostDBsUsed
                    If .CostDBDesc(j) = DBDesc Then
                        i = j
                        Exit For
                    End If
                Next j
            End With
        End If
        If i > 0 Then
            IsRangeSetCostDBUsed = True
        Else
            IsRangeSetCostDBUsed = False
        End If
    End Function

    ''' <summary>
    ''' Removal moves the last entry into the freed slot, so order is not kept: [A, B, C] less A
    ''' becomes [C, B]. An absent name changes nothing.
    ''' </summary>
    Sub RemoveRangeSetCostDB(ByRef rangeSetIndex As Integer, ByRef DBDesc As String)
        Dim i, j As Integer
        With PipeSizeRange(rangeSetIndex)
            i = 0
            For j = 1 To .NumCostDBsUsed
                If .CostDBDesc(j) = DBDesc Then
                    i = j
                    Exit For
                End If
            Next j
            If i > 0 Then
                ' When the removed entry is the last one, this copies it onto itself before the
                ' count drops.
                .CostDBDesc(i) = .CostDBDesc(.NumCostDBsUsed)
                .NumCostDBsUsed = .NumCostDBsUsed - 1
                ReDim Preserve .CostDBDesc(.NumCostDBsUsed)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaves the range with no selected cost databases at all, which differs from the %ALL%
    ''' selection.
    ''' </summary>
    Sub ClearAllRangeSetCostDBs(ByRef rangeSetIndex As Integer)
        With PipeSizeRange(rangeSetIndex)
            .NumCostDBsUsed = 0
            .CostDBDesc = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Same layout as pipe size ranges: a count line, then per list a header "Pump List=name,
    ''' count" followed by one line per pump. Duplicate names are skipped with a warning.
    ''' </summary>
    Sub ReadPumpListsFromFile(ByRef FileNum As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim Length As Integer
        Dim ErrNumber As Integer
        Dim TempInt As Integer
        Dim TempStr, TempStr2 As String
        Dim SeparatorType As Integer = 0
        Dim BailOut As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim Line As String
        Dim NumberOfLists As Integer
        Dim k As Integer

        'Read the number of pump lists to be imported
        READMOD.NEWReadNumberOfItems(FileNum, "Number Pump Lists", NumberOfLists, ErrNumber, False)
        If ErrNumber <> 0 Then Exit Sub
        For j = 1 To NumberOfLists
            'Read pump list information
            Line = READMOD.NewLineInput(FileNum)
            ' A missing header ends the import; no later list in the block is read.
            If Left(Line, 9) <> "Pump List" Then Exit Sub

            Length = InStr(Line, "=", CompareMethod.Text) + 1
            GetStringData(Line, Length, SeparatorType, TempStr, ErrNumber, True)
            TempStr = AddFluidComma(TempStr, True)

            'Check to see if already present. If yes, do not allow another
            'pump list of the same name (same as data projects)
            BailOut = False
            For k = 1 To NumberOfProjectPumpLists
                ' Option Compare Text makes this match case-insensitive.
                If PumpLists(k).ListName = TempStr Then
                    BailOut = True
                    Exit For
                End If
            Next k

            If BailOut = True Then
                MsgBox("Pump List: " & TempStr & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
                GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                ' Discard the pump lines of the skipped list so the next header lines up.
                For k = 1 To TempInt
                    Line = NewLineInput(FileNum)
                Next k
            Else
                'OK, this is a new pump list. Begin storing data
                'Increment the pump list count
                NumberOfProjectPumpLists = NumberOfProjectPumpLists + 1
                ReDim Preserve PumpLists(NumberOfProjectPumpLists)
                With PumpLists(NumberOfProjectPumpLists)
                    .ListName = TempStr
                    GetIntegerData(Line, Length, SeparatorType, .NumPumpsInList, ErrNumber)
                    If .NumPumpsInList > 0 Then
                        ' The four per-pump arrays are sized together and indexed by the same
                        ' position i.
                        ReDim .PumpName(.NumPumpsInList), .PumpCustomIndex(.NumPumpsInList), .PumpSource(.NumPumpsInList), .PumpPower(.NumPumpsInList)
                    End If
                    For i = 1 To .NumPumpsInList
                        Line = NewLineInput(FileNum)
                        Length = 1
                        GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                        If TempInt <> j Then
                            .NumPumpsInList = 0
                            Exit For
                        End If
                        GetStringData(Line, Length, SeparatorType, TempStr2, ErrNumber, True)
                        TempStr2 = AddFluidComma(TempStr2, True)
                        .PumpName(i) = TempStr2
                        GetIntegerData(Line, Length, SeparatorType, .PumpSource(i), ErrNumber)
                        ' The source read from the file is replaced by the source of the matching
                        ' custom component, or 0 when no match is found.
                        .PumpCustomIndex(i) = GetCustomCompIndex(.PumpName(i))
                        If .PumpCustomIndex(i) > 0 Then
                            .PumpSource(i) = COMPDATA.CustomJctObj(.PumpCustomIndex(i)).DBSourceNum
                        Else
                            'It may have been deleted
                            .PumpSource(i) = 0
                        End If
                        GetStringData(Line, Length, SeparatorType, TempStr2, ErrNumber, True)
                        .PumpPower(i) = TempStr2
                    Next i
                End With 'end of pump list data
            End If 'end testing if records exist for given pump list
        Next j
    End Sub

    ''' <summary>
    ''' Same layout and duplicate handling as the pump lists, with three per-junction arrays and no
    ''' power field.
    ''' </summary>
    Sub ReadJctListsFromFile(ByRef FileNum As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim Length As Integer
        Dim ErrNumber As Integer
        Dim TempInt As Integer
        Dim TempStr, TempStr2 As String
        Dim SeparatorType As Integer = 0
        Dim BailOut As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim Line As String
        Dim NumberOfLists As Integer
        Dim k As Integer

        'Read the number of junction lists to be imported
        READMOD.NEWReadNumberOfItems(FileNum, "Number Junction Lists", NumberOfLists, ErrNumber, False)
        If ErrNumber <> 0 Then Exit Sub
        For j = 1 To NumberOfLists
            'Read junction list information
            Line = READMOD.NewLineInput(FileNum)
            ' A missing header ends the import; no later list in the block is read.
            If Left(Line, 8) <> "Jct List" Then Exit Sub

            Length = InStr(Line, "=", CompareMethod.Text) + 1
            GetStringData(Line, Length, SeparatorType, TempStr, ErrNumber, True)
            TempStr = AddFluidComma(TempStr, True)

            'Check to see if already present. If yes, do not allow another
            'junction list of the same name (same as data projects)
            BailOut = False
            For k = 1 To NumberOfProjectJctLists
                If JctLists(k).ListName = TempStr Then
                    BailOut = True
                    Exit For
                End If
            Next k

            If BailOut = True Then
                MsgBox("Junction List: " & TempStr & " already exists.", MsgBoxStyle.Exclamation, AFTAppName)
                GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                ' Discard the junction lines of the skipped list so the next header lines up.
                For k = 1 To TempInt
                    Line = NewLineInput(FileNum)
                Next k
            Else
                'OK, this is a new junction list. Begin storing data
                'Increment the junction list count
                NumberOfProjectJctLists = NumberOfProjectJctLists + 1
                ReDim Preserve JctLists(NumberOfProjectJctLists)
                With JctLists(NumberOfProjectJctLists)
                    .ListName = TempStr
                    GetIntegerData(Line, Length, SeparatorType, .NumJctsInList, ErrNumber)
                    If .NumJctsInList > 0 Then
                        ' The three per-junction arrays are sized together and indexed by the same
                        ' position i.
                        ReDim .JctName(.NumJctsInList), .JctCustomIndex(.NumJctsInList), .JctSource(.NumJctsInList)
                    End If
                    For i = 1 To .NumJctsInList
                        Line = NewLineInput(FileNum)
                        Length = 1
                        GetIntegerData(Line, Length, SeparatorType, TempInt, ErrNumber)
                        If TempInt <> j Then
                            .NumJctsInList = 0
                            Exit For
                        End If
                        GetStringData(Line, Length, SeparatorType, TempStr2, ErrNumber, True)
                        TempStr2 = AddFluidComma(TempStr2, True)
                        .JctName(i) = TempStr2
                        GetIntegerData(Line, Length, SeparatorType, .JctSource(i), ErrNumber)
                        ' The source read from the file is replaced by the source of the matching
                        ' custom component, or 0 when no match is found.
                        .JctCustomIndex(i) = GetCustomCompIndex(.JctName(i))
                        If .JctCustomIndex(i) > 0 Then
                            .JctSource(i) = COMPDATA.CustomJctObj(.JctCustomIndex(i)).DBSourceNum
                        Else
                            'It may have been deleted
                            .JctSource(i) = 0
                        End If
                    Next i
                End With 'end of junction list data
            End If 'end testing if records exist for given junction list
        Next j
    End Sub

    ''' <summary>
    ''' Lists pipes whose OptimizeFlag is 4 or more, by pipe number. SelfPipeNumber leaves that one
    ''' pipe out; the default -1 leaves none out unless a pipe has that number.
    ''' </summary>
    Sub LoadPipeOptList(ByRef SourceControl As AFTComboBox, Optional ByRef SelfPipeNumber As Integer = -1)

        Dim NumOfPipes As Integer = 0
        Dim i, k As Integer

        If EXE_Mode Then On Error Resume Next

        Dim pipeVariableNames() As Integer = Nothing

        'Prepare a sorted list of the numbers of pipes
        'that are flagged for optimization
        If MaxPipeIndex > 0 Then
            ' Sized for every pipe, then trimmed to the number actually flagged.
            ReDim pipeVariableNames(MaxPipeIndex)
            For i = 1 To MaxPipeIndex
                If PipeObj(i).OptimizeFlag >= 4 Then
                    NumOfPipes = NumOfPipes + 1
                    ' Pipe numbers are stored rather than array positions, so each one is mapped
                    ' back to an index before use.
                    pipeVariableNames(NumOfPipes) = PipeObj(i).Number
                End If
            Next
        End If
        If NumOfPipes > 0 Then
            ' With no flagged pipes the array keeps its full size but nothing is added to the
            ' list.
            ReDim Preserve pipeVariableNames(NumOfPipes)
            Sort_Integer_Array(pipeVariableNames, NumOfPipes)
        End If

        'Populate selection list with pipes for user to pick from
        With SourceControl
            .BindStart()
            .BindEnd()
            For i = 1 To NumOfPipes
                If SelfPipeNumber <> pipeVariableNames(i) Then
                    ' The sort reordered the numbers, so the index has to be looked up again from
                    ' the pipe number.
                    k = PipeIndexFromTag(pipeVariableNames(i))
                    SourceControl.AFTListAdd(PipeObj(k).NumberAndName(False, 3, False), pipeVariableNames(i))
                End If
            Next
        End With

    End Sub

End Module
