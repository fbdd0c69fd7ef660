' Maps optimization and goal-seek settings to numeric output-parameter codes and display text,
' reads and formats the current objective value, and keeps the cost settings and the optimization
' data in step. It also declares the structures and enums those routines share. GetObjectiveString
' depends on GetObjectiveValue, which reads the module-level objective, ContinuousObjective,
' OptimizationData and CostSettings. XferOptCostInfo copies cost choices between OptimizationData
' and CostSettings, in a direction chosen by whether automated sizing is in use. CostInfoType and
' OptimizationInfo need Initialize to size their arrays before use, and their CopyMeFrom calls it
' first. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Partial Module Optimization

    '*********************************************************************************************************
    'GET GSC GOAL OUT PARAM - returns the output parameter that belongs to a goal
    '*********************************************************************************************************
    Public Function GetGSCGoalOutParam(ByRef ObjType As Integer, ByRef GoalIndex As Integer, Optional ByRef Direction As Integer = 0) As Integer

        ' Stays 0 when no branch assigns it. An ObjType with no Case, such as 22, returns 0
        ' without logging. A known ObjType with an unlisted GoalIndex also returns 0, but first
        ' calls CommonFiles.WriteLog. Direction matters only for goals that have two codes: the
        ' value 1 picks the first code, and any other value, including the default 0, picks the
        ' second. The ByRef parameters are only read, never changed. No table entry is 0, so a
        ' result of 0 always means no mapping was found.
        Dim OutParam As Integer = 0

        ' Each ObjType has its own goal table. GoalIndex is matched by value, so the order of the
        ' Cases inside a block does not matter. Example: ObjType 0 with GoalIndex 3 returns 11
        ' when Direction is 1, and 12 when Direction is 0 or 2.
        Select Case ObjType
            Case -1
                Select Case GoalIndex
                    Case 0
                        OutParam = 3
                    Case 1
                        OutParam = 4
                    Case 2
                        OutParam = 18
                    Case 3
                        OutParam = 31
                    Case 4
                        OutParam = 69
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 0
                Select Case GoalIndex
                    Case 0
                        OutParam = 3
                    Case 1
                        OutParam = 4
                    Case 2
                        OutParam = 7
                    Case 3
                        If Direction = 1 Then OutParam = 11 Else OutParam = 12
                    Case 4
                        If Direction = 1 Then OutParam = 8 Else OutParam = 9
                    Case 5
                        OutParam = 14
                    Case 6
                        OutParam = 15
                    Case 7
                        If Direction = 1 Then OutParam = 29 Else OutParam = 30
                    Case 8
                        If Direction = 1 Then OutParam = 27 Else OutParam = 28
                    Case 9
                        OutParam = 142
                    Case 10
                        OutParam = 24
                    Case 11
                        OutParam = 31
                    Case 12
                        OutParam = 26
                    Case 13
                        If Direction = 1 Then OutParam = 35 Else OutParam = 36
                    Case 17
                        If Direction = 1 Then OutParam = 32 Else OutParam = 33
                    Case 14
                        OutParam = 38
                    Case 18
                        OutParam = 152
                    Case 15
                        If Direction = 1 Then OutParam = 71 Else OutParam = 72
                    Case 16
                        OutParam = 69
                    Case 19
                        OutParam = 89
                    Case 20
                        If Direction = 1 Then OutParam = 42 Else OutParam = 43
                    Case 21
                        If Direction = 1 Then OutParam = 39 Else OutParam = 40
                    Case 22
                        If Direction = 1 Then OutParam = 83 Else OutParam = 84
                    Case 23
                        ' Some goals map to negative codes, and callers receive them unchanged. A
                        ' negative result is therefore a real code, not an error marker.
                        If Direction = 1 Then OutParam = -5 Else OutParam = -11
                    Case 24
                        If Direction = 1 Then OutParam = -6 Else OutParam = -12
                    Case 25
                        If Direction = 1 Then OutParam = -7 Else OutParam = -13
                    Case 26
                        If Direction = 1 Then OutParam = 125 Else OutParam = 126
                    Case 27
                        If Direction = 1 Then OutParam = 165 Else OutParam = 166
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' These eleven object types share one table. It gives the same codes as ObjType 1 for
            ' goals 0 to 3. Goals 4, 5 and 6 map to 14/15, 9/10 and 7/8 here, whereas ObjType 1
            ' maps them to 9/10, 7/8 and 14/15.
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                Select Case GoalIndex
                    Case 0
                        OutParam = 30
                    Case 1
                        OutParam = 29
                    Case 2
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 3
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 5
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 6
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 4
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 1
                Select Case GoalIndex
                    Case 0
                        OutParam = 30
                    Case 1
                        OutParam = 29
                    Case 2
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 3
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 4
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 5
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 6
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjType 9 gives the same codes as ObjType 1 for goals 0 to 5. Goal 10 takes the
            ' 14/15 pair that ObjType 1 gives to goal 6. Goals 6 to 9 and goal 11 each have a
            ' single code that ignores Direction.
            Case 9
                Select Case GoalIndex
                    Case 0
                        OutParam = 30
                    Case 1
                        OutParam = 29
                    Case 2
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 3
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 4
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 5
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 6
                        OutParam = 52
                    Case 7
                        OutParam = 11
                    Case 8
                        OutParam = -7
                    Case 11
                        OutParam = -23
                    Case 9
                        OutParam = -9
                    Case 10
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjType 11 has only two goals, and both depend on Direction.
            Case 11
                Select Case GoalIndex
                    Case 0
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 1
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 3
                Select Case GoalIndex
                    Case 0
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 1
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 2
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 3
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjType 15 puts a single-code goal at index 0, so its other goals sit one index
            ' later than in the shared table above. Goal 1 gives 30, goal 2 gives 29, goal 3 gives
            ' 3/4, and so on up to goal 7, which gives 7/8.
            Case 15
                Select Case GoalIndex
                    Case 0
                        OutParam = -7
                    Case 1
                        OutParam = 30
                    Case 2
                        OutParam = 29
                    Case 3
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 4
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 6
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 7
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 5
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjTypes 2, 4 and 16 use the same two-goal table, with fixed codes that ignore
            ' Direction.
            Case 4
                Select Case GoalIndex
                    Case 0
                        OutParam = 28
                    Case 1
                        OutParam = 27
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjType 17 gives the same codes as ObjType 9 for goals 0 to 5. For goals 6 to 11 it
            ' uses its own codes, with the 14/15 pair at goal 9.
            Case 17
                Select Case GoalIndex
                    Case 0
                        OutParam = 30
                    Case 1
                        OutParam = 29
                    Case 2
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 3
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 4
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 5
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 6
                        OutParam = -3
                    Case 7
                        OutParam = -4
                    Case 8
                        OutParam = -7
                    Case 9
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case 10
                        OutParam = -28
                    Case 11
                        OutParam = -37
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 2
                Select Case GoalIndex
                    Case 0
                        OutParam = 28
                    Case 1
                        OutParam = 27
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 16
                Select Case GoalIndex
                    Case 0
                        OutParam = 28
                    Case 1
                        OutParam = 27
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            ' ObjTypes 7 and 27 use the same five-goal table. Their first four goals give the same
            ' codes as ObjType 3.
            Case 7
                Select Case GoalIndex
                    Case 0
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 1
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 2
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 3
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 4
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
            Case 27
                Select Case GoalIndex
                    Case 0
                        If Direction = 1 Then OutParam = 3 Else OutParam = 4
                    Case 1
                        If Direction = 1 Then OutParam = 1 Else OutParam = 2
                    Case 2
                        If Direction = 1 Then OutParam = 9 Else OutParam = 10
                    Case 3
                        If Direction = 1 Then OutParam = 7 Else OutParam = 8
                    Case 4
                        If Direction = 1 Then OutParam = 14 Else OutParam = 15
                    Case Else
                        CommonFiles.WriteLog()
                End Select
        End Select

        Return OutParam

    End Function
    '*********************************************************************************************************
    'GET DESIGN VARIABLE VALUE - returns the value of a design variable
    '*********************************************************************************************************
    Public Function GetDesignVariableValue(ByRef Index As Integer) As Double

        ' Reads the module-level DesignVariableValue array directly. An Index outside the array
        ' bounds raises IndexOutOfRangeException; no default value is returned.
        Return DesignVariableValue(Index)

    End Function
    '*********************************************************************************************************
    'GET GSC SEARCH METHOD TEXT - returns the text of a search method
    '*********************************************************************************************************
    Public Function GetGSCSearchMethodText(ByRef Index As Integer, Optional ByRef LocalFormat As Integer = 1) As String

        ' Stays Nothing when LocalFormat is not 0 to 3, so such calls return Nothing. An unknown
        ' Index instead returns an empty string, before LocalFormat is examined.
        Dim ResultText As String = Nothing
        Dim LongText As String
        Dim ShortText As String

        ' Index follows gscMethodEnum, whose Min and Max members bound it to 1 to 3.
        Select Case Index
            Case 1
                LongText = "Modified Method of Feasible Directions"
                ShortText = "MMFD"
            Case 2
                LongText = "Sequential Linear Programming"
                ShortText = "SLP"
            Case 3
                LongText = "Sequential Quadratic Programming"
                ShortText = "SQP"
            Case Else
                Return ""
        End Select

        ' Format 0 returns the long text and format 2 the short text. Formats 1 and 3 put one form
        ' first, add two spaces, then append the other form passed through CommonStrings.AddParen.
        ' For Index 2 with the default format 1, the result starts with "SLP" and two spaces,
        ' followed by AddParen's rendering of the long name.
        Select Case LocalFormat
            Case 0
                ResultText = LongText
            Case 1
                ResultText = ShortText
                ResultText = ResultText & "  " & CommonStrings.AddParen(LongText, False)
            Case 2
                ResultText = ShortText
            Case 3
                ResultText = LongText
                ResultText = ResultText & "  " & CommonStrings.AddParen(ShortText, False)
        End Select

        Return ResultText

    End Function
    '*********************************************************************************************************
    'GET GSC GOAL SEEK METHOD TEXT - returns the text of a goal seek method
    '*********************************************************************************************************
    Public Function GetGSCGoalSeekMethodText(ByVal Index As Integer, Optional ByVal LocalFormat As Integer = 0) As String

        ' Stays Nothing for a LocalFormat outside 0 to 3. An Index outside 0 and 1 returns an
        ' empty string instead.
        Dim ResultText As String = Nothing
        Dim LongText As String
        Dim ShortText As String

        ' Index follows gscGoalSeekMethodEnum. ShortText equals LongText for both methods, so
        ' formats 0 and 2 return the same string. Formats 1 and 3 repeat the name, with the second
        ' copy passed through AddParen.
        Select Case Index
            Case 0
                LongText = "Least Squares"
                ShortText = LongText
            Case 1
                LongText = "Beta Method"
                ShortText = LongText
            Case Else
                Return ""
        End Select

        Select Case LocalFormat
            Case 0
                ResultText = LongText
            Case 1
                ResultText = ShortText
                ResultText = ResultText & "  " & CommonStrings.AddParen(LongText, False)
            Case 2
                ResultText = ShortText
            Case 3
                ResultText = LongText
                ResultText = ResultText & "  " & CommonStrings.AddParen(ShortText, False)
        End Select

        Return ResultText

    End Function
    '*********************************************************************************************************
    'GET GOAL SEEK METHOD TEXT - returns the text of an optimization method
    '*********************************************************************************************************
    Public Function GetGoalSeekMethodText(ByVal Index As Integer, Optional ByVal ShowDefaultText As Boolean = False) As String

        ' Index follows the optMethodEnum numbering, and each of 1 to 9 has a text. For optOFF (0)
        ' or any other value, MethodText stays Nothing and that is what the function returns.
        Dim MethodText As String = Nothing

        Select Case Index
            Case 1
                MethodText = "Modified Method of Feasible Directions"
                ' Only method 1 can carry the " (Default)" suffix, and only when the caller passes
                ' ShowDefaultText as True.
                If ShowDefaultText Then
                    MethodText &= " (Default)"
                End If
            Case 2
                MethodText = "Sequential Linear Programming"
            Case 3
                MethodText = "Sequential Quadratic Programming"
            Case 4
                MethodText = "Modern Penalty Method"
            Case 5
                MethodText = "Genetic Algorithm"
            Case 6
                MethodText = "Genetic Algorithm - Start Continuous MMFD"
            Case 7
                MethodText = "Genetic Algorithm - Start Continuous SQP"
            Case 8
                MethodText = "Genetic Algorithm - Start Continuous SLP"
            Case 9
                MethodText = "Genetic Algorithm - Start Continuous MPM"
        End Select

        Return MethodText

    End Function
    '*********************************************************************************************************
    'CLEAR BEST OBJECTIVE - resets the best feasible objective values
    '*********************************************************************************************************
    Public Sub ClearBestObjective()

        ' In gscAccessUse mode, only the continuous best is reset, to the negated flag value, and
        ' the discrete best keeps whatever it held. In any other mode, both bests are reset to the
        ' flag value without negation. CSng stores the result as Single.
        If GlobalMod.FORMMDI.gscAccess = GlobalMod.gscAccessEnum.gscAccessUse Then
            BestFeasibleContinuousObjective = CSng(-COMMON.GetSpecialOutputFlags(3, False))
        Else
            BestFeasibleContinuousObjective = CSng(COMMON.GetSpecialOutputFlags(3, False))
            BestFeasibleDiscreteObjective = CSng(COMMON.GetSpecialOutputFlags(3, False))
        End If

    End Sub
    '*********************************************************************************************************
    'XFER OPT COST INFO - transfers cost information between optimization and cost settings
    '*********************************************************************************************************
    Public Sub XferOptCostInfo()

        ' In EXE_Mode, any runtime error, for example an index beyond an array's upper bound, is
        ' skipped and execution resumes at the next statement. Outside EXE_Mode, the error
        ' propagates to the caller.
        If GlobalMod.EXE_Mode Then On Error Resume Next

        Dim Counter As Integer

        ' Automated sizing decides the direction of the copy. When it is used anywhere,
        ' OptimizationData is the source and CostSettings the target; otherwise CostSettings is
        ' copied into OptimizationData.
        If GlobalMod.IsAutomatedSizingUsedAny() Then
            ' This branch produces only two cost levels: OptimizeLevel 0 gives CostLevel 0, and
            ' any other value, such as 1 or 3, gives 2. The reverse branch copies CostLevel
            ' unchanged, so an OptimizeLevel of 1 comes back as 2 after a round trip.
            If OptimizationData.OptimizeLevel = 0 Then
                CostSettings.CostLevel = 0
            Else
                CostSettings.CostLevel = 2
            End If
            CostSettings.CostDataType = OptimizationData.ObjectiveCategory
            CostSettings.NumCostTypes = OptimizationData.NumObjectiveCostTypes
            ' Cost types are kept at indices 1 to NumCostTypes. Index 0 is never copied in either
            ' direction.
            For Counter = 1 To CostSettings.NumCostTypes
                CostSettings.CostType(Counter) = OptimizationData.ObjectiveCostType(Counter)
            Next Counter
        Else
            OptimizationData.OptimizeLevel = CostSettings.CostLevel
            OptimizationData.ObjectiveCategory = CostSettings.CostDataType
            OptimizationData.NumObjectiveCostTypes = CostSettings.NumCostTypes
            ' ReDim without Preserve discards the old entries and leaves indices 0 to 14, so at
            ' most 14 cost types fit at indices 1 to 14. A NumObjectiveCostTypes above 14 raises
            ' an index error in the loop below.
            ReDim OptimizationData.ObjectiveCostType(14)
            For Counter = 1 To OptimizationData.NumObjectiveCostTypes
                OptimizationData.ObjectiveCostType(Counter) = CostSettings.CostType(Counter)
            Next Counter
        End If

    End Sub
    '*********************************************************************************************************
    'GET OBJECTIVE STRING - returns the formatted objective value
    '*********************************************************************************************************
    Public Function GetObjectiveString(Optional ByVal ObjType As Integer = 2) As String

        Dim ObjectiveText As String
        Dim Magnitude As Integer
        ' Takes the value already converted to user units, passing the same ObjType through.
        ' GetObjectiveValue returns 0 for a missing or non-positive objective.
        Dim ObjectiveValue As Double = GetObjectiveValue(ObjType, True)

        ' A value at or above 1.0E+30 is treated as no objective and shown as a blank string.
        If ObjectiveValue >= 1.0E+30 Then
            ObjectiveText = ""
        ElseIf ObjectiveValue > 0 Then
            ' Dividing the natural log by 2.302585 (ln 10) gives log10, so Magnitude is roughly
            ' the number of digits before the decimal point. CInt rounds halves to even. Example:
            ' 1234 has log10 3.09, plus 1 is 4.09, so Magnitude is 4 and the format is "Standard".
            ' For 50, log10 is 1.70, plus 1 is 2.70, rounded to 3, so the format is "0.00".
            Magnitude = CInt(Math.Log(ObjectiveValue) / 2.302585 + 1)
            If Magnitude > 3 Then
                ' Values with more than three digits before the point use the "Standard" format,
                ' which groups thousands and shows two decimals.
                ObjectiveText = Format(ObjectiveValue, "Standard")
            ElseIf Magnitude > 1 Then
                ObjectiveText = Format(ObjectiveValue, "0.00")
            ElseIf Magnitude < -2 Then
                ' A Magnitude below -2, reached by values under about 0.0003, also uses "Standard"
                ' with two decimals.
                ObjectiveText = Format(ObjectiveValue, "Standard")
            Else
                ' Magnitude runs from -2 to 1 here, and the pattern gets 3 - Magnitude decimals.
                ' 0.5 (Magnitude 1) uses "0.00", 0.05 (Magnitude 0) uses "0.000", and 0.0005
                ' (Magnitude -2) uses "0.00000".
                ObjectiveText = Format(ObjectiveValue, "0." & String.Empty.PadRight(3 - Magnitude, "0"c))
            End If
        Else
            ' Zero and negative values land here, so Math.Log is never called on them.
            ObjectiveText = Format(ObjectiveValue, "Standard")
        End If

        Return ObjectiveText

    End Function
    '*********************************************************************************************************
    'GET OBJECTIVE VALUE - returns the objective value, optionally in user units
    '*********************************************************************************************************
    Public Function GetObjectiveValue(Optional ByVal ObjType As Integer = 2, Optional ByVal ConvertToUserUnits As Boolean = True) As Double

        ' Stays 0 for an objective at or above 1.0E+30 and for a RawValue of 0 or less, so
        ' negative objectives are reported as 0.
        Dim ObjectiveValue As Double = 0
        Dim ConversionFactor As Single = 0
        Dim RawValue As Double

        ' In gscAccessUse mode, the raw objective is returned without scaling or unit conversion,
        ' whatever ObjType is.
        If GlobalMod.FORMMDI.gscAccess = GlobalMod.gscAccessEnum.gscAccessUse Then
            RawValue = objective
            ConversionFactor = 1
        Else
            ' Only ObjType 1 and 2 keep a category-based factor. Lower values get one here, but
            ' the Else below resets it to 1. A category other than monetary or engineering leaves
            ' the factor at 0, which makes the result 0 unless ConvertToUserUnits is False.
            If ObjType <= 2 Then
                Select Case OptimizationData.ObjectiveCategory
                    Case optobjCategoryEnum.optobjCatMonetary
                        ConversionFactor = UNITS.Convert_From_USDollars(CostSettings.UserCostUnits)
                    Case optobjCategoryEnum.optobjCatEngineering
                        ' Engineering objectives are converted using only the first objective cost
                        ' type, starting from a unit value of 1.0F.
                        ConversionFactor = ConvertEngCostValue(OptimizationData.ObjectiveCostType(1), 1.0F, CostSettings.UserCostUnits)
                End Select
            End If
            ' ObjType 1 reads ContinuousObjective, ObjType 2 scales the objective by
            ' ObjScaleFactor, and any other value uses the plain objective with a factor of 1.
            ' Example: an objective of 500, an ObjScaleFactor of 2 and a monetary factor of 0.9
            ' give 1000 × 0.9 = 900.
            If ObjType = 1 Then
                RawValue = ContinuousObjective
            ElseIf ObjType = 2 Then
                RawValue = objective * OptimizationData.ObjScaleFactor
            Else
                RawValue = objective
                ConversionFactor = 1
            End If
        End If

        ' Turning conversion off overrides every factor chosen above, including the 0 that an
        ' unlisted category leaves.
        If Not ConvertToUserUnits Then
            ConversionFactor = 1
        End If

        ' The 1.0E+30 test checks objective itself, not RawValue, so it applies to every ObjType,
        ' including ObjType 1, whose RawValue comes from ContinuousObjective.
        If objective >= 1.0E+30 Then
            ObjectiveValue = 0
        ElseIf RawValue > 0 Then
            ObjectiveValue = RawValue * ConversionFactor
        End If

        Return ObjectiveValue

    End Function

    ''' <summary>
    ''' Holds one set of cost choices. Initialize must size CostType before any entries are written,
    ''' and cost types are stored from index 1 up to NumCostTypes.
    ''' </summary>
    Public Structure CostInfoType

        Public CostLevel As Integer
        Public CostDataType As optobjCategoryEnum
        Public NumCostTypes As Integer
        Public CostType() As optobjCostTypeEnum
        Public SystemLife As Single
        Public SystemLifeUnits As String
        Public InterestRate As Single
        Public InflationRate As Single
        Public RatePerPeriod As String
        Public MaxInitialCost As Single
        Public MaxInitialCostUnits As String
        Public EnergyCostSource As Integer
        Public EnergyCostValue As Single
        Public EnergyCostUnits As String
        Public EnergyCostPerUnits As String
        Public WarnForNoPipeSubCosts As Integer
        Public UserCostUnits As String

        '*********************************************************************************************************
        'INITIALIZE - initializes cost information
        '*********************************************************************************************************
        Sub Initialize()

            ' Creates a new array with indices 0 to 14. ReDim replaces any existing array, so its
            ' earlier entries are lost.
            ReDim CostType(14)

        End Sub
        '*********************************************************************************************************
        'COPY ME FROM - copies information from another structure to this one
        '*********************************************************************************************************
        Sub CopyMeFrom(ByVal OtherCostInfo As CostInfoType)

            Dim Counter As Integer

            ' Calling Initialize first gives this copy its own CostType array. Assigning the array
            ' field directly would leave both structures sharing one array, because arrays are
            ' reference types.
            Me.Initialize()

            CostLevel = OtherCostInfo.CostLevel
            CostDataType = OtherCostInfo.CostDataType
            NumCostTypes = OtherCostInfo.NumCostTypes
            ' Copies only entries 1 to NumCostTypes. A source with more than 14 cost types raises
            ' an index error here. A source whose CostType was never sized raises an error as soon
            ' as NumCostTypes is 1 or more.
            For Counter = 1 To NumCostTypes
                CostType(Counter) = OtherCostInfo.CostType(Counter)
            Next Counter

            SystemLife = OtherCostInfo.SystemLife
            SystemLifeUnits = OtherCostInfo.SystemLifeUnits
            InterestRate = OtherCostInfo.InterestRate
            InflationRate = OtherCostInfo.InflationRate
            RatePerPeriod = OtherCostInfo.RatePerPeriod
            MaxInitialCost = OtherCostInfo.MaxInitialCost
            MaxInitialCostUnits = OtherCostInfo.MaxInitialCostUnits

            EnergyCostSource = OtherCostInfo.EnergyCostSource
            EnergyCostValue = OtherCostInfo.EnergyCostValue
            EnergyCostUnits = OtherCostInfo.EnergyCostUnits
            EnergyCostPerUnits = OtherCostInfo.EnergyCostPerUnits

            WarnForNoPipeSubCosts = OtherCostInfo.WarnForNoPipeSubCosts

            UserCostUnits = OtherCostInfo.UserCostUnits

        End Sub
    End Structure
    ''' <summary>
    ''' A named list of CV entries, kept as three arrays alongside the NumCVsInList count. The
    ''' arrays are declared without bounds, so they are Nothing until assigned or ReDimmed.
    ''' </summary>
    Public Structure CVListData
        Public ListName As String
        Public NumCVsInList As Integer
        Public CVName() As String
        Public CVCustomIndex() As Integer
        Public CVSource() As Integer
    End Structure
    ''' <summary>
    ''' Sign convention: -1 for a minimum, 1 for a maximum, 0 when undefined.
    ''' </summary>
    Public Enum ConstraintMinMaxEnum As Integer
        ConstraintMin = -1
        ConstraintUndefined = 0
        ConstraintMax = 1
    End Enum
    ''' <summary>
    ''' DOTCtrlMax shares the value 27 with DOTCtrlBetaInitial and marks the top of the 1-to-27
    ''' range. Enum.ToString on 27 may return either name, because both members have that value.
    ''' </summary>
    Public Enum DOTCtrlEnum As Integer
        DOTCtrlITMAX = 1
        DOTCtrlITRMOP = 2
        DOTCtrlJTMAX = 3
        DOTCtrlITRMST = 4
        DOTCtrlCT = 5
        DOTCtrlCTMIN = 6
        DOTCtrlDABOBJ = 7
        DOTCtrlDELOBJ = 8
        DOTCtrlFDCH = 9
        DOTCtrlFDCHM = 10
        DOTCtrlPENALT = 11
        DOTCtrlPMULT = 12
        DOTCtrlBBPENALTY = 13
        DOTCtrlNDSCRT = 14
        DOTCtrlConstraintScaleFactor = 15
        DOTCtrlConstraintTolScaleFactor = 16
        DOTCtrlObjScaleValue = 17
        DOTCtrlIPRINT = 18
        DOTCtrlOPTDEBUG = 19
        DOTCtrlIGRAD = 20
        DOTCtrlDVScaleValue = 21
        DOTCtrlMaxMoveIncrease = 22
        DOTCtrlMaxMoveDecrease = 23
        DOTCtrlGoalWeighting = 24
        DOTCtrlSearchMethod = 25
        DOTCtrlGoalSeekMethod = 26
        DOTCtrlBetaInitial = 27
        DOTCtrlMax = 27
    End Enum
    Public Structure EnergyCostInfo
        Public EnergyCostDBFileName As String
        Public EnergyCost As Single
        Public EnergyCostUnits As String
        Public EnergyCostPerUnits As String
        Public EnergyCostScaleTable As String
    End Structure
    ''' <summary>
    ''' Members run from 1 to 12 with no separate Max member, so code that loops over them has to
    ''' use GACtrlOPTDEBUG as the upper bound.
    ''' </summary>
    Public Enum GACtrlEnum As Integer
        GACtrlNPOPAUTO = 1
        GACtrlNPOP = 2
        GACtrlNGEN = 3
        GACtrlNRSEED = 4
        GACtrlNGCNVG = 5
        GACtrlNDISC = 6
        GACtrlFPC = 7
        GACtrlCTMIN = 8
        GACtrlFPM = 9
        GACtrlFPENALTY = 10
        GACtrlFBONUS = 11
        GACtrlOPTDEBUG = 12
    End Enum
    ''' <summary>
    ''' Same shape as CVListData. The name, custom-index and source arrays have no bounds until
    ''' assigned.
    ''' </summary>
    Public Structure JctListData
        Public ListName As String
        Public NumJctsInList As Integer
        Public JctName() As String
        Public JctCustomIndex() As Integer
        Public JctSource() As Integer
    End Structure
    ''' <summary>
    ''' One parameter entry in the DOTCtrlData and GACtrlData arrays of OptimizationInfo. Being a
    ''' structure, it is copied by value when those arrays are copied element by element.
    ''' </summary>
    Public Structure OptCtrlInfo
        Public ParamIndex As Integer
        Public ParamType As Integer
        Public ParamVal As Double
        Public ParamName As String
    End Structure
    ''' <summary>
    ''' Members declared with Dim inside a Structure default to Public, so these fields are as
    ''' visible as the Public ones elsewhere.
    ''' </summary>
    Public Structure OptDebugControlInfo
        Dim CostDebugOpened As Boolean
        Dim CostDebugStartIter As Integer
        Dim CostDebugEndIter As Integer
    End Structure
    Public Enum OptStrategyEnum As Integer
        OptStrategyGradient = 0
        OptStrategyGenetic = 1
    End Enum
    Public Enum OptimizationUseEnum As Integer
        OptimizationUseOptimize = 0
        OptimizationUseGSC = 1
    End Enum
    ''' <summary>
    ''' Initialize must run before ObjectiveCostType, DOTCtrlData or GACtrlData are written. Cost
    ''' types are stored from index 1, while control data starts at index 0.
    ''' </summary>
    Public Structure OptimizationInfo

        Public GeneralStrategy As Integer
        Public OptimizeLevel As Integer
        Public Method As Integer
        Public MinMaxFlag As Integer
        Public ObjectiveCategory As optobjCategoryEnum
        Public NumObjectiveCostTypes As Integer
        Public ObjectiveCostType() As optobjCostTypeEnum
        Public CostSettingType As costsettingtypeEnum
        Public DependentDesignCase As Integer
        Public DerivativeMethod As Integer
        Public NumDOTCtrlData As Integer
        Public DOTCtrlData() As OptCtrlInfo
        Public NumGACtrlData As Integer
        Public GACtrlData() As OptCtrlInfo
        Public CommonSizeGroupType As comsizegroupEnum
        Public OptIterIsFunctionCall As Boolean
        Public ObjScaleFactor As Single

        '*********************************************************************************************************
        'INITIALIZE - initializes Optimization information
        '*********************************************************************************************************
        Sub Initialize()

            ' Gives ObjectiveCostType indices 0 to 14 and each control array indices 0 to 30. Any
            ' earlier contents are dropped.
            ReDim ObjectiveCostType(14)
            ReDim DOTCtrlData(30)
            ReDim GACtrlData(30)

        End Sub
        '*********************************************************************************************************
        'COPY ME FROM - copies information from another structure to this one
        '*********************************************************************************************************
        Sub CopyMeFrom(ByVal OtherOptInfo As OptimizationInfo)

            Dim Counter As Integer

            ' Initialize gives this copy fresh arrays, so the element copies below do not write
            ' into arrays shared with OtherOptInfo.
            Me.Initialize()

            GeneralStrategy = OtherOptInfo.GeneralStrategy
            OptimizeLevel = OtherOptInfo.OptimizeLevel
            Method = OtherOptInfo.Method
            MinMaxFlag = OtherOptInfo.MinMaxFlag
            ObjectiveCategory = OtherOptInfo.ObjectiveCategory
            NumObjectiveCostTypes = OtherOptInfo.NumObjectiveCostTypes
            CostSettingType = OtherOptInfo.CostSettingType
            For Counter = 1 To NumObjectiveCostTypes
                ObjectiveCostType(Counter) = OtherOptInfo.ObjectiveCostType(Counter)
            Next Counter

            DependentDesignCase = OtherOptInfo.DependentDesignCase
            DerivativeMethod = OtherOptInfo.DerivativeMethod

            NumDOTCtrlData = OtherOptInfo.NumDOTCtrlData
            ' Control data is copied from index 0 up to and including NumDOTCtrlData. A count
            ' above 30 therefore runs past the array that Initialize sized. The GA loop below
            ' follows the same rule with NumGACtrlData.
            For Counter = 0 To NumDOTCtrlData
                DOTCtrlData(Counter) = OtherOptInfo.DOTCtrlData(Counter)
            Next Counter

            NumGACtrlData = OtherOptInfo.NumGACtrlData
            For Counter = 0 To NumGACtrlData
                GACtrlData(Counter) = OtherOptInfo.GACtrlData(Counter)
            Next Counter

            CommonSizeGroupType = OtherOptInfo.CommonSizeGroupType

        End Sub
    End Structure
    Public Structure PipeMaterialInfo

        Public MSize As String
        Public MType As String
        Public TrueDiameter As Single
        Public UniquePipeIndex As Integer
        Public TrueDuctWidth As Single
        Public TrueDuctHeight As Single

    End Structure
    ''' <summary>
    ''' The arrays in this structure are declared without bounds and stay Nothing until assigned.
    ''' DiscreteWidthList and DiscreteHeightList reuse PipeMaterialInfo, so each entry carries both
    ''' diameter and duct dimensions.
    ''' </summary>
    Public Structure PipeSizeRangeData

        Public Name As String
        Public DiameterVariation As Integer
        Public Material As String
        Public NumDiscreteSizes As Integer
        Public DiscreteSizeList() As PipeMaterialInfo
        Public PipeCostDBDesc As String
        Public AddLossCostDBDesc As String
        Public FlangeCostDBDesc As String
        Public NumCostDBsUsed As Integer
        Public CostDBDesc() As String
        Public NumAddLosses As Integer
        Public AddLossID() As Integer
        Public Geometry As Integer
        Public NumDiscreteWidths As Integer
        Public NumDiscreteHeights As Integer
        Public DiscreteWidthList As Optimization.PipeMaterialInfo()
        Public DiscreteHeightList As Optimization.PipeMaterialInfo()

    End Structure
    ''' <summary>
    ''' Same shape as the CV and junction lists, plus a PumpPower array held as String. All arrays
    ''' are unbounded until assigned.
    ''' </summary>
    Public Structure PumpListData
        Public ListName As String
        Public NumPumpsInList As Integer
        Public PumpName() As String
        Public PumpCustomIndex() As Integer
        Public PumpSource() As Integer
        Public PumpPower() As String
    End Structure
    Public Enum comsizegroupEnum As Integer
        comsizegroupAllSame = 0
        comsizegroupSeparate = 1
        comsizegroupCustomGroups = 2
    End Enum
    ''' <summary>
    ''' costperMax shares the value 12 with costperTimeperMass and bounds the range 1 to 12.
    ''' </summary>
    Public Enum costperEnum As Integer
        costperItem = 1
        costperTime = 2
        costperLength = 3
        costperDiameter = 4
        costperWeight = 5
        costperPower = 6
        costperEnergy = 7
        costperVelocity = 8
        costperPressure = 9
        costperTimeperItem = 10
        costperTimeperLength = 11
        costperTimeperMass = 12
        costperMax = 12
    End Enum
    Public Enum costsettingtypeEnum As Integer
        costsettingtypeInitialCost = 0
        costsettingtypeInitialCostShowEnergy = 1
        costsettingtypeRecurringCost = 2
        costsettingtypeRecurringCostWithLimit = 3
    End Enum
    ''' <summary>
    ''' gscGoalSeekMethodMax shares the value 1 with gscGoalSeekMethodBeta, so the valid range is 0
    ''' to 1, matching the indices GetGSCGoalSeekMethodText accepts.
    ''' </summary>
    Public Enum gscGoalSeekMethodEnum As Integer
        gscGoalSeekMethodLS = 0
        gscGoalSeekMethodBeta = 1
        gscGoalSeekMethodMax = 1
    End Enum
    ''' <summary>
    ''' gscMethodMin and gscMethodMax bound the range 1 to 3, which is the range
    ''' GetGSCSearchMethodText accepts.
    ''' </summary>
    Public Enum gscMethodEnum As Integer
        gscMethodMMFD = 1
        gscMethodSLP = 2
        gscMethodSQP = 3
        gscMethodMin = 1
        gscMethodMax = 3
    End Enum
    ''' <summary>
    ''' The values are distinct powers of two, so several can be combined into one Integer with Or
    ''' and tested individually with And.
    ''' </summary>
    Private Enum noncriticalEnum As Integer
        noncriticalDifferentMST = 1
        noncriticalFrictionDataSet = 2
        noncriticalConstraintSetEmpty = 4
        noncriticalCVConstraints = 8
        noncriticalCheckValveConst = 16
        noncriticalReliefValveConst = 32
    End Enum
    ''' <summary>
    ''' Min and Max bound the range -1 to 0, where central differencing is -1 and forward
    ''' differencing is 0.
    ''' </summary>
    Public Enum optDifferenceEnum As Integer
        optDifferenceCentral = -1
        optDifferenceForward = 0
        optDifferenceMin = -1
        optDifferenceMax = 0
    End Enum
    ''' <summary>
    ''' optMethodMin and optMethodMax bound the methods 1 to 9, and optOFF (0) lies outside that
    ''' range. GetGoalSeekMethodText uses the same numbering.
    ''' </summary>
    Public Enum optMethodEnum As Integer
        optOFF = 0
        optMethodMMFD = 1
        optMethodSLP = 2
        optMethodSQP = 3
        optMethodPenalty = 4
        optMethodGA = 5
        optMethodGAWithContinuousMMFD = 6
        optMethodGAWithContinuousSQP = 7
        optMethodGAWithContinuousSLP = 8
        optMethodGAWithContinuousMPM = 9
        optMethodMin = 1
        optMethodMax = 9
        ' The gradient methods (1 to 4) run through DOC, the genetic ones through ALLDOT.
        optDOC = 4
        optAll = 5
    End Enum
    ''' <summary>
    ''' Categories start at 10. optobjCatLastValue shares the value 11 with optobjCatEngineering.
    ''' </summary>
    Public Enum optobjCategoryEnum As Integer
        optobjCatMonetary = 10
        optobjCatEngineering = 11
        optobjCatNonMonetary = 12
        optobjCatLastValue = 11
    End Enum
    ''' <summary>
    ''' Sequential values from 0 to 6. Being Private, this enum is visible only inside the
    ''' Optimization module.
    ''' </summary>
    Private Enum sizegroupEnum As Integer
        sizegroupPipes = 0
        sizegroupBasis = 1
        sizegroupNone = 2
        sizegroupRegular = 3
        sizegroupDependent = 4
        sizegroupGroup = 5
        sizegroupErr = 6
    End Enum
    ''' <summary>
    ''' 0 means no table is used, 1 means the table supplies a multiplier, and 2 means it supplies a
    ''' cost.
    ''' </summary>
    Public Enum tableUsageEnum As Integer
        tableUsageNone = 0
        tableUsageMultiplier = 1
        tableUsageCost = 2
    End Enum

End Module
