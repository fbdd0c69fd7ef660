' Runs a fixed sequence of setup checks on the pipe and junction model before sizing or costing
' and returns the sum of a distinct value for each check that fails. Each check fills a per-item
' error array, then appends a message and the offending items, in grid row order, to one shared
' InfoForm list. The dialog is shown at the end only if something failed and the caller asked for
' it. The link-basis check also changes pipes: it copies range set names and, when needed,
' material, size and type from their basis pipe. Option Compare Text makes string comparisons
' here, such as range set names, case-insensitive.
Option Compare Text

Partial Module Optimization

    ''' <summary>
    ''' PipeIndexFromRow and JctIndexFromRow map a display row to an object index and are only read,
    ''' so items are listed in row order. With ShowInfoForm False the checks, the model changes and
    ''' the return value are the same; only the dialog is skipped.
    ''' </summary>
    Public Function CheckModelSetup(ByRef PipeIndexFromRow() As Integer, _
                                    ByRef JctIndexFromRow() As Integer, _
                                    ByRef ShowInfoForm As Boolean) As Integer

        'return values:
        '0 no mistakes
        '1 pipes with no set
        '2 range sets without a valid name
        '4 custom comp but no db item selected
        '8 pipes in dependent case with diff data from primary
        '16 jct for dep case with op cost instruction = different cost
        'Add these values together to get summary info

        Dim InfoFrm As New InfoForm

        ' In EXE_Mode a runtime error in any check skips to the next statement instead of
        ' stopping, so later checks and the cursor restore still run.
        If EXE_Mode Then On Error Resume Next ' Error Section

        ' -- general
        Dim i As Integer, j As Integer '' count
        Dim WaitWindowActive As Boolean
        Dim OldCursor As System.Windows.Forms.Cursor

        ' -- whether range set name is pointing at a good file entry
        Dim RangeObjNum As Integer

        ' -- to follow a dependent design case back to the primary case
        Dim ii As Integer
        Dim LinkPipeIndex As Integer
        Dim Jct1 As Integer, Jct2 As Integer

        ' -- shows error messafe
        Dim Msg As String

        ' -- used to keep track of items with errors
        Dim IsItemWithErrors() As Integer
        Dim NumErrors As Integer

        Dim AnyIssueWithTotalCosts As Boolean
        Dim sumUsage As Single

        ' The current cursor is saved here so it can be put back at the end however many checks
        ' run.
        OldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Each failed check adds its own power of two (1, 128, 2, 4, 8 or 16), so the total can be
        ' split back into checks; a link-basis problem plus an energy cost problem gives 1 + 4 =
        ' 5.
        CheckModelSetup = 0
        '>>>>> START OF SUB

        ' -- RANGE SET NAME
        ' -- A. pipes with no range set name set
        'no validation here
        '
        '   NumErrors= number of pipes with this problem
        '

        If IsAutomatedSizingUsedAny() Then
            ' Both pipe checks in this block run only in Optimize mode, not merely when automated
            ' sizing is in use.
            If OptimizationUse = OptimizationUseEnum.OptimizationUseOptimize Then
                ' ReDim clears every entry to 0, so marks from an earlier check never leak into
                ' this one; index 0 is never used because the loops start at 1.
                ReDim IsItemWithErrors(MaxPipeIndex)
                NumErrors = 0
                For ii = 1 To MaxPipeIndex
                    With PipeObj(ii)
                        If .IsPipeDiscreteOrDependent Then
                            If .LinkData > 0 Then
                                ' The chain of links is followed to the final basis pipe, not just
                                ' the pipe named directly in LinkData; a result of 0 or less means
                                ' no basis was found (code 1).
                                LinkPipeIndex = .GetUltimateLinkPipeIndex(False)
                                If LinkPipeIndex <= 0 Then
                                    IsItemWithErrors(ii) = 1
                                    NumErrors = NumErrors + 1
                                ElseIf PipeObj(LinkPipeIndex).LinkData <> -1 _
                                    And .OptimizeFlag = 5 Then
                                    IsItemWithErrors(ii) = 2
                                    NumErrors = NumErrors + 1
                                ElseIf PipeObj(LinkPipeIndex).OptimizeFlag <> 5 Then
                                    IsItemWithErrors(ii) = 3
                                    NumErrors = NumErrors + 1
                                ' When the names already match (ignoring case), nothing is
                                ' changed.
                                ElseIf .PipeSizeRangeName = PipeObj(LinkPipeIndex).PipeSizeRangeName Then

                                Else
                                    ' The pipe takes its basis pipe's range set. If its current
                                    ' material, size and type are not in that set, it also takes
                                    ' the basis pipe's material, size and type, so it stays inside
                                    ' its range set.
                                    .PipeSizeRangeName = PipeObj(LinkPipeIndex).PipeSizeRangeName
                                    If MSTInRangeSet(.Material, .Size, .MaterialType, .PipeSizeRangeName) Then
                                        'pipe is ok
                                    Else
                                        .Material = PipeObj(LinkPipeIndex).Material
                                        .Size = PipeObj(LinkPipeIndex).Size
                                        .MaterialType = PipeObj(LinkPipeIndex).MaterialType
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next ii

                If NumErrors > 0 Then
                    With InfoFrm
                        ' Three blank lines separate this block from earlier messages only when
                        ' the list already has text, so the first message starts at the top.
                        If .LST_Info.Items.Count > 0 Then
                            For i = 1 To 3
                                .LST_Info.AFTListAdd("")
                            Next
                        End If
                        ' This is the first possible message, so its help topic is set without a
                        ' check; later blocks set a topic only while it is still 0, so the help
                        ' follows the first problem found.
                        .HelpTopic = 2516
                        .LST_Info.AFTListAdd("These pipes are not linked to a valid link basis pipe.")
                        .LST_Info.AFTListAdd("Either the pipe(s) they are linked to no longer exist,")
                        .LST_Info.AFTListAdd("are not set as a Link Basis, or are not currently being")
                        .LST_Info.AFTListAdd("sized. Please choose new link basis pipes.")
                        .LST_Info.AFTListAdd(" ")
                        For ii = 1 To MaxPipeIndex
                            ' Going through rows rather than indexes keeps the list in the order
                            ' the user sees; this assumes every row from 1 to MaxPipeIndex maps to
                            ' a valid pipe.
                            If IsItemWithErrors(PipeIndexFromRow(ii)) > 0 Then
                                .LST_Info.AFTListAdd(PipeObj(PipeIndexFromRow(ii)).NumberAndName(True, 3, False))
                            End If
                        Next
                    End With
                    CheckModelSetup = CheckModelSetup + 1
                End If

                'validation of the range set name
                ReDim IsItemWithErrors(MaxPipeIndex)
                NumErrors = 0
                For ii = 1 To MaxPipeIndex
                    With PipeObj(ii)
                        If .IsPipeDiscreteOrDependent Then
                            ' This runs after the link-basis pass, so any copied range set names
                            ' are validated too; a result of 0 means the name matches no known
                            ' range set.
                            RangeObjNum = GetPipeSizeRangeNumber(.PipeSizeRangeName)
                            If RangeObjNum = 0 Then
                                IsItemWithErrors(ii) = 1
                                NumErrors = NumErrors + 1
                            End If
                        End If
                    End With
                Next ii
                If NumErrors > 0 Then
                    With InfoFrm
                        If .LST_Info.Items.Count > 0 Then
                            For i = 1 To 3
                                .LST_Info.AFTListAdd("")
                            Next
                        End If
                        If .HelpTopic = 0 Then .HelpTopic = 2515
                        .LST_Info.AFTListAdd("These pipes do not have a valid pipe range set name.")
                        .LST_Info.AFTListAdd("The range set may have been renamed. Please choose a")
                        .LST_Info.AFTListAdd("new range set for each pipe.")
                        .LST_Info.AFTListAdd(" ")
                        For ii = 1 To MaxPipeIndex
                            If IsItemWithErrors(PipeIndexFromRow(ii)) > 0 Then
                                .LST_Info.AFTListAdd(PipeObj(PipeIndexFromRow(ii)).NumberAndName(True, 3, False))
                            End If
                        Next ii
                    End With
                    ' This check adds 128, not the next small value, to the return code.
                    CheckModelSetup = CheckModelSetup + 128
                End If
            End If
        End If

        ' -- CUSTOM COMPONENTS, COST
        ReDim IsItemWithErrors(MaxJctIndex)
        NumErrors = 0
        For ii = 1 To MaxJctIndex
            With JctObj(ii)
                ' Only junctions set to a cost level at or above OptCostAllWithCost need a Custom
                ' Component Database entry; KBase junctions are exempt even when their name is not
                ' found.
                If .JctOptimizationLevel >= OptimizationCostOptions.OptCostOptCostAllWithCost Then
                    If GetCustomCompIndex(.CustomName) = 0 _
                        And Not JctObj(ii).IsKBaseJct Then
                        IsItemWithErrors(ii) = 1
                        NumErrors = NumErrors + 1
                    End If
                End If
            End With
        Next ii
        If NumErrors > 0 Then
            With InfoFrm
                If .LST_Info.Items.Count > 0 Then
                    For i = 1 To 3
                        .LST_Info.AFTListAdd("")
                    Next
                End If
                If .HelpTopic = 0 Then .HelpTopic = 3007
                .LST_Info.AFTListAdd("These junctions are set to have their cost calculated")
                .LST_Info.AFTListAdd("but are not part of the Custom Component Database.")
                .LST_Info.AFTListAdd("Only items in the Custom Component Database can have")
                .LST_Info.AFTListAdd("costs calculated. Please choose an item from the")
                .LST_Info.AFTListAdd("Custom Component Database or choose Do Not Calculate")
                .LST_Info.AFTListAdd("Costs for each of these junctions.")
                .LST_Info.AFTListAdd(" ")
                For ii = 1 To MaxJctIndex
                    If IsItemWithErrors(JctIndexFromRow(ii)) > 0 Then
                        .LST_Info.AFTListAdd(JctObj(JctIndexFromRow(ii)).NumberAndName(True, 1, False))
                    End If
                Next
            End With
            CheckModelSetup = CheckModelSetup + 2
        End If

        ' -- energy cost data
        AnyIssueWithTotalCosts = False
        If IsAutomatedSizingUsedAny() Then
            'first we define if there is any cost type associated with energy
            For i = 1 To OptimizationData.NumObjectiveCostTypes
                If OptimizationData.ObjectiveCostType(i) = optobjCostTypeEnum.optobjCostTypeOperation Then
                    AnyIssueWithTotalCosts = True
                    Exit For
                End If
            Next i
        End If
        If AnyIssueWithTotalCosts Then
            'if it is associated to energy, then we need to check if we have some data associated.
            'first we check if in the costdatabase there is some matching
            If CostSettings.EnergyCostSource = ENERGYCOSTSOURCEENUM.EnergyCostSource_CostDatabase Then
                AnyIssueWithTotalCosts = True
                For i = 1 To NumDatabases
                    If DatabaseObj(i).IsDBFieldConnected(15) Then
                        AnyIssueWithTotalCosts = False
                        Exit For
                    End If
                Next
            Else
                'the source is the one of the entered values
                AnyIssueWithTotalCosts = False
                ' For entered values, only a negative cost or units that do not exist count as
                ' missing data; a cost of exactly 0 passes.
                If CostSettings.EnergyCostValue < 0 Then
                    AnyIssueWithTotalCosts = True
                ElseIf Not UnitsExist(CostSettings.EnergyCostUnits) Or Not UnitsExist(CostSettings.EnergyCostPerUnits) Then
                    AnyIssueWithTotalCosts = True
                End If
            End If
            If AnyIssueWithTotalCosts Then
                'this value has been set in the previous check
                'if this is true, only show the error if there is one pump without data
                AnyIssueWithTotalCosts = False
                ' Missing energy data is reported only if some junction of JctType 17 has a cost
                ' level at or above OptCostAllWithCost; otherwise nothing uses that data and the
                ' check passes.
                For ii = 1 To MaxJctIndex
                    With JctObj(ii)
                        If .JctType = 17 And .JctOptimizationLevel >= OptimizationCostOptions.OptCostOptCostAllWithCost Then
                            AnyIssueWithTotalCosts = True
                            Exit For
                        End If
                    End With
                Next ii
            End If
            If AnyIssueWithTotalCosts Then
                With InfoFrm
                    If .LST_Info.Items.Count > 0 Then
                        For i = 1 To 3
                            .LST_Info.AFTListAdd("")
                        Next
                    End If
                    If .HelpTopic = 0 Then .HelpTopic = 3008
                    .LST_Info.AFTListAdd("There is no cost data for energy available. The optimization")
                    .LST_Info.AFTListAdd("costs include operation however, there is no data to calculate")
                    .LST_Info.AFTListAdd("the cost of power of the pumps. Please add energy costs to a")
                    .LST_Info.AFTListAdd("cost database and then select the Energy Cost item for that")
                    .LST_Info.AFTListAdd("database in the Database Manager.")
                    .LST_Info.AFTListAdd(" ")
                End With
                ' No items are listed for this problem; the message alone explains it.
                CheckModelSetup = CheckModelSetup + 4
            End If
        End If


        ' -- DEPENDENT DESIGN CASE
        ' -- A. pipes with diff data from primary
        If IsAutomatedSizingUsedAny() Then
            ' Dependent design case checks run only when a dependent case is set (any nonzero
            ' value).
            If OptimizationData.DependentDesignCase <> 0 Then
                ReDim IsItemWithErrors(MaxPipeIndex)
                NumErrors = 0
                For ii = 1 To MaxPipeIndex
                    With PipeObj(ii)
                        If .OptimizeFlag = 1 And .LinkData > 0 Then
                            ' Unlike the link-basis check, the link is followed just one step
                            ' through the tag, and a tag that does not resolve is silently
                            ' skipped.
                            LinkPipeIndex = PipeIndexFromTag(.LinkData)
                            If LinkPipeIndex > 0 Then
                                ' Lengths are compared exactly, so even a tiny difference in
                                ' LengthTotal between a dependent pipe and its linked pipe is
                                ' reported.
                                If .LengthTotal <> PipeObj(LinkPipeIndex).LengthTotal Then
                                    NumErrors = NumErrors + 1
                                    IsItemWithErrors(ii) = 1
                                End If
                            End If
                        End If
                    End With
                Next ii
                If NumErrors > 0 Then
                    With InfoFrm
                        If .LST_Info.Items.Count > 0 Then
                            For i = 1 To 3
                                .LST_Info.AFTListAdd("")
                            Next
                        End If
                        .LST_Info.AFTListAdd("These pipes are linked as a dependent design case, however,")
                        .LST_Info.AFTListAdd("the pipe to which they are linked does not have the same data.")
                        .LST_Info.AFTListAdd("Please examine the data and ensure the pipes are")
                        .LST_Info.AFTListAdd("the same.")
                        .LST_Info.AFTListAdd(" ")
                        For ii = 1 To MaxPipeIndex
                            If IsItemWithErrors(PipeIndexFromRow(ii)) > 0 Then _
                                .LST_Info.AFTListAdd(PipeObj(PipeIndexFromRow(ii)).NumberAndName(True, 3, False))
                        Next
                    End With
                    CheckModelSetup = CheckModelSetup + 8
                End If

                ' -- B. junctions with diff data from primary
                ReDim IsItemWithErrors(MaxJctIndex)
                NumErrors = 0
                ' This loop goes over pipes, not junctions, and compares the downstream junction
                ' of each linked pipe pair. Marks go into the junction-sized array at Jct1, so a
                ' junction reached by several pipes is counted more than once in NumErrors but
                ' listed only once.
                For ii = 1 To MaxPipeIndex
                    With PipeObj(ii)
                        If .OptimizeFlag = 1 And .LinkData > 0 Then
                            LinkPipeIndex = PipeIndexFromTag(.LinkData)
                            If LinkPipeIndex > 0 Then
                                Jct1 = JctIndexFromTag(.DownstreamJctLabel)
                                Jct2 = JctIndexFromTag(PipeObj(LinkPipeIndex).DownstreamJctLabel)
                                If JctObj(Jct1).JctType <> JctObj(Jct2).JctType Then
                                    NumErrors = NumErrors + 1
                                    IsItemWithErrors(Jct1) = 1
                                ElseIf JctObj(Jct1).JctType = 17 Then
                                    If JctObj(Jct1).JctOptimizationLevel > 0 Then
                                        ' The operation usage of both junctions is each multiplied
                                        ' by Convert_To_Decimal of its CostMultUnits and summed.
                                        ' For example, 0.6 + 0.5 = 1.1 is flagged with code 2, but
                                        ' 0.5 + 0.5 = 1.0 passes, because the test is strictly
                                        ' greater than 1.
                                        sumUsage = JctObj(Jct1).GetCostMult(optobjCostTypeEnum.optobjCostTypeOperation) * Convert_To_Decimal(JctObj(Jct1).CostMultUnits)
                                        sumUsage = sumUsage + JctObj(Jct2).GetCostMult(optobjCostTypeEnum.optobjCostTypeOperation) * Convert_To_Decimal(JctObj(Jct2).CostMultUnits)
                                        If sumUsage > 1 Then
                                            NumErrors = NumErrors + 1
                                            IsItemWithErrors(Jct1) = 2
                                        End If
                                    End If
                                ElseIf JctObj(Jct1).JctOptimizationLevel > 0 Then
                                    NumErrors = NumErrors + 1
                                    IsItemWithErrors(Jct1) = 3
                                End If
                            End If
                        End If
                    End With
                Next ii
                If NumErrors > 0 Then
                    With InfoFrm
                        If .LST_Info.Items.Count > 0 Then
                            For i = 1 To 3
                                .LST_Info.AFTListAdd("")
                            Next
                        End If
                        .LST_Info.AFTListAdd("These junctions are in a dependent design case, however,")
                        .LST_Info.AFTListAdd("one of the following problems exists: 1) The junction types")
                        .LST_Info.AFTListAdd("are not the same, 2) The usage fraction for pumps is greater")
                        .LST_Info.AFTListAdd("than one, or 3) Cost information is requested for the")
                        .LST_Info.AFTListAdd("junctions in both the Dependent Design Case and the Primary")
                        .LST_Info.AFTListAdd("Design Case.")
                        .LST_Info.AFTListAdd(" ")
                        .LST_Info.AFTListAdd("Please examine the data and correct the problems.")
                        .LST_Info.AFTListAdd(" ")
                        For ii = 1 To MaxJctIndex
                            If IsItemWithErrors(JctIndexFromRow(ii)) > 0 Then _
                                .LST_Info.AFTListAdd(JctObj(JctIndexFromRow(ii)).NumberAndName(True, 1, False))
                        Next
                    End With
                    CheckModelSetup = CheckModelSetup + 16
                End If
            End If
        End If

        '>>>>> END OF SUB
        If CheckModelSetup > 0 And ShowInfoForm Then
            With InfoFrm
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                .Text = "Model Diagnostics"
                .LBL_Header.Text = "The following problems were found with this model:"
                .ShowData(0, 0, True)
            End With
            InfoFrm.ShowDialog()
        ElseIf ShowInfoForm Then

        End If
        ' The form is created on every call, even when it is never shown, so it is disposed here
        ' after the saved cursor is put back.
        System.Windows.Forms.Cursor.Current = OldCursor
        InfoFrm.Dispose()
    End Function
End Module
