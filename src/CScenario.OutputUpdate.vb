' Records how the current scenario's output settings differ from its parent's, as a list of named
' text lines. UpdateCurrentScenarioOutputData walks ScenarioOutputData section by section and
' compares each setting with mvarParentOutputData. For every difference it appends a name to
' mvarOutputDataName and the value as text to mvarOutputDataLine at the same index. When a full
' build is required, every setting is written whether it differs or not. The final count goes to
' mvarNumOutputLines, and the parent data must already be current when this is called, since every
' decision rests on comparing against it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class CScenario

    ' +================================================================
    '   Function: UpdateCurrentScenarioOutputData
    '       Identifies changes to make to the current output data.
    '       If there are no changes, nothing else is done.
    '
    Public Sub UpdateCurrentScenarioOutputData( _
                                     Optional ByRef ForceFullBuild As Boolean = False)
        ' In EXE mode a failing statement is skipped and execution carries on with the next one,
        ' so the method still reaches the final count assignment. In other modes an error
        ' propagates to the caller and mvarNumOutputLines keeps its previous value.
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If

    ' OutputCounter is both the number of lines written so far and the index of the last one
    ' written. Entries start at index 1, so index 0 of both arrays is never filled by this method.
    Dim i As Integer, OutputCounter As Integer
    Dim Buffer As String
    ' UpdateAll makes every comparison below true, turning the difference list into a complete
    ' listing of all settings.
    Dim UpdateAll As Boolean

    ' NeedsUpdate is reset before each display-order section and decides whether that section's
    ' Order and Units lines are written, always as a pair.
    Dim NeedsUpdate As Boolean

        ' Counting restarts at zero on every call, so lines from an earlier call are overwritten
        ' from index 1 onward rather than appended to.
        OutputCounter = 0
        UpdateAll = False

        ' A full listing is forced in three cases: the scenario at index 1 of the scenario
        ' manager, a caller-requested full build, or a scenario flagged as disconnected. Any one
        ' of them is enough, and all three set the same flag, so their order only affects which
        ' test is checked first.
        If COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            ' + Must update all for Base (for COMOUTPUTDATA structure)
            UpdateAll = True
        ElseIf ForceFullBuild Then
            ' ForceFullBuild is declared ByRef but is only read here, so the caller's variable
            ' keeps its value.
            UpdateAll = True
        ElseIf Me.DisconnectedFlag Then
            ' + Must update all for scenarios that have been disconnected from the base
            UpdateAll = True
        End If

        ' ** build output data
        With ScenarioOutputData
            ' *** Pipe order
            NeedsUpdate = False
            ' A different count of used parameters is treated as a change without comparing items.
            ' This also means the item loop in the Else branch only runs when both lists have the
            ' same length, so it never indexes past the shorter one.
            If ((.NumPipeParamsUsed <> Me.mvarParentOutputData.NumPipeParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                ' With equal counts, items are compared position by position, so reordering the
                ' same parameters counts as a change. Example: current IDs 3,7 against parent IDs
                ' 7,3 differ at i = 1 and the loop exits there.
                For i = 1 To .NumPipeParamsUsed
                    If .DisplayOrderPipe(i).ParamID <> Me.mvarParentOutputData.DisplayOrderPipe(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ' Units are compared as strings under Option Compare Text, so units that
                    ' differ only in letter case count as equal and do not trigger an update on
                    ' their own.
                    ElseIf .DisplayOrderPipe(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderPipe(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' When anything in the section differs, both the order line and the units line are
            ' written, even if only one unit changed. A reader therefore always gets the two lists
            ' together, with matching positions.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ' Both arrays are grown together with ReDim Preserve, so they stay the same length
                ' and entry k of the name array always labels entry k of the line array.
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Pipe Data Order"
                Buffer = ""
                ' Builds a comma-separated list of parameter IDs in display order, with a comma
                ' placed before every item after the first. Example: three IDs that ToSTR renders
                ' as 3, 7 and 12 give "3,7,12". With zero parameters the loop does not run and the
                ' stored line is empty.
                For i = 1 To .NumPipeParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderPipe(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Pipe Data Units"
                Buffer = ""
                For i = 1 To .NumPipeParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    ' Units are appended as stored, without ToSTR, giving a list whose n-th field
                    ' is the unit for the n-th ID in the order line just written.
                    Buffer = Buffer & .DisplayOrderPipe(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If


            ' *** Junction order
            NeedsUpdate = False
            ' Junction columns follow the same rule as pipes. A count mismatch or a full build
            ' writes the pair; otherwise the first differing ID or unit does.
            If ((.NumJctParamsUsed <> Me.mvarParentOutputData.NumJctParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumJctParamsUsed
                    If .DisplayOrderJct(i).ParamID <> Me.mvarParentOutputData.DisplayOrderJct(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderJct(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderJct(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            If NeedsUpdate Then
                ' This writes the same Order/Units pair layout as the pipe section, under the
                ' junction names. Both loops run to NumJctParamsUsed so the fields line up one to
                ' one.
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Junction Data Order"
                Buffer = ""
                For i = 1 To .NumJctParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderJct(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Junction Data Units"
                Buffer = ""
                For i = 1 To .NumJctParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderJct(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If


            ' *** Pump Summary 
            NeedsUpdate = False
            ' The pump summary uses the same compare-then-write pattern. When editing it, keep the
            ' Order loop and the Units loop over the same count so the n-th unit still belongs to
            ' the n-th ID.
            If ((.NumPumpSumParamsUsed <> Me.mvarParentOutputData.NumPumpSumParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumPumpSumParamsUsed
                    If .DisplayOrderPumpSum(i).ParamID <> Me.mvarParentOutputData.DisplayOrderPumpSum(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderPumpSum(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderPumpSum(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' The pump summary lines are appended after any pipe and junction lines, so a line's
            ' index depends on which earlier sections changed. Readers need the name, not the
            ' position, to find a section.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Pump Summary Order"
                Buffer = ""
                For i = 1 To .NumPumpSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderPumpSum(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Pump Summary Units"
                Buffer = ""
                For i = 1 To .NumPumpSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderPumpSum(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If


            ' *** Valve Summary 
            NeedsUpdate = False
            ' Valve summary columns are checked the same way: count first, then IDs and units item
            ' by item until the first mismatch.
            If ((.NumValveSumParamsUsed <> Me.mvarParentOutputData.NumValveSumParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumValveSumParamsUsed
                    If .DisplayOrderValveSum(i).ParamID <> Me.mvarParentOutputData.DisplayOrderValveSum(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderValveSum(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderValveSum(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' Valve summary Order and Units lines go in as a pair, taking the next two indexes
            ' after whatever has been written so far.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Valve Summary Order"
                Buffer = ""
                For i = 1 To .NumValveSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderValveSum(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Valve Summary Units"
                Buffer = ""
                For i = 1 To .NumValveSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderValveSum(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If


            ' *** Hex Summary 
            NeedsUpdate = False
            ' Heat-exchanger summary columns use the identical test. With UpdateAll set, the loop
            ' is skipped entirely because the first condition is already true.
            If ((.NumHexSumParamsUsed <> Me.mvarParentOutputData.NumHexSumParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumHexSumParamsUsed
                    If .DisplayOrderHexSum(i).ParamID <> Me.mvarParentOutputData.DisplayOrderHexSum(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderHexSum(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderHexSum(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' The Hex summary pair is written only when the test above set NeedsUpdate. An
            ' unchanged section adds nothing and leaves OutputCounter as it was.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Hex Summary Order"
                Buffer = ""
                For i = 1 To .NumHexSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderHexSum(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Hex Summary Units"
                Buffer = ""
                For i = 1 To .NumHexSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderHexSum(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If

            ' *** Tank Summary 
            NeedsUpdate = False
            ' Tank summary columns follow the same pattern, which is the last unconditional
            ' display-order section before the sizing check.
            If ((.NumTankSumParamsUsed <> Me.mvarParentOutputData.NumTankSumParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumTankSumParamsUsed
                    If .DisplayOrderTankSum(i).ParamID <> Me.mvarParentOutputData.DisplayOrderTankSum(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderTankSum(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderTankSum(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' The Tank pair is written like the others, an ID list from ToSTR followed by the raw
            ' unit list.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Tank Summary Order"
                Buffer = ""
                For i = 1 To .NumTankSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderTankSum(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Tank Summary Units"
                Buffer = ""
                For i = 1 To .NumTankSumParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderTankSum(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer
            End If            

            ' Pipe sizing columns are compared and written only when IsAutomatedSizingUsedAny
            ' returns true. When it returns false, no Pipe Sizing lines appear, even under a full
            ' build.
            If IsAutomatedSizingUsedAny() Then
                ' *** Pipe Sizing order
                NeedsUpdate = False
                ' Inside the sizing branch, the test is the same count-then-items comparison used
                ' for the other column sets.
                If ((.NumPipeOptParamsUsed <> Me.mvarParentOutputData.NumPipeOptParamsUsed) Or UpdateAll) Then
                    NeedsUpdate = True
                Else
                    For i = 1 To .NumPipeOptParamsUsed
                        If .DisplayOrderPipeOpt(i).ParamID <> Me.mvarParentOutputData.DisplayOrderPipeOpt(i).ParamID Then
                            NeedsUpdate = True
                            Exit For
                        ElseIf .DisplayOrderPipeOpt(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits Then
                            NeedsUpdate = True
                            Exit For
                        End If
                    Next
                End If
                ' The sizing pair uses the same paired ReDim Preserve growth, so the arrays stay
                ' in step even when this optional section is skipped.
                If NeedsUpdate Then
                    OutputCounter = OutputCounter + 1
                    ReDim Preserve mvarOutputDataName(OutputCounter)
                    ReDim Preserve mvarOutputDataLine(OutputCounter)
                    mvarOutputDataName(OutputCounter) = "Pipe Sizing Order"
                    Buffer = ""
                    For i = 1 To .NumPipeOptParamsUsed
                        If i > 1 Then Buffer = Buffer & ","
                        Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderPipeOpt(i).ParamID)
                    Next
                    mvarOutputDataLine(OutputCounter) = Buffer

                    OutputCounter = OutputCounter + 1
                    ReDim Preserve mvarOutputDataName(OutputCounter)
                    ReDim Preserve mvarOutputDataLine(OutputCounter)
                    mvarOutputDataName(OutputCounter) = "Pipe Sizing Units"
                    Buffer = ""
                    For i = 1 To .NumPipeOptParamsUsed
                        If i > 1 Then Buffer = Buffer & ","
                        Buffer = Buffer & .DisplayOrderPipeOpt(i).OutputDisplayUnits
                    Next
                    mvarOutputDataLine(OutputCounter) = Buffer
                End If
            End If

            ' *** Cost Report order
            NeedsUpdate = False
            ' Cost report columns sit outside the sizing check, so they are compared on every call
            ' whether or not automated sizing is in use.
            If ((.NumCostReportParamsUsed <> Me.mvarParentOutputData.NumCostReportParamsUsed) Or UpdateAll) Then
                NeedsUpdate = True
            Else
                For i = 1 To .NumCostReportParamsUsed
                    If .DisplayOrderCostReport(i).ParamID <> Me.mvarParentOutputData.DisplayOrderCostReport(i).ParamID Then
                        NeedsUpdate = True
                        Exit For
                    ElseIf .DisplayOrderCostReport(i).OutputDisplayUnits <> Me.mvarParentOutputData.DisplayOrderCostReport(i).OutputDisplayUnits Then
                        NeedsUpdate = True
                        Exit For
                    End If
                Next
            End If
            ' The cost report pair ends the list-style sections. Everything after this writes a
            ' single value per setting.
            If NeedsUpdate Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Cost Report Order"
                Buffer = ""
                For i = 1 To .NumCostReportParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & CommonStrings.ToSTR(.DisplayOrderCostReport(i).ParamID)
                Next
                mvarOutputDataLine(OutputCounter) = Buffer

                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Cost Report Units"
                Buffer = ""
                For i = 1 To .NumCostReportParamsUsed
                    If i > 1 Then Buffer = Buffer & ","
                    Buffer = Buffer & .DisplayOrderCostReport(i).OutputDisplayUnits
                Next
                mvarOutputDataLine(OutputCounter) = Buffer

            End If

            ' From here on, most settings each become one line of their own. A line is written
            ' when the value differs from the parent or a full build is on, with the value turned
            ' into text by ToSTR.
            If .ShowOptOnly <> Me.mvarParentOutputData.ShowOptOnly Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Show Optimized Only"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.ShowOptOnly)
            End If

            ' In VB, comparison binds tighter than Not, so this reads as Not (current = parent) Or
            ' UpdateAll. That is the same test as the <> form used just above.
            If Not .HighlightOpt = Me.mvarParentOutputData.HighlightOpt Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Highlight Optimized"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.HighlightOpt)
            End If

            ' The zero-cost and pipe-cost grouping flags are tested independently, so either can
            ' be recorded without the other.
            If Not .DontShowZeroCost = Me.mvarParentOutputData.DontShowZeroCost Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Dont Show Zero Cost"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.DontShowZeroCost)
            End If

            If Not .GroupPipeCosts = Me.mvarParentOutputData.GroupPipeCosts Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Group Pipe Costs"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.GroupPipeCosts)
            End If

            ' The subtotals flag uses <> like ShowOptOnly. Both forms behave the same, and both
            ' still evaluate UpdateAll because VB's Or does not short-circuit.
            If .ShowSubTotalsOnly <> Me.mvarParentOutputData.ShowSubTotalsOnly Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Show Subtotals Only"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.ShowSubTotalsOnly)
            End If

            ' UnitStyle is written through ToSTR like the flags, so its stored text is whatever
            ' ToSTR produces for that value.
            If Not .UnitStyle = Me.mvarParentOutputData.UnitStyle Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Unit Style"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.UnitStyle)
            End If

            ' Decimal-place counts for subtotals and for items are separate lines, so a change to
            ' one does not cause the other to be written.
            If Not .SubtotalNumDecimal = Me.mvarParentOutputData.SubtotalNumDecimal Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "SubtotalNumDecimal"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.SubtotalNumDecimal)
            End If

            ' ItemsNumDecimal is the last single-value cost setting before the packed
            ' general-options line.
            If Not .ItemsNumDecimal = Me.mvarParentOutputData.ItemsNumDecimal Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "ItemsNumDecimal"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.ItemsNumDecimal)
            End If


            ' *********************************************
            ' *** General Section Options - complementary
            ' *********************************************
            If Not .TitleFileName = Me.mvarParentOutputData.TitleFileName Or UpdateAll Then
                ' General section fields are packed into one line with fixed positions instead of
                ' one line each. A field that differs, or every field under a full build, carries
                ' its value; an unchanged field is left empty but keeps its comma, so field k
                ' always means the same setting.
                Buffer = CommonStrings.ToSTR(.TitleFileName)
            Else
                Buffer = ""
            End If
            ' Each field after the first is prefixed with a comma whether or not it has a value,
            ' so fifteen fields always give fourteen commas. Example: if only ModFluid differs,
            ' the line is two commas, then the ModFluid text, then twelve commas.
            If Not .IterToler = Me.mvarParentOutputData.IterToler Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.IterToler)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ModFluid = Me.mvarParentOutputData.ModFluid Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ModFluid)
            Else
                Buffer = Buffer & ","
            End If
            If Not .OverallPTF = Me.mvarParentOutputData.OverallPTF Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.OverallPTF)
            Else
                Buffer = Buffer & ","
            End If
            If Not .PumpDetail = Me.mvarParentOutputData.PumpDetail Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.PumpDetail)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ValveDetail = Me.mvarParentOutputData.ValveDetail Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ValveDetail)
            Else
                Buffer = Buffer & ","
            End If
            If Not .HexDetail = Me.mvarParentOutputData.HexDetail Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.HexDetail)
            Else
                Buffer = Buffer & ","
            End If
            If Not .BalanceDetail = Me.mvarParentOutputData.BalanceDetail Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.BalanceDetail)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ShowControlValves = Me.mvarParentOutputData.ShowControlValves Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ShowControlValves)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ShowReliefValves = Me.mvarParentOutputData.ShowReliefValves Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ShowReliefValves)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ShowCheckValves = Me.mvarParentOutputData.ShowCheckValves Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ShowCheckValves)
            Else
                Buffer = Buffer & ","
            End If
            If Not .ShowRegularValves = Me.mvarParentOutputData.ShowRegularValves Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ShowRegularValves)
            Else
                Buffer = Buffer & ","
            End If
            If Not .DetailedOptControls = Me.mvarParentOutputData.DetailedOptControls Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.DetailedOptControls)
            Else
                Buffer = Buffer & ","
            End If

            ' TankDetail and ShowThreeWayValves come after DetailedOptControls. Inserting a new
            ' field earlier in the sequence would shift every later position and change what each
            ' field index means.
            If Not .TankDetail = Me.mvarParentOutputData.TankDetail Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.TankDetail)
            Else
                Buffer = Buffer & ","
            End If

            If Not .ShowThreeWayValves = Me.mvarParentOutputData.ShowThreeWayValves Or UpdateAll Then
                Buffer = Buffer & "," & CommonStrings.ToSTR(.ShowThreeWayValves)
            Else
                Buffer = Buffer & ","
            End If

            ' The packed line is added only when CommonStrings.AreAllFieldsNull, given the buffer
            ' and 1, does not report every field empty. With no general setting changed, the
            ' buffer holds only fourteen commas.
            If Not CommonStrings.AreAllFieldsNull(Buffer, 1) Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "General Section Options"
                mvarOutputDataLine(OutputCounter) = Buffer
            End If

            ' *****************************************
            ' *** Output Format Options
            ' *****************************************

            If Not .WrapHeaders = Me.mvarParentOutputData.WrapHeaders Or UpdateAll Then
                ' Output format options go back to one line per setting, using the same difference
                ' test as the cost report flags.
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Wrap Headers"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.WrapHeaders)
            End If

            If Not .Digits = Me.mvarParentOutputData.Digits Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Digits"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.Digits)
            End If

            ' Exponential display, column alignment and the magnitude limit are separate lines,
            ' each compared and written on its own.
            If Not .Exponential = Me.mvarParentOutputData.Exponential Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Use Exponential"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.Exponential)
            End If

            If Not .DecAlign = Me.mvarParentOutputData.DecAlign Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Column Alignment"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.DecAlign)
            End If

            If Not .Limit = Me.mvarParentOutputData.Limit Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Magnitude Limit"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.Limit)
            End If

            ' The printer and file destinations are independent flags, so one can be recorded as
            ' changed while the other is not.
            If Not .OutputToPrinter = Me.mvarParentOutputData.OutputToPrinter Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Output To Printer"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.OutputToPrinter)
            End If

            If Not .OutputToFile = Me.mvarParentOutputData.OutputToFile Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Output To File"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.OutputToFile)
            End If

            ' The transfer settings are written under three separate names, so a change to the
            ' valve-state or save-after-transfer flag does not drag the auto-transfer flag along.
            If Not .AutoTransfer = Me.mvarParentOutputData.AutoTransfer Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Auto Transfer Results"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.AutoTransfer)
            End If

            If Not .XferValveState = Me.mvarParentOutputData.XferValveState Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Transfer Valve State"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.XferValveState)
            End If

            If Not .SaveModel = Me.mvarParentOutputData.SaveModel Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Save Model After Transfer"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.SaveModel)
            End If

            ' The title is compared as text and stored as is, without ToSTR. Under Option Compare
            ' Text, a change in letter case alone is not recorded.
            If Not .Title = Me.mvarParentOutputData.Title Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Analysis Title"
                mvarOutputDataLine(OutputCounter) = .Title
            End If

            ' The reference is compared in raw form, but the stored value goes through
            ' CommonStrings.RemoveNotesCRLF with an empty string and True, so the written line can
            ' differ from the text that was compared.
            If Not .OutputReference = Me.mvarParentOutputData.OutputReference Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "Analysis Reference"
                mvarOutputDataLine(OutputCounter) = CommonStrings.RemoveNotesCRLF(.OutputReference, "", True)
            End If

            ' TimeFormat is stored directly, like the title, with the same case-insensitive
            ' comparison.
            If Not .TimeFormat = Me.mvarParentOutputData.TimeFormat Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "TimeFormat"
                mvarOutputDataLine(OutputCounter) = .TimeFormat
            End If

            ' The reverse-colors flag goes to text with ToString, back to a Boolean with CBool,
            ' and is then written by CommonNumbers.CBooleanWrite. The stored form is therefore
            ' that writer's Boolean format, not ToSTR's.
            If Not .DesignAlertReverseColors = Me.mvarParentOutputData.DesignAlertReverseColors Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "DAReverseColors"
                mvarOutputDataLine(OutputCounter) = CommonNumbers.CBooleanWrite(CBool(.DesignAlertReverseColors.ToString))
            End If

            ' Colors are compared as Color values and written as the integer from
            ' ColorTranslator.ToOle, which packs red into the low byte. Example: pure red, with
            ' RGB 255,0,0, is written as 255.
            If Not .DesignAlertBackColor = Me.mvarParentOutputData.DesignAlertBackColor Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "DABackColor"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertBackColor))
            End If

            ' The foreground color is handled independently of the background color, so a line is
            ' written for each one that changed.
            If Not .DesignAlertForeColor = Me.mvarParentOutputData.DesignAlertForeColor Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "DAForeColor"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertForeColor))
            End If

            ' Grid header and fixed-column colors use the same ToOle conversion, so all colored
            ' settings in this list share one integer format.
            If Not .HeaderColor = Me.mvarParentOutputData.HeaderColor Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "GridHeaderColor"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.HeaderColor))
            End If

            If Not .FixedColColor = Me.mvarParentOutputData.FixedColColor Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "GridFixedColumnColor"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.FixedColColor))
            End If

            ' ShowGridsBW goes through ToSTR, then CBool, then CBooleanWrite, ending in the same
            ' Boolean text format as the reverse-colors flag.
            If Not .ShowGridsBW = Me.mvarParentOutputData.ShowGridsBW Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "ShowGridsBW"
                mvarOutputDataLine(OutputCounter) = CommonNumbers.CBooleanWrite(CBool(CommonStrings.ToSTR(.ShowGridsBW)))
            End If

            ' ShowResultsDiagCol is written with plain ToSTR, unlike the two Boolean settings
            ' above that use CBooleanWrite.
            If Not .ShowResultsDiagCol = Me.mvarParentOutputData.ShowResultsDiagCol Or UpdateAll Then
                OutputCounter = OutputCounter + 1
                ReDim Preserve mvarOutputDataName(OutputCounter)
                ReDim Preserve mvarOutputDataLine(OutputCounter)
                mvarOutputDataName(OutputCounter) = "ShowResultsDiagCol"
                mvarOutputDataLine(OutputCounter) = CommonStrings.ToSTR(.ShowResultsDiagCol)
            End If

            ' The count is published last. When no setting differs, it is 0 and the arrays are not
            ' resized, so entries from an earlier call stay beyond the count; readers must use
            ' mvarNumOutputLines, not the array bounds.
            mvarNumOutputLines = OutputCounter
        End With

    End Sub


End Class
